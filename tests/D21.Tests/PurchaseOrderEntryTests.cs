/*
 * Drives the D21 purchase order form against a database opened from FkHanbai.udl. SetUp deletes
 * and refills one company's master, order and production rows through Com01. Each test then opens
 * FRM_D21_001 and works it through private fields, buttons and its grid key handler, found by
 * reflection. The assertions read both the form's state and the rows it saved. The shared Messages
 * list is filled only while WinForms messages are pumped, so it is checked after NewForm, Press or
 * a modal box. TearDown runs Clean while the connection is still open and only then closes it.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using NUnit.Framework;

namespace MiteRio
{
    /// <summary>
    /// D21 発注入力: FRM_D21_001 as FkHb_D21.exe starts it, in company "0028" (numeric: the order class reads the company code as a number) (orders, a production slip, suppliers and
    /// products of its own). Message boxes (Mono's are modal forms) are closed with Yes by a timer that keeps their text.
    /// </summary>
    [TestFixture, Apartment(ApartmentState.STA)]
    public class PurchaseOrderEntryTests
    {
        private const string Kai = "0028";
        /// <summary>
        /// NonPublic is included so that Get and Call reach the form's private controls, fields and
        /// handlers.
        /// </summary>
        private const BindingFlags BF = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;
        /// <summary>
        /// Clean empties this company's rows in each of these tables. C05_SAIBAN is in the list, so
        /// numbering restarts each test, and the expected data No 11 and order No 501 hold in every
        /// test.
        /// </summary>
        private static readonly string[] Tables = { "C05_SAIBAN", "C06_DENKU", "C15_UNYO", "C14_ACTIVE_PG", "C16_OPERATION_LOG", "M01_KAZEI_HD",
            "M01_KAZEI_BD", "M29_TANTO", "M42_SIRSK", "M52_HIN", "M65_TUKA", "D06_JYU_HD", "D07_JYU_BD", "D21_HTU_HD", "D22_HTU_BD",
            "D61_PRD_HD", "D62_PRD_BD" };

        private Com01 m_cn;
        /// <summary>
        /// Written by the timer's Tick handler on the UI thread, cleared in SetUp, and read by the
        /// tests after the form has pumped messages.
        /// </summary>
        private readonly List<string> Messages = new List<string>();
        private System.Windows.Forms.Timer m_timer;
        private FRM_D21_001 m_frm;

        [SetUp]
        public void SetUp()
        {
            m_cn = new Com01();
            // The .udl file is looked up in the test output folder, and the test stops here unless
            // Com01 opens it with Ok.
            Assert.That(m_cn.OpenUdl(Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), Is.EqualTo(Com01Def.Com01Err.Ok));
            FK01.gcnnMain = m_cn;
            FK01.gstrKaiCd = Kai;
            FK01.gstrInpMan = "0001";
            FK01.gstrTanmatu = "T28";
            FK01.gstrPgID = "D21";
            FK01.gstrAddParam = new[] { "" };
            FK01.gintKyokaKbn = FK01.KENGEN_ALL;
            // Clean runs before the inserts so that rows left by an aborted run cannot collide
            // with the fixtures.
            Clean();
            // This row must be in place before FK01_GetUnyoInfoComm on the next lines reads the
            // settings.
            Ins("C15_UNYO", "PG_ID", "", "TAN_CD", "", "UNYO_KEY", "TAX_LAST_LINE_NO", "UNYO_VAL", "999");
            string msg = "";
            FK01.FK01_GetUnyoInfoComm(ref msg);
            // The tests expect the first new order to get data No 11 and order No 501, one past
            // the DATA_NO 10 and DEN_NO 500 stored here.
            Ins("C05_SAIBAN", "DEN_BNR", "J", "SAIBANHOU", 2, "KIKAN", "", "DATA_NO", 10, "DEN_NO", 500, "MIN_NO", 1, "MAX_NO", 0);
            foreach (var d in new[] { "010", "012", "013", "020", "022", "023", "030", "090", "091" })
            {
                // TANKA_FUGO is -1 for the codes ending in 2 and 1 for the rest. For example,
                // "012" gets -1 and "010" gets 1.
                Ins("C06_DENKU", "DENKU_CD", d, "DENKU_RM", "伝区" + d, "TANKA_FUGO", d.EndsWith("2") ? -1 : 1);
            }
            foreach (var k in new[] { "Q2", "10" })
            {
                // Q2 and 10 carry 10% from 2019/10/01, and Q9 below carries 0%. So the first
                // test's slip totals 800 + 360 = 1160 plus 116 tax, which is 1,276.
                Ins("M01_KAZEI_HD", "KAZEI", k, "KAZEI_RM", "課税" + k, "ZEIBUN", 0, "SIYO_KBN", 1);
                Ins("M01_KAZEI_BD", "KAZEI", k, "SEKOU_YMD", "20191001", "ZEIRIT", 10);
            }
            Ins("M01_KAZEI_HD", "KAZEI", "Q9", "KAZEI_RM", "非課税仕入", "ZEIBUN", 1, "SIYO_KBN", 1);
            Ins("M01_KAZEI_BD", "KAZEI", "Q9", "SEKOU_YMD", "19890401", "ZEIRIT", 0);
            Ins("M65_TUKA", "TUKA_CD", "JPY", "TUKA_NM", "円", "HYOJI_JUN", 1);
            Ins("M29_TANTO", "TAN_CD", "0001", "TAN_NM", "試験 一郎", "TAN_RM", "試験", "SIYO_KBN", 1, "HTU_END_APPROVER_MAIN", "0009");
            // S1 掛・伝票毎外税、S2 現金
            Ins("M42_SIRSK", "SIRSK_CD", "S1", "SIRSK_NM1", "一商事", "SIRSK_RM", "一商", "SIHSK_CD", "S1", "TUKA_CD", "JPY", "GENKAKE_FL", 1, "TAX_PROC_FL", 1, "SIYO_KBN", 1);
            Ins("M42_SIRSK", "SIRSK_CD", "S2", "SIRSK_NM1", "二商事", "SIRSK_RM", "二商", "SIHSK_CD", "S2", "TUKA_CD", "JPY", "GENKAKE_FL", 2, "TAX_PROC_FL", 1, "SIYO_KBN", 1);
            // These purchase prices (60 and 120) are what the tests expect a line to show when no
            // other price is given. For example, H2 shows 120 on order 71's second line.
            Ins("M52_HIN", "HIN_CD", "H1", "HIN_NM", "部材一", "TANI_NM", "個", "KAZEI_SIRCD", "10", "HSIR_TNK_NUKI", 60, "SIYO_KBN", 1);
            Ins("M52_HIN", "HIN_CD", "H2", "HIN_NM", "部材二", "TANI_NM", "箱", "KAZEI_SIRCD", "10", "HSIR_TNK_NUKI", 120, "SIYO_KBN", 1);
            // 受注 71: 2 行と記事、受注 72: 発注済の 1 行だけ
            Jyu(71, "71");
            JyuBd(71, "71", 1, "410", "H1", 10, 0);
            JyuBd(71, "71", 2, "410", "H2", 3, 0);
            JyuBd(71, "71", 3, "490", "", 0, 0);
            Jyu(72, "72");
            JyuBd(72, "72", 1, "410", "H1", 5, 1);
            // 生産 81: 資材 2 行とラベル
            Ins("D61_PRD_HD", "DATA_NO", 81, "DEN_NO", 81, "DEN_YMD", "2024/07/05", "TAN_CD", "0001", "CNTER", 0);
            PrdBd(1, "A11", "H1", 20);
            PrdBd(2, "A11", "H2", 5);
            // A label line with no product and a quantity of 0. The production test expects it
            // saved with PMEI_SEQ 0.
            PrdBd(3, "A90", "", 0);

            Messages.Clear();
            // A Windows Forms timer ticks on the UI thread only while a message loop runs. A modal
            // box's own loop therefore fires it, and so do the DoEvents calls in NewForm and
            // Press.
            m_timer = new System.Windows.Forms.Timer { Interval = 100 };
            m_timer.Tick += (s, e) =>
            {
                // The open forms are copied with ToList because closing one changes
                // Application.OpenForms during the loop.
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                {
                    // Dialogs are found by type name. Their text comes from the private field
                    // msgbox_text, or from the form title when that field is absent.
                    if (f.GetType().Name != "MessageBoxForm") continue;
                    var fld = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                    Messages.Add(fld == null ? f.Text : (string)fld.GetValue(f));
                    // DialogResult is set before Close so that the waiting ShowDialog returns Yes;
                    // confirmations such as the one in the Delete test therefore go ahead.
                    f.DialogResult = DialogResult.Yes;
                    f.Close();
                }
            };
            m_timer.Start();
        }

        [TearDown]
        public void TearDown()
        {
            // The null check is there because m_frm stays null until NewForm has run.
            m_frm?.Dispose();
            m_timer.Dispose();
            Clean();
            m_cn.Close();
        }

        private void Clean()
        {
            foreach (string t in Tables)
            {
                int n = 0;
                m_cn.RunSql("DELETE FROM " + t + " WHERE KAISYA_CD = @P1", ref n, Kai);
            }
        }

        private void Jyu(int PI_DataNo, string PI_No)
        {
            // Numbers are padded on the left to nine characters ("71" gets seven spaces in front),
            // which is why order numbers read back are trimmed before comparing.
            Ins("D06_JYU_HD", "JDATA_NO", PI_DataNo, "JYU_NO", PI_No.PadLeft(9), "DEN_YMD", "2024/07/01", "NOUKI_YMD", "2024/07/10", "TOKSK_CD", "C1",
                "TOKSK_NM1", "得意先一", "TAN_CD", "0001", "KENMEI", "件名" + PI_No, "CHG_YMD", "2024-07-01 09:00:00", "TRK_YMD", "2024-07-01 09:00:00",
                "MNT_YMD", "2024-07-01 09:00:00", "CNTER", 0);
        }

        private void JyuBd(int PI_DataNo, string PI_No, int PI_Seq, string PI_Denku, string PI_HinCd, decimal PI_Sur, int PI_HtuSumi)
        {
            Ins("D07_JYU_BD", "JDATA_NO", PI_DataNo, "JYU_NO", PI_No.PadLeft(9), "JMEI_SEQ", PI_Seq, "LINE_NO", PI_Seq, "DENKU_CD", PI_Denku, "HIN_CD", PI_HinCd,
                "HIN_NM1", PI_HinCd == "" ? "記事です" : "品" + PI_HinCd, "SUR", PI_Sur, "TANKA", 200, "KIN", 200 * PI_Sur, "GENTANKA", 150, "NOUKI_YMD", "2024/07/10",
                "CHG_YMD", "2024-07-01 09:00:00", "TRK_YMD", "2024-07-01 09:00:00", "MNT_YMD", "2024-07-01 09:00:00", "CNTER", 0);
            if (PI_HtuSumi != 0)
            {
                // An already-ordered line gets an order header at data No 9000 + its order's data
                // No, 9072 for order 72. The first test filters on HDATA_NO < 9000 so that this
                // header is left out.
                Ins("D21_HTU_HD", "HDATA_NO", 9000 + PI_DataNo, "HTU_NO", "9000".PadLeft(9), "JDATA_NO", PI_DataNo, "SIRSK_CD", "S1", "HTU_STATE", 2, "CNTER", 0);
                Ins("D22_HTU_BD", "HDATA_NO", 9000 + PI_DataNo, "HMEI_SEQ", PI_Seq, "LINE_NO", 1, "DENKU_CD", "010", "HIN_CD", PI_HinCd, "JDATA_NO", PI_DataNo, "JMEI_SEQ", PI_Seq, "CNTER", 0);
            }
        }

        private void PrdBd(int PI_Seq, string PI_Denku, string PI_HinCd, decimal PI_Sur)
        {
            // Every production line goes to production data No 81, the header inserted in SetUp.
            Ins("D62_PRD_BD", "DATA_NO", 81, "MEI_SEQ", PI_Seq, "LINE_NO", PI_Seq, "DENKU_CD", PI_Denku, "HIN_CD", PI_HinCd,
                "HIN_NM1", PI_HinCd == "" ? "ラベル" : "品" + PI_HinCd, "SUR", PI_Sur, "TANKA", 50, "CNTER", 0);
        }

        private void Ins(string PI_Table, params object[] PI_NameVal)
        {
            var cols = new List<string> { "KAISYA_CD" };
            var vals = new List<object> { Kai };
            for (int i = 0; i < PI_NameVal.Length; i += 2)
            {
                cols.Add((string)PI_NameVal[i]);
                vals.Add(PI_NameVal[i + 1]);
            }
            string ps = string.Join(", ", vals.Select((v, i) => "@P" + (i + 1)));
            int n = 0;
            Assert.That(m_cn.RunSql("INSERT INTO " + PI_Table + " (" + string.Join(", ", cols) + ") VALUES (" + ps + ")", ref n, vals.ToArray()),
                        Is.EqualTo(Com01Def.Com01Err.Ok), PI_Table);
        }

        /// <summary>Rows of a SELECT in the company (@P1 is the company).</summary>
        private List<System.Data.DataRow> Rows(string PI_Sql, params object[] PI_Vals)
        {
            var ds = new System.Data.DataSet();
            // The company is placed in front of the caller's values, so the first value passed
            // here binds to @P2. A failed query gives an empty list, so a following [0] throws
            // instead of comparing.
            var ret = m_cn.ExecuteAdapter(PI_Sql, ref ds, "", new object[] { Kai }.Concat(PI_Vals).ToArray());
            return ret == Com01Def.Com01Err.Ok ? ds.Tables[0].Rows.Cast<System.Data.DataRow>().ToList() : new List<System.Data.DataRow>();
        }

        /// <summary>
        /// The type chain is walked one level at a time with DeclaredOnly, because GetField on a
        /// derived type does not return a base type's private members. A field wins over a property
        /// of the same name. A name found nowhere throws MissingMemberException.
        /// </summary>
        private static object Get(object PI_Obj, string PI_Name)
        {
            for (Type t = PI_Obj.GetType(); t != null; t = t.BaseType)
            {
                var f = t.GetField(PI_Name, BF | BindingFlags.DeclaredOnly);
                if (f != null) return f.GetValue(PI_Obj);
                var p = t.GetProperty(PI_Name, BF | BindingFlags.DeclaredOnly);
                if (p != null) return p.GetValue(PI_Obj);
            }
            throw new MissingMemberException(PI_Obj.GetType().Name, PI_Name);
        }

        private static T Get<T>(object PI_Obj, string PI_Name) => (T)Get(PI_Obj, PI_Name);

        private static object Call(object PI_Obj, string PI_Method, params object[] PI_Args)
        {
            // The method is looked up by name alone, so an overloaded name throws
            // AmbiguousMatchException and an unknown one leaves m null.
            var m = PI_Obj.GetType().GetMethod(PI_Method, BF);
            return m.Invoke(PI_Obj, PI_Args);
        }

        private FRM_D21_001 NewForm()
        {
            // Kept in m_frm so that TearDown disposes it. The DoEvents calls let the messages
            // queued by Show run before the test reads the mode.
            m_frm = new FRM_D21_001();
            m_frm.Show();
            for (int i = 0; i < 5; i++) Application.DoEvents();
            return m_frm;
        }

        /// <summary>
        /// Gives the form's mode as text, such as "Add_1", "Add_2", "Edit_2" or "Copy_1".
        /// </summary>
        private string Mode() => Get(m_frm, "m_Mode").ToString();

        private void Press(string PI_Button)
        {
            // The DoEvents calls after the click let queued messages and the dialog timer run, so
            // Messages holds any box the click raised.
            Get<Button>(m_frm, PI_Button).PerformClick();
            for (int i = 0; i < 3; i++) Application.DoEvents();
        }

        private void Type(string PI_Name, string PI_Text)
        {
            var t = Get<GrapeCity.Win.Editors.GcTextBox>(m_frm, PI_Name);
            // Modified is set as well as Text, as it is when a user types.
            t.Text = PI_Text;
            t.Modified = true;
        }

        private SheetView Sheet => Get<SheetView>(m_frm, "spd1_Main");

        /// <summary>
        /// A null cell reads as "" here and as 0 in Dec, so a blank row compares equal to "" and 0.
        /// </summary>
        private string Cell(int PI_Row, int PI_Col) => Convert.ToString(Sheet.Cells[PI_Row, PI_Col].Value);

        private decimal Dec(int PI_Row, int PI_Col) => Convert.ToDecimal(Sheet.Cells[PI_Row, PI_Col].Value);

        /// <summary>Enters a value into a detail cell as the user does: goes to the cell, types, and leaves it with Enter.</summary>
        private void Input(int PI_Row, int PI_Col, object PI_Value)
        {
            // The editor is opened on the cell before the value is set. Enter then goes through
            // the form's own key handler, which applies the value. In the first test, price 80 on
            // a quantity of 10 gives an amount of 800.
            Call(m_frm, "ShowEditor", PI_Row, PI_Col, true, true);
            Sheet.Cells[PI_Row, PI_Col].Value = PI_Value;
            Call(m_frm, "FncItiranKeyDown", Get(m_frm, "spd1"), new KeyEventArgs(Keys.Enter));
        }

        private void Key(Keys PI_Key)
        {
            Call(m_frm, "FncItiranKeyDown", Get(m_frm, "spd1"), new KeyEventArgs(PI_Key));
        }

        // 明細の列 (FRM_D21_001.TBL_IDX の順)
        private const int C_DEL = 0, C_DENKU = 3, C_HIN = 5, C_SUR = 13, C_TANKA = 16, C_KIN = 17, C_KAZEI = 22;

        /// <summary>Header keys: 受注No or 生産No and the supplier, then F5 (確定).</summary>
        private void Kakutei(string PI_JyuNo, string PI_PrdNo, string PI_Sirsk)
        {
            // All three keys are written, even when empty, so a value left from an earlier entry
            // cannot carry over.
            Type("txtJyuNo", PI_JyuNo);
            Type("txtPrdNo", PI_PrdNo);
            Type("txtSirskCd", PI_Sirsk);
            // The supplier's Validated handler is called directly because setting Text does not
            // raise it.
            Call(m_frm, "txtSirskCd_Validated", m_frm, EventArgs.Empty);
            Press("btnF5");
        }

        [Test]
        public void FromOrder_TheOrdersLinesBecomeAPurchaseOrderSavedThroughCLS_D21_Htu()
        {
            NewForm();
            Assert.That(Mode(), Is.EqualTo("Add_1"));
            // 501 is one past DEN_NO 500 in the numbering row.
            Assert.That(Get<Control>(m_frm, "txtHtuNo").Text, Is.EqualTo("501"));
            Kakutei("71", "", "S1");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Add_2"));
            Assert.That(Get<Control>(m_frm, "cboTaxProcFl").Text, Is.EqualTo("伝票毎外税"));
            Assert.That(Sheet.RowCount, Is.EqualTo(4), "three lines and the input line");
            Assert.That(Cell(0, C_DENKU), Is.EqualTo("010"));
            // The second column joins the order number and the order line's LINE_NO.
            Assert.That(Cell(0, 1), Is.EqualTo("71-1"));
            // The order's memo line with kind 490 arrives as kind 090.
            Assert.That(Cell(2, C_DENKU), Is.EqualTo("090"));
            Assert.That(Cell(0, C_KAZEI), Is.EqualTo("Q2"));

            Assert.That(Dec(1, C_TANKA), Is.EqualTo(120m), "the supplier's purchase price of the product");
            Input(0, C_TANKA, 80m);
            Assert.That(Dec(0, C_KIN), Is.EqualTo(800m));
            // The tax is 10% of the 1,160 slip total, which gives 800 + 360 + 116.
            Assert.That(Get<Label>(m_frm, "lblGokei").Text, Is.EqualTo("1,276"), "800 + 3 x 120 and 10% tax on the slip");
            Press("btnF5");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Add_1"));

            var hd = Rows("SELECT HDATA_NO, HTU_NO, JDATA_NO, SIRSK_CD, HTU_STATE, APPROVAL_FL, APPROVER_CD, KENMEI FROM D21_HTU_HD WHERE KAISYA_CD = @P1 AND HDATA_NO < 9000");
            Assert.That(hd.Count, Is.EqualTo(1));
            // Data No 11 is one past DATA_NO 10 in the numbering row.
            Assert.That(hd[0]["HDATA_NO"], Is.EqualTo(11));
            Assert.That(Convert.ToString(hd[0]["HTU_NO"]).Trim(), Is.EqualTo("501"));
            Assert.That(hd[0]["JDATA_NO"], Is.EqualTo(71));
            Assert.That(hd[0]["HTU_STATE"], Is.EqualTo(2));
            Assert.That(hd[0]["KENMEI"], Is.EqualTo("件名71"));
            Assert.That(hd[0]["APPROVAL_FL"], Is.EqualTo(1), "申請中 to the staff's end approver");
            Assert.That(hd[0]["APPROVER_CD"], Is.EqualTo("0009"));
            var bd = Rows("SELECT LINE_NO, DENKU_CD, HIN_CD, SUR, TANKA, KIN, ZEI, JMEI_SEQ FROM D22_HTU_BD WHERE KAISYA_CD = @P1 AND HDATA_NO = 11 ORDER BY LINE_NO");
            Assert.That(bd.Select(r => r["DENKU_CD"]), Is.EqualTo(new[] { "010", "010", "090" }));
            Assert.That(bd[0]["KIN"], Is.EqualTo(800m));
            // 80 is 10% of the line's 800.
            Assert.That(bd[0]["ZEI"], Is.EqualTo(80m));
            Assert.That(bd[1]["KIN"], Is.EqualTo(360m));
            Assert.That(bd[1]["JMEI_SEQ"], Is.EqualTo(2));
        }

        [Test]
        public void FromProduction_CashSupplierTakesCashKindsAndMasterPrices()
        {
            NewForm();
            Kakutei("", "81", "S2");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Add_2"));
            // Supplier S2 has GENKAKE_FL 2, and its lines come in with 020 where S1's come in with
            // 010.
            Assert.That(Cell(0, C_DENKU), Is.EqualTo("020"));
            Assert.That(Cell(1, C_DENKU), Is.EqualTo("020"));
            Assert.That(Cell(2, C_DENKU), Is.EqualTo("090"));
            Assert.That(Dec(0, C_TANKA), Is.EqualTo(60m));
            // The second line costs 5 × 120 (H2's master price) = 600.
            Assert.That(Dec(1, C_KIN), Is.EqualTo(600m));
            Assert.That(Get<RadioButton>(m_frm, "radGenkakeFl_Cash").Checked, Is.True);
            Press("btnF5");
            Assert.That(Messages, Is.Empty);
            var bd = Rows("SELECT PDATA_NO, PMEI_SEQ, KIN FROM D22_HTU_BD WHERE KAISYA_CD = @P1 AND HDATA_NO = 11 ORDER BY LINE_NO");
            // The label line, which has no product, is saved with PMEI_SEQ 0, after the two
            // material lines.
            Assert.That(bd.Select(r => r["PMEI_SEQ"]), Is.EqualTo(new[] { 1, 2, 0 }));
            Assert.That(bd[0]["PDATA_NO"], Is.EqualTo(81));
            Assert.That(Rows("SELECT PDEN_NO FROM D21_HTU_HD WHERE KAISYA_CD = @P1 AND HDATA_NO = 11")[0][0], Is.EqualTo(81));
        }

        [Test]
        public void FromProduction_TheHeaderTakesTheSuppliersTaxMethodAsItsLinesDo()
        {
            NewForm();
            Type("txtPrdNo", "81");
            Type("txtSirskCd", "S1");
            Call(m_frm, "txtSirskCd_Validated", m_frm, EventArgs.Empty);
            // The header's tax method is changed away from the supplier's before F5, so the
            // assertion shows that confirming puts S1's method back.
            Get<Ctl_GcColorCombo>(m_frm, "cboTaxProcFl").SelectedIndex = 3;
            Press("btnF5");
            Assert.That(Mode(), Is.EqualTo("Add_2"));
            Assert.That(Get<Control>(m_frm, "cboTaxProcFl").Text, Is.EqualTo("伝票毎外税"), "S1's method, with which the lines were taxed");
        }

        [Test]
        public void CopiedLines_TakeThePurchaseKindsTaxClassesAndCostOfTheSourceLines()
        {
            NewForm();
            Kakutei("", "", "S1");
            Assert.That(Mode(), Is.EqualTo("Add_2"));
            var copy = new List<MDL_FK28_MEISAICOPY.gtypFK28CopyBd>();
            var main = new MDL_FK28_MEISAICOPY.gtypFK28CopyBd();
            main.Initialize();
            main.HIN_CD = "H1"; main.HIN_NM1 = "部材一"; main.KAZEI_CD = "A9"; main.SUR = 4; main.GENTANKA = 70; main.GENKA = 280;
            var main2 = new MDL_FK28_MEISAICOPY.gtypFK28CopyBd();
            main2.Initialize();
            main2.HIN_CD = "H2"; main2.KAZEI_CD = "A2"; main2.SUR = 2;
            var nebiki = new MDL_FK28_MEISAICOPY.gtypFK28CopyBd();
            nebiki.Initialize();
            nebiki.DenkuType = MDL_FK28_MEISAICOPY.genmFK28DenkuType.Nebiki; nebiki.HIN_CD = "H1"; nebiki.SUR = 1;
            var memo = new MDL_FK28_MEISAICOPY.gtypFK28CopyBd();
            memo.Initialize();
            memo.DenkuType = MDL_FK28_MEISAICOPY.genmFK28DenkuType.Memo; memo.HIN_NM1 = "メモ";
            copy.AddRange(new[] { main, main2, nebiki, memo });
            var lst = new List<CLS_D21_Htu.gtypHtuBd>();
            string msg = "";
            // MethodInfo.Invoke writes by-reference arguments back into this array, so the
            // produced list and message are read from args[3] and args[4] afterwards.
            var args = new object[] { MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Uri, "JPY", copy, lst, msg };
            Assert.That(Call(m_frm, "MakeHtuBdLst_From_MeisaiCopyLst", args), Is.EqualTo(0), (string)args[4]);
            lst = (List<CLS_D21_Htu.gtypHtuBd>)args[3];
            // Expected mapping: the two main lines become 010, the discount 012 and the memo 091.
            // A9 turns into Q9 and A2 into Q2, and the memo gets no tax class.
            Assert.That(lst.Select(b => b.DENKU_CD), Is.EqualTo(new[] { "010", "010", "012", "091" }));
            Assert.That(lst.Select(b => b.KAZEI_CD), Is.EqualTo(new[] { "Q9", "Q2", "Q2", "" }));
            Assert.That(lst[0].TANKA, Is.EqualTo(70m), "a sales line's cost becomes the purchase price");
            // The source line's cost 70 × quantity 4 gives 280.
            Assert.That(lst[0].KIN, Is.EqualTo(280m));
            Assert.That(lst[1].TANKA, Is.EqualTo(120m), "without a cost, the supplier's purchase price");
            // H2's master price 120 × quantity 2 gives 240.
            Assert.That(lst[1].KIN, Is.EqualTo(240m));
            Assert.That(lst[2].TANKA, Is.EqualTo(0m), "a discount line without a cost takes no price");
        }

        [Test]
        public void QuickEdit_OpensTheGivenOrderAndSavesAChangedQuantity()
        {
            Ins("D21_HTU_HD", "HDATA_NO", 5, "HTU_NO", "5".PadLeft(9), "DEN_YMD", "2024/07/01", "NOUKI_YMD", "2024/07/31", "SIRSK_CD", "S1", "TAN_CD", "0001",
                "HTU_STATE", 2, "APPROVAL_FL", 4, "TAX_PROC_FL", 1, "GENKAKE_FL", 1, "TUKA_CD", "JPY", "RATE", 1, "CNTER", 3);
            Ins("D22_HTU_BD", "HDATA_NO", 5, "HMEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "010", "HIN_CD", "H1", "SUR", 2, "TANKA", 60, "KIN", 120,
                "KAZEI_CD", "10", "ZEIRIT", 10, "CNTER", 0);
            // With "即時修正" and data No 5 in the extra parameters, the form opens order 5 for
            // editing without the key step, which is why the mode is already Edit_2.
            FK01.gstrAddParam = new[] { "", "0", "即時修正", "5" };
            NewForm();
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Edit_2"));
            Assert.That(Get<Control>(m_frm, "txtHtuNo").Text, Is.EqualTo("5"));
            Input(0, C_SUR, 5m);
            // The new quantity 5 × price 60 gives 300.
            Assert.That(Dec(0, C_KIN), Is.EqualTo(300m));
            Input(1, C_HIN, "H2");
            Assert.That(Dec(1, C_TANKA), Is.EqualTo(120m));
            Press("btnF5");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Edit_1"));
            var bd = Rows("SELECT HMEI_SEQ, HIN_CD, SUR, KIN FROM D22_HTU_BD WHERE KAISYA_CD = @P1 AND HDATA_NO = 5 ORDER BY HMEI_SEQ");
            Assert.That(bd.Select(r => r["HIN_CD"]), Is.EqualTo(new[] { "H1", "H2" }));
            Assert.That(bd[0]["KIN"], Is.EqualTo(300m));
            // CNTER was 3 before the save, and the test expects 4 after it.
            Assert.That(Rows("SELECT CNTER, APPROVAL_FL FROM D21_HTU_HD WHERE KAISYA_CD = @P1 AND HDATA_NO = 5")[0][0], Is.EqualTo(4));
        }

        [Test]
        public void Sansyo_FromTheApprovalListOpensTheGivenOrderToViewOnly()
        {
            Ins("D21_HTU_HD", "HDATA_NO", 5, "HTU_NO", "6".PadLeft(9), "DEN_YMD", "2024/07/01", "SIRSK_CD", "S1", "TAN_CD", "0001", "HTU_STATE", 2,
                "APPROVAL_FL", 1, "TAX_PROC_FL", 1, "GENKAKE_FL", 1, "TUKA_CD", "JPY", "RATE", 1, "CNTER", 0);
            Ins("D22_HTU_BD", "HDATA_NO", 5, "HMEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "010", "HIN_CD", "H1", "SUR", 2, "TANKA", 60, "KIN", 120, "CNTER", 0);
            // "参照" with data No 5 opens the order in view mode, with the grid read-only and the
            // update, new, delete and copy keys off.
            FK01.gstrAddParam = new[] { "", "0", "参照", "5" };
            NewForm();
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Edit_2"));
            Assert.That(Get<Control>(m_frm, "txtHtuNo").Text, Is.EqualTo("6"), "data No 5 is purchase order 6");
            Assert.That(Get<Label>(m_frm, "lblMode").Text, Is.EqualTo("照会"));
            Assert.That(Dec(0, C_KIN), Is.EqualTo(120m));
            Assert.That(Sheet.OperationMode, Is.EqualTo(OperationMode.ReadOnly));
            Assert.That(Get<Button>(m_frm, "btnF5").Enabled, Is.False);
            Assert.That(new[] { "btnF7", "btnF9", "btnF10" }.Select(b => Get<Button>(m_frm, b).Enabled), Is.All.False, "no 新規, 削除 or 複写");
        }

        [Test]
        public void QuickEdit_AnOrderLinkedLineShowsTheOrderNoAndTheOrderLinesNo()
        {
            int n = 0;
            // The order line's LINE_NO is moved to 5 while its JMEI_SEQ stays 2, so "71-5" shows
            // that the cell takes the order line's LINE_NO.
            m_cn.RunSql("UPDATE D07_JYU_BD SET LINE_NO = 5 WHERE KAISYA_CD = @P1 AND JDATA_NO = 71 AND JMEI_SEQ = 2", ref n, Kai);
            Ins("D21_HTU_HD", "HDATA_NO", 5, "HTU_NO", "5".PadLeft(9), "JDATA_NO", 71, "JYU_NO", "71".PadLeft(9), "DEN_YMD", "2024/07/01", "NOUKI_YMD", "2024/07/31",
                "SIRSK_CD", "S1", "TAN_CD", "0001", "HTU_STATE", 2, "TAX_PROC_FL", 1, "GENKAKE_FL", 1, "TUKA_CD", "JPY", "RATE", 1, "CNTER", 0);
            Ins("D22_HTU_BD", "HDATA_NO", 5, "HMEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "010", "HIN_CD", "H2", "SUR", 3, "JDATA_NO", 71, "JYU_NO", "71".PadLeft(9),
                "JMEI_SEQ", 2, "CNTER", 0);
            FK01.gstrAddParam = new[] { "", "0", "即時修正", "5" };
            NewForm();
            Assert.That(Messages, Is.Empty);
            Assert.That(Cell(0, 1), Is.EqualTo("71-5"));
        }

        [Test]
        public void BlankRowInserted_IsLeftOutOfTheSavedLines()
        {
            NewForm();
            Kakutei("71", "", "S1");
            Call(m_frm, "ShowEditor", 1, C_HIN, true, false);
            Key(Keys.Control | Keys.I);
            Assert.That(Sheet.RowCount, Is.EqualTo(5), "three lines, the blank row and the input line");
            Press("btnF5");
            Assert.That(Messages, Is.Empty);
            var bd = Rows("SELECT LINE_NO, DENKU_CD FROM D22_HTU_BD WHERE KAISYA_CD = @P1 AND HDATA_NO = 11 ORDER BY LINE_NO");
            Assert.That(bd.Select(r => r["DENKU_CD"]), Is.EqualTo(new[] { "010", "010", "090" }));
            Assert.That(bd.Select(r => r["LINE_NO"]), Is.EqualTo(new[] { 1, 2, 3 }));
        }

        [Test]
        public void CopyToAnotherSupplier_ReplacesSupplierStaffAndKindsForANewOrder()
        {
            Ins("D21_HTU_HD", "HDATA_NO", 5, "HTU_NO", "5".PadLeft(9), "DEN_YMD", "2024/07/01", "NOUKI_YMD", "2024/07/31", "SIRSK_CD", "S1", "TAN_CD", "0009",
                "HTU_STATE", 2, "APPROVAL_FL", 4, "TAX_PROC_FL", 1, "GENKAKE_FL", 1, "TUKA_CD", "JPY", "RATE", 1, "CNTER", 0);
            Ins("D22_HTU_BD", "HDATA_NO", 5, "HMEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "010", "HIN_CD", "H1", "SUR", 2, "TANKA", 60, "KIN", 120,
                "KAZEI_CD", "10", "ZEIRIT", 10, "CNTER", 0);
            NewForm();
            // F10 switches to copy mode, where the order number typed next names the source order.
            Press("btnF10");
            Assert.That(Mode(), Is.EqualTo("Copy_1"));
            Type("txtHtuNo", "5");
            Type("txtSirskCd", "S2");
            Press("btnF5");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Add_2"));
            Assert.That(Cell(0, C_DENKU), Is.EqualTo("020"), "S2 buys for cash");
            Assert.That(Get<Control>(m_frm, "txtSirskNm1").Text, Is.EqualTo("二商事"));
            // The source order's staff 0009 is replaced by 0001, the staff code set in SetUp.
            Assert.That(Get<Control>(m_frm, "txtTanCd").Text, Is.EqualTo("0001"));
            Press("btnF5");
            Assert.That(Messages, Is.Empty);
            Assert.That(Rows("SELECT SIRSK_CD FROM D21_HTU_HD WHERE KAISYA_CD = @P1 AND HDATA_NO = 11")[0][0], Is.EqualTo("S2"));
            Assert.That(Rows("SELECT DENKU_CD FROM D22_HTU_BD WHERE KAISYA_CD = @P1 AND HDATA_NO = 11")[0][0], Is.EqualTo("020"));
            Assert.That(Rows("SELECT COUNT(*) FROM D22_HTU_BD WHERE KAISYA_CD = @P1 AND HDATA_NO = 5")[0][0], Is.EqualTo(1), "the source stays");
        }

        [Test]
        public void Delete_RemovesTheOrderAndItsLines()
        {
            Ins("D21_HTU_HD", "HDATA_NO", 5, "HTU_NO", "5".PadLeft(9), "DEN_YMD", "2024/07/01", "SIRSK_CD", "S1", "TAN_CD", "0001", "HTU_STATE", 2, "CNTER", 0);
            Ins("D22_HTU_BD", "HDATA_NO", 5, "HMEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "010", "HIN_CD", "H1", "CNTER", 0);
            NewForm();
            Press("btnF9");
            Type("txtHtuNo", "5");
            Press("btnF5");
            Assert.That(Mode(), Is.EqualTo("Delete_2"));
            Assert.That(Sheet.OperationMode, Is.EqualTo(OperationMode.ReadOnly));
            Press("btnF5");
            // The only message is the delete confirmation, which the timer answers with Yes.
            Assert.That(Messages, Is.EqualTo(new[] { "この伝票を削除します。よろしいですか？" }));
            Assert.That(Rows("SELECT COUNT(*) FROM D21_HTU_HD WHERE KAISYA_CD = @P1 AND HDATA_NO = 5")[0][0], Is.EqualTo(0));
            Assert.That(Rows("SELECT COUNT(*) FROM D22_HTU_BD WHERE KAISYA_CD = @P1 AND HDATA_NO = 5")[0][0], Is.EqualTo(0));
        }

        [TestCase(100000, 4, "0001")]
        [TestCase(500, 1, "0009")]
        public void Approval_NotNeededWithinTheStaffsAmount(int PI_Kin, int PI_ApprovalFl, string PI_Approver)
        {
            int n = 0;
            // Sets the staff's no-approval limit. Production 81 with S1 comes to 20 × 60 + 5 × 120
            // = 1,800 before tax. That is within 100,000, so no approval is needed (4, approver
            // 0001). It is over 500, so the approval request goes to the end approver 0009 (1).
            m_cn.RunSql("UPDATE M29_TANTO SET HTU_NOT_APPROVAL_FL = 1, HTU_NOT_APPROVAL_KIN = @P2 WHERE KAISYA_CD = @P1", ref n, Kai, PI_Kin);
            NewForm();
            Kakutei("", "81", "S1");
            Press("btnF5");
            Assert.That(Messages, Is.Empty);
            var hd = Rows("SELECT APPROVAL_FL, APPROVER_CD FROM D21_HTU_HD WHERE KAISYA_CD = @P1 AND HDATA_NO = 11");
            Assert.That(hd[0]["APPROVAL_FL"], Is.EqualTo(PI_ApprovalFl));
            Assert.That(hd[0]["APPROVER_CD"], Is.EqualTo(PI_Approver));
        }

        [TestCase("71", "81", "S1", "受注Noと生産Noは同時に指定できません。")]
        [TestCase("", "", "XX", "入力された仕入先コードは存在しません。")]
        [TestCase("72", "", "S1", "この受注には発注できる明細がありません。")]
        [TestCase("79", "", "S1", "入力された受注Noは存在しません。")]
        public void KeyErrors_StayInTheKeyWithAMessage(string PI_JyuNo, string PI_PrdNo, string PI_Sirsk, string PI_Msg)
        {
            NewForm();
            Kakutei(PI_JyuNo, PI_PrdNo, PI_Sirsk);
            Assert.That(Mode(), Is.EqualTo("Add_1"));
            // Each case stops in the key step, and only the last message is checked, so an earlier
            // box does not change the result.
            Assert.That(Messages.Last(), Is.EqualTo(PI_Msg));
        }

        [Test]
        public void OrderWithAnUnexpectedKind_StopsWithASystemError()
        {
            // Adds a fourth line to order 71 with kind 510, which the form does not turn into a
            // purchase line.
            JyuBd(71, "71", 4, "510", "H1", 1, 0);
            NewForm();
            Kakutei("71", "", "S1");
            Assert.That(Mode(), Is.EqualTo("Add_1"));
            Assert.That(Messages.Last(), Does.StartWith("システムエラーです。\r\n発注対象の受注明細に予期しない伝区が入力されています。"));
        }

        [Test]
        public void DueDateBeforeOrderDate_IsRefusedOnUpdate()
        {
            NewForm();
            Kakutei("71", "", "S1");
            // The due date is set to 2024/06/30, and the save is refused with no header written
            // under data No 11.
            Get<GrapeCity.Win.Editors.GcDateTime>(m_frm, "txtNoukiYmd").Value = new DateTime(2024, 6, 30);
            Press("btnF5");
            Assert.That(Mode(), Is.EqualTo("Add_2"));
            Assert.That(Messages.Last(), Is.EqualTo("納入期日には、発注日以降の日付を入力して下さい。"));
            Assert.That(Rows("SELECT COUNT(*) FROM D21_HTU_HD WHERE KAISYA_CD = @P1 AND HDATA_NO = 11")[0][0], Is.EqualTo(0));
        }

        [Test]
        public void RowKeys_MoveLinesAndCheckEveryLineForDeletion()
        {
            NewForm();
            Kakutei("71", "", "S1");
            Call(m_frm, "ShowEditor", 1, C_HIN, true, false);
            Key(Keys.Control | Keys.U);
            Assert.That(Cell(0, C_HIN), Is.EqualTo("H2"));
            Assert.That(Cell(1, C_HIN), Is.EqualTo("H1"));
            Key(Keys.Control | Keys.D);
            Assert.That(Cell(1, C_HIN), Is.EqualTo("H2"));
            Key(Keys.Control | Keys.I);
            Assert.That(Sheet.RowCount, Is.EqualTo(5));
            Assert.That(Cell(1, C_HIN), Is.EqualTo(""));
            Key(Keys.Control | Keys.L);
            Assert.That(Enumerable.Range(0, 4).Select(r => Sheet.Cells[r, C_DEL].Value), Is.All.EqualTo(true));
            // With every line checked for deletion, the sum is 0 and F5 asks for lines instead of
            // saving.
            Assert.That(Get<Label>(m_frm, "lblKinSum").Text, Is.EqualTo("0"));
            Press("btnF5");
            Assert.That(Messages.Last(), Is.EqualTo("明細を入力して下さい。"));
        }
    }
}
