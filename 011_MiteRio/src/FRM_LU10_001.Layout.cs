/*
 * Builds the screen of FRM_LU10_001: a condition panel docked to the top and the spd1 list filling
 * the space below, both placed inside pnl1, with click handlers wired for the close-type radios
 * and the two buttons.
 */
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    // 画面の部品: 抽出条件 (締切日・締形式・請求先の範囲・分類・事業所・担当者・入金グループ・区分１～５・確定状態)、
    // 検索・参考のボタン、締める請求先の一覧 (spd1)
    public partial class FRM_LU10_001
    {
        private System.ComponentModel.IContainer components;
        private Panel pnlJoken;
        private Label lblSimeYmd;
        private Ctl_GcColorDate txtSimeYmd;
        private Panel pnlSimeType;
        private Ctl_ColorRadio radSimeType_Tuki;
        private Ctl_ColorRadio radSimeType_Syu;
        private Label lblSeqskCd;
        private Ctl_GcCdBox txtSeqskCd_Fr;
        private Label lblSeqskKara;
        private Ctl_GcCdBox txtSeqskCd_To;
        private Label lblTokskBnr;
        private Ctl_GcCdBox txtTokskBnr;
        private Label lblJigyou;
        private Ctl_GcColorCombo cboJigyou;
        private Label lblTanCd;
        private Ctl_GcCdBox txtTanCd;
        private Label lblTanRm;
        private Label lblNyukinGrpKbn;
        private Ctl_GcColorCombo cboNyukinGrpKbn;
        private Label lblTokskKbn;
        private Ctl_GcColorText txtTokskKbn1;
        private Ctl_GcColorText txtTokskKbn2;
        private Ctl_GcColorText txtTokskKbn3;
        private Ctl_GcColorText txtTokskKbn4;
        private Ctl_GcColorText txtTokskKbn5;
        private Label lblKakutei;
        private Panel pnlKakutei;
        private Ctl_ColorRadio radMikakutei;
        private Ctl_ColorRadio radKakutei;
        private Ctl_ColorCheck chkKaisyuOnly;
        private Button btnSearch;
        private Button btnSankou;
        private FarPoint.Win.Spread.FpSpread spd1;
        private FarPoint.Win.Spread.SheetView spd1_Main;

        /// <summary>
        /// Headings are set from one tuple list at a fixed 90x19 size, and the five 区分 boxes step
        /// 66 pixels from x=102 (102, 168, 234, 300, 366) with tab indices 8 to 12, which is why
        /// pnlKakutei takes 13. pnlJoken is added to pnl1 after spd1, so it docks to the top first
        /// and spd1 fills what is left.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            pnlJoken = new Panel();
            lblSimeYmd = new Label();
            txtSimeYmd = new Ctl_GcColorDate(components);
            pnlSimeType = new Panel();
            radSimeType_Tuki = new Ctl_ColorRadio();
            radSimeType_Syu = new Ctl_ColorRadio();
            lblSeqskCd = new Label();
            txtSeqskCd_Fr = new Ctl_GcCdBox(components);
            lblSeqskKara = new Label();
            txtSeqskCd_To = new Ctl_GcCdBox(components);
            lblTokskBnr = new Label();
            txtTokskBnr = new Ctl_GcCdBox(components);
            lblJigyou = new Label();
            cboJigyou = new Ctl_GcColorCombo(components);
            lblTanCd = new Label();
            txtTanCd = new Ctl_GcCdBox(components);
            lblTanRm = new Label();
            lblNyukinGrpKbn = new Label();
            cboNyukinGrpKbn = new Ctl_GcColorCombo(components);
            lblTokskKbn = new Label();
            txtTokskKbn1 = new Ctl_GcColorText(components);
            txtTokskKbn2 = new Ctl_GcColorText(components);
            txtTokskKbn3 = new Ctl_GcColorText(components);
            txtTokskKbn4 = new Ctl_GcColorText(components);
            txtTokskKbn5 = new Ctl_GcColorText(components);
            lblKakutei = new Label();
            pnlKakutei = new Panel();
            radMikakutei = new Ctl_ColorRadio();
            radKakutei = new Ctl_ColorRadio();
            chkKaisyuOnly = new Ctl_ColorCheck();
            btnSearch = new Button();
            btnSankou = new Button();
            spd1 = new FarPoint.Win.Spread.FpSpread();
            spd1_Main = new FarPoint.Win.Spread.SheetView();

            SuspendLayout();
            pnl1.SuspendLayout();
            pnlJoken.SuspendLayout();

            pnlJoken.Name = "pnlJoken";
            pnlJoken.Dock = DockStyle.Top;
            pnlJoken.Size = new Size(792, 146);

            // 見出し
            foreach (var (lbl, cap, x, y) in new (Label, string, int, int)[] {
                (lblSimeYmd, "締切日", 8, 8), (lblSeqskCd, "請求先", 8, 34), (lblTokskBnr, "得意先分類", 400, 34),
                (lblJigyou, "事業所", 8, 60), (lblTanCd, "担当者", 260, 60), (lblNyukinGrpKbn, "入金ｸﾞﾙｰﾌﾟ", 560, 60),
                (lblTokskKbn, "区分１～５", 8, 86), (lblKakutei, "確定状態", 8, 112) })
            {
                lbl.Text = cap;
                lbl.BackColor = FK01.gcolorLabelBack;
                lbl.TextAlign = ContentAlignment.MiddleCenter;
                lbl.SetBounds(x, y, 90, 19);
                pnlJoken.Controls.Add(lbl);
            }
            lblSimeYmd.Name = "lblSimeYmd";
            lblSeqskCd.Name = "lblSeqskCd";
            lblTokskBnr.Name = "lblTokskBnr";
            lblJigyou.Name = "lblJigyou";
            lblTanCd.Name = "lblTanCd";
            lblNyukinGrpKbn.Name = "lblNyukinGrpKbn";
            lblTokskKbn.Name = "lblTokskKbn";
            lblKakutei.Name = "lblKakutei";

            // 締切日と締形式
            txtSimeYmd.Name = "txtSimeYmd";
            txtSimeYmd.orgMinValue = "0001/01/01";
            txtSimeYmd.orgMaxValue = "9999/12/31";
            txtSimeYmd.SetBounds(102, 8, 99, 19);
            txtSimeYmd.TabIndex = 0;
            pnlSimeType.Name = "pnlSimeType";
            pnlSimeType.SetBounds(220, 8, 170, 19);
            pnlSimeType.TabIndex = 1;
            radSimeType_Tuki.Name = "radSimeType_Tuki";
            radSimeType_Tuki.Text = "月締め";
            radSimeType_Tuki.Checked = true;
            radSimeType_Tuki.SetBounds(0, 0, 80, 19);
            radSimeType_Syu.Name = "radSimeType_Syu";
            radSimeType_Syu.Text = "週締め";
            radSimeType_Syu.SetBounds(84, 0, 80, 19);
            pnlSimeType.Controls.AddRange(new Control[] { radSimeType_Tuki, radSimeType_Syu });

            // 請求先の範囲と得意先分類１
            txtSeqskCd_Fr.Name = "txtSeqskCd_Fr";
            txtSeqskCd_Fr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Seqsk;
            txtSeqskCd_Fr.SetBounds(102, 34, 110, 19);
            txtSeqskCd_Fr.TabIndex = 2;
            lblSeqskKara.Name = "lblSeqskKara";
            lblSeqskKara.Text = "～";
            lblSeqskKara.SetBounds(216, 37, 20, 13);
            txtSeqskCd_To.Name = "txtSeqskCd_To";
            txtSeqskCd_To.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Seqsk;
            txtSeqskCd_To.SetBounds(240, 34, 110, 19);
            txtSeqskCd_To.TabIndex = 3;
            txtTokskBnr.Name = "txtTokskBnr";
            txtTokskBnr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskBnr1;
            txtTokskBnr.SetBounds(494, 34, 60, 19);
            txtTokskBnr.TabIndex = 4;

            // 事業所・担当者・入金グループ
            cboJigyou.Name = "cboJigyou";
            cboJigyou.SetBounds(102, 60, 150, 19);
            cboJigyou.TabIndex = 5;
            txtTanCd.Name = "txtTanCd";
            txtTanCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto;
            txtTanCd.orgLabelRm = lblTanRm;
            txtTanCd.SetBounds(354, 60, 55, 19);
            txtTanCd.TabIndex = 6;
            lblTanRm.Name = "lblTanRm";
            lblTanRm.SetBounds(412, 63, 140, 13);
            cboNyukinGrpKbn.Name = "cboNyukinGrpKbn";
            cboNyukinGrpKbn.SetBounds(654, 60, 80, 19);
            cboNyukinGrpKbn.TabIndex = 7;

            // 区分１～５
            int kx = 102, tab = 8;
            foreach (var t in new[] { txtTokskKbn1, txtTokskKbn2, txtTokskKbn3, txtTokskKbn4, txtTokskKbn5 })
            {
                t.SetBounds(kx, 86, 60, 19);
                t.TabIndex = tab++;
                t.ImeMode = ImeMode.Disable;
                kx += 66;
                pnlJoken.Controls.Add(t);
            }
            txtTokskKbn1.Name = "txtTokskKbn1";
            txtTokskKbn2.Name = "txtTokskKbn2";
            txtTokskKbn3.Name = "txtTokskKbn3";
            txtTokskKbn4.Name = "txtTokskKbn4";
            txtTokskKbn5.Name = "txtTokskKbn5";

            // 確定状態と回収のみ
            pnlKakutei.Name = "pnlKakutei";
            pnlKakutei.SetBounds(102, 112, 170, 19);
            pnlKakutei.TabIndex = 13;
            radMikakutei.Name = "radMikakutei";
            radMikakutei.Text = "未確定";
            radMikakutei.Checked = true;
            radMikakutei.SetBounds(0, 0, 80, 19);
            radKakutei.Name = "radKakutei";
            radKakutei.Text = "確定済";
            radKakutei.SetBounds(84, 0, 80, 19);
            pnlKakutei.Controls.AddRange(new Control[] { radMikakutei, radKakutei });
            chkKaisyuOnly.Name = "chkKaisyuOnly";
            chkKaisyuOnly.Text = "回収のみ";
            chkKaisyuOnly.SetBounds(280, 112, 100, 19);
            chkKaisyuOnly.TabIndex = 14;

            // ボタン
            btnSearch.Name = "btnSearch";
            btnSearch.Text = "検索";
            btnSearch.SetBounds(560, 108, 84, 26);
            btnSearch.TabIndex = 15;
            btnSankou.Name = "btnSankou";
            btnSankou.Text = "参考";
            btnSankou.Enabled = false;
            btnSankou.SetBounds(650, 108, 84, 26);
            btnSankou.TabIndex = 16;

            pnlJoken.Controls.AddRange(new Control[] { txtSimeYmd, pnlSimeType, txtSeqskCd_Fr, lblSeqskKara, txtSeqskCd_To, txtTokskBnr,
                cboJigyou, txtTanCd, lblTanRm, cboNyukinGrpKbn, pnlKakutei, chkKaisyuOnly, btnSearch, btnSankou });

            // 一覧
            spd1.Name = "spd1";
            spd1.Dock = DockStyle.Fill;
            spd1.TabIndex = 17;
            spd1.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { spd1_Main });
            spd1_Main.SheetName = "請求先";
            spd1_Main.RowCount = 0;
            spd1_Main.OperationMode = FarPoint.Win.Spread.OperationMode.SingleSelect;
            var cols = new (string, float)[] { ("請求先コード", 110f), ("請求先名１", 230f), ("請求先名２", 160f), ("前回締日", 90f),
                ("締処理日時", 140f), ("締後変更", 70f), ("入金ｸﾞﾙｰﾌﾟ", 80f), ("未承認", 60f) };
            spd1_Main.ColumnCount = cols.Length;
            for (int i = 0; i < cols.Length; i++)
            {
                spd1_Main.Columns[i].Label = cols[i].Item1;
                spd1_Main.Columns[i].Width = cols[i].Item2;
            }

            pnl1.Controls.Add(spd1);
            pnl1.Controls.Add(pnlJoken);

            // 部品のイベント
            radSimeType_Tuki.Click += radSimeType_Click;
            radSimeType_Syu.Click += radSimeType_Click;
            btnSearch.Click += btnSearch_Click;
            btnSankou.Click += btnSankou_Click;

            lblFrmTitle.Text = "請求締切処理";
            Name = "FRM_LU10_001";
            pnlJoken.ResumeLayout(false);
            pnl1.ResumeLayout(false);
            ResumeLayout(false);
        }
    }
}
