/*
 * Forwards error events from XlsxReport1 to a shared routine that judges the report error.
 */
using System;

namespace MiteRio
{
	public partial class FRM_LU03_001 : FRM_COM01_001
	{
		private void XlsxReport1_Error(System.Object sender, AdvanceSoftware.VBReport8.ReportErrorEventArgs e)
		{
			AdvanceSoftware.VBReport8.CellReport report = XlsxReport1;
			Com02.Com02_JudgeVBReportError(ref report, ref e);
			// Writes back whichever report instance the by-ref call left in the local copy.
			XlsxReport1 = report;
		}
	}
}
