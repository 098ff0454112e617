/*
 * Opens each of eight screens from a factory paired with its expected title. Each form must be
 * visible with that title and must not have DialogResult.Abort. No message box may appear across
 * the whole run.
 */
using System;
using System.Threading;
using System.Windows.Forms;
using NUnit.Framework;

namespace MiteRio
{
    /// <summary>Each of the eight programs' screens as its start opens it.</summary>
    [TestFixture, Apartment(ApartmentState.STA)]
    public class FragmentProgramTests : FragTest
    {
        [Test]
        public void EachScreen_OpensWithItsTitle()
        {
            var forms = new (Func<Form>, string)[] {
                (() => new FRM_LS31_001(), "仕入先元帳"), (() => new FRM_M33_001(), "納入先登録"), (() => new FRM_LU10_001(), "請求締切処理"),
                (() => new FRM_M91_001(), "予算登録"), (() => new FRM_M34_001(), "直送先登録"), (() => new FRM_D81_001(), "支払入力"),
                (() => new FRM_LU03_001(), "見積明細表"), (() => new FRM_LU01_002(), "売上明細表　詳細設定") };
            foreach (var (make, title) in forms)
            {
                // The using block disposes each form before the next one is made.
                using (Form f = Show(make()))
                {
                    Assert.That(f.DialogResult, Is.Not.EqualTo(DialogResult.Abort), title);
                    Assert.That(f.Visible && f.Text == title, title);
                }
            }
            Assert.That(Messages, Is.Empty);
        }
    }
}
