using System.Diagnostics;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using AdvanceSoftware.VBReport8;

namespace MiteRio
{
    public partial class FRM_M91_001 : FRM_COM01_001
    {

        // Form 覆寫 Dispose 清除元件清單。
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components is object)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void XlsxReport1_Error(object sender, ReportErrorEventArgs e)
        {
            CellReport report = XlsxReport1;
            Com02.Com02_JudgeVBReportError(ref report, ref e);
            XlsxReport1 = report;
        }

        private void SetCurrentName(int PI_Row)
        {
            lblCurrentName.Text = spdMaster.ActiveSheet.Cells[PI_Row, 1].Text + " " + spdMaster.ActiveSheet.Cells[PI_Row, 2].Text;
        }
    }
}
