/*
 * Runs the purchase slip screen as a state machine over MyMode. The _1 modes take a key, and the
 * _2 modes show a slip that was loaded or built. The constructor reads permissions and opens the
 * data classes. Load picks the starting mode from the launch arguments, or else from the
 * permissions. F5 in a key mode resolves the key into m_Target and fills m_SirNew. F5 in a shown
 * mode passes m_SirNew to SubKousin, which inserts, updates or deletes it and then returns to key
 * entry. SubChangeMode sets m_Mode together with which fields and buttons are usable, and ClearKey
 * resets the shared working state.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
    // 仕入入力: 画面の状態 (モード・権限)、キー部の確定、伝票の登録・修正・削除
    public partial class FRM_D31_001
    {
        /// <summary>
        /// Used as the caption of every message box this screen shows.
        /// </summary>
        private const string C_GAMEN_NAME = "仕入入力";
        // 伝票分類 (採番): 仕入
        private const string C_DEN_BNR = "1";

        /// <summary>
        /// In Non every key field and the F5 button are out of use, so nothing can be entered until
        /// F7, F8 or F9 is pressed.
        /// </summary>
        private enum MyMode
        {
            Non,
            Add_1,      // 新規: キー入力
            Add_2,      // 新規: 伝票確定後
            Edit_1,     // 修正: 伝票No入力
            Edit_2,     // 修正: 伝票表示中
            Delete_1,   // 削除: 伝票No入力
            Delete_2    // 削除: 伝票表示中
        }

        /// <summary>処理対象の伝票のキーと、画面で選んだ区分</summary>
        private struct typTarget
        {
            public int DATA_NO;
            /// <summary>
            /// HDATA_NO and JDATA_NO are both zero when the slip is not built from an order or a
            /// receipt order; SubModeAdd_2 tests exactly that.
            /// </summary>
            public int HDATA_NO;
            public int JDATA_NO;
            public FKDef.genmGenKakeFl GENKAKE_FL;
            public FKDef.genmTaxProcFl TAX_PROC_FL;
            public string MEMO;
            public string SHIP_VIA;

            /// <summary>
            /// These defaults are what the combo and radio buttons show right after SubModeAdd_1,
            /// because ClearKey calls this before they are set.
            /// </summary>
            public void Initialize()
            {
                DATA_NO = 0;
                HDATA_NO = 0;
                JDATA_NO = 0;
                GENKAKE_FL = FKDef.genmGenKakeFl.Kake;
                TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto;
                MEMO = "";
                SHIP_VIA = "";
            }
        }

        /// <summary>画面で許す操作 (初めはすべて可、チェックで外す)</summary>
        private struct typGamenKyoka
        {
            /// <summary>
            /// Of these flags, EditValue gates the cash/credit panel, and DbKousin gates F5 in the
            /// shown modes and the write in SubKousin.
            /// </summary>
            public bool EditValue;
            public bool RowAdd;
            public bool RowIns;
            public bool RowDel;
            public bool RowMov;
            public bool DbKousin;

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
            /// Syokai alone still allows Edit mode, but lblMode then reads 照会 and SubModeEdit_2
            /// turns every permission flag off.
            /// </summary>
            public bool Syokai;
            public bool Add;
            public bool Edit;
            public bool Delete;
        }

        /// <summary>基準日付</summary>
        private struct typKjnDate
        {
            public string StartUpSysYmd;   // 起動時のシステム日付
            /// <summary>
            /// Set from the startup date in the constructor. Used for numbering and shown as the
            /// slip date in Add mode.
            /// </summary>
            public string DefaultDenYmd;   // 新規伝票の伝票日付
            public string TaxKjnYmd;       // 消費税率の基準日付
            public string RateKjnYmd;      // 為替レートの基準日付
        }

        /// <summary>仕入先・支払先 (仕入先マスタ) のうち、この画面が使う項目</summary>
        private struct typSirsk
        {
            public string CD;
            public string NM1;
            public string NM2;
            public string SIHSK_CD;
            public FKDef.genmGenKakeFl GENKAKE_FL;
            public FKDef.genmTaxProcFl TAX_PROC_FL;
            public FKDef.genmTaxHsuFl TAX_HSU_FL;
            public FKDef.genmKngHsuFl KNG_HSU_FL;
            public FKDef.genmSimeType SIME_TYPE;
            public int SIME_YMD1;
            public int SIME_YMD2;
            public int SIME_YMD3;
            public FKDef.genmSirskTkaSyurui TKA_SYURUI;
            public int TKA_KAKE_RATE;
            public MstDef.defSiyoKbn SIYO_KBN;
            public string SHA_SIM_YMD;
            public int CNTER;

            public void Initialize()
            {
                CD = ""; NM1 = ""; NM2 = ""; SIHSK_CD = "";
                GENKAKE_FL = FKDef.genmGenKakeFl.Kake;
                TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto;
                TAX_HSU_FL = FKDef.genmTaxHsuFl.Down;
                KNG_HSU_FL = FKDef.genmKngHsuFl.Down;
                SIME_TYPE = FKDef.genmSimeType.Tuki;
                SIME_YMD1 = 0; SIME_YMD2 = 0; SIME_YMD3 = 0;
                TKA_SYURUI = FKDef.genmSirskTkaSyurui.HyojunSir;
                TKA_KAKE_RATE = 0;
                SIYO_KBN = MstDef.defSiyoKbn.Off;
                SHA_SIM_YMD = "";
                CNTER = -1;
            }
        }

        /// <summary>
        /// SubModeEdit_1 reads the previous value to decide whether to keep the typed slip number.
        /// SubModeEdit_2 sets it to a key mode temporarily, so the order of these writes matters.
        /// </summary>
        private MyMode m_Mode = MyMode.Non;
        private typTarget m_Target;
        /// <summary>
        /// Filled by FK01_GetSaiban in SubModeAdd_1, SubModeEdit_1 and SubModeQuickEdit_2. With
        /// SAIBANHOU Nyuryoku the user types the slip number; otherwise DEN_NO is shown ready-made.
        /// </summary>
        private FK01.typSaiban m_Saiban;
        private typGamenKyoka m_GamenKyoka;
        private typKengen m_Kengen;
        private typKjnDate m_KjnDate;
        // 現掛区分を入力させない設定 (タブ遷移もしない)
        private bool m_IsSkip_GenkakeFl = false;

        /// <summary>
        /// m_SirNew holds the header plus its detail list Bd. That list is what the grid shows and
        /// what is passed by ref to the insert, update and delete calls.
        /// </summary>
        private CLS_D31_Sir.gtypSirHd m_SirNew;
        private CLS_D31_Sir.gtypSirHd m_SirOld;
        // 編集対象の伝票から外した消費税行 (更新時にそのまま戻す)
        private List<CLS_D31_Sir.gtypSirBd> m_TaxLineOldData = new List<CLS_D31_Sir.gtypSirBd>();
        /// <summary>
        /// m_Sirsk is read after GetSirskStruct returns 0 for the supplier code. ClearKey resets
        /// both this field and m_Sihsk.
        /// </summary>
        private typSirsk m_Sirsk;
        private typSirsk m_Sihsk;
        private FK08.gtypFK08SirTnkArg m_FK08SirTnkArg;

        private CLS_D31_Sir m_clsSir;
        private CLS_D21_Htu m_clsHtu;
        private CLS_D06_Jyu m_clsJyu;
        private CLS_D11_Uri m_clsUri;
        private CLS_M42_Sirsk m_clsSirsk;
        /// <summary>
        /// Starts empty and is filled by ref through FK07_SetDenkuLst in the constructor.
        /// </summary>
        private FK07.gtypFK07Denku[] m_DenkuSir = new FK07.gtypFK07Denku[0];

        /// <summary>
        /// On a negative return from FK07_SetDenkuLst, or on an exception, the handlers at the end
        /// are never attached. Any message is shown in the finally block, and DialogResult becomes
        /// Abort.
        /// </summary>
        public FRM_D31_001()
        {
            string msg = "";
            try
            {
                InitializeComponent();

                // Permissions are read once. Load may later clear Add, Edit and Delete for a
                // reference launch.
                m_Kengen.Syokai = FK01.FK01_Kengen_CanSyokai(-1);
                m_Kengen.Add = FK01.FK01_Kengen_CanAdd(-1);
                m_Kengen.Edit = FK01.FK01_Kengen_CanEdit(-1);
                m_Kengen.Delete = FK01.FK01_Kengen_CanDelete(-1);

                m_clsSir = new CLS_D31_Sir(ref FK01.gcnnMain);
                m_clsHtu = new CLS_D21_Htu(ref FK01.gcnnMain);
                m_clsJyu = new CLS_D06_Jyu(ref FK01.gcnnMain);
                m_clsUri = new CLS_D11_Uri(ref FK01.gcnnMain);
                m_clsSirsk = new CLS_M42_Sirsk(ref FK01.gcnnMain);

                // The default slip date comes from the connection's server time at startup, not
                // from the local clock.
                m_KjnDate.StartUpSysYmd = FK01.gcnnMain.GetSvrTime(true);
                m_KjnDate.DefaultDenYmd = m_KjnDate.StartUpSysYmd;
                ResetKjnDate(m_KjnDate.DefaultDenYmd, false, false, false);

                // 税処理区分 (並びは SetSelectedIndex_CboTaxProcFl と同じ)
                cboTaxProcFl.AddList("支払時外税", (int)FKDef.genmTaxProcFl.SeiqSoto);
                cboTaxProcFl.AddList("伝票毎外税", (int)FKDef.genmTaxProcFl.DenSoto);
                cboTaxProcFl.AddList("明細毎外税", (int)FKDef.genmTaxProcFl.DenMeisaiSoto);
                cboTaxProcFl.AddList("伝票毎内税", (int)FKDef.genmTaxProcFl.DenUti);
                cboTaxProcFl.AddList("不課税", (int)FKDef.genmTaxProcFl.Nasi);

                if (FK07.FK07_SetDenkuLst(C_DEN_BNR, ref m_DenkuSir, null, ref msg, 1, "", false) < 0)
                {
                    return;
                }

                Load += FRM_D31_001_Load;
                FormClosing += FRM_D31_001_FormClosing;
                txtSirskCd.Validated += txtSirskCd_Validated;
                cboTaxProcFl.SelectedIndexChanged += cboTaxProcFl_SelectedIndexChanged;
            }
            catch (Exception ex)
            {
                // Frame 0 is this constructor, so the message names it.
                var sf = new StackTrace().GetFrame(0);
                msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (msg != "")
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    DialogResult = DialogResult.Abort;
                }
            }
        }

        private void FRM_D31_001_Load(object sender, EventArgs e)
        {
            string msg = "";
            // A failed registration of the active program only warns; loading goes on.
            if (FK01.FK01_UpdateActivePG(FK01.gstrPgID, Handle, ref msg) < 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }

            // 承認確認などから「0 参照 データNo」で起動されたときは、その伝票を照会 (照会の権限だけのときと同じ、見るだけ。新規・削除もしない) で開く (伝票Noは読んだ伝票から出す)
            // 売上入力の同時仕入の修正から「即時修正 データNo」で起動されたときは、その伝票を修正で開く
            if (FK01.gstrAddParam.Length >= 4 && (FK01.gstrAddParam[2] == "参照" || FK01.gstrAddParam[2] == "即時修正") && FK01.gstrAddParam[3].Trim() != "")
            {
                // Clearing all three write permissions makes the mode read 照会. SubModeEdit_2 then
                // turns every permission flag off, and F7 and F9 become out of use.
                if (FK01.gstrAddParam[2] == "参照") m_Kengen.Add = m_Kengen.Edit = m_Kengen.Delete = false;
                SubModeQuickEdit_2(FK01.gstrAddParam[3].Trim());
                return;
            }

            // 売上入力から「売上同時仕入 売上データNo 仕入先 売上明細SEQ,…」「発注同時仕入 伝票日付 発注データNo 発注明細SEQ,…」で起動されたときは、その明細の仕入伝票を新規で作る
            if (m_Kengen.Add && FK01.gstrAddParam.Length >= 6 && (FK01.gstrAddParam[2] == "売上同時仕入" || FK01.gstrAddParam[2] == "発注同時仕入"))
            {
                SubModeDoujiSir_2(FK01.gstrAddParam[2] == "発注同時仕入", FK01.gstrAddParam[3], FK01.gstrAddParam[4], FK01.gstrAddParam[5]);
                return;
            }

            // 権限が許すモードで始める
            if (m_Kengen.Add)
            {
                // Fallback order: Add, then Edit or Syokai, then Delete; with none of these the
                // screen stays in Non.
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
                SubChangeMode(MyMode.Non);
            }
        }

        private void FRM_D31_001_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Writes a log line on every close, whatever mode the screen is in.
            FK01.FK01_WriteOpeLog("終了", "");
        }

        /// <summary>Enter はキー部で次の項目へ進む</summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            // Enter acts as Tab only inside the key panel.
            if (e.KeyCode == Keys.Enter && e.Modifiers == Keys.None && pnlKey.ContainsFocus)
            {
                // The form's ActiveControl can be a container. Walking down to its innermost
                // active control makes SelectNextControl step from the field that really has
                // focus, wrapping at the end. Handled keeps the Enter from reaching that field.
                Control ctl = ActiveControl;
                while (ctl is ContainerControl cc && cc.ActiveControl != null)
                {
                    ctl = cc.ActiveControl;
                }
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
            // Example: Edit_2 gives isKey false, isAdd false and isData true. Add_1 gives isKey
            // and isAdd true and isData false.
            bool isKey = PI_Mode == MyMode.Add_1 || PI_Mode == MyMode.Edit_1 || PI_Mode == MyMode.Delete_1;
            bool isAdd = PI_Mode == MyMode.Add_1 || PI_Mode == MyMode.Add_2;
            bool isData = PI_Mode == MyMode.Add_2 || PI_Mode == MyMode.Edit_2 || PI_Mode == MyMode.Delete_2;

            switch (PI_Mode)
            {
                case MyMode.Add_1:
                case MyMode.Add_2:
                    lblMode.Text = "新規";
                    break;
                case MyMode.Edit_1:
                case MyMode.Edit_2:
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

            // キー部: 新規は伝票No (入力採番のとき)・発注No・受注No・仕入先・税処理区分、修正・削除は伝票No
            txtDenNo.Enabled = isKey && (!isAdd || m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku);
            txtHtuNo.Enabled = PI_Mode == MyMode.Add_1;
            txtJyuNo.Enabled = PI_Mode == MyMode.Add_1;
            txtSirskCd.Enabled = PI_Mode == MyMode.Add_1;
            cboTaxProcFl.Enabled = PI_Mode == MyMode.Add_1;
            // The cash/credit choice can change only while a slip is shown for add or edit, and
            // only if EditValue was left on.
            pnlGenkakeFl.Enabled = (PI_Mode == MyMode.Add_2 || PI_Mode == MyMode.Edit_2) && m_GamenKyoka.EditValue;

            if (isKey)
            {
                // Key modes empty the grid. Add_1 shows the default slip date; Edit_1 and Delete_1
                // leave the date blank.
                ShowBd(null);
                lblDenYmdVal.Text = isAdd ? m_KjnDate.DefaultDenYmd : "";
            }

            // F5 is usable in any key mode, or in a shown mode while DbKousin holds, and never in
            // Non. F6 is usable only in the shown modes. F7–F9 read InUse for the current family
            // of modes, CanUse for the others, and OutOfUse without permission.
            btnF5.Text = isKey ? "確定" : "更新";
            SyoriBtnChg(SyoriBtnIdxCom.F5, (isKey || (isData && m_GamenKyoka.DbKousin)) && PI_Mode != MyMode.Non ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse);
            SyoriBtnChg(SyoriBtnIdxCom.F6, isData ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse);
            SyoriBtnChg(SyoriBtnIdxCom.F7, m_Kengen.Add ? (isAdd ? SyoriBtnState.InUse : SyoriBtnState.CanUse) : SyoriBtnState.OutOfUse);
            SyoriBtnChg(SyoriBtnIdxCom.F8, (m_Kengen.Edit || m_Kengen.Syokai) ? (PI_Mode == MyMode.Edit_1 || PI_Mode == MyMode.Edit_2 ? SyoriBtnState.InUse : SyoriBtnState.CanUse) : SyoriBtnState.OutOfUse);
            SyoriBtnChg(SyoriBtnIdxCom.F9, m_Kengen.Delete ? (PI_Mode == MyMode.Delete_1 || PI_Mode == MyMode.Delete_2 ? SyoriBtnState.InUse : SyoriBtnState.CanUse) : SyoriBtnState.OutOfUse);
        }

        /// <summary>新規モード (キー入力) にする</summary>
        private void SubModeAdd_1()
        {
            string msg = "";
            Control ctl = null;
            try
            {
                // A nonzero return stops before ClearKey. The message is then shown by the finally
                // block, and focus moves to the next control in the key panel, since ctl is still
                // null.
                if (FK01.FK01_GetSaiban(false, C_DEN_BNR, m_KjnDate.DefaultDenYmd, ref m_Saiban.SAIBANHOU, ref m_Saiban.DATA_NO, ref m_Saiban.DEN_NO, ref msg, ref m_Saiban.MIN_NO, ref m_Saiban.MAX_NO) != 0)
                {
                    return;
                }
                ClearKey();
                // With typed numbering focus goes to the number box. Otherwise the given number is
                // filled in and marked unmodified, and focus starts at the order number.
                if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
                {
                    ctl = txtDenNo;
                }
                else
                {
                    txtDenNo.Text = m_Saiban.DEN_NO.ToString();
                    txtDenNo.Modified = false;
                    ctl = txtHtuNo;
                }
                // m_Target was just reset by ClearKey, so this shows SeiqSoto and Kake.
                SetSelectedIndex_CboTaxProcFl(m_Target.TAX_PROC_FL);
                SetRadGenkakeFl(m_Target.GENKAKE_FL);
                SubChangeMode(MyMode.Add_1);
            }
            catch (Exception ex)
            {
                msg = ErrText(ex);
            }
            finally
            {
                FocusAndShow(ctl, msg);
            }
        }

        /// <summary>修正・削除モード (伝票No入力) にする。修正と削除の行き来では入力した伝票Noを残す</summary>
        private void SubModeEdit_1(MyMode PI_Mode)
        {
            string msg = "";
            Control ctl = null;
            try
            {
                // 採番範囲 (修正・削除のチェックで使う)
                if (FK01.FK01_GetSaiban(false, C_DEN_BNR, m_KjnDate.DefaultDenYmd, ref m_Saiban.SAIBANHOU, ref m_Saiban.DATA_NO, ref m_Saiban.DEN_NO, ref msg, ref m_Saiban.MIN_NO, ref m_Saiban.MAX_NO) != 0)
                {
                    return;
                }
                // The text and the old mode are read before ClearKey wipes them. Example: pressing
                // F9 during Edit_1 keeps the typed number. Coming from Edit_2, or after an update,
                // the number is cleared.
                string denNo = txtDenNo.Text;
                bool keep = m_Mode == MyMode.Edit_1 || m_Mode == MyMode.Delete_1;
                ClearKey();
                if (keep)
                {
                    txtDenNo.Text = denNo;
                    txtDenNo.Modified = false;
                }
                ctl = txtDenNo;
                SubChangeMode(PI_Mode);
            }
            catch (Exception ex)
            {
                msg = ErrText(ex);
            }
            finally
            {
                FocusAndShow(ctl, msg);
            }
        }

        /// <summary>新規: キー部を確定し、伝票を作る</summary>
        private void SubModeAdd_2()
        {
            string msg = "";
            Control ctl = null;
            try
            {
                // Disabling the form blocks input while lookups run; the finally block always
                // re-enables it.
                Enabled = false;
                // The working slip is reset first, so a failed confirm cannot leave data from an
                // earlier slip behind.
                m_GamenKyoka.Initialize();
                m_TaxLineOldData.Clear();
                m_SirOld.Initialize();
                m_SirNew.Initialize();
                m_Target.HDATA_NO = 0;
                m_Target.JDATA_NO = 0;

                // 発注No・受注No から発注・受注のデータNoを引く
                if (txtHtuNo.Text.Trim() != "")
                {
                    // A return of 15 is replaced by a not-found message. Any other nonzero return
                    // keeps the message the lookup set.
                    int r = FindHDataNo(txtHtuNo.Text, ref m_Target.HDATA_NO, ref msg);
                    if (r != 0)
                    {
                        ctl = txtHtuNo;
                        if (r == 15) msg = "入力された発注Noは存在しません。";
                        return;
                    }
                }
                if (txtJyuNo.Text.Trim() != "")
                {
                    int r = FindJDataNo(txtJyuNo.Text, ref m_Target.JDATA_NO, ref msg);
                    if (r != 0)
                    {
                        ctl = txtJyuNo;
                        if (r == 15) msg = "入力された受注Noは存在しません。";
                        return;
                    }
                }

                // Runs only after both numbers have been resolved into m_Target.
                if (ErrCheck_Add_1(ref ctl, ref msg) != 0)
                {
                    return;
                }

                // 発注・受注から作らなかった伝票は、ヘッダだけの伝票
                if (m_Target.HDATA_NO == 0 && m_Target.JDATA_NO == 0)
                {
                    SetSirHdFromTarget(ref m_SirNew);
                }
                if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
                {
                    // Only typed numbering copies the box into the header. Automatic numbering
                    // leaves DEN_NO as the check set it.
                    m_SirNew.DEN_NO = Convert.ToInt32(txtDenNo.Text);
                }

                // m_Mode is still Add_1 here, so when DEN_NO is 0 ShowHd leaves the number box as
                // it is.
                ShowHd(ref m_SirNew);
                ShowBd(m_SirNew.Bd);
                FK01.FK01_WriteOpeLog("確定", "仕入No: " + txtDenNo.Text + ", 仕入先コード: " + txtSirskCd.Text);
                SubChangeMode(MyMode.Add_2);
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

        /// <summary>修正・削除: 伝票Noの伝票を読み、チェックして表示する</summary>
        private void SubModeEdit_2(MyMode PI_Mode, bool PI_IsQuickEdit = false)
        {
            string msg = "";
            Control ctl = null;
            try
            {
                Enabled = false;
                m_GamenKyoka.Initialize();
                // 修正権限がなければ見るだけ、削除は値を変えない
                if (PI_Mode == MyMode.Edit_2 && !m_Kengen.Edit)
                {
                    SetGamenKyoka(false);
                }
                if (PI_Mode == MyMode.Delete_2)
                {
                    SetGamenKyoka(false);
                    m_GamenKyoka.DbKousin = m_Kengen.Delete;
                }
                m_TaxLineOldData.Clear();

                // A quick edit skips the number lookup, because SubModeQuickEdit_2 has already put
                // the data number in m_Target.
                if (!PI_IsQuickEdit)
                {
                    if (txtDenNo.Text.Trim() == "")
                    {
                        ctl = txtDenNo;
                        msg = "伝票Noを入力して下さい。";
                        return;
                    }
                    int r = FindDataNo(txtDenNo.Text, ref m_Target.DATA_NO, ref msg);
                    if (r != 0)
                    {
                        ctl = txtDenNo;
                        if (r == 15) msg = "入力された伝票Noは存在しません。";
                        return;
                    }
                }

                // ErrCheck_Edit_1 が読む修正・削除の別
                m_Mode = PI_Mode == MyMode.Delete_2 ? MyMode.Delete_1 : MyMode.Edit_1;
                // On failure m_Mode stays at the key mode set just above, and the screen stays in
                // number entry; SubChangeMode runs only on success.
                if (ErrCheck_Edit_1(ref ctl, ref msg, PI_IsQuickEdit) != 0)
                {
                    return;
                }

                ShowHd(ref m_SirNew);
                ShowBd(m_SirNew.Bd);
                SubChangeMode(PI_Mode);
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

        /// <summary>起動の引数のデータNoの伝票を、修正モード (修正権限がなければ照会) で直接開く</summary>
        private void SubModeQuickEdit_2(string PI_DataNo)
        {
            string msg = "";
            // If numbering fails or the argument is not an integer, the screen falls back to
            // Edit_1 with a message. The not-found text is used when the numbering call left msg
            // empty.
            if (FK01.FK01_GetSaiban(false, C_DEN_BNR, m_KjnDate.DefaultDenYmd, ref m_Saiban.SAIBANHOU, ref m_Saiban.DATA_NO, ref m_Saiban.DEN_NO, ref msg, ref m_Saiban.MIN_NO, ref m_Saiban.MAX_NO) != 0
                || !int.TryParse(PI_DataNo, out m_Target.DATA_NO))
            {
                SubModeEdit_1(MyMode.Edit_1);
                if (msg == "") msg = "指定された仕入伝票は存在しません。";
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            SubModeEdit_2(MyMode.Edit_2, true);
            // SubModeEdit_2 reaches Edit_2 only when its checks pass, so any other mode afterwards
            // means the slip could not be opened.
            if (m_Mode != MyMode.Edit_2)
            {
                SubModeEdit_1(MyMode.Edit_1);
            }
        }

        /// <summary>同時仕入: 売上明細 (発注明細) から仕入伝票を作り、確定後の新規モードで開く。チェックで断られたら新規のキー入力</summary>
        private void SubModeDoujiSir_2(bool PI_IsHtu, string PI_Arg1, string PI_Arg2, string PI_SeqLst)
        {
            string msg = "";
            // Add_1 runs first so that numbering and cleared state are in place before the check
            // fills m_SirNew. Example: "3,5" becomes the sequence list [3, 5].
            SubModeAdd_1();
            var seqLst = new List<int>(Array.ConvertAll(PI_SeqLst.Split(','), int.Parse));
            // Order launch passes (slip date, order data number). Sales launch passes (sales data
            // number, supplier code), so the two arguments are swapped for its check.
            int r = PI_IsHtu ? ErrCheck_DoujiHtuSir_1(PI_Arg1, Convert.ToInt32(PI_Arg2), ref seqLst, ref msg)
                             : ErrCheck_DoujiSir_1(PI_Arg2, Convert.ToInt32(PI_Arg1), ref seqLst, ref msg);
            if (r != 0)
            {
                // On rejection Add_1 runs again, clearing whatever the check had partly filled.
                SubModeAdd_1();
                if (msg != "") MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            // m_Mode is Add_1 at this point, so a zero DEN_NO keeps the number already shown.
            ShowHd(ref m_SirNew);
            ShowBd(m_SirNew.Bd);
            SubChangeMode(MyMode.Add_2);
        }

        #endregion

        #region ファンクションキー

        /// <summary>F5: キー入力中は確定、伝票表示中は更新 (登録・修正・削除)</summary>
        protected override void SubF5Syori()
        {
            // In Non F5 does nothing.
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
                case MyMode.Add_2:
                case MyMode.Edit_2:
                case MyMode.Delete_2:
                    SubKousin();
                    break;
            }
        }

        /// <summary>F6 取消: 入力を破棄してキー入力に戻る</summary>
        protected override void SubF6Syori()
        {
            // Add_2 always asks before discarding. Edit_2 asks only when writing is allowed,
            // because a view-only slip has nothing to lose. Delete_2 goes back without asking.
            switch (m_Mode)
            {
                case MyMode.Add_2:
                    if (MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return;
                    SubModeAdd_1();
                    break;
                case MyMode.Edit_2:
                    if (m_GamenKyoka.DbKousin && MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return;
                    SubModeEdit_1(MyMode.Edit_1);
                    break;
                case MyMode.Delete_2:
                    SubModeEdit_1(MyMode.Delete_1);
                    break;
            }
        }

        /// <summary>F7 新規</summary>
        protected override void SubF7Syori()
        {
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

        // 入力中の伝票があれば、破棄してよいか聞く
        private bool ConfirmLeave()
        {
            // Only an add or edit slip with F5 enabled asks. Key modes and Delete_2 leave at once.
            if ((m_Mode == MyMode.Add_2 || m_Mode == MyMode.Edit_2) && btnF5.Enabled)
            {
                return MessageBox.Show("入力内容を破棄します。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes;
            }
            return true;
        }

        #endregion

        #region 更新

        /// <summary>伝票を CLS_D31_Sir で登録・修正・削除する</summary>
        private void SubKousin()
        {
            string msg = "";
            string wrn = "";
            Control ctl = null;
            MyMode next = MyMode.Non;
            try
            {
                // A view-only slip returns here silently. The delete confirmation defaults to No.
                if (!m_GamenKyoka.DbKousin)
                {
                    return;
                }
                if (m_Mode == MyMode.Delete_2)
                {
                    if (MessageBox.Show("この伝票を削除します。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.Yes)
                    {
                        return;
                    }
                }
                Enabled = false;
                // One server timestamp is taken for the write.
                string mntYmd = FK01.gcnnMain.GetSvrTime(false);
                int ret;
                switch (m_Mode)
                {
                    case MyMode.Add_2:
                        // The cash/credit radio is read only now, and copied into both m_Target
                        // and the header before the detail codes are adjusted.
                        m_Target.GENKAKE_FL = GetRadGenkakeFl();
                        m_SirNew.GENKAKE_FL = m_Target.GENKAKE_FL;
                        SetDenkuGenkake(ref m_SirNew, false);
                        ret = m_clsSir.InsertOneDenpyo(ref m_SirNew, mntYmd, true, ref msg, ref wrn);
                        // On a nonzero return next stays Non, so the slip stays on screen with the
                        // message.
                        if (ret != 0) return;
                        FK01.FK01_WriteOpeLog("登録", "仕入No: " + m_SirNew.DEN_NO + ", 仕入先コード: " + m_SirNew.SIRSK_CD + ", 伝票日付: " + m_SirNew.DEN_YMD);
                        next = MyMode.Add_1;
                        break;
                    case MyMode.Edit_2:
                        m_Target.GENKAKE_FL = GetRadGenkakeFl();
                        m_SirNew.GENKAKE_FL = m_Target.GENKAKE_FL;
                        SetDenkuGenkake(ref m_SirNew, true);
                        // Tax lines split off at load are appended back, and the holding list is
                        // emptied. A second F5 after a failed update therefore does not add them
                        // twice.
                        m_SirNew.Bd.AddRange(m_TaxLineOldData);
                        m_TaxLineOldData.Clear();
                        ret = m_clsSir.UpdateOneDenpyo(ref m_SirNew, mntYmd, true, ref msg);
                        if (ret != 0) return;
                        FK01.FK01_WriteOpeLog("修正", "仕入No: " + m_SirNew.DEN_NO + ", 仕入先コード: " + m_SirNew.SIRSK_CD + ", 伝票日付: " + m_SirNew.DEN_YMD);
                        next = MyMode.Edit_1;
                        break;
                    case MyMode.Delete_2:
                        ret = m_clsSir.DeleteOneDenpyo(ref m_SirNew, mntYmd, true, ref msg);
                        if (ret != 0) return;
                        FK01.FK01_WriteOpeLog("削除", "仕入No: " + m_SirNew.DEN_NO + ", 仕入先コード: " + m_SirNew.SIRSK_CD + ", 伝票日付: " + m_SirNew.DEN_YMD);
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
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
                // Only the insert call fills the warning. It is shown after any error message.
                if (wrn != "")
                {
                    MessageBox.Show(wrn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            // A successful insert starts a fresh Add_1 with a new number. Edit and delete return
            // to number entry of the same kind with the number cleared.
            if (next == MyMode.Add_1)
            {
                SubModeAdd_1();
            }
            else if (next != MyMode.Non)
            {
                m_Mode = MyMode.Non;
                SubModeEdit_1(next);
            }
        }

        #endregion

        #region 画面

        // キー部と対象をクリアする
        private void ClearKey()
        {
            // Numbering, permissions, reference dates and m_Mode survive this reset. Setting
            // Modified to false stops the supplier Validated handler from looking up a cleared
            // code.
            m_Target.Initialize();
            m_GamenKyoka.Initialize();
            m_SirNew.Initialize();
            m_SirOld.Initialize();
            m_Sirsk.Initialize();
            m_Sihsk.Initialize();
            m_TaxLineOldData.Clear();
            foreach (var t in new[] { txtDenNo, txtHtuNo, txtJyuNo, txtSirskCd, txtSirskNm1, txtSirskNm2 })
            {
                t.Text = "";
                t.Modified = false;
            }
        }

        // 伝票ヘッダを画面に出す
        private void ShowHd(ref CLS_D31_Sir.gtypSirHd PI_Hd)
        {
            // In Add_1 with a zero DEN_NO the number box is left untouched. Otherwise a zero keeps
            // the current text, and a nonzero number replaces it.
            if (m_Mode != MyMode.Add_1 || PI_Hd.DEN_NO != 0)
            {
                txtDenNo.Text = PI_Hd.DEN_NO == 0 ? txtDenNo.Text : PI_Hd.DEN_NO.ToString();
            }
            txtHtuNo.Text = (PI_Hd.HTU_NO ?? "").Trim();
            txtJyuNo.Text = (PI_Hd.JYU_NO ?? "").Trim();
            txtSirskCd.Text = (PI_Hd.SIRSK_CD ?? "").Trim();
            txtSirskNm1.Text = PI_Hd.SIRSK_NM1;
            txtSirskNm2.Text = PI_Hd.SIRSK_NM2;
            SetSelectedIndex_CboTaxProcFl(PI_Hd.TAX_PROC_FL);
            m_Target.GENKAKE_FL = PI_Hd.GENKAKE_FL;
            SetRadGenkakeFl(PI_Hd.GENKAKE_FL);
            lblDenYmdVal.Text = PI_Hd.DEN_YMD;
        }

        // 明細を一覧に出す
        private void ShowBd(List<CLS_D31_Sir.gtypSirBd> PI_Bd)
        {
            var sh = spd1_Sheet1;
            // The row count is reset first so old rows vanish; passing null leaves the grid empty.
            // The nine cells follow the column headers built in InitializeComponent.
            sh.RowCount = 0;
            if (PI_Bd == null) return;
            sh.RowCount = PI_Bd.Count;
            for (int i = 0; i < PI_Bd.Count; i++)
            {
                var b = PI_Bd[i];
                sh.Cells[i, 0].Value = b.LINE_NO;
                sh.Cells[i, 1].Value = b.DENKU_CD;
                sh.Cells[i, 2].Value = b.HIN_CD;
                sh.Cells[i, 3].Value = b.HIN_NM1;
                // Quantity and unit price use the program-wide decimal formats. Amount and tax
                // show thousands separators and no decimals.
                sh.Cells[i, 4].Value = b.SUR.ToString(FK01.gstrFmtSurSyosuDisp);
                sh.Cells[i, 5].Value = b.TANI_NM;
                sh.Cells[i, 6].Value = b.TANKA.ToString(FK01.gstrFmtTankaSyosuDisp);
                sh.Cells[i, 7].Value = b.KIN.ToString("#,##0");
                sh.Cells[i, 8].Value = b.ZEI.ToString("#,##0");
            }
        }

        /// <summary>
        /// Sets all six permission flags to the same value in one call.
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

        private void FocusAndShow(Control PI_Ctl, string PI_Msg)
        {
            try
            {
                // Focus goes to the given control only if it exists and is enabled; otherwise the
                // next control in the key panel gets it. Focus errors are ignored so the message
                // is still shown.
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
            if (PI_Msg != "")
            {
                MessageBox.Show(PI_Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        private static string ErrText(Exception ex)
        {
            // Frame 1 is the method whose catch called this, so the message names for example
            // SubModeAdd_2 rather than ErrText.
            var sf = new StackTrace().GetFrame(1);
            return ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
        }

        // 仕入先コード: 仕入先名、税処理区分、現掛区分を出す
        private void txtSirskCd_Validated(object sender, EventArgs e)
        {
            // Acts only in Add_1, and only when the user changed the code. The names are cleared
            // first so an unknown code leaves them blank. A found supplier presets tax processing
            // and cash/credit, and both can still be changed.
            if (m_Mode != MyMode.Add_1 || !txtSirskCd.Modified) return;
            txtSirskNm1.Text = "";
            txtSirskNm2.Text = "";
            if (txtSirskCd.Text.Trim() == "") return;
            if (GetSirskStruct(txtSirskCd.Text, "", MstDef.defFindSiyoKbn.All) == 0)
            {
                txtSirskNm1.Text = m_Sirsk.NM1.Trim();
                txtSirskNm2.Text = m_Sirsk.NM2.Trim();
                m_Target.TAX_PROC_FL = m_Sirsk.TAX_PROC_FL;
                SetSelectedIndex_CboTaxProcFl(m_Sirsk.TAX_PROC_FL);
                m_Target.GENKAKE_FL = m_Sirsk.GENKAKE_FL;
                SetRadGenkakeFl(m_Sirsk.GENKAKE_FL);
            }
        }

        private void cboTaxProcFl_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Nothing selected, or no Tag, leaves m_Target unchanged. Otherwise the Tag is
            // converted back to the enum.
            if (cboTaxProcFl.SelectedIndex >= 0 && cboTaxProcFl.SelectedItem.Tag != null)
            {
                m_Target.TAX_PROC_FL = (FKDef.genmTaxProcFl)Convert.ToInt32(cboTaxProcFl.SelectedItem.Tag);
            }
        }

        // 現掛区分のボタンで選んだ区分
        private FKDef.genmGenKakeFl GetRadGenkakeFl()
        {
            // Cash is tested before Mae, and no checked button reads as Kake.
            if (radGenkakeFl_Cash.Checked) return FKDef.genmGenKakeFl.Cash;
            if (radGenkakeFl_Mae.Checked) return FKDef.genmGenKakeFl.Mae;
            return FKDef.genmGenKakeFl.Kake;
        }

        #endregion
    }
}
