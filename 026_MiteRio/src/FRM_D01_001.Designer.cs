using Microsoft.VisualBasic.CompilerServices;

using System;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {
        private int HideControls_On_GaikokuFl(FKDef.genmGaikokuFl PI_GaikokuFl, ref string PO_ErrMsg)
        {
            int functionReturnValue = -255;

            Control CurCtl = new Control();
            Control CurCtlPanel = new Control();
            int maxBottom = 0;

            try
            {
                PO_ErrMsg = "";

                if (PI_GaikokuFl == FKDef.genmGaikokuFl.Soto)
                {
                    pnlHdLine_6.Visible = true;
                    pnlHdLine_10.Visible = true;
                    spd1_Main.Columns[m_SpdInfo.Fld[(int)GS.SPR.SprFld_D01.txtGaiTanka].Retu].Visible = true;
                    txtNounyuNm1.ImeMode = ImeMode.Off;
                    txtNounyuNm2.ImeMode = ImeMode.Off;
                    txtAdr1.ImeMode = ImeMode.Off;
                    txtAdr2.ImeMode = ImeMode.Off;
                    txtAdr3.ImeMode = ImeMode.Off;
                    txtAdr4.ImeMode = ImeMode.Off;
                    txtNounyuGotantou.ImeMode = ImeMode.Off;
                    txtBusyoNm.ImeMode = ImeMode.Off;
                    txtGotantou.ImeMode = ImeMode.Off;
                    txtKenmei.ImeMode = ImeMode.Off;
                    txtTekiNm1.ImeMode = ImeMode.Off;
                    txtTekiNm2.ImeMode = ImeMode.Off;
                    txtNounyuKigenNm.ImeMode = ImeMode.Off;
                    txtNounyuBasyoNm.ImeMode = ImeMode.Off;
                    txtTorihikiNm.ImeMode = ImeMode.Off;
                    txtYukoKigenNm.ImeMode = ImeMode.Off;
                }
                else
                {
                    txtAdr3.Enabled = false;
                    txtAdr4.Enabled = false;
                    txtNounyuGotantou.Enabled = false;
                    btnShipVia.Enabled = false;
                    cboVesselNameTitle.Enabled = false;
                    btnVessel.Enabled = false;
                    pnlHdLine_6.Visible = false; ;
                    if (cboTuka.SelectedIndex == m_nTukaIdx_Jpy)
                    {
                        pnlHdLine_10.Visible = false;
                    }
                    else
                    {
                        pnlHdLine_10.Visible = true;
                    }
                    spd1_Main.Columns[m_SpdInfo.Fld[(int)GS.SPR.SprFld_D01.txtGaiTanka].Retu].Visible = !(cboTuka.SelectedIndex == m_nTukaIdx_Jpy);
                    txtNounyuNm1.ImeMode = ImeMode.Hiragana;
                    txtNounyuNm2.ImeMode = ImeMode.Hiragana;
                    txtAdr1.ImeMode = ImeMode.Hiragana;
                    txtAdr2.ImeMode = ImeMode.Hiragana;
                    txtAdr3.ImeMode = ImeMode.Hiragana;
                    txtAdr4.ImeMode = ImeMode.Hiragana;
                    txtNounyuGotantou.ImeMode = ImeMode.Hiragana;
                    txtBusyoNm.ImeMode = ImeMode.Hiragana;
                    txtGotantou.ImeMode = ImeMode.Hiragana;
                    txtKenmei.ImeMode = ImeMode.Hiragana;
                    txtTekiNm1.ImeMode = ImeMode.Hiragana;
                    txtTekiNm2.ImeMode = ImeMode.Hiragana;
                    txtNounyuKigenNm.ImeMode = ImeMode.Hiragana;
                    txtNounyuBasyoNm.ImeMode = ImeMode.Hiragana;
                    txtTorihikiNm.ImeMode = ImeMode.Hiragana;
                    txtYukoKigenNm.ImeMode = ImeMode.Hiragana;
                }

                // pnlHdの高さを再設定
                foreach (Control CurCtl_loopVariable in pnlHd.Controls)
                {
                    CurCtl = CurCtl_loopVariable;
                    CurCtlPanel = CurCtl;
                    if (CurCtl.GetType().Name == "Panel" && CurCtl.Visible)
                    {
                        if ((CurCtlPanel.Top + CurCtlPanel.Height) > maxBottom)
                        {
                            maxBottom = CurCtlPanel.Top + CurCtlPanel.Height;
                        }
                    }
                }

                grpHd.Height = maxBottom + 37;  // + 37 はマージン
                m_grpHdHeight = grpHd.Height;

                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                var st = new StackTrace(new StackFrame());

                PO_ErrMsg = ex.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
            }

            return functionReturnValue;
        }

        private void ChangeVisible_Label_In_KeyPanel(bool PI_Visible)
        {
            if (PI_Visible)
            {
                lblBusyoNm_In_KeyPanel.Text = txtBusyoNm.Text.Trim();
                lblBusyoNm_In_KeyPanel.Visible = true;
                lblGotantou_In_KeyPanel.Text = txtGotantou.Text.Trim();
                lblGotantou_In_KeyPanel.Visible = true;
            }
            else
            {
                lblBusyoNm_In_KeyPanel.Visible = false;
                lblGotantou_In_KeyPanel.Visible = false;
            }
        }

        private int SpdInitialize(ref string PO_ErrMsg)
        {
            int functionReturnValue = -255;
            try
            {
                PO_ErrMsg = "";

                spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always;
                spd1.Dock = System.Windows.Forms.DockStyle.Fill;

                //--------------------- スプレッドの初期化 ---------------------
                FarPoint.Win.Spread.FpSpread spd = spd1;
                SpdComm.SetFocusIndicator(ref spd);
                spd1 = spd;
                spd = spd1;
                SpdComm.ChangeInputmap(ref spd);
                spd1 = spd;

                spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None;
                {
                    var withBlock = spd1_Main;
                    //-------------------- スプレッド全体の初期化 ------------------
                    withBlock.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
                    // 行の選択ポリシーを変更する
                    withBlock.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single;
                    // セル選択に変更する
                    withBlock.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell;
                    withBlock.OperationMode = FarPoint.Win.Spread.OperationMode.Normal;

                    //-------------------- スプレッド列ヘッダの初期化 --------------------
                    // 行ヘッダ列の幅変更不可
                    withBlock.RowHeader.Columns[-1].Resizable = false;
                    //---------------------- スプレッド行の初期化 ------------------------
                    // 既定の行高を設定する
                    withBlock.Rows.Default.Height = 20;
                    // 全行の行高変更不可
                    withBlock.Rows[-1].Resizable = false;

                    withBlock.ColumnHeader.Rows[-1].Resizable = false;
                    //------------------- スプレッド列の初期化 --------------------
                    // 表示対象の列数表示する
                    withBlock.ColumnCount = m_SpdInfo.ColCnt_All;

                    // 表示しない列の非表示
                    withBlock.Columns[m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1].Visible = false;
                }
                {
                    bool[] visCols = new bool[m_SpdInfo.ColCnt_Dsp - 1 + 1];
                    int r;
                    int i;
                    int loopTo;
                    int loopTo2;
                    for (i = 0, loopTo = visCols.Length - 1; i <= loopTo; i++)
                        visCols[i] = false;
                    r = 0;
                    do
                    {
                        var withBlock1 = m_SpdInfo.Fld[r];
                        if (withBlock1.IsDisp)
                        {
                            int loopTo1;
                            for (i = withBlock1.Retu, loopTo1 = withBlock1.Retu + withBlock1.ColSpan - 1; i <= loopTo1; i++)
                                visCols[i] = true;
                        }
                        r++;
                    }
                    while (r <= 24);
                    for (i = 0, loopTo2 = visCols.Length - 1; i <= loopTo2; i++)
                    {
                        if (!visCols[i])
                            spd1_Main.Columns[i].Visible = false;
                    }
                }

                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                var st = new StackTrace(new StackFrame());

                PO_ErrMsg = ex.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
            }

            return functionReturnValue;
        }

        private int ChangeMenuEnabled(int PI_Row, ref string PO_ErrMsg)
        {
            int functionReturnValue = -255;

            try
            {
                PO_ErrMsg = "";

                int curDetailRow = m_curRow - m_curRow % m_SpdInfo.DanSuu;
                int detailRow = PI_Row - PI_Row % m_SpdInfo.DanSuu;

                HideEditor(true);
                ShowEditor(m_curRow + (detailRow - curDetailRow), m_curCol, true, false);

                int lastRow;
                bool row_ins_fl;

                lastRow = spd1_Main.RowCount - 1;
                if (m_GamenKyoka.RowAdd)
                {
                    lastRow = lastRow - m_SpdInfo.DanSuu;
                }

                // 行挿入可：最終行にポイントロジックでフォーカスがあった場合は行挿入メニュー不可
                if ((m_GamenKyoka.EditValue && m_GamenKyoka.RowIns && PI_Row <= lastRow))
                {
                    //行挿入
                    mnuRowIns.Enabled = true;
                }
                else
                {
                    //行挿入
                    mnuRowIns.Enabled = false;
                }

                // 何行でも行挿入
                if (m_GamenKyoka.EditValue && m_GamenKyoka.RowIns)
                {
                    mnuMultiRowIns.Enabled = true;
                }
                else
                {
                    mnuMultiRowIns.Enabled = false;
                }

                //上へ移動可
                if ((m_GamenKyoka.EditValue && m_GamenKyoka.RowMov && m_SpdInfo.DanSuu - 1 < PI_Row && PI_Row <= lastRow))
                {
                    //上へ移動
                    mnuRowUp.Enabled = true;
                }
                else
                {
                    //上へ移動
                    mnuRowUp.Enabled = false;
                }

                //下へ移動可
                if ((m_GamenKyoka.EditValue && m_GamenKyoka.RowMov && PI_Row >= 0 && PI_Row <= lastRow - m_SpdInfo.DanSuu))
                {
                    //下へ移動
                    mnuRowDown.Enabled = true;
                }
                else
                {
                    //下へ移動
                    mnuRowDown.Enabled = false;
                }

                //全明細行削除
                if ((m_GamenKyoka.EditValue && m_GamenKyoka.RowDel))
                {
                    mnuAllRowDel.Enabled = true;
                }
                else
                {
                    mnuAllRowDel.Enabled = false;
                }

                // 」他の明細行をコピー
                if ((m_GamenKyoka.EditValue && m_GamenKyoka.RowIns))
                {
                    mnuAnotherDenMeisaiCopy.Enabled = true;
                }
                else
                {
                    mnuAnotherDenMeisaiCopy.Enabled = false;
                }

                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                var st = new StackTrace(new StackFrame());

                PO_ErrMsg = ex.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
            }

            return functionReturnValue;
        }
    }
}
