/*
 * Runs the production-entry form. The constructor loads permissions, the numbering range, the
 * product-type list and the server date, prepares the grid and wires the events. Load then picks a
 * starting mode from the permissions or from a quick-edit command line. Each mode has a key stage
 * (_1), where the user names a slip, and a data stage (_2), where the header and the grid can be
 * edited. SubChangeMode switches the controls and function keys to match the mode. F5 runs
 * SubKousin, which commits the grid editor, checks the header, copies it into m_PrdNew, reads the
 * grid and calls CLS_D61_Prd to insert, update or delete. The header handlers look up master
 * records, keep them in m_Tanto or a control's Tag, and call ChangeKosinBtnStateToCanUse after a
 * change.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using GrapeCity.Win.Editors;
using Microsoft.VisualBasic;

namespace MiteRio
{
    // 生産入力: 画面の始まりと終わり、モード、ファンクションキー、キー部・基本情報、更新
    public partial class FRM_D61_001
    {
        private const string C_GAMEN_NAME = "生産入力";
        // F3 で起動する商品登録
        private const string C_HINMST_PGID = "M52";
        /// <summary>
        /// Executable launched for product registration; it is looked up in FK01.gstrExeDirNm by
        /// KickMstExe_NoWait, which passes it a product code.
        /// </summary>
        private const string C_HINMST_EXENAME = "FkHb_M52.exe";

        /// <summary>
        /// Stays InitErr until Load or a mode switch runs. If the constructor returns early, Load
        /// is never wired, so the form stays in this mode.
        /// </summary>
        private MyMode m_Mode = MyMode.InitErr;
        /// <summary>
        /// Holds the chosen slip's DATA_NO, the linked order line (JDATA_NO, JMEI_SEQ) and the
        /// production state from the radios; JDATA_NO 0 means no order line has been chosen.
        /// </summary>
        private typTarget m_Target;
        private FK01.typSaiban m_Saiban;
        private typKjnDate m_KjnDate;
        private typPreVal m_PreVal;
        private typGamenKyoka m_GamenKyoka;
        private typKengen m_Kengen;
        private typBdTotal m_BdTotal;
        private typJyuMei m_JyuMei;
        /// <summary>
        /// Array of one element, created up front so the field is never null.
        /// </summary>
        private typDoujiHtuSiji[] m_DoujiHtuSiji = new typDoujiHtuSiji[1];

        /// <summary>
        /// Built from the screen by GetHdFromScreen and ReadSpdToList just before insert or update.
        /// </summary>
        private CLS_D61_Prd.gtypPrdHd m_PrdNew;
        /// <summary>
        /// Slip as read from the database; delete passes this copy, not the screen values.
        /// </summary>
        private CLS_D61_Prd.gtypPrdHd m_PrdOld;
        /// <summary>
        /// Finished-product record for the slip.
        /// </summary>
        private FK02.gtypHin_Rec m_Kanseihin;
        private FK02.gtypTanto_Rec m_Tanto;

        /// <summary>
        /// Both data classes share the main connection FK01.gcnnMain, which is passed by ref.
        /// </summary>
        private CLS_D61_Prd m_clsPrd;
        private CLS_D06_Jyu m_clsJyu;

        // 商品登録の許可区分、検索の事業所の初期値 (空は絞らない)
        private int m_nKyokaKbn_HinMst;
        /// <summary>
        /// Empty means the search is not narrowed by office.
        /// </summary>
        private string m_sKnskInitJigyouCd = "";
        // 取消で専用の伝票選択に戻るか、状況のラジオを Tab で飛ばすか (どちらも使わない)
        private bool m_bAutoDenpyoBox = false;
        private bool m_IsSkip_PrdState = false;

        /// <summary>
        /// Toggled by F11; true while the header group is hidden.
        /// </summary>
        private bool m_IsMeisaiKakudai = false;
        // 即時修正で起動したとき、終了後に前面に戻す呼出し元
        private int m_Yobidasimoto_Handle = 0;

        /// <summary>
        /// Builds the form. Each setup step that fails returns at once, so the event wiring below
        /// only happens when every step succeeded. Any message set on the way is shown in finally,
        /// and DialogResult becomes Abort.
        /// </summary>
        public FRM_D61_001()
        {
            string msg = "";
            try
            {
                InitializeComponent();

                // Screen permissions for view, add, edit and delete are read once here;
                // SubChangeMode and Load rely on them from then on.
                m_Kengen.Syokai = FK01.FK01_Kengen_CanSyokai(-1);
                m_Kengen.Add = FK01.FK01_Kengen_CanAdd(-1);
                m_Kengen.Edit = FK01.FK01_Kengen_CanEdit(-1);
                m_Kengen.Delete = FK01.FK01_Kengen_CanDelete(-1);
                // Reads the permission level of the product-registration program for the input
                // user into m_nKyokaKbn_HinMst. A non-zero return stops setup.
                if (FK01.FK01_GetKengen(C_HINMST_PGID, FK01.gstrInpMan, ref m_nKyokaKbn_HinMst, ref msg) != 0) return;

                // Data objects are created before the Initialize calls and before the grid setup,
                // which may use them.
                m_clsPrd = new CLS_D61_Prd(ref FK01.gcnnMain);
                m_clsJyu = new CLS_D06_Jyu(ref FK01.gcnnMain);
                m_Target.Initialize();
                m_PrdNew.Initialize();
                m_PrdOld.Initialize();
                m_JyuMei.Initialize();
                m_Kanseihin.Initialize();
                m_MeisaiInput_Hin.Initialize();
                m_MeisaiInput_Sirsk.Initialize();
                m_MeisaiInput_Souko.Initialize();
                m_Tanto.Initialize();
                m_GamenKyoka.Initialize();
                m_BdTotal.Initialize();
                m_PreVal.Initialize();
                m_KjnDate.Initialize();
                // Server time, not the local clock, fixes the start-up date; new slips default to
                // this date.
                m_KjnDate.StartUpSysYmd = FK01.gcnnMain.GetSvrTime(true);
                m_KjnDate.DefaultDenYmd = m_KjnDate.StartUpSysYmd;

                // 採番範囲 (修正・削除の範囲チェック) と、品種の一覧
                if (FK01.FK01_GetSaiban(false, "A", m_KjnDate.DefaultDenYmd, ref m_Saiban.SAIBANHOU, ref m_Saiban.DATA_NO, ref m_Saiban.DEN_NO,
                                        ref msg, ref m_Saiban.MIN_NO, ref m_Saiban.MAX_NO) != 0) return;
                // Only a negative return counts as failure here, while FK01_GetSaiban fails on any
                // non-zero return.
                if (FK07.FK07_SetHinsyuLst("A", ref m_Hinsyu, null, ref msg, "", false) < 0) return;

                // The grid layout info must be set before SpdInitialize builds the grid from it.
                SetSpdInfo();
                if (SpdInitialize(ref msg) != 0) return;

                // Handlers are attached only after all data is ready, so no event can fire against
                // half-built state.
                Load += FRM_D61_001_Load;
                FormClosing += FRM_D61_001_FormClosing;
                txtDenNo.KeyDown += txtDenNo_KeyDown;
                txtJyuNo.KeyDown += txtJyuNo_KeyDown;
                txtJyuNo.Validated += txtJyuNo_Validated;
                txtKanseihinCd.KeyDown += txtKanseihinCd_KeyDown;
                txtTanCd.KeyDown += txtTanCd_KeyDown;
                txtTanCd.Validated += txtTanCd_Validated;
                txtSoukoRm.KeyDown += txtSoukoRm_KeyDown;
                txtSoukoRm.Validated += txtSoukoRm_Validated;
                txtYoteiYmd.Validated += txtKjnYmd_Validated;
                txtStartYmd.Validated += txtKjnYmd_Validated;
                txtSur.Validated += txtSur_Validated;
                txtDenYmd.Validated += HdCtl_Validated;
                txtEndYmd.Validated += HdCtl_Validated;
                txtMemo.Validated += HdCtl_Validated;
                radPrdState_Mi.CheckedChanged += radPrdState_CheckedChanged;
                radPrdState_Start.CheckedChanged += radPrdState_CheckedChanged;
                radPrdState_Finish.CheckedChanged += radPrdState_CheckedChanged;

                spd1.ButtonClicked += spd1_ButtonClicked;
                spd1.CellClick += spd1_CellClick;
                spd1.EnabledChanged += spd1_EnabledChanged;
                spd1.Enter += spd1_Enter;
                spd1.EnterCell += spd1_EnterCell;
                spd1.KeyDown += spd1_KeyDown;
                spd1.LeaveCell += spd1_LeaveCell;
                spd1.LeftChange += spd1_LeftChange;
                spd1.MouseDown += spd1_MouseDown;
                spd1.TopChange += spd1_TopChange;
                pnlBd_Spd.Leave += pnlBd_Spd_Leave;
                txtEditorStr_Cd.KeyDown += txtEditorStr_Cd_KeyDown;
                txtEditorStr_Cd.KeyPress += txtEditorStr_Cd_KeyPress;
                txtEditorStr_Nm.KeyDown += txtEditorStr_Nm_KeyDown;
                txtEditorNum.KeyDown += txtEditorNum_KeyDown;
                cboEditor_Denku.KeyDown += cboEditor_Denku_KeyDown;
                cboEditor_Denku.KeyPress += cboEditableType_KeyPress;
                mnuRowIns.Click += mnuRowIns_Click;
                mnuMultiRowIns.Click += mnuMultiRowIns_Click;
                mnuRowUp.Click += mnuRowUp_Click;
                mnuRowDown.Click += mnuRowDown_Click;
                mnuAllRowDel.Click += mnuAllRowDel_Click;

                // 入力項目とボタンにフォーカスが来たら説明を出す (btnF6～btnF12 は Designer のプロパティが結ぶ)
                AddGotFocusHandler(pnlKey);
                // Every non-label input under the key and header panels gets the help-text
                // handler; btnF5 is added by hand because it lies outside those panels.
                AddGotFocusHandler(pnlHd);
                btnF5.GotFocus += NrmCtl_GotFocus;
            }
            catch (Exception ex)
            {
                // ErrText adds the type and name of the method whose catch called it.
                msg = ErrText(ex);
            }
            finally
            {
                if (msg != "")
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    // Abort tells the code that opened the form that start-up failed.
                    DialogResult = DialogResult.Abort;
                }
            }
        }

        /// <summary>
        /// Registers this window as the active program, then chooses the first mode. A registration
        /// failure is only reported; the form still opens.
        /// </summary>
        private void FRM_D61_001_Load(object sender, EventArgs e)
        {
            string msg = "";
            // A negative return means failure.
            if (FK01.FK01_UpdateActivePG(FK01.gstrPgID, Handle, ref msg) < 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }

            // 「呼出し元 即時修正 データNo」で起動されたときは、その生産伝票を修正で開く
            if (FK01.gstrAddParam.Length == 4 && Information.IsNumeric(FK01.gstrAddParam[1])
                && FK01.gstrAddParam[2] == "即時修正" && Information.IsNumeric(FK01.gstrAddParam[3])
                && (m_Kengen.Edit || m_Kengen.Syokai))
            {
                // Example: parameters {…, "1234", "即時修正", "56"} give caller handle 1234 and open
                // data No 56 in Edit_2. The handle is kept so FormClosing can bring that window
                // back to the front.
                int.TryParse(FK01.gstrAddParam[1], out m_Yobidasimoto_Handle);
                // Quick edit skips the key stage and the mode choice below.
                SubModeQuickEdit_2(Convert.ToInt32(FK01.gstrAddParam[3]), MyMode.Edit_2);
                return;
            }

            // 権限が許すモードで始める
            if (m_Kengen.Add)
            {
                // Add wins over Edit, Edit or view wins over Delete; with no permission the form
                // stays in InitErr with every key off except F6.
                SubModeAdd_1();
            }
            else if (m_Kengen.Edit || m_Kengen.Syokai)
            {
                SubModeEdit_1(MyMode.Edit_1);
            }
            else if (m_Kengen.Delete)
            {
                SubModeEdit_1(MyMode.Delete_1);
            }
            else
            {
                SubChangeMode(MyMode.InitErr);
                MessageBox.Show("この画面の操作権限がありません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// Logs the close. When the form was started in quick-edit mode, it raises the caller
        /// window.
        /// </summary>
        private void FRM_D61_001_FormClosing(object sender, FormClosingEventArgs e)
        {
            FK01.FK01_WriteOpeLog("終了", "");
            // Zero means there was no caller handle, or it could not be parsed.
            if (m_Yobidasimoto_Handle != 0)
            {
                string msg = "";
                FK01.FK01_FncToTopGamenEx(new IntPtr(m_Yobidasimoto_Handle), ref msg);
            }
        }

        /// <summary>Enter は基本情報で次の項目へ進む (メモは Ctrl+Enter で改行)</summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            // Only a plain Enter with focus inside the header panel is taken. Ctrl+Enter has a
            // modifier, so it reaches the control and can add a new line in the memo.
            if (e.KeyCode == Keys.Enter && e.Modifiers == Keys.None && pnlHd.ContainsFocus)
            {
                Control ctl = ActiveControl;
                // ActiveControl of a form can be a nested container, so the loop walks down to the
                // control that really has focus; otherwise the tab order would be counted from the
                // container.
                while (ctl is ContainerControl cc && cc.ActiveControl != null)
                {
                    ctl = cc.ActiveControl;
                }
                // Moves forward in tab order, only to tab stops, into nested containers and
                // wrapping at the end.
                SelectNextControl(ctl, true, true, true, true);
                // Handled plus SuppressKeyPress stop the focused control from also reacting to the
                // Enter.
                e.Handled = true;
                e.SuppressKeyPress = true;
            }
            base.OnKeyDown(e);
        }

        #region モード

        /// <summary>モードに合わせて入力項目とボタンを切り替える</summary>
        private void SubChangeMode(MyMode PI_Mode)
        {
            // The mode is stored first because the function-key checks below and every handler
            // read m_Mode.
            m_Mode = PI_Mode;
            // Key stage (_1): the user names a slip. Data stage (_2): the slip's header and grid
            // are shown.
            bool isKey = PI_Mode == MyMode.Add_1 || PI_Mode == MyMode.Edit_1 || PI_Mode == MyMode.Delete_1;
            bool isData = PI_Mode == MyMode.Add_2 || PI_Mode == MyMode.Edit_2 || PI_Mode == MyMode.Delete_2;
            // The header can be edited only in a data stage and only when m_GamenKyoka.EditValue
            // allows it, so a view-only slip stays locked.
            bool canEdit = isData && m_GamenKyoka.EditValue;

            switch (PI_Mode)
            {
                case MyMode.Add_1:
                case MyMode.Add_2:
                    lblMode.Text = "新規";
                    break;
                case MyMode.Edit_1:
                case MyMode.Edit_2:
                    // The same Edit modes read as view (照会) when the user lacks edit rights.
                    lblMode.Text = m_Kengen.Edit ? "修正" : "照会";
                    break;
                case MyMode.Delete_1:
                case MyMode.Delete_2:
                    lblMode.Text = "削除";
                    break;
                default:
                    lblMode.Text = "";
                    break;
            }

            // キー部: 新規は受注No・完成品 (伝票Noは入力採番のとき)、修正・削除は伝票No
            txtDenNo.Enabled = (PI_Mode == MyMode.Add_1 && m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
                               || PI_Mode == MyMode.Edit_1 || PI_Mode == MyMode.Delete_1;
            // Order No and product can be entered only in the new-slip key stage; the slip No is
            // open there only with input numbering (Nyuryoku).
            txtJyuNo.Enabled = PI_Mode == MyMode.Add_1;
            txtKanseihinCd.Enabled = PI_Mode == MyMode.Add_1;

            // 伝票指定に戻ったら基本情報と明細を空にする
            if (!isData)
            {
                // Any open grid editor is hidden before the rows are cleared, so it cannot write
                // into a row that no longer exists.
                HideEditor(false);
                ClearHd();
                // Zero rows and RefreshTotal(-1) leave the grid and its totals empty for the next
                // slip.
                spd1_Main.RowCount = 0;
                RefreshTotal(-1);
            }
            Control hd = pnlHd;
            // Local variables are used because a property cannot be passed by ref.
            SetChildCtrlEnabled(ref hd, canEdit);
            Panel pnlState = pnlPrdState;
            ChangeEnabled_Panel(ref pnlState, canEdit);
            // The panel reference is stored back after the by-ref call.
            pnlPrdState = pnlState;
            // The warehouse stays locked unless warehouses are in use (gunyUSE_SOUKO is Ari), even
            // when the rest of the header is editable.
            txtSoukoRm.Enabled = canEdit && FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari;
            // The header's order No is enabled in every data stage, even view-only.
            txtJyuNo_Hd.Enabled = isData;

            // 更新は新規・削除ですぐ、修正は何か変えてから (ChangeKosinBtnStateToCanUse)
            SyoriBtnChg(SyoriBtnIdxCom.F5, isData && m_GamenKyoka.DbKousin && PI_Mode != MyMode.Edit_2 ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse);
            // Example for F5: Add_2 or Delete_2 with DbKousin true gives CanUse; Edit_2 gives
            // OutOfUse until a change unlocks it. F6 (cancel) is usable only in data stages.
            SyoriBtnChg(SyoriBtnIdxCom.F6, isData ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse);
            bool init = PI_Mode == MyMode.InitErr;
            // F7 to F9 show InUse for the current mode group and CanUse for the others the user
            // may enter. Example: with add rights, F7 is InUse in Add_1 and CanUse in Edit_2; in
            // InitErr all three are OutOfUse.
            SyoriBtnChg(SyoriBtnIdxCom.F7, !init && m_Kengen.Add ? (PI_Mode == MyMode.Add_1 || PI_Mode == MyMode.Add_2 ? SyoriBtnState.InUse : SyoriBtnState.CanUse) : SyoriBtnState.OutOfUse);
            SyoriBtnChg(SyoriBtnIdxCom.F8, !init && (m_Kengen.Edit || m_Kengen.Syokai) ? (PI_Mode == MyMode.Edit_1 || PI_Mode == MyMode.Edit_2 ? SyoriBtnState.InUse : SyoriBtnState.CanUse) : SyoriBtnState.OutOfUse);
            SyoriBtnChg(SyoriBtnIdxCom.F9, !init && m_Kengen.Delete ? (PI_Mode == MyMode.Delete_1 || PI_Mode == MyMode.Delete_2 ? SyoriBtnState.InUse : SyoriBtnState.CanUse) : SyoriBtnState.OutOfUse);
            // Copying needs add rights and a slip that is on screen (Edit_2 or Delete_2), matching
            // the check in SubF10Syori.
            SyoriBtnChg(SyoriBtnIdxCom.F10, m_Kengen.Add && (PI_Mode == MyMode.Edit_2 || PI_Mode == MyMode.Delete_2) ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse);
            // The enlarge key works in every mode except InitErr.
            SyoriBtnChg(SyoriBtnIdxCom.F11, init ? SyoriBtnState.OutOfUse : SyoriBtnState.CanUse);
            if (init)
            {
                // In InitErr the slip No is locked as well.
                txtDenNo.Enabled = false;
            }
        }

        #endregion

        #region ファンクションキー

        /// <summary>F5 更新: 伝票の登録・修正・削除</summary>
        protected override void SubF5Syori()
        {
            // Updating only happens in a data stage; in a key stage F5 does nothing.
            if (m_Mode == MyMode.Add_2 || m_Mode == MyMode.Edit_2 || m_Mode == MyMode.Delete_2)
            {
                SubKousin();
            }
        }

        /// <summary>F6 取消: 入力を破棄して伝票指定に戻る</summary>
        protected override void SubF6Syori()
        {
            // Discards the input without asking, unlike F7 to F10.
            SubModeInit();
        }

        /// <summary>F7 新規</summary>
        protected override void SubF7Syori()
        {
            // Each mode switch asks first through ConfirmLeave and stays put if the user says No.
            if (!ConfirmLeave()) return;
            SubModeAdd_1();
        }

        /// <summary>F8 修正</summary>
        protected override void SubF8Syori()
        {
            if (!ConfirmLeave()) return;
            SubModeEdit_1(MyMode.Edit_1);
        }

        /// <summary>F9 削除</summary>
        protected override void SubF9Syori()
        {
            if (!ConfirmLeave()) return;
            SubModeEdit_1(MyMode.Delete_1);
        }

        /// <summary>F10 複写: 表示中の伝票をコピーした新規伝票にする</summary>
        protected override void SubF10Syori()
        {
            // Copying only works from a slip that has been read.
            if (m_Mode != MyMode.Edit_2 && m_Mode != MyMode.Delete_2) return;
            if (!ConfirmLeave()) return;
            SubModeCopyAdd_2();
        }

        /// <summary>F11 明細拡大: 基本情報を隠して明細を広げる (もう一度で戻す)</summary>
        protected override void SubF11Syori()
        {
            // First press hides the header group and relabels the key; the second press restores
            // both.
            m_IsMeisaiKakudai = !m_IsMeisaiKakudai;
            grpHd.Visible = !m_IsMeisaiKakudai;
            btnF11.Text = m_IsMeisaiKakudai ? "明細縮小" : "明細拡大";
        }

        // 入力中の伝票に変更があれば、破棄してよいか聞く
        private bool ConfirmLeave()
        {
            // btnF5.Enabled is used as the "changed" flag. In Edit_2 it turns on only after an
            // edit; in Add_2 it is on from the start when updating is allowed, so leaving a new
            // slip always asks. Key stages never ask.
            if ((m_Mode == MyMode.Add_2 || m_Mode == MyMode.Edit_2) && btnF5.Enabled)
            {
                return MessageBox.Show("入力内容を破棄します。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes;
            }
            return true;
        }

        #endregion

        #region 更新

        /// <summary>伝票を CLS_D61_Prd で登録・修正・削除し、伝票指定に戻る</summary>
        private void SubKousin()
        {
            // ctl names the control to focus on error; msg holds the message. Both are used in
            // finally, so every early return below still shows its error.
            string msg = "";
            Control ctl = null;
            try
            {
                // Writes any open grid editor value into its cell, so the last typed value is
                // included.
                CellUpdateFromEditor(null);
                // When updating is not allowed, nothing happens, not even the error check.
                if (!m_GamenKyoka.DbKousin) return;
                // One server timestamp is passed to the insert, update or delete call.
                string mntYmd = FK01.gcnnMain.GetSvrTime(false);
                int ret;
                switch (m_Mode)
                {
                    case MyMode.Delete_2:
                        // The default button is No, so a stray Enter does not delete.
                        if (MessageBox.Show("この伝票を削除します。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.Yes) return;
                        // Deletes by m_PrdOld, the slip as read, not by screen values; a non-zero
                        // return leaves the form in Delete_2.
                        ret = m_clsPrd.DeleteOneDenpyo(ref m_PrdOld, mntYmd, true, ref msg);
                        if (ret != 0) return;
                        FK01.FK01_WriteOpeLog("削除", "生産No: " + m_PrdOld.DEN_NO + ", 完成品コード: " + m_PrdOld.KANSEIHIN_CD.Trim());
                        // After a delete the form returns to the delete key stage for the next
                        // slip.
                        SubModeEdit_1(MyMode.Delete_1);
                        break;

                    case MyMode.Add_2:
                    case MyMode.Edit_2:
                        // Order matters: check the header, copy it to m_PrdNew, then read the grid
                        // into m_PrdNew.Bd. Any failure stops before the database is touched.
                        if (ErrCheck_Kousin(ref ctl, ref msg) != 0) return;
                        GetHdFromScreen();
                        if (ReadSpdToList(ref m_PrdNew.Bd, ref ctl, ref msg) != 0) return;
                        if (m_Mode == MyMode.Add_2)
                        {
                            string wrn = "";
                            // wrn carries a warning that does not stop the insert; it is shown
                            // after the success messages.
                            ret = m_clsPrd.InsertOneDenpyo(ref m_PrdNew, mntYmd, true, ref msg, ref wrn);
                            if (ret != 0) return;
                            FK01.FK01_WriteOpeLog("登録", "生産No: " + m_PrdNew.DEN_NO + ", 完成品コード: " + m_PrdNew.KANSEIHIN_CD.Trim());
                            // 採番で表示と違う伝票Noになったときは知らせる
                            if (txtDenNo.Text.Trim() != m_PrdNew.DEN_NO.ToString())
                            {
                                MessageBox.Show("伝票No[" + m_PrdNew.DEN_NO + "]で登録しました。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information);
                            }
                            // A non-empty warning is shown after the insert.
                            if (wrn != "") MessageBox.Show(wrn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            // After a new slip is saved, the form starts a fresh new slip.
                            SubModeAdd_1();
                        }
                        else
                        {
                            // A non-zero return keeps the form in Edit_2, so the input is not
                            // lost.
                            ret = m_clsPrd.UpdateOneDenpyo(ref m_PrdNew, mntYmd, true, ref msg);
                            if (ret != 0) return;
                            FK01.FK01_WriteOpeLog("修正", "生産No: " + m_PrdNew.DEN_NO + ", 完成品コード: " + m_PrdNew.KANSEIHIN_CD.Trim());
                            // After saving an edit, the form returns to the edit key stage.
                            SubModeEdit_1(MyMode.Edit_1);
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                // Exceptions become a message; ctl stays null, so focus does not move.
                msg = ErrText(ex);
            }
            finally
            {
                // A null ctl skips the focus; an empty msg skips the message box.
                FocusAndShow(ctl, msg);
            }
        }

        /// <summary>更新前の基本情報のチェック (0:正常)</summary>
        private int ErrCheck_Kousin(ref Control PO_Ctl, ref string PO_ErrMsg)
        {
            // Checks run in order and stop at the first failure, which sets both the message and
            // the control to focus. Returns 0 when all pass, else -1.
            PO_ErrMsg = "";
            string denYmd = txtDenYmd.Text.Trim();
            string yotei = txtYoteiYmd.Text.Trim();
            string start = txtStartYmd.Text.Trim();
            string end = txtEndYmd.Text.Trim();
            // The staff check also fails when the box text differs from the looked-up m_Tanto,
            // e.g. after a typed code that did not resolve.
            if (denYmd == "")
            {
                PO_Ctl = txtDenYmd;
                PO_ErrMsg = "伝票日付を入力して下さい。";
            }
            else if (txtTanCd.Text.Trim() == "" || m_Tanto.TAN_CD.Trim() != txtTanCd.Text.Trim())
            {
                PO_Ctl = txtTanCd;
                PO_ErrMsg = "担当者を入力して下さい。";
            }
            else if (m_Target.PRD_STATE == FKDef.genmPrdState.Mi && yotei == "")
            {
                PO_Ctl = txtYoteiYmd;
                PO_ErrMsg = "状況が「未着手」の場合は完成予定日を入力して下さい。";
            }
            else if (m_Target.PRD_STATE != FKDef.genmPrdState.Mi && start == "")
            {
                PO_Ctl = txtStartYmd;
                PO_ErrMsg = "状況が「生産中」か「完了」の場合は開始日を入力して下さい。";
            }
            else if (m_Target.PRD_STATE == FKDef.genmPrdState.Finish && end == "")
            {
                PO_Ctl = txtEndYmd;
                PO_ErrMsg = "状況が「完了」の場合は完成日を入力して下さい。";
            }
            else if (start != "" && end != "" && string.CompareOrdinal(start, end) > 0)
            {
                PO_Ctl = txtEndYmd;
                PO_ErrMsg = "完成日には開始日以降の日付を入力して下さい。";
            }
            else if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari && Convert.ToString(txtSoukoRm.Tag).Trim() == "")
            {
                PO_Ctl = txtSoukoRm;
                PO_ErrMsg = "倉庫を入力して下さい。";
            }
            else if ((txtSur.Value ?? 0m) <= 0m)
            {
                PO_Ctl = txtSur;
                PO_ErrMsg = "生産数量を入力して下さい。";
            }
            else
            {
                // 開始日・完成日は入力可能年月日の範囲 (修正・削除のチェックと同じ)
                string min = Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD).Trim();
                // Example: when the start date sorts before min or the end date after max, that
                // box gets the focus. An empty bound skips that side, and empty dates are not
                // checked.
                string max = Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD).Trim();
                foreach (var c in new[] { txtStartYmd, txtEndYmd })
                {
                    string ymd = c.Text.Trim();
                    if (ymd == "") continue;
                    // Dates are compared as text with CompareOrdinal, which gives date order only
                    // for same-width, zero-padded strings.
                    if ((min != "" && string.CompareOrdinal(min, ymd) > 0) || (max != "" && string.CompareOrdinal(ymd, max) > 0))
                    {
                        PO_Ctl = c;
                        PO_ErrMsg = "入力可能年月日(" + min + "～" + max + ")の範囲の日付を入力して下さい。";
                        break;
                    }
                }
            }
            // Success is judged only by whether a message was set.
            return PO_ErrMsg == "" ? 0 : -1;
        }

        /// <summary>基本情報の画面の値を m_PrdNew に入れる</summary>
        private void GetHdFromScreen()
        {
            // Copies the header into m_PrdNew. It must run after ErrCheck_Kousin, which has
            // confirmed that m_Tanto matches the staff box.
            m_PrdNew.KAISYA_CD = FK01.gstrKaiCd;
            // The slip No is read from the screen only for a new slip with input numbering;
            // otherwise the existing DEN_NO is left as it is.
            if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku && m_Mode == MyMode.Add_2)
            {
                // Text that cannot be parsed gives 0.
                int.TryParse(txtDenNo.Text.Trim(), out m_PrdNew.DEN_NO);
            }
            m_PrdNew.DEN_YMD = txtDenYmd.Text.Trim();
            m_PrdNew.PRD_STATE = m_Target.PRD_STATE;
            m_PrdNew.YOTEI_YMD = txtYoteiYmd.Text.Trim();
            m_PrdNew.START_YMD = txtStartYmd.Text.Trim();
            m_PrdNew.END_YMD = txtEndYmd.Text.Trim();
            // The order link and its due date are set only for a new slip from an order line; an
            // edited slip keeps the link already held in m_PrdNew.
            if (m_Mode == MyMode.Add_2 && m_Target.JDATA_NO != 0)
            {
                m_PrdNew.NOUKI_YMD = m_JyuMei.NOUKI_YMD;
                m_PrdNew.JDATA_NO = m_Target.JDATA_NO;
                m_PrdNew.JMEI_SEQ = m_Target.JMEI_SEQ;
                m_PrdNew.JYU_NO = m_JyuMei.Hd_JYU_NO;
            }
            // The finished product can be chosen only when adding.
            if (m_Mode == MyMode.Add_2)
            {
                m_PrdNew.KANSEIHIN_CD = txtKanseihinCd.Text.Trim();
            }
            // The warehouse code comes from Tag; the Text shows only the short name.
            m_PrdNew.SOUKO_CD = Convert.ToString(txtSoukoRm.Tag).Trim();
            m_PrdNew.SUR = txtSur.Value ?? 0m;
            // Staff, department and office all come from the looked-up staff record, not from the
            // text box.
            m_PrdNew.TAN_CD = m_Tanto.TAN_CD;
            m_PrdNew.BUKA_CD = m_Tanto.BUKA_CD;
            m_PrdNew.JIGYOU_CD = m_Tanto.JIGYOU_CD;
            m_PrdNew.MEMO = txtMemo.Text;
        }

        #endregion

        #region キー部・基本情報

        // 伝票No: Enter で修正・削除する伝票を開く。F4・スペースは生産伝票の一覧から選ぶ
        private void txtDenNo_KeyDown(object sender, KeyEventArgs e)
        {
            // In Edit_1 or Delete_1 it opens a slip by F4, Space or Enter; in other modes Enter
            // just moves on.
            string msg = "";
            // Keys pressed with a modifier are ignored.
            if (e.Modifiers != Keys.None) return;
            // In Add_1 the slip No is only a field to pass through.
            if (m_Mode != MyMode.Edit_1 && m_Mode != MyMode.Delete_1)
            {
                if (e.KeyCode == Keys.Enter)
                {
                    e.Handled = true;
                    SelectNextControl(txtDenNo, true, true, true, true);
                }
                return;
            }
            // The picker's first selection gives the slip No and DATA_NO. A cancelled or empty
            // pick leaves everything unchanged.
            if (e.KeyCode == Keys.F4 || e.KeyCode == Keys.Space)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                var lst = new List<FK03Prd.gtypFK03Prd>();
                Form frm = this;
                // Lists production slips of any state.
                if (FK03Prd.ShowSansyo(ref frm, ref lst, FK03Prd.genmFK03PrdStateBit.Any, false, false, FK03Prd.genmFK03PrdInitialCond_LogData.OutOfUse) != 0 || lst.Count == 0) return;
                txtDenNo.Text = lst[0].DEN_NO.ToString();
                m_Target.DATA_NO = lst[0].DATA_NO;
                SubModeEdit_2(m_Mode == MyMode.Edit_1 ? MyMode.Edit_2 : MyMode.Delete_2);
            }
            else if (e.KeyCode == Keys.Enter)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                // 伝票Noのデータ (ない伝票Noは -1: 伝票の読込で「存在しません」になる)
                m_Target.DATA_NO = -1;
                // -1 stays when the box is empty, so SubModeEdit_2 reports that the slip does not
                // exist.
                if (txtDenNo.Text.Trim() != "")
                {
                    var lst = new List<CLS_D61_Prd.gtypPrdHd>();
                    m_clsPrd.m_Joken.Initialize();
                    m_clsPrd.m_Joken.DenNo_Fr = txtDenNo.Text.Trim();
                    m_clsPrd.m_Joken.DenNo_To = txtDenNo.Text.Trim();
                    // The search range is one slip No from and to. A negative return shows the
                    // error and keeps focus in the slip No box.
                    int ret = m_clsPrd.GetDenpyoLst(ref lst, ref msg, true);
                    if (ret < 0)
                    {
                        FocusAndShow(txtDenNo, msg);
                        return;
                    }
                    // Only a return of 0 takes the first row; any other non-negative return leaves
                    // DATA_NO at -1.
                    if (ret == 0) m_Target.DATA_NO = lst[0].DATA_NO;
                }
                // Edit_1 goes to Edit_2 and Delete_1 to Delete_2.
                SubModeEdit_2(m_Mode == MyMode.Edit_1 ? MyMode.Edit_2 : MyMode.Delete_2);
            }
        }

        // 受注No: F4・スペースで受注明細 (完成品の明細) を選ぶ。Enter は完成品へ進む
        private void txtJyuNo_KeyDown(object sender, KeyEventArgs e)
        {
            // Works only in the new-slip key stage.
            if (e.Modifiers != Keys.None || m_Mode != MyMode.Add_1) return;
            if (e.KeyCode == Keys.F4 || e.KeyCode == Keys.Space)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                SansyoJyuMei();
            }
            else if (e.KeyCode == Keys.Enter)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                // Text typed with no line chosen yet opens the list instead of moving on, so an
                // order No is never left unresolved.
                if (txtJyuNo.Text.Trim() != "" && m_Target.JDATA_NO == 0)
                {
                    SansyoJyuMei();
                    return;
                }
                // Enter with a line already chosen, or an empty box, moves to the product box.
                txtKanseihinCd.Focus();
            }
        }

        // 受注Noを変えたら選んでいた受注明細を外す
        private void txtJyuNo_Validated(object sender, EventArgs e)
        {
            // Modified is checked so that only an edit by the user drops the chosen order line;
            // moving focus alone keeps it.
            if (!txtJyuNo.Modified) return;
            txtJyuNo.Modified = false;
            // JDATA_NO 0 also frees the product box's own F4 search again.
            m_Target.JDATA_NO = 0;
            m_Target.JMEI_SEQ = 0;
            SetNumericLabelText(lblJLineNo, "");
        }

        /// <summary>受注明細 (キー部の受注No、なければ全受注) のうち完成品の明細を一覧から選び、キー部に入れる</summary>
        private void SansyoJyuMei()
        {
            // Lists the lines of the matching orders whose item is a finished product, and copies
            // the chosen one into the key area.
            string msg = "";
            var lst = new List<CLS_D06_Jyu.gtypJyuHd>();
            m_clsJyu.m_Joken.Initialize();
            // An empty order No leaves the search unnarrowed, so every order is read.
            if (txtJyuNo.Text.Trim() != "")
            {
                m_clsJyu.m_Joken.JyuNo_Fr = txtJyuNo.Text.Trim();
                m_clsJyu.m_Joken.JyuNo_To = txtJyuNo.Text.Trim();
            }
            // Only a negative return is treated as an error.
            int ret = m_clsJyu.GetDenpyoLst(ref lst, ref msg);
            if (ret < 0)
            {
                FocusAndShow(txtJyuNo, msg);
                return;
            }
            // Picker columns 0 to 5 match Fld_0 to Fld_5 below; columns 6 to 8 are hidden.
            var cols = new FK05.gtypFK05ColStyles();
            cols.Initialize();
            cols.Col_0.Title = "受注No"; cols.Col_0.Width = 80; cols.Col_0.Visible = true;
            cols.Col_1.Title = "行"; cols.Col_1.Width = 40; cols.Col_1.Visible = true;
            cols.Col_2.Title = "完成品コード"; cols.Col_2.Width = 100; cols.Col_2.Visible = true;
            cols.Col_3.Title = "品名"; cols.Col_3.Width = 200; cols.Col_3.Visible = true;
            cols.Col_4.Title = "数量"; cols.Col_4.Width = 80; cols.Col_4.Visible = true; cols.Col_4.HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            cols.Col_5.Title = "得意先"; cols.Col_5.Width = 160; cols.Col_5.Visible = true;
            cols.Col_6.Visible = false; cols.Col_7.Visible = false; cols.Col_8.Visible = false;
            var data = new List<FK05.gtypFK05Data>();
            var keys = new List<int[]>();
            var nos = new List<string>();
            // Three lists grow side by side: data (rows shown), keys (JDATA_NO, JMEI_SEQ, LINE_NO)
            // and nos (order No). The picker's index selects the same entry in all three.
            foreach (var h in lst)
            {
                foreach (var jb in h.Bd)
                {
                    // Skips lines with no item, with an item not found by FK02_Search_Hin, or
                    // whose KOUSEI_FL is not KanseiHin. The result is read from the shared
                    // FK02.gusrFK02_Hin.
                    if (jb.HIN_CD.Trim() == "" || FK02.FK02_Search_Hin(jb.HIN_CD, false, FK02.FK02Siyokbn.SiyoAll) != 0
                        || FK02.gusrFK02_Hin.KOUSEI_FL != FKDef.genmKouseiFl.KanseiHin) continue;
                    var d = new FK05.gtypFK05Data();
                    d.Initialize();
                    d.Fld_0 = h.JYU_NO.Trim();
                    d.Fld_1 = jb.LINE_NO.ToString();
                    d.Fld_2 = jb.HIN_CD.Trim();
                    d.Fld_3 = jb.HIN_NM1;
                    d.Fld_4 = jb.SUR.ToString(FK01.gstrFmtSurSyosuDisp);
                    d.Fld_5 = h.TOKSK_NM1;
                    data.Add(d);
                    keys.Add(new[] { h.JDATA_NO, jb.JMEI_SEQ, jb.LINE_NO });
                    nos.Add(h.JYU_NO.Trim());
                }
            }
            // An empty list shows the message and keeps focus on the order No.
            if (data.Count == 0)
            {
                FocusAndShow(txtJyuNo, "生産できる受注明細がありません。");
                return;
            }
            Form frm = this;
            int sel = 0;
            // A non-zero return (no choice) leaves the key area unchanged.
            if (FK05.ShowSansyo(ref frm, "受注明細", cols, data, ref sel) != 0) return;
            // Example: sel 2 takes the third entry of nos, keys and data.
            txtJyuNo.Text = nos[sel];
            // Modified is cleared after setting the text, so leaving the box does not fire the
            // reset in txtJyuNo_Validated.
            txtJyuNo.Modified = false;
            m_Target.JDATA_NO = keys[sel][0];
            m_Target.JMEI_SEQ = keys[sel][1];
            SetNumericLabelText(lblJLineNo, keys[sel][2]);
            txtKanseihinCd.Text = data[sel].Fld_2;
            // The product comes from the order line and is marked unmodified, so it counts as
            // chosen, not typed.
            txtKanseihinCd.Modified = false;
            txtKanseihinCd.Focus();
        }

        // 完成品: F4・スペースで商品を選ぶ。Enter で伝票の入力に進む
        private void txtKanseihinCd_KeyDown(object sender, KeyEventArgs e)
        {
            // Works only in the new-slip key stage.
            if (e.Modifiers != Keys.None || m_Mode != MyMode.Add_1) return;
            // The product search opens only when no order line is chosen; otherwise the product
            // stays the one from the order line.
            if ((e.KeyCode == Keys.F4 || e.KeyCode == Keys.Space) && m_Target.JDATA_NO == 0)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                // The search starts at the code already typed.
                FK02.gusrFK02_HinCdTop = txtKanseihinCd.Text;
                if (FK02.FK02_Search_Hin(txtKanseihinCd.Text, true, FK02.FK02Siyokbn.SiyoOn) == 0)
                {
                    txtKanseihinCd.Text = FK02.gusrFK02_Hin.HIN_CD;
                    lblKanseihinNm.Text = FK02.gusrFK02_Hin.HIN_NM.Trim() + " " + FK02.gusrFK02_Hin.HIN_NM2.Trim();
                }
            }
            else if (e.KeyCode == Keys.Enter)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                // Enter moves on to the data stage; checking the product is left to SubModeAdd_2.
                SubModeAdd_2();
            }
        }

        /// <summary>
        /// F4 or Space opens the staff search unless the box is read-only. A hit fills the staff
        /// fields and counts as a change.
        /// </summary>
        private void txtTanCd_KeyDown(object sender, KeyEventArgs e)
        {
            // Any modifier, any other key, or a read-only box leaves the key to the control.
            if (e.Modifiers != Keys.None || (e.KeyCode != Keys.F4 && e.KeyCode != Keys.Space) || txtTanCd.ReadOnly) return;
            e.Handled = true;
            e.SuppressKeyPress = true;
            // A return of 0 means a staff record was chosen and is in FK02.gusrFK02_Tanto.
            if (FK02.FK02_Search_Tanto(txtTanCd.Text, true, FK02.FK02Siyokbn.SiyoOn, "", "") == 0)
            {
                SetTanto(FK02.gusrFK02_Tanto);
                ChangeKosinBtnStateToCanUse();
            }
        }

        /// <summary>
        /// Looks up a typed staff code when the box loses focus.
        /// </summary>
        private void txtTanCd_Validated(object sender, EventArgs e)
        {
            // Modified keeps a mere change of focus from repeating the lookup.
            if (!txtTanCd.Modified) return;
            txtTanCd.Modified = false;
            // The typed code is searched without a list; 0 means found.
            if (txtTanCd.Text.Trim() != "" && FK02.FK02_Search_Tanto(txtTanCd.Text.Trim(), false, FK02.FK02Siyokbn.SiyoOn, "", "") == 0)
            {
                SetTanto(FK02.gusrFK02_Tanto);
            }
            else
            {
                // A failed or empty lookup clears m_Tanto. The box text and m_Tanto then differ,
                // so ErrCheck_Kousin stops the update.
                m_Tanto.Initialize();
                lblTanRm.Text = "";
                lblJigyouRm.Text = "";
                // The not-found message is shown only for a non-empty code; clearing the box is
                // silent.
                if (txtTanCd.Text.Trim() != "") FocusAndShow(txtTanCd, "入力された担当者は存在しません。");
            }
            // Both a hit and a clear count as a change for enabling update.
            ChangeKosinBtnStateToCanUse();
        }

        /// <summary>
        /// The box shows the trimmed code and is marked unmodified, so the next Validated does not
        /// search again.
        /// </summary>
        private void SetTanto(FK02.gtypTanto_Rec PI_Tanto)
        {
            m_Tanto = PI_Tanto;
            txtTanCd.Text = m_Tanto.TAN_CD.Trim();
            txtTanCd.Modified = false;
            lblTanRm.Text = m_Tanto.TAN_RM.Trim();
            lblJigyouRm.Text = m_Tanto.JIGYOU_RM;
        }

        // 倉庫: F4・スペースで倉庫を選ぶ (コードは Tag、表示は略称)
        private void txtSoukoRm_KeyDown(object sender, KeyEventArgs e)
        {
            // Same key rule as the staff box: plain F4 or Space, and not when read-only.
            if (e.Modifiers != Keys.None || (e.KeyCode != Keys.F4 && e.KeyCode != Keys.Space) || txtSoukoRm.ReadOnly) return;
            e.Handled = true;
            e.SuppressKeyPress = true;
            // The search starts from the code stored in Tag, not the short name shown.
            if (FK02.FK02_Search_Souko(Convert.ToString(txtSoukoRm.Tag), true, FK02.FK02Siyokbn.SiyoOn) == 0)
            {
                txtSoukoRm.Tag = FK02.gusrFK02_Souko.SOUKO_CD.Trim();
                txtSoukoRm.Text = FK02.gusrFK02_Souko.SOUKO_RM.Trim();
                txtSoukoRm.Modified = false;
                ChangeKosinBtnStateToCanUse();
            }
        }

        // 倉庫に打ったコードは倉庫マスタで略称にする
        private void txtSoukoRm_Validated(object sender, EventArgs e)
        {
            // Turns a typed code into its short name; the code itself is kept in Tag.
            if (!txtSoukoRm.Modified) return;
            txtSoukoRm.Modified = false;
            string cd = txtSoukoRm.Text.Trim();
            // An empty box clears Tag, so a warehouse is required again when ErrCheck_Kousin
            // checks it.
            if (cd == "")
            {
                txtSoukoRm.Tag = "";
            }
            else if (FK02.FK02_Search_Souko(cd, false, FK02.FK02Siyokbn.SiyoOn) == 0)
            {
                txtSoukoRm.Tag = FK02.gusrFK02_Souko.SOUKO_CD.Trim();
                txtSoukoRm.Text = FK02.gusrFK02_Souko.SOUKO_RM.Trim();
            }
            else
            {
                // An unknown code clears both Tag and Text before the message.
                txtSoukoRm.Tag = "";
                txtSoukoRm.Text = "";
                FocusAndShow(txtSoukoRm, "入力された倉庫は存在しません。");
            }
            ChangeKosinBtnStateToCanUse();
        }

        // 完成予定日・開始日: 原価・在庫の基準日を決め直す
        private void txtKjnYmd_Validated(object sender, EventArgs e)
        {
            // Shared by the planned-date and start-date boxes; either change makes ResetKjnDate
            // take both dates again.
            if (!((EditBase)sender).Modified) return;
            ((EditBase)sender).Modified = false;
            // Takes the raw text of both dates, untrimmed.
            ResetKjnDate(txtYoteiYmd.Text, txtStartYmd.Text);
            ChangeKosinBtnStateToCanUse();
        }

        // 生産数量: 明細の所要数量 (構成数量 × 生産数量) と金額を計算し直す
        private void txtSur_Validated(object sender, EventArgs e)
        {
            // Only a change by the user recalculates.
            if (!txtSur.Modified) return;
            txtSur.Modified = false;
            // One record spans DanSuu grid rows and its first row holds the item code. Example:
            // DanSuu 2 and 6 rows visit rows 0, 2 and 4. Rows with no item are skipped.
            for (int r = 0; r < spd1_Main.RowCount; r += m_SpdInfo.DanSuu)
            {
                if (CellStr(r, fldId.HIN_CD) != "") SpdInput_On_KouseiSur(r, false, false);
            }
            RefreshTotal(-1);
            ChangeKosinBtnStateToCanUse();
        }

        /// <summary>
        /// Common handler for slip date, end date and memo; a user change only counts as a change
        /// for enabling update.
        /// </summary>
        private void HdCtl_Validated(object sender, EventArgs e)
        {
            if (!((EditBase)sender).Modified) return;
            ((EditBase)sender).Modified = false;
            ChangeKosinBtnStateToCanUse();
        }

        /// <summary>
        /// Fires for the radio that is being unchecked as well; only the newly checked one sets the
        /// state.
        /// </summary>
        private void radPrdState_CheckedChanged(object sender, EventArgs e)
        {
            var rad = (RadioButton)sender;
            if (!rad.Checked) return;
            // Start and Finish are matched; any other radio gives Mi.
            m_Target.PRD_STATE = rad == radPrdState_Start ? FKDef.genmPrdState.Start
                               : rad == radPrdState_Finish ? FKDef.genmPrdState.Finish : FKDef.genmPrdState.Mi;
            // Only a radio with focus counts as a change, so setting the state from code does not
            // enable F5.
            if (rad.Focused) ChangeKosinBtnStateToCanUse();
        }

        /// <summary>基本情報を空にする</summary>
        private void ClearHd()
        {
            // Clears the header for a new key stage; the production state goes back to Mi.
            txtDenYmd.Text = "";
            txtTanCd.Text = "";
            lblTanRm.Text = "";
            lblJigyouRm.Text = "";
            SetRadPrdState(FKDef.genmPrdState.Mi);
            txtYoteiYmd.Text = "";
            txtStartYmd.Text = "";
            txtEndYmd.Text = "";
            txtSoukoRm.Tag = "";
            txtSoukoRm.Text = "";
            // A null value leaves the quantity empty; ErrCheck_Kousin treats null as 0 and rejects
            // it.
            txtSur.Value = null;
            txtJyuNo_Hd.Text = "";
            lblJLineNo_Hd.Text = "";
            lblJyuSur.Text = "";
            lblJyuTanka.Text = "";
            lblJyuKin.Text = "";
            lblNoukiYmd.Text = "";
            txtMemo.Text = "";
            // Done last, so the cleared values are not taken for user edits.
            InitChildCtrlModified(pnlHd);
        }

        #endregion

        #region 共通

        /// <summary>子の入力項目 (ラベルを除く) の使用可否を変える</summary>
        private void SetChildCtrlEnabled(ref Control PI_Ctl, bool PI_Enabled)
        {
            // Enables or disables every input under a container, at any depth. Labels are skipped
            // so their text stays readable.
            foreach (Control c in PI_Ctl.Controls)
            {
                if (c is Label) continue;
                // A container is walked into, but an EditBase counts as one input even when it has
                // child controls.
                if (c.HasChildren && !(c is EditBase))
                {
                    Control child = c;
                    SetChildCtrlEnabled(ref child, PI_Enabled);
                }
                else
                {
                    c.Enabled = PI_Enabled;
                }
            }
        }

        /// <summary>パネル (状況のラジオ) ごと使用可否を変える</summary>
        private void ChangeEnabled_Panel(ref Panel PI_Panel, bool PI_Enabled)
        {
            // Sets the panel and each of its direct children.
            PI_Panel.Enabled = PI_Enabled;
            foreach (Control c in PI_Panel.Controls)
            {
                c.Enabled = PI_Enabled;
            }
        }

        /// <summary>入力項目の変更済みの印を消す</summary>
        private void InitChildCtrlModified(params Control[] PI_Ctls)
        {
            // Clears Modified on each EditBase at any depth under the given containers, so the
            // next Validated ignores values set from code.
            foreach (Control p in PI_Ctls)
            {
                foreach (Control c in p.Controls)
                {
                    // An EditBase is reset and not walked into.
                    if (c is EditBase eb)
                    {
                        eb.Modified = false;
                    }
                    else if (c.HasChildren)
                    {
                        InitChildCtrlModified(c);
                    }
                }
            }
        }

        // 入力項目・ボタンにフォーカスが来たら説明を出す (状況のラジオは状況の説明)
        private void NrmCtl_GotFocus(object sender, EventArgs e)
        {
            // Any control that is not a Control is ignored.
            var ctl = sender as Control;
            if (ctl == null) return;
            // The state radios all share the panel's description, keyed by pnlPrdState's name.
            ShowSetumei(ctl.Parent == pnlPrdState ? pnlPrdState.Name : ctl.Name);
        }

        /// <summary>
        /// Same walk as SetChildCtrlEnabled: labels skipped, EditBase treated as one input, other
        /// containers walked into.
        /// </summary>
        private void AddGotFocusHandler(Control PI_Parent)
        {
            foreach (Control c in PI_Parent.Controls)
            {
                if (c is Label) continue;
                if (c.HasChildren && !(c is EditBase))
                {
                    AddGotFocusHandler(c);
                }
                else
                {
                    c.GotFocus += NrmCtl_GotFocus;
                }
            }
        }

        /// <summary>
        /// 登録系の外部プログラム (商品登録など) をコードを渡して起動する。起動した画面を閉じるまで、この画面は操作できない。
        /// </summary>
        private void KickMstExe_NoWait(string PI_MstPgName, string PI_MstPgId, string PI_MstExeName, string PI_Cd)
        {
            // msg is shown in finally, so every early return below that sets it reports the error.
            string msg = "";
            try
            {
                // A blank code starts nothing.
                if (PI_Cd.Trim() == "") return;
                string path = "";
                // The executable is looked for in the folder held in FK01.gstrExeDirNm.
                Com05.Com05_PathBuild(FK01.gstrExeDirNm, PI_MstExeName, ref path);
                if (!File.Exists(path))
                {
                    msg = "『" + PI_MstPgName + "』の起動に失敗しました。" + "\r\n" + "（" + path + " がありません）";
                    return;
                }
                // Arguments separated by spaces: company, input user, terminal, terminal name, 0
                // and the code.
                string cmdLine = FK01.gstrKaiCd + " " + FK01.gstrInpMan + " " + FK01.gstrTanmatu + " " + FK01.gstrTanmatuName + " 0 " + PI_Cd.Trim();
                // UseShellExecute false starts the file directly with the given arguments.
                Process pc = Process.Start(new ProcessStartInfo(path, cmdLine) { UseShellExecute = false });
                if (pc == null)
                {
                    msg = "『" + PI_MstPgName + "』の起動に失敗しました。";
                    return;
                }
                FK01.FK01_WriteOpeLog("起動", PI_MstPgName + "(" + PI_MstPgId + "): " + PI_Cd.Trim());
                // The form is disabled while the other program runs, so nothing else here can be
                // used.
                Enabled = false;
                pc.EnableRaisingEvents = true;
                // Exited is raised off the UI thread, so BeginInvoke moves re-enabling onto it.
                // IsHandleCreated skips this when the form has already gone.
                pc.Exited += (s, ev) =>
                {
                    if (IsHandleCreated) BeginInvoke(new Action(() => { Enabled = true; Activate(); }));
                };
                // Covers a process that ended before the Exited handler was attached, which would
                // otherwise leave the form disabled.
                if (pc.HasExited) Enabled = true;
            }
            catch (Exception ex)
            {
                // Any exception re-enables the form before the message.
                Enabled = true;
                msg = "『" + PI_MstPgName + "』の起動に失敗しました。" + "\r\n" + ex.Message;
            }
            finally
            {
                if (msg != "") MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// Focuses the control first, then shows the message, so focus is in place when the box
        /// closes.
        /// </summary>
        private void FocusAndShow(Control PI_Ctl, string PI_Msg)
        {
            try
            {
                // A control that cannot take focus, or throws, is skipped and the message is still
                // shown.
                if (PI_Ctl != null && PI_Ctl.CanFocus) PI_Ctl.Focus();
            }
            catch (Exception)
            {
            }
            // A null or empty message shows nothing.
            if (!string.IsNullOrEmpty(PI_Msg))
            {
                MessageBox.Show(PI_Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// Adds to the exception text the type and method that called ErrText, taken from the call
        /// stack.
        /// </summary>
        private static string ErrText(Exception ex)
        {
            // Frame 0 is ErrText itself; frame 1 is the method whose catch called it.
            var sf = new StackTrace().GetFrame(1);
            return ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType + "\r\n" + sf.GetMethod().Name;
        }

        #endregion
    }
}
