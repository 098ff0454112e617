/*
 * Runs the purchase-order entry screen (発注入力) as a mode state machine. In each key mode the user
 * enters a number or supplier and F5 confirms it. In each data mode a slip is on screen and F5
 * writes it. At construction the screen reads four permission flags, creates the data-access
 * objects on FK01.gcnnMain, fills the combos and master lists, and wires every event. Confirming
 * builds the working slip m_HtuNew from a received order, a production record, a copied slip or a
 * supplier alone. SubKousin then inserts, updates or deletes that slip through CLS_D21_Htu and
 * returns to the matching key mode. m_Mode, m_Target, m_GamenKyoka, m_HtuNew and m_TaxLineOldData
 * are shared by the mode methods and the event handlers, so their order of assignment matters.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
    // 発注入力: 画面の状態 (モード・権限)、キー部の確定、伝票の登録・修正・削除・複写
    public partial class FRM_D21_001
    {
        /// <summary>
        /// Caption passed to every message box this screen shows.
        /// </summary>
        private const string C_GAMEN_NAME = "発注入力";

        /// <summary>
        /// The _1 states wait for a key and F5 confirms it. The _2 states hold a loaded slip and F5
        /// writes it. Copy_1 has no _2 of its own, because confirming it lands in Add_2. Non is
        /// used when the user has no permission, and briefly by SubKousin before it returns to a
        /// key mode.
        /// </summary>
        private enum MyMode
        {
            Non,
            Add_1,      // 新規: キー入力
            Add_2,      // 新規: 伝票確定後
            Edit_1,     // 修正: 発注No入力
            Edit_2,     // 修正: 伝票表示中
            Delete_1,   // 削除: 発注No入力
            Delete_2,   // 削除: 伝票表示中
            Copy_1      // 複写: 複写元の発注No入力 (確定すると新規の伝票になる)
        }

        /// <summary>処理対象の伝票のキーと、画面で選んだ区分</summary>
        private struct typTarget
        {
            public int HDATA_NO;
            public int JDATA_NO;
            public int PDATA_NO;
            public FKDef.genmGenKakeFl GENKAKE_FL;
            public FKDef.genmTaxProcFl TAX_PROC_FL;
            public FKDef.genmHtuState HTU_STATE;

            /// <summary>
            /// Sets the keys to 0, which the load and copy paths use to mean no linked slip, order
            /// or production record. The flags become Kake, SeiqSoto (the first entry added to
            /// cboTaxProcFl) and Hattyu.
            /// </summary>
            public void Initialize()
            {
                HDATA_NO = 0;
                JDATA_NO = 0;
                PDATA_NO = 0;
                GENKAKE_FL = FKDef.genmGenKakeFl.Kake;
                TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto;
                HTU_STATE = FKDef.genmHtuState.Hattyu;
            }
        }

        /// <summary>画面で許す操作 (初めはすべて可、チェックで外す)</summary>
        private struct typGamenKyoka
        {
            /// <summary>
            /// SubChangeMode uses EditValue to enable pnlHd, the supplier names and the grid. The
            /// four Row flags are cleared together for slips that already have received detail
            /// rows.
            /// </summary>
            public bool EditValue;
            public bool RowAdd;
            public bool RowIns;
            public bool RowDel;
            public bool RowMov;
            /// <summary>
            /// When false, F5 is greyed out in the data modes and SubKousin returns at once.
            /// ConfirmLeave and F6 in Edit_2 also leave without asking.
            /// </summary>
            public bool DbKousin;

            /// <summary>
            /// SubModeAdd_2 and SubModeEdit_2 call this first, so restrictions set for one slip
            /// never carry over to the next.
            /// </summary>
            public void Initialize()
            {
                EditValue = true;
                RowAdd = true;
                RowIns = true;
                RowDel = true;
                RowMov = true;
                DbKousin = true;
            }
        }

        /// <summary>権限</summary>
        private struct typKengen
        {
            /// <summary>
            /// Filled once in the constructor. Load may clear Add, Edit and Delete for a 参照 launch.
            /// With Syokai alone, Edit_2 is view-only and the mode label reads 照会.
            /// </summary>
            public bool Syokai;
            public bool Add;
            public bool Edit;
            public bool Delete;
        }

        /// <summary>基準日付 (yyyy/MM/dd)</summary>
        private struct typKjnDate
        {
            /// <summary>
            /// All five hold yyyy/MM/dd strings. ResetKjnDate sets the tax, rate and stock dates to
            /// one shared value.
            /// </summary>
            public string StartUpSysYmd;   // 起動時のシステム日付
            public string DefaultDenYmd;   // 新規伝票の発注日
            public string TaxKjnYmd;       // 消費税率の基準日付
            /// <summary>
            /// cboTuka_SelectedIndexChanged and the supplier-only branch of MakeHtuData use this
            /// date to look up a currency's rate.
            /// </summary>
            public string RateKjnYmd;      // 為替レートの基準日付
            public string ZaikoKjnYmd;     // 在庫の基準日付
        }

        /// <summary>
        /// Only SubChangeMode, SubModeQuickEdit and SubKousin assign it, and SubModeEdit_2 reads
        /// its old value before changing it.
        /// </summary>
        private MyMode m_Mode = MyMode.Non;
        /// <summary>
        /// Holds the keys and the tax, payment and state flags chosen for the current slip. ShowHd,
        /// the combo and radio handlers, and MakeCopyData keep it in step with the screen.
        /// </summary>
        private typTarget m_Target;
        /// <summary>
        /// Filled by FK01_GetSaiban_JyuHtu. When SAIBANHOU is Nyuryoku the user types the number.
        /// txtHtuNo is then enabled in Add_1, ErrCheck_Add_1 and ErrCheck_Kousin check it, and
        /// SubKousin copies it into HTU_NO before inserting.
        /// </summary>
        private FK01.typSaiban m_Saiban;
        private typGamenKyoka m_GamenKyoka;
        private typKengen m_Kengen;
        private typKjnDate m_KjnDate;
        // 即時修正で起動したとき、終了後に前面に戻す呼出し元
        private int m_Yobidasimoto_Handle = 0;
        // 明細拡大 (F11) 中
        private bool m_IsMeisaiKakudai = false;

        /// <summary>
        /// m_HtuNew is the working slip that the screen is read into and then written. m_HtuOld is
        /// a clone of the slip as read, and it is reset for new and copied slips.
        /// </summary>
        private CLS_D21_Htu.gtypHtuHd m_HtuNew;
        private CLS_D21_Htu.gtypHtuHd m_HtuOld;
        // 編集対象の伝票から外した消費税行 (更新時にそのまま戻す)
        private List<CLS_D21_Htu.gtypHtuBd> m_TaxLineOldData = new List<CLS_D21_Htu.gtypHtuBd>();
        /// <summary>
        /// The code reads this supplier record right after GetSirskStruct succeeds. So a supplier
        /// must be loaded before MakeHtuData or SetFK08SirTnkArg runs.
        /// </summary>
        private CLS_M42_Sirsk.gtypSirsk m_Sirsk;
        private CLS_M42_Sirsk.gtypSirsk m_Sihsk;
        /// <summary>
        /// Copied from FK02.gusrFK02_Tanto after each successful FK02_Search_Tanto.
        /// </summary>
        private FK02.gtypTanto_Rec m_Tanto;
        /// <summary>
        /// Rebuilt by SetFK08SirTnkArg whenever the supplier or the loaded slip changes.
        /// </summary>
        private FK08.gtypFK08SirTnkArg m_FK08SirTnkArg;

        /// <summary>
        /// All four objects share the one connection FK01.gcnnMain.
        /// </summary>
        private CLS_D21_Htu m_clsHtu;
        private CLS_D06_Jyu m_clsJyu;
        private CLS_D61_Prd m_clsPrd;
        private CLS_M42_Sirsk m_clsSirsk;

        /// <summary>
        /// The list is filled together with cboTuka, so a combo index is also an index into this
        /// list.
        /// </summary>
        private List<MDL_FK25.CurrencyInfo> m_TukaLst = new List<MDL_FK25.CurrencyInfo>();
        /// <summary>
        /// Stays -1 until FK25_SetTukaLst sets it. ShowHd falls back to it for an unknown currency.
        /// </summary>
        private int m_nTukaIdx_Jpy = -1;
        /// <summary>
        /// The arrays start empty and are filled once in the constructor. ErrCheck_Kousin checks
        /// each row's 伝区 against m_DenkuHtu.
        /// </summary>
        private FK07.gtypFK07Denku[] m_DenkuHtu = new FK07.gtypFK07Denku[0];
        private FK07.gtypFK07Kazei[] m_KazeiSir = new FK07.gtypFK07Kazei[0];
        private MDL_FK14.gtypFK14Kazei[] m_KazeiAll = new MDL_FK14.gtypFK14Kazei[0];
        private FK07.gtypFK07Hinsyu[] m_Hinsyu = new FK07.gtypFK07Hinsyu[0];

        /// <summary>
        /// Any failing step either returns early, skipping the remaining setup including event
        /// wiring, or throws. When msg is not empty, finally shows it and ends the dialog with
        /// Abort.
        /// </summary>
        public FRM_D21_001()
        {
            string msg = "";
            try
            {
                InitializeComponent();

                // Each permission is read once, with the same -1 argument, and the rest of the
                // screen works from the cached flags.
                m_Kengen.Syokai = FK01.FK01_Kengen_CanSyokai(-1);
                m_Kengen.Add = FK01.FK01_Kengen_CanAdd(-1);
                m_Kengen.Edit = FK01.FK01_Kengen_CanEdit(-1);
                m_Kengen.Delete = FK01.FK01_Kengen_CanDelete(-1);

                m_clsHtu = new CLS_D21_Htu(ref FK01.gcnnMain);
                m_clsJyu = new CLS_D06_Jyu(ref FK01.gcnnMain);
                m_clsPrd = new CLS_D61_Prd(ref FK01.gcnnMain);
                m_clsSirsk = new CLS_M42_Sirsk(ref FK01.gcnnMain);
                m_Target.Initialize();
                m_Sirsk.Initialize();
                m_Sihsk.Initialize();
                m_Tanto.Initialize();
                m_HtuNew.Initialize();
                m_HtuOld.Initialize();
                m_FK08SirTnkArg.Initialize();

                // The server clock, not the local one, gives the start-up date. That date is also
                // the default order date and the source of the reference dates.
                m_KjnDate.StartUpSysYmd = FK01.gcnnMain.GetSvrTime(true);
                m_KjnDate.DefaultDenYmd = m_KjnDate.StartUpSysYmd;
                ResetKjnDate(m_KjnDate.DefaultDenYmd);

                // 税処理区分 (並びは SetSelectedIndex_CboTaxProcFl と同じ)
                cboTaxProcFl.AddList("支払時外税", (int)FKDef.genmTaxProcFl.SeiqSoto);
                cboTaxProcFl.AddList("伝票毎外税", (int)FKDef.genmTaxProcFl.DenSoto);
                cboTaxProcFl.AddList("明細毎外税", (int)FKDef.genmTaxProcFl.DenMeisaiSoto);
                cboTaxProcFl.AddList("伝票毎内税", (int)FKDef.genmTaxProcFl.DenUti);
                // Must stay last, because SetSelectedIndex_CboTaxProcFl selects the last item for
                // any value that is not in the list.
                cboTaxProcFl.AddList("不課税", (int)FKDef.genmTaxProcFl.Nasi);

                // 発注の伝区 (伝票分類 0)、仕入の課税区分 (課税と非課税)、税率、品種、通貨
                if (FK07.FK07_SetDenkuLst("0", ref m_DenkuHtu, null, ref msg, 1, "", false) < 0) return;
                if (SetKazeiSirLst(ref msg) < 0) return;
                if (MDL_FK14.FK14_SetKazeiInfo(ref m_KazeiAll, ref msg) < 0) return;
                if (FK07.FK07_SetHinsyuLst("0", ref m_Hinsyu, null, ref msg, "", false) < 0) return;
                if (MDL_FK25.FK25_SetTukaLst(ref m_TukaLst, ref m_nTukaIdx_Jpy, ref msg, cboTuka) != 0) return;
                // This runs before cboTuka's handler is attached, so no rate lookup fires here and
                // the yen rate is set to 1 directly.
                cboTuka.SelectedIndex = m_nTukaIdx_Jpy;
                txtRate.Value = 1m;

                SetSpdInfo();
                // The grid layout must exist before SubChangeMode or ShowBd can touch it.
                if (SpdInitialize(ref msg) != 0) return;

                // The handlers are attached only after the combos and fields are filled, so their
                // initial values do not run the validation or rate logic.
                Load += FRM_D21_001_Load;
                FormClosing += FRM_D21_001_FormClosing;
                txtSirskCd.Validated += txtSirskCd_Validated;
                txtTanCd.Validated += txtTanCd_Validated;
                txtDenYmd.Validated += txtDenYmd_Validated;
                cboTaxProcFl.SelectedIndexChanged += cboTaxProcFl_SelectedIndexChanged;
                cboTuka.SelectedIndexChanged += cboTuka_SelectedIndexChanged;
                radGenkakeFl_Kake.CheckedChanged += radGenkakeFl_CheckedChanged;
                radGenkakeFl_Cash.CheckedChanged += radGenkakeFl_CheckedChanged;
                radGenkakeFl_Mae.CheckedChanged += radGenkakeFl_CheckedChanged;
                btnJyuGenka.Click += btnJyuGenka_Click;
                txtHtuNo.KeyDown += txtKeyNo_KeyDown;
                txtJyuNo.KeyDown += txtKeyNo_KeyDown;
                txtPrdNo.KeyDown += txtKeyNo_KeyDown;
                txtSirskCd.KeyDown += txtSirskCd_KeyDown;
                spd1.KeyDown += spd1_KeyDown;
                spd1.EnterCell += spd1_EnterCell;
                spd1.LeaveCell += spd1_LeaveCell;
                spd1.ButtonClicked += spd1_ButtonClicked;
                spd1.CellClick += spd1_CellClick;
                cmsSpd.Opening += cmsSpd_Opening;
                mnuRowIns.Click += mnuRowIns_Click;
                mnuMultiRowIns.Click += mnuMultiRowIns_Click;
                mnuRowUp.Click += mnuRowUp_Click;
                mnuRowDown.Click += mnuRowDown_Click;
                mnuAllRowDel.Click += mnuAllRowDel_Click;
                mnuAnotherDenMeisaiCopy.Click += mnuAnotherDenMeisaiCopy_Click;
                // The key panel, the header group and the bottom panel get description-on-enter
                // handlers, including controls in nested panels.
                foreach (Control c in new Control[] { pnlKey, grpHd, pnlBottom })
                {
                    AddEnterHandler(c);
                }
                // The function-key buttons show their description on focus too.
                foreach (Button b in new[] { btnF5, btnF6, btnF7, btnF8, btnF9, btnF10, btnF11, btnF12 })
                {
                    b.Enter += Ctl_Enter;
                }
            }
            catch (Exception ex)
            {
                // ErrText appends the type and method that caught the exception, here the
                // constructor.
                msg = ErrText(ex);
            }
            finally
            {
                if (msg != "")
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    // Abort tells the caller that the screen could not be set up.
                    DialogResult = DialogResult.Abort;
                }
            }
        }

        private void FRM_D21_001_Load(object sender, EventArgs e)
        {
            string msg = "";
            // A failure is only reported, and loading continues.
            if (FK01.FK01_UpdateActivePG(FK01.gstrPgID, Handle, ref msg) < 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }

            // 受注入力の発注状況 (FRM_D06_008) から「呼出し元 即時修正 発注データNo」で起動されたときは、その発注を修正で開く
            // 承認確認 (F81) から「0 参照 発注データNo」で起動されたときは、その発注を照会 (照会の権限だけのときと同じ、見るだけ。新規・削除・複写もしない) で開く
            if (FK01.gstrAddParam.Length == 4 && Microsoft.VisualBasic.Information.IsNumeric(FK01.gstrAddParam[1])
                && (FK01.gstrAddParam[2] == "即時修正" || FK01.gstrAddParam[2] == "参照") && Microsoft.VisualBasic.Information.IsNumeric(FK01.gstrAddParam[3])
                && (m_Kengen.Edit || m_Kengen.Syokai))
            {
                // The handle comes from the second argument. If it is not a valid int, TryParse
                // leaves 0, and FormClosing then restores no window.
                int.TryParse(FK01.gstrAddParam[1], out m_Yobidasimoto_Handle);
                // Clearing these before the load makes SubModeEdit_2 treat Edit_2 as view-only,
                // and SubChangeMode greys out F7, F9 and F10.
                if (FK01.gstrAddParam[2] == "参照") m_Kengen.Add = m_Kengen.Edit = m_Kengen.Delete = false;
                // The launch path returns here and skips the normal mode choice below.
                SubModeQuickEdit(Convert.ToInt32(FK01.gstrAddParam[3]));
                return;
            }

            // 権限が許すモードで始める
            if (m_Kengen.Add)
            {
                // The priority is Add, then Edit or Syokai, then Delete. A user with several
                // permissions starts in new entry.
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
                // In Non every key field is disabled and F5 through F10 are out of use, leaving
                // only F11.
                SubChangeMode(MyMode.Non);
                MessageBox.Show("この画面の操作権限がありません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        private void FRM_D21_001_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Logged on every close, whatever the mode.
            FK01.FK01_WriteOpeLog("終了", "");
            // 即時修正によって起動していた場合は呼出し元を前面に戻す
            if (m_Yobidasimoto_Handle != 0)
            {
                string msg = "";
                // Puts the calling screen back in front when this screen was opened by quick edit.
                FK01.FK01_FncToTopGamenEx(new IntPtr(m_Yobidasimoto_Handle), ref msg);
            }
        }

        /// <summary>Enter はキー部・基本情報で次の項目へ進む</summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            // Applies only to a plain Enter while focus is inside pnlKey or grpHd. The grid and
            // the bottom panel keep their own Enter handling.
            if (e.KeyCode == Keys.Enter && e.Modifiers == Keys.None && (pnlKey.ContainsFocus || grpHd.ContainsFocus))
            {
                Control ctl = ActiveControl;
                // Walks down nested ContainerControl.ActiveControl so that focus moves from the
                // innermost focused control, not from a container around it.
                while (ctl is ContainerControl cc && cc.ActiveControl != null)
                {
                    ctl = cc.ActiveControl;
                }
                // Moves forward among tab stops, looking into nested children and wrapping at the
                // end.
                SelectNextControl(ctl, true, true, true, true);
                e.Handled = true;
            }
            base.OnKeyDown(e);
        }

        #region モード

        /// <summary>モードに合わせて入力項目とボタンを切り替える</summary>
        private void SubChangeMode(MyMode PI_Mode)
        {
            m_Mode = PI_Mode;
            // Key modes are the _1 states and data modes the _2 states, while Non is neither.
            // canEdit also needs EditValue, so view-only and delete slips lock the header and the
            // grid.
            bool isKey = PI_Mode == MyMode.Add_1 || PI_Mode == MyMode.Edit_1 || PI_Mode == MyMode.Delete_1 || PI_Mode == MyMode.Copy_1;
            bool isData = PI_Mode == MyMode.Add_2 || PI_Mode == MyMode.Edit_2 || PI_Mode == MyMode.Delete_2;
            bool canEdit = isData && m_GamenKyoka.EditValue;

            switch (PI_Mode)
            {
                case MyMode.Add_1:
                case MyMode.Add_2:
                    lblMode.Text = "新規";
                    break;
                case MyMode.Edit_1:
                case MyMode.Edit_2:
                    // The same mode reads 照会 when the user has only view permission.
                    lblMode.Text = m_Kengen.Edit ? "修正" : "照会";
                    break;
                case MyMode.Delete_1:
                case MyMode.Delete_2:
                    lblMode.Text = "削除";
                    break;
                case MyMode.Copy_1:
                    lblMode.Text = "複写";
                    break;
                default:
                    lblMode.Text = "";
                    break;
            }

            // キー部: 新規は発注No (入力採番のとき)・受注No・生産No・仕入先・税処理区分、修正・削除・複写は発注No (複写は仕入先も)
            txtHtuNo.Enabled = isKey && (PI_Mode != MyMode.Add_1 || m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku);
            // With automatic numbering, Add_1 shows the number with txtHtuNo disabled. Edit_1,
            // Delete_1 and Copy_1 always enable it, and every data mode disables it.
            txtJyuNo.Enabled = PI_Mode == MyMode.Add_1;
            txtPrdNo.Enabled = PI_Mode == MyMode.Add_1;
            txtSirskCd.Enabled = PI_Mode == MyMode.Add_1 || PI_Mode == MyMode.Copy_1;
            txtSirskNm1.Enabled = canEdit;
            txtSirskNm2.Enabled = canEdit;
            cboTaxProcFl.Enabled = PI_Mode == MyMode.Add_1;
            // Every child of pnlHd follows canEdit.
            foreach (Control c in pnlHd.Controls)
            {
                c.Enabled = canEdit;
            }
            // The approval panel stays usable in Add_2 and Edit_2 even when values are locked. It
            // is off in Delete_2 and in the key modes.
            pnlApprove.Enabled = isData && PI_Mode != MyMode.Delete_2;
            // 内/外税計は明細から計算して出すだけ (訂正した税額を持つ所がない)
            txtZeiSum.Enabled = false;
            spd1_Main.OperationMode = canEdit ? FarPoint.Win.Spread.OperationMode.Normal : FarPoint.Win.Spread.OperationMode.ReadOnly;

            if (isKey)
            {
                // Entering any key mode clears the header and the grid on screen. m_HtuNew itself
                // is reset only when the next slip is built.
                ClearHd();
                ShowBd(null);
            }

            btnF5.Text = isKey ? "確定" : "更新";
            // F5 is usable in every key mode, but in a data mode only while DbKousin allows
            // writing.
            SyoriBtnChg(SyoriBtnIdxCom.F5, (isKey || (isData && m_GamenKyoka.DbKousin)) && PI_Mode != MyMode.Non ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse);
            SyoriBtnChg(SyoriBtnIdxCom.F6, isData ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse);
            // InUse marks the button of the current mode, and a missing permission puts the button
            // out of use. F10 needs Add permission because a copy produces a new slip.
            SyoriBtnChg(SyoriBtnIdxCom.F7, m_Kengen.Add ? (PI_Mode == MyMode.Add_1 || PI_Mode == MyMode.Add_2 ? SyoriBtnState.InUse : SyoriBtnState.CanUse) : SyoriBtnState.OutOfUse);
            SyoriBtnChg(SyoriBtnIdxCom.F8, (m_Kengen.Edit || m_Kengen.Syokai) ? (PI_Mode == MyMode.Edit_1 || PI_Mode == MyMode.Edit_2 ? SyoriBtnState.InUse : SyoriBtnState.CanUse) : SyoriBtnState.OutOfUse);
            SyoriBtnChg(SyoriBtnIdxCom.F9, m_Kengen.Delete ? (PI_Mode == MyMode.Delete_1 || PI_Mode == MyMode.Delete_2 ? SyoriBtnState.InUse : SyoriBtnState.CanUse) : SyoriBtnState.OutOfUse);
            SyoriBtnChg(SyoriBtnIdxCom.F10, m_Kengen.Add ? (PI_Mode == MyMode.Copy_1 ? SyoriBtnState.InUse : SyoriBtnState.CanUse) : SyoriBtnState.OutOfUse);
            // Showing or hiding the header works in every mode, including Non.
            SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse);
        }

        /// <summary>新規・複写: キー部を確定し、伝票を作る (受注・生産から、または仕入先だけの空の伝票)</summary>
        private void SubModeAdd_2()
        {
            string msg = "";
            Control ctl = null;
            try
            {
                // The form is disabled while the database is used, and finally always enables it
                // again.
                Enabled = false;
                // Clears the permits, the held-back tax lines, both slip images and the three
                // keys, so nothing from the previous slip leaks into the new one.
                m_GamenKyoka.Initialize();
                m_TaxLineOldData.Clear();
                m_HtuOld.Initialize();
                m_HtuNew.Initialize();
                m_Target.HDATA_NO = 0;
                m_Target.JDATA_NO = 0;
                m_Target.PDATA_NO = 0;

                // Both helpers leave the control to focus and the message in ctl and msg. A
                // failure returns, and finally reports it.
                if (ErrCheck_Add_1(ref ctl, ref msg) != 0)
                {
                    return;
                }
                if (MakeHtuData(ref ctl, ref msg) != 0)
                {
                    return;
                }

                // The header and the grid are filled before the mode change. Add_2 is not a key
                // mode, so SubChangeMode does not clear them again.
                ShowHd(ref m_HtuNew);
                ShowBd(m_HtuNew.Bd);
                FK01.FK01_WriteOpeLog("確定", "発注No: " + txtHtuNo.Text + ", 仕入先コード: " + txtSirskCd.Text);
                SubChangeMode(MyMode.Add_2);
                ctl = txtDenYmd;
            }
            catch (Exception ex)
            {
                msg = ErrText(ex);
            }
            finally
            {
                Enabled = true;
                // FocusAndShow is called on success too, when msg is empty and only the focus
                // moves.
                FocusAndShow(ctl, msg);
            }
        }

        /// <summary>修正・削除・複写: 発注Noの伝票を読み、表示する (複写は新規の伝票にする)</summary>
        private void SubModeEdit_2(MyMode PI_Mode, int PI_HDataNo = 0)
        {
            string msg = "";
            Control ctl = null;
            try
            {
                Enabled = false;
                m_GamenKyoka.Initialize();
                m_TaxLineOldData.Clear();
                // The copy case is decided by the mode before this call, so Copy_1 always builds a
                // new slip whatever PI_Mode says.
                bool isCopy = m_Mode == MyMode.Copy_1;

                // A nonzero PI_HDataNo, as given by quick edit, skips the number lookup.
                int hdataNo = PI_HDataNo;
                if (hdataNo == 0)
                {
                    if (txtHtuNo.Text.Trim() == "")
                    {
                        ctl = txtHtuNo;
                        msg = "発注Noを入力して下さい。";
                        return;
                    }
                    // Result 15 means no such number, and other nonzero results keep the lookup's
                    // own message.
                    int r = FindHDataNo(txtHtuNo.Text, ref hdataNo, ref msg);
                    if (r != 0)
                    {
                        ctl = txtHtuNo;
                        if (r == 15) msg = "入力された発注Noは存在しません。";
                        return;
                    }
                }

                var hd = new CLS_D21_Htu.gtypHtuHd();
                int ret = m_clsHtu.GetOneDenpyo(hdataNo, ref hd, ref msg);
                if (ret != 0)
                {
                    ctl = txtHtuNo;
                    if (ret == 15) msg = "入力された発注Noは存在しません。";
                    return;
                }
                // Reads with defFindSiyoKbn.All, where new entry uses SiyoOn. A failure here sets
                // no message, so only the focus moves.
                if (GetSirskStruct(hd.SIRSK_CD, "", MstDef.defFindSiyoKbn.All) != 0)
                {
                    ctl = txtHtuNo;
                    return;
                }
                // The clone keeps the slip as read, and m_HtuNew becomes the copy that the screen
                // edits.
                m_HtuOld = hd.Clone();
                m_HtuNew = hd;
                m_Target.HDATA_NO = hd.HDATA_NO;
                m_Target.JDATA_NO = hd.JDATA_NO;
                m_Target.PDATA_NO = hd.PDATA_NO;
                m_Target.GENKAKE_FL = hd.GENKAKE_FL;
                m_Target.TAX_PROC_FL = hd.TAX_PROC_FL;
                m_Target.HTU_STATE = hd.HTU_STATE;
                // SetFK08SirTnkArg reads m_Sirsk and m_Target.TAX_PROC_FL, so it must follow both
                // assignments.
                SetFK08SirTnkArg();
                // The reference dates follow the slip's own order date, not the start-up date.
                ResetKjnDate(hd.DEN_YMD);

                if (isCopy)
                {
                    if (MakeCopyData(ref ctl, ref msg) != 0)
                    {
                        return;
                    }
                    // A copied slip is shown as a new, unsaved slip in Add_2.
                    PI_Mode = MyMode.Add_2;
                }
                else
                {
                    // 修正権限がなければ見るだけ、削除は値を変えない
                    if ((PI_Mode == MyMode.Edit_2 && !m_Kengen.Edit) || PI_Mode == MyMode.Delete_2)
                    {
                        // With Edit_2 and no Edit permission, every permit, DbKousin included,
                        // becomes false, so the slip is view-only and F5 is greyed out. With
                        // Delete_2, values stay locked but DbKousin follows Delete permission, so
                        // F5 deletes.
                        SetGamenKyoka(false);
                        m_GamenKyoka.DbKousin = PI_Mode == MyMode.Delete_2 ? m_Kengen.Delete : false;
                    }
                    // 仕入済の明細がある伝票は明細の行を増減させない
                    if (m_HtuNew.Bd.Exists(b => b.RelaySirMeiCnt > 0))
                    {
                        m_GamenKyoka.RowAdd = false;
                        m_GamenKyoka.RowIns = false;
                        m_GamenKyoka.RowDel = false;
                        m_GamenKyoka.RowMov = false;
                    }
                    // 消費税行を外し、税率ごとの合計を作る
                    ClearTotalByZeirit();
                    // ClearTotalByZeirit and PullOutTaxInfoFromBdList run as a pair in this order
                    // on all three paths that build a slip.
                    if (PullOutTaxInfoFromBdList(ref msg) != 0)
                    {
                        return;
                    }
                }

                ShowHd(ref m_HtuNew);
                ShowBd(m_HtuNew.Bd);
                SubChangeMode(PI_Mode);
                // Focus goes to the order date when values can be edited, otherwise to the grid.
                ctl = m_GamenKyoka.EditValue ? (Control)txtDenYmd : spd1;
            }
            catch (Exception ex)
            {
                msg = ErrText(ex);
            }
            finally
            {
                Enabled = true;
                FocusAndShow(ctl, msg);
            }
        }

        /// <summary>起動の引数の発注データNoの伝票を、修正モードで直接開く</summary>
        private void SubModeQuickEdit(int PI_HDataNo)
        {
            string msg = "";
            // This is the same numbering call MakeCopyData makes. It fills m_Saiban before
            // SubChangeMode uses SAIBANHOU.
            FK01.FK01_GetSaiban_JyuHtu(false, "0", true, true, m_KjnDate.DefaultDenYmd, ref m_Saiban.SAIBANHOU, ref m_Saiban.DATA_NO, ref m_Saiban.DEN_NO, ref msg, ref m_Saiban.MIN_NO, ref m_Saiban.MAX_NO);
            // Setting Edit_1 first keeps SubModeEdit_2 from seeing a leftover Copy_1.
            m_Mode = MyMode.Edit_1;
            SubModeEdit_2(MyMode.Edit_2, PI_HDataNo);
            // If the load failed, the mode is still Edit_1 and the screen falls back to normal
            // edit key entry.
            if (m_Mode != MyMode.Edit_2)
            {
                SubModeEdit_1(MyMode.Edit_1);
            }
        }

        #endregion

        #region ファンクションキー

        /// <summary>F5: キー入力中は確定、伝票表示中は更新 (登録・修正・削除)</summary>
        protected override void SubF5Syori()
        {
            switch (m_Mode)
            {
                case MyMode.Add_1:
                    SubModeAdd_2();
                    break;
                case MyMode.Edit_1:
                    SubModeEdit_2(MyMode.Edit_2);
                    break;
                case MyMode.Delete_1:
                    SubModeEdit_2(MyMode.Delete_2);
                    break;
                case MyMode.Copy_1:
                    // Passes Add_2, although SubModeEdit_2 detects the copy from m_Mode anyway.
                    SubModeEdit_2(MyMode.Add_2);
                    break;
                case MyMode.Add_2:
                case MyMode.Edit_2:
                case MyMode.Delete_2:
                    SubKousin();
                    break;
            }
        }

        /// <summary>F6 取消: 入力を破棄して伝票指定に戻る</summary>
        protected override void SubF6Syori()
        {
            switch (m_Mode)
            {
                case MyMode.Add_2:
                    // A new slip always asks before it is discarded. Because a copy lands in
                    // Add_2, cancelling it goes back to Add_1, not Copy_1.
                    if (MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return;
                    SubModeAdd_1();
                    break;
                case MyMode.Edit_2:
                    // A view-only slip, where DbKousin is false, goes back without asking.
                    if (m_GamenKyoka.DbKousin && MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return;
                    SubModeEdit_1(MyMode.Edit_1);
                    break;
                case MyMode.Delete_2:
                    // A slip shown for deletion has no editable input, so it goes back without
                    // asking.
                    SubModeEdit_1(MyMode.Delete_1);
                    break;
            }
        }

        /// <summary>F7 新規</summary>
        protected override void SubF7Syori()
        {
            // Every mode switch first asks through ConfirmLeave, then starts the new key mode.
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

        /// <summary>F10 複写: 複写元の発注Noを入れて確定すると、その伝票をコピーした新規伝票になる</summary>
        protected override void SubF10Syori()
        {
            if (!ConfirmLeave()) return;
            SubModeEdit_1(MyMode.Copy_1);
        }

        /// <summary>F11 明細拡大: 基本情報を隠して明細を広げる (もう一度で戻す)</summary>
        protected override void SubF11Syori()
        {
            // Only grpHd's visibility and the button label change. The mode and the slip are
            // untouched.
            m_IsMeisaiKakudai = !m_IsMeisaiKakudai;
            grpHd.Visible = !m_IsMeisaiKakudai;
            btnF11.Text = m_IsMeisaiKakudai ? "明細縮小" : "明細拡大";
        }

        // 入力中の伝票があれば、破棄してよいか聞く
        private bool ConfirmLeave()
        {
            // Asks only in Add_2 or Edit_2 while DbKousin is true. It does not check whether
            // anything was changed. Delete_2 and the key modes leave at once.
            if ((m_Mode == MyMode.Add_2 || m_Mode == MyMode.Edit_2) && m_GamenKyoka.DbKousin)
            {
                return MessageBox.Show("入力内容を破棄します。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes;
            }
            return true;
        }

        #endregion

        #region 更新

        /// <summary>伝票を CLS_D21_Htu で登録・修正・削除する</summary>
        private void SubKousin()
        {
            string msg = "";
            string wrn = "";
            Control ctl = null;
            MyMode next = MyMode.Non;
            try
            {
                // A view-only slip is never written, even if this is reached.
                if (!m_GamenKyoka.DbKousin)
                {
                    return;
                }
                // Commits the value still in the grid's cell editor, so the checks and
                // ReadSpdToList see it.
                CellUpdateFromEditor(null);
                if (m_Mode == MyMode.Delete_2)
                {
                    // Button2 makes No the default, so a stray Enter does not delete.
                    if (MessageBox.Show("この伝票を削除します。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.Yes)
                    {
                        return;
                    }
                }
                else
                {
                    // The checks run before the screen is copied into m_HtuNew, so a failed check
                    // leaves the working slip unchanged.
                    if (ErrCheck_Kousin(ref ctl, ref msg) != 0)
                    {
                        return;
                    }
                    GetHdFromScreen(ref m_HtuNew);
                    if (ReadSpdToList(ref msg) != 0)
                    {
                        return;
                    }
                    // SetApproval needs TAN_CD from GetHdFromScreen and the rows from
                    // ReadSpdToList, so it must come after both.
                    if (SetApproval(ref msg) != 0)
                    {
                        return;
                    }
                }

                Enabled = false;
                // One server timestamp is shared by the whole write.
                string mntYmd = FK01.gcnnMain.GetSvrTime(false);
                int ret;
                switch (m_Mode)
                {
                    case MyMode.Add_2:
                        // Only input numbering copies the typed number, and for other methods
                        // HTU_NO is not set here.
                        if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
                        {
                            m_HtuNew.HTU_NO = txtHtuNo.Text.Trim();
                        }
                        // wrn can be filled even when the insert succeeds, and finally shows it as
                        // a warning after any error.
                        ret = m_clsHtu.InsertOneDenpyo(ref m_HtuNew, mntYmd, true, ref msg, ref wrn);
                        if (ret != 0) return;
                        FK01.FK01_WriteOpeLog("登録", "発注No: " + m_HtuNew.HTU_NO.Trim() + ", 仕入先コード: " + m_HtuNew.SIRSK_CD + ", 発注日: " + m_HtuNew.DEN_YMD);
                        next = MyMode.Add_1;
                        break;
                    case MyMode.Edit_2:
                        // The tax lines taken out at load time are put back just before the
                        // update. The list is then cleared so that they cannot be added twice.
                        m_HtuNew.Bd.AddRange(m_TaxLineOldData);
                        m_TaxLineOldData.Clear();
                        ret = m_clsHtu.UpdateOneDenpyo(ref m_HtuNew, mntYmd, true, ref msg);
                        if (ret != 0) return;
                        FK01.FK01_WriteOpeLog("修正", "発注No: " + m_HtuNew.HTU_NO.Trim() + ", 仕入先コード: " + m_HtuNew.SIRSK_CD + ", 発注日: " + m_HtuNew.DEN_YMD);
                        next = MyMode.Edit_1;
                        break;
                    case MyMode.Delete_2:
                        // The delete path skipped GetHdFromScreen, so it uses the slip as it was
                        // loaded.
                        ret = m_clsHtu.DeleteOneDenpyo(ref m_HtuNew, mntYmd, true, ref msg);
                        if (ret != 0) return;
                        FK01.FK01_WriteOpeLog("削除", "発注No: " + m_HtuNew.HTU_NO.Trim() + ", 仕入先コード: " + m_HtuNew.SIRSK_CD + ", 発注日: " + m_HtuNew.DEN_YMD);
                        next = MyMode.Delete_1;
                        break;
                }
            }
            catch (Exception ex)
            {
                msg = ErrText(ex);
            }
            finally
            {
                Enabled = true;
                if (msg != "")
                {
                    FocusAndShow(ctl, msg);
                }
                if (wrn != "")
                {
                    MessageBox.Show(wrn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            // next is set only after a successful write. Any failure leaves it Non and the slip
            // stays on screen. The move runs after finally, so messages appear first.
            if (next == MyMode.Add_1)
            {
                SubModeAdd_1();
            }
            else if (next != MyMode.Non)
            {
                // m_Mode is set to Non before the key mode is entered, so the finished Edit_2 or
                // Delete_2 does not linger.
                m_Mode = MyMode.Non;
                SubModeEdit_1(next);
            }
        }

        /// <summary>
        /// 承認: 「申請中」で更新するとき、担当者マスタで発注の承認が不要 (金額の範囲内) なら承認済にする。
        /// そうでなければ最終承認者に申請する。
        /// </summary>
        private int SetApproval(ref string PO_ErrMsg)
        {
            // No selection counts as Request. Any other selection, such as sending back or final
            // approval, is stored as chosen and the approver fields are left alone.
            var fl = cboApprove.SelectedItem != null ? (FKDef.genmApprovalFl)Convert.ToInt32(cboApprove.SelectedItem.Tag) : FKDef.genmApprovalFl.Request;
            if (fl != FKDef.genmApprovalFl.Request)
            {
                m_HtuNew.APPROVAL_FL = fl;
                return 0;
            }
            int notAppFl = 0;
            decimal kinFrom = 0m, kinTo = 0m;
            string endApprover = "";
            int ret = Read_M29_TANTO(m_HtuNew.TAN_CD, ref notAppFl, ref kinFrom, ref kinTo, ref endApprover, ref PO_ErrMsg);
            // A negative result is an error. A positive one falls through to the request branch
            // below.
            if (ret < 0) return ret;
            decimal total = GetSlipTotal();
            // Example: notAppFl 1, range 0 to 1,000,000 and a total of 350,000 give EndApprove,
            // with the staff member as approver and the server date. A total of 1,200,000, or
            // notAppFl 0, gives Request addressed to endApprover.
            if (ret == 0 && notAppFl != 0 && kinFrom <= total && total <= kinTo)
            {
                m_HtuNew.APPROVAL_FL = FKDef.genmApprovalFl.EndApprove;
                m_HtuNew.APPROVER_CD = m_HtuNew.TAN_CD;
                m_HtuNew.APPROVAL_YMD = FK01.gcnnMain.GetSvrTime(true);
            }
            else
            {
                m_HtuNew.APPROVAL_FL = FKDef.genmApprovalFl.Request;
                m_HtuNew.APPROVER_CD = endApprover;
                m_HtuNew.APPROVAL_YMD = "";
            }
            return 0;
        }

        #endregion

        #region キー部・基本情報

        /// <summary>新規: 採番の表示とキー部の初期化は SubModeAdd_1 (FRM_D21_001.cs)。ここはキー部の確定前のチェック</summary>
        private int ErrCheck_Add_1(ref Control PO_Ctl, ref string PO_ErrMsg)
        {
            // Input numbering requires a whole number that is not already used. "0123" passes the
            // parse while "A12" is rejected.
            if (m_Mode == MyMode.Add_1 && m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
            {
                string no = txtHtuNo.Text.Trim();
                int n;
                if (no == "" || !int.TryParse(no, out n))
                {
                    PO_Ctl = txtHtuNo;
                    PO_ErrMsg = "発注Noを入力して下さい。";
                    return -1;
                }
                int dummy = 0;
                // Only a 0 result, meaning found, is rejected, and any other result lets the
                // number through.
                if (FindHDataNo(no, ref dummy, ref PO_ErrMsg) == 0)
                {
                    PO_Ctl = txtHtuNo;
                    PO_ErrMsg = "入力された発注Noは既に使われています。";
                    return -1;
                }
            }
            // A slip can be built from a received order or from a production record, never from
            // both.
            if (txtJyuNo.Text.Trim() != "" && txtPrdNo.Text.Trim() != "")
            {
                PO_Ctl = txtPrdNo;
                PO_ErrMsg = "受注Noと生産Noは同時に指定できません。";
                return -1;
            }
            if (txtSirskCd.Text.Trim() == "")
            {
                PO_Ctl = txtSirskCd;
                PO_ErrMsg = "仕入先コードを入力して下さい。";
                return -1;
            }
            // New slips accept only suppliers found with SiyoOn.
            int r = GetSirskStruct(txtSirskCd.Text.Trim(), "", MstDef.defFindSiyoKbn.SiyoOn);
            if (r != 0)
            {
                PO_Ctl = txtSirskCd;
                // Only the Inv result sets a message, and other failures just focus the field.
                if (r == (int)Com01Def.Com01Err.Inv) PO_ErrMsg = "入力された仕入先コードは存在しません。";
                return -1;
            }
            txtSirskNm1.Text = m_Sirsk.NM1.Trim();
            txtSirskNm2.Text = m_Sirsk.NM2.Trim();
            // A supplier with no payment type (None) defaults to Kake.
            m_Target.GENKAKE_FL = m_Sirsk.GENKAKE_FL == FKDef.genmGenKakeFl.None ? FKDef.genmGenKakeFl.Kake : m_Sirsk.GENKAKE_FL;
            // Rebuilt here because m_Supplier was just reloaded.
            SetFK08SirTnkArg();
            return 0;
        }

        /// <summary>キー部から発注データを作る (受注 → MakeHtuData_From_JyuData、生産 → MakeHtuData_From_PrdData、どちらもなければヘッダだけ)</summary>
        private int MakeHtuData(ref Control PO_Ctl, ref string PO_ErrMsg)
        {
            int ret;
            // Clears the per-rate totals first, whichever source builds the slip.
            ClearTotalByZeirit();
            if (txtJyuNo.Text.Trim() != "")
            {
                var lst = new List<CLS_D06_Jyu.gtypJyuHd>();
                m_clsJyu.m_Joken.Initialize();
                // A from-to range with the same value in both ends gives an exact match, and the
                // first row found is used.
                m_clsJyu.m_Joken.JyuNo_Fr = txtJyuNo.Text.Trim();
                m_clsJyu.m_Joken.JyuNo_To = txtJyuNo.Text.Trim();
                ret = m_clsJyu.GetDenpyoLst(ref lst, ref PO_ErrMsg);
                if (ret != 0)
                {
                    PO_Ctl = txtJyuNo;
                    if (ret == 15) PO_ErrMsg = "入力された受注Noは存在しません。";
                    return -1;
                }
                var jyu = lst[0];
                // The order key is stored before the builder runs. Result 15 from the builder
                // means the order has no rows that can be ordered.
                m_Target.JDATA_NO = jyu.JDATA_NO;
                ret = MakeHtuData_From_JyuData(ref jyu, ref m_HtuNew, ref PO_ErrMsg);
                if (ret != 0)
                {
                    PO_Ctl = txtJyuNo;
                    if (ret == 15) PO_ErrMsg = "この受注には発注できる明細がありません。";
                    return -1;
                }
            }
            else if (txtPrdNo.Text.Trim() != "")
            {
                var lst = new List<CLS_D61_Prd.gtypPrdHd>();
                m_clsPrd.m_Joken.Initialize();
                m_clsPrd.m_Joken.DenNo_Fr = txtPrdNo.Text.Trim();
                m_clsPrd.m_Joken.DenNo_To = txtPrdNo.Text.Trim();
                ret = m_clsPrd.GetDenpyoLst(ref lst, ref PO_ErrMsg);
                if (ret != 0)
                {
                    PO_Ctl = txtPrdNo;
                    if (ret == 15) PO_ErrMsg = "入力された生産Noは存在しません。";
                    return -1;
                }
                var prd = lst[0];
                ret = MakeHtuData_From_PrdData(ref prd, ref m_HtuNew, ref PO_ErrMsg);
                if (ret != 0)
                {
                    PO_Ctl = txtPrdNo;
                    // The default text is used only when the builder left no message of its own.
                    if (ret == 15 && PO_ErrMsg == "") PO_ErrMsg = "この生産には発注できる明細がありません。";
                    return -1;
                }
            }
            else
            {
                // Without an order or production record, only a header is made from the supplier
                // and the defaults, and the grid starts empty.
                m_HtuNew.Initialize();
                m_HtuNew.DEN_YMD = m_KjnDate.DefaultDenYmd;
                m_HtuNew.NOUKI_YMD = m_KjnDate.DefaultDenYmd;
                m_HtuNew.GENKAKE_FL = m_Target.GENKAKE_FL;
                m_HtuNew.TAX_PROC_FL = m_Target.TAX_PROC_FL;
                // A supplier with a blank currency gets C_TUKA_JPY. The rate is looked up for
                // RateKjnYmd.
                m_HtuNew.TUKA_CD = m_Sirsk.TUKA_CD.Trim() == "" ? MDL_FK25.C_TUKA_JPY : m_Sirsk.TUKA_CD.Trim();
                m_HtuNew.RATE = MDL_FK25.FK25_GetRate(m_HtuNew.TUKA_CD, m_KjnDate.RateKjnYmd);
                m_HtuNew.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;
                m_HtuNew.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;
                m_HtuNew.CNTER_Sir = m_Sirsk.CNTER;
            }

            // 仕入先・担当者 (新規の伝票はログオン担当者、運用設定がマスタなら仕入先の営業担当者)
            m_HtuNew.SIRSK_CD = m_Sirsk.CD.Trim();
            m_HtuNew.SIRSK_NM1 = m_Sirsk.NM1.Trim();
            m_HtuNew.SIRSK_NM2 = m_Sirsk.NM2.Trim();
            m_HtuNew.SIRSK_RM = m_Sirsk.RM.Trim();
            m_HtuNew.GOTANTOU = m_Sirsk.GOTANTOU;
            m_HtuNew.TIKU_CD = (m_Sirsk.TIKU_CD ?? "").Trim();
            m_HtuNew.TIKU_NM = (m_Sirsk.TIKU_NM ?? "").Trim();
            // Example: with gunyINP_TAN_KBN set to master and EIG_TNT_CD "123", TAN_CD becomes
            // "123". Otherwise the logged-on user, gstrInpMan, is used.
            m_HtuNew.TAN_CD = FK01.gunyINP_TAN_KBN == FKDef.genmInpTanKbn.master && (m_Sirsk.EIG_TNT_CD ?? "").Trim() != "" ? m_Sirsk.EIG_TNT_CD.Trim() : FK01.gstrInpMan;
            // If the staff member is not found, the name, section and business fields keep
            // whatever the branch above set.
            if (FK02.FK02_Search_Tanto(m_HtuNew.TAN_CD) == 0)
            {
                m_Tanto = FK02.gusrFK02_Tanto;
                m_HtuNew.TAN_RM = m_Tanto.TAN_RM;
                m_HtuNew.BUKA_CD = m_Tanto.BUKA_CD;
                m_HtuNew.JIGYOU_CD = m_Tanto.JIGYOU_CD;
                m_HtuNew.JIGYOU_RM = m_Tanto.JIGYOU_RM;
            }
            // Every new slip starts as an approval request, and SetApproval decides again at save
            // time.
            m_HtuNew.APPROVAL_FL = FKDef.genmApprovalFl.Request;
            // An empty delivery date copies the order date, before an empty order date falls back
            // to the default.
            if (m_HtuNew.NOUKI_YMD.Trim() == "") m_HtuNew.NOUKI_YMD = m_HtuNew.DEN_YMD;
            if (m_HtuNew.DEN_YMD.Trim() == "") m_HtuNew.DEN_YMD = m_KjnDate.DefaultDenYmd;
            m_Target.HTU_STATE = m_HtuNew.HTU_STATE;
            // Each row is marked for insertion. The row is read, changed and written back so the
            // change sticks even when the element is a value type.
            for (int i = 0; i < m_HtuNew.Bd.Count; i++)
            {
                var b = m_HtuNew.Bd[i];
                b.KousinSiji = CLS_D21_Htu.enmKouSiji.Add;
                m_HtuNew.Bd[i] = b;
            }
            return 0;
        }

        /// <summary>
        /// 複写: 読んだ伝票 (m_HtuNew) を新規の伝票にする。仕入先を変えたときは仕入先の項目と伝区を置き換え、
        /// 担当者は複写の指定 (ログオン担当者) にする。
        /// </summary>
        private int MakeCopyData(ref Control PO_Ctl, ref string PO_ErrMsg)
        {
            // Filled before anything else, because later steps here read New_SIRSK_CD and
            // New_TAN_CD from it.
            MDL_D06_001.g_CopySetting.Old_SIRSK_CD = m_HtuNew.SIRSK_CD.Trim();
            // A blank supplier box keeps the source slip's supplier.
            MDL_D06_001.g_CopySetting.New_SIRSK_CD = txtSirskCd.Text.Trim() == "" ? m_HtuNew.SIRSK_CD.Trim() : txtSirskCd.Text.Trim();
            MDL_D06_001.g_CopySetting.New_TAN_CD = FK01.gstrInpMan;
            MDL_D06_001.g_CopySetting.New_DEN_YMD = m_KjnDate.DefaultDenYmd;

            // A copy has no prior version, so the old image is emptied and the number and keys are
            // reset.
            m_HtuOld.Initialize();
            m_HtuNew.HDATA_NO = 0;
            m_HtuNew.HTU_NO = "";
            m_HtuNew.CNTER = -1;
            m_HtuNew.DEN_YMD = MDL_D06_001.g_CopySetting.New_DEN_YMD;
            // The yyyy/MM/dd strings are fixed width, so an ordinal compare orders them by date. A
            // delivery date earlier than the new order date is raised to it, and a later one is
            // kept.
            if (string.CompareOrdinal(m_HtuNew.NOUKI_YMD, m_HtuNew.DEN_YMD) < 0) m_HtuNew.NOUKI_YMD = m_HtuNew.DEN_YMD;
            m_HtuNew.APPROVAL_FL = FKDef.genmApprovalFl.Request;
            m_HtuNew.APPROVER_CD = "";
            m_HtuNew.APPROVAL_YMD = "";
            m_HtuNew.JDATA_NO = 0;
            m_HtuNew.JYU_NO = "";
            m_HtuNew.PDATA_NO = 0;
            m_HtuNew.PDEN_NO = 0;
            m_Target.HDATA_NO = 0;
            m_Target.JDATA_NO = 0;
            m_Target.PDATA_NO = 0;

            // 消費税行と受注・生産とのつながりは引き継がない
            var bd = new List<CLS_D21_Htu.gtypHtuBd>();
            foreach (var src in m_HtuNew.Bd)
            {
                // Rows at or after gunyTAX_LAST_LINE_NO are the ones dropped.
                if (src.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO) continue;
                // Each kept row loses its keys, receipt counts and order or production links, and
                // is marked for insertion.
                var b = src;
                b.HMEI_SEQ = 0;
                b.CNTER = -1;
                b.NYUUKA_FL = FKDef.genmNyuukaFl.Mi;
                b.NYUUKA_SUR = 0;
                b.NYUUKA_JUR = 0;
                b.JDATA_NO = 0;
                b.JYU_NO = "";
                b.JMEI_SEQ = 0;
                b.JLINE_NO = 0;
                b.PDATA_NO = 0;
                b.PMEI_SEQ = 0;
                b.RelaySirMeiCnt = 0;
                b.KousinSiji = CLS_D21_Htu.enmKouSiji.Add;
                bd.Add(b);
            }
            m_HtuNew.Bd = bd;

            // A different supplier replaces the supplier fields and may change the payment type
            // and the 伝区 codes.
            if (MDL_D06_001.g_CopySetting.New_SIRSK_CD != MDL_D06_001.g_CopySetting.Old_SIRSK_CD)
            {
                int r = GetSirskStruct(MDL_D06_001.g_CopySetting.New_SIRSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn);
                if (r != 0)
                {
                    PO_Ctl = txtSirskCd;
                    if (r == (int)Com01Def.Com01Err.Inv) PO_ErrMsg = "入力された仕入先コードは存在しません。";
                    return -1;
                }
                if (ReplaceHdFields_ForSirskChanging(ref PO_ErrMsg) != 0)
                {
                    // The staff default message is used only when the helper returned none.
                    if (PO_ErrMsg == "") PO_ErrMsg = "担当者コード「" + MDL_D06_001.g_CopySetting.New_TAN_CD + "」は担当者マスタに存在しません。";
                    return -1;
                }
                SetFK08SirTnkArg();
                // Example: a new supplier with type None gives Kake. If the slip was Cash, the
                // type changes and the rows' 伝区 codes are replaced to match.
                var genkake = m_Sirsk.GENKAKE_FL == FKDef.genmGenKakeFl.None ? FKDef.genmGenKakeFl.Kake : m_Sirsk.GENKAKE_FL;
                if (genkake != m_Target.GENKAKE_FL)
                {
                    m_Target.GENKAKE_FL = genkake;
                    m_HtuNew.GENKAKE_FL = genkake;
                    if (ReplaceDenku_ForGenkakeFlChanging(ref PO_ErrMsg) != 0) return -1;
                }
            }
            else
            {
                // With the same supplier, only the staff member is replaced.
                m_HtuNew.TAN_CD = MDL_D06_001.g_CopySetting.New_TAN_CD;
                if (FK02.FK02_Search_Tanto(m_HtuNew.TAN_CD) == 0)
                {
                    m_Tanto = FK02.gusrFK02_Tanto;
                    m_HtuNew.TAN_RM = m_Tanto.TAN_RM;
                    m_HtuNew.BUKA_CD = m_Tanto.BUKA_CD;
                    m_HtuNew.JIGYOU_CD = m_Tanto.JIGYOU_CD;
                    m_HtuNew.JIGYOU_RM = m_Tanto.JIGYOU_RM;
                }
            }

            // 金額と消費税を複写先の仕入先で計算し直す
            ClearTotalByZeirit();
            if (PullOutTaxInfoFromBdList(ref PO_ErrMsg) != 0) return -1;
            // Any result other than Nml ends the copy, and the message comes from the call.
            if (FK01.FK01_GetSaiban_JyuHtu(false, "0", true, true, m_KjnDate.DefaultDenYmd, ref m_Saiban.SAIBANHOU, ref m_Saiban.DATA_NO, ref m_Saiban.DEN_NO, ref PO_ErrMsg, ref m_Saiban.MIN_NO, ref m_Saiban.MAX_NO) != (int)Com01Def.Com01Err.Nml) return -1;
            // Automatic numbering shows the next number, while input numbering leaves the box
            // blank for the user. Modified is cleared so this fill does not count as an edit.
            if (m_Saiban.SAIBANHOU != FKDef.genmSaibanHou.Nyuryoku)
            {
                txtHtuNo.Text = m_Saiban.DEN_NO.ToString();
            }
            else
            {
                txtHtuNo.Text = "";
            }
            txtHtuNo.Modified = false;
            return 0;
        }

        /// <summary>更新前のチェック (発注日、納入期日、担当者、明細)</summary>
        private int ErrCheck_Kousin(ref Control PO_Ctl, ref string PO_ErrMsg)
        {
            // The first failing check wins. It sets the control or opens the cell editor, then
            // returns -1.
            if (!txtDenYmd.Value.HasValue)
            {
                PO_Ctl = txtDenYmd;
                PO_ErrMsg = "発注日を入力して下さい。";
                return -1;
            }
            if (!txtNoukiYmd.Value.HasValue)
            {
                PO_Ctl = txtNoukiYmd;
                PO_ErrMsg = "納入期日を入力して下さい。";
                return -1;
            }
            // Dates are compared without time. A delivery date even one day before the order date
            // is rejected, and the same day passes.
            if (txtNoukiYmd.Value.Value.Date < txtDenYmd.Value.Value.Date)
            {
                PO_Ctl = txtNoukiYmd;
                PO_ErrMsg = "納入期日には、発注日以降の日付を入力して下さい。";
                return -1;
            }
            // Only a new slip, copies included, under input numbering needs the typed number.
            if (m_Mode == MyMode.Add_2 && m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku && txtHtuNo.Text.Trim() == "")
            {
                PO_Ctl = txtHtuNo;
                PO_ErrMsg = "発注Noを入力して下さい。";
                return -1;
            }
            // The staff code must be present and must exist in the staff master.
            if (txtTanCd.Text.Trim() == "" || FK02.FK02_Search_Tanto(txtTanCd.Text.Trim()) != 0)
            {
                PO_Ctl = txtTanCd;
                PO_ErrMsg = txtTanCd.Text.Trim() == "" ? "担当者を入力して下さい。" : "入力された担当者コードは存在しません。";
                return -1;
            }
            int lineCnt = 0;
            for (int r = 0; r < DataRowCount(); r++)
            {
                // Rows flagged deleted are skipped, and so are rows whose 伝区, 商品コード and 品名1 are
                // all blank.
                if (CellBool(r, TBL_IDX.DEL_FL)) continue;
                string denku = CellStr(r, TBL_IDX.DENKU_CD);
                if (denku == "" && CellStr(r, TBL_IDX.HIN_CD) == "" && CellStr(r, TBL_IDX.HIN_NM1) == "") continue;
                // Messages count rows from 1, and the editor opens on the failing cell with its
                // text selected.
                if (FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, denku) < 0)
                {
                    PO_ErrMsg = (r + 1) + "行目の伝区が正しくありません。";
                    ShowEditor(r, m_SpdInfo.Fld[(int)TBL_IDX.DENKU_CD].Retu, true, isEditorValueSelectAll: true);
                    return -1;
                }
                // Codes 090 and 091 need no product code, and every other 伝区 does.
                if (denku != "090" && denku != "091" && CellStr(r, TBL_IDX.HIN_CD) == "")
                {
                    PO_ErrMsg = (r + 1) + "行目の商品コードを入力して下さい。";
                    ShowEditor(r, m_SpdInfo.Fld[(int)TBL_IDX.HIN_CD].Retu, true, isEditorValueSelectAll: true);
                    return -1;
                }
                lineCnt++;
            }
            // At least one counted row is required. An all-blank grid fails here with focus on the
            // grid.
            if (lineCnt == 0)
            {
                PO_ErrMsg = "明細を入力して下さい。";
                PO_Ctl = spd1;
                return -1;
            }
            return 0;
        }

        // 仕入先コード: 仕入先名、税処理区分を出す
        private void txtSirskCd_Validated(object sender, EventArgs e)
        {
            // Runs only in Add_1 and only after a user edit. The names are cleared first, so an
            // unknown code leaves them blank.
            if (m_Mode != MyMode.Add_1 || !txtSirskCd.Modified) return;
            txtSirskNm1.Text = "";
            txtSirskNm2.Text = "";
            if (txtSirskCd.Text.Trim() == "") return;
            if (GetSirskStruct(txtSirskCd.Text.Trim(), "", MstDef.defFindSiyoKbn.SiyoOn) == 0)
            {
                txtSirskNm1.Text = m_Sirsk.NM1.Trim();
                txtSirskNm2.Text = m_Sirsk.NM2.Trim();
                // The combo is set as well, and its handler writes the same value into m_Target.
                m_Target.TAX_PROC_FL = m_Sirsk.TAX_PROC_FL;
                SetSelectedIndex_CboTaxProcFl(m_Sirsk.TAX_PROC_FL);
            }
        }

        // 仕入先コードで F4: 仕入先の検索画面
        private void txtSirskCd_KeyDown(object sender, KeyEventArgs e)
        {
            // F4 works only while the field is enabled, that is in Add_1 and Copy_1.
            if (e.KeyCode != Keys.F4 || e.Modifiers != Keys.None || !txtSirskCd.Enabled) return;
            e.Handled = true;
            if (FK02.FK02_Search_Sirsk(txtSirskCd.Text.Trim(), true, FK02.FK02Siyokbn.SiyoOn) == 0)
            {
                txtSirskCd.Text = FK02.gusrFK02_Sirsk.SIRSK_CD.Trim();
                // Modified is set so that the direct call to the validation handler does not
                // return early.
                txtSirskCd.Modified = true;
                txtSirskCd_Validated(txtSirskCd, EventArgs.Empty);
            }
        }

        // 発注No・受注No・生産Noで F4: 一覧から選ぶ
        private void txtKeyNo_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode != Keys.F4 || e.Modifiers != Keys.None) return;
            e.Handled = true;
            string msg = "";
            int sel = 0;
            // In Add_1 the order number is new, so F4 offers no list for it there.
            if (sender == txtHtuNo && txtHtuNo.Enabled && m_Mode != MyMode.Add_1)
            {
                var lst = new List<CLS_D21_Htu.gtypHtuHd>();
                m_clsHtu.m_Joken.Initialize();
                // The list is sorted with the newest data number first.
                m_clsHtu.m_Joken.OrderBy = "HH.HDATA_NO DESC";
                if (m_clsHtu.GetDenpyoLst(ref lst, ref msg, true) == 0 && ShowSansyoForHtuNo(lst, ref sel) == 0)
                {
                    // sel is the index the user picked in the list.
                    txtHtuNo.Text = lst[sel].HTU_NO.Trim();
                }
            }
            else if (sender == txtJyuNo && txtJyuNo.Enabled)
            {
                var lst = new List<CLS_D06_Jyu.gtypJyuHd>();
                m_clsJyu.m_Joken.Initialize();
                if (m_clsJyu.GetDenpyoLst(ref lst, ref msg, true) == 0 && ShowSansyoForJyuNo(lst, ref sel) == 0)
                {
                    txtJyuNo.Text = lst[sel].JYU_NO.Trim();
                }
            }
            else if (sender == txtPrdNo && txtPrdNo.Enabled)
            {
                var lst = new List<CLS_D61_Prd.gtypPrdHd>();
                m_clsPrd.m_Joken.Initialize();
                if (m_clsPrd.GetDenpyoLst(ref lst, ref msg, true) == 0 && ShowSansyoForPrdNo(lst, ref sel) == 0)
                {
                    txtPrdNo.Text = lst[sel].DEN_NO.ToString();
                }
            }
            if (msg != "")
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        // 担当者コード: 担当者名を出す
        private void txtTanCd_Validated(object sender, EventArgs e)
        {
            // Runs only after a user edit. The name label is cleared, then filled if the code is
            // found.
            if (!txtTanCd.Modified) return;
            lblTanNm.Text = "";
            if (txtTanCd.Text.Trim() != "" && FK02.FK02_Search_Tanto(txtTanCd.Text.Trim()) == 0)
            {
                m_Tanto = FK02.gusrFK02_Tanto;
                lblTanNm.Text = m_Tanto.TAN_RM;
            }
        }

        // 発注日: 税率・レートの基準日付を変える
        private void txtDenYmd_Validated(object sender, EventArgs e)
        {
            if (!txtDenYmd.Value.HasValue) return;
            // Only the reference dates change. The rate on screen is not looked up again here.
            ResetKjnDate(txtDenYmd.Value.Value.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture));
        }

        private void cboTaxProcFl_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Guards against no selection and against an item without a Tag.
            if (cboTaxProcFl.SelectedIndex >= 0 && cboTaxProcFl.SelectedItem.Tag != null)
            {
                m_Target.TAX_PROC_FL = (FKDef.genmTaxProcFl)Convert.ToInt32(cboTaxProcFl.SelectedItem.Tag);
            }
        }

        // 通貨: そのレートを出す
        private void cboTuka_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The index is checked against the list so that it can be used to read m_TukaLst.
            if (cboTuka.SelectedIndex < 0 || cboTuka.SelectedIndex >= m_TukaLst.Count) return;
            txtRate.Value = MDL_FK25.FK25_GetRate(m_TukaLst[cboTuka.SelectedIndex].TUKA_CD, m_KjnDate.RateKjnYmd);
        }

        // 現掛区分: 変えると明細の伝区を対応するものに置き換える
        private void radGenkakeFl_CheckedChanged(object sender, EventArgs e)
        {
            // CheckedChanged also fires for the button being cleared, and only the newly checked
            // one continues.
            if (!((RadioButton)sender).Checked) return;
            // Only the data modes react, so ShowHd's radio changes in other modes have no effect.
            if (m_Mode != MyMode.Add_2 && m_Mode != MyMode.Edit_2) return;
            var fl = GetRadGenkakeFl();
            // ShowHd sets m_Target.GENKAKE_FL before the radios, so showing a slip ends here and
            // replaces nothing.
            if (fl == m_Target.GENKAKE_FL) return;
            string msg = "";
            CellUpdateFromEditor(null);
            m_Target.GENKAKE_FL = fl;
            // The grid is read into m_HtuNew before the 伝区 codes are replaced, then shown again.
            if (ReadSpdToList(ref msg) == 0 && ReplaceDenku_ForGenkakeFlChanging(ref msg) == 0)
            {
                ShowBd(m_HtuNew.Bd);
            }
            if (msg != "")
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        // 受注原価を反映: 受注から作った明細の単価を受注の原単価にし、金額を計算し直す
        private void btnJyuGenka_Click(object sender, EventArgs e)
        {
            string msg = "";
            try
            {
                CellUpdateFromEditor(null);
                for (int r = 0; r < DataRowCount(); r++)
                {
                    var b = RowBd(r);
                    // Only rows linked to a received-order row, where both keys are nonzero, are
                    // changed.
                    if (b.JDATA_NO == 0 || b.JMEI_SEQ == 0) continue;
                    string denku = CellStr(r, TBL_IDX.DENKU_CD);
                    // Only 伝区 010, 020 and 030 take the order's unit cost.
                    if (denku != "010" && denku != "020" && denku != "030") continue;
                    decimal gentnk = 0m;
                    int ret = GetJyuGentanka(b.JDATA_NO, b.JMEI_SEQ, ref gentnk, ref msg);
                    // A negative result stops the loop. A positive one skips just that row.
                    if (ret < 0) return;
                    if (ret != 0) continue;
                    SetCellDec(r, TBL_IDX.TANKA, gentnk);
                    // Sets the unit price, then recalculates the amount as if the price had been
                    // typed.
                    SpdInput_On_Kin(r, TBL_IDX.TANKA);
                }
                // Totals are refreshed once after all rows are done.
                RefreshTotal(-1);
            }
            finally
            {
                if (msg != "")
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>仕入の課税区分の一覧 (使用中の課税区分すべて: 受注・他伝票から作る明細の Q2/Q3/Q9 と商品マスタの仕入課税区分)</summary>
        private int SetKazeiSirLst(ref string PO_ErrMsg)
        {
            var ds = new System.Data.DataSet();
            // The company code is passed as a parameter, and only classes with a nonzero SIYO_KBN
            // are read.
            var ret = FK01.gcnnMain.ExecuteAdapter("SELECT KAZEI, KAZEI_RM, ZEIBUN, SIYO_KBN FROM M01_KAZEI_HD WHERE KAISYA_CD = @P1 AND SIYO_KBN <> 0 ORDER BY KAZEI",
                                                   ref ds, "", FK01.gstrKaiCd);
            if (ret < 0)
            {
                PO_ErrMsg = "課税区分マスタの読み込みに失敗しました。";
                return -1;
            }
            var lst = new List<FK07.gtypFK07Kazei>();
            // Only an Ok result fills the list. Any other non-negative result leaves it empty with
            // success.
            if (ret == Com01Def.Com01Err.Ok)
            {
                foreach (System.Data.DataRow r in ds.Tables[0].Rows)
                {
                    lst.Add(new FK07.gtypFK07Kazei { KAZEI = Convert.ToString(r["KAZEI"]).Trim(), KAZEI_RM = Convert.ToString(r["KAZEI_RM"]).Trim(),
                                                     ZEIBUN = Convert.ToInt32(r["ZEIBUN"]), SIYO_KBN = Convert.ToInt32(r["SIYO_KBN"]) });
                }
            }
            m_KazeiSir = lst.ToArray();
            return 0;
        }

        /// <summary>発注Noから発注データNoを引く (0:あり 15:なし 負:エラー)</summary>
        private int FindHDataNo(string PI_HtuNo, ref int PO_HDataNo, ref string PO_ErrMsg)
        {
            var lst = new List<CLS_D21_Htu.gtypHtuHd>();
            m_clsHtu.m_Joken.Initialize();
            // A from-to range with the same value gives an exact match. On 0 the first match gives
            // the data number, and PO_HDataNo is untouched otherwise.
            m_clsHtu.m_Joken.HtuNo_Fr = PI_HtuNo.Trim();
            m_clsHtu.m_Joken.HtuNo_To = PI_HtuNo.Trim();
            int ret = m_clsHtu.GetDenpyoLst(ref lst, ref PO_ErrMsg, true);
            if (ret == 0) PO_HDataNo = lst[0].HDATA_NO;
            return ret;
        }

        // 基本情報をクリアする
        private void ClearHd()
        {
            foreach (var t in new[] { txtGotantou, txtChokusoCd, txtChokusoNm1, txtChokusoNm2, txtPostNo, txtAdr1, txtAdr2, txtAdr3, txtAdr4,
                                      txtTelNo, txtFaxNo, txtTikuCd, txtKenmei, txtTekiCd, txtTekiNm1, txtTekiNm2, txtTanCd })
            {
                t.Text = "";
                // Clearing Modified keeps the Validated handlers from treating the blank text as a
                // user edit.
                t.Modified = false;
            }
            lblTanNm.Text = "";
            txtDenYmd.Value = null;
            txtNoukiYmd.Value = null;
            radHtuState_Hattyu.Checked = true;
            cboApprove.SelectedIndex = -1;
            txtZeiSum.Value = 0m;
            lblKinSum.Text = "";
            lblGokei.Text = "";
        }

        // 伝票ヘッダを画面に出す
        private void ShowHd(ref CLS_D21_Htu.gtypHtuHd PI_Hd)
        {
            // A blank number leaves the box as it is, so the number already shown for a new or
            // copied slip stays.
            if (PI_Hd.HTU_NO.Trim() != "")
            {
                txtHtuNo.Text = PI_Hd.HTU_NO.Trim();
                txtHtuNo.Modified = false;
            }
            txtJyuNo.Text = (PI_Hd.JYU_NO ?? "").Trim();
            txtPrdNo.Text = PI_Hd.PDEN_NO == 0 ? "" : PI_Hd.PDEN_NO.ToString();
            txtSirskCd.Text = (PI_Hd.SIRSK_CD ?? "").Trim();
            txtSirskNm1.Text = PI_Hd.SIRSK_NM1;
            txtSirskNm2.Text = PI_Hd.SIRSK_NM2;
            // These key fields now show loaded values, not user edits, so their Modified flags are
            // cleared.
            foreach (Control t in new Control[] { txtHtuNo, txtJyuNo, txtPrdNo, txtSirskCd })
            {
                ((Ctl_GcColorText)t).Modified = false;
            }
            SetSelectedIndex_CboTaxProcFl(PI_Hd.TAX_PROC_FL);
            // m_Target is updated before the radios change, which keeps
            // radGenkakeFl_CheckedChanged from replacing any 伝区.
            m_Target.TAX_PROC_FL = PI_Hd.TAX_PROC_FL;
            m_Target.GENKAKE_FL = PI_Hd.GENKAKE_FL;
            SetRadGenkakeFl(PI_Hd.GENKAKE_FL);
            txtDenYmd.Value = ToDate(PI_Hd.DEN_YMD);
            txtNoukiYmd.Value = ToDate(PI_Hd.NOUKI_YMD);
            radHtuState_Mit.Checked = PI_Hd.HTU_STATE == FKDef.genmHtuState.Pooling;
            radHtuState_Sicyu.Checked = PI_Hd.HTU_STATE == FKDef.genmHtuState.Sicyu;
            radHtuState_Hattyu.Checked = PI_Hd.HTU_STATE == FKDef.genmHtuState.Hattyu;
            // Back shows item 1, EndApprove item 2, and every other value item 0.
            cboApprove.SelectedIndex = PI_Hd.APPROVAL_FL == FKDef.genmApprovalFl.Back ? 1 : PI_Hd.APPROVAL_FL == FKDef.genmApprovalFl.EndApprove ? 2 : 0;
            txtTanCd.Text = PI_Hd.TAN_CD;
            lblTanNm.Text = PI_Hd.TAN_RM;
            txtGotantou.Text = PI_Hd.GOTANTOU;
            txtChokusoNm1.Text = PI_Hd.CHOKUSO_NM1;
            txtChokusoNm2.Text = PI_Hd.CHOKUSO_NM2;
            txtPostNo.Text = PI_Hd.POST_NO;
            txtAdr1.Text = PI_Hd.ADR1;
            txtAdr2.Text = PI_Hd.ADR2;
            txtAdr3.Text = PI_Hd.ADR3;
            txtAdr4.Text = PI_Hd.ADR4;
            txtTelNo.Text = PI_Hd.TELNO;
            txtFaxNo.Text = PI_Hd.FAXNO;
            txtTikuCd.Text = PI_Hd.TIKU_CD;
            txtKenmei.Text = PI_Hd.KENMEI;
            txtTekiCd.Text = PI_Hd.TEKI_CD;
            txtTekiNm1.Text = PI_Hd.TEKI_NM1;
            txtTekiNm2.Text = PI_Hd.TEKI_NM2;
            int tukaIdx = MDL_FK25.FK25_GetTukaIdx(ref m_TukaLst, PI_Hd.TUKA_CD);
            // An unknown currency falls back to yen. Changing the index runs the rate lookup, and
            // the next line then overwrites it with the slip's own rate.
            cboTuka.SelectedIndex = tukaIdx >= 0 ? tukaIdx : m_nTukaIdx_Jpy;
            txtRate.Value = PI_Hd.RATE;
        }

        // 画面の基本情報を伝票ヘッダに入れる
        private void GetHdFromScreen(ref CLS_D21_Htu.gtypHtuHd PO_Hd)
        {
            PO_Hd.KAISYA_CD = FK01.gstrKaiCd;
            PO_Hd.SIRSK_NM1 = txtSirskNm1.Text;
            PO_Hd.SIRSK_NM2 = txtSirskNm2.Text;
            PO_Hd.DEN_YMD = FmtYmd(txtDenYmd.Value);
            PO_Hd.NOUKI_YMD = FmtYmd(txtNoukiYmd.Value);
            PO_Hd.HTU_STATE = radHtuState_Mit.Checked ? FKDef.genmHtuState.Pooling : radHtuState_Sicyu.Checked ? FKDef.genmHtuState.Sicyu : FKDef.genmHtuState.Hattyu;
            PO_Hd.GENKAKE_FL = GetRadGenkakeFl();
            // Tax processing comes from m_Target because the combo is disabled once the key is
            // confirmed.
            PO_Hd.TAX_PROC_FL = m_Target.TAX_PROC_FL;
            PO_Hd.TAN_CD = txtTanCd.Text.Trim();
            // If the code is not found, the previous name, section and business values stay,
            // although ErrCheck_Kousin has already checked it.
            if (FK02.FK02_Search_Tanto(PO_Hd.TAN_CD) == 0)
            {
                m_Tanto = FK02.gusrFK02_Tanto;
                PO_Hd.TAN_RM = m_Tanto.TAN_RM;
                PO_Hd.BUKA_CD = m_Tanto.BUKA_CD;
                PO_Hd.JIGYOU_CD = m_Tanto.JIGYOU_CD;
            }
            PO_Hd.GOTANTOU = txtGotantou.Text;
            PO_Hd.CHOKUSO_NM1 = txtChokusoNm1.Text;
            PO_Hd.CHOKUSO_NM2 = txtChokusoNm2.Text;
            PO_Hd.POST_NO = txtPostNo.Text;
            PO_Hd.ADR1 = txtAdr1.Text;
            PO_Hd.ADR2 = txtAdr2.Text;
            PO_Hd.ADR3 = txtAdr3.Text;
            PO_Hd.ADR4 = txtAdr4.Text;
            PO_Hd.TELNO = txtTelNo.Text;
            PO_Hd.FAXNO = txtFaxNo.Text;
            PO_Hd.TIKU_CD = txtTikuCd.Text.Trim();
            PO_Hd.KENMEI = txtKenmei.Text;
            PO_Hd.TEKI_CD = txtTekiCd.Text.Trim();
            PO_Hd.TEKI_NM1 = txtTekiNm1.Text;
            PO_Hd.TEKI_NM2 = txtTekiNm2.Text;
            // The currency is taken only for a valid index, and an empty rate box gives 0.
            if (cboTuka.SelectedIndex >= 0 && cboTuka.SelectedIndex < m_TukaLst.Count) PO_Hd.TUKA_CD = m_TukaLst[cboTuka.SelectedIndex].TUKA_CD;
            PO_Hd.RATE = txtRate.Value ?? 0m;
        }

        /// <summary>伝票日付から消費税率・為替レート・在庫の基準日付を決める (伝票日付が空ならシステム日付)</summary>
        private void ResetKjnDate(string PI_DenYmd)
        {
            string ymd = (PI_DenYmd ?? "").Trim();
            // Example: an empty or null date uses the start-up date, so the tax, rate and stock
            // dates all become it.
            if (ymd == "") ymd = m_KjnDate.StartUpSysYmd;
            m_KjnDate.TaxKjnYmd = ymd;
            m_KjnDate.RateKjnYmd = ymd;
            m_KjnDate.ZaikoKjnYmd = ymd;
        }

        /// <summary>税処理区分のコンボを選ぶ (並びはコンストラクタの AddList の順、その他は不課税)</summary>
        private void SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl PI_TaxProcFl)
        {
            // Example: DenUti matches its own entry by Tag. A value with no entry selects the last
            // item, 不課税.
            for (int i = 0; i < cboTaxProcFl.Items.Count; i++)
            {
                if (Convert.ToInt32(cboTaxProcFl.Items[i].Tag) == (int)PI_TaxProcFl)
                {
                    cboTaxProcFl.SelectedIndex = i;
                    return;
                }
            }
            cboTaxProcFl.SelectedIndex = cboTaxProcFl.Items.Count - 1;
        }

        // 単価計算の引数 (仕入先の単価種類・掛率・端数、税込か)
        private void SetFK08SirTnkArg()
        {
            m_FK08SirTnkArg.Initialize();
            m_FK08SirTnkArg.SIRSK_CD = m_Sirsk.CD.Trim();
            m_FK08SirTnkArg.TKA_SYURUI = (FKDef.genmSirskTkaSyurui)m_Sirsk.TKA_SYURUI;
            m_FK08SirTnkArg.TKA_KAKE_RATE = (int)m_Sirsk.TKA_KAKE_RATE;
            // Only DenUti gives Komi, and every other tax processing gives Nuki.
            m_FK08SirTnkArg.ZeiType = m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti ? FK08.FK08ZeiType.Komi : FK08.FK08ZeiType.Nuki;
            m_FK08SirTnkArg.TAX_HSU_FL = (FKDef.genmTaxHsuFl)m_Sirsk.TAX_HSU_FL;
            m_FK08SirTnkArg.KNG_HSU_FL = (FKDef.genmKngHsuFl)m_Sirsk.KNG_HSU_FL;
            m_FK08SirTnkArg.SIRHIN_TANKA_KBN = FK01.gunySIRHIN_TANKA_KBN;
        }

        private void SetRadGenkakeFl(FKDef.genmGenKakeFl PI_Fl)
        {
            radGenkakeFl_Cash.Checked = PI_Fl == FKDef.genmGenKakeFl.Cash;
            radGenkakeFl_Mae.Checked = PI_Fl == FKDef.genmGenKakeFl.Mae;
            // Kake, None and any other value all check the Kake button.
            radGenkakeFl_Kake.Checked = PI_Fl != FKDef.genmGenKakeFl.Cash && PI_Fl != FKDef.genmGenKakeFl.Mae;
        }

        // 現掛区分のボタンで選んだ区分
        private FKDef.genmGenKakeFl GetRadGenkakeFl()
        {
            if (radGenkakeFl_Cash.Checked) return FKDef.genmGenKakeFl.Cash;
            if (radGenkakeFl_Mae.Checked) return FKDef.genmGenKakeFl.Mae;
            return FKDef.genmGenKakeFl.Kake;
        }

        /// <summary>
        /// Sets all six permits together, so callers can then open single flags again.
        /// </summary>
        private void SetGamenKyoka(bool PI_Value)
        {
            m_GamenKyoka.EditValue = PI_Value;
            m_GamenKyoka.RowAdd = PI_Value;
            m_GamenKyoka.RowIns = PI_Value;
            m_GamenKyoka.RowDel = PI_Value;
            m_GamenKyoka.RowMov = PI_Value;
            m_GamenKyoka.DbKousin = PI_Value;
        }

        private static DateTime? ToDate(string PI_Ymd)
        {
            DateTime d = Com06.Com06_ToDate(PI_Ymd, Com06.DATESTR_TYPE.SLASH_YMD);
            // DateTime.MinValue is the result treated as unparsable, and it comes back as null.
            return d == DateTime.MinValue ? (DateTime?)null : d;
        }

        private static string FmtYmd(DateTime? PI_Date)
        {
            // The invariant culture keeps '/' as the separator whatever the user's culture.
            return PI_Date.HasValue ? PI_Date.Value.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture) : "";
        }

        private void FocusAndShow(Control PI_Ctl, string PI_Msg)
        {
            try
            {
                // Focuses the given control if it is enabled. Otherwise focus goes through Com09
                // starting from pnlKey, and any focus error is ignored.
                if (PI_Ctl != null && PI_Ctl.Enabled)
                {
                    PI_Ctl.Focus();
                }
                else
                {
                    Com09.SetFocusToNextControl(this, pnlKey, true, true, true);
                }
            }
            catch (Exception)
            {
            }
            // The message is shown after focus has moved.
            if (PI_Msg != "")
            {
                MessageBox.Show(PI_Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        private static string ErrText(Exception ex)
        {
            // Frame 0 is ErrText itself, so frame 1 names the method that caught the exception.
            var sf = new StackTrace().GetFrame(1);
            return ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
        }

        // 項目に入ったら説明を出す
        private void AddEnterHandler(Control PI_Parent)
        {
            foreach (Control c in PI_Parent.Controls)
            {
                // Nested panels are searched, except the approval, order-state and payment-type
                // panels, which get the handler themselves. Labels never get it.
                if (c is Panel && c.Name != pnlApprove.Name && c.Name != pnlHtuState.Name && c.Name != pnlGenkakeFl.Name)
                {
                    AddEnterHandler(c);
                }
                else if (!(c is Label))
                {
                    c.Enter += Ctl_Enter;
                }
            }
        }

        private void Ctl_Enter(object sender, EventArgs e)
        {
            // The control's Name is the key passed to ShowSetumei.
            ShowSetumei(((Control)sender).Name);
        }

        #endregion
    }
}
