/*
 * Creates the report component inside the components container and hooks its Error event before
 * setting the title and Name.
 */
namespace MiteRio
{
    // 画面の部品: 帳票 XlsxReport1 (エラーは XlsxReport1_Error)。ほかの部品はこの部の行が使わない
    public partial class FRM_LU03_001
    {
        private System.ComponentModel.IContainer components;
        private AdvanceSoftware.VBReport8.CellReport XlsxReport1;

        public FRM_LU03_001()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            XlsxReport1 = new AdvanceSoftware.VBReport8.CellReport(components);
            SuspendLayout();
            XlsxReport1.Error += XlsxReport1_Error;
            lblFrmTitle.Text = "見積明細表";
            Name = "FRM_LU03_001";
            ResumeLayout(false);
        }
    }
}
