/*
 * Lays out the 納入先登録 screen. pnl1 holds a search bar, the list sheet and a description line at the
 * bottom, plus hidden input controls for editing in the list. A separate pnlKobetu holds the code,
 * name and kana boxes stacked 26 pixels apart and starts hidden. The grid and button events are
 * wired to their handlers here.
 */
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    // 画面の部品: 一覧 (pnl1: 検索条件・表示ボタン・現在行の名称・一覧 spdMaster・一覧の入力部品・説明)、
    // 個別 (pnlKobetu: コード・名称１・カナ)、名称１の読みをカナへ写す ImeComp
    public partial class FRM_M33_001
    {
        private System.ComponentModel.IContainer components;
        private Panel pnlJoken;
        private Ctl_ColorRadio radSearchCd;
        private Ctl_ColorRadio radSearchNm;
        private Ctl_GcColorText txtJoken;
        private Button btnHyoji;
        private Label lblCurrentName;
        private FarPoint.Win.Spread.FpSpread spdMaster;
        private FarPoint.Win.Spread.SheetView spdMaster_Sheet1;
        private Ctl_GcCdBox txtItiranMstCd;
        private Ctl_GcColorText txtItiranCd;
        private Ctl_GcColorText txtItiranStr;
        private Ctl_GcColorCombo cboItiranCombo;
        private Ctl_GcColorText txtItiranKm;
        private Label lblSetumei;
        private Panel pnlKobetu;
        private Label lblCd;
        private Ctl_GcColorText txtCd;
        private Label lblNm1;
        private Ctl_GcColorText txtNm1;
        private Label lblKm;
        private Ctl_GcColorText txtKm;
        private GrapeCity.Win.Editors.GcIme ImeComp;

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            pnlJoken = new Panel();
            radSearchCd = new Ctl_ColorRadio();
            radSearchNm = new Ctl_ColorRadio();
            txtJoken = new Ctl_GcColorText(components);
            btnHyoji = new Button();
            lblCurrentName = new Label();
            spdMaster = new FarPoint.Win.Spread.FpSpread();
            spdMaster_Sheet1 = new FarPoint.Win.Spread.SheetView();
            txtItiranMstCd = new Ctl_GcCdBox(components);
            txtItiranCd = new Ctl_GcColorText(components);
            txtItiranStr = new Ctl_GcColorText(components);
            cboItiranCombo = new Ctl_GcColorCombo(components);
            txtItiranKm = new Ctl_GcColorText(components);
            lblSetumei = new Label();
            pnlKobetu = new Panel();
            lblCd = new Label();
            txtCd = new Ctl_GcColorText(components);
            lblNm1 = new Label();
            txtNm1 = new Ctl_GcColorText(components);
            lblKm = new Label();
            txtKm = new Ctl_GcColorText(components);
            ImeComp = new GrapeCity.Win.Editors.GcIme(components);

            SuspendLayout();
            pnl1.SuspendLayout();
            pnlJoken.SuspendLayout();
            pnlKobetu.SuspendLayout();

            Color lblBack = FK01.gcolorLabelBack;

            // 検索条件 (一覧の上)
            pnlJoken.Name = "pnlJoken";
            pnlJoken.Dock = DockStyle.Top;
            pnlJoken.Size = new Size(792, 32);
            radSearchCd.Name = "radSearchCd";
            radSearchCd.Text = "コード";
            radSearchCd.SetBounds(8, 7, 70, 19);
            radSearchNm.Name = "radSearchNm";
            radSearchNm.Text = "名称";
            radSearchNm.Checked = true;
            radSearchNm.SetBounds(80, 7, 60, 19);
            txtJoken.Name = "txtJoken";
            txtJoken.ImeMode = ImeMode.Hiragana;
            txtJoken.SetBounds(144, 6, 200, 19);
            txtJoken.TabIndex = 0;
            btnHyoji.Name = "btnHyoji";
            btnHyoji.Text = "表示";
            btnHyoji.SetBounds(350, 4, 70, 24);
            btnHyoji.TabIndex = 1;
            lblCurrentName.Name = "lblCurrentName";
            lblCurrentName.TextAlign = ContentAlignment.MiddleLeft;
            lblCurrentName.SetBounds(430, 6, 350, 19);
            pnlJoken.Controls.AddRange(new Control[] { radSearchCd, radSearchNm, txtJoken, btnHyoji, lblCurrentName });

            // 一覧
            spdMaster.Name = "spdMaster";
            spdMaster.Dock = DockStyle.Fill;
            spdMaster.TabIndex = 2;
            spdMaster.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { spdMaster_Sheet1 });
            spdMaster_Sheet1.SheetName = "納入先";
            spdMaster_Sheet1.RowCount = 0;

            // 一覧の入力部品 (一覧表示では隠す)
            txtItiranMstCd.Name = "txtItiranMstCd";
            txtItiranCd.Name = "txtItiranCd";
            txtItiranStr.Name = "txtItiranStr";
            cboItiranCombo.Name = "cboItiranCombo";
            txtItiranKm.Name = "txtItiranKm";
            foreach (Control c in new Control[] { txtItiranMstCd, txtItiranCd, txtItiranStr, cboItiranCombo, txtItiranKm })
            {
                c.Visible = false;
                c.Size = new Size(100, 19);
            }

            // 説明 (選んだ列)
            lblSetumei.Name = "lblSetumei";
            lblSetumei.Dock = DockStyle.Bottom;
            lblSetumei.Size = new Size(792, 22);
            lblSetumei.TextAlign = ContentAlignment.MiddleLeft;

            pnl1.Controls.Add(spdMaster);
            pnl1.Controls.AddRange(new Control[] { txtItiranMstCd, txtItiranCd, txtItiranStr, cboItiranCombo, txtItiranKm });
            pnl1.Controls.Add(pnlJoken);
            pnl1.Controls.Add(lblSetumei);

            // 個別
            pnlKobetu.Name = "pnlKobetu";
            pnlKobetu.Visible = false;
            pnlKobetu.Location = new Point(0, 34);
            pnlKobetu.Size = new Size(792, 490);
            int y = 16;
            foreach (var (lbl, txt, cap, width) in new (Label, Ctl_GcColorText, string, int)[] {
                (lblCd, txtCd, "コード", 110), (lblNm1, txtNm1, "名称１", 290), (lblKm, txtKm, "カナ", 290) })
            {
                lbl.Text = cap;
                lbl.BackColor = lblBack;
                lbl.TextAlign = ContentAlignment.MiddleCenter;
                lbl.SetBounds(16, y, 90, 19);
                txt.SetBounds(110, y, width, 19);
                pnlKobetu.Controls.Add(lbl);
                pnlKobetu.Controls.Add(txt);
                y += 26;
            }
            lblCd.Name = "lblCd";
            txtCd.Name = "txtCd";
            txtCd.ImeMode = ImeMode.Disable;
            txtCd.TabIndex = 0;
            lblNm1.Name = "lblNm1";
            txtNm1.Name = "txtNm1";
            txtNm1.ImeMode = ImeMode.Hiragana;
            txtNm1.TabIndex = 1;
            lblKm.Name = "lblKm";
            txtKm.Name = "txtKm";
            txtKm.ImeMode = ImeMode.KatakanaHalf;
            txtKm.TabIndex = 2;

            // 部品のイベント
            btnHyoji.Click += btnHyoji_Click;
            txtItiranCd.DoubleClick += txtItiranCd_DoubleClick;
            spdMaster.CellDoubleClick += spdMaster_CellDoubleClick;
            spdMaster.ButtonClicked += spdMaster_ButtonClicked;
            spdMaster.ColumnWidthChanged += spdMaster_ColumnWidthChanged;
            spdMaster.RowHeightChanged += spdMaster_RowHeightChanged;
            spdMaster.Enter += spdMaster_Enter;
            spdMaster.EnterCell += spdMaster_EnterCell;
            spdMaster.KeyDown += spdMaster_KeyDown;
            spdMaster.LeaveCell += spdMaster_LeaveCell;
            spdMaster.LeftChange += spdMaster_LeftChange;
            spdMaster.MouseDown += spdMaster_MouseDown;
            spdMaster.TopChange += spdMaster_TopChange;

            lblFrmTitle.Text = "納入先登録";
            Controls.Add(pnlKobetu);
            // 一覧と同じく、表題とファンクションキーの残りを埋める (ドッキングは前面の部品が後)
            Controls.SetChildIndex(pnlKobetu, 0);
            Name = "FRM_M33_001";
            pnlKobetu.ResumeLayout(false);
            pnlJoken.ResumeLayout(false);
            pnl1.ResumeLayout(false);
            ResumeLayout(false);
        }
    }
}
