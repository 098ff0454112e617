/*
 * Builds the purchase entry screen. A key panel holds the number, supplier, tax-processing and
 * cash/credit fields, and sits above a read-only nine-column detail grid, both placed in pnl1. It
 * also relabels the F5–F12 buttons and hides F10 and F11.
 */
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    // 画面の部品 (キー部: 伝票No・発注No・受注No・仕入先・税処理区分・現掛区分、明細の一覧)
    public partial class FRM_D31_001
    {
        private Panel pnlKey;
        private Label lblMode;
        private Label lblDenNo;
        private Ctl_GcColorText txtDenNo;
        private Label lblHtuNo;
        private Ctl_GcColorText txtHtuNo;
        private Label lblJyuNo;
        private Ctl_GcColorText txtJyuNo;
        private Label lblSirskCd;
        private Ctl_GcColorText txtSirskCd;
        private Ctl_GcColorText txtSirskNm1;
        private Ctl_GcColorText txtSirskNm2;
        private Label lblTaxProcFl;
        private Ctl_GcColorCombo cboTaxProcFl;
        private Label lblGenkakeFl;
        private Panel pnlGenkakeFl;
        private Ctl_ColorRadio radGenkakeFl_Kake;
        private Ctl_ColorRadio radGenkakeFl_Cash;
        private Ctl_ColorRadio radGenkakeFl_Mae;
        private Label lblDenYmd;
        private Label lblDenYmdVal;
        /// <summary>
        /// The grid is only a display. Its sheet is read-only, and columns 4 and 6–8 (quantity,
        /// unit price, amount, tax) are right-aligned.
        /// </summary>
        private FarPoint.Win.Spread.FpSpread spd1;
        private FarPoint.Win.Spread.SheetView spd1_Sheet1;

        private void InitializeComponent()
        {
            pnlKey = new Panel();
            lblMode = new Label();
            lblDenNo = new Label();
            txtDenNo = new Ctl_GcColorText();
            lblHtuNo = new Label();
            txtHtuNo = new Ctl_GcColorText();
            lblJyuNo = new Label();
            txtJyuNo = new Ctl_GcColorText();
            lblSirskCd = new Label();
            txtSirskCd = new Ctl_GcColorText();
            txtSirskNm1 = new Ctl_GcColorText();
            txtSirskNm2 = new Ctl_GcColorText();
            lblTaxProcFl = new Label();
            cboTaxProcFl = new Ctl_GcColorCombo();
            lblGenkakeFl = new Label();
            pnlGenkakeFl = new Panel();
            radGenkakeFl_Kake = new Ctl_ColorRadio();
            radGenkakeFl_Cash = new Ctl_ColorRadio();
            radGenkakeFl_Mae = new Ctl_ColorRadio();
            lblDenYmd = new Label();
            lblDenYmdVal = new Label();
            spd1 = new FarPoint.Win.Spread.FpSpread();
            spd1_Sheet1 = new FarPoint.Win.Spread.SheetView();

            SuspendLayout();
            pnl1.SuspendLayout();

            lblFrmTitle.Text = "仕入入力";

            Label[] lbls = { lblDenNo, lblHtuNo, lblJyuNo, lblSirskCd, lblTaxProcFl, lblGenkakeFl, lblDenYmd };
            string[] caps = { "伝票No", "発注No", "受注No", "仕入先", "税処理区分", "現掛区分", "伝票日付" };
            for (int i = 0; i < lbls.Length; i++)
            {
                lbls[i].Text = caps[i];
                lbls[i].TextAlign = ContentAlignment.MiddleLeft;
                lbls[i].Size = new Size(80, 22);
                lbls[i].Name = "lbl" + i;
            }

            // キー部
            pnlKey.Name = "pnlKey";
            pnlKey.Location = new Point(8, 4);
            pnlKey.Size = new Size(776, 118);
            lblMode.Name = "lblMode";
            lblMode.Location = new Point(680, 4);
            lblMode.Size = new Size(90, 22);
            lblMode.TextAlign = ContentAlignment.MiddleCenter;
            lblMode.BorderStyle = BorderStyle.FixedSingle;

            lblDenNo.Location = new Point(4, 4);
            txtDenNo.Name = "txtDenNo";
            txtDenNo.Location = new Point(88, 4);
            txtDenNo.Size = new Size(100, 22);
            txtDenNo.MaxLength = 9;
            txtDenNo.Format = "9";
            txtDenNo.TabIndex = 0;

            lblHtuNo.Location = new Point(200, 4);
            txtHtuNo.Name = "txtHtuNo";
            txtHtuNo.Location = new Point(284, 4);
            txtHtuNo.Size = new Size(100, 22);
            txtHtuNo.MaxLength = 9;
            txtHtuNo.Format = "9";
            txtHtuNo.TabIndex = 1;

            lblJyuNo.Location = new Point(396, 4);
            txtJyuNo.Name = "txtJyuNo";
            txtJyuNo.Location = new Point(480, 4);
            txtJyuNo.Size = new Size(100, 22);
            txtJyuNo.MaxLength = 9;
            txtJyuNo.Format = "9";
            txtJyuNo.TabIndex = 2;

            lblSirskCd.Location = new Point(4, 32);
            txtSirskCd.Name = "txtSirskCd";
            txtSirskCd.Location = new Point(88, 32);
            txtSirskCd.Size = new Size(100, 22);
            txtSirskCd.MaxLength = 10;
            txtSirskCd.TabIndex = 3;
            txtSirskNm1.Name = "txtSirskNm1";
            txtSirskNm1.Location = new Point(196, 32);
            txtSirskNm1.Size = new Size(280, 22);
            txtSirskNm1.ReadOnly = true;
            txtSirskNm1.TabStop = false;
            txtSirskNm2.Name = "txtSirskNm2";
            txtSirskNm2.Location = new Point(484, 32);
            txtSirskNm2.Size = new Size(280, 22);
            txtSirskNm2.ReadOnly = true;
            txtSirskNm2.TabStop = false;

            lblTaxProcFl.Location = new Point(4, 60);
            cboTaxProcFl.Name = "cboTaxProcFl";
            cboTaxProcFl.Location = new Point(88, 60);
            cboTaxProcFl.Size = new Size(140, 22);
            cboTaxProcFl.DropDownStyle = ComboBoxStyle.DropDownList;
            cboTaxProcFl.TabIndex = 4;

            lblGenkakeFl.Location = new Point(240, 60);
            pnlGenkakeFl.Name = "pnlGenkakeFl";
            pnlGenkakeFl.Location = new Point(324, 60);
            pnlGenkakeFl.Size = new Size(220, 22);
            pnlGenkakeFl.TabIndex = 5;
            radGenkakeFl_Kake.Name = "radGenkakeFl_Kake";
            radGenkakeFl_Kake.Text = "掛";
            radGenkakeFl_Kake.Location = new Point(0, 0);
            radGenkakeFl_Kake.Size = new Size(60, 22);
            radGenkakeFl_Cash.Name = "radGenkakeFl_Cash";
            radGenkakeFl_Cash.Text = "現金";
            radGenkakeFl_Cash.Location = new Point(64, 0);
            radGenkakeFl_Cash.Size = new Size(70, 22);
            radGenkakeFl_Mae.Name = "radGenkakeFl_Mae";
            radGenkakeFl_Mae.Text = "前払";
            radGenkakeFl_Mae.Location = new Point(138, 0);
            radGenkakeFl_Mae.Size = new Size(70, 22);
            pnlGenkakeFl.Controls.AddRange(new Control[] { radGenkakeFl_Kake, radGenkakeFl_Cash, radGenkakeFl_Mae });

            lblDenYmd.Location = new Point(4, 88);
            lblDenYmdVal.Name = "lblDenYmdVal";
            lblDenYmdVal.Location = new Point(88, 88);
            lblDenYmdVal.Size = new Size(100, 22);
            lblDenYmdVal.TextAlign = ContentAlignment.MiddleLeft;
            lblDenYmdVal.BorderStyle = BorderStyle.FixedSingle;

            pnlKey.Controls.AddRange(new Control[] { lblMode, lblDenNo, txtDenNo, lblHtuNo, txtHtuNo, lblJyuNo, txtJyuNo,
                lblSirskCd, txtSirskCd, txtSirskNm1, txtSirskNm2, lblTaxProcFl, cboTaxProcFl, lblGenkakeFl, pnlGenkakeFl,
                lblDenYmd, lblDenYmdVal });

            // 明細 (表示のみ)
            spd1.Name = "spd1";
            spd1.Location = new Point(8, 128);
            spd1.Size = new Size(776, 354);
            spd1.TabStop = false;
            spd1.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { spd1_Sheet1 });
            spd1_Sheet1.SheetName = "Sheet1";
            spd1_Sheet1.RowCount = 0;
            spd1_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly;
            string[] cols = { "行", "伝区", "商品コード", "品名", "数量", "単位", "単価", "金額", "消費税" };
            int[] widths = { 36, 48, 100, 220, 70, 48, 80, 90, 70 };
            spd1_Sheet1.ColumnCount = cols.Length;
            for (int i = 0; i < cols.Length; i++)
            {
                spd1_Sheet1.ColumnHeader.Cells[0, i].Value = cols[i];
                spd1_Sheet1.Columns[i].Width = widths[i];
                if (i == 4 || i >= 6) spd1_Sheet1.Columns[i].HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            }

            pnl1.Controls.Add(pnlKey);
            pnl1.Controls.Add(spd1);

            btnF5.Text = "更新";
            btnF6.Text = "取消";
            btnF7.Text = "新規";
            btnF8.Text = "修正";
            btnF9.Text = "削除";
            btnF10.Visible = false;
            btnF11.Visible = false;
            btnF12.Text = "終了";
            lblF10.Visible = false;
            lblF11.Visible = false;

            Name = "FRM_D31_001";
            Text = "仕入入力";
            KeyPreview = true;

            pnl1.ResumeLayout(false);
            ResumeLayout(false);
        }
    }
}
