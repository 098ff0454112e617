/*
 * Runs the quote-entry screen's state. The constructor reads the user's four permissions, fills
 * the tax-processing and currency combos, lays out the detail sheet and attaches handlers. On
 * Shown it picks a starting mode from the command arguments and those permissions. SubChangeMode
 * is the hub for every mode switch: it resets the allowed-operation flags, enables key and header
 * fields, empties and refills the detail sheet and sets the function-key states. The read-only 参照
 * path reads one quote through CLS_D01_Mit and must call SubChangeMode before ShowBd, because
 * SubChangeMode empties the sheet.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
    // 見積入力: 画面の状態 (モード・権限)、得意先の入力、明細の設定、ファンクションキー
    public partial class FRM_D01_001
    {
        /// <summary>
        /// Held in m_Mode. SubChangeMode maps each value to the mode label and to which fields and
        /// function keys are live.
        /// </summary>
        private enum MyMode
        {
            /// <summary>
            /// Set at startup when no permission allows another mode. With no permissions, every
            /// function key is off.
            /// </summary>
            Non,
            Add_1,      // 新規
            Edit_1,     // 修正
            Delete_1,   // 削除
            Sansyo      // 参照 (承認確認から: 見るだけ)
        }

        /// <summary>処理対象の見積</summary>
        private struct typTarget
        {
            /// <summary>
            /// Data number of the loaded quote. It is 0 after Initialize, and SubModeSansyo sets it
            /// from the header it reads.
            /// </summary>
            public int MDATA_NO;
            /// <summary>
            /// Decides whether txtZeiSum can be edited and how HideControls_On_GaikokuFl lays out
            /// the header.
            /// </summary>
            public FKDef.genmGaikokuFl GAIKOKU_FL;

            /// <summary>
            /// Resets to no quote and domestic (Uti), the layout used before any customer is read.
            /// </summary>
            public void Initialize()
            {
                MDATA_NO = 0;
                GAIKOKU_FL = FKDef.genmGaikokuFl.Uti;
            }
        }

        /// <summary>基準日付</summary>
        private struct typKjnDate
        {
            public string DefaultDenYmd;   // 新規伝票の伝票日付 (起動時のシステム日付)
        }

        /// <summary>画面で許す操作 (初めはすべて可)</summary>
        private struct typGamenKyoka
        {
            /// <summary>
            /// Gates header edits: the customer names, the pnlHd fields, the tax total and
            /// chkSokuden_Mit.
            /// </summary>
            public bool EditValue;
            /// <summary>
            /// When true, SubChangeMode puts one empty input row in the sheet.
            /// </summary>
            public bool RowAdd;
            public bool RowIns;
            public bool RowDel;
            public bool RowMov;

            /// <summary>
            /// SubChangeMode calls this first, so each mode starts from all-allowed and only the
            /// view-only cases clear the flags.
            /// </summary>
            public void Initialize()
            {
                EditValue = true;
                RowAdd = true;
                RowIns = true;
                RowDel = true;
                RowMov = true;
            }
        }

        /// <summary>権限</summary>
        private struct typKengen
        {
            /// <summary>
            /// Read once in the constructor. Syokai without Edit still opens Edit_1, but
            /// SubChangeMode labels it 照会 and turns all edits off.
            /// </summary>
            public bool Syokai;
            public bool Add;
            public bool Edit;
            public bool Delete;
        }

        /// <summary>
        /// Recomputed by SubChangeMode and read again by the customer-code handler when it
        /// re-enables header fields.
        /// </summary>
        private typGamenKyoka m_GamenKyoka;
        private typKengen m_Kengen;
        // 明細の入力位置
        private int m_curRow = 0;
        private int m_curCol = 0;
        /// <summary>
        /// Row last right-clicked in the sheet, or -1. cmsSpd_Opening uses it once and resets it to
        /// -1, so a menu opened later without a click falls back to m_curRow.
        /// </summary>
        private int m_MenuRow = -1;
        // 基本情報の高さ (明細拡大から戻すとき)
        private int m_grpHdHeight;
        /// <summary>
        /// True while the header group is collapsed. Handlers that re-lay out the header pass this
        /// value back to SetMeisaiKakudai so the collapse survives.
        /// </summary>
        private bool m_IsMeisaiKakudai = false;
        /// <summary>
        /// cboTuka_SelectedIndexChanged indexes this list with the combo's SelectedIndex, so the
        /// list and the combo items must stay in the same order.
        /// </summary>
        private List<MDL_FK25.CurrencyInfo> m_TukaLst = new List<MDL_FK25.CurrencyInfo>();
        /// <summary>
        /// Yen entry's index. It is the fallback wherever FK25_GetTukaIdx returns below 0 for an
        /// unknown currency code.
        /// </summary>
        private int m_nTukaIdx_Jpy = -1;
        /// <summary>
        /// Customer lookup on the shared main connection. After GetOneToksk returns 0, myData holds
        /// the customer and OyaData its parent record.
        /// </summary>
        private CLS_M32_Toksk m_clsToksk;

        /// <summary>
        /// Any exception, or a nonzero return from the currency or sheet setup, leaves a message in
        /// msg. The finally block then shows it and sets DialogResult to Abort. An early return
        /// also skips the handler wiring below.
        /// </summary>
        public FRM_D01_001()
        {
            string msg = "";
            try
            {
                InitializeComponent();

                // Permissions are fixed for the form's lifetime and drive both the start mode and
                // the F7 to F9 states.
                m_Kengen.Syokai = FK01.FK01_Kengen_CanSyokai(-1);
                m_Kengen.Add = FK01.FK01_Kengen_CanAdd(-1);
                m_Kengen.Edit = FK01.FK01_Kengen_CanEdit(-1);
                m_Kengen.Delete = FK01.FK01_Kengen_CanDelete(-1);

                m_clsToksk = new CLS_M32_Toksk(ref FK01.gcnnMain);
                // Server time, not the local clock, becomes the default slip date for new quotes
                // and the date for every rate lookup.
                m_KjnDate.DefaultDenYmd = FK01.gcnnMain.GetSvrTime(true);
                m_Target.Initialize();
                m_Toksk.Initialize();
                m_Seqsk.Initialize();

                // 税処理区分 (並びは SetSelectedIndex_CboTaxProcFl と同じ)
                cboTaxProcFl.AddList("請求時外税", (int)FKDef.genmTaxProcFl.SeiqSoto);
                cboTaxProcFl.AddList("伝票毎外税", (int)FKDef.genmTaxProcFl.DenSoto);
                cboTaxProcFl.AddList("明細毎外税", (int)FKDef.genmTaxProcFl.DenMeisaiSoto);
                cboTaxProcFl.AddList("伝票毎内税", (int)FKDef.genmTaxProcFl.DenUti);
                cboTaxProcFl.AddList("不課税", (int)FKDef.genmTaxProcFl.Nasi);

                // FK25_SetTukaLst receives cboTuka as well as the list, and it sets the yen index.
                // A nonzero result ends construction with its message.
                if (MDL_FK25.FK25_SetTukaLst(ref m_TukaLst, ref m_nTukaIdx_Jpy, ref msg, cboTuka) != 0) return;
                // Setting the index here triggers no rate lookup, because
                // cboTuka_SelectedIndexChanged is attached only further down.
                cboTuka.SelectedIndex = m_nTukaIdx_Jpy;

                // SetSpdInfo runs first so that m_SpdInfo is filled before the sheet is
                // initialized and given its headers.
                SetSpdInfo();
                if (SpdInitialize(ref msg) != 0) return;
                SetSpdHeader();

                // Handlers are attached only after the controls are filled, so the setup changes
                // above don't trigger them.
                Load += FRM_D01_001_Load;
                Shown += FRM_D01_001_Shown;
                FormClosing += FRM_D01_001_FormClosing;
                txtTokskCd.Validated += txtTokskCd_Validated;
                cboTuka.SelectedIndexChanged += cboTuka_SelectedIndexChanged;
                spd1.EnterCell += spd1_EnterCell;
                spd1.CellClick += spd1_CellClick;
                cmsSpd.Opening += cmsSpd_Opening;
                // Each non-label control in these three areas shows its help text when it gets
                // focus.
                foreach (Control c in new Control[] { pnlKey, grpHd, pnlBottom })
                {
                    AddEnterHandler(c);
                }
                foreach (Button b in new[] { btnF5, btnF6, btnF7, btnF8, btnF9, btnF10, btnF11, btnF12 })
                {
                    b.Enter += Ctl_Enter;
                }
            }
            catch (Exception ex)
            {
                // In a new StackTrace, frame 0 is the constructor itself, so the message names
                // this form's type and method.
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

        // 項目に入ったら説明を出す
        private void AddEnterHandler(Control PI_Parent)
        {
            // Recurses into containers. A GrapeCity editor has child controls of its own but
            // counts as one field. pnlMitState and pnlApprove get a handler of their own as well
            // as their children's.
            foreach (Control c in PI_Parent.Controls)
            {
                if (c is Label) continue;
                if (c.Controls.Count > 0 && !(c is GrapeCity.Win.Editors.EditBase))
                {
                    AddEnterHandler(c);
                    if (c != pnlMitState && c != pnlApprove) continue;
                }
                c.Enter += Ctl_Enter;
            }
        }

        /// <summary>
        /// A control inside the state or approval panel reports the panel's name, so all of that
        /// panel's controls share one help text.
        /// </summary>
        private void Ctl_Enter(object sender, EventArgs e)
        {
            var c = (Control)sender;
            // 状況・承認はパネルの説明
            if (c.Parent == pnlMitState || c.Parent == pnlApprove) c = c.Parent;
            ShowSetumei(c.Name);
        }

        private void FRM_D01_001_Load(object sender, EventArgs e)
        {
            string msg = "";
            // Registers this window handle as the active program. A negative result only shows the
            // message, and the form stays open.
            if (FK01.FK01_UpdateActivePG(FK01.gstrPgID, Handle, ref msg) < 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        // 表示してから (パネルの表示状態が読めるようになってから) 権限が許すモードで始める
        private void FRM_D01_001_Shown(object sender, EventArgs e)
        {
            // 承認確認から「0 参照 見積データNo」で起動されたときは、その見積を見るだけで開く
            if (FK01.gstrAddParam.Length >= 4 && FK01.gstrAddParam[2] == "参照" && int.TryParse(FK01.gstrAddParam[3], out int dataNo)
                && (m_Kengen.Edit || m_Kengen.Syokai) && SubModeSansyo(dataNo))
            {
                return;
            }
            // Reached when the arguments are too few, [2] isn't 参照, [3] isn't an integer, the user
            // has neither Edit nor Syokai, or the quote can't be read. For example, arguments
            // {"x","0","参照","123"} open quote 123 read-only. The fallback priority is Add, then
            // Edit or Syokai, then Delete, then Non.
            if (m_Kengen.Add)
            {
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

        private void FRM_D01_001_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The log entry is written on each close, whatever the dialog result.
            FK01.FK01_WriteOpeLog("終了", "");
        }

        /// <summary>Enter はキー部・基本情報で次の項目へ進む</summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            // Only a plain Enter with focus inside the key panel or the header moves focus. Enter
            // with a modifier, or in the detail sheet, is passed on unchanged.
            if (e.KeyCode == Keys.Enter && e.Modifiers == Keys.None && (pnlKey.ContainsFocus || grpHd.ContainsFocus))
            {
                Control ctl = ActiveControl;
                // Walks down nested containers to the innermost focused control. Starting
                // SelectNextControl from a container would move past all of its fields at once.
                while (ctl is ContainerControl cc && cc.ActiveControl != null)
                {
                    ctl = cc.ActiveControl;
                }
                // Moves forward among tab stops, including nested controls, and wraps at the end.
                // The key is then marked handled.
                SelectNextControl(ctl, true, true, true, true);
                e.Handled = true;
            }
            base.OnKeyDown(e);
        }

        #region モード

        /// <summary>モードに合わせて画面の許可、入力項目、明細、ボタンを切り替える</summary>
        private void SubChangeMode(MyMode PI_Mode)
        {
            string msg = "";
            // m_Mode is updated before any control changes, so everything below sees the new mode.
            m_Mode = PI_Mode;
            m_GamenKyoka.Initialize();
            // 削除、参照と、修正権限のない修正は見るだけ
            bool isSansyo = PI_Mode == MyMode.Sansyo;
            // View-only cases are Non, Delete_1, Sansyo and Edit_1 for a user with only Syokai.
            // All five flags go false, so no input row is added below.
            if (PI_Mode == MyMode.Non || PI_Mode == MyMode.Delete_1 || isSansyo || (PI_Mode == MyMode.Edit_1 && !m_Kengen.Edit))
            {
                m_GamenKyoka.EditValue = false;
                m_GamenKyoka.RowAdd = false;
                m_GamenKyoka.RowIns = false;
                m_GamenKyoka.RowDel = false;
                m_GamenKyoka.RowMov = false;
            }

            switch (PI_Mode)
            {
                case MyMode.Add_1:
                    lblMode.Text = "新規";
                    break;
                case MyMode.Edit_1:
                    lblMode.Text = m_Kengen.Edit ? "修正" : "照会";
                    break;
                case MyMode.Delete_1:
                    lblMode.Text = "削除";
                    break;
                case MyMode.Sansyo:
                    lblMode.Text = "参照";
                    break;
                default:
                    lblMode.Text = "";
                    break;
            }

            // キー: 新規は見積No (入力採番のとき)・得意先・税処理区分、修正・削除は見積No
            txtMitNo.Enabled = PI_Mode == MyMode.Edit_1 || PI_Mode == MyMode.Delete_1 || (PI_Mode == MyMode.Add_1 && m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku);
            txtTokskCd.Enabled = PI_Mode == MyMode.Add_1;
            cboTaxProcFl.Enabled = PI_Mode == MyMode.Add_1;
            txtTokskNm1.Enabled = m_GamenKyoka.EditValue;
            txtTokskNm2.Enabled = m_GamenKyoka.EditValue;
            SetHdEnabled(pnlHd, m_GamenKyoka.EditValue);
            // Only a domestic (Uti) customer gets an editable tax total. A foreign customer's
            // total stays read-only even in Add.
            txtZeiSum.Enabled = m_GamenKyoka.EditValue && m_Target.GAIKOKU_FL == FKDef.genmGaikokuFl.Uti;
            chkSokuden_Mit.Enabled = m_GamenKyoka.EditValue;
            if (PI_Mode == MyMode.Add_1)
            {
                // Only Add resets the slip date. Other modes keep whatever date is already shown.
                txtDenYmd.Text = m_KjnDate.DefaultDenYmd;
            }

            // 明細: 追加できるときは入力用の空の明細を 1 件
            HideEditor(true);
            // The cell being edited is committed first, then all earlier rows are dropped.
            spd1_Main.RowCount = 0;
            if (m_GamenKyoka.RowAdd)
            {
                var sheet = spd1_Main;
                SpdComm2.AddNewRow(ref m_SpdInfo, ref sheet, 0, SpdComm2.cellBorderType.Meisai_Top, "");
            }
            // Input position returns to the first cell, which is the empty new row when one was
            // added.
            m_curRow = 0;
            m_curCol = 0;

            // 得意先の国内・海外に合わせた基本情報 (ここで有効にした海外用の項目を国内なら止める)
            if (HideControls_On_GaikokuFl(m_Target.GAIKOKU_FL, ref msg) != 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            // Every mode change expands the header again, ending any enlarged detail view.
            SetMeisaiKakudai(false);

            // 更新・複写は見積の保存と明細の入力がこのプログラムにないので使えない。参照は見るだけで、他のモードへは移らない
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse);
            // F6 is usable in every mode except Non and Sansyo.
            SyoriBtnChg(SyoriBtnIdxCom.F6, PI_Mode != MyMode.Non && !isSansyo ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse);
            // InUse marks the key of the current mode, CanUse a mode the user may switch to, and
            // OutOfUse the rest, with all off in Sansyo. For example, a user with Add and Edit in
            // Edit_1 gets F7 CanUse, F8 InUse and F9 OutOfUse.
            SyoriBtnChg(SyoriBtnIdxCom.F7, m_Kengen.Add && !isSansyo ? (PI_Mode == MyMode.Add_1 ? SyoriBtnState.InUse : SyoriBtnState.CanUse) : SyoriBtnState.OutOfUse);
            SyoriBtnChg(SyoriBtnIdxCom.F8, (m_Kengen.Edit || m_Kengen.Syokai) && !isSansyo ? (PI_Mode == MyMode.Edit_1 ? SyoriBtnState.InUse : SyoriBtnState.CanUse) : SyoriBtnState.OutOfUse);
            SyoriBtnChg(SyoriBtnIdxCom.F9, m_Kengen.Delete && !isSansyo ? (PI_Mode == MyMode.Delete_1 ? SyoriBtnState.InUse : SyoriBtnState.CanUse) : SyoriBtnState.OutOfUse);
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse);
            // F11 stays usable in Sansyo, so a read-only quote can still be viewed with the detail
            // enlarged.
            SyoriBtnChg(SyoriBtnIdxCom.F11, PI_Mode != MyMode.Non ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse);
        }

        /// <summary>参照: 見積 (ヘッダと明細) を CLS_D01_Mit で読み、見るだけで出す。読めなければ false</summary>
        private bool SubModeSansyo(int PI_DataNo)
        {
            string msg = "";
            var hd = new CLS_D01_Mit.gtypMitHd();
            // GetOneDenpyo fills hd, including its detail list Bd. A result of 15 gets the fixed
            // not-found message and any other nonzero result shows msg. false lets
            // FRM_D01_001_Shown fall back to the normal start.
            int r = new CLS_D01_Mit(ref FK01.gcnnMain).GetOneDenpyo(PI_DataNo, ref hd, ref msg);
            if (r != 0)
            {
                MessageBox.Show(r == 15 ? "指定された見積は存在しません。" : msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }
            // Only the data number is taken. GAIKOKU_FL stays domestic from Initialize, so
            // SubChangeMode lays the header out as domestic.
            m_Target.Initialize();
            m_Target.MDATA_NO = hd.MDATA_NO;
            txtMitNo.Text = hd.MIT_NO;
            lblJyuRelayFl.Visible = hd.JYU_RELAY_FL == FKDef.genmJyuRelayFl.Ari;
            txtTokskCd.Text = hd.TOKSK_CD;
            txtTokskNm1.Text = hd.TOKSK_NM1;
            txtTokskNm2.Text = hd.TOKSK_NM2;
            SetSelectedIndex_CboTaxProcFl(hd.TAX_PROC_FL);
            txtDenYmd.Text = hd.DEN_YMD;
            radMitState_Mit.Checked = hd.MIT_STATE == FKDef.genmMitState.Mitumori;
            radMitState_Kari.Checked = hd.MIT_STATE == FKDef.genmMitState.KariMitumori;
            radMitState_Sicyu.Checked = hd.MIT_STATE == FKDef.genmMitState.Sittyu;
            // Matches APPROVAL_FL against each item's Tag. With no match the previous selection
            // stays, and with duplicate tags the last match wins.
            for (int i = 0; i < cboApprove.Items.Count; i++)
            {
                if ((int)cboApprove.Items[i].Tag == (int)hd.APPROVAL_FL) cboApprove.SelectedIndex = i;
            }
            txtTanCd.Text = hd.TAN_CD;
            txtNounyuNm1.Text = hd.NOUNYU_NM1;
            txtNounyuNm2.Text = hd.NOUNYU_NM2;
            txtBusyoCd.Text = hd.BUKA_CD;
            txtKenmei.Text = hd.KENMEI;
            // An unknown code falls back to yen. A changed index fires
            // cboTuka_SelectedIndexChanged, which looks up a rate, but the next line overwrites it
            // with the stored rate.
            int idx = MDL_FK25.FK25_GetTukaIdx(ref m_TukaLst, hd.TUKA_CD);
            cboTuka.SelectedIndex = idx >= 0 ? idx : m_nTukaIdx_Jpy;
            txtRate.Value = hd.RATE;
            // SubChangeMode must come before ShowBd because it empties the sheet. In Sansyo RowAdd
            // is false, so no blank row precedes the details.
            SubChangeMode(MyMode.Sansyo);
            ShowBd(hd.Bd);
            return true;
        }

        // 明細を一覧に出し (入力不可)、金額計と内/外税計を出す
        private void ShowBd(List<CLS_D01_Mit.gtypMitBd> PI_Bd)
        {
            var sheet = spd1_Main;
            // kin and zei sum KIN and ZEI over all lines. An empty list gives an empty sheet and
            // zero totals.
            decimal kin = 0, zei = 0;
            foreach (var b in PI_Bd)
            {
                // Each detail is appended at the current RowCount, so the rows keep the list's
                // order.
                int row = sheet.RowCount;
                SpdComm2.AddNewRow(ref m_SpdInfo, ref sheet, row, SpdComm2.cellBorderType.Meisai_Top, "");
                // 項目の並び (GS.SPR.SprFld_D01) の値。削除・失注はない
                object[] v = { "", "", b.DENKU_RM, b.JYU_SUMI_FL == FKDef.genmJyuSumiFl.JyutyuZumi ? "済" : "", b.HIN_CD, b.HIN_NM1, b.KIKAKU,
                               b.IRI_SUR, b.CASE_SUR, b.HIN_SYU_RM, b.SUR, b.TANI_NM, b.GENTANKA, b.GENKA, b.TANKA, b.KIN, b.GAI_TANKA, b.GAI_KIN,
                               b.SOUKO_RM, b.SIRSK_CD, b.BIKOU, b.KAZEI_RM, b.CHECK_MK != 0 ? b.CHECK_MK.ToString() : "", b.MMEI_SEQ, b.CNTER };
                // v follows the field order of m_SpdInfo.Fld, so v[i] lands in column Fld[i].Retu.
                // Its last two entries fill the hidden MMEI_SEQ and CNTER fields that SetSpdInfo
                // appends.
                for (int i = 0; i < v.Length; i++)
                {
                    var cell = sheet.Cells[row, m_SpdInfo.Fld[i].Retu];
                    cell.Value = v[i];
                    // Non-decimal values stay as set. A decimal is replaced by formatted text, so
                    // the cell ends up holding a string.
                    if (!(v[i] is decimal d)) continue;
                    // Unit prices and quantities use the configured decimal formats. Any other
                    // decimal is shown whole with separators, e.g. 1234567.4m shows as 1,234,567.
                    bool isTanka = i == (int)GS.SPR.SprFld_D01.txtGent || i == (int)GS.SPR.SprFld_D01.txtTanka || i == (int)GS.SPR.SprFld_D01.txtGaiTanka;
                    bool isSur = i == (int)GS.SPR.SprFld_D01.txtIrisuNum || i == (int)GS.SPR.SprFld_D01.txtCaseNum || i == (int)GS.SPR.SprFld_D01.txtSyoNum;
                    cell.Value = d.ToString(isTanka ? FK01.gstrFmtTankaSyosuDisp : isSur ? FK01.gstrFmtSurSyosuDisp : "#,##0");
                    cell.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
                }
                kin += b.KIN;
                zei += b.ZEI;
            }
            // Locks every cell, hidden columns included, as uneditable and skipped. The guard
            // avoids an end row of -1 on an empty sheet.
            if (sheet.RowCount > 0) SpdComm.SetCellState(ref sheet, 0, 0, sheet.RowCount - 1, m_SpdInfo.ColCnt_All - 1, SpdComm.genmCellState.UnEditable_Skip);
            lblKinSum.Text = kin.ToString("#,##0");
            // The tax total goes into txtZeiSum, which SubChangeMode has already disabled for
            // Sansyo.
            txtZeiSum.Value = zei;
        }

        // 基本情報の入力項目を有効・無効にする
        private static void SetHdEnabled(Control PI_Parent, bool PI_Enabled)
        {
            foreach (Control c in PI_Parent.Controls)
            {
                if (c is Label) continue;
                // Recurses only into panels whose names start with pnlHdLine_. Other containers
                // and GrapeCity editors are enabled or disabled as a whole.
                if (c is Panel && !(c is GrapeCity.Win.Editors.EditBase) && c.Controls.Count > 0 && c.Name.StartsWith("pnlHdLine_"))
                {
                    SetHdEnabled(c, PI_Enabled);
                    continue;
                }
                c.Enabled = PI_Enabled;
            }
        }

        /// <summary>税処理区分のコンボを選ぶ (並びはコンストラクタの AddList の順、その他は不課税)</summary>
        private void SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl PI_TaxProcFl)
        {
            // Indexes must follow the AddList order. For example, DenUti gives 3, and Nasi or any
            // unlisted flag gives 4.
            switch (PI_TaxProcFl)
            {
                case FKDef.genmTaxProcFl.SeiqSoto:
                    cboTaxProcFl.SelectedIndex = 0;
                    break;
                case FKDef.genmTaxProcFl.DenSoto:
                    cboTaxProcFl.SelectedIndex = 1;
                    break;
                case FKDef.genmTaxProcFl.DenMeisaiSoto:
                    cboTaxProcFl.SelectedIndex = 2;
                    break;
                case FKDef.genmTaxProcFl.DenUti:
                    cboTaxProcFl.SelectedIndex = 3;
                    break;
                default:
                    cboTaxProcFl.SelectedIndex = 4;
                    break;
            }
        }

        #endregion

        #region ファンクションキー

        /// <summary>F6 取消: 入力を破棄して伝票指定に戻る</summary>
        protected override void SubF6Syori()
        {
            // Add restarts a clean Add. Any other mode except Non clears m_Mode to Non, then calls
            // SubModeEdit_1 with the saved mode. In Non nothing happens.
            if (m_Mode == MyMode.Add_1)
            {
                SubModeAdd_1();
            }
            else if (m_Mode != MyMode.Non)
            {
                MyMode mode = m_Mode;
                m_Mode = MyMode.Non;
                SubModeEdit_1(mode);
            }
        }

        /// <summary>F7 新規</summary>
        protected override void SubF7Syori()
        {
            SubModeAdd_1();
        }

        /// <summary>F8 修正</summary>
        protected override void SubF8Syori()
        {
            SubModeEdit_1(MyMode.Edit_1);
        }

        /// <summary>F9 削除</summary>
        protected override void SubF9Syori()
        {
            SubModeEdit_1(MyMode.Delete_1);
        }

        /// <summary>F11 明細拡大: 基本情報を小さくして明細を広げる (もう一度で戻す)</summary>
        protected override void SubF11Syori()
        {
            SetMeisaiKakudai(!m_IsMeisaiKakudai);
        }

        /// <summary>
        /// Collapses grpHd to height 0, or restores m_grpHdHeight, which must hold the full height
        /// before the first collapse. Passing the current value just reapplies the layout after
        /// header fields are shown or hidden.
        /// </summary>
        private void SetMeisaiKakudai(bool PI_On)
        {
            m_IsMeisaiKakudai = PI_On;
            grpHd.Height = PI_On ? 0 : m_grpHdHeight;
            ChangeVisible_Label_In_KeyPanel(PI_On);
        }

        #endregion

        #region 得意先・通貨

        // 得意先コード: 得意先・請求先を読み、名称と税処理区分・通貨を出し、国内・海外の画面にする
        private void txtTokskCd_Validated(object sender, EventArgs e)
        {
            string msg = "";
            // Acts only in Add and only when the text changed since the last check. Clearing
            // Modified at once makes a later leave without typing do nothing.
            if (m_Mode != MyMode.Add_1 || !txtTokskCd.Modified) return;
            txtTokskCd.Modified = false;
            // Customer-derived state is reset first. A blank code therefore leaves a domestic
            // screen with empty names and the tax and currency combos unchanged.
            m_Toksk.Initialize();
            m_Seqsk.Initialize();
            txtTokskNm1.Text = "";
            txtTokskNm2.Text = "";
            m_Target.GAIKOKU_FL = FKDef.genmGaikokuFl.Uti;
            if (txtTokskCd.Text.Trim() != "")
            {
                int r = m_clsToksk.GetOneToksk(txtTokskCd.Text.Trim(), ref msg, MstDef.defFindSiyoKbn.All);
                if (r == 0)
                {
                    m_Toksk = m_clsToksk.myData;
                    // The billing party is the parent record when its code is non-blank, else the
                    // customer itself. The tax processing comes from the billing party, but the
                    // domestic or foreign flag and the currency come from the customer.
                    m_Seqsk = m_clsToksk.OyaData.CD != null && m_clsToksk.OyaData.CD.Trim() != "" ? m_clsToksk.OyaData : m_Toksk;
                    txtTokskCd.Text = m_Toksk.CD.Trim();
                    txtTokskNm1.Text = m_Toksk.NM1;
                    txtTokskNm2.Text = m_Toksk.NM2;
                    m_Target.GAIKOKU_FL = (FKDef.genmGaikokuFl)m_Toksk.GAIKOKU_FL;
                    SetSelectedIndex_CboTaxProcFl((FKDef.genmTaxProcFl)m_Seqsk.TAX_PROC_FL);
                    int idx = MDL_FK25.FK25_GetTukaIdx(ref m_TukaLst, m_Toksk.TUKA_CD);
                    cboTuka.SelectedIndex = idx >= 0 ? idx : m_nTukaIdx_Jpy;
                }
                else
                {
                    // 無い得意先は言って得意先コードに戻す。税処理区分・通貨は新規の初めのものにする
                    SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl.SeiqSoto);
                    cboTuka.SelectedIndex = m_nTukaIdx_Jpy;
                    // A result of 15 gets a fixed message. Other results show msg as returned.
                    if (r == 15) msg = "入力された得意先コードは存在しません。";
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    // Focus returns to the code while the names stay empty and the flag stays
                    // domestic.
                    txtTokskCd.Focus();
                }
            }
            // Re-applied because the flag may have changed, e.g. a foreign customer loses the
            // editable tax total.
            txtZeiSum.Enabled = m_GamenKyoka.EditValue && m_Target.GAIKOKU_FL == FKDef.genmGaikokuFl.Uti;
            SetHdEnabled(pnlHd, m_GamenKyoka.EditValue);
            if (HideControls_On_GaikokuFl(m_Target.GAIKOKU_FL, ref msg) != 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            SetMeisaiKakudai(m_IsMeisaiKakudai);
        }

        // 通貨: 見積日のレートを出し、国内の得意先では円以外の通貨で外貨の行と列を出す
        private void cboTuka_SelectedIndexChanged(object sender, EventArgs e)
        {
            string msg = "";
            // An index of -1 means nothing is selected, so no rate is looked up.
            if (cboTuka.SelectedIndex < 0) return;
            // The rate is for the default slip date (server date at startup), not the date shown
            // in txtDenYmd.
            txtRate.Value = MDL_FK25.FK25_GetRate(m_TukaLst[cboTuka.SelectedIndex].TUKA_CD, m_KjnDate.DefaultDenYmd);
            // In Non the rate still updates, but the layout is left alone.
            if (m_Mode == MyMode.Non) return;
            HideControls_On_GaikokuFl(m_Target.GAIKOKU_FL, ref msg);
            SetMeisaiKakudai(m_IsMeisaiKakudai);
        }

        #endregion

        #region 明細

        // 明細の項目: 1 段、項目ごとに 1 列。入数・ケース数、倉庫、原価、備考などは設定で出す
        private void SetSpdInfo()
        {
            // One field and one column per enum name, plus two trailing fields that are neither
            // shown nor editable on new rows. For example, with 23 names, indexes 23 and 24 become
            // MMEI_SEQ and CNTER.
            string[] names = Enum.GetNames(typeof(GS.SPR.SprFld_D01));
            m_SpdInfo.DanSuu = 1;
            m_SpdInfo.FldCnt_Dsp = names.Length;
            m_SpdInfo.FldCnt_All = names.Length + 2;
            m_SpdInfo.ColCnt_Dsp = names.Length;
            m_SpdInfo.ColCnt_All = names.Length + 2;
            m_SpdInfo.Fld = new SpdComm2.gtypSpdFldInfo[m_SpdInfo.FldCnt_All];
            for (int i = 0; i < m_SpdInfo.Fld.Length; i++)
            {
                m_SpdInfo.Fld[i].Initialize();
                m_SpdInfo.Fld[i].Nm = i < names.Length ? names[i] : (i == names.Length ? "MMEI_SEQ" : "CNTER");
                m_SpdInfo.Fld[i].Retu = i;
                m_SpdInfo.Fld[i].IsDisp = i < names.Length;
                m_SpdInfo.Fld[i].CanEditAsNewRow = i < names.Length;
            }
            // These settings override the loop's default of visible. Original unit price and cost
            // share one display setting, and three columns share another.
            bool irisu = FK01.gunyUSE_IRISU_CASE == FKDef.genmKyokaKbn.Ari;
            m_SpdInfo.Fld[(int)GS.SPR.SprFld_D01.txtIrisuNum].IsDisp = irisu;
            m_SpdInfo.Fld[(int)GS.SPR.SprFld_D01.txtCaseNum].IsDisp = irisu;
            m_SpdInfo.Fld[(int)GS.SPR.SprFld_D01.txtSokuNm].IsDisp = FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari;
            m_SpdInfo.Fld[(int)GS.SPR.SprFld_D01.txtGent].IsDisp = MDL_Main.g_Settei.Hyoji_ItemValue[10];
            m_SpdInfo.Fld[(int)GS.SPR.SprFld_D01.txtGak].IsDisp = MDL_Main.g_Settei.Hyoji_ItemValue[10];
            m_SpdInfo.Fld[(int)GS.SPR.SprFld_D01.txtTegt].IsDisp = MDL_Main.g_Settei.Hyoji_ItemValue[12];
            m_SpdInfo.Fld[(int)GS.SPR.SprFld_D01.txtZeiKbn].IsDisp = MDL_Main.g_Settei.Hyoji_ItemValue[12];
            m_SpdInfo.Fld[(int)GS.SPR.SprFld_D01.txtCiCheckMark].IsDisp = MDL_Main.g_Settei.Hyoji_ItemValue[12];
        }

        private void SetSpdHeader()
        {
            // Captions and widths are applied by position to columns 0 to 22, so both arrays must
            // follow the field order. The hidden trailing columns get none.
            string[] caps = { "削", "失注", "伝区", "受注済", "商品コード", "品名", "型番・規格", "入数", "ケース数", "商品種別", "数量", "単位",
                              "原単価", "原価", "単価", "金額", "外貨単価", "外貨金額", "倉庫", "仕入先", "備考", "課税区分", "チェック" };
            int[] widths = { 30, 36, 60, 50, 90, 200, 140, 50, 60, 70, 70, 44, 80, 80, 80, 90, 80, 90, 80, 70, 120, 60, 50 };
            for (int i = 0; i < caps.Length; i++)
            {
                spd1_Main.ColumnHeader.Cells[0, i].Value = caps[i];
                spd1_Main.Columns[i].Width = widths[i];
            }
        }

        /// <summary>明細の入力位置を (行, 列) にする。PI_SetActive: アクティブセルも移す、PI_Focus: 明細にフォーカス</summary>
        private void ShowEditor(int PI_Row, int PI_Col, bool PI_SetActive, bool PI_Focus)
        {
            // Out-of-range rows leave the position unchanged. The column isn't range-checked.
            if (PI_Row < 0 || PI_Row >= spd1_Main.RowCount) return;
            m_curRow = PI_Row;
            m_curCol = PI_Col;
            if (PI_SetActive) spd1_Main.SetActiveCell(PI_Row, PI_Col);
            if (PI_Focus) spd1.Focus();
        }

        /// <summary>明細のセルの入力を終える (PI_Update: 入力した値をセルに残す)</summary>
        private void HideEditor(bool PI_Update)
        {
            if (PI_Update) spd1.StopCellEditing();
        }

        private void spd1_EnterCell(object sender, FarPoint.Win.Spread.EnterCellEventArgs e)
        {
            // Keeps m_curRow and m_curCol in step with the sheet's active cell, which is the
            // fallback row for the context menu.
            m_curRow = e.Row;
            m_curCol = e.Column;
            ShowSetumei(spd1.Name, e.Row, e.Column);
        }

        // 右クリックした明細の行 (メニューを開くときに使う)
        private void spd1_CellClick(object sender, FarPoint.Win.Spread.CellClickEventArgs e)
        {
            // Only right-clicks on data cells are recorded. Header clicks and other buttons leave
            // m_MenuRow as it was.
            if (e.ColumnHeader || e.RowHeader || e.Button != MouseButtons.Right) return;
            m_MenuRow = e.Row;
        }

        // メニュー: 右クリックした明細 (なければ入力位置の明細) で使えるものにする
        private void cmsSpd_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            string msg = "";
            int row = m_MenuRow >= 0 ? m_MenuRow : m_curRow;
            m_MenuRow = -1;
            // ChangeMenuEnabled sets the menu items for this row. A nonzero result only shows msg,
            // and the menu still opens because e.Cancel is not set.
            if (ChangeMenuEnabled(row, ref msg) != 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        #endregion
    }
}
