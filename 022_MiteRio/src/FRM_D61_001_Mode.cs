/*
 * Switches the production-slip form between its key-entry stage and its detail-entry stage for
 * add, edit, delete and copy. The stage-1 methods reset the key fields (slip number, order number
 * and line, product), and for adds they draw a slip number from FK01_GetSaiban. The stage-2
 * methods fill the header, warehouse, quantity, order-line labels, slip-kind combo and grid from
 * m_PrdNew and m_JyuMei, then call SubChangeMode with the target mode. Every method works inside
 * try and turns any exception into msg with the method's type and name. In finally, each one
 * focuses a chosen control or the next one in pnlKey or pnlHd, and shows msg when it holds text.
 * Copy-add needs m_PrdOld to keep the source slip until it has been cloned.
 */
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using GrapeCity.Win.Editors;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Reflection;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_D61_001 : FRM_COM01_001
    {
        /// <summary>
        /// Prepares the key stage for a new slip: draws a slip number, chooses where the cursor
        /// starts, clears the key fields and switches to Add_1.
        /// </summary>
        private void SubModeAdd_1()
        {
            // msg collects an error text from FK01_GetSaiban or from the catch block; finally
            // shows it only when it holds text.
            string msg = "";
            // Stays null unless chosen below; a null or disabled control makes finally fall back
            // to the next control in pnlKey.
            Control controlToFocus = null;
            try
            {
                // 採番
                {
                    // The ref local writes straight into m_Saiban's fields, so the ref arguments
                    // below fill m_Saiban itself. The numbering kind is "A" and the date is
                    // m_KjnDate.DefaultDenYmd.
                    ref var withVar = ref m_Saiban;
                    if (FK01.FK01_GetSaiban(false, "A", m_KjnDate.DefaultDenYmd, ref withVar.SAIBANHOU, ref withVar.DATA_NO, 
                        ref withVar.DEN_NO, ref msg, ref withVar.MIN_NO, ref withVar.MAX_NO) != 0)
                    {
                        // A nonzero result leaves the fields and mode unchanged; the return still
                        // runs finally, which shows the form, moves focus within pnlKey and shows
                        // any msg the call set.
                        return;
                    }
                }
                string den_no;
                // Under the Nyuryoku numbering method the user types the slip number, so the box
                // starts empty and gets the cursor. Otherwise the drawn DEN_NO is shown and the
                // cursor goes to the order number, or to the product code when txtJyuNo is out of
                // the tab order.
                if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
                {
                    den_no = "";
                    controlToFocus = txtDenNo;
                }
                else
                {
                    den_no = Conversions.ToString(m_Saiban.DEN_NO);
                    if (txtJyuNo.TabStop)
                    {
                        controlToFocus = txtJyuNo;
                    }
                    else
                    {
                        controlToFocus = txtKanseihinCd;
                    }
                }
                // m_Target is reset before the boxes are cleared; each Modified flag is reset
                // after its value so that later checks of Modified see only what the user types.
                m_Target.Initialize();
                txtDenNo.Text = den_no;
                txtDenNo.Modified = false;
                txtJyuNo.Text = "";
                txtJyuNo.Modified = false;
                SetNumericLabelText(lblJLineNo, "");
                txtKanseihinCd.Text = "";
                txtKanseihinCd.Modified = false;
                lblKanseihinNm.Text = "";
                // The mode switch comes last, after every key field holds its start value.
                SubChangeMode(MyMode.Add_1);
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                // Frame 0 of a new StackTrace is this method, so the message ends with the form's
                // type name and the method name.
                msg = ex.Message + "\r\n\r\n" + (new StackTrace()).GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + (new StackTrace()).GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // Focus errors are swallowed by the inner try so that the message box below still
                // appears.
                try
                {
                    // The form is shown first so that the focus call can take effect on a visible
                    // control.
                    Show();
                    if (controlToFocus is object && controlToFocus.Enabled)
                        controlToFocus.Focus();
                    else
                        Com09.SetFocusToNextControl(this, pnlKey, true, true, true);
                    controlToFocus = null;
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    ProjectData.ClearProjectError();
                }
                // CompareString with text mode false treats null and empty alike, so a box appears
                // only when msg holds text.
                if (!Operators.CompareString(msg, "", false).Equals(0))
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// Prepares the key stage for editing or deleting an existing slip in the mode passed as
        /// PI_Mode. No number is drawn here, and the cursor starts at the slip number when that box
        /// is enabled.
        /// </summary>
        private void SubModeEdit_1(MyMode PI_Mode)
        {
            var msg = "";
            Control controlToFocus = null;
            try
            {
                // The key fields are cleared only when the form comes from a mode other than
                // Edit_1 or Delete_1. Example: going from Add_1 to Edit_1 clears them, while going
                // from Edit_1 to Delete_1 keeps the slip number, order number and product already
                // entered.
                if (!Information.IsNothing(m_Mode) && !m_Mode.Equals(MyMode.Edit_1) && !m_Mode.Equals(MyMode.Delete_1))
                {
                    m_Target.Initialize();
                    txtDenNo.Text = "";
                    txtDenNo.Modified = false;
                    txtJyuNo.Text = "";
                    txtJyuNo.Modified = false;
                    SetNumericLabelText(lblJLineNo, "");
                    txtKanseihinCd.Text = "";
                    txtKanseihinCd.Modified = false;
                    lblKanseihinNm.Text = "";
                }
                // Chosen before SubChangeMode but used in finally after it, so its Enabled state
                // is judged in the new mode; if it is disabled there, focus falls back to pnlKey.
                controlToFocus = txtDenNo;
                SubChangeMode(PI_Mode);
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                msg = ex.Message + "\r\n\r\n" + (new StackTrace()).GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + (new StackTrace()).GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                try
                {
                    Show();
                    if (controlToFocus is object && controlToFocus.Enabled)
                        controlToFocus.Focus();
                    else
                        Com09.SetFocusToNextControl(this, pnlKey, true, true, true);
                    controlToFocus = null;
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    ProjectData.ClearProjectError();
                }
                if (!Operators.CompareString(msg, "", false).Equals(0))
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// Moves a new slip to the detail stage once ErrCheck_Add_1 accepts the keys. It fills the
        /// header with defaults and with the order-line data in m_JyuMei, then loads the slip-kind
        /// list and the grid from m_PrdNew.Bd. Only a complete run reaches Add_2; any failure
        /// leaves the mode as it was.
        /// </summary>
        private void SubModeAdd_2()
        {
            var msg = "";
            Control controlToFocus = null;
            try
            {
                // The form stays disabled while the fields load; finally re-enables it on every
                // path, including failures.
                Enabled = false;
                HensuuClear_On_DataInput();
                // m_PrdOld is emptied before the key check, so nothing from a previous slip
                // remains in it.
                m_PrdOld.Initialize();
                // A nonzero result skips everything below; any controlToFocus and msg the check
                // set are then used in finally.
                if (0.Equals(ErrCheck_Add_1(ref controlToFocus, ref msg)))
                {
                    {
                        var withVar = txtDenYmd;
                        withVar.Text = m_KjnDate.DefaultDenYmd;
                        withVar.Modified = false;
                    }
                    {
                        // The person in charge defaults to FK01.gstrInpMan.
                        var withVar1 = txtTanCd;
                        withVar1.Text = FK01.gstrInpMan;
                        withVar1.Modified = false;
                    }
                    // A negative search result skips the rest of the loading, and the mode stays
                    // unchanged.
                    if (FK02.FK02_Search_Tanto(txtTanCd.Text, false, FK02.FK02Siyokbn.SiyoAll, "", "") >= 0L)
                    {
                        // The search result is read from FK02.gusrFK02_Tanto, not from the return
                        // value.
                        m_Tanto = FK02.gusrFK02_Tanto;
                        lblTanRm.Text = m_Tanto.TAN_RM.Trim();
                        lblJigyouRm.Text = m_Tanto.JIGYOU_RM;
                        // A new slip starts in state Mi, the radio buttons mirror it, and the
                        // three date boxes start empty.
                        m_Target.PRD_STATE = FKDef.genmPrdState.Mi;
                        SetRadPrdState(m_Target.PRD_STATE);
                        {
                            var withVar2 = txtYoteiYmd;
                            withVar2.Text = "";
                            withVar2.Modified = false;
                        }
                        {
                            var withVar3 = txtStartYmd;
                            withVar3.Text = "";
                            withVar3.Modified = false;
                        }
                        {
                            var withVar4 = txtEndYmd;
                            withVar4.Text = "";
                            withVar4.Modified = false;
                        }

                        // 納期日
                        lblNoukiYmd.Text = Com06.ToYMDFormat(m_JyuMei.NOUKI_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD);

                        // 倉庫
                        {
                            var withVar = txtSoukoRm;
                            withVar.Tag = "";
                            withVar.Text = "";
                            // The warehouse is filled only when FK01.gunyUSE_SOUKO is Ari;
                            // otherwise Tag (the code) and Text (the name) stay empty.
                            if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                            {
                                // With no order line linked (JMEI_SEQ null or 0), the warehouse
                                // comes from m_Kanseihin; otherwise it comes from m_JyuMei.
                                // Example: JMEI_SEQ 3 takes m_JyuMei.SOUKO_CD and SOUKO_RM.
                                if (Information.IsNothing(m_Target.JMEI_SEQ) || m_Target.JMEI_SEQ.Equals(0))
                                {
                                    withVar.Tag = m_Kanseihin.SOUKO_CD.Trim();
                                    withVar.Text = m_Kanseihin.M50_SOUKO_RM.Trim();
                                }
                                else
                                {
                                    withVar.Tag = m_JyuMei.SOUKO_CD;
                                    withVar.Text = m_JyuMei.SOUKO_RM;
                                }
                            }
                        }

                        // 明細数量が０の場合は、数量＝１とする
                        if (decimal.Compare(m_JyuMei.SUR, 0m) == 0)
                        {
                            txtSur.Value = new decimal?(1m);
                        }
                        else
                        {
                            txtSur.Value = new decimal?(m_JyuMei.SUR);
                        }
                        // Modified is reset after the value so the default quantity does not count
                        // as typed input.
                        txtSur.Modified = false;
                        txtMemo.Text = "";

                        // 受注明細情報
                        txtJyuNo_Hd.Text = m_JyuMei.Hd_JYU_NO;
                        // The order-line labels show m_JyuMei as already loaded; this method does
                        // not reread it.
                        SetNumericLabelText(lblJLineNo_Hd, m_JyuMei.LINE_NO);
                        SetNumericLabelText(lblJyuSur, m_JyuMei.SUR);
                        SetNumericLabelText(lblJyuTanka, m_JyuMei.TANKA);
                        SetNumericLabelText(lblJyuKin, m_JyuMei.KIN);

                        // The slip-kind list is limited to the codes A11, A90 and A91, and A11
                        // becomes the initial choice below.
                        string strWhere = "(C06.DENKU_CD IN ('A11', 'A90', 'A91'))";
                        var cboDenku = cboEditor_Denku;
                        // The combo is passed through a local and written back, so whatever the
                        // call leaves in the ref argument reaches cboEditor_Denku.
                        var retDenku = FK07.FK07_SetDenkuLst("A", ref m_Denku, ref cboDenku, ref msg, 1, strWhere, false);
                        cboEditor_Denku = cboDenku;
                        // A negative result falls through to finally without a mode change and
                        // shows any msg the call set. A nonzero SetSpdFromList result is handled
                        // the same way.
                        if (retDenku < 0L)
                        {
                        }
                        else
                        {
                            // m_nInitDenkuIdx is the position of A11 in m_Denku once the list is
                            // filled; the grid is then built from m_PrdNew.Bd.
                            m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_Denku, "A11");
                            if (!0.Equals(SetSpdFromList(m_PrdNew.Bd, ref msg)))
                            {
                            }
                            else
                            {
                                RefreshTotal(-1);
                                SubChangeMode(MyMode.Add_2);
                                // The return still runs finally, which re-enables the form and
                                // places the focus.
                                return;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                msg = ex.Message + "\r\n\r\n" + (new StackTrace()).GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + (new StackTrace()).GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                Enabled = true;
                try
                {
                    // Stage-2 methods fall back to the next control in pnlHd, not pnlKey.
                    if (controlToFocus is object && controlToFocus.Enabled)
                        controlToFocus.Focus();
                    else
                        Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
                    controlToFocus = null;
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    ProjectData.ClearProjectError();
                }
                if (!Operators.CompareString(msg, "", false).Equals(0))
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// Moves an existing slip to the detail stage for PI_Mode once ErrCheck_Edit_1 passes,
        /// filling every field from m_PrdNew. Only a complete run switches to PI_Mode; any failure
        /// leaves the mode as it was.
        /// </summary>
        private void SubModeEdit_2(MyMode PI_Mode)
        {
            var msg = "";
            Control controlToFocus = null;
            try
            {
                Enabled = false;
                HensuuClear_On_DataInput();
                m_PrdOld.Initialize();
                // & binds tighter than |, so this reads (Edit_2 and no edit right) or Delete_2,
                // and both sides are always evaluated. Delete_2 therefore locks value and row
                // changes whatever m_Kengen.Edit is, while Edit_2 with the edit right keeps them.
                // DbKousin is not touched here.
                if (PI_Mode.Equals(MyMode.Edit_2) & !m_Kengen.Edit | PI_Mode.Equals(MyMode.Delete_2))
                {
                    {
                        ref var withVar = ref m_GamenKyoka;
                        withVar.EditValue = false;
                        withVar.RowAdd = false;
                        withVar.RowIns = false;
                        withVar.RowDel = false;
                        withVar.RowMov = false;
                        withVar.RowEdt = false;
                    }
                }
                // The third argument is false here and true in SubModeQuickEdit_2; a nonzero
                // result skips loading and leaves the mode unchanged.
                if (ErrCheck_Edit_1(ref controlToFocus, ref msg, false) == 0)
                {
                    {
                        ref var withVar1 = ref m_PrdNew;
                        txtDenYmd.Text = withVar1.DEN_YMD;
                        txtDenYmd.Modified = false;
                        {
                            // m_Tanto is rebuilt from the person fields stored with the slip
                            // rather than from a new FK02 search, so the labels show what was
                            // saved.
                            ref var withVar2 = ref m_Tanto;
                            withVar2.TAN_CD = m_PrdNew.TAN_CD;
                            withVar2.TAN_RM = m_PrdNew.TAN_RM;
                            withVar2.BUKA_CD = m_PrdNew.BUKA_CD;
                            withVar2.JIGYOU_CD = m_PrdNew.JIGYOU_CD;
                            withVar2.JIGYOU_RM = m_PrdNew.JIGYOU_RM;
                        }
                        {
                            ref var withVar3 = ref m_Tanto;
                            txtTanCd.Text = withVar3.TAN_CD.Trim();
                            txtTanCd.Modified = false;
                            lblTanRm.Text = withVar3.TAN_RM.Trim();
                            lblJigyouRm.Text = withVar3.JIGYOU_RM;
                        }
                        // The state and the three dates come from the stored slip, and Modified is
                        // cleared after each value.
                        m_Target.PRD_STATE = withVar1.PRD_STATE;
                        SetRadPrdState(m_Target.PRD_STATE);
                        txtYoteiYmd.Text = withVar1.YOTEI_YMD;
                        txtYoteiYmd.Modified = false;
                        txtStartYmd.Text = withVar1.START_YMD;
                        txtStartYmd.Modified = false;
                        txtEndYmd.Text = withVar1.END_YMD;
                        txtEndYmd.Modified = false;
                    }
                    // 納期日
                    lblNoukiYmd.Text = Com06.ToYMDFormat(m_JyuMei.NOUKI_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD);

                    // 倉庫
                    txtSoukoRm.Tag = "";
                    txtSoukoRm.Text = "";
                    if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                    {
                        // Here the warehouse comes from the stored slip, not from m_JyuMei or
                        // m_Kanseihin as in SubModeAdd_2.
                        txtSoukoRm.Tag = m_PrdNew.SOUKO_CD;
                        txtSoukoRm.Text = m_PrdNew.SOUKO_RM;
                    }

                    // The stored quantity is shown as is; unlike an add, a 0 is not replaced by 1.
                    txtSur.Value = new decimal?(m_PrdNew.SUR);
                    txtSur.Modified = false;
                    txtMemo.Text = m_PrdNew.MEMO;

                    // 受注明細情報
                    txtJyuNo_Hd.Text = m_JyuMei.Hd_JYU_NO;
                    SetNumericLabelText(lblJLineNo_Hd, m_JyuMei.LINE_NO);
                    SetNumericLabelText(lblJyuSur, m_JyuMei.SUR);
                    SetNumericLabelText(lblJyuTanka, m_JyuMei.TANKA);
                    SetNumericLabelText(lblJyuKin, m_JyuMei.KIN);

                    string strWhere = "(C06.DENKU_CD IN ('A11', 'A90', 'A91'))";
                    var cboDenku = cboEditor_Denku;
                    var retDenku = FK07.FK07_SetDenkuLst("A", ref m_Denku, ref cboDenku, ref msg, 1, strWhere, false);
                    cboEditor_Denku = cboDenku;
                    if (retDenku < 0L)
                    {
                    }
                    else
                    {
                        m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_Denku, "A11");
                        if (!0.Equals(SetSpdFromList(m_PrdNew.Bd, ref msg)))
                        {
                        }
                        else
                        {
                            RefreshTotal(-1);
                            // On success the mode becomes PI_Mode itself.
                            SubChangeMode(PI_Mode);
                            return;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                msg = ex.Message + "\r\n\r\n" + (new StackTrace()).GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + (new StackTrace()).GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                Enabled = true;
                try
                {
                    if (controlToFocus is object && controlToFocus.Enabled)
                        controlToFocus.Focus();
                    else
                        Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
                    controlToFocus = null;
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    ProjectData.ClearProjectError();
                }
                if (!Operators.CompareString(msg, "", false).Equals(0))
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// Starts a new slip as a copy of the slip held in m_PrdOld. It draws a new number, clears
        /// the copy's identity and order-line fields, resets its detail lines through
        /// ClearBdList_ForCopyAdd, and then fills the detail stage as an edit would. boolOK turns
        /// true only when the whole sequence succeeds; otherwise finally puts the form in InitErr
        /// and tells the user to close and reopen the screen.
        /// </summary>
        private void SubModeCopyAdd_2()
        {
            var msg = "";
            Control controlToFocus = null;
            // boolOK stays false on every early return and every exception, and finally checks it.
            var boolOK = false;
            var DenNo = "";
            try
            {
                Enabled = false;
                // Unlike the other stage-2 methods, m_PrdOld is not emptied here, because it still
                // holds the source slip until it has been cloned.
                HensuuClear_On_DataInput();

                // 採番
                {
                    ref var withVar = ref m_Saiban;
                    // A copy is a new production slip, numbered like a normal add ("A"). Under
                    // manual entry DenNo stays empty and the user must type it.
                    if (FK01.FK01_GetSaiban(false, "A", m_KjnDate.DefaultDenYmd, ref withVar.SAIBANHOU, ref withVar.DATA_NO, 
                        ref withVar.DEN_NO, ref msg, ref withVar.MIN_NO, ref withVar.MAX_NO) != 0)
                    {
                        // Leaving here with boolOK false sends the form to InitErr in finally,
                        // even though only the numbering failed.
                        return;
                    }
                }
                if (!m_Saiban.SAIBANHOU.Equals(FKDef.genmSaibanHou.Nyuryoku))
                {
                    DenNo = Conversions.ToString(m_Saiban.DEN_NO);
                }
                txtDenNo.Text = DenNo;
                txtDenNo.Modified = false;
                txtJyuNo.Text = "";
                txtJyuNo.Modified = false;
                SetNumericLabelText(lblJLineNo, "");
                // The product key comes from the source slip, with its name and spec joined by a
                // space for the label.
                txtKanseihinCd.Text = m_PrdOld.KANSEIHIN_CD;
                txtKanseihinCd.Modified = false;
                lblKanseihinNm.Text = m_PrdOld.KANSEIHIN_NM1 + " " + m_PrdOld.KANSEIHIN_KIKAKU;
                // The switch to Add_1 sets up the key stage before the copy is built; the switch
                // to Add_2 comes only after the grid has loaded.
                SubChangeMode(MyMode.Add_1);

                // 複写
                m_PrdNew = m_PrdOld.Clone();
                {
                    ref var withVar = ref m_PrdNew;
                    // The copy gets no record number, slip number or order-line link from the
                    // source; its flags and date fields are cleared, and both counters are set to
                    // -1.
                    withVar.DATA_NO = 0;
                    withVar.DEN_NO = 0;
                    withVar.JDATA_NO = 0;
                    withVar.JYU_NO = "";
                    withVar.JMEI_SEQ = 0;
                    withVar.JLINE_NO = 0;
                    withVar.CHECK_FL = 0;
                    withVar.DENH_FL = 0;
                    withVar.TRK_YMD = "";
                    withVar.MNT_YMD = "";
                    withVar.CHG_YMD = "";
                    withVar.INPMAN = "";
                    withVar.CNTER = -1;
                    withVar.CNTER_Jyu = -1;
                }
                {
                    // m_Target drops the source's keys and takes the state and
                    // KANSEIHIN_KNG_HSU_FL of the copy.
                    ref var withVar = ref m_Target;
                    withVar.DATA_NO = 0;
                    withVar.JDATA_NO = 0;
                    withVar.JMEI_SEQ = 0;
                    withVar.PRD_STATE = m_PrdNew.PRD_STATE;
                    withVar.KNG_HSU_FL = m_PrdNew.KANSEIHIN_KNG_HSU_FL;
                }
                // The reference dates are reset from the copy's planned and start dates before the
                // detail lines are cleared.
                ResetKjnDate(m_PrdNew.YOTEI_YMD, m_PrdNew.START_YMD, false, false);
                // A nonzero result skips the rest and leaves boolOK false.
                if (0.Equals(ClearBdList_ForCopyAdd(ref msg)))
                {
                    // m_PrdOld is emptied only now, after the clone, because the earlier steps
                    // read the source slip from it.
                    m_PrdOld.Initialize();
                    {
                        ref var withVar3 = ref m_PrdNew;
                        txtDenYmd.Text = withVar3.DEN_YMD;
                        txtDenYmd.Modified = false;
                        {
                            ref var withVar1 = ref m_Tanto;
                            withVar1.TAN_CD = m_PrdNew.TAN_CD;
                            withVar1.TAN_RM = m_PrdNew.TAN_RM;
                            withVar1.BUKA_CD = m_PrdNew.BUKA_CD;
                            withVar1.JIGYOU_CD = m_PrdNew.JIGYOU_CD;
                            withVar1.JIGYOU_RM = m_PrdNew.JIGYOU_RM;
                        }
                        {
                            ref var withVar2 = ref m_Tanto;
                            txtTanCd.Text = withVar2.TAN_CD.Trim();
                            txtTanCd.Modified = false;
                            lblTanRm.Text = withVar2.TAN_RM.Trim();
                            lblJigyouRm.Text = withVar2.JIGYOU_RM;
                        }
                        m_Target.PRD_STATE = withVar3.PRD_STATE;
                        SetRadPrdState(m_Target.PRD_STATE);
                        txtYoteiYmd.Text = withVar3.YOTEI_YMD;
                        txtYoteiYmd.Modified = false;
                        txtStartYmd.Text = withVar3.START_YMD;
                        txtStartYmd.Modified = false;
                        txtEndYmd.Text = withVar3.END_YMD;
                        txtEndYmd.Modified = false;
                    }
                    // 納期日
                    lblNoukiYmd.Text = Com06.ToYMDFormat(m_JyuMei.NOUKI_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD);

                    // 倉庫
                    txtSoukoRm.Tag = "";
                    txtSoukoRm.Text = "";
                    if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                    {
                        txtSoukoRm.Tag = m_PrdNew.SOUKO_CD;
                        txtSoukoRm.Text = m_PrdNew.SOUKO_RM;
                    }

                    txtSur.Value = new decimal?(m_PrdNew.SUR);
                    txtSur.Modified = false;
                    txtMemo.Text = m_PrdNew.MEMO;

                    // 受注明細情報
                    txtJyuNo_Hd.Text = m_PrdNew.JYU_NO;
                    txtJyuNo_Hd.Modified = false;
                    SetNumericLabelText(lblJLineNo_Hd, m_PrdNew.JMEI_SEQ);
                    SetNumericLabelText(lblJyuSur, m_JyuMei.SUR);
                    SetNumericLabelText(lblJyuTanka, m_JyuMei.TANKA);
                    SetNumericLabelText(lblJyuKin, m_JyuMei.KIN);

                    string strWhere = "(C06.DENKU_CD IN ('A11', 'A90', 'A91'))";
                    var cboDenku = cboEditor_Denku;
                    var retDenku = FK07.FK07_SetDenkuLst("A", ref m_Denku, ref cboDenku, ref msg, 1, strWhere, false);
                    cboEditor_Denku = cboDenku;
                    if (retDenku < 0L)
                    {
                    }
                    else
                    {
                        m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_Denku, "A11");
                        if (!0.Equals(SetSpdFromList(m_PrdNew.Bd, ref msg)))
                        {
                        }
                        else
                        {
                            RefreshTotal(-1);
                            SubChangeMode(MyMode.Add_2);
                            // No return follows, so boolOK is the only sign of success that
                            // finally sees.
                            boolOK = true;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                msg = ex.Message + "\r\n\r\n" + (new StackTrace()).GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + (new StackTrace()).GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                Enabled = true;
                // InitErr is set before focusing, so the focus lands on a control that this mode
                // leaves enabled, or falls back to pnlHd.
                if (!boolOK)
                    SubChangeMode(MyMode.InitErr);
                try
                {
                    if (controlToFocus is object && controlToFocus.Enabled)
                        controlToFocus.Focus();
                    else
                        Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
                    controlToFocus = null;
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    ProjectData.ClearProjectError();
                }
                if (!Operators.CompareString(msg, "", false).Equals(0))
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                // The fixed notice comes after any msg, so a failure with a cause can show two
                // boxes: the cause first, then the instruction to restart the screen.
                if (!boolOK)
                    MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" + "\r\n" + "メニューから再度この画面を呼び出して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// Opens the slip with data number PI_DataNo directly in the detail stage for PI_Mode,
        /// without typed keys. It passes through Edit_1 or Delete_1, stores PI_DataNo in m_Target,
        /// sets the screen permissions, and then loads the fields as SubModeEdit_2 does.
        /// </summary>
        private void SubModeQuickEdit_2(int PI_DataNo, MyMode PI_Mode)
        {
            var msg = "";
            Control controlToFocus = null;
            try
            {
                Enabled = false;
                HensuuClear_On_DataInput();
                m_PrdOld.Initialize();
                // Entering the matching key-stage mode first means that a failed load leaves the
                // form in Edit_1 or Delete_1 rather than in the previous mode.
                if (PI_Mode.Equals(MyMode.Edit_2))
                {
                    SubChangeMode(MyMode.Edit_1);
                }
                else
                {
                    SubChangeMode(MyMode.Delete_1);
                }
                m_Target.DATA_NO = PI_DataNo;
                switch (PI_Mode)
                {
                    // Edit without the edit right locks every change, DbKousin included; with the
                    // right, the permissions stay as HensuuClear_On_DataInput left them.
                    case var @case when @case.Equals(MyMode.Edit_2):
                        {
                            if (!m_Kengen.Edit)
                            {
                                ref var withVar = ref m_GamenKyoka;
                                withVar.EditValue = false;
                                withVar.RowAdd = false;
                                withVar.RowIns = false;
                                withVar.RowDel = false;
                                withVar.RowMov = false;
                                withVar.RowEdt = false;
                                withVar.DbKousin = false;
                            }

                            break;
                        }
                    // Any mode other than Edit_2 is handled as a delete: values and rows are
                    // locked, and DbKousin follows m_Kengen.Delete. Example: Delete_2 with the
                    // delete right gives DbKousin true, and without it false.
                    default:
                        {
                            {
                                ref var withVar = ref m_GamenKyoka;
                                withVar.EditValue = false;
                                withVar.RowAdd = false;
                                withVar.RowIns = false;
                                withVar.RowDel = false;
                                withVar.RowMov = false;
                                withVar.RowEdt = false;
                                withVar.DbKousin = m_Kengen.Delete;
                            }

                            break;
                        }
                }

                // true is passed as the third argument, unlike in SubModeEdit_2; a nonzero result
                // leaves the form in the key-stage mode set above.
                if (ErrCheck_Edit_1(ref controlToFocus, ref msg, true) != 0)
                {
                }
                else
                {
                    {
                        ref var withVar1 = ref m_PrdNew;
                        txtDenYmd.Text = withVar1.DEN_YMD;
                        txtDenYmd.Modified = false;
                        {
                            ref var withVar2 = ref m_Tanto;
                            withVar2.TAN_CD = m_PrdNew.TAN_CD;
                            withVar2.TAN_RM = m_PrdNew.TAN_RM;
                            withVar2.BUKA_CD = m_PrdNew.BUKA_CD;
                            withVar2.JIGYOU_CD = m_PrdNew.JIGYOU_CD;
                            withVar2.JIGYOU_RM = m_PrdNew.JIGYOU_RM;
                        }
                        {
                            ref var withVar3 = ref m_Tanto;
                            txtTanCd.Text = withVar3.TAN_CD.Trim();
                            txtTanCd.Modified = false;
                            lblTanRm.Text = withVar3.TAN_RM.Trim();
                            lblJigyouRm.Text = withVar3.JIGYOU_RM;
                        }
                        m_Target.PRD_STATE = withVar1.PRD_STATE;
                        SetRadPrdState(m_Target.PRD_STATE);
                        txtYoteiYmd.Text = withVar1.YOTEI_YMD;
                        txtYoteiYmd.Modified = false;
                        txtStartYmd.Text = withVar1.START_YMD;
                        txtStartYmd.Modified = false;
                        txtEndYmd.Text = withVar1.END_YMD;
                        txtEndYmd.Modified = false;
                    }
                    // 納期日
                    lblNoukiYmd.Text = Com06.ToYMDFormat(m_JyuMei.NOUKI_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD);

                    // 倉庫
                    txtSoukoRm.Tag = "";
                    txtSoukoRm.Text = "";
                    if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                    {
                        txtSoukoRm.Tag = m_PrdNew.SOUKO_CD;
                        txtSoukoRm.Text = m_PrdNew.SOUKO_RM;
                    }

                    txtSur.Value = new decimal?(m_PrdNew.SUR);
                    txtSur.Modified = false;
                    txtJyuNo_Hd.Text = m_JyuMei.Hd_JYU_NO;
                    SetNumericLabelText(lblJLineNo_Hd, m_JyuMei.LINE_NO);
                    txtMemo.Text = m_PrdNew.MEMO;

                    // 受注明細情報
                    SetNumericLabelText(lblJyuSur, m_JyuMei.SUR);
                    SetNumericLabelText(lblJyuTanka, m_JyuMei.TANKA);
                    SetNumericLabelText(lblJyuKin, m_JyuMei.KIN);

                    string strWhere = "(C06.DENKU_CD IN ('A11', 'A90', 'A91'))";
                    var cboDenku = cboEditor_Denku;
                    var retDenku = FK07.FK07_SetDenkuLst("A", ref m_Denku, ref cboDenku, ref msg, 1, strWhere, false);
                    cboEditor_Denku = cboDenku;
                    if (retDenku < 0L)
                    {
                    }
                    else
                    {
                        m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_Denku, "A11");
                        if (!0.Equals(SetSpdFromList(m_PrdNew.Bd, ref msg)))
                        {
                        }
                        else
                        {
                            RefreshTotal(-1);
                            // On success the mode becomes PI_Mode, replacing the key-stage mode
                            // set at the start.
                            SubChangeMode(PI_Mode);
                            return;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                msg = ex.Message + "\r\n\r\n" + (new StackTrace()).GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + (new StackTrace()).GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                Enabled = true;
                // Unlike the other stage-2 methods, this one shows the form before focusing.
                Show();
                try
                {
                    if (controlToFocus is object && controlToFocus.Enabled)
                    {
                        controlToFocus.Focus();
                    }
                    else
                    {
                        Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
                    }
                    controlToFocus = null;
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    ProjectData.ClearProjectError();
                }
                if (!Operators.CompareString(msg, "", false).Equals(0))
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
    }
}
