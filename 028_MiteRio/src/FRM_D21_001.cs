/*
 * Handles keyboard movement and shortcut keys for the grid cell editor on this form, shows a help
 * line in lblSetumei for whichever control or grid field is active, and resets the header when the
 * form enters add or edit modes. FncItiranKeyDown finds the next cell with
 * SpdComm2.SearchNextCell, hides the editor at the old cell and reopens it at the new one. Ctrl
 * shortcuts go to the row menu handlers once ChangeMenuEnabled has refreshed their Enabled state.
 * SubModeAdd_1 and SubModeEdit_1 share one pattern: clear the header fields, call SubChangeMode,
 * then in finally show the form, set focus and report any text collected in myErrorMessage. The
 * methods share form state such as m_curRow, m_curCol, m_SpdInfo, m_Mode and m_Saiban.
 */
using System;
using System.Data.Odbc;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using FarPoint.Win;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using GrapeCity.Framework.InputMan;
using GrapeCity.Win.Editors;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
public partial class FRM_D21_001 : FRM_COM01_001
{

    // ******************************************************************************
    // FUNCTION　【COMMON AREA】ｷｰﾀﾞｳﾝ
    // ******************************************************************************
    private bool FncItiranKeyDown(object sender, KeyEventArgs e)
    {
        // SearchNextCell writes the target row and field index into these two variables through
        // ref parameters. The handler compares them with m_curRow and m_curCol to decide whether a
        // move took place.
        int rowIdx = 0;
        int fldIdx = 0;
        // SearchNextCell takes the grid by ref, so a local copy is passed in and then assigned
        // back to spd1_Main after each call. Any sheet the call hands back through that parameter
        // therefore replaces the form's grid reference.
        SheetView wkSpd = null;
        // Collects error text for the finally block. It is filled either by the catch block or by
        // ChangeMenuEnabled, which receives it by ref.
        string myErrorMessage = "";
        // The method returns e.Handled. A true value means the key was used here for cell movement
        // or a shortcut. A false value lets the key go on to the editor control's own handling.
        try
        {
            // コンボボックスの箇所はスキップ
            if (CtlDef.GetCustomControlIsDroppedDown(RuntimeHelpers.GetObjectValue(sender)))
                return e.Handled;

            // キー判定
            var switchExpr30 = e.KeyCode;
            switch (switchExpr30)
            {
                // Enter commits the current editor text first and then jumps to the next editable
                // cell.
                case Keys.Enter:
                    {
                        if (e.Control == false && e.Alt == false && e.Shift == false)
                        {
                            // 直前までの内容を反映する必要があるのでここで更新
                            CellUpdateFromEditor(null);

                            // エディタを開いたまま移動する場合はそのままのモードで移動
                            wkSpd = spd1_Main;
                            // NextEditableNoSkip is used only by Enter. The arrow keys pass a
                            // plain direction, so the two kinds of movement can land on different
                            // cells.
                            SpdComm2.SearchNextCell(ref m_SpdInfo, ref wkSpd, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, ref rowIdx, ref fldIdx);
                            spd1_Main = wkSpd;
                            // When the search returns the current cell, for example because no
                            // editable cell remains, e.Handled stays false and the editor stays
                            // where it is.
                            if (rowIdx != m_curRow || fldIdx != m_curCol)
                            {
                                // Enableがfalseだとキー操作できないので
                                e.Handled = true;
                                // The order matters: the old editor is closed first, then the
                                // grid's active cell is moved, then a new editor is opened at the
                                // target, so only one editor is showing at a time.
                                HideEditor(true);
                                spd1_Main.SetActiveCell(rowIdx, fldIdx);
                                // Only the Enter move opens the new editor with its whole value
                                // selected, so typing replaces the old value. Arrow moves open it
                                // without selecting everything.
                                ShowEditor(rowIdx, fldIdx, true, isEditorValueSelectAll: true);
                            }
                        }

                        break;
                    }

                // Up and Down have no text-caret check, so they always leave the cell when the
                // search finds a target, even while the user is partway through typing.
                case Keys.Up:
                    {
                        if (e.Control == false && e.Alt == false && e.Shift == false)
                        {
                            // Row 0 has nothing above it, so the key is left unhandled.
                            if (m_curRow == 0)
                                break;

                            // 上移動
                            wkSpd = spd1_Main;
                            // SearchNextCell is given the current row and column as its starting
                            // point, and the Up direction picks the target.
                            SpdComm2.SearchNextCell(ref m_SpdInfo, ref wkSpd, m_curRow, m_curCol, SpdComm2.SearchDirection.Up, ref rowIdx, ref fldIdx);
                            spd1_Main = wkSpd;
                            if (rowIdx != m_curRow || fldIdx != m_curCol)
                            {
                                // Enableがfalseだとキー操作できないので
                                e.Handled = true;
                                HideEditor(true);
                                spd1_Main.SetActiveCell(rowIdx, fldIdx);
                                ShowEditor(rowIdx, fldIdx, true, isEditorValueSelectAll: false);
                            }
                        }

                        break;
                    }

                // Down mirrors Up, with the last grid row as its boundary.
                case Keys.Down:
                    {
                        if (e.Control == false && e.Alt == false && e.Shift == false)
                        {
                            // With RowCount 10, rows run 0 to 9, so at row 9 the key is left
                            // unhandled.
                            if (m_curRow == spd1_Main.RowCount - 1)
                                break;

                            // 下移動
                            wkSpd = spd1_Main;
                            SpdComm2.SearchNextCell(ref m_SpdInfo, ref wkSpd, m_curRow, m_curCol, SpdComm2.SearchDirection.Down, ref rowIdx, ref fldIdx);
                            spd1_Main = wkSpd;
                            if (rowIdx != m_curRow || fldIdx != m_curCol)
                            {
                                // Enableがfalseだとキー操作できないので
                                e.Handled = true;
                                HideEditor(true);
                                spd1_Main.SetActiveCell(rowIdx, fldIdx);
                                ShowEditor(rowIdx, fldIdx, true, isEditorValueSelectAll: false);
                            }
                        }

                        break;
                    }

                // Left leaves the cell only when the caret cannot move further left inside the
                // editor.
                case Keys.Left:
                    {
                        // Column 0 is the leftmost displayed field, so there is nowhere to move.
                        if (e.Control == false && e.Alt == false && e.Shift == false)
                        {
                            // 移動不可
                            if (m_curCol == 0)
                                break;

                            // 入力中の場合は文字が残っている間キーダウンは吸い取る
                            if (sender is GcTextBox)
                            {
                                // GcTextBox and GcNumber are checked in two separate branches. Any
                                // other sender skips the caret check and moves at once.
                                var wk_txt = (GcTextBox)sender;
                                // For an editable box, the key stays in the editor while the caret
                                // is past position 0 or any text is selected. Example: with text
                                // "ABC" and the caret at 2, Left moves the caret; with the caret
                                // at 0 and no selection, the grid moves one cell left. A read-only
                                // box always moves.
                                if (wk_txt.ReadOnly == false && (wk_txt.SelectionStart > 0 || wk_txt.SelectionLength > 0))
                                    break;
                            }
                            else if (sender is GcNumber)
                            {
                                var wk_txt = (GcNumber)sender;
                                if (wk_txt.ReadOnly == false && (wk_txt.SelectionStart > 0 || wk_txt.SelectionLength > 0))
                                    break;
                            }

                            // 左移動
                            wkSpd = spd1_Main;
                            SpdComm2.SearchNextCell(ref m_SpdInfo, ref wkSpd, m_curRow, m_curCol, SpdComm2.SearchDirection.Left, ref rowIdx, ref fldIdx);
                            spd1_Main = wkSpd;
                            if (rowIdx != m_curRow || fldIdx != m_curCol)
                            {
                                // Enableがfalseだとキー操作できないので
                                e.Handled = true;
                                HideEditor(true);
                                spd1_Main.SetActiveCell(rowIdx, fldIdx);
                                ShowEditor(rowIdx, fldIdx, true, isEditorValueSelectAll: false);
                            }
                        }

                        break;
                    }

                // Right mirrors Left. The cell moves only when the caret is at the end of the text
                // with nothing selected.
                case Keys.Right:
                    {
                        if (e.Control == false && e.Alt == false && e.Shift == false)
                        {
                            // 移動不可
                            if (m_curCol == m_SpdInfo.ColCnt_Dsp - 1)
                                break;

                            // 入力中の場合は文字が残っている間キーダウンは吸い取る
                            if (sender is GcTextBox)
                            {
                                var wk_txt = (GcTextBox)sender;
                                // With text "ABC", the caret must be at 3 with SelectionLength 0
                                // before the cell moves. At caret 1 the key only moves the caret
                                // inside the editor.
                                if (wk_txt.ReadOnly == false && (wk_txt.SelectionStart < wk_txt.Text.Length || wk_txt.SelectionLength > 0))
                                    break;
                            }
                            else if (sender is GcNumber)
                            {
                                var wk_txt = (GcNumber)sender;
                                if (wk_txt.ReadOnly == false && (wk_txt.SelectionStart < wk_txt.Text.Length || wk_txt.SelectionLength > 0))
                                    break;
                            }

                            // 右移動
                            wkSpd = spd1_Main;
                            // The right boundary comes from m_SpdInfo.ColCnt_Dsp rather than the
                            // grid's column count. With ColCnt_Dsp 22, column 21 is the last one
                            // the key can move from.
                            SpdComm2.SearchNextCell(ref m_SpdInfo, ref wkSpd, m_curRow, m_curCol, SpdComm2.SearchDirection.Right, ref rowIdx, ref fldIdx);
                            spd1_Main = wkSpd;
                            // The same checks as for the other directions follow: move the cell
                            // only when the target differs from the current one.
                            if (rowIdx != m_curRow || fldIdx != m_curCol)
                            {
                                // Enableがfalseだとキー操作できないので
                                e.Handled = true;
                                HideEditor(true);
                                spd1_Main.SetActiveCell(rowIdx, fldIdx);
                                ShowEditor(rowIdx, fldIdx, true, isEditorValueSelectAll: false);
                            }
                        }

                        break;
                    }

                // Each Ctrl shortcut below follows one pattern: mark the key handled, refresh the
                // menu states, then call the click handler directly, but only if that menu item is
                // enabled.
                case Keys.I: // Row】カーソル位置に行挿入
                    {
                        if (e.Control == true && e.Alt == false && e.Shift == false)
                        {
                            // The key is marked handled before any check, so a Ctrl+letter handled
                            // here never reaches the editor, even when the menu item turns out to
                            // be disabled.
                            e.Handled = true;
                            // ChangeMenuEnabled is passed the current row and recomputes the menu
                            // items' Enabled flags. A nonzero return skips the action, and any
                            // message it wrote into myErrorMessage is then shown in finally.
                            if (ChangeMenuEnabled(m_curRow, ref myErrorMessage) != 0)
                                break;
                            // The Enabled flag refreshed just above is what keeps the shortcut in
                            // line with the menu. A row that does not allow the action makes the
                            // key press do nothing.
                            if (mnuRowIns.Enabled == true)
                                mnuRowIns_Click(mnuRowIns, null);
                        }

                        break;
                    }

                case Keys.A: // Rows】選択分を挿入
                    {
                        if (e.Control == true && e.Alt == false && e.Shift == false)
                        {
                            e.Handled = true;
                            if (ChangeMenuEnabled(m_curRow, ref myErrorMessage) != 0)
                                break;
                            if (mnuMultiRowIns.Enabled == true)
                                mnuMultiRowIns_Click(mnuMultiRowIns, null);
                        }

                        break;
                    }

                case Keys.U: // Up】カーソル位置に追加
                    {
                        if (e.Control == true && e.Alt == false && e.Shift == false)
                        {
                            e.Handled = true;
                            if (ChangeMenuEnabled(m_curRow, ref myErrorMessage) != 0)
                                break;
                            if (mnuRowUp.Enabled == true)
                                mnuRowUp_Click(mnuRowUp, null);
                        }

                        break;
                    }

                // Ctrl+D uses the same checks as the other shortcuts, with mnuRowDown's Enabled
                // flag deciding whether its click handler runs.
                case Keys.D: // Do wn】カーソル位置に追加(下)
                    {
                        if (e.Control == true && e.Alt == false && e.Shift == false)
                        {
                            e.Handled = true;
                            if (ChangeMenuEnabled(m_curRow, ref myErrorMessage) != 0)
                                break;
                            if (mnuRowDown.Enabled == true)
                                mnuRowDown_Click(mnuRowUp, null);
                        }

                        break;
                    }

                // Ctrl+L only reaches the all-rows handler after the same refresh and Enabled
                // check, so it cannot run while the menu item is disabled.
                case Keys.L: // ? 全行削除
                    {
                        if (e.Control == true && e.Alt == false && e.Shift == false)
                        {
                            e.Handled = true;
                            if (ChangeMenuEnabled(m_curRow, ref myErrorMessage) != 0)
                                break;
                            if (mnuAllRowDel.Enabled == true)
                                mnuAllRowDel_Click(mnuAllRowDel, null);
                        }

                        break;
                    }

                // Ctrl+W is the last shortcut. Keys not listed in this switch fall through
                // untouched, and e.Handled keeps whatever value it came in with.
                case Keys.W: // ? 他伝票明細ｺﾋﾟｰ
                    {
                        if (e.Control == true && e.Alt == false && e.Shift == false)
                        {
                            e.Handled = true;
                            if (ChangeMenuEnabled(m_curRow, ref myErrorMessage) != 0)
                                break;
                            if (mnuAnotherDenMeisaiCopy.Enabled == true)
                                mnuAnotherDenMeisaiCopy_Click(mnuAnotherDenMeisaiCopy, null);
                        }

                        break;
                    }
            }
        }
        catch (Exception ex)
        {
            // Frame 0 of a new StackTrace is the current method, so the message names this
            // handler's declaring type and method name after the exception text, separated by
            // blank lines.
            var st = new StackTrace(new StackFrame(0));
            // Exceptions are turned into message text and are not rethrown. The method then
            // returns the current e.Handled value, so a failure part way through a move can still
            // report the key as handled.
            myErrorMessage = ex.Message + Constants.vbCrLf + Constants.vbCrLf + st.GetFrame(0).GetMethod().ReflectedType.ToString() + Constants.vbCrLf + st.GetFrame(0).GetMethod().Name;
        }

        finally
        {
            // エラー情報が指定されていたらエラーメッセージを表示する
            if (Operators.CompareString(myErrorMessage, "", false) != 0)
                MessageBox.Show(myErrorMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        // This is also reached after a finally that showed a message box, so the caller gets the
        // handled state either way.
        return e.Handled;
    }

    // ******************************************************************************
    // SUB　【COMMON AREA】画面右下の説明文を表示する
    // ******************************************************************************
    private void ShowSetumei(string PI_CtrlName, int PI_Row = -1, int PI_Col = -1)
    {
        // fldIdx starts at 0 and changes only through GetSpdFldIdx in the default branch. Header
        // controls return before the second switch ever reads it.
        int colIdx = 0, fldIdx = 0;
        // The label is cleared first, so any name or field with no matching case leaves the help
        // line empty rather than showing the previous text.
        lblSetumei.Text = "";

        // フォーム上のコントロール要素
        switch (PI_CtrlName ?? "")
        {
            // Cases are compared against each control's Name at run time, so renaming a control in
            // the designer keeps its help text matched. Several cases group related boxes, such as
            // the two name fields or the four address fields.
            case var @case when @case == txtHtuNo.Name:
                {
                    // Every header case sets the text and returns at once, skipping the grid-field
                    // switch below.
                    lblSetumei.Text = "【発注No】新規時は自動採番されます。修正・削除時は対象の発注Noを入力します";
                    return;
                }

            case var case1 when case1 == txtJyuNo.Name:
                {
                    lblSetumei.Text = "【受注No】新規時のみ入力可能です。受注伝票からのリレー入力の場合に入力します。伝票登録後の変更はできません";
                    return;
                }

            case var case2 when case2 == txtPrdNo.Name:
                {
                    lblSetumei.Text = "【生産No】新規時のみ入力可能です。生産伝票からのリレー入力の場合に入力します。伝票登録後の変更はできません";
                    return;
                }

            case var case3 when case3 == txtSirskCd.Name:
                {
                    lblSetumei.Text = "【仕入先コード】新規時のみ必須項目です。伝票登録後の変更はできません";
                    return;
                }

            case var case4 when case4 == txtSirskNm1.Name || case4 == txtSirskNm2.Name:
                {
                    lblSetumei.Text = "【仕入先名１～２】仕入先コード入力時にマスタの内容で自動設定されます。伝票削除時以外は訂正入力も可能です";
                    return;
                }

            case var case5 when case5 == cboTaxProcFl.Name:
                {
                    lblSetumei.Text = "【税処理区分】新規時のみ選択可能です";
                    return;
                }

            case var case6 when case6 == pnlApprove.Name:
                {
                    lblSetumei.Text = "【承認状況】承認者へ伝票を申請する場合は「申請中」を選択します。承認者によって「差戻」または「承認」へと変更されます。マスタで『承認なし』設定の場合は「申請中」で更新することで承認済となります";
                    return;
                }

            case var case7 when case7 == pnlHtuState.Name:
                {
                    lblSetumei.Text = "【状況】見積＝見積依頼 / 発注＝発注確定 / 失注＝発注取消 を意味しますので、適切に指定して下さい";
                    return;
                }

            case var case8 when case8 == txtDenYmd.Name:
                {
                    lblSetumei.Text = "【発注日】必須項目です";
                    return;
                }

            case var case9 when case9 == txtNoukiYmd.Name:
                {
                    lblSetumei.Text = "【納入期日】発注日以降の日付のみ入力可能です。必須項目です";
                    return;
                }

            case var case10 when case10 == txtTanCd.Name:
                {
                    lblSetumei.Text = "【担当者】新規時は運用設定により仕入先の担当者か、ログオン担当者の何れかが初期設定されます。必須項目です";
                    return;
                }

            case var case11 when case11 == txtGotantou.Name:
                {
                    lblSetumei.Text = "【先方担当者】先方(仕入先)の担当者の名前を入力します";
                    return;
                }

            case var case12 when case12 == txtChokusoCd.Name:
                {
                    lblSetumei.Text = "【直送先コード】任意項目です";
                    return;
                }

            case var case13 when case13 == txtChokusoNm1.Name || case13 == txtChokusoNm2.Name:
                {
                    lblSetumei.Text = "【直送先名１～２】直送先コード入力時にマスタの内容で自動設定されます";
                    return;
                }

            case var case14 when case14 == txtPostNo.Name:
                {
                    lblSetumei.Text = "【直送先〒】直送先コード入力時にマスタの内容で自動設定されます";
                    return;
                }

            case var case15 when case15 == txtAdr1.Name || case15 == txtAdr2.Name || case15 == txtAdr3.Name || case15 == txtAdr4.Name:
                {
                    lblSetumei.Text = "【直送先住所１～４】直送先コード入力時にマスタの内容で自動設定されます";
                    return;
                }

            case var case16 when case16 == txtTelNo.Name:
                {
                    lblSetumei.Text = "【直送先TEL】直送先コード入力時にマスタの内容で自動設定されます";
                    return;
                }

            case var case17 when case17 == txtFaxNo.Name:
                {
                    lblSetumei.Text = "【直送先FAX】直送先コード入力時にマスタの内容で自動設定されます";
                    return;
                }

            case var case18 when case18 == txtTikuCd.Name:
                {
                    lblSetumei.Text = "【地区】新規時は運用設定により仕入先の地区が初期設定されます";
                    return;
                }

            case var case19 when case19 == txtKenmei.Name:
                {
                    lblSetumei.Text = "【件名】入力しておくことで伝票検索時の条件にして絞り込むことができます";
                    return;
                }

            case var case20 when case20 == btnShipVia.Name:
                {
                    lblSetumei.Text = "【Ship Via】海外取引先の場合の運送方法を入力します";
                    return;
                }

            case var case21 when case21 == cboTuka.Name:
                {
                    lblSetumei.Text = "【通貨】海外取引先の場合の決済通貨を選択します";
                    return;
                }

            case var case22 when case22 == txtRate.Name:
                {
                    lblSetumei.Text = "【レート】選択した通貨の当月のレートが自動設定されます";
                    return;
                }

            case var case23 when case23 == txtTekiCd.Name:
                {
                    lblSetumei.Text = "【摘要コード】事前に摘要マスタで登録しておいたコードを入力することで摘要文の入力の手間を省きます";
                    return;
                }

            case var case24 when case24 == txtTekiNm1.Name || case24 == txtTekiNm2.Name:
                {
                    lblSetumei.Text = "【摘要１～２】摘要コード入力時にマスタの内容で自動設定されます";
                    return;
                }

            case var case25 when case25 == pnlGenkakeFl.Name:
                {
                    lblSetumei.Text = "【現掛区分】変更すると、明細の伝区が対応するものに置き換わります";
                    return;
                }

            case var case26 when case26 == btnMemo.Name:
                {
                    lblSetumei.Text = "【メモ】メモ入力用の小画面が表示されます";
                    return;
                }

            case var case27 when case27 == btnJyuGenka.Name:
                {
                    lblSetumei.Text = "【受注原価を反映】受注リレー明細行の単価に受注の原単価を再セットし、金額を再計算します";
                    return;
                }

            case var case28 when case28 == txtZeiSum.Name:
                {
                    lblSetumei.Text = "【内/外税計】伝票毎消費税額が自動計算されます。伝票外税の場合のみ訂正入力可能です";
                    return;
                }

            case var case29 when case29 == btnF5.Name:
                {
                    lblSetumei.Text = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。最終的にこのボタンを押さない限り、システムには反映されません";
                    return;
                }

            case var case30 when case30 == btnF6.Name:
                {
                    lblSetumei.Text = "【取消】入力/変更内容を破棄して伝票指定に戻ります";
                    return;
                }

            case var case31 when case31 == btnF7.Name:
                {
                    lblSetumei.Text = "【新規】新たな伝票を入力するためのモードに移行します";
                    return;
                }

            case var case32 when case32 == btnF8.Name:
                {
                    lblSetumei.Text = "【修正】既存の伝票を修正するためのモードに移行します";
                    return;
                }

            case var case33 when case33 == btnF9.Name:
                {
                    lblSetumei.Text = "【削除】既存の伝票を削除するためのモードに移行します";
                    return;
                }

            case var case34 when case34 == btnF10.Name:
                {
                    lblSetumei.Text = "【複写】この伝票をコピーして新規伝票の入力作業を行います";
                    return;
                }

            case var case35 when case35 == btnF11.Name:
                {
                    lblSetumei.Text = "【明細拡大】基本情報を小さくして明細情報を広げます";
                    return;
                }

            case var case36 when case36 == btnF12.Name:
                {
                    lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します";
                    return;
                }

            // Any name that is not a header control is treated as the grid. The row and column
            // passed in are converted to a logical field index, which is used by the second
            // switch.
            default:
                {
                    // スプレッド上のコントロール要素
                    SpdComm2.GetSpdFldIdx(ref m_SpdInfo, PI_Row, PI_Col, ref fldIdx, ref colIdx);
                    break;
                }
        }

        // Field indexes are laid out differently from the visual column order, so the cases are
        // keyed by field index. Index 2 has no case and leaves the label empty.
        switch (fldIdx)
        {
            // Field 0 is the row-delete check box.
            case 0:
                {
                    lblSetumei.Text = "【行削除】この行を削除する場合はチェックをつけて下さい";
                    break;
                }

            case 1:
                {
                    lblSetumei.Text = "【(明細)受注No＆受注行No】特定の受注に原価引当したい場合のみ入力します。F4(space)=受注明細検索画面";
                    break;
                }

            // Fields 3 to 7 have fixed help texts that do not depend on any setting.
            case 3:
                {
                    lblSetumei.Text = "【伝区】リストから選択して下さい";
                    break;
                }

            case 4:
                {
                    lblSetumei.Text = "【入荷区分】発注数に対する仕入数の割合を、未納/一部/完納 として表示されます";
                    break;
                }

            case 5:
                {
                    lblSetumei.Text = "【商品コード】摘要以外の伝区で必須入力です。入力することで他の項目を入力できるようになります";
                    break;
                }

            case 6:
                {
                    lblSetumei.Text = "【品名】商品コード入力時にマスタの品名１が自動設定されます";
                    break;
                }

            case 7:
                {
                    lblSetumei.Text = "【型番・規格】商品コード入力時にマスタの品名２が自動設定されます";
                    break;
                }

            // Fields 8 and 9 share one text. It is shown only when the FK01.gunyUSE_SOUKO setting
            // equals genmKyokaKbn.Ari; any other value leaves the label empty.
            case 8:
            case 9:
                {
                    // The break here skips the assignment, so the label keeps the empty text set
                    // at the top of the method.
                    if (FK01.gunyUSE_SOUKO != FKDef.genmKyokaKbn.Ari)
                        break;
                    lblSetumei.Text = "【倉庫】商品コード入力時にマスタの倉庫が自動設定されます";
                    break;
                }

            case 10:
                {
                    lblSetumei.Text = "【明細納期】ヘッダの納期が自動設定されますので、明細ごとに納期が異なる場合のみ訂正入力して下さい";
                    break;
                }

            // Fields 11 and 12 are gated on FK01.gunyUSE_IRISU_CASE in the same way as fields 8
            // and 9.
            case 11:
                {
                    if (FK01.gunyUSE_IRISU_CASE != FKDef.genmKyokaKbn.Ari)
                        break;
                    lblSetumei.Text = "【入数】商品コード入力時にマスタの標準入数が自動設定されます";
                    break;
                }

            case 12:
                {
                    if (FK01.gunyUSE_IRISU_CASE != FKDef.genmKyokaKbn.Ari)
                        break;
                    lblSetumei.Text = "【ケース数】商品コード入力時に1が自動設定されます";
                    break;
                }

            case 14:
                {
                    lblSetumei.Text = "【商品種別】商品コード入力時にマスタの商品種別が自動設定されます";
                    break;
                }

            // Field 13 comes after 14 in the source. Order has no effect because each case matches
            // one exact index.
            case 13:
                {
                    lblSetumei.Text = "【発注数量】入力すると金額が自動的に再計算されます";
                    break;
                }

            case 15:
                {
                    lblSetumei.Text = "【単位】商品コード入力時にマスタの単位が自動設定されます";
                    break;
                }

            // Field 22 is placed between 15 and 16. Like 13 and 14, this order has no effect on
            // matching.
            case 22:
                {
                    lblSetumei.Text = "【課税区分】商品コード入力時にマスタの仕入用課税区分が自動設定されます";
                    break;
                }

            case 16:
                {
                    lblSetumei.Text = "【発注単価】商品コード入力時に運用設定や仕入先の単価種類などに応じて自動設定されます。F3=仕入単価履歴画面、F4(space)=仕入単価計算画面";
                    break;
                }

            case 17:
                {
                    lblSetumei.Text = "【発注金額】自動的に計算されますので基本的には入力不要です";
                    break;
                }

            case 18:
                {
                    lblSetumei.Text = "【外貨単価】商品コード入力時に運用設定や仕入先の単価種類などに応じて自動設定されます。F4(space)=仕入単価計算画面";
                    break;
                }

            case 19:
                {
                    lblSetumei.Text = "【外貨金額】自動的に計算されますので基本的には入力不要です";
                    break;
                }

            case 20:
                {
                    lblSetumei.Text = "【備考】この明細に関するコメント等を入力します";
                    break;
                }

            case 21:
                {
                    lblSetumei.Text = "【チェックマーク】付箋代わりとして利用します";
                    break;
                }

            // Unlisted indexes, and fields whose setting is not Ari, end with an empty help line.
            default:
                {
                    break;
                }
            }
    }
    // ******************************************************************************
    // SUB　【mod】モード変更 － 新規入力に移る
    //
    //   引　数： なし
    // ******************************************************************************
    private void SubModeAdd_1()
    {
        // Filled either by the numbering call through its POUT_ERR_MSG parameter or by the catch
        // block. It is shown once in finally.
        string myErrorMessage = "";
        // Holds the document number to prefill in txtHtuNo. It is empty when the number is typed
        // in by hand.
        string cstrDenNo = "";
        // The control to focus after the mode change. If it stays null, for example because
        // numbering failed, finally falls back to Com09.SetFocusToNextControl starting from
        // pnlKey.
        Control nextCtl = null;
        // When the numbering call returns anything but Com01Err.Nml, the method exits without
        // clearing the form or changing the mode. The finally block still shows the form, sets
        // focus and displays the error text.
        try
        {
            // 採番
            if (FK01.FK01_GetSaiban_JyuHtu(isCountUp: false, PI_JyuHtuKbn: "0", PI_CheckData: true, PI_CheckDen: true, PI_DefaultYmd: m_KjnDate.DefaultDenYmd, POUT_SAIBANHOU: ref m_Saiban.SAIBANHOU, POUT_DATA_NO: ref m_Saiban.DATA_NO, POUT_DEN_NO: ref m_Saiban.DEN_NO, POUT_ERR_MSG: ref myErrorMessage, POUT_MIN_NO: ref m_Saiban.MIN_NO, POUT_MAX_NO: ref m_Saiban.MAX_NO) != (int)Com01Def.Com01Err.Nml)
                return;

            // 続きの動作用の情報を保持
            if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
            {
                // The Nyuryoku method prefills no number and sends focus to the number box so the
                // user can type one.
                cstrDenNo = "";
                // The user has to enter the number here before the form can continue to the next
                // field.
                nextCtl = txtHtuNo;
            }
            else
            {
                // For other methods, the number is taken from m_Saiban.DEN_NO as filled by the
                // call above. isCountUp is false, so this value is only shown and does not appear
                // to be used up here.
                cstrDenNo = Conversions.ToString(m_Saiban.DEN_NO);
                // Focus goes to txtJyuNo only when it is a tab stop; otherwise txtSirskCd is used.
                nextCtl = txtJyuNo.TabStop ? (Control)txtJyuNo : txtSirskCd;
            }

            // 初期化
            m_Target.Initialize();
            // Every header box is given its new value and then has Modified reset, so the value
            // placed here by code is not seen as a user edit by later change checks.
            txtHtuNo.Text = cstrDenNo;
            // The same Text-then-Modified pattern repeats for the other boxes below. m_Sirsk and
            // m_Sihsk are reset alongside the supplier boxes so that cached supplier data and the
            // boxes stay in step.
            txtHtuNo.Modified = false;
            txtJyuNo.Text = "";
            txtJyuNo.Modified = false;
            txtPrdNo.Text = "";
            txtPrdNo.Modified = false;
            txtSirskCd.Text = "";
            txtSirskCd.Modified = false;
            m_Sirsk.Initialize();
            m_Sihsk.Initialize();
            txtSirskNm1.Text = "";
            txtSirskNm2.Text = "";

            // 消費税処理の既定値
            SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl.SeiqSoto);

            // モードの変更
            SubChangeMode(MyMode.Add_1);
        }
        catch (Exception ex)
        {
            var st = new StackTrace(new StackFrame(0));
            myErrorMessage = ex.Message + Constants.vbCrLf + Constants.vbCrLf + st.GetFrame(0).GetMethod().ReflectedType.ToString() + Constants.vbCrLf + st.GetFrame(0).GetMethod().Name;
        }

        finally
        {
            // This inner try ignores any exception from showing the form or setting focus, so the
            // error message below is still displayed.
            try
            {
                // Show runs before Focus because focus can only be placed on a visible control.
                Show();
                // 画面オープン時のフォーカスの再設定
                if (nextCtl is object && nextCtl.Enabled)
                    nextCtl.Focus();
                else
                    Com09.SetFocusToNextControl(this, pnlKey, true, true, true);
                // Clearing the reference here has no effect on the rest of this method.
                nextCtl = null;
            }
            catch (Exception ex)
            {
            }
            // エラー情報が指定されていたらエラーメッセージを表示する
            if (Operators.CompareString(myErrorMessage, "", false) != 0)
                MessageBox.Show(myErrorMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }
    }

    // ******************************************************************************
    // SUB　【mod】モード変更 － 修正・削除・複写に移る
    //
    //   引　数： なし
    // ******************************************************************************
    private void SubModeEdit_1(MyMode PI_Mode)
    {
        // The edit path needs no numbering call, so only the catch block fills this text.
        string myErrorMessage = "";
        // Always set to txtHtuNo before SubChangeMode, so the user starts by entering the number
        // of the existing document.
        Control nextCtl = null;
        try
        {
            // 削除の後に新規入力とした場合に初期化されないような事象の対策
            if (m_Mode != MyMode.Edit_1 && m_Mode != MyMode.Delete_1)
            {
                // 初期化
                m_Target.Initialize();
                txtHtuNo.Text = "";
                txtHtuNo.Modified = false;
                txtJyuNo.Text = "";
                txtJyuNo.Modified = false;
                txtPrdNo.Text = "";
                txtPrdNo.Modified = false;
                txtSirskCd.Text = "";
                txtSirskCd.Modified = false;
                m_Sirsk.Initialize();
                m_Sihsk.Initialize();
                txtSirskNm1.Text = "";
                txtSirskNm2.Text = "";

                // 消費税処理の既定値
                SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl.SeiqSoto);
            }

            // Reached whether or not the reset above ran. When SubChangeMode throws, nextCtl is
            // already set and focus still goes to txtHtuNo if it is enabled.
            nextCtl = txtHtuNo;

            // モードの変更
            SubChangeMode(PI_Mode);
        }
        catch (Exception ex)
        {
            var st = new StackTrace(new StackFrame(0));
            myErrorMessage = ex.Message + Constants.vbCrLf + Constants.vbCrLf + st.GetFrame(0).GetMethod().ReflectedType.ToString() + Constants.vbCrLf + st.GetFrame(0).GetMethod().Name;
        }

        finally
        {
            // Same ending as SubModeAdd_1: show the form, focus txtHtuNo or the first suitable
            // control after pnlKey, ignore exceptions from that step, then show any error text.
            try
            {
                // After Show, focus goes to txtHtuNo when it is enabled; otherwise
                // Com09.SetFocusToNextControl searches onward from pnlKey.
                Show();
                // 画面オープン時のフォーカスの再設定
                if (nextCtl is object && nextCtl.Enabled)
                    nextCtl.Focus();
                else
                    Com09.SetFocusToNextControl(this, pnlKey, true, true, true);
                nextCtl = null;
            }
            catch (Exception ex)
            {
            }
            // エラー情報が指定されていたらエラーメッセージを表示する
            if (Operators.CompareString(myErrorMessage, "", false) != 0)
                MessageBox.Show(myErrorMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }
    }
}
}
