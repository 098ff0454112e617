/*
 * Base for the form tests. Connect runs before each fixture's SetUp: it opens the database, sets
 * the FK01 globals for company TFR with full rights, and clears the listed tables. Ins lets the
 * fixtures put in their rows. A WinForms timer closes message boxes and records their text in
 * Messages, and hands other modal forms to OnDialog. Get, Call, Show and Click reach a form's
 * private members and pump its messages. Disconnect disposes the forms, clears the tables again
 * and closes the connection.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using NUnit.Framework;

namespace MiteRio
{
    /// <summary>
    /// What the tests share: company "TFR" of their own with full rights, rows put in and taken out, the form's private
    /// members, and the message boxes (Mono's MessageBox is a modal form: a timer closes it and keeps its text).
    /// </summary>
    public abstract class FragTest
    {
        /// <summary>
        /// Every insert and every delete is keyed by this company code, so rows of other companies
        /// in the same tables are left alone.
        /// </summary>
        protected const string Kai = "TFR";
        private const BindingFlags BF = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;
        /// <summary>
        /// These tables are cleared for Kai before and after each test. A table a test inserts into
        /// that is not listed here keeps its rows between tests.
        /// </summary>
        private static readonly string[] Tables = {
            "M33_NOUNYUSAKI", "M32_TOKSK", "M20_JIGYOUSYO", "M63_SEQSK_ZAN", "D11_URI_HD", "D12_URI_BD", "D71_NYUKN_HD", "D72_NYUKN_BD",
            "C06_DENKU", "M42_SIRSK", "M64_SIHSK_ZAN", "D31_SIR_HD", "D32_SIR_BD", "D81_SHA_HD", "D82_SHA_BD",
            "C15_UNYO", "C14_ACTIVE_PG", "C16_OPERATION_LOG" };

        protected Com01 m_cn;
        /// <summary>
        /// NUnit reuses one fixture instance across its tests, which is why Connect clears this
        /// list each time.
        /// </summary>
        protected readonly List<string> Messages = new List<string>();
        /// <summary>Called with each modal dialog other than a message box before the timer closes it.</summary>
        protected Action<Form> OnDialog;
        private Timer m_timer;

        /// <summary>
        /// NUnit runs this base SetUp before each fixture's own SetUp, which relies on m_cn and may
        /// override the program id and the rights.
        /// </summary>
        [SetUp]
        public void Connect()
        {
            m_cn = new Com01();
            Assert.That(m_cn.OpenUdl(Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), Is.EqualTo(Com01Def.Com01Err.Ok));
            FK01.gcnnMain = m_cn;
            FK01.gstrKaiCd = Kai;
            FK01.gstrInpMan = "0001";
            FK01.gstrTanmatu = "TFR";
            FK01.gintKyokaKbn = FK01.KENGEN_ALL;
            // The tables are cleared before the operation info is loaded, so the load finds no
            // C15_UNYO rows for the company.
            Clean();
            string msg = "";
            FK01.FK01_GetUnyoInfoComm(ref msg);
            Messages.Clear();
            OnDialog = null;
            m_timer = new Timer { Interval = 100 };
            // The WinForms timer ticks every 100 ms on the UI thread, including inside the modal
            // loop of a message box or a ShowDialog call.
            m_timer.Tick += (s, e) =>
            {
                // The forms are copied with ToList first, because closing a form changes OpenForms
                // while it is being walked.
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                {
                    if (f.GetType().Name == "MessageBoxForm")
                    {
                        // The text comes from the private field when that field exists, and
                        // otherwise from the form's title.
                        var fld = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                        Messages.Add(fld == null ? f.Text : (string)fld.GetValue(f));
                        f.DialogResult = DialogResult.OK;
                        f.Close();
                    }
                    else if (f.Modal && OnDialog != null)
                    {
                        // Other modal forms are closed only when a test sets OnDialog; otherwise
                        // they stay open.
                        OnDialog(f);
                        f.Close();
                    }
                }
            };
            m_timer.Start();
        }

        [TearDown]
        public void Disconnect()
        {
            // The timer is disposed first, so no tick runs against the forms disposed next.
            m_timer.Dispose();
            foreach (Form f in Application.OpenForms.Cast<Form>().ToList()) f.Dispose();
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

        /// <summary>INSERT INTO PI_Table (KAISYA_CD, name1, name2 ...) of the company with the values that follow each name.</summary>
        protected void Ins(string PI_Table, params object[] PI_NameVal)
        {
            // KAISYA_CD is always @P1, and names and values follow in pairs. An odd count throws
            // at PI_NameVal[i + 1]. Example: Ins("C06_DENKU", "DENKU_CD", "710") runs INSERT INTO
            // C06_DENKU (KAISYA_CD, DENKU_CD) VALUES (@P1, @P2) with TFR and 710.
            var cols = new List<string> { "KAISYA_CD" };
            var vals = new List<object> { Kai };
            for (int i = 0; i < PI_NameVal.Length; i += 2)
            {
                cols.Add((string)PI_NameVal[i]);
                vals.Add(PI_NameVal[i + 1]);
            }
            string ps = string.Join(", ", vals.Select((v, i) => "@P" + (i + 1)));
            int n = 0;
            // A failed insert fails the test, with the table name as the message.
            Assert.That(m_cn.RunSql("INSERT INTO " + PI_Table + " (" + string.Join(", ", cols) + ") VALUES (" + ps + ")", ref n, vals.ToArray()),
                        Is.EqualTo(Com01Def.Com01Err.Ok), PI_Table);
        }

        /// <summary>Shows the form as the program does, letting its Load run.</summary>
        protected static T Show<T>(T PI_Form) where T : Form
        {
            PI_Form.Show();
            // Five DoEvents passes let Load, and the messages it queues, run before the test reads
            // any controls.
            for (int i = 0; i < 5; i++) Application.DoEvents();
            return PI_Form;
        }

        protected static object Get(object PI_Obj, string PI_Name)
        {
            // Each base type is searched with DeclaredOnly, because a base class's private members
            // are not returned when looked up on a derived type. At each level, fields are tried
            // before properties.
            for (Type t = PI_Obj.GetType(); t != null; t = t.BaseType)
            {
                var f = t.GetField(PI_Name, BF | BindingFlags.DeclaredOnly);
                if (f != null) return f.GetValue(PI_Obj);
                var p = t.GetProperty(PI_Name, BF | BindingFlags.DeclaredOnly);
                if (p != null) return p.GetValue(PI_Obj);
            }
            throw new MissingMemberException(PI_Obj.GetType().Name, PI_Name);
        }

        protected static T Get<T>(object PI_Obj, string PI_Name) => (T)Get(PI_Obj, PI_Name);

        protected static object Call(object PI_Obj, string PI_Method, params object[] PI_Args)
        {
            for (Type t = PI_Obj.GetType(); t != null; t = t.BaseType)
            {
                // A lookup by name alone throws AmbiguousMatchException if one level declares
                // overloads of that name.
                var m = t.GetMethod(PI_Method, BF | BindingFlags.DeclaredOnly);
                if (m != null) return m.Invoke(PI_Obj, PI_Args);
            }
            throw new MissingMethodException(PI_Obj.GetType().Name, PI_Method);
        }

        /// <summary>Clicks a button as the user does.</summary>
        protected static void Click(Form PI_Form, string PI_Button)
        {
            Get<Button>(PI_Form, PI_Button).PerformClick();
            // Three DoEvents passes process the messages posted by the click handler.
            for (int i = 0; i < 3; i++) Application.DoEvents();
        }
    }
}
