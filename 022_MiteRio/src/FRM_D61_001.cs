/*
 * Drives the product-detail grid on this screen: key handling for the text and number editors that
 * overlay grid cells, reactions to spread events, and the row-insert menu commands. Each record
 * spans m_SpdInfo.DanSuu sheet rows, and each editor's Tag holds the field index it edits. The
 * handlers find cells through m_SpdInfo.Fld entries plus the record's first row, which they derive
 * from m_curRow. Search or copy results are written into the editor and pushed to the grid with
 * CellUpdateFromEditor. Keys a handler does not consume go on to FncItiranKeyDown, and exceptions
 * become a warning box raised from the finally block.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using GrapeCity.Win.Editors;

namespace MiteRio
{
    public partial class FRM_D61_001 : FRM_COM01_001
    {
        /// <summary>
        /// Handles keys in the code editor: F3 opens the master program, Space/F4 open a search for
        /// the edited column, Return resolves a typed product code, and Ctrl+F copies the supplier
        /// code from the record above.
        /// </summary>
        private void txtEditorStr_Cd_KeyDown(object sender, KeyEventArgs e)
        {
            string sMsg = "";

            int iRet;
            // Captures the text before any search rewrites it, so the search dialogs open
            // positioned at what the user had typed.
            string curValue = txtEditorStr_Cd.Text;
            int l_row = default;
            bool l_flgIsEditable = false;
            // Filled by ShowZaikoBox through its ref parameter and read only in the warehouse
            // branch.
            FK13.gtypFK13SelData gusrFK13SelData = new FK13.gtypFK13SelData();

            try
            {
                // Rounds the current sheet row down to the first row of its record; with DanSuu 2
                // and m_curRow 5, l_row is 5 - 1 = 4.
                l_row = (int)(m_curRow - (m_curRow % m_SpdInfo.DanSuu));
                // The Tag holds the ENUM_SPD_RETU index of the field being edited; the ref local
                // aliases that layout entry, whose Dan is added to l_row and whose Retu is passed
                // with it to address the cell.
                ref var withBlock = ref m_SpdInfo.Fld[(int)Conversions.ToInteger(txtEditorStr_Cd.Tag)];
                // The grid goes through a local so it can be passed by ref, and the local is
                // assigned back afterwards; the same pattern recurs wherever SpdComm is called.
                var argspd = spd1_Main;
                // In this handler the editable state is consulted only by the warehouse search
                // below.
                l_flgIsEditable = SpdComm.GetCellState_Editable(ref argspd, l_row + withBlock.Dan, withBlock.Retu);
                spd1_Main = argspd;

                switch (e.KeyCode)
                {
                    // F3 acts only on the product-code column, when a code is entered and FK01
                    // grants use of the product master.
                    case Keys.F3:
                        {
                            if (Conversions.ToInteger(txtEditorStr_Cd.Tag) == (int)ENUM_SPD_RETU.SEIHIN_HIN_CD)
                            {
                                if (Operators.CompareString(txtEditorStr_Cd.Text.Trim(), "", false) != 0)
                                {
                                    // 権限チェック
                                    if (FK01.FK01_Kengen_CanUse(m_nKyokaKbn_HinMst))
                                    {
                                        // Handled is set only once the permission check passes, so
                                        // in every other case F3 still reaches FncItiranKeyDown.
                                        e.Handled = true;
                                        // Hands the trimmed code to the product master program.
                                        KickMstExe_NoWait("商品登録", C_HINMST_PGID, C_HINMST_EXENAME, txtEditorStr_Cd.Text.Trim());
                                    }
                                }
                            }

                            break;
                        }

                    // Space and F4 both open the search for the edited column; the KeyPress
                    // handler also routes a full-width space here.
                    case Keys.Space:
                    case Keys.F4:
                        {
                            switch (Conversions.ToInteger(txtEditorStr_Cd.Tag))
                            {
                                case (int)ENUM_SPD_RETU.SEIHIN_HIN_CD:
                                    {
                                        // Read-only editors get no product search and leave the
                                        // key unhandled.
                                        if (txtEditorStr_Cd.ReadOnly == false)
                                        {
                                            e.Handled = true;
                                            // Seeds the dialog's starting code with the value
                                            // captured on entry.
                                            FK02.gusrFK02_HinCdTop = curValue;
                                            iRet = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, true, FK02.FK02Siyokbn.SiyoOn, "", "", m_sKnskInitJigyouCd, 0, 3, 0, "", 1, 3);
                                            // Only a zero return is taken as a selection; any
                                            // other value leaves the editor and m_MeisaiInput_Hin
                                            // as they were.
                                            if (iRet == 0)
                                            {
                                                m_MeisaiInput_Hin = FK02.gusrFK02_Hin;
                                                txtEditorStr_Cd.Text = FK02.gusrFK02_Hin.HIN_CD;
                                                // Modified is true only while CellUpdateFromEditor
                                                // runs, so afterwards the Return branch's Modified
                                                // test does not send the selected code to a second
                                                // lookup.
                                                txtEditorStr_Cd.Modified = true;
                                                CellUpdateFromEditor(null);
                                                txtEditorStr_Cd.Modified = false;
                                            }
                                        }

                                        break;
                                    }

                                // The warehouse box is shown even when the cell is not editable,
                                // but its choice is written back only when it is.
                                case (int)ENUM_SPD_RETU.SEIHIN_SOUKO_CD:
                                    {
                                        e.Handled = true;
                                        iRet = ShowZaikoBox(l_row, l_flgIsEditable, ref gusrFK13SelData);
                                        // With the non-short-circuit &, both operands are
                                        // evaluated, and both must hold before the selection is
                                        // applied.
                                        if (l_flgIsEditable & iRet == 0)
                                        {
                                            m_MeisaiInput_Souko = gusrFK13SelData;
                                            txtEditorStr_Cd.Text = m_MeisaiInput_Souko.SOUKO_CD;
                                            txtEditorStr_Cd.Modified = true;
                                            CellUpdateFromEditor(null);
                                            txtEditorStr_Cd.Modified = false;
                                        }

                                        break;
                                    }

                                // Supplier search follows the same pattern as the product search,
                                // storing the chosen record in m_MeisaiInput_Sirsk.
                                case (int)ENUM_SPD_RETU.SEIHIN_SIRSK_CD:
                                    {
                                        if (txtEditorStr_Cd.ReadOnly == false)
                                        {
                                            e.Handled = true;
                                            FK02.gusrFK02_SirskCdTop = curValue;
                                            iRet = FK02.FK02_Search_Sirsk(txtEditorStr_Cd.Text, true, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd, 0, 0);
                                            if (iRet == 0)
                                            {
                                                m_MeisaiInput_Sirsk = FK02.gusrFK02_Sirsk;
                                                // The selected supplier code is trimmed before it
                                                // goes into the editor.
                                                txtEditorStr_Cd.Text = FK02.gusrFK02_Sirsk.SIRSK_CD.Trim();
                                                txtEditorStr_Cd.Modified = true;
                                                CellUpdateFromEditor(null);
                                                txtEditorStr_Nm.Modified = false;
                                            }
                                        }

                                        break;
                                    }
                            }

                            break;
                        }

                    // Return is acted on only for the product-code column of an editable editor;
                    // in every case Handled stays false except when the help dialog below opens.
                    case Keys.Return:
                        {
                            // 画面内のコード入力のみキーイベント処理
                            // 権限を持たない時点で画面内のすべてのコードコントロールがReadOnly=Trueになっているので、
                            // ReadOnlyプロパティで入力可・不可の判定が可能
                            if (txtEditorStr_Cd.ReadOnly == false)
                            {
                                if (Conversions.ToInteger(txtEditorStr_Cd.Tag) == (int)ENUM_SPD_RETU.SEIHIN_HIN_CD)
                                {
                                    ref var withBlock1 = ref m_SpdInfo.Fld[(int)ENUM_SPD_RETU.SEIHIN_HIN_MEISHOU_KBN];
                                    var argcell = spd1_Main;
                                    // Reads the name-kind cell of the same record to choose
                                    // between a summary search and a product lookup.
                                    string l_meishouKbn = SpdComm.GetCellValue_String(ref argcell, l_row + withBlock1.Dan, withBlock1.Retu);
                                    spd1_Main = argcell;

                                    // When the name kind is "A90", the code is resolved through
                                    // the summary search instead of the product master.
                                    if (Operators.CompareString(l_meishouKbn, "A90", false) == 0)
                                    {
                                        // 摘要の検索は入力があっても無くても行う
                                        if (txtEditorStr_Cd.Modified & Operators.CompareString(txtEditorStr_Cd.Text, "", false) != 0)
                                            iRet = FK02.FK02_Search_Tekiyou(txtEditorStr_Cd.Text, false);
                                        else
                                            iRet = FK02.FK02_Search_Tekiyou("", true);

                                        // On success the two summary name parts are joined and
                                        // written into the record's name cell; the code editor
                                        // itself is not changed.
                                        if (iRet == 0)
                                        {
                                            ref var withBlock2 = ref m_SpdInfo.Fld[(int)ENUM_SPD_RETU.SEIHIN_MEISHOU];
                                            var argcell1 = spd1_Main;
                                            bool argflg = true;
                                            // argflg goes by ref only because SetCellValue_String
                                            // takes that parameter by ref.
                                            SpdComm.SetCellValue_String(ref argcell1, l_row + withBlock2.Dan, withBlock2.Retu, FK02.gusrFK02_Tekiyou.TEKI_NM1 + FK02.gusrFK02_Tekiyou.TEKI_NM2, ref argflg);
                                            spd1_Main = argcell1;
                                        }
                                    }
                                    else
                                    {
                                        // A direct lookup runs only when the user changed the text
                                        // and it is non-empty; an untouched or empty editor skips
                                        // straight to the help check.
                                        if (txtEditorStr_Cd.Modified & Operators.CompareString(txtEditorStr_Cd.Text, "", false) != 0)
                                        {
                                            // Passing false instead of true gives a lookup of the
                                            // typed code, whose result is applied the same way as
                                            // a dialog selection.
                                            iRet = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, false, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 3, 0, "", 1, 3);
                                            if (iRet == 0)
                                            {
                                                m_MeisaiInput_Hin = FK02.gusrFK02_Hin;
                                                txtEditorStr_Cd.Text = FK02.gusrFK02_Hin.HIN_CD;
                                                txtEditorStr_Cd.Modified = true;
                                                CellUpdateFromEditor(null);
                                                txtEditorStr_Cd.Modified = false;
                                            }
                                            else
                                            {
                                                // A failed lookup clears the editor and resets the
                                                // held product, and the empty text then opens the
                                                // help dialog below.
                                                txtEditorStr_Cd.Text = "";
                                                m_MeisaiInput_Hin.Initialize();
                                            }
                                        }

                                        // 検索Help表示
                                        if (Operators.CompareString(txtEditorStr_Cd.Text, "", false) == 0)
                                        {
                                            // Reached with an empty editor, either as typed or
                                            // after a failed lookup; in the latter case curValue
                                            // still holds the rejected code, so the dialog opens
                                            // at it.
                                            e.Handled = true;
                                            FK02.gusrFK02_HinCdTop = curValue;
                                            iRet = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, true, FK02.FK02Siyokbn.SiyoOn, "", "", m_sKnskInitJigyouCd, 0, 3, 0, "", 1, 3);
                                            if (iRet == 0)
                                            {
                                                m_MeisaiInput_Hin = FK02.gusrFK02_Hin;
                                                txtEditorStr_Cd.Text = FK02.gusrFK02_Hin.HIN_CD;
                                                txtEditorStr_Cd.Modified = true;
                                                CellUpdateFromEditor(null);
                                                txtEditorStr_Cd.Modified = false;
                                            }
                                        }
                                    }
                                }
                            }

                            break;
                        }

                    // Ctrl+F with no other modifier copies a value from the same field of the
                    // record above.
                    case Keys.F:
                        {
                            if (e.Control && !e.Alt && !e.Shift)
                            {
                                // The first record has no record above; with DanSuu 2 this
                                // requires l_row to be at least 2.
                                if (l_row >= m_SpdInfo.DanSuu)
                                {
                                    switch (Conversions.ToInteger(txtEditorStr_Cd.Tag))
                                    {
                                        case (int)ENUM_SPD_RETU.SEIHIN_SIRSK_CD:
                                            {
                                                string l_sirskCd = "";
                                                e.Handled = true;
                                                ref var withBlock1 = ref m_SpdInfo.Fld[(int)ENUM_SPD_RETU.SEIHIN_SIRSK_CD];
                                                var argcell = spd1_Main;
                                                // Steps back one record: with DanSuu 2, l_row 4 and
                                                // Dan 1, the source row is 4 - 2 + 1 = 3.
                                                l_sirskCd = SpdComm.GetCellValue_String(ref argcell, l_row - m_SpdInfo.DanSuu + withBlock1.Dan, withBlock1.Retu);
                                                spd1_Main = argcell;

                                                txtEditorStr_Cd.Text = l_sirskCd;
                                                txtEditorStr_Cd.Modified = true;
                                                CellUpdateFromEditor(null);
                                                txtEditorStr_Cd.Modified = false;
                                                break;
                                            }
                                    }
                                }
                            }

                            break;
                        }
                }

                // Keys not consumed above get the grid's shared key handling, such as moving
                // between cells.
                if (!e.Handled)
                    FncItiranKeyDown(sender, e);
            }
            catch (Exception ex)
            {
                // Frame 0 of a new StackTrace is this method, so the message names this handler
                // and its class after the exception text.
                var stackTrace = new StackTrace();
                var stackFrame = stackTrace.GetFrame(0);
                sMsg = ex.Message + "\r\n\r\n" + stackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stackFrame.GetMethod().Name;
            }
            finally
            {
                // Any message collected in the try block is shown once here, after the exception
                // has been caught.
                if (!Operators.CompareString(sMsg, "", false).Equals(0))
                    MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        // 全角スペースキーで半角スペース同等の処理
        private void txtEditorStr_Cd_KeyPress(object sender, KeyPressEventArgs e)
        {

            // The full-width ideographic space is treated like the half-width Space key.
            if (Operators.CompareString(Conversions.ToString(e.KeyChar), "　", false).Equals(0))
            {
                // Setting Handled on the KeyPress args keeps the full-width space out of the text.
                e.Handled = true;
                // A fresh KeyEventArgs is used, so the KeyDown handler's Handled value is not
                // passed back to this event.
                var eKeyDown = new KeyEventArgs(Keys.Space);
                txtEditorStr_Cd_KeyDown(sender, eKeyDown);
            }

        }

        /// <summary>
        /// Handles keys in the name-type text editor: F4 on a name cell whose kind is "A90" runs
        /// the summary search and moves on, and Ctrl+F copies the name, specification or comment
        /// from the record above.
        /// </summary>
        private void txtEditorStr_Nm_KeyDown(object sender, KeyEventArgs e)
        {
            string sMsg = "";
            int l_row;
            int lNextRow = default, lNextCol = default;
            string l_meishou = "";
            string l_kikaku = "";
            string l_cmnt = "";

            try
            {
                // Same first-row-of-record rounding as in the code editor handler.
                l_row = (int)(m_curRow - (m_curRow % m_SpdInfo.DanSuu));
                // 編集可能かチェック
                ref var withBlock = ref m_SpdInfo.Fld[Conversions.ToInteger(txtEditorStr_Nm.Tag)];
                var argspd = spd1_Main;
                bool l_flgIsEditable = SpdComm.GetCellState_Editable(ref argspd, l_row + withBlock.Dan, withBlock.Retu);
                spd1_Main = argspd;

                switch (e.KeyCode)
                {
                    case Keys.F4:
                        {
                            // F4 does something here only in the name column; elsewhere the key
                            // falls through to FncItiranKeyDown.
                            if (Conversions.ToInteger(txtEditorStr_Nm.Tag) == (int)ENUM_SPD_RETU.SEIHIN_MEISHOU)
                            {
                                ref var withBlock1 = ref m_SpdInfo.Fld[(int)ENUM_SPD_RETU.SEIHIN_HIN_MEISHOU_KBN];
                                var argcell = spd1_Main;
                                string l_meishouKbn = SpdComm.GetCellValue_String(ref argcell, l_row + withBlock1.Dan, withBlock1.Retu);
                                spd1_Main = argcell;

                                // For any name kind other than "A90", F4 changes nothing here.
                                if (Operators.CompareString(l_meishouKbn, "A90", false) == 0)
                                {
                                    // The search starts from the summary code field, not the grid;
                                    // when the chosen code differs from that field, the update
                                    // button is enabled first.
                                    if (FK02.FK02_Search_Tekiyou(txtTekiCd.Text, true).Equals(0))
                                    {
                                        // 摘要コードが変わったかどうかを判定する
                                        if (Operators.CompareString(txtTekiCd.Text, FK02.gusrFK02_Tekiyou.TEKI_CD, false) != 0)
                                            ChangeKosinBtnStateToCanUse();

                                        // EditorUpdateFromCell runs before the summary names are
                                        // written into the name cell.
                                        EditorUpdateFromCell();

                                        ref var withBlock2 = ref m_SpdInfo.Fld[(int)ENUM_SPD_RETU.SEIHIN_MEISHOU];
                                        var argcell1 = spd1_Main;
                                        bool argflg = true;
                                        SpdComm.SetCellValue_String(ref argcell1, l_row + withBlock2.Dan, withBlock2.Retu, FK02.gusrFK02_Tekiyou.TEKI_NM1 + FK02.gusrFK02_Tekiyou.TEKI_NM2, ref argflg);
                                        spd1_Main = argcell1;
                                    }

                                    // Next Cell
                                    if (!e.Control & !e.Alt & !e.Shift)
                                    {
                                        // 編集後の情報をSPREADに戻す
                                        CellUpdateFromEditor(null);
                                        // Moving on runs whether or not a summary was chosen, but
                                        // only without Ctrl, Alt or Shift; the editor is committed
                                        // first, then the next editable cell is searched from the
                                        // current one.
                                        ref var withBlock3 = ref m_SpdInfo;
                                        var argspd1 = spd1_Main;
                                        SpdComm2.SearchNextCell(ref withBlock3, ref argspd1, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, ref lNextRow, ref lNextCol);
                                        spd1_Main = argspd1;

                                        // A same-cell result means no editable cell follows;
                                        // returning here skips FncItiranKeyDown, while the finally
                                        // block still runs.
                                        if (lNextRow == m_curRow & lNextCol == m_curCol)
                                            // 次に編集可能なセルがみつからなかったら何もしない
                                            return;

                                        // The editor is closed on the old cell, the spread's
                                        // active cell moves, and then the editor reopens on the
                                        // new cell.
                                        e.Handled = true;
                                        HideEditor(true);
                                        spd1_Main.SetActiveCell(lNextRow, lNextCol);
                                        ShowEditor(lNextRow, lNextCol, true, true);
                                    }
                                }
                            }

                            break;
                        }

                    // Ctrl+F copies the field matching the editor's Tag from the record above, as
                    // in the code editor.
                    case Keys.F:
                        {
                            if (e.Control && !e.Alt && !e.Shift)
                            {
                                if (l_row >= m_SpdInfo.DanSuu)
                                {
                                    switch (Conversions.ToInteger(txtEditorStr_Nm.Tag))
                                    {
                                        case (int)ENUM_SPD_RETU.SEIHIN_MEISHOU:
                                            {
                                                e.Handled = true;
                                                ref var withBlock1 = ref m_SpdInfo.Fld[(int)ENUM_SPD_RETU.SEIHIN_MEISHOU];
                                                var argcell = spd1_Main;
                                                // The source row is the same field in the previous
                                                // record: l_row - DanSuu + Dan.
                                                l_meishou = SpdComm.GetCellValue_String(ref argcell, l_row - m_SpdInfo.DanSuu + withBlock1.Dan, withBlock1.Retu);
                                                spd1_Main = argcell;

                                                txtEditorStr_Nm.Text = l_meishou;
                                                txtEditorStr_Nm.Modified = true;
                                                CellUpdateFromEditor(null);
                                                txtEditorStr_Nm.Modified = false;
                                                break;
                                            }

                                        case (int)ENUM_SPD_RETU.SEIHIN_KIKAKU:
                                            {
                                                e.Handled = true;
                                                ref var withBlock2 = ref m_SpdInfo.Fld[(int)ENUM_SPD_RETU.SEIHIN_KIKAKU];
                                                var argcell2 = spd1_Main;
                                                l_kikaku = SpdComm.GetCellValue_String(ref argcell2, l_row - m_SpdInfo.DanSuu + withBlock2.Dan, withBlock2.Retu);
                                                spd1_Main = argcell2;

                                                txtEditorStr_Nm.Text = l_kikaku;
                                                txtEditorStr_Nm.Modified = true;
                                                CellUpdateFromEditor(null);
                                                txtEditorStr_Nm.Modified = false;
                                                break;
                                            }

                                        case (int)ENUM_SPD_RETU.SEIHIN_CMNT:
                                            {
                                                e.Handled = true;
                                                ref var withBlock3 = ref m_SpdInfo.Fld[(int)ENUM_SPD_RETU.SEIHIN_CMNT];
                                                var argcell4 = spd1_Main;
                                                l_cmnt = SpdComm.GetCellValue_String(ref argcell4, l_row - m_SpdInfo.DanSuu + withBlock3.Dan, withBlock3.Retu);
                                                spd1_Main = argcell4;

                                                txtEditorStr_Nm.Text = l_cmnt;
                                                txtEditorStr_Nm.Modified = true;
                                                CellUpdateFromEditor(null);
                                                txtEditorStr_Nm.Modified = false;
                                                break;
                                            }
                                    }
                                }

                            }

                            break;
                        }
                }

                // Keys not consumed, including F4 on other columns, go to the shared grid key
                // handling.
                if (!e.Handled)
                    FncItiranKeyDown(sender, e);
            }
            catch (Exception ex)
            {
                // Same error-message construction as the other handlers.
                var stackTrace = new StackTrace();
                var stackFrame = stackTrace.GetFrame(0);
                sMsg = ex.Message + "\r\n\r\n" + stackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stackFrame.GetMethod().Name;
            }
            finally
            {
                if (!Operators.CompareString(sMsg, "", false).Equals(0))
                    MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// Keeps quantity, unit price and amount editors from ending up with a negative sign when
        /// they are cleared or when a plus key is pressed.
        /// </summary>
        private void txtEditorNum_KeyDown(object sender, KeyEventArgs e)
        {
            string sMsg = "";

            try
            {
                // l_row is derived the same way as in the other editors, though no branch here
                // reads it.
                int l_row = (int)(m_curRow - (m_curRow % m_SpdInfo.DanSuu));

                switch (e.KeyCode)
                {
                    case Keys.Back:
                    case Keys.Delete:
                        {
                            // Runs only when the whole text is selected, so the key clears the
                            // value; an empty editor also qualifies, because both strings are then
                            // "".
                            if (Operators.CompareString(txtEditorNum.SelectedText, txtEditorNum.Text, false) == 0)
                            {
                                switch (Conversions.ToInteger(txtEditorNum.Tag))
                                {
                                    // These three columns are unsigned quantities, so the sign is
                                    // forced back to Positive.
                                    case (int)(ENUM_SPD_RETU.SEIHIN_SURYO):
                                    case (int)(ENUM_SPD_RETU.SEIHIN_TANKA):
                                    case (int)(ENUM_SPD_RETU.SEIHIN_KINGAKU):
                                        // 符号無しのはずの数値
                                        if (txtEditorNum.ValueSign != ValueSignControl.Positive)
                                        {
                                            txtEditorNum.ValueSign = ValueSignControl.Positive;
                                        }

                                        break;
                                }
                            }

                            break;
                        }
                    // Both the main-keyboard and keypad plus keys reset the sign for the same
                    // three columns.
                    case Keys.Oemplus:
                    case Keys.Add:
                        {
                            switch (Conversions.ToInteger(txtEditorNum.Tag))
                            {
                                case (int)(ENUM_SPD_RETU.SEIHIN_SURYO):
                                case (int)(ENUM_SPD_RETU.SEIHIN_TANKA):
                                case (int)(ENUM_SPD_RETU.SEIHIN_KINGAKU):
                                    // 符号無しのはずの数値
                                    if (txtEditorNum.ValueSign != ValueSignControl.Positive)
                                    {
                                        txtEditorNum.ValueSign = ValueSignControl.Positive;
                                    }

                                    break;
                            }

                            break;
                        }
                }

                // This handler never sets Handled, so every key also goes to FncItiranKeyDown
                // unless it is already marked handled.
                if (!e.Handled)
                    FncItiranKeyDown(sender, e);
            }
            catch (Exception ex)
            {
                var stackTrace = new StackTrace();
                var stackFrame = stackTrace.GetFrame(0);
                sMsg = ex.Message + "\r\n\r\n" + stackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stackFrame.GetMethod().Name;
            }
            finally
            {
                if (!Operators.CompareString(sMsg, "", false).Equals(0))
                    MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        // 全角スペースキーで半角スペース同等の処理
        private void cboEditableType_KeyPress(object sender, KeyPressEventArgs e)
        {

            // A full-width space toggles the drop-down open or closed instead of being typed.
            if (Operators.CompareString(Conversions.ToString(e.KeyChar), "　", false).Equals(0))
            {
                e.Handled = true;
                // The sender is cast to Ctl_GcColorCombo, so wiring this handler to another
                // control type would throw an InvalidCastException.
                var cbo = (Ctl_GcColorCombo)sender;
                cbo.DroppedDown = !cbo.DroppedDown;
                
            }

        }

        /// <summary>
        /// Reacts to button cells: the delete button applies the strike-through state to its
        /// record, and both the delete and comment buttons enable the update button.
        /// </summary>
        private void spd1_ButtonClicked(object sender, EditorNotifyEventArgs e)
        {
            int iFldIdx = default, iDan = default;
            // Converts the clicked sheet cell into a field index and a Dan value, which the delete
            // branch passes on.
            SpdComm2.GetSpdFldIdx(ref m_SpdInfo, e.Row, e.Column, ref iFldIdx, ref iDan);
            switch (iFldIdx)
            {
                case (int)ENUM_SPD_RETU.SEIHIN_DEL: // 取消線

                    // SpdInput_On_DelChk receives the Dan value from GetSpdFldIdx rather than the
                    // sheet row.
                    SpdInput_On_DelChk(iDan);
                    ChangeKosinBtnStateToCanUse();
                    break;
                case (int)ENUM_SPD_RETU.SEIHIN_CMNT_BTN: // コメント
                    ChangeKosinBtnStateToCanUse();
                    break;
            }
        }

        /// <summary>
        /// Shows the row context menu on a right-click of a row header, but only when the screen
        /// grants row editing.
        /// </summary>
        private void spd1_CellClick(object sender, CellClickEventArgs e)
        {
            string sMsg = "";

            try
            {
                if (e.RowHeader && e.Button == MouseButtons.Right)
                {
                    if (m_GamenKyoka.RowEdt == true)
                    {
                        // A non-zero result suppresses the menu; any message ChangeMenuEnabled
                        // puts into sMsg through the ref parameter is shown in finally.
                        if (ChangeMenuEnabled(e.Row, ref sMsg) != 0)
                            return;
                        // The menu is placed at the click's coordinates relative to spd1.
                        mnuSpd.Show(spd1, e.X, e.Y);
                    }
                }
            }
            catch (Exception ex)
            {
                var stackTrace = new StackTrace();
                var stackFrame = stackTrace.GetFrame(0);
                sMsg = ex.Message + "\r\n\r\n" + stackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stackFrame.GetMethod().Name;
            }
            finally
            {
                if (!Operators.CompareString(sMsg, "", false).Equals(0))
                    MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private void spd1_EnabledChanged(object sender, EventArgs e)
        {
        }

        private void spd1_Enter(object sender, EventArgs e)
        {
            // マウスクリックでSpreadのセル編集イベントを起動させた場合は、
            // スプレッドにフォーカスが当たる前に編集イベントが動いてしまってエラーとなるので抑止。
            // それ以外の場合は、編集コントロールが存在していればフォーカス移動。
            if (m_SpdMouseDownFlg == false && m_curEditor != null)
            {
                if (m_curEditor.Visible == true && m_curEditor.Enabled == true)
                    m_curEditor.Focus();
            }

            // The flag is cleared on every Enter, so only the Enter that follows a mouse press
            // skips the focus move.
            m_SpdMouseDownFlg = false;
        }

        /// <summary>
        /// Entering a cell opens the matching editor; clearing the mouse flag means a later spread
        /// Enter will move focus to that editor.
        /// </summary>
        private void spd1_EnterCell(object sender, EnterCellEventArgs e)
        {
            m_SpdMouseDownFlg = false;
            ShowEditor(e.Row, e.Column, true, false);
        }

        /// <summary>
        /// Keys pressed on the grid itself get the same handling as keys unused by the editors.
        /// </summary>
        private void spd1_KeyDown(object sender, KeyEventArgs e)
        {
            FncItiranKeyDown(sender, e);
        }

        /// <summary>
        /// Leaving a cell closes the editor with the same argument used before each move in this
        /// class.
        /// </summary>
        private void spd1_LeaveCell(object sender, LeaveCellEventArgs e)
        {
            m_SpdMouseDownFlg = false;
            HideEditor(true);
        }

        /// <summary>
        /// On horizontal scroll the editor is moved only when its column lies past the frozen
        /// columns, because frozen columns do not move when the view scrolls.
        /// </summary>
        private void spd1_LeftChange(object sender, LeftChangeEventArgs e)
        {
            if (m_curEditor != null)
            {
                if (m_curCol >= spd1_Main.FrozenColumnCount)
                    ResizeEditor();
            }
        }
        /// <summary>
        /// Marks a mouse press so that spd1_Enter can tell a click-driven entry from keyboard
        /// focus.
        /// </summary>
        private void spd1_MouseDown(object sender, MouseEventArgs e)
        {
            m_SpdMouseDownFlg = true;
        }

        /// <summary>
        /// Vertical counterpart of LeftChange: rows above FrozenRowCount stay fixed, so only
        /// scrolled rows need the editor moved.
        /// </summary>
        private void spd1_TopChange(object sender, TopChangeEventArgs e)
        {
            if (m_curEditor != null)
            {
                if (m_curRow >= spd1_Main.FrozenRowCount)
                    ResizeEditor();
            }
        }

        /// <summary>
        /// Commits the open editor to the grid when focus leaves the grid panel, passing the
        /// control that now has focus.
        /// </summary>
        private void pnlBd_Spd_Leave(object sender, EventArgs e)
        {
            CellUpdateFromEditor(ActiveControl);
        }

        /// <summary>
        /// Inserts a blank record at the current record, renumbers, puts the editor on the new
        /// record's product code, recalculates totals and enables the update button.
        /// </summary>
        private void mnuRowIns_Click(object sender, EventArgs e)
        {
            string sMsg = "";

            try
            {
                // Rows are inserted at the first row of the current record, so a record is never
                // split.
                int l_row = (int)(m_curRow - (m_curRow % m_SpdInfo.DanSuu));

                SpdAddNewRow(l_row);
                SpdReNumber();

                // The editor is hidden before it is reopened, because the inserted rows move the
                // cell it was on.
                HideEditor(true);
                // The editor reopens at the product-code cell of the inserted record, which
                // occupies the rows starting at l_row.
                ref var withBlock = ref m_SpdInfo.Fld[(int)FRM_D61_001.ENUM_SPD_RETU.SEIHIN_HIN_CD];
                ShowEditor(l_row + withBlock.Dan, withBlock.Retu, true, false);

                // RefreshTotal runs after renumbering, so the new blank record is part of the
                // totals.
                RefreshTotal(-1);
                ChangeKosinBtnStateToCanUse();
            }
            catch (Exception ex)
            {
                var stackTrace = new StackTrace();
                var stackFrame = stackTrace.GetFrame(0);
                sMsg = ex.Message + "\r\n\r\n" + stackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stackFrame.GetMethod().Name;
            }
            finally
            {
                if (!Operators.CompareString(sMsg, "", false).Equals(0))
                    MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// Like the single-row insert, but asks for a count from 1 to 255 and inserts that many
        /// records at the current record.
        /// </summary>
        private void mnuMultiRowIns_Click(object sender, EventArgs e)
        {
            string sMsg = "";
            int l_row;
            var TextToReplace = "";

            try
            {
                l_row = (int)(m_curRow - (m_curRow % m_SpdInfo.DanSuu));

                // InputBox returns an empty string when cancelled, so cancel and blank input both
                // end here without a message.
                TextToReplace = Interaction.InputBox("挿入する行数を入力して下さい\r\n(1以上255以下の整数)", "挿入行数入力ダイアログ");
                if(Operators.CompareString(TextToReplace.Trim(), "", false).Equals(0))
                    return;
                
                // int.TryParse accepts surrounding blanks by default, so " 3 " is read as 3.
                if(int.TryParse(TextToReplace, out int n))
                {
                    // Out-of-range and non-numeric input set sMsg and return; the finally block
                    // then shows the message and nothing is inserted.
                    if(n > 255 | n < 1)
                    {
                        sMsg = "1以上255以下の整数を入力して下さい";
                        return;
                    }
                }
                else
                {
                    sMsg = "1以上255以下の整数を入力して下さい";
                    return;
                }

                // Each pass inserts at the same l_row, pushing earlier inserts down; input 3 gives
                // loopTo 2 and three inserts, for i = 0, 1 and 2.
                int loopTo = n - 1;
                for (int i = 0; i <= loopTo; i++)
                    SpdAddNewRow(l_row);
                
                // Renumbering happens once, after all inserts, rather than after each one.
                SpdReNumber();

                HideEditor(true);
                ref var withBlock = ref m_SpdInfo.Fld[(int)FRM_D61_001.ENUM_SPD_RETU.SEIHIN_HIN_CD];
                ShowEditor(l_row + withBlock.Dan, withBlock.Retu, true, false);

                RefreshTotal(-1);
                ChangeKosinBtnStateToCanUse();
            }
            catch (Exception ex)
            {
                var stackTrace = new StackTrace();
                var stackFrame = stackTrace.GetFrame(0);
                sMsg = ex.Message + "\r\n\r\n" + stackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stackFrame.GetMethod().Name;
            }
            finally
            {
                if (!Operators.CompareString(sMsg, "", false).Equals(0))
                    MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }
    }
}
