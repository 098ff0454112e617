/*
 * Builds the screen's controls inside pnl1: a report component wired to XlsxReport1_Error, a label
 * docked to the top, and a grid with one empty sheet filling the rest.
 */
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    // 画面の部品: 一覧 spdMaster、現在行の名称 lblCurrentName、帳票 XlsxReport1 (エラーは XlsxReport1_Error)
    public partial class FRM_M91_001
    {
        private System.ComponentModel.IContainer components;
        private AdvanceSoftware.VBReport8.CellReport XlsxReport1;
        private Label lblCurrentName;
        private FarPoint.Win.Spread.FpSpread spdMaster;
        private FarPoint.Win.Spread.SheetView spdMaster_Sheet1;

        public FRM_M91_001()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            XlsxReport1 = new AdvanceSoftware.VBReport8.CellReport(components);
            lblCurrentName = new Label();
            spdMaster = new FarPoint.Win.Spread.FpSpread();
            spdMaster_Sheet1 = new FarPoint.Win.Spread.SheetView();
            SuspendLayout();
            pnl1.SuspendLayout();

            XlsxReport1.Error += XlsxReport1_Error;

            lblCurrentName.Name = "lblCurrentName";
            lblCurrentName.Dock = DockStyle.Top;
            lblCurrentName.Size = new Size(792, 24);
            lblCurrentName.TextAlign = ContentAlignment.MiddleLeft;

            spdMaster.Name = "spdMaster";
            spdMaster.Dock = DockStyle.Fill;
            spdMaster.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { spdMaster_Sheet1 });
            spdMaster_Sheet1.SheetName = "Sheet1";
            spdMaster_Sheet1.RowCount = 0;

            pnl1.Controls.Add(spdMaster);
            pnl1.Controls.Add(lblCurrentName);

            lblFrmTitle.Text = "予算登録";
            Name = "FRM_M91_001";
            pnl1.ResumeLayout(false);
            ResumeLayout(false);
        }
    }
}
