/*
 * Tests the closing-date search and the billing reference on FRM_LU10_001. SetUp fills six billing
 * parties and C1's and C2's slips, balance and receipt for 2024/05. Each test opens a fresh form
 * through Search, which sets the date and the radio buttons and then clicks btnSearch. Codes reads
 * the listed party codes back from the grid.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using NUnit.Framework;

namespace MiteRio
{
    /// <summary>LU10 請求締切処理: the billing parties to close for a closing date, and 請求額参考.</summary>
    [TestFixture, Apartment(ApartmentState.STA)]
    public class BillingCloseTests : FragTest
    {
        [SetUp]
        public void SetUp()
        {
            // Runs after the base Connect, so the connection is open and the tables are cleared
            // before these rows go in. The program id is set before any form is made.
            FK01.gstrPgID = "LU10";
            // C1 月末締、C2 20日締 (月末締の伝票あり)、C3 月末締で確定済、C4 週締 (金曜)、C5 使用しない、C6 5/31 で締め済
            Toksk("C1", 0, 99, 1, "", "20240499");
            Toksk("C2", 0, 20, 1, "", "");
            Toksk("C3", 0, 99, 1, "20240599", "20240499");
            Toksk("C4", 1, 95, 1, "", "");
            Toksk("C5", 0, 99, 0, "", "");
            Toksk("C6", 0, 99, 1, "", "20240599");
            // This slip closes with SIME_YMD 20240599, and it is what puts C2, a party that closes
            // on the 20th, into the 5/31 list.
            Ins("D11_URI_HD", "DATA_NO", 1, "DEN_NO", 1, "DEN_YMD", "2024/05/20", "SEQSK_CD", "C2", "TOKSK_CD", "C2", "SIME_YMD", "20240599", "KEIJO_FL", 1, "GENKAKE_FL", 1);
            Ins("D11_URI_HD", "DATA_NO", 2, "DEN_NO", 2, "DEN_YMD", "2024/05/10", "SEQSK_CD", "C1", "TOKSK_CD", "C1", "SIME_YMD", "20240599", "KEIJO_FL", 1, "GENKAKE_FL", 1);
            Ins("D12_URI_BD", "DATA_NO", 2, "MEI_SEQ", 1, "LINE_NO", 1, "ZEIOFF", 20000, "ZEI", 2000, "KIN", 20000);
            // C1 は請求時外税: 明細の ZEI と同じ税を一括税伝票 (999999999) の 961 行が IKKATUZEI に持つ
            Ins("D11_URI_HD", "DATA_NO", 4, "DEN_NO", 999999999, "DEN_YMD", "2024/05/31", "SEQSK_CD", "C1", "TOKSK_CD", "C1", "SIME_YMD", "20240599", "KEIJO_FL", 1, "GENKAKE_FL", 1);
            Ins("D12_URI_BD", "DATA_NO", 4, "MEI_SEQ", 1, "LINE_NO", 256, "DENKU_CD", "961", "IKKATUZEI", 2000);
            Ins("M63_SEQSK_ZAN", "SEQSK_CD", "C1", "ST_SEZN_YMD", "2024/04/30", "ST_SEZN_KIN", 10000);
            Ins("C06_DENKU", "DENKU_CD", "710", "DENKU_RM", "入金", "KNG_FUGO", 1, "GENKAKE_FL", 1);
            Ins("D71_NYUKN_HD", "DATA_NO", 3, "DEN_NO", 3, "DEN_YMD", "2024/05/15", "TOKSK_CD", "C1", "SEQSK_CD", "C1");
            Ins("D72_NYUKN_BD", "DATA_NO", 3, "MEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "710", "KIN", 5000);
        }

        /// <summary>
        /// Inserts a customer that is its own billing party, with GENKAKE_FL fixed at 1. An empty
        /// string stands for an unset date.
        /// </summary>
        private void Toksk(string PI_Cd, int PI_SimeType, int PI_SimeYmd1, int PI_SiyoKbn, string PI_KakuteiYmd, string PI_SimYmd)
        {
            Ins("M32_TOKSK", "TOKSK_CD", PI_Cd, "SEQSK_CD", PI_Cd, "TOKSK_NM1", "請求先" + PI_Cd, "TOKSK_RM", PI_Cd + "略", "SIME_TYPE", PI_SimeType,
                "SIME_YMD1", PI_SimeYmd1, "GENKAKE_FL", 1, "SIYO_KBN", PI_SiyoKbn, "SEIQ_KAKUTEI_YMD", PI_KakuteiYmd, "SEIQ_SIM_YMD", PI_SimYmd);
        }

        /// <summary>
        /// Joins the column 0 text of every row with commas. An empty sheet gives "", which
        /// Is.Empty accepts.
        /// </summary>
        private static string Codes(Form PI_Form)
        {
            var sh = Get<SheetView>(PI_Form, "spd1_Main");
            return string.Join(",", Enumerable.Range(0, sh.RowCount).Select(r => sh.Cells[r, 0].Text));
        }

        /// <summary>
        /// Radio buttons are found by control name. radKakutei switches the search to confirmed
        /// parties before btnSearch is clicked.
        /// </summary>
        private static FRM_LU10_001 Search(string PI_Ymd, string PI_SimeType = null, bool PI_Kakutei = false)
        {
            var f = Show(new FRM_LU10_001());
            Get<GrapeCity.Win.Editors.GcDateTime>(f, "txtSimeYmd").Value = DateTime.Parse(PI_Ymd);
            if (PI_SimeType != null) Get<RadioButton>(f, PI_SimeType).PerformClick();
            if (PI_Kakutei) Get<RadioButton>(f, "radKakutei").Checked = true;
            Click(f, "btnSearch");
            return f;
        }

        [Test]
        public void Search_ListsTheBillingPartiesToClose_AndTheReferenceGivesTheAmount()
        {
            var f = Search("2024/05/31");
            // C3 is confirmed, C4 closes weekly and C5 has SIYO_KBN 0, so all three are left out.
            // C6 stays in even though it is already closed.
            Assert.That(Codes(f), Is.EqualTo("C1,C2,C6"));
            var sh = Get<SheetView>(f, "spd1_Main");
            Assert.That(sh.Rows[2].ForeColor, Is.EqualTo(Color.OrangeRed), "C6 is closed on the date already");
            Assert.That(sh.Rows[0].ForeColor, Is.Not.EqualTo(Color.OrangeRed));
            // Column 3 shows C1's carry-forward date from M63_SEQSK_ZAN.
            Assert.That(sh.Cells[0, 3].Text + " " + sh.Cells[0, 5].Text, Is.EqualTo("2024/04/30 なし"));
            Assert.That(Get<Button>(f, "btnSankou").Enabled);

            string kon = null, seqsk = null;
            // OnDialog runs only for modal forms, so these labels are read from the form btnSankou
            // opens while it is still open. The base timer closes it afterwards.
            OnDialog = d =>
            {
                seqsk = Get<Label>(d, "lblSeqsk").Text;
                kon = Get<Label>(d, "lblKonKin").Text;
            };
            Click(f, "btnSankou");
            Assert.That(seqsk, Is.EqualTo("C1  C1略"));
            Assert.That(kon, Is.EqualTo("27,000"), "10,000 + 20,000 + tax 2,000 (once) - receipt 5,000");
            Assert.That(Messages, Is.Empty);
        }

        [Test]
        public void WeeklyClosingAndConfirmedState_ChooseOtherParties()
        {
            Assert.That(Codes(Search("2024/05/31", "radSimeType_Syu")), Is.EqualTo("C4"), "a Friday: weekly day 95");
            Assert.That(Codes(Search("2024/05/31", null, true)), Is.EqualTo("C3"));
            Assert.That(Codes(Search("2024/05/20")), Is.EqualTo("C2"), "the 20th: C2 by its closing day");
        }

        [Test]
        public void NoClosingDate_IsAskedFor()
        {
            // No date is set, so the search stops at the message and the sheet stays empty.
            var f = Show(new FRM_LU10_001());
            Click(f, "btnSearch");
            Assert.That(Messages, Is.EqualTo(new[] { "締切日を入力してください。" }));
            Assert.That(Codes(f), Is.Empty);
        }
    }
}
