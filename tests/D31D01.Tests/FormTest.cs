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
    /// What the form tests share: the database in a company of the test's own, the form's private members, and the
    /// message boxes the form shows (Mono's MessageBox is a modal form: a WinForms timer closes it with Yes and keeps its text).
    /// </summary>
    public abstract class FormTest
    {
        private const BindingFlags BF = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;

        protected Com01 m_cn;
        protected readonly List<string> Messages = new List<string>();
        private Timer m_timer;

        protected abstract string Kai { get; }
        protected abstract string[] Tables { get; }

        protected void Open(string PI_PgId)
        {
            m_cn = new Com01();
            Assert.That(m_cn.OpenUdl(Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), Is.EqualTo(Com01Def.Com01Err.Ok));
            FK01.gcnnMain = m_cn;
            FK01.gstrKaiCd = Kai;
            FK01.gstrInpMan = "0001";
            FK01.gstrTanmatu = "T" + PI_PgId;
            FK01.gstrPgID = PI_PgId;
            FK01.gstrAddParam = new[] { "" };
            FK01.gintKyokaKbn = FK01.KENGEN_ALL;
            Clean();
            Ins("C15_UNYO", "PG_ID", "", "TAN_CD", "", "UNYO_KEY", "TAX_LAST_LINE_NO", "UNYO_VAL", "999");
            FK01.FK01_GetUnyoInfoComm(ref m_Dummy);
            Messages.Clear();
            m_timer = new Timer { Interval = 100 };
            m_timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                {
                    if (f.GetType().Name != "MessageBoxForm") continue;
                    var fld = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                    Messages.Add(fld == null ? f.Text : (string)fld.GetValue(f));
                    f.DialogResult = DialogResult.Yes;
                    f.Close();
                }
            };
            m_timer.Start();
        }
        private string m_Dummy = "";

        protected void Close()
        {
            m_timer.Dispose();
            Clean();
            m_cn.Close();
        }

        private void Clean()
        {
            foreach (string t in Tables.Concat(new[] { "C15_UNYO", "C14_ACTIVE_PG", "C16_OPERATION_LOG" }))
            {
                int n = 0;
                m_cn.RunSql("DELETE FROM " + t + " WHERE KAISYA_CD = @P1", ref n, Kai);
            }
        }

        /// <summary>INSERT INTO PI_Table (KAISYA_CD, name1, name2 ...) of the company with the values that follow each name.</summary>
        protected void Ins(string PI_Table, params object[] PI_NameVal)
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

        /// <summary>The first column of the first row of a SELECT in the company (@P1), null when there is none.</summary>
        protected object Val(string PI_Sql, params object[] PI_Vals)
        {
            var ds = new System.Data.DataSet();
            var ret = m_cn.ExecuteAdapter(PI_Sql, ref ds, "", new object[] { Kai }.Concat(PI_Vals).ToArray());
            return ret == Com01Def.Com01Err.Ok ? ds.Tables[0].Rows[0][0] : null;
        }

        /// <summary>Shows the form as the program does, letting its Load and Shown run.</summary>
        protected static T Show<T>(T PI_Form) where T : Form
        {
            PI_Form.Show();
            for (int i = 0; i < 5; i++) Application.DoEvents();
            return PI_Form;
        }

        protected static object Get(object PI_Obj, string PI_Name)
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

        protected static T Get<T>(object PI_Obj, string PI_Name) => (T)Get(PI_Obj, PI_Name);

        protected static object Call(object PI_Obj, string PI_Method, params object[] PI_Args)
        {
            for (Type t = PI_Obj.GetType(); t != null; t = t.BaseType)
            {
                var m = t.GetMethod(PI_Method, BF | BindingFlags.DeclaredOnly);
                if (m != null) return m.Invoke(PI_Obj, PI_Args);
            }
            throw new MissingMethodException(PI_Obj.GetType().Name, PI_Method);
        }

        /// <summary>The mode (m_Mode) as its name.</summary>
        protected static string Mode(Form PI_Form) => Get(PI_Form, "m_Mode").ToString();

        /// <summary>Presses an F-key button as the user clicks it.</summary>
        protected static void Press(Form PI_Form, string PI_Button)
        {
            Get<Button>(PI_Form, PI_Button).PerformClick();
            Application.DoEvents();
        }

        /// <summary>Types into a text box as the user does: the text, marked as changed.</summary>
        protected static void Type(Form PI_Form, string PI_Name, string PI_Text)
        {
            var t = Get<GrapeCity.Win.Editors.GcTextBox>(PI_Form, PI_Name);
            t.Text = PI_Text;
            t.Modified = true;
        }
    }
}
