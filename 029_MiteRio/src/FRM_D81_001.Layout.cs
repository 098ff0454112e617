/*
 * The constructor builds the form only by setting its title text and Name.
 */
namespace MiteRio
{
    // 画面の部品: この部の行は列挙体と構造体だけで部品を使わない。表題と F キーの枠だけ
    public partial class FRM_D81_001
    {
        public FRM_D81_001()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            SuspendLayout();
            lblFrmTitle.Text = "支払入力";
            Name = "FRM_D81_001";
            ResumeLayout(false);
        }
    }
}
