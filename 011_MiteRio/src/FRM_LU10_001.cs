/*
 * Builds the SQL that lists SEQSK_CD codes for the date in txtSimeYmd from the form's filter
 * controls, writes the rows held in m_Result into the spd1_Main grid, and opens FRM_LU10_002 for a
 * chosen row. MakeSqlRead_from_Mst and MakeSqlRead_from_Denpyo each emit a subquery yielding
 * KAISYA_CD and SEQSK_CD pairs, one from M32_TOKSK and one from D11_URI_HD. MakeSqlRead merges
 * both with UNION ALL and GROUP BY and joins the lookup tables onto the merged codes. ShowSankou
 * hands the selected row over through the shared MDL_Main.g_SansyoInfo. The SQL builders and
 * SpdDataSetting catch any exception and return PROC_ERROR with text in PO_ErrMsg, while
 * ShowSankou shows its error text in a message box.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Text;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_LU10_001 : FRM_COM01_001
    {

#region sql作成

        /// <summary>
        /// Doubles each single quote so a typed value stays inside its quoted SQL literal, for
        /// example a'b becomes a''b; a null value becomes an empty string rather than throwing.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value == null ? "" : value.Replace("'", "''");
        }

        /// <summary>
        /// Wraps two caller-built subqueries into the final list query; each subquery must select
        /// KAISYA_CD and then SEQSK_CD, which is what the two builders below emit, because UNION
        /// ALL matches columns by position. Returns PROC_SUCCEED with the SQL in PO_Sql, or
        /// PROC_ERROR with a message in PO_ErrMsg.
        /// </summary>
        private int MakeSqlRead(
                                string PI_SqlFromMst,
                                string PI_SqlFromDenpyo,
                                ref string PO_Sql,
                                ref string PO_ErrMsg
                                )
        {

#region ローカル変数

            // Starts as PROC_ERROR and is switched to PROC_SUCCEED only after the whole string is
            // built, so any exception along the way leaves the error code in place.
            int functionReturnValue = (int)FKDef.genmConstant.PROC_ERROR;

            StringBuilder sbSQL = new StringBuilder();
#endregion

            try
            {
                // Both outputs are cleared first, so a caller never sees text left over from an
                // earlier call.
                PO_Sql = "";
                PO_ErrMsg = "";

                sbSQL.Length = 0;
                sbSQL.AppendLine("SELECT ");
                sbSQL.AppendLine(" Z1.SEQSK_CD, ");
                sbSQL.AppendLine(" M32.TOKSK_NM1, M32.TOKSK_NM2, M32.TOKSK_RM, ");
                sbSQL.AppendLine(" M32.TIKU_CD, M32.SIME_TYPE, ");
                sbSQL.AppendLine(" M32.SIME_YMD1, M32.KAISYU_CD1, ");
                sbSQL.AppendLine(" M32.SIME_YMD2, M32.KAISYU_CD2, ");
                sbSQL.AppendLine(" M32.SIME_YMD3, M32.KAISYU_CD3, ");
                sbSQL.AppendLine(" M32.CHUKET_MD, M32.CHUKET_KAISYU_CD, ");
                sbSQL.AppendLine(" M32.HONKET_MD, M32.HONKET_KAISYU_CD, ");
                sbSQL.AppendLine(" M32.KNG_HSU_FL, ");
                sbSQL.AppendLine(" M32.EIG_TNT_CD, M32.TOKSK_BNR_CD1, ");
                sbSQL.AppendLine(" M32.TAX_PROC_FL, M32.TAX_HSU_FL, ");
                sbSQL.AppendLine(" M32.SEIQ_SIM_YMD, ");
                sbSQL.AppendLine(" M32.SIME_TIME, ");
                sbSQL.AppendLine(" M32.SEIQ_KAKUTEI_YMD, ");
                sbSQL.AppendLine(" M32.KAKUTEI_TIME, ");
                sbSQL.AppendLine(" M32.SIME_GO_HENKO_FL, ");
                sbSQL.AppendLine(" M32.NYUKIN_GRP_KBN, ");
                sbSQL.AppendLine(" M32.CNTER, ");
                // ISNULL gives a fallback when the LEFT JOIN finds no M63 row: eight spaces for
                // the date and 0 for the amount, so readers of these columns never get NULL.
                sbSQL.AppendLine(" ISNULL(M63.ST_SEZN_YMD, SPACE(8)) AS ST_SEZN_YMD, ");
                sbSQL.AppendLine(" ISNULL(M63.ST_SEZN_KIN, 0) AS ST_SEZN_KIN, ");
                sbSQL.AppendLine(" ISNULL(M29.BUKA_CD, '') AS M29_BUKA_CD, ");
                sbSQL.AppendLine(" ISNULL(M28.JIGYOU_CD, '') AS M28_JIGYOU_CD, ");
                sbSQL.AppendLine(" ISNULL(M23_1.KAISYU_NM, '') AS KAISYU_NM1, ");
                sbSQL.AppendLine(" ISNULL(M23_2.KAISYU_NM, '') AS KAISYU_NM2, ");
                sbSQL.AppendLine(" ISNULL(M23_3.KAISYU_NM, '') AS KAISYU_NM3, ");
                sbSQL.AppendLine(" ISNULL(M23_C.KAISYU_NM, '') AS CHUKET_KAISYU_NM, ");
                sbSQL.AppendLine(" ISNULL(M23_H.KAISYU_NM, '') AS HONKET_KAISYU_NM, ");
                // MI_APPROVAL_CNT falls back to 0 when the CHK_APPROVAL subquery has no row for
                // the code.
                sbSQL.AppendLine(" ISNULL(CHK_APPROVAL.MI_APPROVAL_CNT,0) AS MI_APPROVAL_CNT ");
                sbSQL.AppendLine("FROM ");
                sbSQL.AppendLine(" (");
                sbSQL.AppendLine("SELECT ");
                sbSQL.AppendLine(" Z2.KAISYA_CD, Z2.SEQSK_CD ");
                sbSQL.AppendLine("FROM ");
                sbSQL.AppendLine(" (");
                sbSQL.AppendLine(" (");
                // The master subquery and the slip subquery are pasted in as they are, each in its
                // own parentheses, so their WHERE clauses cannot mix.
                sbSQL.AppendLine(PI_SqlFromMst);
                sbSQL.AppendLine(" )");
                // UNION ALL keeps duplicates, and the GROUP BY below collapses them, so a code
                // found by both subqueries, or on several slips, still yields exactly one row.
                sbSQL.AppendLine(" UNION ALL ");
                sbSQL.AppendLine(" (");
                sbSQL.AppendLine(PI_SqlFromDenpyo);
                sbSQL.AppendLine(" )");
                sbSQL.AppendLine(" ) AS Z2");
                sbSQL.AppendLine("GROUP BY ");
                sbSQL.AppendLine(" Z2.KAISYA_CD, Z2.SEQSK_CD ");
                sbSQL.AppendLine(" ) AS Z1 ");
                // INNER JOIN drops any merged code that has no M32_TOKSK row whose TOKSK_CD equals
                // it, so only codes present in M32_TOKSK reach the result.
                sbSQL.AppendLine(" INNER JOIN M32_TOKSK AS M32 ON ");
                sbSQL.AppendLine("  (Z1.KAISYA_CD = M32.KAISYA_CD AND ");
                sbSQL.AppendLine("   Z1.SEQSK_CD = M32.TOKSK_CD) ");
                sbSQL.AppendLine(" LEFT JOIN M63_SEQSK_ZAN AS M63 ON ");
                sbSQL.AppendLine("  (Z1.KAISYA_CD = M63.KAISYA_CD AND ");
                sbSQL.AppendLine("   Z1.SEQSK_CD = M63.SEQSK_CD) ");
                // M28 is joined through M29 rather than M32, so M28_JIGYOU_CD comes out empty
                // whenever the M29 row for EIG_TNT_CD is missing.
                sbSQL.AppendLine(" LEFT JOIN M29_TANTO AS M29 ON ");
                sbSQL.AppendLine("  (M32.KAISYA_CD = M29.KAISYA_CD AND ");
                sbSQL.AppendLine("   M32.EIG_TNT_CD = M29.TAN_CD) ");
                sbSQL.AppendLine(" LEFT JOIN M28_BUKA AS M28 ON ");
                sbSQL.AppendLine("  (M29.KAISYA_CD = M28.KAISYA_CD AND ");
                sbSQL.AppendLine("   M29.BUKA_CD = M28.BUKA_CD) ");
                // M23_KAISYU is joined five times under different aliases, once for each code
                // column of M32, and each lookup only takes rows with LINE_NO = 1.
                sbSQL.AppendLine(" LEFT JOIN M23_KAISYU AS M23_1 ON ");
                sbSQL.AppendLine("  (M32.KAISYA_CD = M23_1.KAISYA_CD AND ");
                sbSQL.AppendLine("   M32.KAISYU_CD1 = M23_1.KAISYU_CD AND ");
                sbSQL.AppendLine("   M23_1.LINE_NO = 1) ");
                sbSQL.AppendLine(" LEFT JOIN M23_KAISYU AS M23_2 ON ");
                sbSQL.AppendLine("  (M32.KAISYA_CD = M23_2.KAISYA_CD AND ");
                sbSQL.AppendLine("   M32.KAISYU_CD2 = M23_2.KAISYU_CD AND ");
                sbSQL.AppendLine("   M23_2.LINE_NO = 1) ");
                sbSQL.AppendLine(" LEFT JOIN M23_KAISYU AS M23_3 ON ");
                sbSQL.AppendLine("  (M32.KAISYA_CD = M23_3.KAISYA_CD AND ");
                sbSQL.AppendLine("   M32.KAISYU_CD3 = M23_3.KAISYU_CD AND ");
                sbSQL.AppendLine("   M23_3.LINE_NO = 1) ");
                sbSQL.AppendLine(" LEFT JOIN M23_KAISYU AS M23_C ON ");
                sbSQL.AppendLine("  (M32.KAISYA_CD = M23_C.KAISYA_CD AND ");
                sbSQL.AppendLine("   M32.CHUKET_KAISYU_CD = M23_C.KAISYU_CD AND ");
                sbSQL.AppendLine("   M23_C.LINE_NO = 1) ");
                sbSQL.AppendLine(" LEFT JOIN M23_KAISYU AS M23_H ON ");
                sbSQL.AppendLine("  (M32.KAISYA_CD = M23_H.KAISYA_CD AND ");
                sbSQL.AppendLine("   M32.HONKET_KAISYU_CD = M23_H.KAISYU_CD AND ");
                sbSQL.AppendLine("   M23_H.LINE_NO = 1) ");
                sbSQL.AppendLine("LEFT JOIN(");
                // Counts, per KAISYA_CD and SEQSK_CD, the D11_URI_HD rows for the date whose
                // APPROVAL_FL is anything other than 4 or 0.
                sbSQL.AppendLine("SELECT A.KAISYA_CD,A.SEQSK_CD,SUM(A.APPROVAL_CHK) AS MI_APPROVAL_CNT FROM (");
                sbSQL.AppendLine("SELECT D11.KAISYA_CD,D11.SEQSK_CD,");
                // Each row scores 0 or 1 and the SUM adds them up; for example, rows with flags 0,
                // 2, 4 and 1 score 0, 1, 0 and 1, giving MI_APPROVAL_CNT = 2.
                sbSQL.AppendLine("CASE D11.APPROVAL_FL WHEN 4 THEN 0");
                sbSQL.AppendLine("WHEN 0 THEN 0");
                sbSQL.AppendLine("ELSE 1 END AS APPROVAL_CHK ");
                sbSQL.AppendLine("FROM D11_URI_HD AS D11");
                sbSQL.AppendLine("INNER JOIN M32_TOKSK AS M32 ON ");
                sbSQL.AppendLine("(D11.KAISYA_CD = M32.KAISYA_CD AND ");
                sbSQL.AppendLine("D11.SEQSK_CD = M32.TOKSK_CD)");
                sbSQL.AppendLine("WHERE ");
                // Unlike MakeSqlRead_from_Denpyo, this subquery has no KEIJO_FL condition, so it
                // counts matching D11 rows whatever their KEIJO_FL value.
                sbSQL.AppendLine("D11.GENKAKE_FL IN (" + Conversions.ToString((int)FKDef.genmKurikaesiFl.Genkin) + ", " + Conversions.ToString((int)FKDef.genmKurikaesiFl.Kake) + ") AND ");
                sbSQL.AppendLine("D11.SIME_YMD = '" + Com06.Com06_DDto99(this.txtSimeYmd.Text) + "' AND ");
                sbSQL.AppendLine("M32.SIME_TYPE = " + Conversions.ToString((int)this.m_nSimeType) + " AND ");
                // The same SEIQ_KAKUTEI_YMD condition appears in all three builders. Leaving
                // chkKaisyuOnly unchecked adds a before-the-date test when radMikakutei is checked
                // and an on-or-after test otherwise, and checking it drops the test. The three
                // copies must be changed together or the count and the row list will cover
                // different sets.
                if (!this.chkKaisyuOnly.Checked)
                {
                    if (this.radMikakutei.Checked)
                    {
                        sbSQL.AppendLine(" M32.SEIQ_KAKUTEI_YMD < '" + Com06.Com06_DDto99(this.txtSimeYmd.Text) + "' AND ");
                    }
                    else
                    {
                        sbSQL.AppendLine(" M32.SEIQ_KAKUTEI_YMD >= '" + Com06.Com06_DDto99(this.txtSimeYmd.Text) + "' AND ");
                    }
                }
                // Every earlier condition ends in AND, so this unconditional company condition
                // closes the chain and also ends the derived table A.
                sbSQL.AppendLine("D11.KAISYA_CD =  '" + FK01.gstrKaiCd + "' ) AS A");
                sbSQL.AppendLine("GROUP BY A.KAISYA_CD,A.SEQSK_CD) AS CHK_APPROVAL ON");
                sbSQL.AppendLine("(Z1.KAISYA_CD = CHK_APPROVAL.KAISYA_CD AND ");
                sbSQL.AppendLine("Z1.SEQSK_CD = CHK_APPROVAL.SEQSK_CD ) ");
                // Rows come out sorted by SEQSK_CD, which sets the order of m_Result and of the
                // grid rows.
                sbSQL.AppendLine("ORDER BY ");
                sbSQL.AppendLine(" Z1.SEQSK_CD ");

                PO_Sql = sbSQL.ToString();
                functionReturnValue = (int)FKDef.genmConstant.PROC_SUCCEED;
            }
            catch (Exception ex)
            {
                // SetProjectError and ClearProjectError are the Visual Basic runtime's Err
                // bookkeeping. The message gets the exception text plus the declaring type and
                // name of the current method, taken from frame 0 of a fresh stack trace.
                ProjectData.SetProjectError(ex);
                StackFrame objStackFrm = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + objStackFrm.GetMethod().ReflectedType.ToString()
                    + "\r\n" + objStackFrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;

        }

        /// <summary>
        /// Builds the M32_TOKSK half of the union: rows whose SEQSK_CD equals their own TOKSK_CD
        /// and whose SIYO_KBN is not SiyoOff, restricted by the date rule for m_nSimeType and by
        /// every non-blank filter control.
        /// </summary>
        private int MakeSqlRead_from_Mst(
                                ref string PO_Sql,
                                ref string PO_ErrMsg
                                )
        {

#region ローカル変数

            int functionReturnValue = (int)FKDef.genmConstant.PROC_ERROR;

            StringBuilder sbSQL = new StringBuilder();
#endregion

            try
            {
                PO_Sql = "";
                PO_ErrMsg = "";

                sbSQL.Length = 0;
                sbSQL.AppendLine("SELECT ");
                sbSQL.AppendLine(" M32.KAISYA_CD, M32.SEQSK_CD ");
                sbSQL.AppendLine("FROM ");
                sbSQL.AppendLine(" M32_TOKSK AS M32 ");
                sbSQL.AppendLine("WHERE ");
                // Only rows where SEQSK_CD equals TOKSK_CD qualify, so each selected code is a
                // row's own code as well as its SEQSK_CD.
                sbSQL.AppendLine(" M32.SEQSK_CD = M32.TOKSK_CD AND ");
                sbSQL.AppendLine(" M32.SIYO_KBN <> " + Conversions.ToString((int)FKDef.genmSiyoKbn.SiyoOff) + " AND ");
                sbSQL.AppendLine(" M32.GENKAKE_FL IN (" + Conversions.ToString((int)FKDef.genmKurikaesiFl.Genkin) + ", " + Conversions.ToString((int)FKDef.genmKurikaesiFl.Kake) + ") AND ");
                sbSQL.AppendLine(" M32.SIME_TYPE = " + Conversions.ToString((int)this.m_nSimeType) + " AND ");

                // Syu rows are matched on the weekday of the entered date; every other type is
                // matched on its day of month. Both branches also accept a CHUKET_MD or HONKET_MD
                // equal to a four-character slice of the converted date.
                switch (this.m_nSimeType)
                {
                    case FKDef.genmSimeType.Syu:
                        sbSQL.AppendLine(" (");
                        // Here txtSimeYmd.Value is read as a date; any exception raised by this
                        // read is caught below and the method returns PROC_ERROR.
                        switch (this.txtSimeYmd.Value.Value.DayOfWeek)
                        {
                            case DayOfWeek.Monday:
                                // Each weekday maps to a fixed SIME_YMD1 value, Monday 91 through
                                // Saturday 96, and the default branch, reached only by Sunday,
                                // maps to 97.
                                sbSQL.AppendLine("(M32.SIME_YMD1 = 91)");
                                break;
                            case DayOfWeek.Tuesday:
                                sbSQL.AppendLine("(M32.SIME_YMD1 = 92)");
                                break;
                            case DayOfWeek.Wednesday:
                                sbSQL.AppendLine("(M32.SIME_YMD1 = 93)");
                                break;
                            case DayOfWeek.Thursday:
                                sbSQL.AppendLine("(M32.SIME_YMD1 = 94)");
                                break;
                            case DayOfWeek.Friday:
                                sbSQL.AppendLine("(M32.SIME_YMD1 = 95)");
                                break;
                            case DayOfWeek.Saturday:
                                sbSQL.AppendLine("(M32.SIME_YMD1 = 96)");
                                break;
                            default:
                                sbSQL.AppendLine("(M32.SIME_YMD1 = 97)");
                                break;
                        }
                        // The slice takes characters 4 to 7 of the converted date string; for a
                        // converted value of 12345678 it would be 5678, compared as text against
                        // CHUKET_MD.
                        sbSQL.AppendLine(" OR (M32.CHUKET_MD = '" + Com06.Com06_DDto99(this.txtSimeYmd.Text).Substring(4, 4) + "')");
                        sbSQL.AppendLine(" OR (M32.HONKET_MD = '" + Com06.Com06_DDto99(this.txtSimeYmd.Text).Substring(4, 4) + "')");
                        sbSQL.AppendLine(") AND ");
                        break;
                    default:
                        sbSQL.AppendLine(" (");
                        // Characters 6 and 7 of the converted date are parsed as an integer so
                        // they match a numeric column; 05 becomes 5, and 31 stays 31. The same day
                        // is tested against SIME_YMD1, SIME_YMD2 and SIME_YMD3.
                        sbSQL.AppendLine("(M32.SIME_YMD1 = " + Conversions.ToString(Conversions.ToInteger(Com06.Com06_DDto99(this.txtSimeYmd.Text).Substring(6, 2))) + ") OR ");
                        sbSQL.AppendLine("(M32.SIME_YMD2 = " + Conversions.ToString(Conversions.ToInteger(Com06.Com06_DDto99(this.txtSimeYmd.Text).Substring(6, 2))) + ") OR ");
                        sbSQL.AppendLine("(M32.SIME_YMD3 = " + Conversions.ToString(Conversions.ToInteger(Com06.Com06_DDto99(this.txtSimeYmd.Text).Substring(6, 2))) + ")");
                        sbSQL.AppendLine(" OR (M32.CHUKET_MD = '" + Com06.Com06_DDto99(this.txtSimeYmd.Text).Substring(4, 4) + "')");
                        sbSQL.AppendLine(" OR (M32.HONKET_MD = '" + Com06.Com06_DDto99(this.txtSimeYmd.Text).Substring(4, 4) + "')");
                        sbSQL.AppendLine(") AND ");
                        break;
                }

                // Each filter is added only when its control is non-blank after trimming, and each
                // ends in AND so the fixed KAISYA_CD condition can always close the clause. The
                // range bounds are compared as strings, so they follow the database's text
                // ordering.
                if (Operators.CompareString(Strings.Trim(this.txtSeqskCd_Fr.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.TOKSK_CD >= '" + EscapeSql(this.txtSeqskCd_Fr.Text) + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtSeqskCd_To.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.TOKSK_CD <= '" + EscapeSql(this.txtSeqskCd_To.Text) + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtTokskBnr.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.TOKSK_BNR_CD1 = '" + EscapeSql(this.txtTokskBnr.Text) + "' AND ");
                }
                // Index 0 of cboJigyou is skipped, so only items from index 1 onward add a
                // JIGYOU_CD filter, taken from the selected item's Tag rather than its text.
                if (this.cboJigyou.SelectedIndex > 0)
                {
                    sbSQL.AppendLine(" M32.JIGYOU_CD = '" + Strings.Trim(Conversions.ToString(this.cboJigyou.SelectedItem.Tag))
                        + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtTanCd.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.EIG_TNT_CD = '" + EscapeSql(this.txtTanCd.Text) + "' AND ");
                }
                // Requires cboNyukinGrpKbn to have a selected item, because SelectedItem.Text is
                // read directly. A blank item text adds no filter.
                if (Operators.CompareString(this.cboNyukinGrpKbn.SelectedItem.Text.Trim(), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.NYUKIN_GRP_KBN = '" + Strings.Trim(this.cboNyukinGrpKbn.SelectedItem.Text) + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtTokskKbn1.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.TOKSK_KBN1 = '" + EscapeSql(this.txtTokskKbn1.Text) + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtTokskKbn2.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.TOKSK_KBN2 = '" + EscapeSql(this.txtTokskKbn2.Text) + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtTokskKbn3.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.TOKSK_KBN3 = '" + EscapeSql(this.txtTokskKbn3.Text) + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtTokskKbn4.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.TOKSK_KBN4 = '" + EscapeSql(this.txtTokskKbn4.Text) + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtTokskKbn5.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.TOKSK_KBN5 = '" + EscapeSql(this.txtTokskKbn5.Text) + "' AND ");
                }
                if (!this.chkKaisyuOnly.Checked)
                {
                    if (this.radMikakutei.Checked)
                    {
                        sbSQL.AppendLine(" M32.SEIQ_KAKUTEI_YMD < '" + Com06.Com06_DDto99(this.txtSimeYmd.Text) + "' AND ");
                    }
                    else
                    {
                        sbSQL.AppendLine(" M32.SEIQ_KAKUTEI_YMD >= '" + Com06.Com06_DDto99(this.txtSimeYmd.Text) + "' AND ");
                    }
                }
                // This is the only condition without a trailing AND, so it has to stay last.
                sbSQL.AppendLine(" M32.KAISYA_CD = '" + FK01.gstrKaiCd + "' ");

                PO_Sql = sbSQL.ToString();
                functionReturnValue = (int)FKDef.genmConstant.PROC_SUCCEED;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var objStackFrm = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + objStackFrm.GetMethod().ReflectedType.ToString() + "\r\n" + objStackFrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            return functionReturnValue;
        }

        /// <summary>
        /// Builds the D11_URI_HD half of the union: codes that have slip headers on the entered
        /// date with KEIJO_FL equal to Keijo. It uses the same M32 filters as the master query,
        /// except for SIYO_KBN and the day rules, and groups so each code appears once.
        /// </summary>
        private int MakeSqlRead_from_Denpyo(
                                    ref string PO_Sql,
                                    ref string PO_ErrMsg
                                    )
        {

#region ローカル変数

            int functionReturnValue = (int)FKDef.genmConstant.PROC_ERROR;

            StringBuilder sbSQL = new StringBuilder();
#endregion

            try
            {

                PO_Sql = "";
                PO_ErrMsg = "";

                sbSQL.Length = 0;
                sbSQL.AppendLine("SELECT ");
                sbSQL.AppendLine(" D11.KAISYA_CD, D11.SEQSK_CD ");
                sbSQL.AppendLine("FROM ");
                sbSQL.AppendLine(" D11_URI_HD AS D11 ");
                // The join with M32_TOKSK supplies SIME_TYPE and the M32 filter columns, and it
                // drops slips whose SEQSK_CD has no M32_TOKSK row.
                sbSQL.AppendLine(" INNER JOIN M32_TOKSK AS M32 ON ");
                sbSQL.AppendLine("  (D11.KAISYA_CD = M32.KAISYA_CD AND ");
                sbSQL.AppendLine("   D11.SEQSK_CD = M32.TOKSK_CD) ");
                sbSQL.AppendLine("WHERE ");
                sbSQL.AppendLine(" D11.GENKAKE_FL IN (" + Conversions.ToString((int)FKDef.genmKurikaesiFl.Genkin) + ", " + Conversions.ToString((int)FKDef.genmKurikaesiFl.Kake) + ") AND ");
                // Only slips whose KEIJO_FL equals Keijo count here, and only those with SIME_YMD
                // equal to the converted entered date.
                sbSQL.AppendLine(" D11.KEIJO_FL = " + Conversions.ToString((int)FKDef.genmKeijoFl.Keijo) + " AND ");
                sbSQL.AppendLine(" D11.SIME_YMD = '" + Com06.Com06_DDto99(this.txtSimeYmd.Text) + "' AND ");
                sbSQL.AppendLine(" M32.SIME_TYPE = " + Conversions.ToString((int)this.m_nSimeType) + " AND ");

                // The range is tested on D11.SEQSK_CD, while the master query tests M32.TOKSK_CD;
                // the join makes the two equal for every row that survives it.
                if (Operators.CompareString(Strings.Trim(this.txtSeqskCd_Fr.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" D11.SEQSK_CD >= '" + EscapeSql(this.txtSeqskCd_Fr.Text) + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtSeqskCd_To.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" D11.SEQSK_CD <= '" + EscapeSql(this.txtSeqskCd_To.Text) + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtTokskBnr.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.TOKSK_BNR_CD1 = '" + EscapeSql(this.txtTokskBnr.Text) + "' AND ");
                }
                if (this.cboJigyou.SelectedIndex > 0)
                {
                    sbSQL.AppendLine(" M32.JIGYOU_CD = '" + Strings.Trim(Conversions.ToString(this.cboJigyou.SelectedItem.Tag))
                        + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtTanCd.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.EIG_TNT_CD = '" + EscapeSql(this.txtTanCd.Text) + "' AND ");
                }
                if (Operators.CompareString(this.cboNyukinGrpKbn.SelectedItem.Text.Trim(), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.NYUKIN_GRP_KBN = '" + Strings.Trim(this.cboNyukinGrpKbn.SelectedItem.Text) + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtTokskKbn1.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.TOKSK_KBN1 = '" + EscapeSql(this.txtTokskKbn1.Text) + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtTokskKbn2.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.TOKSK_KBN2 = '" + EscapeSql(this.txtTokskKbn2.Text) + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtTokskKbn3.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.TOKSK_KBN3 = '" + EscapeSql(this.txtTokskKbn3.Text) + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtTokskKbn4.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.TOKSK_KBN4 = '" + EscapeSql(this.txtTokskKbn4.Text) + "' AND ");
                }
                if (Operators.CompareString(Strings.Trim(this.txtTokskKbn5.Text), "", false) != 0)
                {
                    sbSQL.AppendLine(" M32.TOKSK_KBN5 = '" + EscapeSql(this.txtTokskKbn5.Text) + "' AND ");
                }
                if (!this.chkKaisyuOnly.Checked)
                {
                    if (this.radMikakutei.Checked)
                    {
                        sbSQL.AppendLine(" M32.SEIQ_KAKUTEI_YMD < '" + Com06.Com06_DDto99(this.txtSimeYmd.Text) + "' AND ");
                    }
                    else
                    {
                        sbSQL.AppendLine(" M32.SEIQ_KAKUTEI_YMD >= '" + Com06.Com06_DDto99(this.txtSimeYmd.Text) + "' AND ");
                    }
                }
                sbSQL.AppendLine(" D11.KAISYA_CD = '" + FK01.gstrKaiCd + "' ");
                // This GROUP BY removes repeats among the slips, and the outer GROUP BY in
                // MakeSqlRead removes repeats between this half and the master half.
                sbSQL.AppendLine("GROUP BY ");
                sbSQL.AppendLine(" D11.KAISYA_CD, D11.SEQSK_CD ");

                PO_Sql = sbSQL.ToString();
                functionReturnValue = (int)FKDef.genmConstant.PROC_SUCCEED;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var objStackFrm = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + objStackFrm.GetMethod().ReflectedType.ToString() + "\r\n" + objStackFrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            return functionReturnValue;
        }

#endregion

        /// <summary>
        /// Resizes spd1_Main to one row per m_Result entry and fills the text columns, turning rows
        /// red-orange when their SEQSK_CD's SEIQ_SIM_YMD is on or after the entered date. Returns
        /// PROC_SUCCEED or PROC_ERROR with PO_ErrMsg set.
        /// </summary>
        private int SpdDataSetting(
                                ref string PO_ErrMsg
                                )
        {

#region ローカル変数

            int functionReturnValue = (int)FKDef.genmConstant.PROC_ERROR;

#endregion

            // SetCellValue_String takes the sheet by ref, which a field cannot be passed as from a
            // local function, so the sheet is copied to a local and assigned back afterwards. Its
            // isError output is discarded.
            void SetCell(int row, int col, string value)
            {
                FarPoint.Win.Spread.SheetView sheet = this.spd1_Main;
                bool isError = false;
                SpdComm.SetCellValue_String(ref sheet, row, col, value, ref isError);
                this.spd1_Main = sheet;
            }

            try
            {
                PO_ErrMsg = "";

                // Setting RowCount first sizes the grid so every index written below exists, and
                // it also removes rows left from a longer earlier result.
                this.spd1_Main.RowCount = this.m_Result.Length;

                int loopTo = this.m_Result.Length - 1;
                for (int i = 0; i <= loopTo; i++)
                {
                    SetCell(i, Convert.ToInt32(ColFix.SeqSkCd), this.m_Result[i].SEQSK_CD);
                    SetCell(i, Convert.ToInt32(ColFix.SeqSkNm1), this.m_Result[i].SEQSK_NM1);
                    SetCell(i, Convert.ToInt32(ColFix.SeqSkNm2), this.m_Result[i].SEQSK_NM2);
                    // The stored SEIQ_SIM_YMD goes through Com06_99toDD and then Com06_DayFmt
                    // before it is shown.
                    SetCell(i, Convert.ToInt32(ColFix.SimeYmd), Com06.Com06_DayFmt(Com06.Com06_99toDD(this.m_Result[i].SEIQ_SIM_YMD)));
                    // Both sides are converted with Com06_DDto99 and compared as binary strings,
                    // so the colour applies when the entered date is not after the row's
                    // SEIQ_SIM_YMD. This ordering holds only while both strings have the same
                    // length and layout.
                    if (Operators.CompareString(Com06.Com06_DDto99(this.txtSimeYmd.Text), Com06.Com06_DDto99(this.m_Result[i].SEIQ_SIM_YMD), false) <= 0)
                    {
                        this.spd1_Main.Rows[i].ForeColor = System.Drawing.Color.OrangeRed;
                    }
                    SetCell(i, Convert.ToInt32(ColFix.KonSimeTime), this.m_Result[i].SIME_TIME);
                    // SIME_GO_HENKO_FL equal to HenkoAri shows あり, and any other value shows なし.
                    if (this.m_Result[i].SIME_GO_HENKO_FL == Convert.ToInt32(FKDef.genmSimet3Henko.HenkoAri))
                    {
                        SetCell(i, Convert.ToInt32(ColFix.SimeGoHenko), "あり");
                    }
                    else
                    {
                        SetCell(i, Convert.ToInt32(ColFix.SimeGoHenko), "なし");
                    }
                    SetCell(i, Convert.ToInt32(ColFix.NyuKingrpKbn), this.m_Result[i].NYUKIN_GRP_KBN);
                    // The ApprovalFl column is written only when FK01.gunyURI_APPROVAL_DENPYO is
                    // SiyoOn; otherwise those cells are not touched by this loop.
                    if (FK01.gunyURI_APPROVAL_DENPYO == FKDef.genmSiyoKbn.SiyoOn)
                    {
                        // Any positive MI_APPROVAL_CNT from the CHK_APPROVAL subquery shows あり,
                        // and 0, including the ISNULL fallback, shows なし.
                        if (this.m_Result[i].MI_APPROVAL_CNT > 0)
                        {
                            SetCell(i, Convert.ToInt32(ColFix.ApprovalFl), "あり");
                        }
                        else
                        {
                            SetCell(i, Convert.ToInt32(ColFix.ApprovalFl), "なし");
                        }
                    }
                }
                functionReturnValue = (int)FKDef.genmConstant.PROC_SUCCEED;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var objStackFrm = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + objStackFrm.GetMethod().ReflectedType.ToString() + "\r\n" + objStackFrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Opens FRM_LU10_002 as a modal dialog for the row chosen in the grid, after copying that
        /// row's values into MDL_Main.g_SansyoInfo. Errors are shown in a message box titled
        /// C_GAMEN_NAME instead of being returned.
        /// </summary>
        private void ShowSankou()
        {

            var msg = "";

            int gRwIndex = default;

            FRM_LU10_002 childForm = null;
            try
            {
                // GetSankouBtnEnabled reports whether a row can be opened and returns its index
                // through gRwIndex; when it returns false the method leaves before any form is
                // created.
                if (this.GetSankouBtnEnabled(ref gRwIndex))
                {
                    // The ref local writes straight into the shared g_SansyoInfo field, not into a
                    // copy, so the values set here stay in place after this method returns. They
                    // must be set before the child form is constructed.
                    ref var withBlock = ref MDL_Main.g_SansyoInfo;
                    withBlock.SEQSK_CD = this.m_Result[gRwIndex].SEQSK_CD;
                    withBlock.SEQSK_RM = this.m_Result[gRwIndex].SEQSK_RM;
                    // KON_SIME_YMD takes the raw text of txtSimeYmd, while the other fields come
                    // from the m_Result row.
                    withBlock.KON_SIME_YMD = this.txtSimeYmd.Text;
                    withBlock.ST_SEZN_YMD = this.m_Result[gRwIndex].ST_SEZN_YMD;
                    withBlock.ST_SEZN_KIN = this.m_Result[gRwIndex].ST_SEZN_KIN;
                }
                else
                {
                    return;
                }
                childForm = new FRM_LU10_002();
                // A DialogResult of Abort right after construction makes the method return without
                // showing the form; the finally block still disposes it because childForm is not
                // null.
                if (childForm.DialogResult == System.Windows.Forms.DialogResult.Abort)
                {
                    return;
                }
                // After the modal dialog closes the form is disposed and the reference cleared, so
                // the finally block does not dispose it a second time.
                _ = childForm.ShowDialog(this);
                childForm.Dispose();
                childForm = null;

                return;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var objStackFrm = new StackTrace().GetFrame(0);
                msg = ex.Message + "\r\n\r\n" + objStackFrm.GetMethod().ReflectedType.ToString()
                                          + "\r\n" + objStackFrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // Disposal here covers the Abort return and any exception, and a failure during
                // Dispose is recorded and cleared so it cannot hide the original error.
                if (childForm is object)
                {
                    try
                    {
                        childForm.Dispose();
                        childForm = null;
                    }
                    catch (Exception ex)
                    {
                        ProjectData.SetProjectError(ex);
                        ProjectData.ClearProjectError();
                    }
                }

                // msg is set only in the catch block, so the box appears only after an exception
                // and shows nothing on a normal return.
                if (Operators.CompareString(msg, "", false) != 0)
                {
                    _ = MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
    }
}
