/*
 * Builds the two-row total and carry-forward blocks of the ledger grid in spdMain and draws ruled
 * borders around cell ranges. AddRowKei and AddRowKurikosi each call AddSpdRow first and then
 * treat the last two sheet rows as the new block, filling an upper and a lower row. Values come
 * from the totals structs m_sirKei and m_denKei, and the filter settings in MDL_LS31_Main.m_Joken
 * choose the cells that are filled. Both row writers return 0 on success and -255 on failure, with
 * the error text in PO_ErrMsg. SpdWriteKeisen shows its own error in a message box instead.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_LS31_001 : FRM_COM01_001
    {
        #region メソッド

        /// <summary>
        /// Appends a total block. PI_AllKei true writes the grand total from m_sirKei in the total
        /// colours; false writes a per-slip total from m_denKei in blue. The upper row holds tax,
        /// settle date and the front-paid balance, and the lower row holds the label, amount,
        /// unsettled amount, payment and the other balance.
        /// </summary>
        private int AddRowKei(bool PI_AllKei, ref string PO_ErrMsg)
        {
            int intRow;
            KeiStruct udtKei;
            // Stays -255 when AddSpdRow fails or anything throws; only the end of the try sets 0.
            int intReturn = -255;

            try
            {
                PO_ErrMsg = "";
                FarPoint.Win.Spread.SheetView w_SheetView = spdMain.ActiveSheet;

                // Must run before intRow is taken, because the code writes into the last two rows
                // and assumes AddSpdRow just appended them.
                if ((AddSpdRow(ref PO_ErrMsg) < 0))
                {
                    return intReturn;
                }
                // For example, RowCount 12 after adding gives intRow 10, so the block is rows 10
                // and 11.
                intRow = w_SheetView.RowCount - 2;


                if (PI_AllKei == true)
                {
                    // This Cells overload takes corner indexes, so the range runs from intRow to
                    // the last row across every column.
                    w_SheetView.Cells[intRow, 0, w_SheetView.RowCount - 1, w_SheetView.ColumnCount - 1].BackColor = FK01.gcolorGokeiBack;
                    w_SheetView.Cells[intRow, 0, w_SheetView.RowCount - 1, w_SheetView.ColumnCount - 1].ForeColor = FK01.gcolorGokeiFore;
                }


                if (PI_AllKei == true)
                {
                    udtKei = m_sirKei;
                }
                else
                {
                    udtKei = m_denKei;
                }

                if (PI_AllKei == false)
                {
                    w_SheetView.Cells[intRow, 0, w_SheetView.RowCount - 1, w_SheetView.ColumnCount - 1].ForeColor = Color.Blue;
                }

                w_SheetView.Cells[intRow, 13].Value = udtKei.DataType;

                // Only the grand total, or a per-slip total whose DataType is "1", gets the tax
                // and settle-date cells.
                if (PI_AllKei == true || udtKei.DataType == "1")
                {
                    if (PI_AllKei == true)
                    {
                        // With TaxProcFl Nasi column 7 stays empty; DenUti wraps the figure in
                        // parentheses. For example, SirZei 1000, MaeZei 200 and GenZei 50 give
                        // 1000 - 200 + 50 = 850, shown as "(850)" under DenUti.
                        if (udtKei.TaxProcFl != FKDef.genmTaxProcFl.Nasi)
                        {
                            if (udtKei.TaxProcFl == FKDef.genmTaxProcFl.DenUti)
                            {
                                w_SheetView.Cells[intRow, 7].Value = "(" + Strings.Format((udtKei.SirZei + (udtKei.MaeZei * -1) + udtKei.GenZei), "#,##0") + ")";
                            }
                            else
                            {
                                w_SheetView.Cells[intRow, 7].Value = Strings.Format((udtKei.SirZei + (udtKei.MaeZei * -1) + udtKei.GenZei), "#,##0");
                            }
                        }
                    }
                    else if (udtKei.Genkake_Fl == (int)FKDef.genmGenKakeFl.Kake)
                    {
                        // For per-slip Kake totals the tax shown is SirZei alone.
                        if (udtKei.TaxProcFl != FKDef.genmTaxProcFl.Nasi)
                        {
                            if (udtKei.TaxProcFl == FKDef.genmTaxProcFl.DenUti)
                            {
                                w_SheetView.Cells[intRow, 7].Value = "(" + Strings.Format(udtKei.SirZei, "#,##0") + ")";
                            }
                            else
                            {
                                w_SheetView.Cells[intRow, 7].Value = Strings.Format(udtKei.SirZei, "#,##0");
                            }
                        }
                    }
                    else if (udtKei.Genkake_Fl == (int)FKDef.genmGenKakeFl.Mae)
                    {
                        // For Mae totals the tax is negated, so MaeZei 300 shows "-300", or
                        // "(-300)" under DenUti.
                        if (udtKei.TaxProcFl != FKDef.genmTaxProcFl.Nasi)
                        {
                            if (udtKei.TaxProcFl == FKDef.genmTaxProcFl.DenUti)
                            {
                                w_SheetView.Cells[intRow, 7].Value = "(" + Strings.Format((udtKei.MaeZei * -1), "#,##0") + ")";
                            }
                            else
                            {
                                w_SheetView.Cells[intRow, 7].Value = Strings.Format((udtKei.MaeZei * -1), "#,##0");
                            }
                        }
                    }
                    else
                    {
                        // Any other Genkake_Fl value falls here and shows GenZei.
                        if (udtKei.TaxProcFl != FKDef.genmTaxProcFl.Nasi)
                        {
                            if (udtKei.TaxProcFl == FKDef.genmTaxProcFl.DenUti)
                            {
                                w_SheetView.Cells[intRow, 7].Value = "(" + Strings.Format(udtKei.GenZei, "#,##0") + ")";
                            }
                            else
                            {
                                w_SheetView.Cells[intRow, 7].Value = Strings.Format(udtKei.GenZei, "#,##0");
                            }
                        }
                    }

                    // The settle date is written only for Kake totals. "他" is appended when
                    // ExistOtherKesiYmd says more dates exist.
                    if (udtKei.Genkake_Fl == (int)FKDef.genmGenKakeFl.Kake)
                    {
                        if (udtKei.ExistOtherKesiYmd == true)
                        {
                            w_SheetView.Cells[intRow, 8].Value = Com06.Com06_DayFmt(udtKei.KesiYmd) + "他";
                        }
                        else
                        {
                            w_SheetView.Cells[intRow, 8].Value = Com06.Com06_DayFmt(udtKei.KesiYmd);
                        }
                    }
                }

                if (PI_AllKei == false)
                {
                    // Per-slip labels include DenNo in brackets; the grand-total label has only
                    // KeiNm.
                    w_SheetView.Cells[intRow + 1, 2].Value = "＊　" + udtKei.KeiNm + " (" + Conversions.ToString(udtKei.DenNo) + ")計　＊";
                }
                else
                {
                    w_SheetView.Cells[intRow + 1, 2].Value = "＊　" + udtKei.KeiNm + "計　＊";
                }

                if (PI_AllKei == true || udtKei.DataType == "1")
                {
                    // DenUti shows tax-included amounts and other settings show tax-excluded ones.
                    // The front-paid part is subtracted in both cases.
                    if (udtKei.TaxProcFl == FKDef.genmTaxProcFl.DenUti)
                    {
                        w_SheetView.Cells[intRow + 1, 7].Value = udtKei.SirZeikomi + (udtKei.MaeZeikomi * -1) + udtKei.GenZeikomi;
                    }
                    else
                    {
                        w_SheetView.Cells[intRow + 1, 7].Value = udtKei.SirZeiOff + (udtKei.MaeZeiOff * -1) + udtKei.GenZeiOff;
                    }

                    // A zero MiKesiKin leaves the cell blank rather than showing 0.
                    if (udtKei.MiKesiKin != 0)
                    {
                        w_SheetView.Cells[intRow + 1, 8].Value = udtKei.MiKesiKin;
                    }
                }

                // Payment amounts are skipped when only GenkinSir is selected with KaikakeSir and
                // MaeHaraiSir off.
                if ((!(MDL_LS31_Main.m_Joken.GenkinSir == true && MDL_LS31_Main.m_Joken.KaikakeSir == false && MDL_LS31_Main.m_Joken.MaeHaraiSir == false)))
                {
                    // Per-slip blocks get column 9 only for DataType "3"; the grand total always
                    // does.
                    if (PI_AllKei == true || udtKei.DataType == "3")
                    {
                        if (udtKei.Genkake_Fl == (int)FKDef.genmGenKakeFl.Kake)
                        {

                            // When Shaden_Syu_Fl is 2, the sign depends on Taisyo: Zensya shows
                            // MaeFuriShaKin as is, All negates it in blue, and other targets
                            // negate it. Shaden_Syu_Fl 0 shows KaiShaKin negated, and other flag
                            // values leave column 9 blank.
                            if (udtKei.Shaden_Syu_Fl == 2)
                            {
                                if (MDL_LS31_Main.m_Joken.Taisyo == MDL_LS31_001.Taisyo.Zensya)
                                {
                                    w_SheetView.Cells[intRow + 1, 9].Value = udtKei.MaeFuriShaKin;
                                }
                                else if (MDL_LS31_Main.m_Joken.Taisyo == MDL_LS31_001.Taisyo.All)
                                {
                                    w_SheetView.Cells[intRow + 1, 9].ForeColor = Color.Blue;
                                    w_SheetView.Cells[intRow + 1, 9].Value = (udtKei.MaeFuriShaKin * -1);
                                }
                                else
                                {
                                    w_SheetView.Cells[intRow + 1, 9].Value = (udtKei.MaeFuriShaKin * -1);
                                }

                            }
                            else if (udtKei.Shaden_Syu_Fl == 0)
                            {
                                w_SheetView.Cells[intRow + 1, 9].Value = (udtKei.KaiShaKin * -1);
                            }
                        }
                        else if (udtKei.Genkake_Fl == (int)FKDef.genmGenKakeFl.Mae)
                        {
                            w_SheetView.Cells[intRow + 1, 9].Value = udtKei.MaeShaKin;
                        }
                        else
                        {
                            // For example, KaiShaKin 500, MaeShaKin 200 and MaeFuriShaKin 50 give
                            // -500 + 200 - 50 = -350 for All and other targets, and -500 + 200 +
                            // 50 = -250 for Zensya.
                            if (MDL_LS31_Main.m_Joken.Taisyo == MDL_LS31_001.Taisyo.All)
                            {
                                w_SheetView.Cells[intRow + 1, 9].Value = (udtKei.KaiShaKin * -1) + udtKei.MaeShaKin - udtKei.MaeFuriShaKin;
                            }
                            else if (MDL_LS31_Main.m_Joken.Taisyo == MDL_LS31_001.Taisyo.Zensya)
                            {
                                w_SheetView.Cells[intRow + 1, 9].Value = (udtKei.KaiShaKin * -1) + udtKei.MaeShaKin + udtKei.MaeFuriShaKin;
                            }
                            else
                            {
                                w_SheetView.Cells[intRow + 1, 9].Value = (udtKei.KaiShaKin * -1) + udtKei.MaeShaKin - udtKei.MaeFuriShaKin;
                            }
                        }
                    }
                }


                if ((!(MDL_LS31_Main.m_Joken.GenkinSir == true && MDL_LS31_Main.m_Joken.KaikakeSir == false && MDL_LS31_Main.m_Joken.MaeHaraiSir == false)))
                {
                    // With chkSirsk_Out set, no balances are written.
                    if ((MDL_LS31_Main.m_Joken.chkSirsk_Out == false))
                    {
                        // All writes both balances: the upper row gets the front-paid balance and
                        // the lower row the payable balance. Zensya writes only the upper one and
                        // other targets only the lower one. For example, KaiStartZan 1000 +
                        // SirZeikomi 500 + KaiShaKin 200 + MaeFuriShaKin 100 gives 1800.
                        if (MDL_LS31_Main.m_Joken.Taisyo == MDL_LS31_001.Taisyo.All)
                        {
                            w_SheetView.Cells[intRow + 1, 10].Value = (udtKei.KaiStartZan + udtKei.SirZeikomi + udtKei.KaiShaKin + udtKei.MaeFuriShaKin);
                            w_SheetView.Cells[intRow, 10].Value = (udtKei.MaeStartZan + udtKei.MaeZeikomi + udtKei.MaeShaKin + udtKei.MaeFuriShaKin);
                        }
                        else if (MDL_LS31_Main.m_Joken.Taisyo == MDL_LS31_001.Taisyo.Zensya)
                        {
                            w_SheetView.Cells[intRow, 10].Value = (udtKei.MaeStartZan + udtKei.MaeZeikomi + udtKei.MaeShaKin + udtKei.MaeFuriShaKin);
                        }
                        else
                        {
                            w_SheetView.Cells[intRow + 1, 10].Value = (udtKei.KaiStartZan + udtKei.SirZeikomi + udtKei.KaiShaKin + udtKei.MaeFuriShaKin);
                        }
                    }
                }

                // The upper row's column 13 holds DataType and the lower row's holds DataNo.
                w_SheetView.Cells[intRow + 1, 13].Value = udtKei.DataNo;


                // Clearing the local only drops this method's reference; the sheet itself is
                // untouched.
                w_SheetView = null;
                intReturn = 0;
            }
            catch (Exception ex)
            {
                // The error text is the exception message plus the reflected type and method name
                // taken from frame 0 of a new stack trace.
                StackFrame methodInfo = new StackTrace().GetFrame(0);

                PO_ErrMsg = ex.Message + "\r\n\r\n" + methodInfo.GetMethod().ReflectedType.ToString()
                    + "\r\n" + methodInfo.GetMethod().Name;
            }

            return intReturn;
        }


        /// <summary>
        /// Appends the carry-forward block from the opening balances in m_sirKei, so those balances
        /// must be loaded before this call. It returns 0 or -255 like AddRowKei.
        /// </summary>
        private int AddRowKurikosi(ref string PO_ErrMsg)
        {
            int intRow;
            int intReturn = -255;

            try
            {
                PO_ErrMsg = "";
                FarPoint.Win.Spread.SheetView w_SheetView = spdMain.ActiveSheet;

                if ((AddSpdRow(ref PO_ErrMsg) < 0))
                {
                    return intReturn;
                }
                intRow = w_SheetView.RowCount - 2;

                // Column 13 gets "" in the upper row and 0 in the lower row even when the label
                // and balances are skipped.
                w_SheetView.Cells[intRow, 13].Value = "";

                if (!(MDL_LS31_Main.m_Joken.GenkinSir == true && MDL_LS31_Main.m_Joken.KaikakeSir == false && MDL_LS31_Main.m_Joken.MaeHaraiSir == false))
                {
                    w_SheetView.Cells[intRow + 1, 2].Value = "　　　　　　　　　　　　　　【繰越】";

                    // The same Taisyo rule as the balance columns of AddRowKei applies. All fills
                    // both rows, Zensya fills only the upper front-paid balance, and other targets
                    // fill only the lower payable balance.
                    if (MDL_LS31_Main.m_Joken.Taisyo == MDL_LS31_001.Taisyo.All)
                    {
                        w_SheetView.Cells[intRow, 10].Value = m_sirKei.MaeStartZan;
                        w_SheetView.Cells[intRow + 1, 10].Value = m_sirKei.KaiStartZan;
                    }
                    else if (MDL_LS31_Main.m_Joken.Taisyo == MDL_LS31_001.Taisyo.Zensya)
                    {
                        w_SheetView.Cells[intRow, 10].Value = m_sirKei.MaeStartZan;
                    }
                    else
                    {
                        w_SheetView.Cells[intRow + 1, 10].Value = m_sirKei.KaiStartZan;
                    }
                }

                w_SheetView.Cells[intRow + 1, 13].Value = 0;

                w_SheetView = null;
                intReturn = 0;
            }
            catch (Exception ex)
            {
                StackFrame methodInfo = new StackTrace().GetFrame(0);

                PO_ErrMsg = ex.Message + "\r\n\r\n" + methodInfo.GetMethod().ReflectedType.ToString()
                    + "\r\n" + methodInfo.GetMethod().Name;
            }

            return intReturn;
        }




        /// <summary>
        /// Draws the outline and inner lines for a block of cells. PI_Kei switches the top and
        /// bottom edges from thin to double lines, and the left and right edges are always thin. It
        /// returns 0, or -255 after showing a warning box.
        /// </summary>
        private int SpdWriteKeisen(bool PI_Kei, int PI_TopRow, int PI_LeftCol, int PI_RowCount, int PI_ColCoount,
                                bool PI_LineTop, bool PI_LineLeft, bool PI_LineRight, bool PI_LineBottom)
        {
            string strMsg = "";
            int intReturn = -255;

            try
            {

                // Each side whose flag is false stays null in the ComplexBorder passed to
                // SetOutlineBorder.
                FarPoint.Win.ComplexBorderSide cbsTop = null;
                FarPoint.Win.ComplexBorderSide cbsLeft = null;
                FarPoint.Win.ComplexBorderSide cbsRight = null;
                FarPoint.Win.ComplexBorderSide cbsBottom = null;

                var spread = spdMain.ActiveSheet;

                // CellRange takes a start cell plus row and column counts, so PI_RowCount and
                // PI_ColCoount are sizes, not end indexes.
                var range = new CellRange(PI_TopRow, PI_LeftCol, PI_RowCount, PI_ColCoount);
                if (PI_LineTop == true)
                {
                    if (PI_Kei == true)
                    {
                        cbsTop = new FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine);
                    }
                    else
                    {
                        cbsTop = new FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine);
                    }
                }

                if (PI_LineLeft == true)
                {
                    cbsLeft = new FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine);
                }
                if (PI_LineRight == true)
                {
                    cbsRight = new FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine);
                }
                if (PI_LineBottom == true)
                {
                    if (PI_Kei == true)
                    {
                        cbsBottom = new FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine);
                    }
                    else
                    {
                        cbsBottom = new FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine);
                    }
                }

                spread.SetOutlineBorder(range, new FarPoint.Win.ComplexBorder(cbsLeft, cbsTop, cbsRight, cbsBottom));

                // Only the first constructor argument, the left side, is given for inside borders;
                // top, right and bottom are passed as null.
                var lineInside = new FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine);
                spread.SetInsideBorder(range, new FarPoint.Win.ComplexBorder(lineInside, null, null, null));

                intReturn = 0;
            }
            catch (Exception ex)
            {
                StackFrame methodInfo = new StackTrace().GetFrame(0);

                strMsg = ex.Message + "\r\n\r\n" + methodInfo.GetMethod().ReflectedType.ToString()
                    + "\r\n" + methodInfo.GetMethod().Name;
            }
            finally
            {
                // The catch sets strMsg, so the box appears only after an exception, and the
                // method then still returns -255.
                if (strMsg != "")
                {
                    MessageBox.Show(strMsg, "仕入先元帳", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }

            return intReturn;
        }

    }
    #endregion
}
