/*
 * Builds the quote-entry screen in code: a key panel, a header group of numbered one-row panels,
 * the detail spread with its right-click menu, and a bottom strip with a status label and totals,
 * then labels the function keys. Every row is laid out by Line.
 */
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    // 画面の部品: キー部 (pnlKey)、基本情報 (grpHd の pnlHd に一行ずつのパネル)、明細 (spd1)、説明と税計 (下部)
    public partial class FRM_D01_001
    {
        internal virtual GroupBox grpHd { get; set; }
        internal virtual FlowLayoutPanel pnlHd { get; set; }
        internal virtual Panel pnlHdLine_6 { get; set; }
        internal virtual Panel pnlHdLine_10 { get; set; }
        internal virtual Label lblBusyoNm_In_KeyPanel { get; set; }
        internal virtual Label lblGotantou_In_KeyPanel { get; set; }
        internal virtual Label lblMode { get; set; }
        internal virtual Panel pnlBd { get; set; }
        internal virtual Panel pnlBottom { get; set; }
        internal virtual FarPoint.Win.Spread.FpSpread spd1 { get; set; }
        internal virtual FarPoint.Win.Spread.SheetView spd1_Main { get; set; }
        internal virtual ContextMenuStrip cmsSpd { get; set; }
        internal virtual ToolStripMenuItem mnuRowIns { get; set; }
        internal virtual ToolStripMenuItem mnuMultiRowIns { get; set; }
        internal virtual ToolStripMenuItem mnuRowUp { get; set; }
        internal virtual ToolStripMenuItem mnuRowDown { get; set; }
        internal virtual ToolStripMenuItem mnuAllRowDel { get; set; }
        internal virtual ToolStripMenuItem mnuAnotherDenMeisaiCopy { get; set; }
        internal virtual Ctl_ColorRadio radMitState_Mit { get; set; }
        internal virtual Ctl_ColorRadio radMitState_Kari { get; set; }
        internal virtual Ctl_ColorRadio radMitState_Sicyu { get; set; }
        internal virtual Ctl_GcColorCombo cboApprove { get; set; }
        internal virtual Label lblKinSum { get; set; }

        /// <summary>
        /// Running x position used by Line, reset to 4 at each call.
        /// </summary>
        private int m_LineLeft;

        /// <summary>
        /// Docking starts from the last control added, so pnlKey takes the top, grpHd sits under
        /// it, pnlBottom takes the bottom and pnlBd fills the rest. keyLine1 is added after
        /// keyLine2 so that it ends up above it.
        /// </summary>
        private void InitializeComponent()
        {
            SuspendLayout();
            pnl1.SuspendLayout();
            lblFrmTitle.Text = "見積入力";
            Name = "FRM_D01_001";
            Text = "見積入力";
            KeyPreview = true;
            ClientSize = new Size(1000, 760);
            pnl1.Dock = DockStyle.Fill;
            pnl1.BringToFront();

            // キー部
            pnlKey = new Panel { Name = "pnlKey", Dock = DockStyle.Top, Height = 56 };
            txtMitNo = NewText("txtMitNo", 100, 9);
            txtMitNo.Format = "9";
            txtTokskCd = NewText("txtTokskCd", 100, 10);
            txtTokskNm1 = NewText("txtTokskNm1", 260, 60);
            txtTokskNm2 = NewText("txtTokskNm2", 260, 60);
            cboTaxProcFl = NewCombo("cboTaxProcFl", 130);
            lblJyuRelayFl = new Label { Name = "lblJyuRelayFl", Text = "受注済", Size = new Size(60, 21), TextAlign = ContentAlignment.MiddleCenter, BorderStyle = BorderStyle.FixedSingle, ForeColor = Color.Red, Visible = false };
            lblMode = new Label { Name = "lblMode", Size = new Size(70, 21), TextAlign = ContentAlignment.MiddleCenter, BorderStyle = BorderStyle.FixedSingle };
            lblBusyoNm_In_KeyPanel = new Label { Name = "lblBusyoNm_In_KeyPanel", Size = new Size(200, 21), TextAlign = ContentAlignment.MiddleLeft, Visible = false };
            lblGotantou_In_KeyPanel = new Label { Name = "lblGotantou_In_KeyPanel", Size = new Size(200, 21), TextAlign = ContentAlignment.MiddleLeft, Visible = false };
            var keyLine1 = Line(0, "見積No", txtMitNo, null, lblJyuRelayFl, "税処理区分", cboTaxProcFl, null, lblMode);
            var keyLine2 = Line(0, "得意先", txtTokskCd, null, txtTokskNm1, null, txtTokskNm2, null, lblBusyoNm_In_KeyPanel, null, lblGotantou_In_KeyPanel);
            keyLine1.Dock = DockStyle.Top;
            keyLine2.Dock = DockStyle.Top;
            pnlKey.Controls.Add(keyLine2);
            pnlKey.Controls.Add(keyLine1);

            // 基本情報
            txtDenYmd = new Ctl_GcColorDate { Name = "txtDenYmd", Size = new Size(100, 21) };
            pnlMitState = new Panel { Name = "pnlMitState", Size = new Size(190, 21) };
            radMitState_Mit = new Ctl_ColorRadio { Name = "radMitState_Mit", Text = "見積", Location = new Point(0, 0), Size = new Size(60, 21), Checked = true };
            radMitState_Kari = new Ctl_ColorRadio { Name = "radMitState_Kari", Text = "仮見積", Location = new Point(60, 0), Size = new Size(70, 21) };
            radMitState_Sicyu = new Ctl_ColorRadio { Name = "radMitState_Sicyu", Text = "失注", Location = new Point(130, 0), Size = new Size(60, 21) };
            pnlMitState.Controls.AddRange(new Control[] { radMitState_Mit, radMitState_Kari, radMitState_Sicyu });
            txtJyuKakudo = NewText("txtJyuKakudo", 60, 10);
            pnlApprove = new Panel { Name = "pnlApprove", Size = new Size(110, 21) };
            cboApprove = NewCombo("cboApprove", 100);
            cboApprove.AddList("申請中", (int)FKDef.genmApprovalFl.Request);
            cboApprove.AddList("差戻", (int)FKDef.genmApprovalFl.Back);
            cboApprove.AddList("承認", (int)FKDef.genmApprovalFl.EndApprove);
            pnlApprove.Controls.Add(cboApprove);
            txtTanCd = NewText("txtTanCd", 80, 10);
            txtNounyuCd = NewText("txtNounyuCd", 80, 10);
            txtNounyuNm1 = NewText("txtNounyuNm1", 260, 60);
            txtNounyuNm2 = NewText("txtNounyuNm2", 260, 60);
            txtPostNo = NewText("txtPostNo", 80, 10);
            txtAdr1 = NewText("txtAdr1", 260, 60);
            txtAdr2 = NewText("txtAdr2", 260, 60);
            txtTelNo = NewText("txtTelNo", 120, 20);
            txtFaxNo = NewText("txtFaxNo", 120, 20);
            txtNounyuGotantou = NewText("txtNounyuGotantou", 160, 40);
            txtAdr3 = NewText("txtAdr3", 260, 60);
            txtAdr4 = NewText("txtAdr4", 260, 60);
            btnShipVia = new Button { Name = "btnShipVia", Text = "Ship Via", Size = new Size(100, 24) };
            cboVesselNameTitle = NewCombo("cboVesselNameTitle", 120);
            cboVesselNameTitle.AddList("Vessel Name", 0);
            cboVesselNameTitle.AddList("Tracking Number", 1);
            btnVessel = new Button { Name = "btnVessel", Text = "船名等", Size = new Size(80, 21) };
            txtBusyoCd = NewText("txtBusyoCd", 80, 10);
            txtBusyoNm = NewText("txtBusyoNm", 200, 40);
            txtGotantou = NewText("txtGotantou", 160, 40);
            txtKenmei = NewText("txtKenmei", 400, 60);
            txtNounyuKigenCd = NewText("txtNounyuKigenCd", 50, 4);
            txtNounyuKigenNm = NewText("txtNounyuKigenNm", 200, 40);
            txtTorihikiCd = NewText("txtTorihikiCd", 50, 4);
            txtTorihikiNm = NewText("txtTorihikiNm", 200, 40);
            cboTuka = NewCombo("cboTuka", 80);
            txtRate = new Ctl_GcColorNum { Name = "txtRate", Size = new Size(100, 21) };
            txtRate.SetInputFields(6, 4, "#,##0");
            txtRate.SetDisplayFields(4, ",");
            txtNounyuBasyoCd = NewText("txtNounyuBasyoCd", 50, 4);
            txtNounyuBasyoNm = NewText("txtNounyuBasyoNm", 200, 40);
            txtYukoKigenCd = NewText("txtYukoKigenCd", 50, 4);
            txtYukoKigenNm = NewText("txtYukoKigenNm", 200, 40);
            txtTekiCd = NewText("txtTekiCd", 50, 4);
            txtTekiNm1 = NewText("txtTekiNm1", 260, 60);
            txtTekiNm2 = NewText("txtTekiNm2", 260, 60);
            btnMemo = new Button { Name = "btnMemo", Text = "メモ", Size = new Size(60, 21) };

            pnlHd = new FlowLayoutPanel { Name = "pnlHd", Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, WrapContents = false };
            pnlHdLine_6 = Line(6, "住所３・４", txtAdr3, null, txtAdr4, null, btnShipVia, null, cboVesselNameTitle, null, btnVessel);
            pnlHdLine_10 = Line(10, "通貨", cboTuka, "レート", txtRate);
            pnlHd.Controls.AddRange(new Control[] {
                Line(1, "見積日", txtDenYmd, "状況", pnlMitState, "受注確度", txtJyuKakudo, "承認", pnlApprove),
                Line(2, "担当者", txtTanCd),
                Line(3, "納入先", txtNounyuCd, null, txtNounyuNm1, null, txtNounyuNm2),
                Line(4, "〒", txtPostNo, "住所１・２", txtAdr1, null, txtAdr2),
                Line(5, "TEL", txtTelNo, "FAX", txtFaxNo, "ご担当者", txtNounyuGotantou),
                pnlHdLine_6,
                Line(7, "部署", txtBusyoCd, null, txtBusyoNm, "先方担当者", txtGotantou),
                Line(8, "件名", txtKenmei),
                Line(9, "納入期限", txtNounyuKigenCd, null, txtNounyuKigenNm, "取引方法", txtTorihikiCd, null, txtTorihikiNm),
                pnlHdLine_10,
                Line(11, "納入場所", txtNounyuBasyoCd, null, txtNounyuBasyoNm, "有効期限", txtYukoKigenCd, null, txtYukoKigenNm),
                Line(12, "摘要", txtTekiCd, null, txtTekiNm1, null, txtTekiNm2, null, btnMemo) });
            grpHd = new GroupBox { Name = "grpHd", Text = "基本情報", Dock = DockStyle.Top, Height = 300 };
            grpHd.Controls.Add(pnlHd);

            // 明細
            spd1 = new FarPoint.Win.Spread.FpSpread { Name = "spd1" };
            spd1_Main = new FarPoint.Win.Spread.SheetView { SheetName = "明細" };
            spd1.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { spd1_Main });
            cmsSpd = new ContextMenuStrip { Name = "cmsSpd" };
            mnuRowIns = new ToolStripMenuItem { Name = "mnuRowIns", Text = "行挿入" };
            mnuMultiRowIns = new ToolStripMenuItem { Name = "mnuMultiRowIns", Text = "何行でも行挿入" };
            mnuRowUp = new ToolStripMenuItem { Name = "mnuRowUp", Text = "上へ移動" };
            mnuRowDown = new ToolStripMenuItem { Name = "mnuRowDown", Text = "下へ移動" };
            mnuAllRowDel = new ToolStripMenuItem { Name = "mnuAllRowDel", Text = "全明細行削除" };
            mnuAnotherDenMeisaiCopy = new ToolStripMenuItem { Name = "mnuAnotherDenMeisaiCopy", Text = "他の明細行をコピー" };
            cmsSpd.Items.AddRange(new ToolStripItem[] { mnuRowIns, mnuMultiRowIns, mnuRowUp, mnuRowDown, mnuAllRowDel, mnuAnotherDenMeisaiCopy });
            spd1.ContextMenuStrip = cmsSpd;
            pnlBd = new Panel { Name = "pnlBd", Dock = DockStyle.Fill };
            pnlBd.Controls.Add(spd1);

            // 下部: 説明、金額計、内/外税計、即時発行
            txtZeiSum = new Ctl_GcColorNum { Name = "txtZeiSum", Size = new Size(120, 21) };
            txtZeiSum.SetInputFields(12, 0, "#,##0");
            txtZeiSum.SetDisplayFields(0, ",");
            chkSokuden_Mit = new Ctl_ColorCheck { Name = "chkSokuden_Mit", Text = "即時発行", Size = new Size(90, 21) };
            lblSetumei = new Label { Name = "lblSetumei", Dock = DockStyle.Bottom, Height = 21, TextAlign = ContentAlignment.MiddleLeft, BorderStyle = BorderStyle.FixedSingle };
            lblKinSum = new Label { Name = "lblKinSum", Size = new Size(120, 21), TextAlign = ContentAlignment.MiddleRight, BorderStyle = BorderStyle.FixedSingle };
            var zeiLine = Line(0, "金額計", lblKinSum, "内/外税計", txtZeiSum, null, chkSokuden_Mit);
            zeiLine.Dock = DockStyle.Top;
            pnlBottom = new Panel { Name = "pnlBottom", Dock = DockStyle.Bottom, Height = 46 };
            pnlBottom.Controls.Add(zeiLine);
            pnlBottom.Controls.Add(lblSetumei);

            pnl1.Controls.Add(pnlBd);
            pnl1.Controls.Add(pnlBottom);
            pnl1.Controls.Add(grpHd);
            pnl1.Controls.Add(pnlKey);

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
            // Rows numbered above zero are named pnlHdLine_N, and rows passing 0 get an empty
            // name.
            var pnl = new Panel { Name = PI_No > 0 ? "pnlHdLine_" + PI_No : "", Size = new Size(960, C_HD_PANEL_HEIGHT + 4), Margin = new Padding(0) };
            m_LineLeft = 4;
            for (int i = 0; i < PI_Items.Length; i += 2)
            {
                // Items come in caption and control pairs, and a null caption adds no label.
                // Captions over four characters get an 86-pixel label, others 66.
                if (PI_Items[i] is string cap)
                {
                    var lbl = new Label { Text = cap, AutoSize = false, Size = new Size(cap.Length > 4 ? 86 : 66, C_HD_PANEL_HEIGHT), TextAlign = ContentAlignment.MiddleLeft, Location = new Point(m_LineLeft, 1) };
                    pnl.Controls.Add(lbl);
                    m_LineLeft += lbl.Width;
                }
                // Line(2, 担当者, txtTanCd) puts the label at x 4, the 80-pixel box at x 70, and
                // leaves m_LineLeft at 156 after the 6-pixel gap.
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
