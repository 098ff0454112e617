/*
 * Commits what the user typed into the floating editor of the detail spread spd1_Main back into
 * the cells of the current record. It also routes navigation and shortcut keys pressed inside that
 * editor, and fills lblSetumei with help text for whichever header control or spread field has
 * focus. The three methods share state: m_curEditor, m_curRow and m_curCol name the editor and
 * cell in use, m_SpdInfo maps field indexes to row offsets (Dan) and columns (Retu), and the
 * m_MeisaiInput_* records hold the last looked-up master data. FncItiranKeyDown calls
 * CellUpdateFromEditor before moving on Enter, then hides the editor, moves the active cell and
 * shows the editor at the new cell, in that order.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using GrapeCity.Win.Editors;
using GrapeCity.Win.Editors.Fields;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
	public partial class FRM_D61_001 : FRM_COM01_001
	{
		#region "独自のメソッド"

        #region "CellUpdateFromEditor"

        /// <summary>
        /// Editorで入力されたデータをセルに反映するユーザー定義関数
        /// </summary>
        private void CellUpdateFromEditor(Control PI_NewFocusCtl = null)
        {
            // A record in the spread spans m_SpdInfo.DanSuu rows, and the editor's Tag holds the
            // index of the field being edited. Each error path only fills usrErrMsg and returns.
            // The finally block then shows at most one message box, whether the method ended by an
            // early return or by an exception.
            string usrErrMsg = "";
            int curCellIdx = -1;
            int curRow_TopRow_Main = 0;
            bool blnModified = false;
            string strInput = "";
            decimal decInput = 0;
            int intComboIdx = 0;
            string strComboValue = "";
            string strComboText = "";
            string strDenkuCd = "";
            bool blnSetCellSuccess = false;
            bool blnSubSetCellSuccess = false;
            // A local copy is needed because the SpdComm and SpdComm2 helpers take the sheet by
            // ref.
            FarPoint.Win.Spread.SheetView spdMain = null;

            try
            {
                // With no editor shown there is nothing to commit, and usrErrMsg is still empty,
                // so no message appears.
                if ((m_curEditor == null))
                {
                    return;
                }

                // フォーカスを移しセルに値をセットすることでValidatingイベントを発生させる
                ActiveControl = btnF12;
                // The hop to btnF12 and back happens before Modified and Text are read, so those
                // reads see the editor after its validation has run rather than mid-edit.
                if (PI_NewFocusCtl == null)
                {
                    ActiveControl = m_curEditor;
                }
                else
                {
                    ActiveControl = PI_NewFocusCtl;
                }

                // カレント行の先頭行を求める
                curRow_TopRow_Main = m_curRow - m_curRow % m_SpdInfo.DanSuu; //現在行の先頭行

                // 画面項目idx取得
                if (Information.IsNumeric(m_curEditor.Tag))
                {
                    // Information.IsNumeric accepts a string such as "7" as well as a number, so a
                    // Tag of "7" gives field index 7; anything non-numeric, including a null Tag,
                    // falls to -1.
                    curCellIdx = Conversions.ToInteger(m_curEditor.Tag);
                }
                else
                {
                    curCellIdx = -1;
                }
                // A Tag that is not a field index leaves the cells untouched, and the finally
                // block reports the Tag value.
                if ((curCellIdx == -1))
                {
                    usrErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" + "\r\n" + "m_curEditor.Tag = " + Conversions.ToString(m_curEditor.Tag);
                    return;
                }

                // 選択対象となるエディタのタイプ毎にチェック処理
                string V_typename = Microsoft.VisualBasic.Information.TypeName(m_curEditor);
                // TypeName returns the exact runtime class name, so only these four editor classes
                // are read; any other class, even a subclass, leaves blnModified false and the
                // method returns without writing.
                if (V_typename == "Ctl_GcColorText")
                {
                    blnModified = ((Ctl_GcColorText)m_curEditor).Modified;
                    strInput = ((Ctl_GcColorText)m_curEditor).Text;
                }
                else if (V_typename == "Ctl_GcColorNum")
                {
                    blnModified = ((Ctl_GcColorNum)m_curEditor).Modified;
                    // Value.Value is read without a null check; an emptied numeric editor throws
                    // here, which lands in the catch and is shown as a message.
                    decInput = (decimal)((Ctl_GcColorNum)m_curEditor).Value.Value;
                }
                else if (V_typename == "Ctl_GcColorDate")
                {
                    blnModified = ((Ctl_GcColorDate)m_curEditor).Modified;
                    // A cleared date editor leaves strInput as "", so an empty string is what gets
                    // committed.
                    if (((Ctl_GcColorDate)m_curEditor).Value != null)
                    {
                        strInput = Strings.Trim(((Ctl_GcColorDate)m_curEditor).Text);
                    }
                }
                else if (V_typename == "Ctl_GcColorCombo")
                {
                    blnModified = ((Ctl_GcColorCombo)m_curEditor).Modified;
                    // A DropDownList combo yields its index, item Tag (the code) and item text for
                    // the list-based cases; an editable combo yields only its trimmed text in
                    // strInput.
                    if (((Ctl_GcColorCombo)m_curEditor).DropDownStyle == ComboBoxStyle.DropDownList)
                    {
                        intComboIdx = ((Ctl_GcColorCombo)m_curEditor).SelectedIndex;
                        // If nothing is selected, SelectedItem is null and this line throws into
                        // the catch.
                        strComboValue = Conversions.ToString(((Ctl_GcColorCombo)m_curEditor).SelectedItem.Tag);
                        strComboText = ((Ctl_GcColorCombo)m_curEditor).SelectedItem.Text;
                    }
                    else
                    {
                        strInput = Strings.Trim(((Ctl_GcColorCombo)m_curEditor).Text);
                    }
                }
                // セルに値を入力
                if (!blnModified)
                {
                    // An unmodified editor returns before any cell is touched, so leaving a cell
                    // without changing it never reruns the lookups or recalculations below.
                    return;
                }

                // Every cell below is addressed as the record's top row plus the field's Dan
                // offset, with the column taken from Retu. For example, with DanSuu 2 and m_curRow
                // 5 the top row is 5 - 5 % 2 = 4, so a field with Dan 1 lands on row 5.
                spdMain = spd1_Main;

                // 現在行の伝区を取得
                strDenkuCd = SpdComm.GetCellValue_String(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.DenkuCd].Dan, m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.DenkuCd].Retu);
                // m_Denku is refreshed from the 伝区 code held in the row before the switch runs, so
                // in the Denku case it still reflects the code from before this edit.
                FK07.FK07_GetDenkuIdx(ref m_Denku, strDenkuCd);

                // 表示モードごとのセル項目を処理
                switch (curCellIdx)
                {
                    // The combo's Tag code goes into the DenkuCd cell and its text into the Denku
                    // cell. The second write and SpdInput_On_Denku run only if the code write
                    // succeeded, and the result of the text write is not checked.
                    case (int)SpdComm2.SpdFldDenpyouTable.Denku:
                        {
                            // 伝区
                            SpdComm.SetCellValue_String(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.DenkuCd].Dan, m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.DenkuCd].Retu, strComboValue, ref blnSetCellSuccess);
                            if (blnSetCellSuccess)
                            {
                                blnSubSetCellSuccess = false;
                                SpdComm.SetCellValue_String(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.Denku].Dan, m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.Denku].Retu, strComboText, ref blnSubSetCellSuccess);
                                SpdInput_On_Denku(curRow_TopRow_Main, true, true);
                            }

                            break;
                        }
                    // 商品コード
                    case (int)SpdComm2.SpdFldDenpyouTable.HinCd:
                        {
                            // An empty entry clears the held item record. An entry equal to the
                            // held HIN_CD skips the lookup and keeps the record. Only a different
                            // code triggers FK02_Search_Hin, where a return of 0 means found and
                            // the result is copied from FK02.gusrFK02_Hin.
                            if (Operators.CompareString(strInput, "", false) == 0)
                            {
                                // 未入力の場合は明細内容も初期化
                                m_MeisaiInput_Hin.Initialize();
                            }
                            else if (Operators.CompareString(strInput, m_MeisaiInput_Hin.HIN_CD, false) != 0)
                            {
                                // 入力内容が同一でない場合
                                if ((FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, false, FK02.FK02Siyokbn.SiyoOn) == 0))
                                {
                                    m_MeisaiInput_Hin = FK02.gusrFK02_Hin;
                                }
                                else
                                {
                                    // On a failed lookup the editor is emptied and its Modified
                                    // flag reset, so a later commit does not treat the rejected
                                    // text as a pending edit. strInput becomes "", so the cell is
                                    // cleared and the clear path below runs.
                                    Ctl_GcColorText ctlText = (Ctl_GcColorText)m_curEditor;
                                    ctlText.Text = "";
                                    ((EditBase)ctlText).Modified = false;
                                    m_MeisaiInput_Hin.Initialize();
                                    strInput = "";
                                }
                            }

                            // スプレッド反映
                            SpdComm.SetCellValue_String(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.HinCd].Dan, m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.HinCd].Retu, strInput, ref blnSetCellSuccess);

                            // 明細に値をセット
                            if (blnSetCellSuccess)
                            {
                                // The empty-code path and the filled-code path refresh the rest of
                                // the row differently; both run only after the code cell itself
                                // was written.
                                if (Operators.CompareString(strInput, "", false) == 0)
                                {
                                    SpdInput_On_HinCd_Clear(curRow_TopRow_Main, true, true);
                                }
                                else
                                {
                                    SpdInput_On_HinCd_Input(curRow_TopRow_Main, m_MeisaiInput_Hin, true, true);
                                }
                                // Lets pending window messages run after the row has been refilled
                                // and before control returns to the caller.
                                Application.DoEvents();
                            }

                            break;
                        }
                    // 倉庫
                    case (int)SpdComm2.SpdFldDenpyouTable.SoukoCd:
                        {
                            // The warehouse lookup runs only while the held record has no
                            // SOUKO_CD. Once one is held, that held code is written to the cell
                            // and the editor text is not searched again. The lookup uses the
                            // SiyoAll flag, whereas the item and supplier lookups use SiyoOn.
                            if (Operators.CompareString(m_MeisaiInput_Souko.SOUKO_CD.Trim(), "", false) == 0)
                            {
                                FK02.FK02_Search_Souko(txtEditorStr_Cd.Text.Trim(), false, FK02.FK02Siyokbn.SiyoAll);
                                m_MeisaiInput_Souko.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD;
                                m_MeisaiInput_Souko.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM;
                                m_MeisaiInput_Souko.Souko_JIGYOU_CD = FK02.gusrFK02_Souko.JIGYOU_CD;
                            }

                            // スプレッド反映
                            SpdComm.SetCellValue_String(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.SoukoCd].Dan, m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.SoukoCd].Retu, m_MeisaiInput_Souko.SOUKO_CD, ref blnSetCellSuccess);

                            if (blnSetCellSuccess)
                            {
                                blnSubSetCellSuccess = false;
                                // The name cell is written from the same held record as the code,
                                // so code and name always come from one lookup result.
                                SpdComm.SetCellValue_String(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.SoukoRm].Dan, m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.SoukoRm].Retu, m_MeisaiInput_Souko.SOUKO_RM, ref blnSubSetCellSuccess);

                                // 明細に値をセット
                                SpdInput_On_Souko(curRow_TopRow_Main, true, true);
                            }

                            break;
                        }
                    // 構成数量
                    case (int)SpdComm2.SpdFldDenpyouTable.KouseiSuryou:
                        {
                            // Here curCellIdx equals KouseiSuryou, so indexing Fld with it
                            // addresses the same field the case names.
                            SpdComm.SetCellValue_Decimal(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[curCellIdx].Dan, m_SpdInfo.Fld[curCellIdx].Retu, decInput, ref blnSetCellSuccess);

                            if (blnSetCellSuccess)
                            {
                                // 小計を再計算
                                SpdInput_On_KouseiSur(curRow_TopRow_Main, true, true);
                            }
                            break;
                        }
                    // 所要数量
                    case (int)SpdComm2.SpdFldDenpyouTable.Suryou:
                        {
                            // The typed quantity is written as a decimal, and SpdInput_On_Sur runs
                            // only if that write succeeded.
                            SpdComm.SetCellValue_Decimal(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.Suryou].Dan, m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.Suryou].Retu, decInput, ref blnSetCellSuccess);

                            if (blnSetCellSuccess)
                            {
                                // 小計を再計算
                                SpdInput_On_Sur(curRow_TopRow_Main, true, true);
                            }
                            break;
                        }
                    // 商品種別
                    case (int)SpdComm2.SpdFldDenpyouTable.HinsyuRm:
                        {
                            // The combo's SelectedIndex is used directly as the index into
                            // m_Hinsyu, so the list items must be in the same order as m_Hinsyu.
                            // The code, name and Bnr cells are all taken from that one entry.
                            SpdComm.SetCellValue_String(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.HinsyuCd].Dan, m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.HinsyuCd].Retu, m_Hinsyu[intComboIdx].HIN_SYU_CD, ref blnSetCellSuccess);

                            if (blnSetCellSuccess)
                            {
                                blnSubSetCellSuccess = false;
                                SpdComm.SetCellValue_String(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.HinsyuRm].Dan, m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.HinsyuRm].Retu, m_Hinsyu[intComboIdx].HIN_SYU_RM, ref blnSubSetCellSuccess);
                                blnSubSetCellSuccess = false;
                                // HIN_SYU_BNR is cast to int for SetCellValue_Integer, so the Bnr
                                // cell holds an integer.
                                SpdComm.SetCellValue_Integer(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.Bnr].Dan, m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.Bnr].Retu, (int)m_Hinsyu[intComboIdx].HIN_SYU_BNR, ref blnSubSetCellSuccess);
                            }

                            break;
                        }
                    // 単位
                    case (int)SpdComm2.SpdFldDenpyouTable.Tani:
                        {
                            // Before it is written, the text passes through Com06_StrCut with the
                            // arguments 4 and "L" and is then trimmed.
                            strInput = Com06.Com06_StrCut(strInput, 4, "L", false).Trim();
                            SpdComm.SetCellValue_String(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.Tani].Dan, m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.Tani].Retu, strInput, ref blnSetCellSuccess);
                            break;
                        }

                    // 単価
                    case (int)SpdComm2.SpdFldDenpyouTable.Tanka:
                        {
                            // The typed unit price is written first, and SpdInput_On_Tanka then
                            // works from the updated cell.
                            SpdComm.SetCellValue_Decimal(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.Tanka].Dan, m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.Tanka].Retu, decInput, ref blnSetCellSuccess);
                            if (blnSetCellSuccess)
                            {
                                // 金額を再計算
                                SpdInput_On_Tanka(curRow_TopRow_Main, true);
                            }

                            break;
                        }
                    // 金額
                    case (int)SpdComm2.SpdFldDenpyouTable.Kingaku:
                        {
                            // A typed amount only triggers RefreshTotal for the record; the unit
                            // price cell is left unchanged.
                            SpdComm.SetCellValue_Decimal(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.Kingaku].Dan, m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.Kingaku].Retu, decInput, ref blnSetCellSuccess);
                            if (blnSetCellSuccess)
                            {
                                // 全体合計を再計算
                                RefreshTotal(curRow_TopRow_Main);
                            }
                            break;
                        }
                    // 仕入先
                    case (int)SpdComm2.SpdFldDenpyouTable.SirCd:
                        {
                            // This follows the same three-way rule as the item code: empty clears
                            // the record, an unchanged code skips the lookup, and a new code is
                            // searched. Unlike the item case, the search uses strInput itself.
                            if (Operators.CompareString(strInput, "", false) == 0)
                            {
                                // 未入力の場合は明細内容も初期化
                                m_MeisaiInput_Sirsk.Initialize();
                            }
                            else if (Operators.CompareString(strInput, m_MeisaiInput_Sirsk.SIRSK_CD, false) != 0)
                            {
                                // 入力内容が同一でない場合
                                if ((FK02.FK02_Search_Sirsk(strInput, false, FK02.FK02Siyokbn.SiyoOn) == 0))
                                {
                                    m_MeisaiInput_Sirsk = FK02.gusrFK02_Sirsk;
                                }
                                else
                                {
                                    // On a failed supplier lookup the editor is emptied and its
                                    // Modified flag reset, and strInput becomes "". The cell is
                                    // then cleared and the name cell receives the name of the
                                    // initialized record.
                                    Ctl_GcColorText ctlText = (Ctl_GcColorText)m_curEditor;
                                    ctlText.Text = "";
                                    ((EditBase)ctlText).Modified = false;
                                    m_MeisaiInput_Sirsk.Initialize();
                                    strInput = "";
                                }
                            }

                            // スプレッド反映
                            SpdComm.SetCellValue_String(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.SirCd].Dan, m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.SirCd].Retu, strInput, ref blnSetCellSuccess);

                            if (blnSetCellSuccess)
                            {
                                blnSubSetCellSuccess = false;
                                // The supplier name cell is written only if the code write
                                // succeeded, and its own success flag is not checked.
                                SpdComm.SetCellValue_String(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.SirRm].Dan, m_SpdInfo.Fld[(int)SpdComm2.SpdFldDenpyouTable.SirRm].Retu, m_MeisaiInput_Sirsk.SIRSK_RM, ref blnSubSetCellSuccess);
                            }
                            break;
                        }
                    // 品名・型番規格・備考
                    case (int)SpdComm2.SpdFldDenpyouTable.Hinmei:
                    // The 品名, 型番規格 and 備考 fields share one plain write with no lookup. Text from a
                    // Ctl_GcColorText editor is not trimmed, so leading and trailing spaces are
                    // kept.
                    case (int)SpdComm2.SpdFldDenpyouTable.Kikaku:
                    case (int)SpdComm2.SpdFldDenpyouTable.Biko:
                        {
                            // スプレッド反映
                            SpdComm.SetCellValue_String(ref spdMain, curRow_TopRow_Main + m_SpdInfo.Fld[curCellIdx].Dan, m_SpdInfo.Fld[curCellIdx].Retu, strInput, ref blnSetCellSuccess);
                            break;
                        }
                    default:
                        {
                            // A numeric Tag that matches none of the handled fields is reported
                            // the same way as a non-numeric Tag.
                            usrErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" + "\r\n" + "m_curEditor.Tag = " + Conversions.ToString(m_curEditor.Tag);
                            return;
                        }
                }

                // 登録・修正・削除ボタン活性化(何か１セルでも変更されました時点で活性化する)
                if (blnSetCellSuccess)
                {
                    // The enabling depends only on the main cell write of the case taken; a case
                    // whose main write failed leaves the buttons as they were.
                    ChangeKosinBtnStateToCanUse();
                }
            }
            catch (Exception ex)
            {
                // エラー発生時の処理
                StackFrame objFrame = new StackTrace().GetFrame(0);
                // Frame 0 of a new StackTrace is this method itself, so the message names
                // CellUpdateFromEditor and its class after the exception text.
                usrErrMsg = ex.Message + "\r\n\r\n" + objFrame.GetMethod().ReflectedType.ToString() + "\r\n" + objFrame.GetMethod().Name;
            }
            finally
            {
                // エラー処理
                if (!(Operators.CompareString(usrErrMsg, "", false) == 0))
                {
                    // エラー画面表示
                    MessageBox.Show(usrErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        #endregion "CellUpdateFromEditor"

        #region "ProcessDialogKey"

        /// <summary>
        /// スプレッド内でのキー操作を制御
        /// </summary>
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Characters 4 to 9 of the active control's name (Mid is 1-based) decide whether a
            // spread editor is in use. For example, "txtEditorStr_Cd" gives "Editor".
            bool returnValue = false;

            // スプレッドのエディタ表示中はスプレッドの制御を行い、それ以外は親に委譲する
            if (Operators.CompareString(Strings.Mid(ActiveControl.Name, 4, 6), "Editor", false) == 0)
            {
                // タブキー操作時のフォーカス移動を設定
                if (keyData == System.Windows.Forms.Keys.Tab)
                {
                    // Returning true marks the Tab as handled, so the base class does not also
                    // move focus and only SetFocusToNextControl decides the next control.
                    Com09.SetFocusToNextControl(this, spd1, true, true, true);
                    returnValue = true;
                }
                else
                {
                    // Shift+Tab carries the Shift modifier in keyData, so it never equals Keys.Tab
                    // and always goes to the base class.
                    returnValue = base.ProcessDialogKey(keyData);
                }
            }
            else
            {
                returnValue = base.ProcessDialogKey(keyData);
            }

            return returnValue;
        }

        #endregion "ProcessDialogKey"

        #region "Shared Event"

        #region "FncItiranKeyDown"

        /// <summary>
        /// 明細入力時のセルの移動・行追加・行挿入・行削除スクリプト
        /// </summary>
        private bool FncItiranKeyDown(object sender, KeyEventArgs e)
        {
            // Returns e.Handled, which is true only when a cell move or shortcut actually ran.
            // rowIndex and colIndex receive the target cell from SearchNextCell. Any message set
            // through usrErrMsg, whether by an exception or by ChangeMenuEnabled, is shown once in
            // the finally block.
            int rowIndex = 0, colIndex = 0;
            string usrErrMsg = "";
            FarPoint.Win.Spread.SheetView spdMain = null;

            try
            {
                // コンボボックスがドロップダウン中は何もしない
                if (CtlDef.GetCustomControlIsDroppedDown(sender))
                {
                    // While a combo list is dropped down, arrow and Enter keys belong to the list,
                    // so e.Handled is returned unchanged.
                    return e.Handled;
                }

                spdMain = spd1_Main;

                switch (e.KeyCode)
                {
                    // Enterなら次セルに移動
                    case System.Windows.Forms.Keys.Return:
                        {
                            // The non-short-circuit & evaluates all three flags, so Enter acts
                            // only when no modifier is held; Ctrl+Enter and the like pass through
                            // untouched.
                            if ((!e.Control & !e.Alt & !e.Shift))
                            {
                                // The edit is committed before the next cell is searched, so any
                                // lookup-driven refill of the row is already in the cells when
                                // SearchNextCell and the next editor read them.
                                CellUpdateFromEditor();
                                SpdComm2.SearchNextCell(ref m_SpdInfo, ref spdMain, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, ref rowIndex, ref colIndex);
                                // 次のセルが現在と同じなら中断
                                if (rowIndex == m_curRow & colIndex == m_curCol)
                                {
                                    // When no other editable cell is found, the key is not marked
                                    // handled and the editor stays where it is.
                                    return e.Handled;
                                }
                                // The key is marked handled first. The order that follows matters:
                                // hide the current editor, move the active cell, then show the
                                // editor at the new cell. Enter passes true as ShowEditor's last
                                // argument, while the arrow keys pass false.
                                e.Handled = true;
                                //スプレッド上にEditorがある場合
                                HideEditor(true);
                                // カレントセル移動
                                spd1_Main.SetActiveCell(rowIndex, colIndex);
                                // 編集中の次セル表示
                                ShowEditor(rowIndex, colIndex, true, true);
                            }
                            break;
                        }
                    // 上キーなら上セルに移動
                    case System.Windows.Forms.Keys.Up:
                        {
                            if ((!e.Control & !e.Alt & !e.Shift))
                            {
                                // On the first row there is nothing above, so no search is made.
                                if ((m_curRow == 0))
                                {
                                    return e.Handled;
                                }
                                SpdComm2.SearchNextCell(ref m_SpdInfo, ref spdMain, m_curRow, m_curCol, SpdComm2.SearchDirection.Up, ref rowIndex, ref colIndex);
                                // 次のセルが現在と同じならフォーカス移動しない
                                if (rowIndex == m_curRow & colIndex == m_curCol)
                                {
                                    return e.Handled;
                                }
                                e.Handled = true;
                                //スプレッド上にEditorがある場合
                                HideEditor(true);
                                // カレントセル移動
                                spd1_Main.SetActiveCell(rowIndex, colIndex);
                                // 編集中の次セル表示
                                ShowEditor(rowIndex, colIndex, true, false);
                            }
                            break;
                        }
                    // 下キーなら下セルに移動
                    case System.Windows.Forms.Keys.Down:
                        {
                            if ((!e.Control & !e.Alt & !e.Shift))
                            {
                                // The bound is the sheet's RowCount, not the record size, so Down
                                // stops only on the sheet's last row.
                                if ((m_curRow == (spd1_Main.RowCount - 1)))
                                {
                                    return e.Handled;
                                }
                                SpdComm2.SearchNextCell(ref m_SpdInfo, ref spdMain, m_curRow, m_curCol, SpdComm2.SearchDirection.Down, ref rowIndex, ref colIndex);
                                // 次のセルが現在と同じならフォーカス移動しない
                                if (rowIndex == m_curRow & colIndex == m_curCol)
                                {
                                    return e.Handled;
                                }
                                e.Handled = true;
                                //スプレッド上にEditorがある場合
                                HideEditor(true);
                                // カレントセル移動
                                spd1_Main.SetActiveCell(rowIndex, colIndex);
                                // 編集中の次セル表示
                                ShowEditor(rowIndex, colIndex, true, false);
                            }
                            break;
                        }
                    // 左キーで入力欄の左端なら左セルに移動
                    case System.Windows.Forms.Keys.Left:
                        {
                            if ((!e.Control & !e.Alt & !e.Shift))
                            {
                                // Left leaves the cell only when the caret cannot move further
                                // left. In an editable GcTextBox or GcNumber that means caret at 0
                                // with no selection; for example, with "ABC" and the caret at 2
                                // the key stays inside the editor. Read-only editors and other
                                // control types move at once.
                                if ((m_curCol == 0))
                                {
                                    return e.Handled;
                                }
                                if (sender is GcTextBox)
                                {
                                    GcTextBox txtBox = (GcTextBox)sender;
                                    if (!((EditBase)txtBox).ReadOnly && !(((EditBase)txtBox).SelectionStart == 0 & ((EditBase)txtBox).SelectionLength == 0))
                                    {
                                        return e.Handled;
                                    }
                                }
                                else if (sender is GcNumber)
                                {
                                    GcNumber numEdit = (GcNumber)sender;
                                    if (!((EditBase)numEdit).ReadOnly && !(((EditBase)numEdit).SelectionStart == 0 & ((EditBase)numEdit).SelectionLength == 0))
                                    {
                                        return e.Handled;
                                    }
                                }
                                SpdComm2.SearchNextCell(ref m_SpdInfo, ref spdMain, m_curRow, m_curCol, SpdComm2.SearchDirection.Left, ref rowIndex, ref colIndex);
                                // 次のセルが現在と同じならフォーカス移動しない
                                if (rowIndex == m_curRow & colIndex == m_curCol)
                                {
                                    return e.Handled;
                                }
                                e.Handled = true;
                                //スプレッド上にEditorがある場合
                                HideEditor(true);
                                // カレントセル移動
                                spd1_Main.SetActiveCell(rowIndex, colIndex);
                                // 編集中の次セル表示
                                ShowEditor(rowIndex, colIndex, true, false);
                            }
                            break;
                        }
                    // 右キーで入力欄の右端なら右セルに移動
                    case System.Windows.Forms.Keys.Right:
                        {
                            if ((!e.Control & !e.Alt & !e.Shift))
                            {
                                // The right bound comes from ColCnt_Dsp rather than the sheet's
                                // column count. An editable box hands off only when the caret sits
                                // at Text.Length with no selection; for example, "ABC" with the
                                // caret at 3 moves right, while the caret at 1 stays.
                                if ((m_curCol == (m_SpdInfo.ColCnt_Dsp - 1)))
                                {
                                    return e.Handled;
                                }
                                if (sender is GcTextBox)
                                {
                                    GcTextBox txtBox = (GcTextBox)sender;
                                    if (!((EditBase)txtBox).ReadOnly && !(((EditBase)txtBox).SelectionStart == txtBox.Text.Length & ((EditBase)txtBox).SelectionLength == 0))
                                    {
                                        return e.Handled;
                                    }
                                }
                                else if (sender is GcNumber)
                                {
                                    GcNumber numEdit = (GcNumber)sender;
                                    if (!((EditBase)numEdit).ReadOnly && !(((EditBase)numEdit).SelectionStart == numEdit.Text.Length & ((EditBase)numEdit).SelectionLength == 0))
                                    {
                                        return e.Handled;
                                    }
                                }
                                SpdComm2.SearchNextCell(ref m_SpdInfo, ref spdMain, m_curRow, m_curCol, SpdComm2.SearchDirection.Right, ref rowIndex, ref colIndex);
                                // 次のセルが現在と同じならフォーカス移動しない
                                if (rowIndex == m_curRow & colIndex == m_curCol)
                                {
                                    return e.Handled;
                                }
                                e.Handled = true;
                                //スプレッド上にEditorがある場合
                                HideEditor(true);
                                // カレントセル移動
                                spd1_Main.SetActiveCell(rowIndex, colIndex);
                                // 編集中の次セル表示
                                ShowEditor(rowIndex, colIndex, true, false);
                            }
                            break;
                        }
                    // Ctrl+Iで指定行のある１つ前に追加する
                    case System.Windows.Forms.Keys.I:
                        {
                            if ((e.Control & !e.Alt & !e.Shift))
                            {
                                e.Handled = true;
                                // ChangeMenuEnabled recomputes the row menu for m_curRow. A
                                // non-zero result stops here, and any text it placed in usrErrMsg
                                // is shown by the finally block.
                                if (ChangeMenuEnabled(m_curRow, ref usrErrMsg) != 0)
                                {
                                    return e.Handled;
                                }
                                // Each shortcut calls its menu handler only when that menu item is
                                // enabled, so the keys follow the same permissions as the context
                                // menu.
                                if (mnuRowIns.Enabled)
                                {
                                    mnuRowIns_Click(mnuRowIns, null);
                                }
                            }
                            break;
                        }
                    // Ctrl+Aで指定行の下に追加する(複数行)
                    case System.Windows.Forms.Keys.A:
                        {
                            if ((e.Control & !e.Alt & !e.Shift))
                            {
                                e.Handled = true;
                                if (ChangeMenuEnabled(m_curRow, ref usrErrMsg) != 0)
                                {
                                    return e.Handled;
                                }
                                if (mnuMultiRowIns.Enabled)
                                {
                                    mnuMultiRowIns_Click(mnuMultiRowIns, null);
                                }
                            }
                            break;
                        }
                    // Ctrl+Uで指定行のある1つ上の行に移動する
                    case System.Windows.Forms.Keys.U:
                        {
                            // Ctrl+U follows the same steps, gated by mnuRowUp.Enabled.
                            if ((e.Control & !e.Alt & !e.Shift))
                            {
                                e.Handled = true;
                                if (ChangeMenuEnabled(m_curRow, ref usrErrMsg) != 0)
                                {
                                    return e.Handled;
                                }
                                if (mnuRowUp.Enabled)
                                {
                                    mnuRowUp_Click(mnuRowUp, null);
                                }
                            }
                            break;
                        }
                    // Ctrl+Dで指定行のある1つ下の行に移動する
                    case System.Windows.Forms.Keys.D:
                        {
                            // Ctrl+D is gated by mnuRowDown.Enabled, and the handler receives
                            // mnuRowUp as its sender argument.
                            if ((e.Control & !e.Alt & !e.Shift))
                            {
                                e.Handled = true;
                                if (ChangeMenuEnabled(m_curRow, ref usrErrMsg) != 0)
                                {
                                    return e.Handled;
                                }
                                if (mnuRowDown.Enabled)
                                {
                                    mnuRowDown_Click(mnuRowUp, null);
                                }
                            }
                            break;
                        }
                    // Ctrl+Lで指定行削除
                    case System.Windows.Forms.Keys.L:
                        {
                            // Ctrl+L is gated by mnuAllRowDel.Enabled and runs its click handler.
                            if ((e.Control & !e.Alt & !e.Shift))
                            {
                                e.Handled = true;
                                if (ChangeMenuEnabled(m_curRow, ref usrErrMsg) != 0)
                                {
                                    return e.Handled;
                                }
                                if (mnuAllRowDel.Enabled)
                                {
                                    mnuAllRowDel_Click(mnuAllRowDel, null);
                                }
                            }
                            break;
                        }
                }
            }
            catch (Exception ex)
            {
                // Frame 0 names FncItiranKeyDown itself. e.Handled keeps whatever value it had
                // when the exception struck.
                StackFrame objFrame = new StackTrace().GetFrame(0);
                usrErrMsg = ex.Message + "\r\n\r\n" + objFrame.GetMethod().ReflectedType.ToString() + "\r\n" + objFrame.GetMethod().Name;

            }
            finally
            {
                // エラー処理
                if (!(Operators.CompareString(usrErrMsg, "", false) == 0))
                {
                    // エラー画面表示
                    MessageBox.Show(usrErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }

            // Reached after the finally block on the paths that did not return early.
            return e.Handled;
        }

        #endregion "FncItiranKeyDown"

        #endregion "Shared Event"

        #region "ShowSetumei"

        /// <summary>
        /// 画面下部に入力項目の説明を表示する
        /// </summary>
        private void ShowSetumei(string PI_CtrlName, int PI_Row = -1, int PI_Col = -1)
        {
            // Two steps choose the help text. First the control name is matched against the header
            // controls and function buttons. Only if none match is the spread cell at PI_Row and
            // PI_Col mapped to a field index.
            string setsumeiMsg = "";
            int spdFldIdx = 0;
            int spdFldCol = 0;
            lblSetumei.Text = "";

            // Names are compared for exact string equality, so an empty or unknown name matches no
            // control and falls through to the spread lookup.
            if (PI_CtrlName == txtDenNo.Name)
            {
                setsumeiMsg = "【伝票No】新規時は自動採番されます。修正・削除時は対象の伝票Noを入力します";
            }
            else if (PI_CtrlName == txtJyuNo.Name)
            {
                setsumeiMsg = "【受注No】新規時のみ入力可能です。F4(space)=受注明細検索画面。伝票登録後の変更はできません";
            }
            else if (PI_CtrlName == txtKanseihinCd.Name)
            {
                setsumeiMsg = "【完成品コード】新規時のみ必須項目です。伝票登録後の変更はできません";
            }
            else if (PI_CtrlName == txtDenYmd.Name)
            {
                setsumeiMsg = "【伝票日付】必須項目です";
            }
            else if (PI_CtrlName == txtTanCd.Name)
            {
                setsumeiMsg = "【担当者】新規時はログオン担当者が初期設定されます。必須項目です";
            }
            else if (PI_CtrlName == pnlPrdState.Name)
            {
                setsumeiMsg = "【状況】生産業務の進行状況に応じて適切に指定して下さい";
            }
            else if (PI_CtrlName == txtYoteiYmd.Name)
            {
                setsumeiMsg = "【完成予定日】状況が「未着手」の場合は入力必須です";
            }
            else if (PI_CtrlName == txtStartYmd.Name)
            {
                setsumeiMsg = "【開始日】状況が「生産中」or「完了」の場合は入力必須です";
            }
            else if (PI_CtrlName == txtEndYmd.Name)
            {
                setsumeiMsg = "【完成日】状況が「完了」の場合は入力必須です";
            }
            else if (PI_CtrlName == txtSoukoRm.Name)
            {
                setsumeiMsg = "【倉庫】完成品の入庫先倉庫を入力します";
            }
            else if (PI_CtrlName == txtSur.Name)
            {
                setsumeiMsg = "【生産数量】完成品の生産数量を入力します";
            }
            else if (PI_CtrlName == txtMemo.Name)
            {
                setsumeiMsg = "【メモ】任意項目です。Ctrl+Enterで改行できます";
            }
            else if (PI_CtrlName == btnF5.Name)
            {
                setsumeiMsg = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。最終的にこのボタンを押さない限り、システムには反映されません";
            }
            else if (PI_CtrlName == btnF6.Name)
            {
                setsumeiMsg = "【取消】入力/変更内容を破棄して伝票指定に戻ります";
            }
            else if (PI_CtrlName == btnF7.Name)
            {
                setsumeiMsg = "【新規】新たな伝票を入力するためのモードに移行します";
            }
            else if (PI_CtrlName == btnF8.Name)
            {
                setsumeiMsg = "【修正】既存の伝票を修正するためのモードに移行します";
            }
            else if (PI_CtrlName == btnF9.Name)
            {
                setsumeiMsg = "【削除】既存の伝票を削除するためのモードに移行します";
            }
            else if (PI_CtrlName == btnF10.Name)
            {
                setsumeiMsg = "【複写】この伝票をコピーして新規伝票の入力作業を行います";
            }
            else if (PI_CtrlName == btnF11.Name)
            {
                setsumeiMsg = "【明細拡大】基本情報を小さくして明細情報を広げます";
            }
            else if (PI_CtrlName == btnF12.Name)
            {
                setsumeiMsg = "【終了】入力/変更内容を破棄してこの画面を終了します";
            }

            // 該当するコントロールがある場合はその説明を表示して終了
            if (setsumeiMsg != "")
            {
                // A matched control wins even if PI_Row and PI_Col were also given.
                lblSetumei.Text = setsumeiMsg;
                return;
            }

            // PI_CtrlNameで直接区分できない場合はスプレッド項目で判定する
            SpdComm2.GetSpdFldIdx(ref m_SpdInfo, PI_Row, PI_Col, ref spdFldIdx, ref spdFldCol);

            // spdFldIdx is the field index that GetSpdFldIdx derives from the row and column.
            // Fields with no case, and the default -1 arguments if they map to no field, leave the
            // label empty.
            switch (spdFldIdx)
            {
                case (int)(SpdComm2.SpdFldDenpyouTable.RowSakujo):
                    {
                        setsumeiMsg = "【行削除】この行を削除する場合はチェックをつけて下さい";
                        break;
                    }
                case (int)(SpdComm2.SpdFldDenpyouTable.Denku):
                    {
                        setsumeiMsg = "【伝区】リストから選択して下さい";
                        break;
                    }
                case (int)(SpdComm2.SpdFldDenpyouTable.HinCd):
                    {
                        setsumeiMsg = "【商品コード】摘要以外の伝区で必須入力です。入力することで他の項目を入力できるようになります";
                        break;
                    }
                case (int)(SpdComm2.SpdFldDenpyouTable.Hinmei):
                    {
                        setsumeiMsg = "【品名】商品コード入力時にマスタの品名１が自動設定されます";
                        break;
                    }
                case (int)(SpdComm2.SpdFldDenpyouTable.Kikaku):
                    {
                        setsumeiMsg = "【型番・規格】商品コード入力時にマスタの品名２が自動設定されます";
                        break;
                    }
                case (int)(SpdComm2.SpdFldDenpyouTable.SoukoCd):
                case (int)(SpdComm2.SpdFldDenpyouTable.SoukoRm):
                    {
                        // The warehouse help appears only when FK01.gunyUSE_SOUKO equals Ari;
                        // otherwise this case leaves the label blank.
                        if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                        {
                            setsumeiMsg = "【倉庫】商品コード入力時にマスタの倉庫が自動設定されます";
                        }
                        break;
                    }
                case (int)(SpdComm2.SpdFldDenpyouTable.KouseiSuryou):
                    {
                        setsumeiMsg = "【構成数量】完成品１つに要する部品の数量を入力します";
                        break;
                    }
                case (int)(SpdComm2.SpdFldDenpyouTable.Suryou):
                    {
                        setsumeiMsg = "【所要数量】自動的に計算されますので基本的には入力不要です";
                        break;
                    }
                case (int)(SpdComm2.SpdFldDenpyouTable.HinsyuRm):
                    {
                        setsumeiMsg = "【商品種別】部品コード入力時にマスタの商品種別が自動設定されます";
                        break;
                    }
                case (int)(SpdComm2.SpdFldDenpyouTable.Tani):
                    {
                        setsumeiMsg = "【単位】部品コード入力時にマスタの単位が自動設定されます";
                        break;
                    }
                case (int)(SpdComm2.SpdFldDenpyouTable.Tanka):
                    {
                        setsumeiMsg = "【払出単価】部品コード入力時に商品の売上原価計算法に応じて自動設定されます";
                        break;
                    }
                case (int)(SpdComm2.SpdFldDenpyouTable.Kingaku):
                    {
                        setsumeiMsg = "【払出金額】自動的に計算されますので基本的には入力不要です";
                        break;
                    }
                case (int)(SpdComm2.SpdFldDenpyouTable.Biko):
                    {
                        setsumeiMsg = "【備考】この明細に関するコメント等を入力します";
                        break;
                    }
                case (int)(SpdComm2.SpdFldDenpyouTable.SirCd):
                    {
                        setsumeiMsg = "【仕入先】この明細の商品の仕入先を入力します。仕入先を入力することで同時発注処理の対象になります";
                        break;
                    }
                case (int)(SpdComm2.SpdFldDenpyouTable.Hachu):
                    {
                        setsumeiMsg = "【発注有無】この生産明細に紐付く発注明細がある場合のみ「有」と表示されます";
                        break;
                    }
                case (int)(SpdComm2.SpdFldDenpyouTable.Photo):
                    {
                        setsumeiMsg = "【チェックマーク】付箋代わりとして利用します";
                        break;
                    }
                // Unlisted fields get no help text.
                default:
                    {
                        break;
                    }
            }

            // Always overwrites the label, so text from a previously focused item never lingers.
            lblSetumei.Text = setsumeiMsg;
        }

        #endregion "ShowSetumei"

        #endregion "独自のメソッド"
	}
}
