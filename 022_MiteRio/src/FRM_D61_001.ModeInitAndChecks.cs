/*
 * Handles leaving the second step of the add, edit and delete modes, clearing header and detail
 * state, and checking the first step (slip number and finished product) before detail entry
 * begins. SubModeInit sends a mode-2 state back to the matching mode-1 state through SubChangeMode
 * and then places the caret. HensuuClear_On_DataInput enables the header panels, empties the grid
 * and resets the record structures. ErrCheck_Add_1 and ErrCheck_Edit_1 return 0 on success or -255
 * on failure, and report a focus control and a message through ref parameters; Add_1 builds the
 * component lines from the product master, while Edit_1 loads the stored record into m_PrdOld and
 * m_PrdNew and narrows the m_GamenKyoka permissions by date and numbering ranges. ResetKjnDate
 * sets the cost and stock base dates in the shared m_KjnDate and can recompute unit costs when the
 * cost date changes.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using FarPoint.Win;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;
using FarPoint.Win.Spread.UpgradeHelpers;
using Microsoft.Win32;
using GrapeCity.Spreadsheet.Data;
using GrapeCity.Win;
using GrapeCity.Win.Editors;

namespace MiteRio
{
    // 生産登録
    public partial class FRM_D61_001 : MiteRio.FRM_COM01_001
    {
        #region //==========　入力モード時共通クリアロジック　==========

        /// <summary>
        /// Acts only in Add_2, Edit_2 and Delete_2; in any other mode it changes nothing, but the
        /// finally block still moves the caret. Every path, including cancel and exception, goes
        /// through finally, so focus is always set before any error message is shown.
        /// </summary>
        private void SubModeInit()
        {
            // An empty string means no error; the finally block shows a message box only when a
            // catch has filled this in.
            string strErrMsg = "";
            // Stays null unless a branch picks a target, and finally then falls back to the next
            // control in pnlHd.
            Control ctlFocusObj = null;

            try
            {
                //--------------------
                //入力モード個別処理
                //--------------------
                switch (m_Mode)
                {
                    // Add_2 and Edit_2 ask for confirmation only while F5 is enabled; when it is
                    // disabled the entry is discarded without asking. Delete_2 never asks.
                    case MyMode.Add_2:
                        {
                            //確認メッセージ
                            if (btnF5.Enabled == true)
                            {
                                DialogResult msgRst = MessageBox.Show("入力内容を破棄し、完成品指定へ戻ります。よろしいですか？",
                                                                      C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                                // Any answer other than Yes cancels, including closing the dialog.
                                // The return still runs finally, and because ctlFocusObj is still
                                // null there, the caret moves to the next control in pnlHd while
                                // the mode stays unchanged.
                                if (msgRst != System.Windows.Forms.DialogResult.Yes)
                                {
                                    //キャンセル
                                    return;
                                }
                            }

                            {
                                //変数クリア、画面初期化
                                SubChangeMode(MyMode.Add_1);

                                //キャレット移動
                                ctlFocusObj = txtJyuNo;
                            }
                        }

                        break;

                    // Same pattern as Add_2, but it returns to slip-number entry. SubChangeMode
                    // runs before the caret target is chosen, so the target is read in the new
                    // Edit_1 layout.
                    case MyMode.Edit_2:
                        {
                            //確認メッセージ
                            if (btnF5.Enabled == true)
                            {
                                DialogResult msgRst = MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？",
                                                                      C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                                if (msgRst != System.Windows.Forms.DialogResult.Yes)
                                {
                                    //キャンセル
                                    return;
                                }
                            }

                            {
                                //変数クリア、画面初期化
                                SubChangeMode(MyMode.Edit_1);

                                //キャレット移動
                                ctlFocusObj = txtDenNo;

                                //専用伝票選択のときに専用伝票番号指定へ戻る。
                                if (m_bAutoDenpyoBox == true)
                                {
                                    // A simulated F4 key press on the slip number reopens the
                                    // dedicated slip selection the user came from.
                                    txtDenNo_KeyDown(txtDenNo, new KeyEventArgs(Keys.F4));
                                }
                            }
                        }

                        break;

                    // Delete_2 returns to Delete_1 with the caret on the slip number. Like Edit_2,
                    // it reopens the dedicated slip selection when m_bAutoDenpyoBox is set.
                    case MyMode.Delete_2:
                        {
                            //変数クリア、画面初期化
                            SubChangeMode(MyMode.Delete_1);

                            //キャレット移動
                            ctlFocusObj = txtDenNo;

                            //専用伝票選択のときに専用伝票番号指定へ戻る。
                            if (m_bAutoDenpyoBox == true)
                            {
                                txtDenNo_KeyDown(txtDenNo, new KeyEventArgs(Keys.F4));
                            }
                        }

                        break;
                }

                // Returning here still runs finally, which performs the caret move chosen above.
                return;

            }
            catch (Exception ex)
            {
                // Frame 0 of a stack trace taken inside this catch is this method, so the message
                // names the class and the method where the error was caught.
                StackFrame objSF = (new StackTrace()).GetFrame(0);
                // The message is laid out as the exception text, a blank line, the class name and
                // then the method name, each on its own line.
                strErrMsg = ex.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;

            }
            finally
            {
                try
                {
                    // A disabled control cannot take focus, so focus falls back to the next
                    // control in the header panel.
                    if (ctlFocusObj != null && ctlFocusObj.Enabled == true)
                    {
                        //事前に指定されている項目にキャレット移動
                        ctlFocusObj.Focus();
                    }
                    else
                    {
                        //次項目にキャレット移動
                        Com09.SetFocusToNextControl(this, pnlHd);
                    }

                    // Focus errors are ignored so that the real error message below is still
                    // shown.
                    ctlFocusObj = null;
                }
                catch (Exception ex)
                {
                }

                //エラー処理
                if ((strErrMsg ?? "") != "")
                {
                    // The message is shown only after the caret move, so the dialog opens with
                    // focus already placed.
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME,
                      MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
        #endregion

        #region //==========　HD/MD を未入力にクリアするロジック　==========

        /// <summary>
        /// Header controls are enabled before clearing, because the clear and later input need them
        /// to be editable.
        /// </summary>
        private void HensuuClear_On_DataInput()
        {
            // Uses the same pattern as SubModeInit: a non-empty strErrMsg after the catch is shown
            // in finally.
            string strErrMsg = "";

            try
            {
                //入力系を全クリアの前に操作可能にする
                Control ctlHd = pnlHd;
                // SetChildCtrlEnabled takes a ref Control, so the panel is passed through the
                // local ctlHd.
                SetChildCtrlEnabled(ref ctlHd, true);
                Panel pnlState = pnlPrdState;
                ChangeEnabled_Panel(ref pnlState, true);
                // pnlPrdState is assigned back after the ref call in case ChangeEnabled_Panel
                // replaced the reference.
                pnlPrdState = pnlState;

                //修正値格納対象項目をクリアする
                InitChildCtrlModified(pnlKey, pnlHd, pnlBd_Total);

                //--------------------
                //各種変数の初期化
                //--------------------
                m_curRow = -1;
                // Row and column -1 mean that no detail cell is current.
                m_curCol = -1;
                // An open cell editor is hidden before the rows are cleared so it is not left over
                // a row that no longer exists.
                if (m_curEditor != null)
                {
                    // The editor is hidden and then released, so later code that checks
                    // m_curEditor for null sees no open editor.
                    m_curEditor.Hide();
                    m_curEditor = null;
                }

                // Setting RowCount to zero removes every detail row from the main spread.
                spd1_Main.RowCount = 0;
                // Resets the screen permissions, the new record with its component lines, the
                // order line and the totals. ErrCheck_Edit_1 later narrows m_GamenKyoka again.
                m_GamenKyoka.Initialize();
                m_PrdNew.Initialize();
                m_JyuMei.Initialize();
                m_BdTotal.Initialize();
                // The simultaneous-order array is reset to one element, not to an empty array.
                m_DoujiHtuSiji = new typDoujiHtuSiji[1];


                return;

            }
            catch (Exception ex)
            {
                StackFrame objSF = (new StackTrace()).GetFrame(0);
                strErrMsg = ex.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;

            }
            finally
            {
                //エラー処理
                if ((strErrMsg ?? "") != "")
                {
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME,
                      MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
        #endregion

        #region //==========　伝票指定画面　==========

        #region //モード１　正常チェック

        //--------------------
        //エラーコード
        //-255 エラー検出
        //      0 正常
        //--------------------
        private int ErrCheck_Add_1(ref Control PO_FocusCtl, ref string PO_ErrMsg)
        {
            // intRtn starts at -255 and becomes 0 only after every check passes, so each early
            // return and any exception report failure. On failure PO_FocusCtl names the control
            // for the caret, and PO_ErrMsg holds the text whenever this method or a called routine
            // set one.
            int intRtn = -255;
            int intErrNo = 0;

            // Receives the slip list only for the duplicate-number check; its contents are not
            // read afterwards.
            var lstPrd = new List<CLS_D61_Prd.gtypPrdHd>();
            try
            {
                // Both outputs are cleared first, so a check that fails without setting them
                // leaves the caret choice and the message empty for the caller.
                PO_FocusCtl = null;
                PO_ErrMsg = "";

                //ユーザ情報表示（処理中画面考慮）
                FK01.FK01_GetUnyoInfoComm(ref PO_ErrMsg);

                // Slip numbers are checked here only when numbering is manual; other numbering
                // methods skip this block.
                if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
                {
                    //手入力の場合
                    //エラーチェック
                    if ((txtDenNo.Text ?? "") == "")
                    {
                        PO_FocusCtl = txtDenNo;
                        PO_ErrMsg = "伝票Noを入力して下さい。";
                        return intRtn;
                    }

                    //同伝票Noで生産登録データが存在しているかのチェック
                    m_clsPrd.m_Joken.Initialize();
                    // Setting From and To to the same text limits the search to exactly this slip
                    // number.
                    m_clsPrd.m_Joken.DenNo_Fr = txtDenNo.Text;
                    m_clsPrd.m_Joken.DenNo_To = txtDenNo.Text;
                    intErrNo = m_clsPrd.GetDenpyoLst(ref lstPrd, ref PO_ErrMsg, true);
                    // 0 means a record with this slip number already exists and 15 means none was
                    // found; any other code is an error whose message GetDenpyoLst has already
                    // set.
                    switch (intErrNo)
                    {
                        //データ存在する
                        case 0:
                            {
                                // A duplicate slip number is allowed after confirmation; the
                                // default button is No so pressing Enter cancels.
                                DialogResult msgRst = MessageBox.Show("入力された伝票Noは既に存在していますが、\r\nこの伝票Noで新規伝票の作成を続行しますか？",
                                                                      C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                                // Yes leaves the switch through the break below, and the remaining
                                // checks run as for a new number.
                                if (msgRst == DialogResult.Yes)
                                {
                                    //エラーなしで処理続行
                                }
                                else
                                {
                                    // No returns failure with the caret on the slip number, and
                                    // this branch sets no message of its own.
                                    PO_FocusCtl = txtDenNo;
                                    return intRtn;
                                }
                                break;
                            }

                        //データ存在しない
                        case 15:
                            {
                                break;
                            }

                        //その他エラー
                        default:
                            {
                                // Unexpected codes return with PO_FocusCtl still null and the
                                // message left as GetDenpyoLst set it.
                                return intRtn;
                            }
                    }
                }

                // JDATA_NO 0 means the production is not linked to an order line, so the finished
                // product code must be typed in; otherwise it is taken from the order line.
                if (m_Target.JDATA_NO == 0)
                {
                    //受注連携していないとき完成品コードを手入力
                    if ((txtKanseihinCd.Text ?? "") == "")
                    {
                        PO_FocusCtl = txtKanseihinCd;
                        PO_ErrMsg = "完成品コードを入力して下さい。";
                        return intRtn;
                    }
                }
                else
                {
                    //存在チェック
                    intErrNo = Read_D07_JYU_BD(m_Target.JDATA_NO, m_Target.JMEI_SEQ, ref m_JyuMei, ref PO_ErrMsg);
                    // A failed order-line read moves the caret to the order number. Code 15 gets
                    // the deleted-line text; any other code keeps whatever message Read_D07_JYU_BD
                    // wrote.
                    if (intErrNo != 0)
                    {
                        PO_FocusCtl = txtJyuNo;
                        if (intErrNo == 15)
                        {
                            PO_ErrMsg = "指定された受注明細は既に削除されています。";
                        }
                        return intRtn;
                    }

                    //受注情報を表示
                    {
                        var withBlock = m_JyuMei;
                        // The order line supplies both the line number label and the product code.
                        // Modified is cleared so that this code-filled value does not count as a
                        // user edit.
                        SetNumericLabelText(lblJLineNo, withBlock.LINE_NO);
                        txtKanseihinCd.Text = withBlock.HIN_CD;
                        txtKanseihinCd.Modified = false;
                    }
                }

                //完成品コードの入力値チェック
                intErrNo = FK02.FK02_Search_Hin(txtKanseihinCd.Text, false, FK02.FK02Siyokbn.SiyoOn);
                // The product search returns 0 when found and 15 when deleted; other non-zero
                // codes set no message here. PO_ErrMsg is not passed to the search.
                if (intErrNo != 0)
                {
                    PO_FocusCtl = txtKanseihinCd;
                    if (intErrNo == 15)
                    {
                        PO_ErrMsg = "指定された商品は既に削除されています。";
                    }
                    return intRtn;
                }
                //戻り値を格納
                m_Kanseihin = FK02.gusrFK02_Hin;

                //完成品名を表示し、完成品であるかをチェック
                {
                    var withBlock = m_Kanseihin;
                    // The display name is the two trimmed name parts of the master record joined
                    // by one space.
                    lblKanseihinNm.Text = withBlock.HIN_NM.Trim() + " " + withBlock.HIN_NM2.Trim();
                    // The focus goes to the order number rather than the product code, because a
                    // linked order line supplied the code.
                    if (m_Kanseihin.KOUSEI_FL != FKDef.genmKouseiFl.KanseiHin)
                    {
                        PO_FocusCtl = txtJyuNo;
                        PO_ErrMsg = "指定された商品は完成品ではありません。";
                        return intRtn;
                    }
                }

                //BD作成
                ResetKjnDate("", "", false, false);
                // The ResetKjnDate call just above passes empty dates, so both base dates become
                // the startup system date, and its false flags skip unit-cost recalculation and
                // refresh.
                decimal decPrdSur = 0m;
                // A zero order quantity, as when no order line is linked and m_JyuMei holds its
                // initialized values, is treated as 1 so the component quantities are built for
                // one finished unit.
                if (decimal.Compare(m_JyuMei.SUR, 0m) == 0)
                {
                    decPrdSur = 1m;
                }
                else
                {
                    // For example, an order line with SUR 12 builds the component quantities for
                    // 12 finished units.
                    decPrdSur = m_JyuMei.SUR;
                }

                {
                    // m_Target supplies the order keys for the component read, and the component
                    // lines are written straight into m_PrdNew.Bd.
                    var withBlock = m_Target;
                    //BD作成
                    intErrNo = Read_M52_HIN_Buzai(txtKanseihinCd.Text, withBlock.JDATA_NO, txtJyuNo.Text, withBlock.JMEI_SEQ, decPrdSur, ref m_PrdNew.Bd, ref PO_ErrMsg);
                    // Only a negative result fails here, so zero and any positive code both let
                    // the check succeed.
                    if (intErrNo < 0)
                    {
                        return intRtn;
                    }
                }

                //--------------------
                //正常終了
                //--------------------
                intRtn = 0;

            }
            catch (Exception ex)
            {
                StackFrame objSF = (new StackTrace()).GetFrame(0);
                // Same message layout as the void methods, but the text goes back to the caller
                // through PO_ErrMsg instead of a message box.
                PO_ErrMsg = ex.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
            }

            // The catch does not return, so an exception also reaches this line with intRtn still
            // -255.
            return intRtn;
        }

        #endregion

        #region //モード２　正常チェック

        //--------------------
        //エラーコード
        //-255 エラー検出
        //      0 正常
        //--------------------
        private int ErrCheck_Edit_1(ref Control PO_FocusCtl, ref string PO_ErrMsg, bool PI_IsQuickEdit = false)
        {
            // Loads the record by m_Target.DATA_NO, not by the slip-number text, so the caller
            // must set DATA_NO first. It returns 0 even when the range checks below lock the
            // record, because those checks only restrict m_GamenKyoka and show a message.
            int intRtn = -255;
            int intErrNo = 0;

            try
            {
                PO_FocusCtl = null;
                PO_ErrMsg = "";

                //ユーザ情報表示（処理中画面考慮）
                FK01.FK01_GetUnyoInfoComm(ref PO_ErrMsg);

                // Quick edit starts from a known data number, so it skips the empty slip-number
                // check.
                if (PI_IsQuickEdit == false)
                {
                    //エラーチェック
                    if ((txtDenNo.Text ?? "") == "")
                    {
                        PO_FocusCtl = txtDenNo;
                        PO_ErrMsg = "伝票Noを入力して下さい。";
                        return intRtn;
                    }
                }

                //生産登録データ存在チェック
                intErrNo = m_clsPrd.GetOneDenpyo(m_Target.DATA_NO, ref m_PrdOld, ref PO_ErrMsg, false);
                // A failed load always moves the caret to the slip number. Only code 15 gets a
                // text from this method, and quick edit's text includes the data number because
                // the user typed no slip number. For DATA_NO 123 that text ends with
                // "データNo[123]）".
                if (intErrNo != 0)
                {
                    PO_FocusCtl = txtDenNo;

                    if (intErrNo == 15)
                    {
                        if (PI_IsQuickEdit == true)
                        {
                            PO_ErrMsg = "指定された生産伝票は既に削除されています。" + "\r\n" + "（生産データヘッダ　データNo[" + Conversions.ToString(m_Target.DATA_NO) + "]）";
                        }
                        else
                        {
                            PO_ErrMsg = "入力された伝票Noは存在しません。";
                        }
                    }


                    return intRtn;
                }

                //クイック編集時は生産Noを表示し、Modifiedトリガを発生させない
                if (PI_IsQuickEdit == true)
                {
                    // Modified is reset after setting the text so that filling the box in code is
                    // not treated as user input.
                    txtDenNo.Text = Conversions.ToString(m_PrdOld.DEN_NO);
                    txtDenNo.Modified = false;
                }
                // m_PrdNew is a clone, so edits on screen leave m_PrdOld as the loaded state to
                // compare against.
                m_PrdNew = m_PrdOld.Clone();
                // The stored order keys, state and rounding flag are copied into m_Target, so the
                // order-line read and later steps use the saved values rather than screen input.
                m_Target.JDATA_NO = m_PrdNew.JDATA_NO;
                m_Target.JMEI_SEQ = m_PrdNew.JMEI_SEQ;
                m_Target.PRD_STATE = m_PrdNew.PRD_STATE;
                m_Target.KNG_HSU_FL = m_PrdNew.KANSEIHIN_KNG_HSU_FL;

                {
                    var withBlock = m_PrdNew;
                    //受注
                    txtJyuNo.Text = withBlock.JYU_NO;
                    txtJyuNo.Modified = false;

                    //受注行番号
                    SetNumericLabelText(lblJLineNo, withBlock.JLINE_NO);

                    //完成品
                    txtKanseihinCd.Text = withBlock.KANSEIHIN_CD;
                    txtKanseihinCd.Modified = false;
                    // The name comes from the stored record's name and spec fields. Add_1 instead
                    // joins the master's two name parts.
                    lblKanseihinNm.Text = withBlock.KANSEIHIN_NM1 + " " + withBlock.KANSEIHIN_KIKAKU;
                }
                //完成品を読込存在チェックして商品情報とする
                intErrNo = FK02.FK02_Search_Hin(txtKanseihinCd.Text, false, FK02.FK02Siyokbn.SiyoOn);
                // The stored record points at this product, so a deleted master record is reported
                // as a system error. The caret is not set on this path.
                if (intErrNo != 0)
                {
                    if (intErrNo == 15)
                    {
                        PO_ErrMsg = "システムエラーです。" + "\r\n" + "完成品の商品マスタが削除されています。";
                    }
                    return intRtn;
                }
                // The product record is read from the search's shared result field, so this
                // assignment must follow the successful search directly.
                m_Kanseihin = FK02.gusrFK02_Hin;

                //受注明細を読込して受注情報とする
                intErrNo = Read_D07_JYU_BD(m_Target.JDATA_NO, m_Target.JMEI_SEQ, ref m_JyuMei, ref PO_ErrMsg);

                //開始日をもとに原価基準日を決定
                {
                    var withBlock = m_PrdNew;
                    // In edit mode the cost and stock base dates come from the stored start or
                    // planned date, and unit costs are filled by SetGenTnkToBdList below instead
                    // of by recalculating all lines here.
                    ResetKjnDate(withBlock.YOTEI_YMD, withBlock.START_YMD, false, false);
                }

                //原価コードで単価決定
                intErrNo = SetGenTnkToBdList(ref PO_ErrMsg);
                // When unit costs cannot be set, the caret goes to the slip number and the message
                // is the one SetGenTnkToBdList wrote.
                if (intErrNo != 0)
                {
                    PO_FocusCtl = txtDenNo;
                    return intRtn;
                }

                //操作ログ出力
                FK01.FK01_WriteOpeLog("表示", "生産No: " + txtDenNo.Text +
                               ", 完成品コード: " + txtKanseihinCd.Text +
                               ", 伝票日付: " + m_PrdNew.DEN_YMD);

                //----------------------------------
                //入力モードの種類に応じて編集を制限する。
                //----------------------------------
                bool flgHani_Kogai = false;
                // Edit modes apply the lock checks only when the user has edit authority. Any
                // other mode, which is the delete path, clears only DbKousin and so blocks the F12
                // update.
                switch (m_Mode)
                {
                    case MyMode.Edit_1:
                    case MyMode.Edit_2:
                        //編集権限がある時だけ
                        if (m_Kengen.Edit == true)
                        {
                            //入力可能年月日範囲外だったら日付項目以外を編集不可にする（F12をDISABLEしDBKousinフラグをOFFにする)
                            flgHani_Kogai = false;

                            //自に満たない
                            if (Strings.Trim(FK01.gunyINP_MIN_YMD) != "" && Strings.Trim(m_PrdNew.END_YMD) != "" && string.CompareOrdinal(FK01.gunyINP_MIN_YMD, m_PrdNew.END_YMD) > 0)
                            {
                                {
                                    // The ref local writes straight into the m_GamenKyoka field,
                                    // not into a copy. The dates are compared as strings with
                                    // CompareOrdinal, so they must share one fixed-width digit
                                    // format for text order to match date order.
                                    ref var withBlock = ref m_GamenKyoka;

                                    withBlock.EditValue = false;
                                    withBlock.RowAdd = false;
                                    withBlock.RowIns = false;
                                    withBlock.RowDel = false;
                                    withBlock.RowMov = false;
                                    withBlock.RowEdt = false;
                                    withBlock.DbKousin = false;
                                }
                                // In quick edit the form may not be visible yet, so it is shown
                                // before the message box so the message has its screen behind it.
                                if (PI_IsQuickEdit == true)
                                {
                                    this.Show();
                                }
                                flgHani_Kogai = true;
                                // flgHani_Kogai is set, so the two date checks below are skipped
                                // and only one date message appears.
                                MessageBox.Show("指定されたデータは、完成日が入力可能年月日自(" + Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")未満のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }
                            //至を超える
                            if (flgHani_Kogai == false && Strings.Trim(FK01.gunyINP_MAX_YMD) != "" && Strings.Trim(m_PrdNew.START_YMD) != "" && string.CompareOrdinal(m_PrdNew.START_YMD, FK01.gunyINP_MAX_YMD) > 0)
                            {
                                {
                                    // A start date after the maximum locks the record fully, the
                                    // same as a completion date before the minimum.
                                    ref var withBlock = ref m_GamenKyoka;

                                    withBlock.EditValue = false;
                                    withBlock.RowAdd = false;
                                    withBlock.RowIns = false;
                                    withBlock.RowDel = false;
                                    withBlock.RowMov = false;
                                    withBlock.RowEdt = false;
                                    withBlock.DbKousin = false;
                                }
                                if (PI_IsQuickEdit == true)
                                {
                                    this.Show();
                                }
                                flgHani_Kogai = true;
                                MessageBox.Show("指定されたデータは、開始日が入力可能年月日至(" + Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")超のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }
                            //自に満たない
                            if (flgHani_Kogai == false && Strings.Trim(FK01.gunyINP_MIN_YMD) != "" && Strings.Trim(m_PrdNew.START_YMD) != "" && string.CompareOrdinal(FK01.gunyINP_MIN_YMD, m_PrdNew.START_YMD) > 0)
                            {
                                {
                                    // This is a partial lock: when the start date is before the
                                    // minimum but the completion date is not, header values stay
                                    // editable and savable, while every row operation is blocked.
                                    ref var withBlock = ref m_GamenKyoka;

                                    withBlock.EditValue = true;
                                    withBlock.RowAdd = false;
                                    withBlock.RowIns = false;
                                    withBlock.RowDel = false;
                                    withBlock.RowMov = false;
                                    withBlock.RowEdt = false;
                                    withBlock.DbKousin = true;
                                }
                                if (PI_IsQuickEdit == true)
                                {
                                    this.Show();
                                }
                                MessageBox.Show("指定されたデータは、開始日が入力可能年月日自(" + Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")未満のため、明細を変更できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }

                            //採番範囲チェック
                            if (m_Saiban.MAX_NO != 0)
                            {
                                // A data number below MIN_NO or above MAX_NO locks the record
                                // completely, the same as a completion date before the minimum.
                                if (m_Saiban.MIN_NO > m_PrdNew.DATA_NO || m_PrdNew.DATA_NO > m_Saiban.MAX_NO)
                                {
                                    {
                                        // The range check ignores flgHani_Kogai, so a record
                                        // already flagged by a date check can get this message as
                                        // well, and it overwrites a partial lock with a full lock.
                                        ref var withBlock = ref m_GamenKyoka;

                                        //採番範囲外
                                        withBlock.EditValue = false;
                                        withBlock.RowAdd = false;
                                        withBlock.RowIns = false;
                                        withBlock.RowDel = false;
                                        withBlock.RowMov = false;
                                        withBlock.RowEdt = false;
                                        withBlock.DbKousin = false;
                                    }
                                    if (PI_IsQuickEdit == true)
                                    {
                                        this.Show();
                                    }
                                    MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。" + "\r\n" + "\r\n" + "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" + "\r\n" + "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                    flgHani_Kogai = true;
                                }
                            }
                            else
                            {
                                //最大値が0なら、下限値のみをチェックする
                                if (m_Saiban.MIN_NO > m_PrdNew.DATA_NO)
                                {
                                    {
                                        // With MAX_NO 0 there is no upper bound. For example,
                                        // MIN_NO 1000 accepts DATA_NO 2500 and rejects DATA_NO
                                        // 999.
                                        ref var withBlock = ref m_GamenKyoka;

                                        //採番範囲外
                                        withBlock.EditValue = false;
                                        withBlock.RowAdd = false;
                                        withBlock.RowIns = false;
                                        withBlock.RowDel = false;
                                        withBlock.RowMov = false;
                                        withBlock.RowEdt = false;
                                        withBlock.DbKousin = false;
                                    }
                                    if (PI_IsQuickEdit == true)
                                    {
                                        this.Show();
                                    }
                                    MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。" + "\r\n" + "\r\n" + "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" + "\r\n" + "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                    flgHani_Kogai = true;
                                }
                            }


                        }
                        break;

                    // The delete path tests start date below the minimum, start date above the
                    // maximum, completion date below the minimum and completion date above the
                    // maximum, in that order. The first match shows its message and sets the flag,
                    // which skips the remaining date checks.
                    default:
                        //削除権限
                        //入力可能年月日範囲外の場合は削除不可にする
                        flgHani_Kogai = false;

                        //自に満たない
                        if (flgHani_Kogai == false && Strings.Trim(FK01.gunyINP_MIN_YMD) != "" && Strings.Trim(m_PrdNew.START_YMD) != "" && string.CompareOrdinal(FK01.gunyINP_MIN_YMD, m_PrdNew.START_YMD) > 0)
                        {
                            flgHani_Kogai = true;
                            // Only DbKousin is cleared here; the other permissions keep their
                            // values.
                            m_GamenKyoka.DbKousin = false;
                            MessageBox.Show("指定されたデータは、開始日が入力可能年月日自(" + Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")未満のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        }
                        //至を超える
                        if (flgHani_Kogai == false && Strings.Trim(FK01.gunyINP_MAX_YMD) != "" && Strings.Trim(m_PrdNew.START_YMD) != "" && string.CompareOrdinal(m_PrdNew.START_YMD, FK01.gunyINP_MAX_YMD) > 0)
                        {
                            flgHani_Kogai = true;
                            m_GamenKyoka.DbKousin = false;
                            MessageBox.Show("指定されたデータは、開始日が入力可能年月日至(" + Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")超のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        }

                        //自に満たない
                        if (flgHani_Kogai == false && Strings.Trim(FK01.gunyINP_MIN_YMD) != "" && Strings.Trim(m_PrdNew.END_YMD) != "" && string.CompareOrdinal(FK01.gunyINP_MIN_YMD, m_PrdNew.END_YMD) > 0)
                        {
                            flgHani_Kogai = true;
                            m_GamenKyoka.DbKousin = false;
                            MessageBox.Show("指定されたデータは、完成日が入力可能年月日自(" + Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")未満のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        }

                        //至を超える
                        if (flgHani_Kogai == false && Strings.Trim(FK01.gunyINP_MAX_YMD) != "" && Strings.Trim(m_PrdNew.END_YMD) != "" && string.CompareOrdinal(m_PrdNew.END_YMD, FK01.gunyINP_MAX_YMD) > 0)
                        {
                            flgHani_Kogai = true;
                            m_GamenKyoka.DbKousin = false;
                            MessageBox.Show("指定されたデータは、完成日が入力可能年月日至(" + Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")超のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        }


                        //採番範囲チェック
                        flgHani_Kogai = false;
                        // The date checks above only set the message flag; it is reset here so the
                        // number-range check decides the second message on its own, and a record
                        // can get both a date message and a range message.
                        if (m_Saiban.MAX_NO != 0)
                        {
                            // For example, with MIN_NO 1000 and MAX_NO 1999, DATA_NO 2500 and
                            // DATA_NO 999 both block deletion, while DATA_NO 1500 passes.
                            if (m_Saiban.MIN_NO > m_PrdNew.DATA_NO || m_PrdNew.DATA_NO > m_Saiban.MAX_NO)
                            {
                                flgHani_Kogai = true;
                            }
                        }
                        else
                        {
                            //最大値が0なら、下限値のみをチェックする
                            if (m_Saiban.MIN_NO > m_PrdNew.DATA_NO)
                            {
                                flgHani_Kogai = true;
                            }
                        }

                        if (flgHani_Kogai == true)
                        {
                            {
                                //採番範囲外のためF12使用不可にする
                                m_GamenKyoka.DbKousin = false;
                            }
                            // This range message is shown independently of any date message shown
                            // above.
                            MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、削除できません。" + "\r\n" + "\r\n" + "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" + "\r\n" + "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        }
                        break;
                }


                //--------------------
                //正常終了
                //--------------------
                intRtn = 0;

            }
            catch (Exception ex)
            {
                StackFrame objSF = (new StackTrace()).GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
            }

            // Reached after a completed switch with 0, or after an exception with -255.
            return intRtn;
        }
        #endregion

        /// <summary>
        /// Start and Finish check their own buttons, and any other state value checks the "Mi"
        /// button.
        /// </summary>
        private void SetRadPrdState(FKDef.genmPrdState PI_PrdState)
        {
            {
                var withBlock = PI_PrdState;
                if (withBlock == (FKDef.genmPrdState.Start))
                {
                    radPrdState_Start.Checked = true;
                }
                else if (withBlock == (FKDef.genmPrdState.Finish))
                {
                    radPrdState_Finish.Checked = true;
                }
                else
                {
                    radPrdState_Mi.Checked = true;
                }
            }
            // TabStop is turned off after setting the checked button because it can become true
            // again when a radio button is checked.
            if (m_IsSkip_PrdState == true)
            {
                radPrdState_Mi.TabStop = false;
                radPrdState_Start.TabStop = false;
                radPrdState_Finish.TabStop = false;
            }
        }

        #endregion

        //有効な値のある表示するのラベルの文字配置設定
        private void SetNumericLabelText(Label PI_Label, object PI_Value)
        {
            // A null label does nothing.
            if (PI_Label != null)
            {
                // The colour is set before the text. A negative value turns red on every label
                // except the order line number.
                Label C = PI_Label;
                // Negative numbers show in red, except on the order line number label, which stays
                // black.
                if (Information.IsNumeric(RuntimeHelpers.GetObjectValue(PI_Value)) && decimal.Compare(Conversions.ToDecimal(PI_Value), 0m) < 0 && (PI_Label.Name ?? "") != (lblJLineNo.Name ?? ""))
                {
                    C.ForeColor = System.Drawing.Color.Red;
                }
                else
                {
                    C.ForeColor = System.Drawing.Color.Black;
                }

                // The text is cleared first, so a non-numeric value leaves the label blank.
                C.Text = "";
                if (Information.IsNumeric(RuntimeHelpers.GetObjectValue(PI_Value)))
                {
                    switch (PI_Label.Name ?? "")
                    {
                        // The cases are matched by comparing control names. The two line-number
                        // labels show a whole number only when it is non-zero: 3 shows "3" and 0
                        // leaves the label blank.
                        case var @case when (@case ?? "") == (lblJLineNo.Name ?? ""):
                        case var case1 when (case1 ?? "") == (lblJLineNo_Hd.Name ?? ""):
                            {
                                //完成品行番号とＢＤ_HD行番号と受注行番号
                                if (Information.IsNumeric(RuntimeHelpers.GetObjectValue(PI_Value)) && Conversions.ToInteger(PI_Value) != 0)
                                {
                                    C.Text = Conversions.ToString(Conversions.ToInteger(PI_Value));
                                }
                                break;
                            }

                        // Quantity and unit-price labels take their decimal formats from shared
                        // FK01 format strings.
                        case var case2 when (case2 ?? "") == (lblJyuSur.Name ?? ""):
                            {
                                //完成品数量
                                C.Text = Strings.Format(Conversions.ToDecimal(PI_Value), FK01.gstrFmtSurSyosuDisp);

                                break;
                            }

                        case var case3 when (case3 ?? "") == (lblTanka.Name ?? ""):
                        case var case4 when (case4 ?? "") == (lblJyuTanka.Name ?? ""):
                            {
                                //完成品単価
                                C.Text = Strings.Format(Conversions.ToDecimal(PI_Value), FK01.gstrFmtTankaSyosuDisp);

                                break;
                            }

                        default:
                            {
                                // Any other label shows a grouped whole number, so 1234567.8 shows
                                // "1,234,568" and -1500 shows "-1,500" in red.
                                C.Text = Strings.Format(Conversions.ToDecimal(PI_Value), "#,##0");
                                break;
                            }
                    }
                }
                C = null;
            }
        }

        /// <summary>
        /// Both base dates use the same priority: start date, then planned completion date, then
        /// the system date at startup. For example, start "" and planned "20240510" gives 20240510
        /// for both.
        /// </summary>
        private void ResetKjnDate(string PI_YoteiYmd, string PI_StartYmd, bool PI_ResetGentnk_AllLine = true, bool PI_RefreshGenZaiko = true)
        {
            // Set only inside the cost-date change check, so totals refresh only after an actual
            // recalculation.
            string strErrMsg = "";
            bool bRefresh_Gentnk = false;

            try
            {
                // Callers pass empty strings for missing dates: Trim on null throws, and the catch
                // then shows the error in a message box.
                PI_YoteiYmd = PI_YoteiYmd.Trim();
                PI_StartYmd = PI_StartYmd.Trim();

                {
                    // The ref local writes both dates straight into the m_KjnDate field.
                    ref var withBlock = ref m_KjnDate;

                    //原価基準日
                    if ((PI_StartYmd ?? "") != "")
                    {
                        //開始日
                        withBlock.GenkaKjnYmd = PI_StartYmd;
                    }
                    else if ((PI_YoteiYmd ?? "") != "")
                    {
                        //達成予定日
                        withBlock.GenkaKjnYmd = PI_YoteiYmd;
                    }
                    else
                    {
                        //システム日付
                        withBlock.GenkaKjnYmd = withBlock.StartUpSysYmd;
                    }

                    //在庫基準日
                    if ((PI_StartYmd ?? "") != "")
                    {
                        //開始日
                        withBlock.ZaikoKjnYmd = PI_StartYmd;
                    }
                    else if ((PI_YoteiYmd ?? "") != "")
                    {
                        //達成予定日
                        withBlock.ZaikoKjnYmd = PI_YoteiYmd;
                    }
                    else
                    {
                        //システム日付
                        withBlock.ZaikoKjnYmd = withBlock.StartUpSysYmd;
                    }
                }

                //原価基準日に変更があった場合は、原価単価を再設定する
                if ((m_PreVal.GenkaKjnYmd ?? "") != (m_KjnDate.GenkaKjnYmd ?? ""))
                {
                    // The previous cost date is updated even when PI_ResetGentnk_AllLine is false.
                    // A later call with the same date then sees no change and does not
                    // recalculate, as with the false flags passed by both check methods.
                    m_PreVal.GenkaKjnYmd = m_KjnDate.GenkaKjnYmd;
                    if (PI_ResetGentnk_AllLine == true)
                    {
                        // Totals are redrawn only when at least one line's unit cost actually
                        // changed.
                        if (ResetGentanka_AllLine(m_KjnDate.GenkaKjnYmd) > 0)
                        {
                            bRefresh_Gentnk = true;
                        }
                    }
                }

                //原価単価に変更があった場合は、リフレッシュする
                if (bRefresh_Gentnk == true)
                {
                    // -1 means the totals are refreshed for all rows, not one row.
                    RefreshTotal(-1);
                }

                return;

            }
            catch (Exception ex)
            {
                // Same pattern as the other void methods: the text is built here and shown from
                // finally.
                StackFrame objSF = (new StackTrace()).GetFrame(0);
                strErrMsg = ex.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;

            }
            finally
            {
                //エラー処理
                if ((strErrMsg ?? "") != "")
                {
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME,
                      MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
    }

}
