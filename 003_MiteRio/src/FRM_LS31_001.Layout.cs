/*
 * Builds the search panel and the read-only ledger sheet. Loops over tuples place the labels, the
 * three purchase-kind checkboxes and the balance radios. The checkboxes all start checked and take
 * tab order 4 to 6, and 両方 starts selected. The sheet has 14 columns: 7 to 10 show whole numbers
 * with separators, and the detail and key columns are hidden. The search button is wired to
 * btnSearch_Click.
 */
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    // 画面の部品: 抽出条件 (期間・仕入先の範囲・出す仕入・残高の対象・仕入先別)、検索ボタン、元帳 spdMain
    public partial class FRM_LS31_001
    {
        private System.ComponentModel.IContainer components;
        private Panel pnlJoken;
        private Label lblKikan;
        private Ctl_GcColorDate txtKikanFr;
        private Label lblKikanKara;
        private Ctl_GcColorDate txtKikanTo;
        private Label lblSirsk;
        private Ctl_GcCdBox txtSirskCd_Fr;
        private Label lblSirskKara;
        private Ctl_GcCdBox txtSirskCd_To;
        private Label lblTorihiki;
        private Ctl_ColorCheck chkGenkinSir;
        private Ctl_ColorCheck chkKaikakeSir;
        private Ctl_ColorCheck chkMaeHaraiSir;
        private Label lblTaisyo;
        private Panel pnlTaisyo;
        private Ctl_ColorRadio radTaisyo_Kai;
        private Ctl_ColorRadio radTaisyo_Zensya;
        private Ctl_ColorRadio radTaisyo_All;
        private Ctl_ColorCheck chkSirsk_Out;
        private Button btnSearch;
        private FarPoint.Win.Spread.FpSpread spdMain;
        private FarPoint.Win.Spread.SheetView spdMain_Sheet1;

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            pnlJoken = new Panel();
            lblKikan = new Label();
            txtKikanFr = new Ctl_GcColorDate(components);
            lblKikanKara = new Label();
            txtKikanTo = new Ctl_GcColorDate(components);
            lblSirsk = new Label();
            txtSirskCd_Fr = new Ctl_GcCdBox(components);
            lblSirskKara = new Label();
            txtSirskCd_To = new Ctl_GcCdBox(components);
            lblTorihiki = new Label();
            chkGenkinSir = new Ctl_ColorCheck();
            chkKaikakeSir = new Ctl_ColorCheck();
            chkMaeHaraiSir = new Ctl_ColorCheck();
            lblTaisyo = new Label();
            pnlTaisyo = new Panel();
            radTaisyo_Kai = new Ctl_ColorRadio();
            radTaisyo_Zensya = new Ctl_ColorRadio();
            radTaisyo_All = new Ctl_ColorRadio();
            chkSirsk_Out = new Ctl_ColorCheck();
            btnSearch = new Button();
            spdMain = new FarPoint.Win.Spread.FpSpread();
            spdMain_Sheet1 = new FarPoint.Win.Spread.SheetView();

            SuspendLayout();
            pnl1.SuspendLayout();
            pnlJoken.SuspendLayout();

            pnlJoken.Name = "pnlJoken";
            pnlJoken.Dock = DockStyle.Top;
            pnlJoken.Size = new Size(792, 94);

            foreach (var (lbl, name, cap, x, y) in new (Label, string, string, int, int)[] {
                (lblKikan, "lblKikan", "期間", 8, 8), (lblSirsk, "lblSirsk", "仕入先", 8, 34),
                (lblTorihiki, "lblTorihiki", "仕入", 8, 60), (lblTaisyo, "lblTaisyo", "残高", 400, 8) })
            {
                lbl.Name = name;
                lbl.Text = cap;
                lbl.BackColor = FK01.gcolorLabelBack;
                lbl.TextAlign = ContentAlignment.MiddleCenter;
                lbl.SetBounds(x, y, 90, 19);
                pnlJoken.Controls.Add(lbl);
            }

            txtKikanFr.Name = "txtKikanFr";
            txtKikanFr.SetBounds(102, 8, 99, 19);
            txtKikanFr.TabIndex = 0;
            lblKikanKara.Name = "lblKikanKara";
            lblKikanKara.Text = "～";
            lblKikanKara.SetBounds(205, 11, 20, 13);
            txtKikanTo.Name = "txtKikanTo";
            txtKikanTo.SetBounds(228, 8, 99, 19);
            txtKikanTo.TabIndex = 1;

            txtSirskCd_Fr.Name = "txtSirskCd_Fr";
            txtSirskCd_Fr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk;
            txtSirskCd_Fr.SetBounds(102, 34, 110, 19);
            txtSirskCd_Fr.TabIndex = 2;
            lblSirskKara.Name = "lblSirskKara";
            lblSirskKara.Text = "～";
            lblSirskKara.SetBounds(216, 37, 20, 13);
            txtSirskCd_To.Name = "txtSirskCd_To";
            txtSirskCd_To.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk;
            txtSirskCd_To.SetBounds(240, 34, 110, 19);
            txtSirskCd_To.TabIndex = 3;

            int cx = 102, tab = 4;
            foreach (var (chk, name, cap) in new (Ctl_ColorCheck, string, string)[] {
                (chkGenkinSir, "chkGenkinSir", "現金仕入"), (chkKaikakeSir, "chkKaikakeSir", "掛仕入"), (chkMaeHaraiSir, "chkMaeHaraiSir", "前払仕入") })
            {
                chk.Name = name;
                chk.Text = cap;
                chk.Checked = true;
                chk.SetBounds(cx, 60, 90, 19);
                chk.TabIndex = tab++;
                cx += 94;
                pnlJoken.Controls.Add(chk);
            }

            pnlTaisyo.Name = "pnlTaisyo";
            pnlTaisyo.SetBounds(494, 8, 260, 19);
            pnlTaisyo.TabIndex = 7;
            int rx = 0;
            foreach (var (rad, name, cap) in new (Ctl_ColorRadio, string, string)[] {
                (radTaisyo_Kai, "radTaisyo_Kai", "買掛"), (radTaisyo_Zensya, "radTaisyo_Zensya", "前払"), (radTaisyo_All, "radTaisyo_All", "両方") })
            {
                rad.Name = name;
                rad.Text = cap;
                rad.SetBounds(rx, 0, 70, 19);
                rx += 74;
                pnlTaisyo.Controls.Add(rad);
            }
            radTaisyo_All.Checked = true;

            chkSirsk_Out.Name = "chkSirsk_Out";
            chkSirsk_Out.Text = "仕入先別に出力 (残高なし)";
            chkSirsk_Out.SetBounds(494, 34, 220, 19);
            chkSirsk_Out.TabIndex = 8;

            btnSearch.Name = "btnSearch";
            btnSearch.Text = "検索";
            btnSearch.SetBounds(650, 58, 84, 26);
            btnSearch.TabIndex = 9;

            pnlJoken.Controls.AddRange(new Control[] { txtKikanFr, lblKikanKara, txtKikanTo, txtSirskCd_Fr, lblSirskKara, txtSirskCd_To,
                pnlTaisyo, chkSirsk_Out, btnSearch });

            // 元帳: 0 日付、1 伝票No、2 摘要、7 金額 (上の行は消費税)、8 消込日・未消込額、9 支払額、10 残高 (上の行は前払)、
            // 13 データ区分・データNo (隠す)。明細の列 (3～6、11、12) はこの画面では使わない
            spdMain.Name = "spdMain";
            spdMain.Dock = DockStyle.Fill;
            spdMain.TabIndex = 10;
            spdMain.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { spdMain_Sheet1 });
            spdMain_Sheet1.SheetName = "仕入先元帳";
            spdMain_Sheet1.RowCount = 0;
            spdMain_Sheet1.ColumnCount = 14;
            spdMain_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly;
            foreach (var (col, cap, width) in new (int, string, float)[] {
                (0, "日付", 90f), (1, "伝票No", 80f), (2, "摘要", 260f), (7, "金額", 100f), (8, "消込日/未消込", 100f),
                (9, "支払額", 100f), (10, "残高", 100f) })
            {
                spdMain_Sheet1.Columns[col].Label = cap;
                spdMain_Sheet1.Columns[col].Width = width;
            }
            var numType = new FarPoint.Win.Spread.CellType.NumberCellType { DecimalPlaces = 0, ShowSeparator = true };
            foreach (int col in new[] { 7, 8, 9, 10 })
            {
                spdMain_Sheet1.Columns[col].CellType = numType;
                spdMain_Sheet1.Columns[col].HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            }
            foreach (int col in new[] { 3, 4, 5, 6, 11, 12, 13 })
            {
                spdMain_Sheet1.Columns[col].Visible = false;
            }

            pnl1.Controls.Add(spdMain);
            pnl1.Controls.Add(pnlJoken);

            btnSearch.Click += btnSearch_Click;

            lblFrmTitle.Text = "仕入先元帳";
            Name = "FRM_LS31_001";
            pnlJoken.ResumeLayout(false);
            pnl1.ResumeLayout(false);
            ResumeLayout(false);
        }
    }
}
