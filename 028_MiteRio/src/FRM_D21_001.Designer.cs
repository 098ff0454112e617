using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    // 画面の部品: キー部 (pnlKey)、基本情報 (grpHd の pnlHd に一行ずつのパネル)、明細 (spd1)、説明と合計 (下部)
    public partial class FRM_D21_001
    {
        private const int C_HD_LINE_HEIGHT = 23;

        internal virtual Panel pnlKey { get; set; }
        internal virtual Ctl_GcColorText txtHtuNo { get; set; }
        internal virtual Ctl_GcColorText txtJyuNo { get; set; }
        internal virtual Ctl_GcColorText txtPrdNo { get; set; }
        internal virtual Ctl_GcColorText txtSirskCd { get; set; }
        internal virtual Ctl_GcColorText txtSirskNm1 { get; set; }
        internal virtual Ctl_GcColorText txtSirskNm2 { get; set; }
        internal virtual Ctl_GcColorCombo cboTaxProcFl { get; set; }
        internal virtual Label lblMode { get; set; }

        internal virtual GroupBox grpHd { get; set; }
        internal virtual FlowLayoutPanel pnlHd { get; set; }
        internal virtual Ctl_GcColorDate txtDenYmd { get; set; }
        internal virtual Ctl_GcColorDate txtNoukiYmd { get; set; }
        internal virtual Panel pnlHtuState { get; set; }
        internal virtual Ctl_ColorRadio radHtuState_Mit { get; set; }
        internal virtual Ctl_ColorRadio radHtuState_Hattyu { get; set; }
        internal virtual Ctl_ColorRadio radHtuState_Sicyu { get; set; }
        internal virtual Panel pnlApprove { get; set; }
        internal virtual Ctl_GcColorCombo cboApprove { get; set; }
        internal virtual Ctl_GcColorText txtTanCd { get; set; }
        internal virtual Label lblTanNm { get; set; }
        internal virtual Ctl_GcColorText txtGotantou { get; set; }
        internal virtual Panel pnlGenkakeFl { get; set; }
        internal virtual Ctl_ColorRadio radGenkakeFl_Kake { get; set; }
        internal virtual Ctl_ColorRadio radGenkakeFl_Cash { get; set; }
        internal virtual Ctl_ColorRadio radGenkakeFl_Mae { get; set; }
        internal virtual Ctl_GcColorText txtChokusoCd { get; set; }
        internal virtual Ctl_GcColorText txtChokusoNm1 { get; set; }
        internal virtual Ctl_GcColorText txtChokusoNm2 { get; set; }
        internal virtual Ctl_GcColorText txtPostNo { get; set; }
        internal virtual Ctl_GcColorText txtAdr1 { get; set; }
        internal virtual Ctl_GcColorText txtAdr2 { get; set; }
        internal virtual Ctl_GcColorText txtAdr3 { get; set; }
        internal virtual Ctl_GcColorText txtAdr4 { get; set; }
        internal virtual Ctl_GcColorText txtTelNo { get; set; }
        internal virtual Ctl_GcColorText txtFaxNo { get; set; }
        internal virtual Ctl_GcColorText txtTikuCd { get; set; }
        internal virtual Ctl_GcColorText txtKenmei { get; set; }
        internal virtual Button btnShipVia { get; set; }
        internal virtual Ctl_GcColorCombo cboTuka { get; set; }
        internal virtual Ctl_GcColorNum txtRate { get; set; }
        internal virtual Ctl_GcColorText txtTekiCd { get; set; }
        internal virtual Ctl_GcColorText txtTekiNm1 { get; set; }
        internal virtual Ctl_GcColorText txtTekiNm2 { get; set; }
        internal virtual Button btnMemo { get; set; }
        internal virtual Button btnJyuGenka { get; set; }

        internal virtual Panel pnlBd { get; set; }
        internal virtual FarPoint.Win.Spread.FpSpread spd1 { get; set; }
        internal virtual FarPoint.Win.Spread.SheetView spd1_Main { get; set; }
        internal virtual ContextMenuStrip cmsSpd { get; set; }
        internal virtual ToolStripMenuItem mnuRowIns { get; set; }
        internal virtual ToolStripMenuItem mnuMultiRowIns { get; set; }
        internal virtual ToolStripMenuItem mnuRowUp { get; set; }
        internal virtual ToolStripMenuItem mnuRowDown { get; set; }
        internal virtual ToolStripMenuItem mnuAllRowDel { get; set; }
        internal virtual ToolStripMenuItem mnuAnotherDenMeisaiCopy { get; set; }

        internal virtual Panel pnlBottom { get; set; }
        internal virtual Label lblSetumei { get; set; }
        internal virtual Label lblKinSum { get; set; }
        internal virtual Ctl_GcColorNum txtZeiSum { get; set; }
        internal virtual Label lblGokei { get; set; }

        private int m_LineLeft;

        private void InitializeComponent()
        {
            SuspendLayout();
            pnl1.SuspendLayout();
            lblFrmTitle.Text = "発注入力";
            Name = "FRM_D21_001";
            Text = "発注入力";
            KeyPreview = true;
            ClientSize = new Size(1100, 780);
            pnl1.Dock = DockStyle.Fill;
            pnl1.BringToFront();

            // キー部
            pnlKey = new Panel { Name = "pnlKey", Dock = DockStyle.Top, Height = 56 };
            txtHtuNo = NewText("txtHtuNo", 100, 9);
            txtHtuNo.Format = "9";
            txtJyuNo = NewText("txtJyuNo", 100, 9);
            txtJyuNo.Format = "9";
            txtPrdNo = NewText("txtPrdNo", 100, 9);
            txtPrdNo.Format = "9";
            txtSirskCd = NewText("txtSirskCd", 100, 10);
            txtSirskNm1 = NewText("txtSirskNm1", 260, 60);
            txtSirskNm2 = NewText("txtSirskNm2", 260, 60);
            cboTaxProcFl = NewCombo("cboTaxProcFl", 130);
            lblMode = new Label { Name = "lblMode", Size = new Size(70, 21), TextAlign = ContentAlignment.MiddleCenter, BorderStyle = BorderStyle.FixedSingle };
            var keyLine1 = Line(0, "発注No", txtHtuNo, "受注No", txtJyuNo, "生産No", txtPrdNo, "税処理区分", cboTaxProcFl, null, lblMode);
            var keyLine2 = Line(0, "仕入先", txtSirskCd, null, txtSirskNm1, null, txtSirskNm2);
            keyLine1.Dock = DockStyle.Top;
            keyLine2.Dock = DockStyle.Top;
            keyLine1.TabIndex = 0;
            keyLine2.TabIndex = 1;
            pnlKey.Controls.Add(keyLine2);
            pnlKey.Controls.Add(keyLine1);

            // 基本情報
            txtDenYmd = new Ctl_GcColorDate { Name = "txtDenYmd", Size = new Size(100, 21) };
            txtNoukiYmd = new Ctl_GcColorDate { Name = "txtNoukiYmd", Size = new Size(100, 21) };
            pnlHtuState = new Panel { Name = "pnlHtuState", Size = new Size(190, 21) };
            radHtuState_Mit = new Ctl_ColorRadio { Name = "radHtuState_Mit", Text = "見積", Location = new Point(0, 0), Size = new Size(60, 21) };
            radHtuState_Hattyu = new Ctl_ColorRadio { Name = "radHtuState_Hattyu", Text = "発注", Location = new Point(60, 0), Size = new Size(60, 21), Checked = true };
            radHtuState_Sicyu = new Ctl_ColorRadio { Name = "radHtuState_Sicyu", Text = "失注", Location = new Point(120, 0), Size = new Size(60, 21) };
            pnlHtuState.Controls.AddRange(new Control[] { radHtuState_Mit, radHtuState_Hattyu, radHtuState_Sicyu });
            pnlApprove = new Panel { Name = "pnlApprove", Size = new Size(110, 21) };
            cboApprove = NewCombo("cboApprove", 100);
            cboApprove.AddList("申請中", (int)FKDef.genmApprovalFl.Request);
            cboApprove.AddList("差戻", (int)FKDef.genmApprovalFl.Back);
            cboApprove.AddList("承認", (int)FKDef.genmApprovalFl.EndApprove);
            pnlApprove.Controls.Add(cboApprove);
            txtTanCd = NewText("txtTanCd", 80, 10);
            lblTanNm = new Label { Name = "lblTanNm", Size = new Size(120, 21), TextAlign = ContentAlignment.MiddleLeft };
            txtGotantou = NewText("txtGotantou", 160, 40);
            pnlGenkakeFl = new Panel { Name = "pnlGenkakeFl", Size = new Size(190, 21) };
            radGenkakeFl_Kake = new Ctl_ColorRadio { Name = "radGenkakeFl_Kake", Text = "掛", Location = new Point(0, 0), Size = new Size(50, 21), Checked = true };
            radGenkakeFl_Cash = new Ctl_ColorRadio { Name = "radGenkakeFl_Cash", Text = "現金", Location = new Point(50, 0), Size = new Size(60, 21) };
            radGenkakeFl_Mae = new Ctl_ColorRadio { Name = "radGenkakeFl_Mae", Text = "前払", Location = new Point(110, 0), Size = new Size(60, 21) };
            pnlGenkakeFl.Controls.AddRange(new Control[] { radGenkakeFl_Kake, radGenkakeFl_Cash, radGenkakeFl_Mae });
            txtChokusoCd = NewText("txtChokusoCd", 80, 10);
            txtChokusoNm1 = NewText("txtChokusoNm1", 260, 60);
            txtChokusoNm2 = NewText("txtChokusoNm2", 260, 60);
            txtPostNo = NewText("txtPostNo", 80, 10);
            txtAdr1 = NewText("txtAdr1", 260, 60);
            txtAdr2 = NewText("txtAdr2", 260, 60);
            txtAdr3 = NewText("txtAdr3", 260, 60);
            txtAdr4 = NewText("txtAdr4", 260, 60);
            txtTelNo = NewText("txtTelNo", 120, 20);
            txtFaxNo = NewText("txtFaxNo", 120, 20);
            txtTikuCd = NewText("txtTikuCd", 60, 10);
            txtKenmei = NewText("txtKenmei", 400, 60);
            btnShipVia = new Button { Name = "btnShipVia", Text = "Ship Via", Size = new Size(90, 22) };
            cboTuka = NewCombo("cboTuka", 80);
            txtRate = new Ctl_GcColorNum { Name = "txtRate", Size = new Size(100, 21) };
            txtRate.SetInputFields(6, 4, "#,##0");
            txtRate.SetDisplayFields(4, ",");
            txtTekiCd = NewText("txtTekiCd", 50, 4);
            txtTekiNm1 = NewText("txtTekiNm1", 260, 60);
            txtTekiNm2 = NewText("txtTekiNm2", 260, 60);
            btnMemo = new Button { Name = "btnMemo", Text = "メモ", Size = new Size(60, 22) };
            btnJyuGenka = new Button { Name = "btnJyuGenka", Text = "受注原価を反映", Size = new Size(120, 22) };

            pnlHd = new FlowLayoutPanel { Name = "pnlHd", Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, WrapContents = false };
            pnlHd.Controls.AddRange(new Control[] {
                Line(1, "発注日", txtDenYmd, "納入期日", txtNoukiYmd, "状況", pnlHtuState, "承認", pnlApprove),
                Line(2, "担当者", txtTanCd, null, lblTanNm, "先方担当者", txtGotantou, "現掛区分", pnlGenkakeFl),
                Line(3, "直送先", txtChokusoCd, null, txtChokusoNm1, null, txtChokusoNm2),
                Line(4, "〒", txtPostNo, "住所１・２", txtAdr1, null, txtAdr2),
                Line(5, "住所３・４", txtAdr3, null, txtAdr4),
                Line(6, "TEL", txtTelNo, "FAX", txtFaxNo, "地区", txtTikuCd),
                Line(7, "件名", txtKenmei, null, btnShipVia, "通貨", cboTuka, "レート", txtRate),
                Line(8, "摘要", txtTekiCd, null, txtTekiNm1, null, txtTekiNm2, null, btnMemo, null, btnJyuGenka) });
            grpHd = new GroupBox { Name = "grpHd", Text = "基本情報", Dock = DockStyle.Top, Height = 8 * (C_HD_LINE_HEIGHT + 4) + 22 };
            grpHd.Controls.Add(pnlHd);

            // 明細
            spd1 = new FarPoint.Win.Spread.FpSpread { Name = "spd1", Dock = DockStyle.Fill };
            spd1_Main = new FarPoint.Win.Spread.SheetView { SheetName = "明細" };
            spd1.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { spd1_Main });
            cmsSpd = new ContextMenuStrip { Name = "cmsSpd" };
            mnuRowIns = new ToolStripMenuItem { Name = "mnuRowIns", Text = "行の挿入 (Ctrl+I)" };
            mnuMultiRowIns = new ToolStripMenuItem { Name = "mnuMultiRowIns", Text = "複数行の挿入 (Ctrl+A)" };
            mnuRowUp = new ToolStripMenuItem { Name = "mnuRowUp", Text = "行を上に移動 (Ctrl+U)" };
            mnuRowDown = new ToolStripMenuItem { Name = "mnuRowDown", Text = "行を下に移動 (Ctrl+D)" };
            mnuAllRowDel = new ToolStripMenuItem { Name = "mnuAllRowDel", Text = "全行削除チェックON (Ctrl+L)" };
            mnuAnotherDenMeisaiCopy = new ToolStripMenuItem { Name = "mnuAnotherDenMeisaiCopy", Text = "他伝票から明細コピー (Ctrl+W)" };
            cmsSpd.Items.AddRange(new ToolStripItem[] { mnuRowIns, mnuMultiRowIns, mnuRowUp, mnuRowDown, mnuAllRowDel, mnuAnotherDenMeisaiCopy });
            spd1.ContextMenuStrip = cmsSpd;
            pnlBd = new Panel { Name = "pnlBd", Dock = DockStyle.Fill };
            pnlBd.Controls.Add(spd1);

            // 下部: 説明、金額計、内/外税計、合計
            lblKinSum = new Label { Name = "lblKinSum", Size = new Size(120, 21), TextAlign = ContentAlignment.MiddleRight, BorderStyle = BorderStyle.FixedSingle };
            txtZeiSum = new Ctl_GcColorNum { Name = "txtZeiSum", Size = new Size(120, 21) };
            txtZeiSum.SetInputFields(12, 0, "#,##0");
            txtZeiSum.SetDisplayFields(0, ",");
            lblGokei = new Label { Name = "lblGokei", Size = new Size(120, 21), TextAlign = ContentAlignment.MiddleRight, BorderStyle = BorderStyle.FixedSingle };
            lblSetumei = new Label { Name = "lblSetumei", Dock = DockStyle.Bottom, Height = 21, TextAlign = ContentAlignment.MiddleLeft, BorderStyle = BorderStyle.FixedSingle };
            var sumLine = Line(0, "金額計", lblKinSum, "内/外税計", txtZeiSum, "合計", lblGokei);
            sumLine.Dock = DockStyle.Top;
            pnlBottom = new Panel { Name = "pnlBottom", Dock = DockStyle.Bottom, Height = 48 };
            pnlBottom.Controls.Add(sumLine);
            pnlBottom.Controls.Add(lblSetumei);

            pnl1.Controls.Add(pnlBd);
            pnl1.Controls.Add(pnlBottom);
            pnl1.Controls.Add(grpHd);
            pnl1.Controls.Add(pnlKey);
            pnlKey.TabIndex = 0;
            grpHd.TabIndex = 1;
            pnlBd.TabIndex = 2;
            pnlBottom.TabIndex = 3;

            btnF5.Text = "更新";
            btnF6.Text = "取消";
            btnF7.Text = "新規";
            btnF8.Text = "修正";
            btnF9.Text = "削除";
            btnF10.Text = "複写";
            btnF11.Text = "明細拡大";
            btnF12.Text = "終了";

            pnl1.ResumeLayout(false);
            ResumeLayout(false);
        }

        private static Ctl_GcColorText NewText(string PI_Name, int PI_Width, int PI_MaxLength)
        {
            return new Ctl_GcColorText { Name = PI_Name, Size = new Size(PI_Width, 21), MaxLength = PI_MaxLength };
        }

        private static Ctl_GcColorCombo NewCombo(string PI_Name, int PI_Width)
        {
            return new Ctl_GcColorCombo { Name = PI_Name, Size = new Size(PI_Width, 21), DropDownStyle = ComboBoxStyle.DropDownList };
        }

        /// <summary>一行のパネル: 見出し (null は見出しなし) と部品を左から並べる</summary>
        private Panel Line(int PI_No, params object[] PI_Items)
        {
            var pnl = new Panel { Name = PI_No > 0 ? "pnlHdLine_" + PI_No : "", Size = new Size(1060, C_HD_LINE_HEIGHT + 4), Margin = new Padding(0) };
            m_LineLeft = 4;
            for (int i = 0; i < PI_Items.Length; i += 2)
            {
                if (PI_Items[i] is string cap)
                {
                    var lbl = new Label { Text = cap, AutoSize = false, Size = new Size(cap.Length > 4 ? 86 : 66, C_HD_LINE_HEIGHT), TextAlign = ContentAlignment.MiddleLeft, Location = new Point(m_LineLeft, 1) };
                    pnl.Controls.Add(lbl);
                    m_LineLeft += lbl.Width;
                }
                if (i + 1 < PI_Items.Length && PI_Items[i + 1] is Control ctl)
                {
                    ctl.Location = new Point(m_LineLeft, 1);
                    pnl.Controls.Add(ctl);
                    m_LineLeft += ctl.Width + 6;
                }
            }
            return pnl;
        }
    }
}
