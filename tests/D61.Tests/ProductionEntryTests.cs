/*
 * Runs the production entry form FRM_D61_001 by reflection on its private fields, methods and
 * handlers, against a connection opened from FkHanbai.udl in the test directory. SetUp points the
 * FK01 globals at that connection and company 0061, and clears the company's rows in Tables. It
 * then seeds numbering, slip classes, staff, a warehouse, items, F1's parts list, one purchase and
 * production slip 161, and starts a timer that answers message boxes and keeps their text in
 * Messages. Tests drive the form with NewForm, Type, KeyOn, InputNum, GridKey and Press, and check
 * Mode, grid cells and rows read back through Rows.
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
    /// D61 生産入力: FRM_D61_001 as FkHb_D61.exe starts it, in company "0061" (numeric: the order class reads the company code as a
    /// number): finished product F1 made of P1 (standard cost 50) x2 and P2 (last purchase 90) x1, warehouse S1, slip 161 (data 61).
    /// Message boxes (Mono's are modal forms) are closed with Yes by a timer that keeps their text.
    /// </summary>
    [TestFixture, Apartment(ApartmentState.STA)]
    public class ProductionEntryTests
    {
        private const string Kai = "0061";
        /// <summary>
        /// Instance members of any visibility; Field, Get and Call all look names up with these
        /// flags.
        /// </summary>
        private const BindingFlags BF = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;
        /// <summary>
        /// Clean removes this company's rows from each of these tables, before seeding and again
        /// after each test.
        /// </summary>
        private static readonly string[] Tables = { "C05_SAIBAN", "C06_DENKU", "C14_ACTIVE_PG", "C15_UNYO", "C16_OPERATION_LOG", "M29_TANTO",
            "M30_KENGEN", "M50_SOUKO", "M52_HIN", "M59_KOUSEI_BD", "M62_HIN_SYU", "D06_JYU_HD", "D07_JYU_BD", "D31_SIR_HD", "D32_SIR_BD",
            "D61_PRD_HD", "D62_PRD_BD" };
        // 明細の列 (FRM_D61_001.fldId の順)
        private static readonly DateTime Ymd = new DateTime(2024, 7, 1, 9, 0, 0);
        /// <summary>
        /// Grid column indexes, in the order the existing comment names, used by Cell, Dec,
        /// InputNum and the C_DEL writes.
        /// </summary>
        private const int C_DEL = 0, C_DENKU = 1, C_HIN = 2, C_KOUSEI = 7, C_SUR = 8, C_TANKA = 11, C_KIN = 12;

        private Com01 m_cn;
        /// <summary>
        /// Filled by the timer with the text of each message box it closes, in the order they
        /// appeared.
        /// </summary>
        private readonly List<string> Messages = new List<string>();
        private System.Windows.Forms.Timer m_timer;
        private FRM_D61_001 m_frm;

        [SetUp]
        public void SetUp()
        {
            m_cn = new Com01();
            // SetUp stops here unless the connection opens, before any global is pointed at it.
            Assert.That(m_cn.OpenUdl(Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), Is.EqualTo(Com01Def.Com01Err.Ok));
            FK01.gcnnMain = m_cn;
            FK01.gstrKaiCd = Kai;
            FK01.gstrInpMan = "0001";
            FK01.gstrTanmatu = "T61";
            FK01.gstrTanmatuName = "host";
            FK01.gstrPgID = "D61";
            // A single empty entry is the plain start; the quick-edit test replaces it with a
            // four-entry array.
            FK01.gstrAddParam = new[] { "" };
            FK01.gintKyokaKbn = FK01.KENGEN_ALL;
            // Cleaning before seeding keeps rows left by an aborted earlier run from breaking the
            // inserts or the numbering.
            Clean();
            Ins("C15_UNYO", "PG_ID", "", "TAN_CD", "", "UNYO_KEY", "USE_SOUKO", "UNYO_VAL", "1");
            // Class A numbering is at data 10 and slip 10, so a new production slip is 11, the
            // next is 12, and saving leaves DATA_NO at 11.
            Ins("C05_SAIBAN", "DEN_BNR", "A", "SAIBANHOU", 2, "KIKAN", "", "DATA_NO", 10, "DEN_NO", 10, "MIN_NO", 1, "MAX_NO", 0);
            Ins("C06_DENKU", "DENKU_CD", "A11", "DENKU_RM", "部品", "SUR_FUGO", 1, "ZAIK_FUGO", -1);
            Ins("C06_DENKU", "DENKU_CD", "A90", "DENKU_RM", "記事");
            Ins("C06_DENKU", "DENKU_CD", "110", "DENKU_RM", "仕入", "TANKA_UPD_FL", 1);
            Ins("M29_TANTO", "TAN_CD", "0001", "TAN_NM", "試験 一郎", "TAN_RM", "試験", "SIYO_KBN", 1);
            Ins("M30_KENGEN", "TAN_CD", "0001", "PG_ID", "M52", "KYOKA_KBN", 63);
            Ins("M50_SOUKO", "SOUKO_CD", "S1", "SOUKO_NM", "本社倉庫", "SOUKO_RM", "本社");
            Ins("M62_HIN_SYU", "HIN_SYU_CD", "01", "HIN_SYU_RM", "商品", "SIYO_PRD", 1);
            // F1 is the only item with KOUSEI_FL 2, which the checks test treats as a finished
            // product; NewFrom("P1") is refused.
            Ins("M52_HIN", "HIN_CD", "F1", "HIN_NM", "完成品一", "HIN_NM2", "セット", "TANI_NM", "組", "SOUKO_CD", "S1", "KOUSEI_FL", 2, "SIYO_KBN", 1);
            // P1 has GENKA_HOU 0 and HGEN_TNK_NUKI 50, and its lines show 50. P2 has GENKA_HOU 1
            // and HGEN_TNK_NUKI 70 but shows 90, the price of the purchase seeded below.
            Ins("M52_HIN", "HIN_CD", "P1", "HIN_NM", "部品一", "TANI_NM", "個", "SOUKO_CD", "S1", "HIN_SYU_CD_PRD", "01", "GENKA_HOU", 0, "HGEN_TNK_NUKI", 50, "SIYO_KBN", 1);
            Ins("M52_HIN", "HIN_CD", "P2", "HIN_NM", "部品二", "TANI_NM", "箱", "SOUKO_CD", "S1", "GENKA_HOU", 1, "HGEN_TNK_NUKI", 70, "SIYO_KBN", 1);
            Ins("M59_KOUSEI_BD", "KANSEIHIN_CD", "F1", "LINE_NO", 1, "HIN_CD", "P1", "KOUSEI_SUR", 2);
            Ins("M59_KOUSEI_BD", "KANSEIHIN_CD", "F1", "LINE_NO", 2, "HIN_CD", "P2", "KOUSEI_SUR", 1);
            // P2 の最後の (単価更新の) 仕入は 90
            Ins("D31_SIR_HD", "DATA_NO", 31, "DEN_NO", 31, "DEN_YMD", "2024/06/01");
            Ins("D32_SIR_BD", "DATA_NO", 31, "MEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "110", "HIN_CD", "P2", "SUR", 1, "TANKA", 90, "TANKA_ZEIOFF", 90);
            // 生産 161 (データ 61): 2 部品
            Ins("D61_PRD_HD", "DATA_NO", 61, "DEN_NO", 161, "DEN_YMD", "2024/07/01", "PRD_STATE", 1, "YOTEI_YMD", "2024/07/20", "START_YMD", "2024/07/02",
                "END_YMD", "2024/07/20", "KANSEIHIN_CD", "F1", "SOUKO_CD", "S1", "SUR", 2, "KIN", 380, "TAN_CD", "0001", "CNTER", 0);
            PrdBd(61, 1, "P1", 2, 4, 50);
            PrdBd(61, 2, "P2", 1, 2, 90);
            string msg = "";
            // Called after the C15_UNYO row is in so the settings it loads include USE_SOUKO; the
            // message it returns is not checked.
            FK01.FK01_GetUnyoInfoComm(ref msg);

            Messages.Clear();
            // A modal message box blocks the test thread inside the form's call. A Windows Forms
            // timer still ticks in that modal message loop, so it can close the box and let the
            // call return.
            m_timer = new System.Windows.Forms.Timer { Interval = 100 };
            m_timer.Tick += (s, e) =>
            {
                // ToList takes a snapshot, because closing a form changes Application.OpenForms
                // while it is being enumerated.
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                {
                    if (f.GetType().Name != "MessageBoxForm") continue;
                    var fld = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                    // Reads Mono's private msgbox_text, falling back to the window title when that
                    // field is not found.
                    Messages.Add(fld == null ? f.Text : (string)fld.GetValue(f));
                    // Setting DialogResult before Close makes the blocked call return Yes, so
                    // every confirmation is accepted.
                    f.DialogResult = DialogResult.Yes;
                    f.Close();
                }
            };
            m_timer.Start();
        }

        [TearDown]
        public void TearDown()
        {
            m_frm?.Dispose();
            m_timer.Dispose();
            // Resets the program directory that the F3 test points at a temporary folder.
            FK01.gstrExeDirNm = "";
            Clean();
            m_cn.Close();
        }

        private void Clean()
        {
            foreach (string t in Tables)
            {
                int n = 0;
                // Only rows of company 0061 are deleted; @P1 is bound to Kai.
                m_cn.RunSql("DELETE FROM " + t + " WHERE KAISYA_CD = @P1", ref n, Kai);
            }
        }

        private void PrdBd(int PI_DataNo, int PI_Seq, string PI_HinCd, decimal PI_Kousei, decimal PI_Sur, decimal PI_Tanka)
        {
            // KIN is computed here as quantity × price, e.g. 4 × 50 = 200 for P1 on slip 161.
            Ins("D62_PRD_BD", "DATA_NO", PI_DataNo, "MEI_SEQ", PI_Seq, "LINE_NO", PI_Seq, "DENKU_CD", "A11", "SOUKO_CD", "S1", "HIN_CD", PI_HinCd,
                "HIN_NM1", "品" + PI_HinCd, "KOUSEI_SUR", PI_Kousei, "SUR", PI_Sur, "TANKA", PI_Tanka, "KIN", PI_Sur * PI_Tanka, "CNTER", 0);
        }

        private void Ins(string PI_Table, params object[] PI_NameVal)
        {
            // KAISYA_CD is always the first column, so every row belongs to the test company.
            var cols = new List<string> { "KAISYA_CD" };
            var vals = new List<object> { Kai };
            // Arguments come in name, value pairs; an odd count makes PI_NameVal[i + 1] throw
            // IndexOutOfRangeException.
            for (int i = 0; i < PI_NameVal.Length; i += 2)
            {
                cols.Add((string)PI_NameVal[i]);
                vals.Add(PI_NameVal[i + 1]);
            }
            // Placeholders follow the position in vals, so @P1 is the company and @P2 onward are
            // the given values.
            string ps = string.Join(", ", vals.Select((v, i) => "@P" + (i + 1)));
            int n = 0;
            Assert.That(m_cn.RunSql("INSERT INTO " + PI_Table + " (" + string.Join(", ", cols) + ") VALUES (" + ps + ")", ref n, vals.ToArray()),
                        Is.EqualTo(Com01Def.Com01Err.Ok), PI_Table);
        }

        /// <summary>Rows of a SELECT in the company (@P1 is the company).</summary>
        private List<System.Data.DataRow> Rows(string PI_Sql, params object[] PI_Vals)
        {
            var ds = new System.Data.DataSet();
            // The company is prepended so @P1 is always KAISYA_CD and the caller's values begin at
            // @P2. Any result other than Ok gives an empty list.
            var ret = m_cn.ExecuteAdapter(PI_Sql, ref ds, "", new object[] { Kai }.Concat(PI_Vals).ToArray());
            return ret == Com01Def.Com01Err.Ok ? ds.Tables[0].Rows.Cast<System.Data.DataRow>().ToList() : new List<System.Data.DataRow>();
        }

        private static FieldInfo Field(object PI_Obj, string PI_Name)
        {
            // Walks up the base types with DeclaredOnly at each level, because a plain NonPublic
            // lookup does not return private fields declared on a base class.
            for (Type t = PI_Obj.GetType(); t != null; t = t.BaseType)
            {
                var f = t.GetField(PI_Name, BF | BindingFlags.DeclaredOnly);
                if (f != null) return f;
            }
            return null;
        }

        private static object Get(object PI_Obj, string PI_Name)
        {
            var f = Field(PI_Obj, PI_Name);
            if (f != null) return f.GetValue(PI_Obj);
            // Without a field of that name it falls back to a property; if neither exists,
            // GetProperty yields null and the call throws NullReferenceException.
            return PI_Obj.GetType().GetProperty(PI_Name, BF).GetValue(PI_Obj);
        }

        private static T Get<T>(object PI_Obj, string PI_Name) => (T)Get(PI_Obj, PI_Name);

        private static object Call(object PI_Obj, string PI_Method, params object[] PI_Args)
        {
            // Looks the method up by name alone, so an overloaded name throws
            // AmbiguousMatchException.
            return PI_Obj.GetType().GetMethod(PI_Method, BF).Invoke(PI_Obj, PI_Args);
        }

        private FRM_D61_001 NewForm()
        {
            m_frm = new FRM_D61_001();
            m_frm.Show();
            // Pumping lets Load and the other events posted by Show run before the test reads the
            // form.
            Pump();
            return m_frm;
        }

        private static void Pump()
        {
            // Five rounds of DoEvents let messages posted by a click or handler, and by those
            // messages in turn, be processed.
            for (int i = 0; i < 5; i++) Application.DoEvents();
        }

        /// <summary>
        /// The form's private m_Mode, as text such as Add_1 or Edit_2.
        /// </summary>
        private string Mode() => Get(m_frm, "m_Mode").ToString();

        private void Press(string PI_Button)
        {
            // PerformClick fires the button's Click handler, and Pump lets what it posts run.
            Get<Button>(m_frm, PI_Button).PerformClick();
            Pump();
        }

        private void Type(string PI_Name, string PI_Text)
        {
            var t = Get<GrapeCity.Win.Editors.EditBase>(m_frm, PI_Name);
            t.Text = PI_Text;
            // Marks the editor as modified, as real typing would, since setting Text alone does
            // not do so.
            t.Modified = true;
        }

        private void KeyOn(string PI_Ctl, string PI_Handler, Keys PI_Key)
        {
            // Calls the named KeyDown handler directly with the control as sender; no real key
            // event is raised.
            Call(m_frm, PI_Handler, Get(m_frm, PI_Ctl), new KeyEventArgs(PI_Key));
            Pump();
        }

        private SheetView Sheet => Get<SheetView>(m_frm, "spd1_Main");

        private string Cell(int PI_Row, int PI_Col) => Convert.ToString(Sheet.Cells[PI_Row, PI_Col].Value);

        private decimal Dec(int PI_Row, int PI_Col) => Convert.ToDecimal(Sheet.Cells[PI_Row, PI_Col].Value);

        private string Text(string PI_Name) => Get<Control>(m_frm, PI_Name).Text;

        /// <summary>Types a number into a detail cell as the user does: the cell's editor, then Enter.</summary>
        private void InputNum(int PI_Row, int PI_Col, decimal PI_Value)
        {
            // Opens the cell's editor first so the handler treats the value as coming from that
            // cell.
            Call(m_frm, "ShowEditor", PI_Row, PI_Col, true, true);
            var ed = Get<Ctl_GcColorNum>(m_frm, "txtEditorNum");
            ed.Value = PI_Value;
            ed.Modified = true;
            // The editor, not the grid, is the sender, as when Enter is pressed inside the open
            // editor.
            Call(m_frm, "FncItiranKeyDown", ed, new KeyEventArgs(Keys.Enter));
            Pump();
        }

        private void GridKey(Keys PI_Key)
        {
            // Same handler as InputNum, but with the grid spd1 as sender, for keys pressed on the
            // grid itself.
            Call(m_frm, "FncItiranKeyDown", Get(m_frm, "spd1"), new KeyEventArgs(PI_Key));
            Pump();
        }

        /// <summary>New: the finished product's code and Enter.</summary>
        private void NewFrom(string PI_HinCd)
        {
            Type("txtKanseihinCd", PI_HinCd);
            KeyOn("txtKanseihinCd", "txtKanseihinCd_KeyDown", Keys.Enter);
        }

        /// <summary>Edit (F8) or delete (F9): the slip number and Enter.</summary>
        private void Open(string PI_Button, string PI_DenNo)
        {
            Press(PI_Button);
            Type("txtDenNo", PI_DenNo);
            KeyOn("txtDenNo", "txtDenNo_KeyDown", Keys.Enter);
        }

        [Test]
        public void New_LinesFromThePartsListAtTheirCost_SavedThroughCLS_D61_Prd()
        {
            NewForm();
            Assert.That(Mode(), Is.EqualTo("Add_1"));
            Assert.That(Text("txtDenNo"), Is.EqualTo("11"), "the next production number");
            NewFrom("F1");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Add_2"));
            // P1 and P2 from F1's parts list, plus the empty line kept for input.
            Assert.That(Sheet.RowCount, Is.EqualTo(3), "two parts and the input line");
            Assert.That(Cell(0, C_HIN), Is.EqualTo("P1"));
            Assert.That(Dec(0, C_SUR), Is.EqualTo(2m));
            Assert.That(Dec(0, C_TANKA), Is.EqualTo(50m), "standard cost");
            Assert.That(Dec(1, C_TANKA), Is.EqualTo(90m), "last purchase price");
            Assert.That(Text("txtSoukoRm"), Is.EqualTo("本社"));

            var sur = Get<Ctl_GcColorNum>(m_frm, "txtSur");
            sur.Value = 3m;
            sur.Modified = true;
            // Leaving the quantity box is simulated by calling its Validated handler. P1 becomes 2
            // × 3 = 6 at 50 = 300, and P2 becomes 1 × 3 = 3 at 90 = 270, so the total is 570.
            Call(m_frm, "txtSur_Validated", sur, EventArgs.Empty);
            Assert.That(Dec(0, C_SUR), Is.EqualTo(6m), "2 per product x 3");
            Assert.That(Dec(1, C_KIN), Is.EqualTo(270m));
            Assert.That(Text("lblKin"), Is.EqualTo("570"));
            Type("txtYoteiYmd", "2024/07/31");
            Press("btnF5");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Add_1"));
            Assert.That(Text("txtDenNo"), Is.EqualTo("12"));

            var hd = Rows("SELECT DEN_NO, KANSEIHIN_CD, SOUKO_CD, SUR, KIN, TANKA, PRD_STATE, YOTEI_YMD, TAN_CD FROM D61_PRD_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 11");
            Assert.That(hd.Count, Is.EqualTo(1));
            Assert.That(hd[0]["DEN_NO"], Is.EqualTo(11));
            Assert.That(hd[0]["KANSEIHIN_CD"], Is.EqualTo("F1"));
            Assert.That(hd[0]["SOUKO_CD"], Is.EqualTo("S1"));
            Assert.That(hd[0]["SUR"], Is.EqualTo(3m));
            Assert.That(hd[0]["KIN"], Is.EqualTo(570m));
            // The header unit price is the total over the quantity: 570 / 3 = 190.
            Assert.That(hd[0]["TANKA"], Is.EqualTo(190m));
            Assert.That(hd[0]["YOTEI_YMD"], Is.EqualTo("2024/07/31"));
            var bd = Rows("SELECT MEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, KOUSEI_SUR, SUR, TANKA, KIN FROM D62_PRD_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 11 ORDER BY MEI_SEQ");
            Assert.That(bd.Select(r => r["MEI_SEQ"]), Is.EqualTo(new[] { 1, 2 }));
            Assert.That(bd.Select(r => r["HIN_CD"]), Is.EqualTo(new[] { "P1", "P2" }));
            Assert.That(bd[0]["KOUSEI_SUR"], Is.EqualTo(2m));
            Assert.That(bd[0]["KIN"], Is.EqualTo(300m));
            // Saving moved class A's data counter from 10 to 11.
            Assert.That(Rows("SELECT DATA_NO FROM C05_SAIBAN WHERE KAISYA_CD = @P1 AND DEN_BNR = 'A'")[0][0], Is.EqualTo(11));
        }

        [Test]
        public void Edit_ChangedAndDeletedLinesAreWritten_UpdateOnlyAfterAChange()
        {
            NewForm();
            Open("btnF8", "161");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Edit_2"));
            Assert.That(Text("lblKanseihinNm"), Is.EqualTo("完成品一 セット"));
            // F5 stays disabled on an unchanged slip.
            Assert.That(Get<Button>(m_frm, "btnF5").Enabled, Is.False, "nothing changed yet");
            InputNum(0, C_KOUSEI, 3m);
            // Parts per product 3 × the slip quantity 2 = 6, and 6 × 50 = 300.
            Assert.That(Dec(0, C_SUR), Is.EqualTo(6m));
            Assert.That(Dec(0, C_KIN), Is.EqualTo(300m));
            Assert.That(Get<Button>(m_frm, "btnF5").Enabled, Is.True);
            Sheet.Cells[1, C_DEL].Value = true;
            // Ticking the delete box is followed by calling the grid's ButtonClicked handler, as a
            // click would. The total falls from 300 + 180 to 300.
            Call(m_frm, "spd1_ButtonClicked", Get(m_frm, "spd1"), new EditorNotifyEventArgs(null, 1, C_DEL));
            Assert.That(Text("lblKin"), Is.EqualTo("300"), "the deleted line leaves the total");
            Press("btnF5");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Edit_1"));
            var bd = Rows("SELECT MEI_SEQ, KOUSEI_SUR, SUR, KIN, CNTER FROM D62_PRD_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 61 ORDER BY MEI_SEQ");
            Assert.That(bd.Count, Is.EqualTo(1));
            Assert.That(bd[0]["KOUSEI_SUR"], Is.EqualTo(3m));
            // CNTER goes from 0 to 1 on the kept line and on the header.
            Assert.That(bd[0]["CNTER"], Is.EqualTo(1));
            var hd = Rows("SELECT KIN, CNTER FROM D61_PRD_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 61");
            Assert.That(hd[0]["KIN"], Is.EqualTo(300m));
            Assert.That(hd[0]["CNTER"], Is.EqualTo(1));
        }

        [Test]
        public void Delete_AfterConfirmationTheSlipAndItsLinesGo()
        {
            NewForm();
            Open("btnF9", "161");
            Assert.That(Mode(), Is.EqualTo("Delete_2"));
            Assert.That(Get<Button>(m_frm, "btnF5").Enabled, Is.True);
            Press("btnF5");
            // The confirmation is the only message; the timer answered it Yes.
            Assert.That(Messages, Is.EqualTo(new[] { "この伝票を削除します。よろしいですか？" }));
            Assert.That(Mode(), Is.EqualTo("Delete_1"));
            Assert.That(Rows("SELECT DATA_NO FROM D61_PRD_HD WHERE KAISYA_CD = @P1"), Is.Empty);
            Assert.That(Rows("SELECT DATA_NO FROM D62_PRD_BD WHERE KAISYA_CD = @P1"), Is.Empty);
            // Deleting writes exactly one 削除 row to the operation log.
            Assert.That(Rows("SELECT NAIYOU FROM C16_OPERATION_LOG WHERE KAISYA_CD = @P1 AND SYORI = '削除'").Count, Is.EqualTo(1));
        }

        [Test]
        public void Copy_IsANewProductionSlipNumberedAsProduction()
        {
            NewForm();
            Open("btnF8", "161");
            // F10 copies the open slip 161 into a new slip numbered from class A.
            Press("btnF10");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Add_2"));
            Assert.That(Text("txtDenNo"), Is.EqualTo("11"), "the production numbering (A)");
            Assert.That(Sheet.RowCount, Is.EqualTo(3));
            Press("btnF5");
            Assert.That(Messages, Is.Empty);
            var bd = Rows("SELECT HIN_CD, KOUSEI_SUR, SUR FROM D62_PRD_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 11 ORDER BY MEI_SEQ");
            Assert.That(bd.Select(r => r["HIN_CD"]), Is.EqualTo(new[] { "P1", "P2" }));
            // P2's quantity 2 is carried over from slip 161.
            Assert.That(bd[1]["SUR"], Is.EqualTo(2m));
            Assert.That(Rows("SELECT DATA_NO FROM D62_PRD_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 61").Count, Is.EqualTo(2), "the source stays");
        }

        [Test]
        public void QuickEdit_FromTheCommandLineOpensTheSlipForEditing()
        {
            // The last entry is data 61, which opens slip 161.
            FK01.gstrAddParam = new[] { "", "0", "即時修正", "61" };
            NewForm();
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Edit_2"));
            Assert.That(Text("txtDenNo"), Is.EqualTo("161"));
            Assert.That(Cell(1, C_HIN), Is.EqualTo("P2"));
        }

        [Test]
        public void RowKeys_InsertMoveAndMarkAllLinesDeleted()
        {
            NewForm();
            NewFrom("F1");
            // Opening an editor on row 0 makes it the current line for the grid keys below.
            Call(m_frm, "ShowEditor", 0, C_HIN, true, false);
            GridKey(Keys.Control | Keys.I);
            Assert.That(Sheet.RowCount, Is.EqualTo(4));
            Assert.That(Cell(0, C_HIN), Is.EqualTo(""), "Ctrl+I: a line before the current one");
            Assert.That(Cell(1, C_HIN), Is.EqualTo("P1"));
            GridKey(Keys.Control | Keys.D);
            Assert.That(Cell(0, C_HIN), Is.EqualTo("P1"), "Ctrl+D: the blank line one down");
            Assert.That(Cell(1, C_HIN), Is.EqualTo(""));
            GridKey(Keys.Control | Keys.U);
            Assert.That(Cell(1, C_HIN), Is.EqualTo("P1"), "Ctrl+U: back up");
            GridKey(Keys.Control | Keys.L);
            // Every line, the input line included, is marked deleted, and the total drops to 0.
            Assert.That(Enumerable.Range(0, Sheet.RowCount).All(r => Convert.ToBoolean(Sheet.Cells[r, C_DEL].Value)), Is.True, "Ctrl+L");
            Assert.That(Text("lblKin"), Is.EqualTo("0"));
        }

        [Test]
        public void F3OnAPartCode_StartsTheProductMasterWithTheCode()
        {
            // A GUID in the folder name keeps runs apart.
            string dir = Path.Combine(Path.GetTempPath(), "d61test" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            string args = Path.Combine(dir, "args.txt");
            // Writes a shell script named FkHb_M52.exe that records its arguments in args.txt.
            // chmod then makes it runnable, which needs a host with chmod and sh.
            File.WriteAllText(Path.Combine(dir, "FkHb_M52.exe"), "#!/bin/sh\necho \"$@\" > '" + args + "'\n");
            System.Diagnostics.Process.Start("chmod", "+x " + Path.Combine(dir, "FkHb_M52.exe")).WaitForExit();
            FK01.gstrExeDirNm = dir;
            NewForm();
            NewFrom("F1");
            Call(m_frm, "ShowEditor", 0, C_HIN, true, false);
            KeyOn("txtEditorStr_Cd", "txtEditorStr_Cd_KeyDown", Keys.F3);
            // The program starts asynchronously, so this waits up to 50 × 100 ms for a non-empty
            // args file.
            for (int i = 0; i < 50 && !(File.Exists(args) && File.ReadAllText(args) != ""); i++) Thread.Sleep(100);
            Assert.That(Messages, Is.Empty);
            // Company, gstrInpMan, gstrTanmatu, gstrTanmatuName, "0" and the part code, all from
            // the globals SetUp set.
            Assert.That(File.ReadAllText(args).Trim(), Is.EqualTo("0061 0001 T61 host 0 P1"));
            // Pumps messages while polling so the form can be enabled again once the started
            // program exits.
            for (int i = 0; i < 50 && !m_frm.Enabled; i++) { Thread.Sleep(100); Application.DoEvents(); }
            Assert.That(m_frm.Enabled, Is.True, "usable again once the master program ends");

            // A folder that does not exist, so starting the program fails and the error message is
            // shown.
            FK01.gstrExeDirNm = Path.Combine(dir, "none");
            KeyOn("txtEditorStr_Cd", "txtEditorStr_Cd_KeyDown", Keys.F3);
            Assert.That(Messages.Single(), Does.StartWith("『商品登録』の起動に失敗しました。"));
            // Reached only when every assertion above passes.
            Directory.Delete(dir, true);
        }

        [Test]
        public void FromAnOrderLine_TheOrdersQuantityIsProducedAndTheSlipKeepsTheLine()
        {
            Ins("D06_JYU_HD", "JDATA_NO", 71, "JYU_NO", "71".PadLeft(9), "DEN_YMD", "2024/07/01", "NOUKI_YMD", "2024/07/10", "TOKSK_CD", "C1",
                "TOKSK_NM1", "得意先一", "TAN_CD", "0001", "CHG_YMD", Ymd, "TRK_YMD", Ymd, "MNT_YMD", Ymd, "CNTER", 0);
            // One order line of 5 × F1, due on the order's due date.
            Ins("D07_JYU_BD", "JDATA_NO", 71, "JYU_NO", "71".PadLeft(9), "JMEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "410", "SOUKO_CD", "S1", "HIN_CD", "F1", "HIN_NM1", "完成品一",
                "SUR", 5, "TANKA", 1000, "KIN", 5000, "NOUKI_YMD", "2024/07/10", "CHG_YMD", Ymd, "TRK_YMD", Ymd, "MNT_YMD", Ymd, "CNTER", 0);
            NewForm();
            SetTarget(71, 1);
            NewFrom("");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Add_2"));
            Assert.That(Text("txtKanseihinCd"), Is.EqualTo("F1"), "the order line's product");
            Assert.That(Text("txtJyuNo_Hd"), Is.EqualTo("71"));
            Assert.That(Text("lblNoukiYmd"), Is.EqualTo("2024/07/10"));
            // F1 needs 2 of P1 per product, and 2 × the ordered 5 = 10.
            Assert.That(Dec(0, C_SUR), Is.EqualTo(10m), "2 per product x the ordered 5");
            Type("txtYoteiYmd", "2024/07/09");
            Press("btnF5");
            Assert.That(Messages, Is.Empty);
            var hd = Rows("SELECT JDATA_NO, JMEI_SEQ, JYU_NO, SUR, NOUKI_YMD FROM D61_PRD_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 11");
            Assert.That(hd[0]["JDATA_NO"], Is.EqualTo(71));
            Assert.That(hd[0]["JMEI_SEQ"], Is.EqualTo(1));
            Assert.That(Convert.ToString(hd[0]["JYU_NO"]).Trim(), Is.EqualTo("71"));
            // The header quantity is the ordered 5.
            Assert.That(hd[0]["SUR"], Is.EqualTo(5m));
            // Both part lines keep order data 71.
            Assert.That(Rows("SELECT JDATA_NO FROM D62_PRD_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 11").Select(r => r[0]), Is.EqualTo(new[] { 71, 71 }));

            SetTarget(71, 9);
            NewFrom("");
            Assert.That(Messages.Last(), Is.EqualTo("指定された受注明細は既に削除されています。"));
            Assert.That(Mode(), Is.EqualTo("Add_1"));
        }

        [Test]
        public void AfterSavingASlipOfAnOrderLine_TheKeyShowsNoLineNumber()
        {
            Ins("D06_JYU_HD", "JDATA_NO", 71, "JYU_NO", "71".PadLeft(9), "DEN_YMD", "2024/07/01", "TOKSK_CD", "C1", "TAN_CD", "0001",
                "CHG_YMD", Ymd, "TRK_YMD", Ymd, "MNT_YMD", Ymd, "CNTER", 0);
            // LINE_NO 3 differs from JMEI_SEQ 1, so the label is shown to carry the line number,
            // not the sequence.
            Ins("D07_JYU_BD", "JDATA_NO", 71, "JYU_NO", "71".PadLeft(9), "JMEI_SEQ", 1, "LINE_NO", 3, "DENKU_CD", "410", "SOUKO_CD", "S1", "HIN_CD", "F1", "SUR", 2,
                "CHG_YMD", Ymd, "TRK_YMD", Ymd, "MNT_YMD", Ymd, "CNTER", 0);
            NewForm();
            SetTarget(71, 1);
            NewFrom("");
            Assert.That(Text("lblJLineNo"), Is.EqualTo("3"));
            Type("txtYoteiYmd", "2024/07/09");
            Press("btnF5");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Add_1"));
            Assert.That(Text("lblJLineNo"), Is.EqualTo(""), "back to a new slip");
            Open("btnF8", "11");
            Assert.That(Text("lblJLineNo"), Is.EqualTo("3"));
            InputNum(0, C_KOUSEI, 3m);
            Press("btnF5");
            Assert.That(Messages, Is.Empty);
            Assert.That(Mode(), Is.EqualTo("Edit_1"));
            Assert.That(Text("lblJLineNo"), Is.EqualTo(""), "back to the slip number");
        }

        // 受注明細の一覧で選んだのと同じく、キー部の受注明細を決める
        private void SetTarget(int PI_JDataNo, int PI_JMeiSeq)
        {
            var f = Field(m_frm, "m_Target");
            // The value is written back with SetValue, so the change holds even when m_Target is a
            // value type and GetValue returned a boxed copy.
            object t = f.GetValue(m_frm);
            t.GetType().GetField("JDATA_NO").SetValue(t, PI_JDataNo);
            t.GetType().GetField("JMEI_SEQ").SetValue(t, PI_JMeiSeq);
            f.SetValue(m_frm, t);
        }

        [Test]
        public void Checks_NotAFinishedProduct_MissingPlannedDate_OutOfTheInputRange_ChangedElsewhere()
        {
            NewForm();
            NewFrom("P1");
            Assert.That(Messages, Is.EqualTo(new[] { "指定された商品は完成品ではありません。" }));
            Assert.That(Mode(), Is.EqualTo("Add_1"));

            Messages.Clear();
            NewFrom("F1");
            // No planned date was typed for a new, not-started slip, so saving is refused and no
            // data 11 is written.
            Press("btnF5");
            Assert.That(Messages, Is.EqualTo(new[] { "状況が「未着手」の場合は完成予定日を入力して下さい。" }));
            Assert.That(Mode(), Is.EqualTo("Add_2"));
            Assert.That(Rows("SELECT DATA_NO FROM D61_PRD_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 11"), Is.Empty);

            // 他の端末が先に更新した伝票は更新しない
            Messages.Clear();
            Press("btnF6");
            Open("btnF8", "161");
            InputNum(0, C_KOUSEI, 3m);
            int n = 0;
            m_cn.RunSql("UPDATE D61_PRD_HD SET CNTER = 5 WHERE KAISYA_CD = @P1 AND DATA_NO = 61", ref n, Kai);
            Messages.Clear();
            Press("btnF5");
            Assert.That(Messages.Single(), Does.StartWith("他の端末または他の処理から更新処理が行われています。"));
            Assert.That(Mode(), Is.EqualTo("Edit_2"));
            Assert.That(Rows("SELECT KOUSEI_SUR FROM D62_PRD_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 61 AND MEI_SEQ = 1")[0][0], Is.EqualTo(2m));

            // 完成日が入力可能年月日自より前の伝票は修正できない
            Ins("C15_UNYO", "PG_ID", "", "TAN_CD", "", "UNYO_KEY", "INP_MIN_YMD", "UNYO_VAL", "2024/08/01");
            Press("btnF6");
            Messages.Clear();
            // Enter on the slip-number field after F6 loads slip 161 again.
            KeyOn("txtDenNo", "txtDenNo_KeyDown", Keys.Enter);
            Assert.That(Messages.Last(), Is.EqualTo("指定されたデータは、完成日が入力可能年月日自(2024/08/01)未満のため、修正できません。"));
            Assert.That(Get<Button>(m_frm, "btnF5").Enabled, Is.False);
            Assert.That(Get<Control>(m_frm, "txtDenYmd").Enabled, Is.False);
        }
    }
}
