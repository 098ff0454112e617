/*
 * Part of the quotation entry form: it shows context help for whichever control or grid cell has
 * focus, and prepares the header for the new, edit and delete modes. ShowSetumei matches the
 * control name against each header field and function-key button. When none matches, it resolves
 * the grid cell through SpdComm2.GetSpdFldIdx and picks help by field index, some of it only when
 * a usage or display setting allows. SubModeAdd_1 first obtains slip numbering into m_Saiban, then
 * clears the key area and customer state, resets the tax-processing choice and calls
 * SubChangeMode; SubModeEdit_1 does the same reset unless the form is already in an edit or delete
 * mode. Both mode methods end the same way: show the form, focus a chosen control or the next
 * control in pnlKey, then report any error once in a message box.
 */
using System;
using System.Diagnostics;
using System.Reflection;
using System.Runtime.CompilerServices;
#region Using Directives
using System.Windows.Forms;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using GrapeCity.Win.Editors;
using Microsoft.VisualBasic.CompilerServices;
#endregion


namespace MiteRio
{
	[Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class FRM_D01_001 : MiteRio.FRM_COM01_001
	{
	    #region Member Variables

        /// <summary>
        /// Caption of every message box raised by the mode methods below.
        /// </summary>
        private const string C_GAMEN_NAME = "見積入力";
		private const int C_HD_PANEL_HEIGHT = 21;

        /// <summary>
        /// Grid layout state passed by reference to SpdComm2.GetSpdFldIdx, so that ShowSetumei can
        /// turn a row and column into a field index.
        /// </summary>
        private SpdComm2.gtypSpdInfo m_SpdInfo;

        /// <summary>
        /// Current screen mode, starting at MyMode.Non; SubModeEdit_1 reads it to decide whether
        /// the key area must be cleared.
        /// </summary>
        private MyMode m_Mode = MyMode.Non;
        /// <summary>
        /// Data of the slip being worked on; both mode methods reset it with Initialize before
        /// changing mode.
        /// </summary>
        private FRM_D01_001.typTarget m_Target;

        /// <summary>
        /// Customer records held by the form; a mode method resets both together with the customer
        /// code and name boxes whenever it clears the key area.
        /// </summary>
        private CLS_M32_Toksk.gtypToksk m_Toksk;
        private CLS_M32_Toksk.gtypToksk m_Seqsk;

        /// <summary>
        /// Numbering result filled by reference from FK01.FK01_GetSaiban: the numbering method, the
        /// data and slip numbers, and the allowed minimum and maximum.
        /// </summary>
        private FK01.typSaiban m_Saiban;
        /// <summary>
        /// Its DefaultDenYmd is the date passed to the numbering call when a new slip starts.
        /// </summary>
        private typKjnDate m_KjnDate;
        #endregion

        #region Controls
        /// <summary>
        /// Designer-wired controls. ShowSetumei compares PI_CtrlName with each control's Name at
        /// run time, so help appears only when the caller passes that same Name.
        /// </summary>
        internal virtual Panel pnlKey { get; set; }
		internal virtual Ctl_GcColorText txtMitNo { get; set; }
		internal virtual Ctl_GcColorDate txtDenYmd { get; set; }
		internal virtual Ctl_GcColorText txtTokskCd { get; set; }
		internal virtual Ctl_GcColorText txtTanCd { get; set; }
		internal virtual Ctl_GcColorText txtNounyuCd { get; set; }
		internal virtual Ctl_GcColorText txtNounyuNm1 { get; set; }
		internal virtual Ctl_GcColorText txtAdr2 { get; set; }
		internal virtual Ctl_GcColorText txtAdr1 { get; set; }
		internal virtual Ctl_GcColorText txtNounyuNm2 { get; set; }
		internal virtual Ctl_GcColorText txtPostNo { get; set; }
		internal virtual Ctl_GcColorText txtTelNo { get; set; }
		internal virtual Ctl_GcColorText txtTekiCd { get; set; }
		internal virtual Ctl_GcColorText txtTekiNm1 { get; set; }
		internal virtual Ctl_GcColorText txtTekiNm2 { get; set; }
		internal virtual Button btnMemo { get; set; }
		internal virtual Label lblSetumei { get; set; }
		internal virtual Ctl_GcColorNum txtZeiSum { get; set; }
		internal virtual Ctl_GcColorText txtKenmei { get; set; }
        /// <summary>
        /// Matched by its own Name in ShowSetumei, so its help text depends on the panel's Name
        /// being passed rather than that of a control inside it; pnlApprove works the same way.
        /// </summary>
        internal virtual Panel pnlMitState { get; set; }
		internal virtual Ctl_GcColorText txtJyuKakudo { get; set; }
		/// <summary>
		/// Hidden whenever a mode method clears the key area.
		/// </summary>
		internal virtual Label lblJyuRelayFl { get; set; }
		internal virtual Ctl_GcColorCombo cboTaxProcFl { get; set; }
		internal virtual Ctl_GcColorText txtFaxNo { get; set; }
		internal virtual Ctl_GcColorNum txtRate { get; set; }
		internal virtual Ctl_GcColorCombo cboTuka { get; set; }
		internal virtual Ctl_GcColorCombo cboVesselNameTitle { get; set; }
		internal virtual Ctl_GcColorText txtTokskNm2 { get; set; }
		internal virtual Ctl_GcColorText txtTokskNm1 { get; set; }
		internal virtual Ctl_GcColorText txtBusyoNm { get; set; }
		internal virtual Ctl_GcColorText txtBusyoCd { get; set; }
		internal virtual Ctl_GcColorText txtYukoKigenNm { get; set; }
		internal virtual Ctl_GcColorText txtYukoKigenCd { get; set; }
		internal virtual Ctl_GcColorText txtTorihikiNm { get; set; }
		internal virtual Ctl_GcColorText txtTorihikiCd { get; set; }
		internal virtual Ctl_GcColorText txtNounyuBasyoNm { get; set; }
		internal virtual Ctl_GcColorText txtNounyuBasyoCd { get; set; }
		internal virtual Ctl_GcColorText txtNounyuKigenNm { get; set; }
		internal virtual Ctl_GcColorText txtNounyuKigenCd { get; set; }
		internal virtual Ctl_GcColorText txtGotantou { get; set; }
		internal virtual Ctl_GcColorText txtNounyuGotantou { get; set; }
        internal virtual Ctl_GcColorText txtAdr4 { get; set; }
        internal virtual Ctl_GcColorText txtAdr3 { get; set; }
        internal virtual Button btnVessel { get; set; }
        internal virtual Button btnShipVia { get; set; }
	    internal virtual Ctl_ColorCheck chkSokuden_Mit { get; set; }
	    internal virtual Panel pnlApprove { get; set; }
	    #endregion
        #region Buttons

        /// <summary>
        /// These function-key buttons override the base form's; ShowSetumei gives each of F5 to F12
        /// its own help text by comparing Name.
        /// </summary>
        public override Button btnF5 { get; set; }

        public override Button btnF6 { get; set; }

        public override Button btnF7 { get; set; }

        public override Button btnF8 { get; set; }

        public override Button btnF9 { get; set; }

        public override Button btnF10 { get; set; }

        public override Button btnF11 { get; set; }

        public override Button btnF12 { get; set; }

        #endregion



        /// <summary>
        /// Writes help text for the focused item into lblSetumei. PI_CtrlName is checked against
        /// the header controls and function-key buttons in a fixed order, and the first match sets
        /// the text and returns. With no match, PI_Row and PI_Col (default -1) are resolved to a
        /// grid field and the switch picks the text. A field without a case, or a case whose
        /// setting is off, leaves the label empty.
        /// </summary>
        private void ShowSetumei(string PI_CtrlName, int PI_Row = -1, int PI_Col = -1)
        {
            // Output slots for the grid lookup, filled by reference.
            int _FldIdx = 0, _TopRow = 0;

            // Cleared first, so any path that sets nothing leaves the label blank rather than
            // showing help for the previous item.
            lblSetumei.Text = "";


            if (PI_CtrlName == txtMitNo.Name)
            {
                lblSetumei.Text = "【見積No】新規時は自動採番されます。修正・削除時は対象の見積Noを入力します";
                return;
            }
            if (PI_CtrlName == txtTokskCd.Name)
            {
                lblSetumei.Text = "【得意先コード】新規時のみ必須項目です。伝票登録後の変更はできません";
                return;
            }

            // Paired fields share one help text, so either Name reaches the same branch.
            if (PI_CtrlName == txtTokskNm1.Name || PI_CtrlName == txtTokskNm2.Name)
            {
                lblSetumei.Text = "【得意先名１～２】得意先コード入力時にマスタの内容で自動設定されます。伝票削除時以外は訂正入力も可能です";
                return;
            }
            if (PI_CtrlName == cboTaxProcFl.Name)
            {
                lblSetumei.Text = "【税処理区分】新規時のみ選択可能です";
                return;
            }
            if (PI_CtrlName == pnlApprove.Name)
            {
                lblSetumei.Text = "【承認状況】承認者へ伝票を申請する場合は「申請中」を選択します。承認者によって「差戻」または「承認」へと変更されます。担当者マスタで『承認なし』設定の場合は「申請中」で更新することで承認済となります";
                return;
            }
            
            if (PI_CtrlName == txtDenYmd.Name)
            {
                lblSetumei.Text = "【見積日】必須項目です";
                return;
            }
            if (PI_CtrlName == pnlMitState.Name)
            {
                lblSetumei.Text = "【状況】見積のみ受注リレーできます。仮見積は同一案件を複数見積した場合などにも利用できます。失注は見積書を発行できません";
                return;
            }
            if (PI_CtrlName == txtJyuKakudo.Name)
            {
                lblSetumei.Text = "【受注確度】任意項目です";
                return;
            }

            if (PI_CtrlName == txtTanCd.Name)
            {
                lblSetumei.Text = "【担当者】新規時は運用設定により得意先の担当者か、ログオン担当者の何れかが初期設定されます。必須項目です";
                return;
            }

            if (PI_CtrlName == txtNounyuCd.Name)
            {
                lblSetumei.Text = "【納入先コード】任意項目です";
                return;
            }
            if (PI_CtrlName == txtNounyuNm1.Name || PI_CtrlName == txtNounyuNm2.Name)
            {
                lblSetumei.Text = "【納入先名１～２】納入先コード入力時にマスタの内容で自動設定されます";
                return;
            }
            if (PI_CtrlName == txtPostNo.Name)
            {
                lblSetumei.Text = "【納入先〒】納入先コード入力時にマスタの内容で自動設定されます";
                return;
            }
            // All four address lines share one message.
            if (PI_CtrlName == txtAdr1.Name || PI_CtrlName == txtAdr2.Name || PI_CtrlName == txtAdr3.Name || PI_CtrlName == txtAdr4.Name)
            {
                lblSetumei.Text = "【納入先住所１～４】納入先コード入力時にマスタの内容で自動設定されます";
                return;
            }
            if (PI_CtrlName == txtTelNo.Name)
            {
                lblSetumei.Text = "【納入先TEL】納入先コード入力時にマスタの内容で自動設定されます";
                return;
            }
            if (PI_CtrlName == txtFaxNo.Name)
            {
                lblSetumei.Text = "【納入先FAX】納入先コード入力時にマスタの内容で自動設定されます";
                return;
            }

            if (PI_CtrlName == txtNounyuGotantou.Name)
            {
                lblSetumei.Text = "【納入先ご担当者名】納入先コード入力時にマスタの内容で自動設定されます";
                return;
            }

            if (PI_CtrlName == txtBusyoCd.Name)
            {
                lblSetumei.Text = "【部署コード】事前に部署マスタで登録しておいたコードを入力することで部署名の入力の手間を省きます";
                return;
            }
            if (PI_CtrlName == txtBusyoNm.Name)
            {
                lblSetumei.Text = "【部署名】部署コード入力時にマスタの内容で自動設定されます";
                return;
            }
            if (PI_CtrlName == txtGotantou.Name)
            {
                lblSetumei.Text = "【先方担当者】先方(得意先)の担当者の名前を入力します";
                return;
            }

            if (PI_CtrlName == txtKenmei.Name)
            {
                lblSetumei.Text = "【件名】入力しておくことで伝票検索時の条件にして絞り込むことができます";
                return;
            }
            if (PI_CtrlName == txtNounyuKigenCd.Name || PI_CtrlName == txtNounyuKigenNm.Name)
            {
                lblSetumei.Text = "【納入期限】見積摘要マスタからの参照入力、手入力のどちらでも入力できます";
                return;
            }
            if (PI_CtrlName == txtTorihikiCd.Name || PI_CtrlName == txtTorihikiNm.Name)
            {
                lblSetumei.Text = "【取引方法】見積摘要マスタからの参照入力、手入力のどちらでも入力できます";
                return;
            }
            if (PI_CtrlName == txtNounyuBasyoCd.Name || PI_CtrlName == txtNounyuBasyoNm.Name)
            {
                lblSetumei.Text = "【納入場所】見積摘要マスタからの参照入力、手入力のどちらでも入力できます";
                return;
            }
            if (PI_CtrlName == txtYukoKigenCd.Name || PI_CtrlName == txtYukoKigenNm.Name)
            {
                lblSetumei.Text = "【有効期限】見積摘要マスタからの参照入力、手入力のどちらでも入力できます";
                return;
            }
            if (PI_CtrlName == btnShipVia.Name)
            {
                lblSetumei.Text = "【Ship Via】海外取引先の場合の運送方法を入力します";
                return;
            }
            if (PI_CtrlName == cboVesselNameTitle.Name)
            {
                lblSetumei.Text = "【船名等タイトル】見積書等の出力時はここで選んだ文言が印字されます";
                return;
            }

            if (PI_CtrlName == btnVessel.Name)
            {
                lblSetumei.Text = "【船名等】海外取引先の場合の運送時の船便名等を入力します";
                return;
            }

            if (PI_CtrlName == cboTuka.Name)
            {
                lblSetumei.Text = "【通貨】海外取引先の場合の決済通貨を選択します";
                return;
            }
            if (PI_CtrlName == txtRate.Name)
            {
                lblSetumei.Text = "【レート】選択した通貨の当月のレートが自動設定されます";
                return;
            }
            if (PI_CtrlName == txtTekiCd.Name)
            {
                lblSetumei.Text = "【摘要コード】事前に摘要マスタで登録しておいたコードを入力することで摘要文の入力の手間を省きます";
                return;
            }
            if (PI_CtrlName == txtTekiNm1.Name || PI_CtrlName == txtTekiNm2.Name)
            {
                lblSetumei.Text = "【摘要１～２】摘要コード入力時にマスタの内容で自動設定されます";
                return;
            }
            if (PI_CtrlName == btnMemo.Name)
            {
                lblSetumei.Text = "【メモ】メモ入力用の小画面が表示されます";
                return;
            }
            if (PI_CtrlName == txtZeiSum.Name)
            {
                lblSetumei.Text = "【内/外税計】伝票毎消費税額が自動計算されます。伝票外税の場合のみ訂正入力可能です";
                return;
            }

            if (PI_CtrlName == chkSokuden_Mit.Name)
            {
                lblSetumei.Text = "【即時発行チェック】チェックONで伝票登録後に各種帳票の即時発行を行います";
                return;
            }

            // Buttons are matched after the header fields; because every branch returns, the order
            // matters only if two controls share a Name.
            if (PI_CtrlName == btnF5.Name)
            {
                lblSetumei.Text = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。最終的にこのボタンを押さない限り、システムには反映されません";
                return;
            }
            if (PI_CtrlName == btnF6.Name)
            {
                lblSetumei.Text = "【取消】入力/変更内容を破棄して伝票指定に戻ります";
                return;
            }
            if (PI_CtrlName == btnF7.Name)
            {
                lblSetumei.Text = "【新規】新たな伝票を入力するためのモードに移行します";
                return;
            }
            if (PI_CtrlName == btnF8.Name)
            {
                lblSetumei.Text = "【修正】既存の伝票を修正するためのモードに移行します";
                return;
            }
            if (PI_CtrlName == btnF9.Name)
            {
                lblSetumei.Text = "【削除】既存の伝票を削除するためのモードに移行します";
                return;
            }
            if (PI_CtrlName == btnF10.Name)
            {
                lblSetumei.Text = "【複写】この伝票をコピーして新規伝票の入力作業を行います";
                return;
            }
            if (PI_CtrlName == btnF11.Name)
            {
                lblSetumei.Text = "【明細拡大】基本情報を小さくして明細情報を広げます";
                return;
            }
            if (PI_CtrlName == btnF12.Name)
            {
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します";
                return;
            }



            // Maps the grid row and column to a field index in _FldIdx. The indexes start at 0, so
            // an unresolved cell falls into whichever case has the value 0, if any.
            SpdComm2.GetSpdFldIdx(ref m_SpdInfo, PI_Row, PI_Col, ref _FldIdx, ref _TopRow);

            // Only the field indexes listed here set text; any other index leaves the label empty
            // from the clearing at the top.
            switch (_FldIdx)
            {
                case (int)GS.SPR.SprFld_D01.flg_del:
                    lblSetumei.Text = "【行削除】この行を削除する場合はチェックをつけて下さい";
                    break;
                case (int)GS.SPR.SprFld_D01.flgSY:
                    lblSetumei.Text = "【失注】この行を失注扱いにする場合はチェックをつけて下さい";
                    break;
                case (int)GS.SPR.SprFld_D01.cboDataKbn:
                    lblSetumei.Text = "【伝区】リストから選択して下さい";
                    break;
                case (int)GS.SPR.SprFld_D01.flgJyu:
                    lblSetumei.Text = "【受注済】受注リレーされると自動的にONになります";
                    break;
                case (int)GS.SPR.SprFld_D01.txtSyoCd:
                    lblSetumei.Text = "【商品コード】摘要/メモ以外の伝区で必須入力です。入力することで他の項目を入力できるようになります";
                    break;
                case (int)GS.SPR.SprFld_D01.txtSyoNm1:
                    lblSetumei.Text = "【品名】商品コード入力時にマスタの品名１が自動設定されます";
                    break;
                case (int)GS.SPR.SprFld_D01.txtSyoNm2:
                    lblSetumei.Text = "【型番・規格】商品コード入力時にマスタの品名２が自動設定されます";
                    break;
                case (int)GS.SPR.SprFld_D01.txtIrisuNum:
                    // Shown only when FK01.gunyUSE_IRISU_CASE equals FKDef.genmKyokaKbn.Ari;
                    // otherwise the label stays empty for this column. The next case follows the
                    // same rule.
                    if (FK01.gunyUSE_IRISU_CASE == FKDef.genmKyokaKbn.Ari)
                    {
                        lblSetumei.Text = "【入数】商品コード入力時にマスタの標準入数が自動設定されます";
                    }
                    break;
                case (int)GS.SPR.SprFld_D01.txtCaseNum:
                    if (FK01.gunyUSE_IRISU_CASE == FKDef.genmKyokaKbn.Ari)
                    {
                        lblSetumei.Text = "【ケース数】商品コード入力時に1が自動設定されます";
                    }
                    break;
                case (int)GS.SPR.SprFld_D01.cboSyuKbn:
                    lblSetumei.Text = "【商品種別】商品コード入力時にマスタの商品種別が自動設定されます";
                    break;
                case (int)GS.SPR.SprFld_D01.txtSyoNum:
                    lblSetumei.Text = "【見積数量】入力すると原価および金額が自動的に再計算されます";
                    break;
                case (int)GS.SPR.SprFld_D01.txtBaraTani:
                    lblSetumei.Text = "【単位】商品コード入力時にマスタの単位が自動設定されます";
                    break;
                case (int)GS.SPR.SprFld_D01.txtGent:
                    // These two columns get help only when entry 10 of the display settings is
                    // true; the last three cases likewise depend on entry 12.
                    if (MDL_Main.g_Settei.Hyoji_ItemValue[10]) lblSetumei.Text = "【見積原単価】商品コード入力時にマスタの原価計算法に応じて自動設定されます";
                    break;
                case (int)GS.SPR.SprFld_D01.txtGak:
                    if (MDL_Main.g_Settei.Hyoji_ItemValue[10]) lblSetumei.Text = "【見積原価】自動的に計算されますので基本的には入力不要です";
                    break;
                case (int)GS.SPR.SprFld_D01.txtTanka:
                    lblSetumei.Text = "【見積単価】商品コード入力時に運用設定や得意先の単価種類などに応じて自動設定されます。F3=売上単価履歴画面、F4(space)=売上単価計算画面";
                    break;
                case (int)GS.SPR.SprFld_D01.txtKin:
                    lblSetumei.Text = "【見積金額】自動的に計算されますので基本的には入力不要です";
                    break;
                case (int)GS.SPR.SprFld_D01.txtGaiTanka:
                    lblSetumei.Text = "【外貨単価】商品コード入力時に運用設定や得意先の単価種類などに応じて自動設定されます。F4(space)=売上単価計算画面";
                    break;
                case (int)GS.SPR.SprFld_D01.txtGaiKin:
                    lblSetumei.Text = "【外貨金額】自動的に計算されますので基本的には入力不要です";
                    break;
                case (int)GS.SPR.SprFld_D01.txtSokuNm:
                    // Help for this column depends on FK01.gunyUSE_SOUKO in the same way.
                    if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                    {
                        lblSetumei.Text = "【倉庫】商品コード入力時にマスタの倉庫が自動設定されます";
                    }
                    break;
                case (int)GS.SPR.SprFld_D01.txtSirCd:
                    lblSetumei.Text = "【仕入先】この明細の商品の仕入先を入力します。仕入先を入力することで受注入力時に同時発注処理の対象になります";
                    break;
                case (int)GS.SPR.SprFld_D01.txtTegt:
                    if (MDL_Main.g_Settei.Hyoji_ItemValue[12]) lblSetumei.Text = "【備考】この明細に関するコメント等を入力します";
                    break;
                case (int)GS.SPR.SprFld_D01.txtZeiKbn:
                    if (MDL_Main.g_Settei.Hyoji_ItemValue[12]) lblSetumei.Text = "【課税区分】商品コード入力時にマスタの売上用課税区分が自動設定されます";
                    break;
                case (int)GS.SPR.SprFld_D01.txtCiCheckMark:
                    if (MDL_Main.g_Settei.Hyoji_ItemValue[12]) lblSetumei.Text = "【チェックマーク】付箋代わりとして利用します";
                    break;
            }
        }

        #region New

        /// <summary>
        /// Starts a new slip. Numbering is obtained first, and only on success are the key fields
        /// and customer state reset and the mode switched to Add_1.
        /// </summary>
        private void SubModeAdd_1()
		{
			string _ErrMsg = "";
            string _DenNo = "";
            Control _Ctrl = null;

            try
            {
                // A non-zero result means numbering could not be prepared. The method returns
                // before anything is cleared or the mode changes, but the finally block still
                // runs: it shows the form, moves focus, and reports _ErrMsg if the numbering
                // call filled it in.
                if (FK01.FK01_GetSaiban(false, "C", m_KjnDate.DefaultDenYmd, ref m_Saiban.SAIBANHOU, ref m_Saiban.DATA_NO, ref m_Saiban.DEN_NO, ref _ErrMsg, ref m_Saiban.MIN_NO, ref m_Saiban.MAX_NO) != 0)
				{
					return;
                }

                // With the Nyuryoku numbering method the number box is left empty; any other
                // method puts the issued slip number, converted to text, into it.
                if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
                {
                    _DenNo = "";
                    _Ctrl = txtMitNo;
                }
                else
                {
                    _DenNo = Conversions.ToString(m_Saiban.DEN_NO);
                    _Ctrl = txtTokskCd;
                }

                // Resets the slip data, number, relay label, customer code and records, then the
                // names, so SubChangeMode runs on a blank key area.
                m_Target.Initialize();
                txtMitNo.Text = _DenNo;
                // The edit flag is cleared after each text change made in code, here and for the
                // customer code below.
                txtMitNo.Modified = false;
                lblJyuRelayFl.Visible = false;
                txtTokskCd.Text = "";
                txtTokskCd.Modified = false;
                m_Toksk.Initialize();
                m_Seqsk.Initialize();
                txtTokskNm1.Text = "";
                txtTokskNm2.Text = "";

                // The tax-processing choice returns to SeiqSoto for every new slip.
                SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl.SeiqSoto);

                _Ctrl = txtTokskCd;

                // The mode change comes last, after every field is reset; if anything above
                // throws, this call is skipped and the catch records the error.
                SubChangeMode(MyMode.Add_1);
            }
            catch (Exception ex)
			{
                // Frame 0 of a fresh StackTrace is this method, so the message is the exception
                // text, a blank line, then MiteRio.FRM_D01_001 and SubModeAdd_1 on separate lines.
                MethodBase _MyMethodBase = new StackTrace().GetFrame(0).GetMethod();
                _ErrMsg = ex.Message + "\r\n" + "\r\n" + _MyMethodBase.ReflectedType.ToString() + "\r\n" + _MyMethodBase.Name;
			}
			finally
			{
				// Showing and focusing run in their own try whose catch does nothing, so a failure
				// here cannot stop the error message below.
				try
				{
                    Show();
                    // _Ctrl is null when numbering failed or an exception came before it was set;
                    // in that case, or when the control is disabled, focus moves to the next
                    // control in pnlKey.
                    if ((_Ctrl != null) && _Ctrl.Enabled)
                    {
                        _Ctrl.Focus();
                    }
                    else
                    {
                        Com09.SetFocusToNextControl(this, pnlKey, true, true, true);
                    }
                    _Ctrl = null;
				}
				catch (Exception ex2)
				{
				}

				// A non-empty _ErrMsg is the only error signal. It is set either by the
				// numbering call or by the catch block, and it is shown once, after focus has been
				// set.
				if (_ErrMsg != "")
				{
                    MessageBox.Show(_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}

		#endregion

		#region Edit Del
		/// <summary>
		/// Enters the mode given by PI_Mode without a numbering call; focus is set to the quotation
		/// number box so an existing number can be typed.
		/// </summary>
		private void SubModeEdit_1(MyMode PI_Mode)
		{
			string _ErrMsg = "";
			Control _Ctrl = null;

			try
			{
				// Switching between Edit_1 and Delete_1 keeps the key fields as they are. From any
				// other mode they are cleared as for a new slip, except that the number box stays
				// empty.
				if (m_Mode != MyMode.Edit_1 && m_Mode != MyMode.Delete_1)
				{
					m_Target.Initialize();
					txtMitNo.Text = "";
					txtMitNo.Modified = false;
					lblJyuRelayFl.Visible = false;
					txtTokskCd.Text = "";
					txtTokskCd.Modified = false;
					m_Toksk.Initialize();
					m_Seqsk.Initialize();
					txtTokskNm1.Text = "";
					txtTokskNm2.Text = "";

					SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl.SeiqSoto);
                }

				// Set before the mode change, so the finally block can still focus it if
				// SubChangeMode throws.
				_Ctrl = txtMitNo;
                SubChangeMode(PI_Mode);
			}
			catch (Exception ex)
			{
                MethodBase _MyMethodBase = new StackTrace().GetFrame(0).GetMethod();
                // Same error text layout as in SubModeAdd_1, naming this method instead.
                _ErrMsg = ex.Message + "\r\n" + "\r\n" + _MyMethodBase.ReflectedType.ToString() + "\r\n" + _MyMethodBase.Name;
			}
			finally
			{
				// Same show-and-focus sequence as in SubModeAdd_1; any exception inside is
				// swallowed so the message box still appears.
				try
				{
                    Show();
                    if ((_Ctrl != null) && _Ctrl.Enabled)
                    {
                        _Ctrl.Focus();
                    }
                    else
                    {
                        Com09.SetFocusToNextControl(this, pnlKey, true, true, true);
                    }
                    _Ctrl = null;
				}
				catch (Exception ex)
				{
				}

				// Here only the catch block sets _ErrMsg, since this method makes no numbering
				// call.
				if (_ErrMsg != "")
				{
                    MessageBox.Show(_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}
		#endregion

	}
}
