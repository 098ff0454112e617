/*
 * Builds and drives the 納入先登録 screen, which has two panels: a Spread grid list in pnl1 and a
 * single-record detail panel in pnlKobetu. SetSpdDefine lays out the 32-column grid and stores the
 * column indices the rest of the form uses. SetSpdCellLock then decides which cells in a row range
 * can be edited, based on the permission flags in MDL_M33_Main and on whether the registered-at
 * column is filled. ShowItiranPanel and ShowKobetuPanel swap the panels, and both go through
 * SubChangeMode, which sets buttons F5–F11 for a mode and records that mode in m_mode. The grid
 * event handlers keep the editor control m_curEditor over the active cell, and they share
 * m_curRow, m_curCol and m_SpdMouseDownFlg.
 */
using System;
using FarPoint.Win.Spread;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using GrapeCity.Win.Editors;
using FarPoint.Win.Spread.CellType;


namespace MiteRio
{
    public partial class FRM_M33_001 : FRM_COM01_001
    {

        #region "Spread初期化"

        /// <summary>
        /// SpreadのDS関係初期化
        /// </summary>
        /// <returns>
        /// 結果 =  0：正常
        /// 　　　  -1：エラー
        /// </returns>
        /// <remarks></remarks>
        private int SetSpdDefine()
        {
            // Collects any error text. The finally block shows it whenever it is non-empty, so a
            // style helper that fills it through ref is still reported even though the method
            // returns early.
            string strMess = "";
            // Starts at -255 and becomes 0 only after every step succeeds, so any early return or
            // caught exception yields -255.
            int functionReturnValue = -255;

            try
            {

                // The grid is set up before any style is registered: sheet tabs always show,
                // references use R1C1, and selection is limited to a single cell with no block
                // selection.
                spdMaster.TabStripPolicy = TabStripPolicy.Always;
                // The SpdComm helpers take the grid by ref, so they get this local copy of the
                // reference, and the same local is reused for every style registration below.
                var argspdMaster = spdMaster;
                SpdComm.SetFocusIndicator(ref argspdMaster);
                SpdComm.ChangeInputmap(ref argspdMaster);
                spdMaster.SelectionBlockOptions = SelectionBlockOptions.None;
                spdMaster.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
                spdMaster.ActiveSheet.Models.Selection.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single;
                spdMaster.ActiveSheet.Models.Selection.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell;
                spdMaster.ActiveSheet.OperationMode = OperationMode.Normal;

                // チェックボックス用スタイルの登録
                if (SpdComm.AddNamedStyle_CheckBox(ref argspdMaster, C_STYLENAME_DELCHK, ref strMess, false, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) != 0) return functionReturnValue;

                // テキスト列用スタイルの登録
                if (SpdComm.AddNamedStyle_Text(ref argspdMaster, C_STYLENAME_TEXT, ref strMess, 255, true) != 0) return functionReturnValue;

                // 日付用スタイルの登録
                if (SpdComm.AddNamedStyle_DateTime(ref argspdMaster, C_STYLENAME_YMD, ref strMess, FarPoint.Win.Spread.CellType.DateTimeFormat.LongDate, true) != 0) return functionReturnValue;

                // 数値用スタイルの登録
                if (SpdComm.AddNamedStyle_Currency(ref argspdMaster, C_STYLENAME_INTEGER, 0, 0, 999999999, true, ref strMess, true, true, true) != 0) return functionReturnValue;

                // Indices fixed from here on are hard-coded again in SetSpdCellLock (28, 19, 23
                // and 27–31), so moving a column means changing both methods.
                var argspdData = spdMaster.ActiveSheet;

                // 列数、行数を設定
                argspdData.ColumnCount = 32;
                // The sheet starts with no rows; ShowItiranPanel clears it again and fills it
                // through SpdAddRow.
                argspdData.RowCount = 0;

                // スプレッド列幅設定(DBとは無関係)
                argspdData.Columns[0].Visible = false;                                                                                                           // 全体行№
                // Column 1 gets no label or width here; it is the column that SetSpdCellLock opens
                // or locks as the delete checkbox (m_delCol).
                var argColumn = argspdData.Columns[2]; argColumn.Label = "ｺｰﾄﾞ"; argColumn.Width = 110f;           // ｺｰﾄﾞ
                var argColumn1 = argspdData.Columns[3]; argColumn1.Label = "名称１"; argColumn1.Width = 290f;         // 名称１
                var argColumn2 = argspdData.Columns[4]; argColumn2.Label = "名称２"; argColumn2.Width = 290f;         // 名称２
                var argColumn3 = argspdData.Columns[5]; argColumn3.Label = "敬称"; argColumn3.Width = 60f;          // 敬称
                var argColumn4 = argspdData.Columns[6]; argColumn4.Label = "略名"; argColumn4.Width = 150f;        // 略名
                var argColumn5 = argspdData.Columns[7]; argColumn5.Label = "カナ"; argColumn5.Width = 150f;        // カナ
                var argColumn6 = argspdData.Columns[8]; argColumn6.Label = "郵便番号"; argColumn6.Width = 70f;          // 郵便番号
                var argColumn7 = argspdData.Columns[9]; argColumn7.Label = "住所１"; argColumn7.Width = 290f;         // 住所１
                var argColumn8 = argspdData.Columns[10]; argColumn8.Label = "住所２"; argColumn8.Width = 290f;         // 住所２
                var argColumn9 = argspdData.Columns[11]; argColumn9.Label = "住所３"; argColumn9.Width = 290f;        // 住所３
                var argColumn10 = argspdData.Columns[12]; argColumn10.Label = "住所４"; argColumn10.Width = 290f;       // 住所４
                // 外国利用なしの場合は住所３、住所４を非表示
                if (FK01.gunyGAIKOKU_RIYO == 0)
                {
                    // This only hides the columns; any values in them stay in the sheet.
                    argspdData.Columns[11].Visible = false;
                    argspdData.Columns[12].Visible = false;
                }
                var argColumn11 = argspdData.Columns[13]; argColumn11.Label = "電話番号"; argColumn11.Width = 170f;       // 電話番号
                var argColumn12 = argspdData.Columns[14]; argColumn12.Label = "FAX"; argColumn12.Width = 170f;        // FAX
                var argColumn13 = argspdData.Columns[15]; argColumn13.Label = "メール"; argColumn13.Width = 200f;      // メール
                var argColumn14 = argspdData.Columns[16]; argColumn14.Label = "URL"; argColumn14.Width = 200f;      // URL
                var argColumn15 = argspdData.Columns[17]; argColumn15.Label = "先方担当者"; argColumn15.Width = 150f;    // 先方担当者
                // The header cell of column 18 spans two columns, so the label 得意先 covers both
                // code column 18 and column 19, which has a width but no label of its own.
                argspdData.ColumnHeader.Cells[0, 18].ColumnSpan = 2;
                var argColumn16 = argspdData.Columns[18]; argColumn16.Label = "得意先"; argColumn16.Width = 125f;     // 優先拠点
                argspdData.Columns[19].Width = 160f;     // 優先拠点名
                // Column 20 is kept in the model but never shown.
                argspdData.Columns[20].Visible = false;
                var argColumn17 = argspdData.Columns[21]; argColumn17.Label = "事業所"; argColumn17.Width = 100f;     // 拠点
                // Same two-column header as column 18: 運送会社 covers code column 22 and its name
                // column 23.
                argspdData.ColumnHeader.Cells[0, 22].ColumnSpan = 2;
                var argColumn18 = argspdData.Columns[22]; argColumn18.Label = "運送会社"; argColumn18.Width = 125f;    // 運送会社
                argspdData.Columns[23].Width = 160f;    // 運送会社名
                // When m_CanUseUnsou is false, both carrier columns are hidden; the header span
                // set above is left in place.
                if (!MDL_M33_Main.m_CanUseUnsou)
                {
                    argspdData.Columns[22].Visible = false;
                    argspdData.Columns[23].Visible = false;
                }
                var argColumn19 = argspdData.Columns[24]; argColumn19.Label = "備考"; argColumn19.Width = 290f;    // 備考
                // Column 25, between 備考 and 使用区分, is hidden like column 20.
                argspdData.Columns[25].Visible = false;
                var argColumn20 = argspdData.Columns[26]; argColumn20.Label = "使用区分"; argColumn20.Width = 100f;      // 使用区分
                var argColumn21 = argspdData.Columns[27]; argColumn21.Label = "使用頻度"; argColumn21.Width = 70f;        // 使用頻度
                var argColumn22 = argspdData.Columns[28]; argColumn22.Label = "登録日時"; argColumn22.Width = 140f;        // 登録日時
                var argColumn23 = argspdData.Columns[29]; argColumn23.Label = "更新日時"; argColumn23.Width = 140f;        // 更新日時
                var argColumn24 = argspdData.Columns[30]; argColumn24.Label = "入力担当者"; argColumn24.Width = 95f;  // 入力担当者
                var argColumn25 = argspdData.Columns[31]; argColumn25.Label = "更新回数"; argColumn25.Width = 70f;        // 更新回数
                // Clearing the local only drops this method's reference; the sheet itself stays on
                // spdMaster.
                argspdData = null;

                // 列ｲﾝﾃﾞｯｸｽを設定(Spreadのﾃﾞｰﾀﾓﾃﾞﾙに合わせる)
                m_chgCol = 0;
                // These fields tell the rest of the form where the key columns are. m_nmCol points
                // at 名称１ (3), m_rmCol at 略名 (6), and m_trkCol at 登録日時 (28), the column whose
                // emptiness SetSpdCellLock treats as a new row.
                m_delCol = 1;
                m_cdCol = 2;
                m_nmCol = 3;
                m_rmCol = 6;
                m_trkCol = 28;

                functionReturnValue = 0;
                return functionReturnValue;
            }
            catch (Exception ex)
            {
                // Frame 0 of a StackTrace(0) is this method, so the message ends with the
                // declaring type and the name SetSpdDefine.
                System.Diagnostics.StackTrace st = new System.Diagnostics.StackTrace(0);
                strMess = ex.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
            }

        finally
        {
                if (Operators.CompareString(strMess, "", false) != 0)
                {
                    // Every method here shows its errors under the same caption.
                    MessageBox.Show(strMess, "納入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
        }

            // Reached only after an exception, so it returns -255.
            return functionReturnValue;

        }

        /// <summary>
        /// Sets editability for rows PI_FirstRow through PI_LastRow and returns 0, or -255 with
        /// PO_ErrMsg filled. Unlike the other methods it shows no message box, so the caller must
        /// report PO_ErrMsg. The new-versus-loaded test reads column 28 of PI_FirstRow alone and
        /// applies the result to every row up to PI_LastRow, so a range should hold only new rows
        /// or only loaded rows.
        /// </summary>
        private int SetSpdCellLock(int PI_FirstRow, int PI_LastRow, ref string PO_ErrMsg)
        {

            int intBColumn;
            int intEColumn;
            int functionReturnValue = -255;

            try
            {

                // Cleared first, so a caller sees an empty message on success.
                PO_ErrMsg = "";

                
                // The delete checkbox in column 1 opens if the user has the delete right or the
                // row is new. Example: a user without the delete right gets an editable checkbox
                // on a row whose column 28 is empty, but a locked one on a loaded row. The
                // non-short-circuit | reads the cell even when the right is already granted.
                if (MDL_M33_Main.m_kengenDel | Operators.CompareString(spdMaster.ActiveSheet.Cells[PI_FirstRow, 28].Text, "", false) == 0) // SetSpdDefineのm_trkCol
                {
                    var argspdData = this.spdMaster.ActiveSheet;
                    SpdComm.SetCellState(ref argspdData, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.Editable_Skip);
                    // SetCellState takes the sheet by ref, so whatever it hands back is put on the
                    // grid before Locked is set on the same range.
                    this.spdMaster.ActiveSheet = argspdData;
                    spdMaster.ActiveSheet.Cells[PI_FirstRow, 1, PI_LastRow, 1].Locked = false;
                }
                else
                {
                    var argspdData1 = this.spdMaster.ActiveSheet;
                    SpdComm.SetCellState(ref argspdData1, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.UnEditable_Skip);
                    this.spdMaster.ActiveSheet = argspdData1;
                    spdMaster.ActiveSheet.Cells[PI_FirstRow, 1, PI_LastRow, 1].Locked = true;
                }

                // Add rights apply only to rows with an empty registered-at cell in column 28 (new
                // rows), and edit rights only to rows where it is filled (loaded rows). Without
                // either, the whole row from column 2 onward stays read-only.
                if ((MDL_M33_Main.m_kengenAdd & Operators.CompareString(spdMaster.ActiveSheet.Cells[PI_FirstRow, 28].Text, "", false) == 0) | ((MDL_M33_Main.m_kengenEdt & Operators.CompareString(spdMaster.ActiveSheet.Cells[PI_FirstRow, 28].Text, "", false) != 0)))
                {
                    var argspdData2 = this.spdMaster.ActiveSheet;
                    // Opens columns 2 through ColumnCount-1 (2–31 with 32 columns) first. The
                    // narrower read-only calls below must come after it, because running this
                    // broad call last would reopen the code, name and audit columns.
                    SpdComm.SetCellState(ref argspdData2, PI_FirstRow, 2, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip);
                    this.spdMaster.ActiveSheet = argspdData2;

                    // コードはDBの修正キーになっているため更新不可 ---->
                    if (Operators.CompareString(spdMaster.ActiveSheet.Cells[PI_FirstRow, 28].Text, "", false) != 0) // SetSpdDefineのm_trkCol
                    {
                        // On a loaded row the code column is locked again after the broad unlock
                        // above; on a new row it stays open so a code can be typed.
                        var argspdData3 = this.spdMaster.ActiveSheet;
                        SpdComm.SetCellState(ref argspdData3, PI_FirstRow, 2, PI_LastRow, 2, SpdComm.genmCellState.UnEditable_Skip);
                        this.spdMaster.ActiveSheet = argspdData3;
                    }
                    // コードはDBの修正キーになっているため更新不可 <----

                    // 名称表示列、使用頻度以降の列は入力不可 ---->
                    intBColumn = 19;
                    var argspdData4 = this.spdMaster.ActiveSheet;
                    SpdComm.SetCellState(ref argspdData4, PI_FirstRow, intBColumn, PI_LastRow, intBColumn, SpdComm.genmCellState.UnEditable_Skip);
                    this.spdMaster.ActiveSheet = argspdData4;

                    // Column 23 is the carrier name beside code column 22, so it is display-only
                    // too.
                    intBColumn = 23;
                    var argspdData5 = this.spdMaster.ActiveSheet;
                    SpdComm.SetCellState(ref argspdData5, PI_FirstRow, intBColumn, PI_LastRow, intBColumn, SpdComm.genmCellState.UnEditable_Skip);
                    this.spdMaster.ActiveSheet = argspdData5;

                    // Columns 27–31 hold usage count, registered-at, updated-at, entered-by and
                    // update count, and stay read-only. Column 26 (使用区分) is outside this range and
                    // stays editable.
                    intBColumn = 27;
                    intEColumn = 31;
                    var argspdData6 = this.spdMaster.ActiveSheet;
                    SpdComm.SetCellState(ref argspdData6, PI_FirstRow, intBColumn, PI_LastRow, intEColumn, SpdComm.genmCellState.UnEditable_Skip);
                    this.spdMaster.ActiveSheet = argspdData6;
                    // 名称表示列、使用頻度以降の列は入力不可 <----
                }
                else
                {
                    // With neither matching right, columns 2 to the last are all read-only; column
                    // 1 keeps the state set by the delete test above.
                    var argspdData7 = this.spdMaster.ActiveSheet;
                    SpdComm.SetCellState(ref argspdData7, PI_FirstRow, 2, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip);
                    this.spdMaster.ActiveSheet = argspdData7;
                }

                functionReturnValue = 0;
                return functionReturnValue;
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackTrace st = new System.Diagnostics.StackTrace(0);
                // The error text goes back to the caller through PO_ErrMsg instead of a message
                // box.
                PO_ErrMsg = ex.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
            }

        // Reached only after an exception, so it returns -255.
        return functionReturnValue;


        }
        #endregion

        #region "基本制御"

        /// <summary>
        /// Sets buttons F5–F11 for the given mode and records the mode in m_mode. Most buttons open
        /// only when the matching right in MDL_M33_Main is set: add for F11 and for F5 in
        /// new-record mode, delete for F9, and display for F10.
        /// </summary>
        private void SubChangeMode(MyMode PI_Mode)
        {

            string strMess = "";

            try
            {
                switch (PI_Mode)
                {
                    case MyMode.InitErr // 初期化中及び中断
                 :
                        {
                            // Both panels are hidden and all function buttons disabled;
                            // ShowItiranPanel uses this as a reset before rebuilding the list, and
                            // both panel methods fall back to it on an exception.
                            pnlKobetu.Visible = false;
                            pnl1.Visible = false;
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse);
                            break;
                        }

                    case MyMode.ItiranInit // 一覧画面初期状態
                 :
                        {
                            // The F8 caption flips between 個別表示 in list mode and 一覧表示 in detail
                            // mode, which tells the user where F8 leads.
                            btnF8.Text = "個別表示";
                            if (MDL_M33_Main.m_kengenHyj)
                            {
                                btnHyoji.Enabled = true;
                            }
                            else
                            {
                                btnHyoji.Enabled = false;
                            }
                            // F5 stays off here until a change puts the screen in ItiranChanged.
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse);
                            if (MDL_M33_Main.m_kengenHyj)
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse);
                            }
                            else
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse);
                            }
                            if (MDL_M33_Main.m_kengenAdd)
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse);
                            }
                            else
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse);
                            }
                            break;
                        }

                    case MyMode.ItiranChanged // 一覧画面データ変更状態
                 :
                        {
                            // Acts only while F5 is disabled, so edits after the first leave the
                            // buttons alone. F5 opens if the user holds any of the add, edit or
                            // delete rights, because a change in the list may be any of those.
                            if (!btnF5.Enabled)
                            {
                                if (MDL_M33_Main.m_kengenAdd | MDL_M33_Main.m_kengenEdt | MDL_M33_Main.m_kengenDel)
                                {
                                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse);
                                }
                                else
                                {
                                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse);
                                }
                            }

                            break;
                        }

                    case MyMode.KobetuInit // 個別画面初期状態
                 :
                        {

                            btnF8.Text = "一覧表示";
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse);
                            if (MDL_M33_Main.m_kengenHyj)
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse);
                            }
                            else
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse);
                            }
                            SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse);

                            break;
                        }

                    case MyMode.KobetuAdd // 個別画面新規作成状態
                 :
                        {
                            // In new-record mode, F5 depends on the add right alone.
                            if (MDL_M33_Main.m_kengenAdd)
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse);
                            }
                            else
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse);
                            }
                            SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse);
                            if (MDL_M33_Main.m_kengenHyj)
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse);
                            }
                            else
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse);
                            }
                            SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse);

                            break;
                        }

                    case MyMode.KobetuEdit  // 個別画面修正初期状態
            :
                        {

                            // F5 starts disabled in edit mode; KobetuEditChanged enables it once
                            // something changes.
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse);
                            SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse); // F8処理は変わる
                            if (MDL_M33_Main.m_kengenDel)
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse);
                            }
                            else
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse);
                            }
                            if (MDL_M33_Main.m_kengenHyj)
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse);
                            }
                            else
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse);
                            }
                            if (MDL_M33_Main.m_kengenAdd)
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse);
                            }
                            else
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse);
                            }

                            break;
                        }

                    case MyMode.KobetuEditChanged // 個別画面修正状態での変更後状態
            :
                        {

                            // Needs F5 to be disabled and the edit right to be held; this case
                            // only enables F5 and never disables it.
                            if (!btnF5.Enabled & MDL_M33_Main.m_kengenEdt)
                            {
                                SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse);
                            }

                            break;
                        }

                    default:
                        {
                            // An unknown mode changes no button; the finally block shows this
                            // text.
                            strMess = "入力パラメータが不正です。PI_Mode = " + Conversions.ToString((int)PI_Mode);
                            break;
                        }

                }

                m_mode = PI_Mode;

                return;
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackTrace st = new System.Diagnostics.StackTrace(0);
                strMess = ex.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
            }

        finally
        {
                if (Operators.CompareString(strMess, "", false) != 0)
                    MessageBox.Show(strMess, "納入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }

        }

        /// <summary>
        /// Resets and shows the list panel, returning 0 or -255. Order matters: InitErr first hides
        /// both panels and disables F5–F11, then the grid is cleared and refilled through
        /// SpdAddRow, and only after that are the panels docked and ItiranInit applied. If
        /// SpdAddRow fails, the method returns -255 with the screen still in the InitErr state.
        /// </summary>
        private int ShowItiranPanel()
        {
            string strMess = "";

            int functionReturnValue = -255;

            try
            {
                // 処理対象を一覧
                m_curTaisyo = enmTaisyo.Itiran;

                SubChangeMode(MyMode.InitErr);

                // 一覧で初期化前に該当シートにしておく
                this.spdMaster.ActiveSheetIndex = 0;

                // The search condition goes back to name search with empty text.
                this.radSearchNm.Checked = true;
                this.txtJoken.Text = "";
                // 現在伝票位置用
                this.lblCurrentName.Text = "";

                // The in-grid input controls are all hidden, so no editor is showing over the new
                // grid.
                txtItiranMstCd.Visible = false;
                txtItiranCd.Visible = false;
                txtItiranStr.Visible = false;
                this.cboItiranCombo.Visible = false;
                this.txtItiranKm.Visible = false;

                // 一覧の行数をクリアしてから行追加
                this.spdMaster.ActiveSheet.RowCount = 0;

                if (SpdAddRow() < 0)
                    return functionReturnValue;

                // 先頭行の先頭列のセルをアクティブにする
                spdMaster.ActiveSheet.SetActiveCell(0, 4); // onenterにより処理が動くように2列以上離す
                spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left);      // ビューポートを先頭に戻す
                spdMaster.ActiveSheet.SetActiveCell(0, 1);
                spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest); // バグ対応

                // -1 matches no row, so the next spdMaster_EnterCell for any row differs from
                // m_curRow and calls SetCurrentName.
                m_curRow = -1;

                // パネルをDockFillに変更して表示（一覧）、非表示（個別）する
                pnl1.Dock = DockStyle.Fill;
                // The list panel is docked before it is shown, and the detail panel is hidden
                // before it is undocked, so only one panel fills the form at a time.
                pnl1.Visible = true;
                pnlKobetu.Visible = false;
                pnlKobetu.Dock = DockStyle.None;

                // Focus starts in the search condition box rather than in the grid.
                this.ActiveControl = this.txtJoken;

                SubChangeMode(MyMode.ItiranInit);

                functionReturnValue = 0;
                return functionReturnValue;
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackTrace st = new System.Diagnostics.StackTrace(0);
                strMess = ex.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
                // After a failure the screen returns to InitErr, so a half-built list leaves no
                // usable function buttons.
                SubChangeMode(MyMode.InitErr);
            }

        finally
        {
                if (Operators.CompareString(strMess, "", false) != 0)
                {
                    MessageBox.Show(strMess, "納入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }

            return functionReturnValue;

        }

        /// <summary>
        /// Shows the detail panel and returns 0 or -255. When PI_Cd holds a code, the code is
        /// placed in txtCd and focus moves on from it; otherwise the panel opens blank with focus
        /// in txtCd.
        /// </summary>
        private int ShowKobetuPanel(string PI_Cd)
        {
            string strMess = "";
            int functionReturnValue = -255;

            try
            {
                // Trimming means a code made only of spaces counts as empty and opens a blank
                // panel.
                PI_Cd = Strings.Trim(PI_Cd);

                // 処理対象を個別
                m_curTaisyo = enmTaisyo.Kobetu;
                // 入力コントロールを表示前に初期化しておく
                KobetuInitContorl();

                // The IME reading of text typed into txtNm1 is written, converted, into the kana
                // field txtKm.
                ImeComp.SetReadingStringOutput(txtNm1, new ReadingStringOutput(txtKm, GrapeCity.Win.Editors.ReadingStringOutputMode.Conversion));

                // パネルを表示（個別）、非表示（一覧）
                pnl1.Visible = false;
                // The list panel is undocked before the detail panel is docked Fill, so the two
                // never fill the form together.
                pnl1.Dock = DockStyle.None;
                pnlKobetu.Dock = DockStyle.Fill;
                pnlKobetu.Visible = true;

                this.ActiveControl = this.txtCd;

                // The buttons are set to detail-initial before any code is filled in below.
                SubChangeMode(MyMode.KobetuInit);

                if (Operators.CompareString(PI_Cd, "", false) != 0)
                {
                    txtCd.Text = PI_Cd;
                    // Moves focus forward from txtCd to the next tab stop (tab stops only, nested
                    // controls included, wrapping). Whatever runs when focus leaves txtCd then
                    // runs for the preset code, as if the user had typed it and tabbed out.
                    this.SelectNextControl(txtCd, true, true, true, true);
                }

                functionReturnValue = 0;
                return functionReturnValue;
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackTrace st = new System.Diagnostics.StackTrace(0);
                strMess = ex.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
                // Same fallback as the list panel: a failed switch leaves the screen in InitErr.
                SubChangeMode(MyMode.InitErr);
            }

        finally
        {
                if (Operators.CompareString(strMess, "", false) != 0)
                {
                    MessageBox.Show(strMess, "納入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }

            return functionReturnValue;

        }

        #endregion

        #region "一覧Panel"

        #region "イベント"

        private void btnHyoji_Click(object sender, EventArgs e)
        {
            FncShowItiran();
        }

        private void txtItiranCd_DoubleClick(object sender, EventArgs e)
        {
            // Double-clicking txtItiranCd runs F8 processing, the same action as double-clicking
            // the code column.
            SubF8Syori();
        }

        private void spdMaster_CellDoubleClick(object sender, CellClickEventArgs e)
        {
            // Column 2 is the code column (m_cdCol); double-clicks on other columns do nothing.
            if (e.Column == 2)
                SubF8Syori(); // コード列だけSubF8Syori
        }

        private void spdMaster_ButtonClicked(object sender, EditorNotifyEventArgs e)
        {
            // Fires for button-type cells such as the checkbox in column 1. The row is recoloured
            // and the list is marked changed, which may enable F5.
            SetLineBackColor(e.Row);
            SubChangeMode(MyMode.ItiranChanged);
        }

        private void spdMaster_ColumnWidthChanged(object sender, FarPoint.Win.Spread.ColumnWidthChangedEventArgs e)
        {
            // The editor floats over the active cell, so any change to a column width or row
            // height means it has to be refitted.
            ResizeEditor();
        }

        private void spdMaster_RowHeightChanged(object sender, RowHeightChangedEventArgs e)
        {
            ResizeEditor();
        }

        #endregion

        #region "中コントロールのイベント"

        private void spdMaster_Enter(object sender, EventArgs e)
        {

            // フォーカスを持ってきた時はEditorへ
            if (!m_SpdMouseDownFlg & m_curEditor is object && m_curEditor.Visible & m_curEditor.Enabled)
            {
                // Editor表示時にﾌｫｰｶｽ見える使用可
                ActiveControl = m_curEditor;
            }
            // The flag is cleared so that a later keyboard entry is not mistaken for a mouse
            // press.
            m_SpdMouseDownFlg = false;

            ShowSetumei(m_curRow, m_curCol);
        }

        private void spdMaster_EnterCell(object sender, EnterCellEventArgs e)
        {

            // A cell change ends any pending mouse-down state, so the next spdMaster_Enter judges
            // focus afresh.
            m_SpdMouseDownFlg = false;

            // SpreadのActiveCellにEditorを張り付かせる
            ShowEditor(e.Row, e.Column);

            // 現在伝票位置再計算
            if (m_curRow != e.Row)
            {
                // The current-record label is recomputed only when the row changes;
                // ShowItiranPanel sets m_curRow to -1 to force the first recompute.
                SetCurrentName(e.Row);
            }
        }

        private void spdMaster_KeyDown(object sender, KeyEventArgs e)
        {
            FncItiranKeyDown(sender, e);
        }

        private void spdMaster_LeaveCell(object sender, LeaveCellEventArgs e)
        {
            m_SpdMouseDownFlg = false;

            // The editor is hidden on every cell change and shown again by ShowEditor in
            // spdMaster_EnterCell.
            HideEditor(true);

            // ここでEditorを非表示にしないと、Spreadがセルを変更する度にtxt.SetBoundsが動くので重い。
        }

        private void spdMaster_LeftChange(object sender, LeftChangeEventArgs e)
        {

            // Frozen columns do not move when the grid scrolls sideways, so only an editor sitting
            // over a scrollable column needs refitting.
            if (m_curEditor is object && m_curCol >= spdMaster.ActiveSheet.FrozenColumnCount)
            {
                ResizeEditor();
            }
        }

        private void spdMaster_MouseDown(object sender, MouseEventArgs e)
        {
            // Pressing the mouse also brings focus to the grid, so spdMaster_Enter reads this flag
            // to leave focus on the grid instead of moving it to the editor.
            m_SpdMouseDownFlg = true;

            // ﾏｳｽを押した時もフォーカスを持ってくるのでフラグでﾏｳｽを押したかどうか判定する
        }

        private void spdMaster_TopChange(object sender, TopChangeEventArgs e)
        {
            // Frozen rows do not move when the grid scrolls vertically, so only an editor sitting
            // over a scrollable row is refitted.
            if (m_curEditor is object && m_curRow >= spdMaster.ActiveSheet.FrozenRowCount)
            {
                ResizeEditor();
            }
        }

        #endregion

        #endregion
    }

}
