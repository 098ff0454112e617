/*
 * Runs the purchase entry form FRM_D31_001 end to end against rows seeded for company T31. SetUp
 * writes a numbering row, slip class, suppliers, an item, three purchase orders (Htu) and three
 * purchase slips (Sir), each with one line. Each test then opens the form, types into its controls
 * and presses its function keys. It checks the mode, the shown values, the collected Messages and
 * the rows the form wrote or removed. Start-up parameters in FK01.gstrAddParam and rights in
 * FK01.gintKyokaKbn are set before NewForm, so the form sees them when it opens.
 */
using System;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using NUnit.Framework;

namespace MiteRio
{
    /// <summary>D31 仕入入力: FRM_D31_001 as FkHb_D31.exe starts it, in company "T31".</summary>
    [TestFixture, Apartment(ApartmentState.STA)]
    public class PurchaseEntryTests : FormTest
    {
        protected override string Kai => "T31";
        /// <summary>
        /// Includes D11_URI_HD and D12_URI_BD because NewDoujiForm seeds a sale into them.
        /// </summary>
        protected override string[] Tables => new[] { "C05_SAIBAN", "C06_DENKU", "M42_SIRSK", "M52_HIN", "D21_HTU_HD", "D22_HTU_BD", "D31_SIR_HD",
                                                      "D32_SIR_BD", "R31_SOUKO_HIN", "R23_KESAI_YOTEI", "D11_URI_HD", "D12_URI_BD" };
        private FRM_D31_001 m_frm;

        [SetUp]
        public void SetUp()
        {
            Open("D31");
            // Numbering starts at data 100 and slip 200, so the first slip a test saves is data
            // 101 and slip 201, as several tests assert.
            Ins("C05_SAIBAN", "DEN_BNR", "1", "SAIBANHOU", 2, "KIKAN", "", "DATA_NO", 100, "DEN_NO", 200, "MIN_NO", 1, "MAX_NO", 0);
            Ins("C06_DENKU", "DENKU_CD", "110", "DENKU_RM", "仕入", "SUR_FUGO", 1, "ZAIK_FUGO", 1);
            // S1 月末締、S2 使用しない、S3 都度締、S4 2024/05/31 まで支払締切済
            Ins("M42_SIRSK", "SIRSK_CD", "S1", "SIRSK_NM1", "一商事", "SIHSK_CD", "S1", "SIME_TYPE", 0, "SIME_YMD1", 99, "GENKAKE_FL", 1, "SIYO_KBN", 1);
            // S2 differs from S1 only in SIYO_KBN 0, which NewSlipChecks expects the form to
            // refuse as a supplier not in use.
            Ins("M42_SIRSK", "SIRSK_CD", "S2", "SIRSK_NM1", "二商事", "SIHSK_CD", "S2", "SIME_TYPE", 0, "SIME_YMD1", 99, "GENKAKE_FL", 1, "SIYO_KBN", 0);
            // S3 has SIME_TYPE 2 and GENKAKE_FL 2 and no SIME_YMD1; NewSlipChecks expects the
            // tax-processing message for it.
            Ins("M42_SIRSK", "SIRSK_CD", "S3", "SIRSK_NM1", "三商事", "SIHSK_CD", "S3", "SIME_TYPE", 2, "GENKAKE_FL", 2, "SIYO_KBN", 1);
            // Only S4 carries SHA_SIM_YMD, and slip 62 is made for S4, so editing 62 shows that
            // date in the refusal message.
            Ins("M42_SIRSK", "SIRSK_CD", "S4", "SIRSK_NM1", "四商事", "SIHSK_CD", "S4", "SIME_TYPE", 0, "SIME_YMD1", 99, "GENKAKE_FL", 1, "SIYO_KBN", 1, "SHA_SIM_YMD", "2024/05/31");
            Ins("M52_HIN", "HIN_CD", "H1", "HIN_NM", "ノート", "ZAIKO_YOUHI", 1);
            // 発注 41 (承認済、10 冊のうち 4 冊入荷済)、42 (未承認)、43 (全数入荷済)
            Htu(31, "41", 4, 4, 1);
            Htu(32, "42", 1, 0, 0);
            // Order 43 has all 10 of its 10 received, so there is nothing left to buy from it.
            Htu(33, "43", 4, 10, 2);
            // 仕入 61: 発注 41 の 4 冊、62: 支払締切済の仕入先、63: 転記済
            Sir(51, 61, "S1", "20240599", 0, 31);
            Sir(52, 62, "S4", "20240599", 0, 0);
            Sir(53, 63, "S1", "20240699", 1, 0);
        }

        [TearDown]
        public void TearDown()
        {
            // Null-conditional because a test that fails before NewForm leaves m_frm unset.
            m_frm?.Dispose();
            Close();
        }

        /// <summary>
        /// Adds order PI_HtuNo as data PI_HDataNo with one line of 10 × H1 at 100 (KIN 1000, ZEI
        /// 100 at rate 10). PI_NyuukaSur is the quantity already received, so order 41 with 4
        /// leaves 10 − 4 = 6 open. HTU_NO is right-aligned to 9 characters, which is why one test
        /// trims the shown order number.
        /// </summary>
        private void Htu(int PI_HDataNo, string PI_HtuNo, int PI_ApprovalFl, decimal PI_NyuukaSur, int PI_NyuukaFl)
        {
            Ins("D21_HTU_HD", "HDATA_NO", PI_HDataNo, "HTU_NO", PI_HtuNo.PadLeft(9), "DEN_YMD", "2024/06/01", "SIRSK_CD", "S1", "APPROVAL_FL", PI_ApprovalFl,
                "HTU_STATE", 2, "GENKAKE_FL", 1, "TAX_PROC_FL", 0);
            Ins("D22_HTU_BD", "HDATA_NO", PI_HDataNo, "HMEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "010", "SOUKO_CD", "W1", "HIN_CD", "H1", "HIN_NM1", "ノート",
                "SUR", 10, "TANKA", 100, "KIN", 1000, "ZEIOFF", 1000, "ZEI", 100, "ZEIRIT", 10, "NYUUKA_SUR", PI_NyuukaSur, "NYUUKA_FL", PI_NyuukaFl);
        }

        /// <summary>
        /// Adds purchase slip PI_DenNo as data PI_DataNo with one line of 4 × 100 (KIN 400, ZEI 40)
        /// and CNTER 0. HMEI_SEQ is 1 when the slip is tied to order data PI_HDataNo and 0 when
        /// PI_HDataNo is 0.
        /// </summary>
        private void Sir(int PI_DataNo, int PI_DenNo, string PI_Sirsk, string PI_SimeYmd, int PI_TensoFl, int PI_HDataNo)
        {
            Ins("D31_SIR_HD", "DATA_NO", PI_DataNo, "DEN_NO", PI_DenNo, "DEN_YMD", "2024/06/05", "SIRSK_CD", PI_Sirsk, "SIHSK_CD", PI_Sirsk, "SIME_YMD", PI_SimeYmd,
                "GENKAKE_FL", 1, "TAX_PROC_FL", 0, "APPROVAL_FL", 4, "KEIJO_FL", 1, "TENSO_FL", PI_TensoFl, "HDATA_NO", PI_HDataNo, "CNTER", 0);
            Ins("D32_SIR_BD", "DATA_NO", PI_DataNo, "MEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "110", "SOUKO_CD", "W1", "HIN_CD", "H1", "SUR", 4, "TANKA", 100,
                "KIN", 400, "ZEIOFF", 400, "ZEI", 40, "HDATA_NO", PI_HDataNo, "HMEI_SEQ", PI_HDataNo == 0 ? 0 : 1, "CNTER", 0);
        }

        /// <summary>
        /// Keeps the form in m_frm so TearDown disposes it whatever the test's outcome.
        /// </summary>
        private FRM_D31_001 NewForm() => m_frm = Show(new FRM_D31_001());

        [Test]
        public void PurchaseFromOrder_TheRestOfTheOrderIsBoughtThroughCLS_D31_Sir()
        {
            var f = NewForm();
            Assert.That(Mode(f), Is.EqualTo("Add_1"));
            // 201 is the numbering row's DEN_NO 200 plus one.
            Assert.That(Get<Control>(f, "txtDenNo").Text, Is.EqualTo("201"));

            // Loading order 41 with F5 should move to Add_2 with one line holding the 6 still open
            // (10 ordered − 4 received).
            Type(f, "txtHtuNo", "41");
            Press(f, "btnF5");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(f), Is.EqualTo("Add_2"));
            var sheet = Get<FarPoint.Win.Spread.SheetView>(f, "spd1_Sheet1");
            Assert.That(sheet.RowCount, Is.EqualTo(1));
            Assert.That(sheet.Cells[0, 4].Text, Is.EqualTo("6"));
            Assert.That(Get<Control>(f, "txtSirskNm1").Text, Is.EqualTo("一商事"));

            // The second F5 saves and returns to Add_1 for the next slip.
            Press(f, "btnF5");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(f), Is.EqualTo("Add_1"));
            Assert.That(Convert.ToInt32(Val("SELECT DEN_NO FROM D31_SIR_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 101")), Is.EqualTo(201));
            // Only the ending 99 is checked, the same day value S1 carries in SIME_YMD1.
            Assert.That(Convert.ToString(Val("SELECT SIME_YMD FROM D31_SIR_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 101")), Does.EndWith("99"));
            Assert.That(Convert.ToInt32(Val("SELECT HDATA_NO FROM D31_SIR_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 101")), Is.EqualTo(31));
            Assert.That(Convert.ToDecimal(Val("SELECT SUR FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 101")), Is.EqualTo(6m));
            // 6 × the order's unit price 100 = 600, and the 10 percent rate gives ZEI 60.
            Assert.That(Convert.ToDecimal(Val("SELECT KIN FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 101")), Is.EqualTo(600m));
            Assert.That(Convert.ToDecimal(Val("SELECT ZEI FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 101")), Is.EqualTo(60m));
            // Buying the rest brings the order line's received count to 4 + 6 = 10, and NYUUKA_FL
            // to 2, the value order 43 holds as fully received.
            Assert.That(Convert.ToDecimal(Val("SELECT NYUUKA_SUR FROM D22_HTU_BD WHERE KAISYA_CD = @P1 AND HDATA_NO = 31")), Is.EqualTo(10m));
            Assert.That(Convert.ToInt32(Val("SELECT NYUUKA_FL FROM D22_HTU_BD WHERE KAISYA_CD = @P1 AND HDATA_NO = 31")), Is.EqualTo(2));
        }

        /// <summary>Started by D11 after a sale (売上 71, 2024/06/10) or with its purchase order, as SalesInputForm.BackgroundSave.vb passes them.</summary>
        private FRM_D31_001 NewDoujiForm(params string[] PI_Args)
        {
            // One timestamp serves TRK_YMD, MNT_YMD and CHG_YMD of the sale rows.
            var d = new DateTime(2024, 6, 10);
            Ins("D11_URI_HD", "DATA_NO", 71, "DEN_NO", 71, "DEN_YMD", "2024/06/10", "TOKSK_CD", "C1", "SEQSK_CD", "C1", "GENKAKE_FL", 1, "TAX_PROC_FL", 0,
                "TRK_YMD", d, "MNT_YMD", d, "CHG_YMD", d, "CNTER", 0);
            // Two sale lines: i = 1 gives SUR 3 and GENKA 80 × 3 = 240, and i = 2 gives SUR 2 and
            // GENKA 160.
            for (int i = 1; i <= 2; i++)
            {
                Ins("D12_URI_BD", "DATA_NO", 71, "MEI_SEQ", i, "LINE_NO", i, "DENKU_CD", "010", "HIN_CD", "H1", "HIN_NM1", "ノート", "ZEIRIT", 10, "SUR", 4 - i,
                    "TANKA", 150, "GENTANKA", 80, "GENKA", 80 * (4 - i), "TRK_YMD", d, "MNT_YMD", d, "CHG_YMD", d, "CNTER", 0);
            }
            // The caller's arguments follow two leading entries, "" and "0", the same shape the 参照
            // and 即時修正 tests put in gstrAddParam.
            FK01.gstrAddParam = new[] { "", "0" }.Concat(PI_Args).ToArray();
            return NewForm();
        }

        [Test]
        public void SimultaneousPurchaseOfASale_TheChosenSaleLinesAreBoughtOnTheSalesDate()
        {
            var f = NewDoujiForm("売上同時仕入", "71", "S1", "1");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(f), Is.EqualTo("Add_2"));
            Assert.That(Get<Control>(f, "txtSirskNm1").Text, Is.EqualTo("一商事"));
            Assert.That(Get<Label>(f, "lblDenYmdVal").Text, Is.EqualTo("2024/06/10"));
            var sheet = Get<FarPoint.Win.Spread.SheetView>(f, "spd1_Sheet1");
            Assert.That(sheet.RowCount, Is.EqualTo(1));
            Assert.That(sheet.Cells[0, 4].Text, Is.EqualTo("3"));
            Assert.That(sheet.Cells[0, 7].Text, Is.EqualTo("240"));

            Press(f, "btnF5");
            Assert.That(Messages, Is.Empty);
            // The slip takes the sale's date rather than the day of entry.
            Assert.That(Convert.ToString(Val("SELECT DEN_YMD FROM D31_SIR_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 101")), Is.EqualTo("2024/06/10"));
            Assert.That(Convert.ToInt32(Val("SELECT UDATA_NO FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 101")), Is.EqualTo(71));
            Assert.That(Convert.ToInt32(Val("SELECT UMEI_SEQ FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 101")), Is.EqualTo(1));
        }

        [Test]
        public void SimultaneousPurchaseOfAPurchaseOrder_TheRestOfItsLineIsShownOnTheGivenDate()
        {
            // Order data 31 is order 41, so its 6 still open are shown on the given date.
            var f = NewDoujiForm("発注同時仕入", "2024/06/12", "31", "1");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(f), Is.EqualTo("Add_2"));
            // Trim because HTU_NO is stored right-aligned to 9 characters.
            Assert.That(Get<Control>(f, "txtHtuNo").Text.Trim(), Is.EqualTo("41"));
            Assert.That(Get<Label>(f, "lblDenYmdVal").Text, Is.EqualTo("2024/06/12"));
            var sheet = Get<FarPoint.Win.Spread.SheetView>(f, "spd1_Sheet1");
            Assert.That(sheet.RowCount, Is.EqualTo(1));
            Assert.That(sheet.Cells[0, 4].Text, Is.EqualTo("6"));
        }

        /// <summary>
        /// Sale data 79 was never seeded, and order data 33 is order 43 with every item received.
        /// Either way there is nothing to buy.
        /// </summary>
        [TestCase(new[] { "売上同時仕入", "79", "S1", "1" }, "当該の売上データが削除されました。")]
        [TestCase(new[] { "発注同時仕入", "2024/06/12", "33", "1" }, "当該発注Noに関するリレー仕入入力を行う必要がなくなりました。")]
        public void SimultaneousPurchaseWithNothingLeftToBuy_IsRefusedAndTheScreenWaitsForANewSlip(string[] PI_Args, string PI_Msg)
        {
            var f = NewDoujiForm(PI_Args);
            Assert.That(Messages.Count, Is.EqualTo(1));
            Assert.That(Messages[0], Does.Contain(PI_Msg));
            // A refused start leaves an empty new slip: no supplier and no lines.
            Assert.That(Mode(f), Is.EqualTo("Add_1"));
            Assert.That(Get<Control>(f, "txtSirskCd").Text, Is.Empty);
            Assert.That(Get<FarPoint.Win.Spread.SheetView>(f, "spd1_Sheet1").RowCount, Is.EqualTo(0));
        }

        /// <summary>
        /// Rights are bit flags combined with USE; only the edit-only, view-only and delete-only
        /// combinations are checked here.
        /// </summary>
        [TestCase(FK01.KENGEN_USE | FK01.KENGEN_EDIT, "Edit_1", "修正")]
        [TestCase(FK01.KENGEN_USE | FK01.KENGEN_SYOKAI, "Edit_1", "照会")]
        [TestCase(FK01.KENGEN_USE | FK01.KENGEN_DELETE, "Delete_1", "削除")]
        public void TheScreenOpensInTheModeTheRightsAllow(int PI_Kyoka, string PI_Mode, string PI_ModeText)
        {
            FK01.gintKyokaKbn = PI_Kyoka;
            var f = NewForm();
            Assert.That(Mode(f), Is.EqualTo(PI_Mode));
            Assert.That(Get<Label>(f, "lblMode").Text, Is.EqualTo(PI_ModeText));
            Assert.That(Get<Button>(f, "btnF7").Enabled, Is.False);
        }

        [Test]
        public void NewSlipChecks_RefuseAWrongSlipWithTheCodesMessage()
        {
            // One form is reused for every case, so each case must leave it in Add_1 for the next.
            var f = NewForm();
            (string htu, string sirsk, string msg)[] cases =
            {
                ("", "", "仕入先コードを入力して下さい。"),
                ("", "S9", "入力された仕入先コードは存在しません。"),
                ("", "S2", "仕入先の使用区分が「使用する」に設定されていないため"),
                ("", "S3", "締切形式が都度支払のため、税処理区分を支払時外税にすることはできません。"),
                ("99", "", "入力された発注Noは存在しません。"),
                ("42", "", "入力された発注Noは承認されていません"),
                ("43", "", "指定された発注伝票は全行入荷済みです。"),
            };
            foreach (var c in cases)
            {
                // Clearing first lets Count == 1 refer to this case's message only.
                Messages.Clear();
                Type(f, "txtHtuNo", c.htu);
                Type(f, "txtSirskCd", c.sirsk);
                Press(f, "btnF5");
                Assert.That(Messages.Count, Is.EqualTo(1), c.msg);
                Assert.That(Messages[0], Does.Contain(c.msg));
                Assert.That(Mode(f), Is.EqualTo("Add_1"), c.msg);
            }
            // Numbering starts at 100, so any header above data 100 would be a slip that one of
            // the refused cases wrote.
            Assert.That(Val("SELECT COUNT(*) FROM D31_SIR_HD WHERE KAISYA_CD = @P1 AND DATA_NO > 100"), Is.EqualTo(0));
        }

        [Test]
        public void EditOfAPaymentClosedSlip_ShowsItButAllowsNoUpdate()
        {
            var f = NewForm();
            // F8 switches to edit; slip 62 belongs to S4, whose payments are already closed.
            Press(f, "btnF8");
            Type(f, "txtDenNo", "62");
            Press(f, "btnF5");
            Assert.That(Mode(f), Is.EqualTo("Edit_2"));
            // The date in the message comes from S4's SHA_SIM_YMD.
            Assert.That(Messages.Last(), Is.EqualTo("2024/05/31の支払締切済みですので修正できません。"));
            Assert.That(Get<Button>(f, "btnF5").Enabled, Is.False);
            Assert.That(Get<FarPoint.Win.Spread.SheetView>(f, "spd1_Sheet1").RowCount, Is.EqualTo(1));
        }

        [Test]
        public void Sansyo_FromTheApprovalListOpensTheSlipOfTheGivenDataNoToViewOnly()
        {
            // The last entry is a data number, not a slip number, so data 51 opens slip 61.
            FK01.gstrAddParam = new[] { "", "0", "参照", "51" };
            var f = NewForm();
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(f), Is.EqualTo("Edit_2"));
            Assert.That(Get<Control>(f, "txtDenNo").Text, Is.EqualTo("61"), "data No 51 is slip 61");
            Assert.That(Get<FarPoint.Win.Spread.SheetView>(f, "spd1_Sheet1").RowCount, Is.EqualTo(1));
            Assert.That(Get<Label>(f, "lblMode").Text, Is.EqualTo("照会"));
            Assert.That(Get<Control>(f, "pnlGenkakeFl").Enabled, Is.False);
            Assert.That(Get<Button>(f, "btnF5").Enabled, Is.False);
            Assert.That(Get<Button>(f, "btnF9").Enabled, Is.False);
            Assert.That(Get<Button>(f, "btnF7").Enabled, Is.False);
        }

        [Test]
        public void SokujiSyusei_FromTheSimultaneousPurchaseOfASaleOpensTheSlipOfTheGivenDataNoToEdit()
        {
            // Same shape as the 参照 start, but the slip should open editable with F5 enabled.
            FK01.gstrAddParam = new[] { "", "0", "即時修正", "51" };
            var f = NewForm();
            Assert.That(Get<Control>(f, "txtDenNo").Text, Is.EqualTo("61"));
            Assert.That(Get<Label>(f, "lblMode").Text, Is.EqualTo("修正"));
            Assert.That(Get<Button>(f, "btnF5").Enabled, Is.True);
        }

        [Test]
        public void EditOfAnOpenSlip_SavesTheCashOrCreditChoice()
        {
            var f = NewForm();
            Press(f, "btnF8");
            Type(f, "txtDenNo", "61");
            Press(f, "btnF5");
            Assert.That(Mode(f), Is.EqualTo("Edit_2"));
            Assert.That(Get<Button>(f, "btnF5").Enabled, Is.True);
            // Switching to cash should store GENKAKE_FL 2 in place of the seeded 1 and raise CNTER
            // from 0 to 1.
            Get<RadioButton>(f, "radGenkakeFl_Cash").Checked = true;
            Press(f, "btnF5");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(f), Is.EqualTo("Edit_1"));
            Assert.That(Convert.ToInt32(Val("SELECT GENKAKE_FL FROM D31_SIR_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 51")), Is.EqualTo(2));
            Assert.That(Convert.ToInt32(Val("SELECT CNTER FROM D31_SIR_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 51")), Is.EqualTo(1));
        }

        [Test]
        public void Delete_ASlipWithoutPurchaseOrderIsInTheNumberingRangeAndGoes_ATransferredSlipStays()
        {
            var f = NewForm();
            // F9 is delete mode; slip 63 was seeded with TENSO_FL 1 and is refused.
            Press(f, "btnF9");
            Type(f, "txtDenNo", "63");
            Press(f, "btnF5");
            Assert.That(Messages, Is.EqualTo(new[] { "指定されたデータは転記済みのため、削除できません。" }));
            Assert.That(Get<Button>(f, "btnF5").Enabled, Is.False);

            Messages.Clear();
            // Slip 64 is inserted while the form is open and without an order (HDataNo 0). The
            // form still finds it at lookup.
            Press(f, "btnF6");
            Sir(54, 64, "S1", "20240699", 0, 0);
            Type(f, "txtDenNo", "64");
            Press(f, "btnF5");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(f), Is.EqualTo("Delete_2"));
            Press(f, "btnF5");
            // The confirmation is the only message, and afterwards both the header and line rows
            // of data 54 are gone.
            Assert.That(Messages, Is.EqualTo(new[] { "この伝票を削除します。よろしいですか？" }));
            Assert.That(Val("SELECT COUNT(*) FROM D31_SIR_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 54"), Is.EqualTo(0));
            Assert.That(Val("SELECT COUNT(*) FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 54"), Is.EqualTo(0));
            Assert.That(Mode(f), Is.EqualTo("Delete_1"));
        }
    }
}
