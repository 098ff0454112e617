/*
 * Sets only the form's title text and name when the constructor builds it.
 */
namespace MiteRio
{
    // 画面の部品: この部の行は列挙体だけで部品を使わない。表題と F キーの枠だけ
    public partial class FRM_M34_001
    {
        public FRM_M34_001()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            SuspendLayout();
            lblFrmTitle.Text = "直送先登録";
            Name = "FRM_M34_001";
            ResumeLayout(false);
        }
    }
}
