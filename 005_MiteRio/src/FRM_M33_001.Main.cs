/*
 * Runs the list side of the delivery-destination maintenance screen. The constructor reads the
 * four permission flags and the carrier setting into MDL_M33_Main and builds the grid through
 * SetSpdDefine. If setup fails it sets DialogResult to Abort, so Main disposes the form instead of
 * running it. FncShowItiran queries the master, fills the grid, locks cells by permission and
 * appends one blank row for new entries. Cell moves go through ShowEditor, which keeps m_curRow
 * and m_curCol in step with the grid's active cell and refreshes the name and column-heading
 * labels. F8 switches between the list and single-record panels, passing the current row's code.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
    // 納入先登録: 画面の状態と権限、一覧の表示と行、一覧・個別の切替 (F8)
    public partial class FRM_M33_001
    {
        /// <summary>
        /// Caption of every message box shown from this part of the form.
        /// </summary>
        private const string C_GAMEN_NAME = "納入先登録";

        // Spread の名前付きスタイル
        private const string C_STYLENAME_DELCHK = "DelChk";
        private const string C_STYLENAME_TEXT = "Text";
        private const string C_STYLENAME_YMD = "Ymd";
        private const string C_STYLENAME_INTEGER = "Integer";

        /// <summary>画面の状態</summary>
        private enum MyMode
        {
            InitErr,            // 初期化中及び中断
            ItiranInit,         // 一覧画面初期状態
            ItiranChanged,      // 一覧画面データ変更状態
            KobetuInit,         // 個別画面初期状態
            KobetuAdd,          // 個別画面新規作成状態
            KobetuEdit,         // 個別画面修正初期状態
            KobetuEditChanged   // 個別画面修正状態での変更後状態
        }

        /// <summary>処理対象 (一覧・個別)</summary>
        private enum enmTaisyo
        {
            Itiran = 0,
            Kobetu = 1,
        }

        /// <summary>
        /// FncShowItiran sets this to ItiranInit through SubChangeMode after each successful load.
        /// </summary>
        private MyMode m_mode;
        /// <summary>
        /// Decides what F8 and HideEditor do. In Itiran, F8 opens the single record and HideEditor
        /// may move focus back to the grid.
        /// </summary>
        private enmTaisyo m_curTaisyo;

        // 列インデックス (SetSpdDefine が決める)
        private int m_chgCol;
        /// <summary>
        /// m_chgCol holds the changed flag that SetLineBackColor sets to 1. Columns without an m_
        /// field are addressed by fixed numbers in FncShowItiran and SetRowStyle, so those numbers
        /// must match the grid layout.
        /// </summary>
        private int m_delCol;
        private int m_cdCol;
        private int m_nmCol;
        private int m_rmCol;
        private int m_trkCol;

        // 一覧の現在のセルと、そこに張り付けている入力部品
        private int m_curRow = -1;
        /// <summary>
        /// Both start at -1, so the first ShowEditor call counts as a row and column change and
        /// fills both labels.
        /// </summary>
        private int m_curCol = -1;
        /// <summary>
        /// ShowEditor always sets this to null because the grid edits its own cells. HideEditor and
        /// ResizeEditor act only when it holds a control.
        /// </summary>
        private Control m_curEditor;
        // マウスで一覧にフォーカスが来たか
        private bool m_SpdMouseDownFlg;

        /// <summary>
        /// Permissions are read before the grid is defined. The Load handler is attached only after
        /// every setup step has succeeded.
        /// </summary>
        public FRM_M33_001()
        {
            InitializeComponent();

            string msg = "";
            try
            {
                lblSetumei.Text = "";
                m_curEditor = null;

                // 権限
                MDL_M33_Main.m_kengenHyj = FK01.FK01_Kengen_CanSyokai(-1);
                MDL_M33_Main.m_kengenAdd = FK01.FK01_Kengen_CanAdd(-1);
                MDL_M33_Main.m_kengenEdt = FK01.FK01_Kengen_CanEdit(-1);
                MDL_M33_Main.m_kengenDel = FK01.FK01_Kengen_CanDelete(-1);

                // 運送会社を使うかどうか (得意先登録と同じく運送会社登録 M35 の権限で決める)
                int kyoka = 0;
                // A nonzero result returns early with msg as the call filled it. When that message
                // is non-empty, the finally block shows it and sets Abort.
                if (FK01.FK01_GetKengen("M35", "9999", ref kyoka, ref msg) != 0)
                {
                    return;
                }
                // Any positive permission level for M35 enables carriers; zero or below disables
                // them.
                MDL_M33_Main.m_CanUseUnsou = kyoka > 0;

                // 一覧の初期化 (エラーは SetSpdDefine が表示する)
                if (SetSpdDefine() != 0)
                {
                    // Abort tells Main to dispose the form rather than run it. SetSpdDefine has
                    // already shown its own message.
                    DialogResult = DialogResult.Abort;
                    return;
                }

                Load += FRM_M33_001_Load;
            }
            catch (Exception ex)
            {
                // Frame 0 is this constructor, so the message names the class and method where the
                // exception was caught.
                var sf = new StackTrace().GetFrame(0);
                msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (msg != "")
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    DialogResult = DialogResult.Abort;
                }
            }
        }

        private void FRM_M33_001_Load(object sender, EventArgs e)
        {
            ShowItiranPanel();
        }

        /// <summary>F8: 一覧では現在行の納入先を個別に、個別では一覧に切り替える。</summary>
        protected override void SubF8Syori()
        {
            // The current row's code is read before switching panels. With no current row
            // (m_curRow is -1 or past the end), an empty code is passed.
            if (m_curTaisyo == enmTaisyo.Itiran)
            {
                // HideEditor runs while still in list mode, so the grid takes focus before the
                // panel changes.
                HideEditor(true);
                var sh = spdMaster.ActiveSheet;
                string cd = m_curRow >= 0 && m_curRow < sh.RowCount ? sh.Cells[m_curRow, m_cdCol].Text : "";
                ShowKobetuPanel(cd);
            }
            else
            {
                ShowItiranPanel();
            }
        }

        /// <summary>
        /// 表示: 検索条件 (コードの前方一致か名称１の部分一致) に合う納入先を一覧に出し、追加権限があれば新規の行を足す。
        /// 0: 正常、-255: エラー。
        /// </summary>
        private int FncShowItiran()
        {
            string msg = "";
            int ret = -255;
            try
            {
                HideEditor(false);

                // @P1 is the login company. @P2 is added only when a condition is typed, which
                // keeps the SQL and the parameter list in step.
                var prms = new List<object> { FK01.gstrKaiCd };
                string sql =
                    "SELECT N.NOUNYU_CD, N.NOUNYU_NM1, N.NOUNYU_NM2, N.NOUNYU_RM, N.NOUNYU_KM, N.POST_NO, " +
                    "N.ADR1, N.ADR2, N.ADR3, N.ADR4, N.TELNO, N.FAXNO, N.GOTANTOU, " +
                    "N.TOKSK_CD, ISNULL(T.TOKSK_RM, '') AS TOKSK_RM, N.JIGYOU_CD, ISNULL(J.JIGYOU_RM, '') AS JIGYOU_RM, " +
                    "N.SIYO_KBN, N.HINDO, N.TRK_YMD, N.MNT_YMD, N.INPMAN, N.CNTER " +
                    "FROM M33_NOUNYUSAKI AS N " +
                    "LEFT JOIN M32_TOKSK AS T ON (N.KAISYA_CD = T.KAISYA_CD AND N.TOKSK_CD = T.TOKSK_CD) " +
                    "LEFT JOIN M20_JIGYOUSYO AS J ON (N.KAISYA_CD = J.KAISYA_CD AND N.JIGYOU_CD = J.JIGYOU_CD) " +
                    "WHERE N.KAISYA_CD = @P1";
                string joken = txtJoken.Text.Trim();
                if (joken != "")
                {
                    // A name search matches anywhere in name 1, and a code search matches from the
                    // start. For example, typing 12 gives %12% or 12%.
                    sql += radSearchNm.Checked ? " AND N.NOUNYU_NM1 LIKE @P2" : " AND N.NOUNYU_CD LIKE @P2";
                    prms.Add(radSearchNm.Checked ? "%" + joken + "%" : joken + "%");
                }
                sql += " ORDER BY N.NOUNYU_CD";

                var ds = new DataSet();
                // A negative result is a read failure. Ok means rows came back. Any other
                // non-negative result leaves the list empty, but the blank row is still added and
                // the call still counts as success.
                var err = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "M33", prms.ToArray());
                if (err < 0)
                {
                    msg = "納入先マスタの読み込みに失敗しました。";
                    return ret;
                }

                var sh = spdMaster.ActiveSheet;
                // Clearing the rows and resetting m_curRow makes the next ShowEditor treat the
                // first cell as a new row and refresh the name label.
                sh.RowCount = 0;
                m_curRow = -1;
                if (err == Com01Def.Com01Err.Ok)
                {
                    DataRowCollection rows = ds.Tables[0].Rows;
                    sh.AddRows(0, rows.Count);
                    // With zero rows, rows.Count - 1 is -1 and SetRowStyle returns at once.
                    SetRowStyle(0, rows.Count - 1);
                    for (int i = 0; i < rows.Count; i++)
                    {
                        DataRow dr = rows[i];
                        // Column 0 holds a 1-based row number.
                        sh.Cells[i, 0].Value = i + 1;
                        sh.Cells[i, m_cdCol].Text = Convert.ToString(dr["NOUNYU_CD"]);
                        sh.Cells[i, m_nmCol].Text = Convert.ToString(dr["NOUNYU_NM1"]);
                        sh.Cells[i, 4].Text = Convert.ToString(dr["NOUNYU_NM2"]);
                        sh.Cells[i, m_rmCol].Text = Convert.ToString(dr["NOUNYU_RM"]);
                        sh.Cells[i, 7].Text = Convert.ToString(dr["NOUNYU_KM"]);
                        sh.Cells[i, 8].Text = Convert.ToString(dr["POST_NO"]);
                        sh.Cells[i, 9].Text = Convert.ToString(dr["ADR1"]);
                        sh.Cells[i, 10].Text = Convert.ToString(dr["ADR2"]);
                        sh.Cells[i, 11].Text = Convert.ToString(dr["ADR3"]);
                        sh.Cells[i, 12].Text = Convert.ToString(dr["ADR4"]);
                        sh.Cells[i, 13].Text = Convert.ToString(dr["TELNO"]);
                        sh.Cells[i, 14].Text = Convert.ToString(dr["FAXNO"]);
                        sh.Cells[i, 17].Text = Convert.ToString(dr["GOTANTOU"]);
                        sh.Cells[i, 18].Text = Convert.ToString(dr["TOKSK_CD"]);
                        sh.Cells[i, 19].Text = Convert.ToString(dr["TOKSK_RM"]);
                        sh.Cells[i, 20].Text = Convert.ToString(dr["JIGYOU_CD"]);
                        sh.Cells[i, 21].Text = Convert.ToString(dr["JIGYOU_RM"]);
                        // SIYO_KBN goes to column 25 as a number and to column 26 as a label. Only
                        // the Siyousinai value shows 使用しない; every other value shows 使用する.
                        int siyo = Convert.ToInt32(dr["SIYO_KBN"]);
                        sh.Cells[i, 25].Value = siyo;
                        sh.Cells[i, 26].Text = siyo == (int)FKDef.genmSiyoKbn.Siyousinai ? "使用しない" : "使用する";
                        sh.Cells[i, 27].Value = dr["HINDO"];
                        // Null dates become null cell values, so the date cells stay blank instead
                        // of holding DBNull.
                        sh.Cells[i, m_trkCol].Value = dr["TRK_YMD"] is DBNull ? null : dr["TRK_YMD"];
                        sh.Cells[i, 29].Value = dr["MNT_YMD"] is DBNull ? null : dr["MNT_YMD"];
                        sh.Cells[i, 30].Text = Convert.ToString(dr["INPMAN"]);
                        sh.Cells[i, 31].Value = dr["CNTER"];
                    }
                    // 読んだ行はどれも登録済み
                    if (SetSpdCellLock(0, rows.Count - 1, ref msg) < 0)
                    {
                        return ret;
                    }
                }

                // This runs even when nothing was read, so a user with add permission can start
                // entering rows into an empty list.
                if (SpdAddRow() < 0)
                {
                    return ret;
                }
                if (sh.RowCount > 0)
                {
                    sh.SetActiveCell(0, m_cdCol);
                }

                SubChangeMode(MyMode.ItiranInit);
                ret = 0;
            }
            catch (Exception ex)
            {
                var sf = new StackTrace().GetFrame(0);
                msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (msg != "")
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
            return ret;
        }

        /// <summary>
        /// 一覧の最後に新規の行を一行足し、権限でセルをロックする。追加権限がなければ足さない。
        /// 0: 正常、-255: エラー。
        /// </summary>
        private int SpdAddRow()
        {
            string msg = "";
            int ret = -255;
            try
            {
                // Without add permission the list gets no blank row, and the call still returns 0.
                if (!MDL_M33_Main.m_kengenAdd)
                {
                    return 0;
                }
                var sh = spdMaster.ActiveSheet;
                // RowCount before adding is the index of the new last row; with 5 rows the new row
                // is row 5.
                int row = sh.RowCount;
                sh.AddRows(row, 1);
                SetRowStyle(row, row);
                if (SetSpdCellLock(row, row, ref msg) < 0)
                {
                    return ret;
                }
                ret = 0;
            }
            catch (Exception ex)
            {
                var sf = new StackTrace().GetFrame(0);
                msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (msg != "")
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
            return ret;
        }

        /// <summary>行のセルのスタイル: 削除はチェック、使用頻度・更新回数は数値、登録・更新日時は日付、ほかは文字。</summary>
        private void SetRowStyle(int PI_FirstRow, int PI_LastRow)
        {
            // Guards empty ranges, such as a first row of 0 with a last row of -1.
            if (PI_LastRow < PI_FirstRow) return;
            var sh = spdMaster.ActiveSheet;
            sh.Cells[PI_FirstRow, m_delCol, PI_LastRow, m_delCol].StyleName = C_STYLENAME_DELCHK;
            // The text style covers everything from the code column to the last column first. The
            // integer and date styles below then overwrite their own columns, so this line must
            // stay before them.
            sh.Cells[PI_FirstRow, m_cdCol, PI_LastRow, sh.ColumnCount - 1].StyleName = C_STYLENAME_TEXT;
            sh.Cells[PI_FirstRow, 27, PI_LastRow, 27].StyleName = C_STYLENAME_INTEGER;
            sh.Cells[PI_FirstRow, 31, PI_LastRow, 31].StyleName = C_STYLENAME_INTEGER;
            // The date style runs from m_trkCol through column 29, which are the registration and
            // update dates filled by FncShowItiran.
            sh.Cells[PI_FirstRow, m_trkCol, PI_LastRow, 29].StyleName = C_STYLENAME_YMD;
        }

        /// <summary>個別の入力部品を空にする。</summary>
        private void KobetuInitContorl()
        {
            txtCd.Text = "";
            txtNm1.Text = "";
            txtKm.Text = "";
        }

        /// <summary>
        /// 行の色とロック: 削除にチェックした行はコードから右を入力不可にして灰色に、そうでなければ権限でロックし直す。
        /// 変更した行は行見出しの色を変える。
        /// </summary>
        private void SetLineBackColor(int PI_Row)
        {
            string msg = "";
            try
            {
                var sh = spdMaster.ActiveSheet;
                // A null delete cell counts as unchecked.
                if (Convert.ToBoolean(sh.Cells[PI_Row, m_delCol].Value ?? false))
                {
                    // A row marked for deletion becomes uneditable and grey from the code column
                    // to the last column.
                    SpdComm.SetCellState(ref sh, PI_Row, m_cdCol, PI_Row, sh.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip);
                    sh.Cells[PI_Row, m_cdCol, PI_Row, sh.ColumnCount - 1].BackColor = SpdComm.spdDeathRowBackColor;
                }
                else if (SetSpdCellLock(PI_Row, PI_Row, ref msg) < 0)
                {
                    return;
                }
                // Both branches end here: setting m_chgCol to 1 and tinting the row header mark
                // the row as changed.
                sh.Cells[PI_Row, m_chgCol].Value = 1;
                sh.RowHeader.Rows[PI_Row].BackColor = FK01.gcolorChangeRow;
            }
            catch (Exception ex)
            {
                var sf = new StackTrace().GetFrame(0);
                msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (msg != "")
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// 一覧のセルを現在のセルにする: 行が変われば名称を出し、列の説明を出す。
        /// 一覧のセルは Spread がそのまま入力する (張り付ける入力部品はない)。
        /// </summary>
        private void ShowEditor(int PI_Row, int PI_Col)
        {
            var sh = spdMaster.ActiveSheet;
            // Out-of-range positions are ignored, which leaves the current cell and the labels
            // unchanged.
            if (PI_Row < 0 || PI_Row >= sh.RowCount || PI_Col < 0 || PI_Col >= sh.ColumnCount) return;

            // The name label changes only when the row changes. The heading label changes on any
            // cell change.
            if (PI_Row != m_curRow)
            {
                SetCurrentName(PI_Row);
            }
            if (PI_Row != m_curRow || PI_Col != m_curCol)
            {
                m_curRow = PI_Row;
                m_curCol = PI_Col;
                ShowSetumei(PI_Row, PI_Col);
            }
            m_curEditor = null;
            // SetActiveCell is called only when the grid's active cell differs. The grid then
            // scrolls by the smallest amount needed to show it.
            if (sh.ActiveRowIndex != PI_Row || sh.ActiveColumnIndex != PI_Col)
            {
                sh.SetActiveCell(PI_Row, PI_Col);
                spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest);
            }
        }

        /// <summary>張り付けている入力部品を隠す。PI_SpdFocus: 一覧にフォーカスを戻す。</summary>
        private void HideEditor(bool PI_SpdFocus)
        {
            if (m_curEditor != null)
            {
                m_curEditor.Hide();
                m_curEditor = null;
            }
            // Focus returns to the grid only in list mode and only while the grid is visible, so
            // calls from the single-record panel leave focus alone.
            if (PI_SpdFocus && m_curTaisyo == enmTaisyo.Itiran && spdMaster.Visible)
            {
                ActiveControl = spdMaster;
            }
        }

        /// <summary>張り付けている入力部品を現在のセルに合わせる。</summary>
        private void ResizeEditor()
        {
            if (m_curEditor == null) return;
            var rect = SpdComm.GetCellRectangle(ref spdMaster, ref spdMaster_Sheet1, m_curRow, m_curCol);
            // The control sits 2 pixels inside each side of the cell. A cell at (10, 30) sized 100
            // by 20 gives bounds (12, 32, 96, 16).
            m_curEditor.SetBounds(rect.Left + 2, rect.Top + 2, rect.Width - 4, rect.Height - 4);
        }

        /// <summary>選んだ列の説明 (列見出し) を出す。</summary>
        private void ShowSetumei(int PI_Row, int PI_Col)
        {
            var sh = spdMaster.ActiveSheet;
            if (PI_Row < 0 || PI_Col < 0 || PI_Col >= sh.ColumnCount)
            {
                lblSetumei.Text = "";
                return;
            }
            // The delete column shows 削除 instead of its own header text.
            string label = PI_Col == m_delCol ? "削除" : sh.Columns[PI_Col].Label;
            // Columns 19 and 23 show the heading of the column before them. Column 19 holds the
            // customer short name that FncShowItiran reads alongside the code in column 18.
            if (PI_Col == 19) label = sh.Columns[18].Label;
            if (PI_Col == 23) label = sh.Columns[22].Label;
            lblSetumei.Text = "【" + label + "】";
        }

        /// <summary>現在行の納入先 (コードと名称１) を出す。</summary>
        private void SetCurrentName(int PI_Row)
        {
            var sh = spdMaster.ActiveSheet;
            // Trim drops the separating space when the code or name is empty, so a blank new row
            // shows an empty label.
            lblCurrentName.Text = PI_Row >= 0 && PI_Row < sh.RowCount
                ? (sh.Cells[PI_Row, m_cdCol].Text + " " + sh.Cells[PI_Row, m_nmCol].Text).Trim()
                : "";
        }

        /// <summary>一覧のキー: Enter は次の入力できるセルへ進む。ほかのキーは Spread が扱う。</summary>
        private bool FncItiranKeyDown(object sender, KeyEventArgs e)
        {
            // Only Enter without modifiers is handled. Returning false lets the grid handle every
            // other key.
            if (e.KeyCode != Keys.Enter || e.Modifiers != Keys.None) return false;
            e.Handled = true;
            HideEditor(true);
            int row = 0, col = 0;
            var sh = spdMaster.ActiveSheet;
            // The next enterable cell is searched from m_curRow and m_curCol, not from the grid's
            // active cell. ShowEditor then moves both values there.
            SpdComm.SubSearchNextCell(ref sh, m_curRow, m_curCol, ref row, ref col);
            ShowEditor(row, col);
            return true;
        }
    }
}
