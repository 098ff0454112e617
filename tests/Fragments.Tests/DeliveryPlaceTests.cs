/*
 * Tests the FRM_M33_001 list of delivery places. The cell locks depend on FK01.gintKyokaKbn and on
 * whether a row is stored or new. The F5, F8, F9 and F11 buttons follow the list or single-record
 * mode. SetUp stores N1, linked to a customer and an office, and N2, which is unused and unlinked.
 * Each test opens a form and fills the grid with btnHyoji. The form's private handlers are reached
 * through the base Call and Get.
 */
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using NUnit.Framework;

namespace MiteRio
{
    /// <summary>M33 納入先登録: the list of M33_NOUNYUSAKI, its cells locked by the user's rights, the F-keys by mode.</summary>
    [TestFixture, Apartment(ApartmentState.STA)]
    public class DeliveryPlaceTests : FragTest
    {
        [SetUp]
        public void SetUp()
        {
            FK01.gstrPgID = "M33";
            Ins("M32_TOKSK", "TOKSK_CD", "T1", "TOKSK_NM1", "得意一商事", "TOKSK_RM", "得意一", "SEQSK_CD", "T1", "SIYO_KBN", 1);
            Ins("M20_JIGYOUSYO", "JIGYOU_CD", "J1", "JIGYOU_NM", "本社", "JIGYOU_RM", "本社");
            // N1's links make the list show T1's short name and J1's name. N2 has no links and
            // SIYO_KBN 0, which is shown as 使用しない.
            Ins("M33_NOUNYUSAKI", "NOUNYU_CD", "N1", "NOUNYU_NM1", "一号倉庫", "TOKSK_CD", "T1", "JIGYOU_CD", "J1", "SIYO_KBN", 1,
                "TRK_YMD", new System.DateTime(2024, 4, 1, 9, 0, 0), "CNTER", 2);
            Ins("M33_NOUNYUSAKI", "NOUNYU_CD", "N2", "NOUNYU_NM1", "二号店舗", "SIYO_KBN", 0, "TRK_YMD", new System.DateTime(2024, 4, 2, 9, 0, 0));
        }

        private static SheetView Sheet(Form PI_Form) => Get<FpSpread>(PI_Form, "spdMaster").ActiveSheet;

        private static bool Enabled(Form PI_Form, string PI_Button) => Get<Button>(PI_Form, PI_Button).Enabled;

        [Test]
        public void List_LocksCellsByRights_AndTheFKeysFollowTheMode()
        {
            var f = Show(new FRM_M33_001());
            Assert.That(Get<Button>(f, "btnF8").Text, Is.EqualTo("個別表示"));
            Click(f, "btnHyoji");
            var sh = Sheet(f);
            // Row 0 is N1, row 1 is N2 and row 2 is the empty new row. Column 1 is the delete box
            // and column 2 the code.
            Assert.That(sh.ColumnCount, Is.EqualTo(32));
            Assert.That(sh.RowCount, Is.EqualTo(3), "two stored rows and the new one");
            Assert.That(sh.Cells[0, 2].Text + " " + sh.Cells[0, 19].Text + " " + sh.Cells[0, 21].Text, Is.EqualTo("N1 得意一 本社"));
            Assert.That(sh.Cells[1, 26].Text, Is.EqualTo("使用しない"));
            Assert.That(sh.Cells[0, 2].Locked && !sh.Cells[0, 3].Locked && sh.Cells[0, 31].Locked, "stored row: its code is the key");
            Assert.That(!sh.Cells[2, 2].Locked && !sh.Cells[2, 1].Locked, "new row");
            Assert.That(Enabled(f, "btnF5") || Enabled(f, "btnF9"), Is.False);

            // 削除にチェック: 行はロックして灰色、F5 が使える
            sh.SetActiveCell(0, 1);
            // The grid's private ClickButtonCell is called directly. The active cell is set first,
            // just as a click on the delete box would set it.
            Call(Get<FpSpread>(f, "spdMaster"), "ClickButtonCell", sh, 0, 1);
            Assert.That(sh.Cells[0, 3].Locked && sh.Cells[0, 3].BackColor == SpdComm.spdDeathRowBackColor);
            Assert.That(Enabled(f, "btnF5"), Is.True);

            // F8: 現在行の納入先を個別に、もう一度で一覧に
            Call(f, "ShowEditor", 0, 3);
            Click(f, "btnF8");
            Assert.That(Get<Panel>(f, "pnlKobetu").Visible && !f.pnl1.Visible);
            Assert.That(Get<Control>(f, "txtCd").Text, Is.EqualTo("N1"));
            Assert.That(Get<Button>(f, "btnF8").Text, Is.EqualTo("一覧表示"));
            Assert.That(Enabled(f, "btnF5") || Enabled(f, "btnF9") || Enabled(f, "btnF11"), Is.False);
            Click(f, "btnF8");
            Assert.That(f.pnl1.Visible && sh.RowCount == 1);
            Assert.That(Messages, Is.Empty);
        }

        [Test]
        public void ViewAndAddRights_LockTheStoredRows_AndKeepTheNewOne()
        {
            // Rights are bit flags joined with OR. Each Show builds a new form that picks up the
            // current flags. The earlier forms are disposed in the base TearDown.
            FK01.gintKyokaKbn = FK01.KENGEN_USE | FK01.KENGEN_SYOKAI | FK01.KENGEN_ADD;
            var f = Show(new FRM_M33_001());
            Click(f, "btnHyoji");
            var sh = Sheet(f);
            Assert.That(sh.RowCount, Is.EqualTo(3));
            Assert.That(sh.Cells[0, 1].Locked && sh.Cells[0, 3].Locked, "no delete nor edit rights");
            Assert.That(!sh.Cells[2, 1].Locked && !sh.Cells[2, 3].Locked, "the new row can be filled and dropped");
            Assert.That(Enabled(f, "btnF11") && Enabled(f, "btnHyoji"));

            FK01.gintKyokaKbn = FK01.KENGEN_USE | FK01.KENGEN_SYOKAI;
            f = Show(new FRM_M33_001());
            Click(f, "btnHyoji");
            Assert.That(Sheet(f).RowCount, Is.EqualTo(2), "no new row without add rights");
            Assert.That(Enabled(f, "btnF11"), Is.False);

            FK01.gintKyokaKbn = FK01.KENGEN_USE | FK01.KENGEN_SYOKAI | FK01.KENGEN_DELETE;
            f = Show(new FRM_M33_001());
            Click(f, "btnHyoji");
            Assert.That(!Sheet(f).Cells[0, 1].Locked && Sheet(f).Cells[0, 3].Locked, "delete rights without edit rights: only the delete box");
        }

        [Test]
        public void Search_ByNameOrCodePrefix()
        {
            var f = Show(new FRM_M33_001());
            // 店舗 sits at the end of N2's name, not at its start, yet the name search finds N2. The
            // count of 2 includes the new row.
            Get<Control>(f, "txtJoken").Text = "店舗";
            Click(f, "btnHyoji");
            Assert.That(Sheet(f).RowCount == 2 && Sheet(f).Cells[0, 2].Text == "N2");
            // radSearchCd makes the same text box match codes instead of names.
            Get<RadioButton>(f, "radSearchCd").Checked = true;
            Get<Control>(f, "txtJoken").Text = "N1";
            Click(f, "btnHyoji");
            Assert.That(Sheet(f).RowCount == 2 && Sheet(f).Cells[0, 2].Text == "N1");
        }
    }
}
