/*
 * Tests drive the quote-entry form FRM_D01_001 through the FormTest helpers and read its private
 * controls and mode by reflection. Each SetUp opens the database for company T01, which also
 * clears the listed tables, then seeds one numbering row, two currencies, a USD rate and two
 * customers, K1 and G1. Each test builds the form with NewForm, types and validates with Toksk,
 * presses F-key buttons and checks the dialog texts that the base class timer collects in
 * Messages. Static FK01 fields that a test changes are set after SetUp's Open, which resets them,
 * and before NewForm, so the form is built with them.
 */
using System.Threading;
using System.Windows.Forms;
using NUnit.Framework;

namespace MiteRio
{
    /// <summary>D01 見積入力: FRM_D01_001 as FkHb_D01.exe starts it, in company "T01".</summary>
    [TestFixture, Apartment(ApartmentState.STA)]
    public class EstimateEntryTests : FormTest
    {
        /// <summary>
        /// Every row that Ins writes and every row that Clean deletes is scoped to this company
        /// code.
        /// </summary>
        protected override string Kai => "T01";
        /// <summary>
        /// Clean empties these tables for the company before and after each test, so any table a
        /// test inserts into must be listed here or its rows stay behind.
        /// </summary>
        protected override string[] Tables => new[] { "C05_SAIBAN", "M32_TOKSK", "M65_TUKA", "M66_TUKA_RATE", "D01_MIT_HD", "D02_MIT_BD" };
        /// <summary>
        /// Holds the form NewForm made so TearDown can dispose it; it stays null when a test never
        /// builds one.
        /// </summary>
        private FRM_D01_001 m_frm;

        [SetUp]
        public void SetUp()
        {
            // Must come first: it opens m_cn, which every Ins below uses, and sets the FK01
            // globals.
            Open("D01");
            // Runs in every SetUp, before any test changes MDL_Main.g_Settei the way
            // HelpLine_CostColumnsHaveHelpOnlyWhenShown does.
            MDL_Main.g_Settei.Initialize();
            // Numbering row with DEN_NO 7; the tests expect a new quote to show 8 in txtMitNo.
            Ins("C05_SAIBAN", "DEN_BNR", "C", "SAIBANHOU", 2, "KIKAN", "", "DATA_NO", 10, "DEN_NO", 7, "MIN_NO", 1, "MAX_NO", 0);
            Ins("M65_TUKA", "TUKA_CD", "JPY", "TUKA_NM", "円", "HYOJI_JUN", 1);
            Ins("M65_TUKA", "TUKA_CD", "USD", "TUKA_NM", "米ドル", "KIN_KETA", 2, "TANKA_KETA", 2, "HYOJI_JUN", 2);
            Ins("M66_TUKA_RATE", "TUKA_CD", "USD", "TEKIYO_YMD", "20240401", "RATE", 150.25m);
            // K1 has JPY and TAX_PROC_FL 1, which the tests expect to show as 伝票毎外税.
            Ins("M32_TOKSK", "TOKSK_CD", "K1", "TOKSK_NM1", "国内商店", "SEQSK_CD", "K1", "TUKA_CD", "JPY", "TAX_PROC_FL", 1, "SIYO_KBN", 1);
            // G1 has GAIKOKU_FL 1, USD and TAX_PROC_FL 9, which the tests expect to show as 不課税
            // with the foreign layout.
            Ins("M32_TOKSK", "TOKSK_CD", "G1", "TOKSK_NM1", "Overseas Ltd.", "SEQSK_CD", "G1", "GAIKOKU_FL", 1, "TUKA_CD", "USD", "TAX_PROC_FL", 9, "SIYO_KBN", 1);
        }

        [TearDown]
        public void TearDown()
        {
            // The null check covers a test that fails before NewForm; the form is disposed before
            // Close cleans the tables and closes the connection.
            m_frm?.Dispose();
            Close();
        }

        /// <summary>
        /// Show pumps messages so Load and Shown have run, and the start mode and quote number are
        /// set, before any assertion.
        /// </summary>
        private FRM_D01_001 NewForm() => m_frm = Show(new FRM_D01_001());

        private void Toksk(string PI_Cd)
        {
            Type(m_frm, "txtTokskCd", PI_Cd);
            // Type sets only Text and Modified and raises no events, so the Validated handler is
            // invoked directly with the form as sender.
            Call(m_frm, "txtTokskCd_Validated", m_frm, System.EventArgs.Empty);
        }

        [Test]
        public void NewQuote_LaysOutForAForeignCustomerAndBackForADomesticOne()
        {
            var f = NewForm();
            Assert.That(Mode(f), Is.EqualTo("Add_1"));
            Assert.That(Get<Control>(f, "txtMitNo").Text, Is.EqualTo("8"));
            Assert.That(Get<Panel>(f, "pnlHdLine_6").Visible, Is.False);
            var grp = Get<GroupBox>(f, "grpHd");
            // The header height with no foreign customer; the K1 step below must return it to
            // exactly this value.
            int domestic = grp.Height;
            var sheet = Get<FarPoint.Win.Spread.SheetView>(f, "spd1_Main");
            // The enum value cast to int gives the sheet column index.
            int gaiCol = (int)GS.SPR.SprFld_D01.txtGaiTanka;

            Toksk("G1");
            Assert.That(Get<Control>(f, "txtTokskNm1").Text, Is.EqualTo("Overseas Ltd."));
            Assert.That(Get<Panel>(f, "pnlHdLine_6").Visible, Is.True);
            Assert.That(Get<Panel>(f, "pnlHdLine_10").Visible, Is.True);
            Assert.That(Get<Control>(f, "txtAdr3").Enabled, Is.True);
            Assert.That(Get<Control>(f, "txtAdr3").ImeMode, Is.EqualTo(ImeMode.Off));
            Assert.That(sheet.Columns[gaiCol].Visible, Is.True);
            Assert.That(Get<Control>(f, "cboTuka").Text, Is.EqualTo("USD"));
            Assert.That(Get<Control>(f, "cboTaxProcFl").Text, Is.EqualTo("不課税"));
            Assert.That(grp.Height, Is.GreaterThan(domestic));

            // Switching back to a domestic customer must undo every foreign change made by G1.
            Toksk("K1");
            Assert.That(Get<Panel>(f, "pnlHdLine_6").Visible, Is.False);
            Assert.That(Get<Panel>(f, "pnlHdLine_10").Visible, Is.False);
            Assert.That(Get<Control>(f, "txtAdr3").Enabled, Is.False);
            Assert.That(Get<Control>(f, "txtAdr3").ImeMode, Is.EqualTo(ImeMode.Hiragana));
            Assert.That(sheet.Columns[gaiCol].Visible, Is.False);
            Assert.That(Get<Control>(f, "cboTaxProcFl").Text, Is.EqualTo("伝票毎外税"));
            Assert.That(grp.Height, Is.EqualTo(domestic));
            // Neither switch may raise a dialog.
            Assert.That(Messages, Is.Empty);
        }

        [Test]
        public void EditAndDeleteModes_KeepTheKeyBetweenThemAndClearItFromNew()
        {
            var f = NewForm();
            Toksk("K1");
            // F8 moves to Edit_1 and clears the customer code typed in Add mode.
            Press(f, "btnF8");
            Assert.That(Mode(f), Is.EqualTo("Edit_1"));
            Assert.That(Get<Control>(f, "txtTokskCd").Text, Is.EqualTo(""));
            Assert.That(Get<Control>(f, "txtMitNo").Enabled, Is.True);
            Assert.That(Get<Control>(f, "txtTokskCd").Enabled, Is.False);
            Type(f, "txtMitNo", "5");
            // Moving from Edit to Delete keeps the typed key 5, while F7 back to Add replaces it
            // with the next number, 8.
            Press(f, "btnF9");
            Assert.That(Mode(f), Is.EqualTo("Delete_1"));
            Assert.That(Get<Control>(f, "txtMitNo").Text, Is.EqualTo("5"));
            Press(f, "btnF7");
            Assert.That(Mode(f), Is.EqualTo("Add_1"));
            Assert.That(Get<Control>(f, "txtMitNo").Text, Is.EqualTo("8"));
        }

        [Test]
        public void UnknownCustomer_IsSaidAndLeavesNoneOfTheLastCustomersTaxOrCurrency()
        {
            var f = NewForm();
            Toksk("G1");
            // After G1, the unknown code 9999 must give exactly one message and reset the tax to
            // 請求時外税 and the currency to JPY, not keep G1's 不課税 and USD.
            Toksk("9999");
            Assert.That(Messages, Is.EqualTo(new[] { "入力された得意先コードは存在しません。" }));
            Assert.That(Get<Control>(f, "txtTokskNm1").Text, Is.EqualTo(""));
            Assert.That(Get<Control>(f, "cboTaxProcFl").Text, Is.EqualTo("請求時外税"));
            Assert.That(Get<Control>(f, "cboTuka").Text, Is.EqualTo("JPY"));
        }

        [Test]
        public void Sansyo_FromTheApprovalListOpensTheQuoteReadOnly()
        {
            var t = new System.DateTime(2024, 7, 5, 9, 0, 0);
            // MIT_NO is stored right-aligned in 9 characters, seven spaces then 31, and the form
            // must show it as "31".
            Ins("D01_MIT_HD", "MDATA_NO", 21, "MIT_NO", "31".PadLeft(9), "DEN_YMD", "2024/07/01", "TOKSK_CD", "K1", "TOKSK_NM1", "国内商店", "TAN_CD", "0001",
                "TAX_PROC_FL", 1, "TUKA_CD", "JPY", "RATE", 1m, "APPROVAL_FL", 1, "KENMEI", "棚の見積", "TRK_YMD", t, "MNT_YMD", t, "CHG_YMD", t);
            // The two lines give KIN 3000 + 500 = 3,500 for lblKinSum and ZEI 300 + 50 = 350 for
            // txtZeiSum.
            Ins("D02_MIT_BD", "MDATA_NO", 21, "MMEI_SEQ", 1, "LINE_NO", 1, "HIN_CD", "H1", "HIN_NM1", "棚", "SUR", 2m, "TANKA", 1500m, "KIN", 3000m, "ZEI", 300m);
            Ins("D02_MIT_BD", "MDATA_NO", 21, "MMEI_SEQ", 2, "LINE_NO", 2, "HIN_CD", "H2", "HIN_NM1", "棚板", "SUR", 5m, "TANKA", 100m, "KIN", 500m, "ZEI", 50m);
            // Set after SetUp has reset gstrAddParam; the fourth element, 21, matches MDATA_NO
            // above.
            FK01.gstrAddParam = new[] { "", "0", "参照", "21" };
            var f = NewForm();
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(f), Is.EqualTo("Sansyo"));
            Assert.That(Get<Label>(f, "lblMode").Text, Is.EqualTo("参照"));
            Assert.That(Get<Control>(f, "txtMitNo").Text, Is.EqualTo("31"));
            Assert.That(Get<Control>(f, "txtTokskNm1").Text, Is.EqualTo("国内商店"));
            Assert.That(Get<Control>(f, "txtDenYmd").Text, Is.EqualTo("2024/07/01"));
            // APPROVAL_FL 1 is expected to show as 申請中.
            Assert.That(Get<Control>(f, "cboApprove").Text, Is.EqualTo("申請中"));
            var sheet = Get<FarPoint.Win.Spread.SheetView>(f, "spd1_Main");
            Assert.That(sheet.RowCount, Is.EqualTo(2));
            Assert.That(sheet.Cells[1, (int)GS.SPR.SprFld_D01.txtSyoNm1].Value, Is.EqualTo("棚板"));
            Assert.That(sheet.Cells[0, (int)GS.SPR.SprFld_D01.txtKin].Value, Is.EqualTo("3,000"));
            Assert.That(Get<Label>(f, "lblKinSum").Text, Is.EqualTo("3,500"));
            Assert.That(Get<Ctl_GcColorNum>(f, "txtZeiSum").Value, Is.EqualTo(350m));
            // 見るだけ: 入力も更新も他のモードへの切替もない
            Assert.That(sheet.Cells[0, (int)GS.SPR.SprFld_D01.txtSyoNum].Locked, Is.True);
            Assert.That(Get<Control>(f, "txtDenYmd").Enabled, Is.False);
            Assert.That(Get<Control>(f, "txtTokskNm1").Enabled, Is.False);
            // Passing b as the message names the button that failed.
            foreach (string b in new[] { "btnF5", "btnF6", "btnF7", "btnF8", "btnF9" }) Assert.That(Get<Button>(f, b).Enabled, Is.False, b);
        }

        [TestCase(FK01.KENGEN_ALL, "Add_1", true)]
        [TestCase(FK01.KENGEN_USE | FK01.KENGEN_SYOKAI, "Edit_1", false)]
        public void DetailMenus_AreEnabledAsTheModeAllows(int PI_Kyoka, string PI_Mode, bool PI_CanEdit)
        {
            // Set before NewForm: KENGEN_ALL starts the form in Add_1, and USE with SYOKAI starts
            // it in Edit_1.
            FK01.gintKyokaKbn = PI_Kyoka;
            var f = NewForm();
            Assert.That(Mode(f), Is.EqualTo(PI_Mode));
            string msg = "";
            // Reflection writes the by-ref second argument back into args, so args[1] holds the
            // method's message and serves as the failure text.
            var args = new object[] { 0, msg };
            Assert.That(Call(f, "ChangeMenuEnabled", args), Is.EqualTo(0), (string)args[1]);
            // 最終行 (新規入力行) では行挿入・移動はできない
            Assert.That(Get<ToolStripMenuItem>(f, "mnuRowIns").Enabled, Is.False);
            Assert.That(Get<ToolStripMenuItem>(f, "mnuRowUp").Enabled, Is.False);
            Assert.That(Get<ToolStripMenuItem>(f, "mnuMultiRowIns").Enabled, Is.EqualTo(PI_CanEdit));
            Assert.That(Get<ToolStripMenuItem>(f, "mnuAllRowDel").Enabled, Is.EqualTo(PI_CanEdit));
            Assert.That(Get<ToolStripMenuItem>(f, "mnuAnotherDenMeisaiCopy").Enabled, Is.EqualTo(PI_CanEdit));
        }

        [Test]
        public void F11_NarrowsTheHeaderAndShowsDepartmentAndContactInTheKeyPanel()
        {
            var f = NewForm();
            var grp = Get<GroupBox>(f, "grpHd");
            int height = grp.Height;
            // The spaces check that the key-panel label shows the name trimmed.
            Get<Control>(f, "txtBusyoNm").Text = " 営業部 ";
            Press(f, "btnF11");
            // The first F11 collapses the header to height 0, and the second restores the height
            // recorded before.
            Assert.That(grp.Height, Is.EqualTo(0));
            Assert.That(Get<Label>(f, "lblBusyoNm_In_KeyPanel").Visible, Is.True);
            Assert.That(Get<Label>(f, "lblBusyoNm_In_KeyPanel").Text, Is.EqualTo("営業部"));
            Press(f, "btnF11");
            Assert.That(grp.Height, Is.EqualTo(height));
            Assert.That(Get<Label>(f, "lblBusyoNm_In_KeyPanel").Visible, Is.False);
        }

        [Test]
        public void HelpLine_CostColumnsHaveHelpOnlyWhenShown()
        {
            var f = NewForm();
            int col = (int)GS.SPR.SprFld_D01.txtGent;
            Call(f, "ShowSetumei", "spd1", 0, col);
            Assert.That(Get<Label>(f, "lblSetumei").Text, Does.StartWith("【見積原単価】"));
            // With this setting false, the same cost cell must give an empty help line.
            MDL_Main.g_Settei.Hyoji_ItemValue[10] = false;
            Call(f, "ShowSetumei", "spd1", 0, col);
            Assert.That(Get<Label>(f, "lblSetumei").Text, Is.EqualTo(""));
            // Row and column -1 are used for a button rather than a sheet cell.
            Call(f, "ShowSetumei", "btnF9", -1, -1);
            Assert.That(Get<Label>(f, "lblSetumei").Text, Does.StartWith("【削除】"));
        }
    }
}
