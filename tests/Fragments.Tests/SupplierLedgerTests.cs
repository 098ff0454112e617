/*
 * Tests the FRM_LS31_001 supplier ledger for payee P1. SetUp stores the opening balances, six
 * purchase slips around the period and two payment slips. Search opens a form, sets the period and
 * any extra conditions, and returns the grid. Kin reads cell values as decimals for the balance
 * arithmetic.
 */
using System;
using System.Threading;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using NUnit.Framework;

namespace MiteRio
{
    /// <summary>LS31 仕入先元帳: the carry-forward, the total of each slip and the payee's total, two rows each.</summary>
    [TestFixture, Apartment(ApartmentState.STA)]
    public class SupplierLedgerTests : FragTest
    {
        [SetUp]
        public void SetUp()
        {
            FK01.gstrPgID = "LS31";
            // m_Joken is static, so it is reset here; otherwise one test's conditions would carry
            // into the next test's search.
            MDL_LS31_Main.m_Joken.Initialize();
            Ins("C06_DENKU", "DENKU_CD", "810", "DENKU_RM", "支払", "KNG_FUGO", 1, "GENKAKE_FL", 1);
            // 810 and 820 differ only in GENKAKE_FL, 1 and 3. Slip 21 uses 810 and slip 22 uses
            // 820.
            Ins("C06_DENKU", "DENKU_CD", "820", "DENKU_RM", "前払", "KNG_FUGO", 1, "GENKAKE_FL", 3);
            Ins("M42_SIRSK", "SIRSK_CD", "P1", "SIRSK_NM1", "一商会", "SIRSK_RM", "一商", "SIHSK_CD", "P1", "TAX_PROC_FL", 1);
            // The payable balance starts at 30,000 from 20240430, and the prepaid balance at 5,000
            // from 2024/03/31.
            Ins("M64_SIHSK_ZAN", "SIHSK_CD", "P1", "ST_SHZN_YMD", "20240430", "ST_SHZN_KIN", 30000, "ST_KAZN_YMD", "2024/03/31", "ST_MAZN_KIN", 5000);
            // 11 は支払先残高の日より前、12 は期間の前、13～15 は期間の掛・前払・現金、16 は未計上
            Sir(1, 11, "2024/04/20", 1, 1, 1000, 100);
            Sir(2, 12, "2024/05/05", 1, 1, 10000, 1000);
            Sir(3, 13, "2024/05/12", 1, 1, 20000, 2000);
            Sir(4, 14, "2024/05/15", 3, 1, 3000, 300);
            Sir(5, 15, "2024/05/16", 2, 1, 500, 50);
            Sir(6, 16, "2024/05/17", 1, 0, 9000, 900);
            Sha(7, 21, "2024/05/20", "810", 15000);
            Sha(8, 22, "2024/05/25", "820", 4000);
        }

        /// <summary>
        /// Stores one slip with a single detail line whose KIN equals its tax-excluded amount.
        /// GENKAKE_FL 1, 3 and 2 are used for the credit, prepaid and cash slips.
        /// </summary>
        private void Sir(int PI_DataNo, int PI_DenNo, string PI_Ymd, int PI_GenkakeFl, int PI_KeijoFl, decimal PI_ZeiOff, decimal PI_Zei)
        {
            Ins("D31_SIR_HD", "DATA_NO", PI_DataNo, "DEN_NO", PI_DenNo, "DEN_YMD", PI_Ymd, "SIRSK_CD", "P1", "SIHSK_CD", "P1",
                "GENKAKE_FL", PI_GenkakeFl, "KEIJO_FL", PI_KeijoFl, "TAX_PROC_FL", 1);
            Ins("D32_SIR_BD", "DATA_NO", PI_DataNo, "MEI_SEQ", 1, "LINE_NO", 1, "ZEIOFF", PI_ZeiOff, "ZEI", PI_Zei, "KIN", PI_ZeiOff);
        }

        private void Sha(int PI_DataNo, int PI_DenNo, string PI_Ymd, string PI_Denku, decimal PI_Kin)
        {
            Ins("D81_SHA_HD", "DATA_NO", PI_DataNo, "DEN_NO", PI_DenNo, "DEN_YMD", PI_Ymd, "SIRSK_CD", "P1", "SIHSK_CD", "P1");
            Ins("D82_SHA_BD", "DATA_NO", PI_DataNo, "MEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", PI_Denku, "KIN", PI_Kin);
        }

        /// <summary>
        /// Defaults to the period 2024/05/10 to 2024/05/31. PI_Joken changes the conditions before
        /// btnSearch is clicked.
        /// </summary>
        private static SheetView Search(Action<Form> PI_Joken = null, string PI_Fr = "2024/05/10", string PI_To = "2024/05/31")
        {
            var f = Show(new FRM_LS31_001());
            Get<GrapeCity.Win.Editors.GcDateTime>(f, "txtKikanFr").Value = DateTime.Parse(PI_Fr);
            Get<GrapeCity.Win.Editors.GcDateTime>(f, "txtKikanTo").Value = DateTime.Parse(PI_To);
            PI_Joken?.Invoke(f);
            Click(f, "btnSearch");
            return Get<FpSpread>(f, "spdMain").ActiveSheet;
        }

        /// <summary>
        /// Convert.ToDecimal gives 0 for a null cell value.
        /// </summary>
        private static decimal Kin(SheetView PI_Sheet, int PI_Row, int PI_Col) => Convert.ToDecimal(PI_Sheet.Cells[PI_Row, PI_Col].Value);

        [Test]
        public void Ledger_CarriesForward_TotalsEachSlip_AndThePayee()
        {
            var sh = Search();
            // Each entry takes two rows. The upper row holds the tax as text in column 7 and the
            // prepaid balance in column 10; the lower row holds the amounts and the payable
            // balance. Rows 2 to 11 are slips 13, 14, 15, 21 and 22. Slip 16 is unposted, and slip
            // 11 falls before the balance date.
            Assert.That(sh.RowCount, Is.EqualTo(14), "carry-forward, five slips, the total");
            Assert.That(sh.Cells[1, 2].Text.Trim(), Is.EqualTo("【繰越】"));
            // The 41,000 is 30,000 plus slip 12's 10,000 and its 1,000 tax. Slip 12 falls after
            // the balance date but before the period.
            Assert.That(new[] { Kin(sh, 0, 10), Kin(sh, 1, 10) }, Is.EqualTo(new[] { 5000m, 41000m }), "prepaid, and payable 30,000 + slip 12");
            Assert.That(sh.Cells[3, 2].Value, Is.EqualTo("＊　仕入 (13)計　＊"));
            Assert.That(sh.Cells[2, 7].Value, Is.EqualTo("2,000"));
            // The 63,000 is 41,000 + 20,000 + 2,000.
            Assert.That(new[] { Kin(sh, 3, 7), Kin(sh, 3, 10) }, Is.EqualTo(new[] { 20000m, 63000m }));
            // The 1,700 is 5,000 - 3,000 - 300.
            Assert.That(Kin(sh, 4, 10) == 1700m && (string)sh.Cells[4, 7].Value == "300", "the prepaid purchase lowers the prepaid balance");
            // Cash slip 15 leaves the payable balance at 63,000, and the payment of 15,000 brings
            // it down to 48,000.
            Assert.That(new[] { Kin(sh, 9, 9), Kin(sh, 9, 10) }, Is.EqualTo(new[] { 15000m, 48000m }), "payment 21");
            // The 5,700 is 1,700 + 4,000.
            Assert.That(new[] { Kin(sh, 11, 9), Kin(sh, 10, 10) }, Is.EqualTo(new[] { 4000m, 5700m }), "prepayment 22");
            Assert.That(sh.Cells[13, 2].Value, Is.EqualTo("＊　一商計　＊"));
            Assert.That(sh.Cells[12, 7].Value, Is.EqualTo("2,350"));
            // The 23,500 is 20,000 + 3,000 + 500, and 2,350 is the sum of their taxes. The 19,000
            // is 15,000 + 4,000.
            Assert.That(new[] { Kin(sh, 13, 7), Kin(sh, 13, 9), Kin(sh, 13, 10), Kin(sh, 12, 10) }, Is.EqualTo(new[] { 23500m, 19000m, 48000m, 5700m }));
            Assert.That(sh.Cells[12, 0].BackColor, Is.EqualTo(FK01.gcolorGokeiBack));
            Assert.That(Messages, Is.Empty);
        }

        [Test]
        public void BalanceTargetAndCashOnly_LeaveOutTheirColumns()
        {
            var sh = Search(f => Get<RadioButton>(f, "radTaisyo_Kai").Checked = true);
            Assert.That(sh.Cells[2, 10].Value == null && Kin(sh, 3, 10) == 63000m, "payable balance only");

            sh = Search(f => { Get<CheckBox>(f, "chkKaikakeSir").Checked = false; Get<CheckBox>(f, "chkMaeHaraiSir").Checked = false; });
            // Only cash slip 15 remains: rows 0–1 are the carry-forward, 2–3 the slip and 4–5 the
            // total.
            Assert.That(sh.RowCount, Is.EqualTo(6), "carry-forward, cash slip 15, the total");
            Assert.That(sh.Cells[1, 2].Value == null && sh.Cells[5, 9].Value == null && sh.Cells[5, 10].Value == null);
            Assert.That(Kin(sh, 5, 7), Is.EqualTo(500m));
        }

        [Test]
        public void PeriodBackwards_IsRefused()
        {
            // The message is caught by the base timer, and no rows are loaded.
            var sh = Search(null, "2024/05/31", "2024/05/10");
            Assert.That(Messages, Is.EqualTo(new[] { "期間の開始が終了より後です。" }));
            Assert.That(sh.RowCount, Is.EqualTo(0));
        }
    }
}
