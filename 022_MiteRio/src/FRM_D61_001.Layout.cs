/*
 * Builds the screen layout in code. It has a key row, a header group whose rows stack top-down in
 * pnlHd, a detail grid with hidden editor controls and a context menu, and a totals row above a
 * description bar. Every row comes from Line, which places caption and control pairs left to right
 * using m_LineLeft as the running x position. The New helpers give the fields created through them
 * a 21-pixel height.
 */
using System.Drawing;
using System.Windows.Forms;
using FarPoint.Win.Spread;

namespace MiteRio
{
    // 画面の部品: キー部 (pnlKey)、基本情報 (pnlHd に一行ずつのパネル)、明細 (pnlBd_Spd の spd1 と重ねるエディタ)、合計と説明 (下部)
    public partial class FRM_D61_001
    {
        /// <summary>
        /// Each Line panel is this value plus 4 high. grpHd takes four rows of 27, the 46-pixel
        /// memo row and 24 more, 178 in all.
        /// </summary>
        private const int C_LINE_HEIGHT = 23;

        // キー部
        private Panel pnlKey;
        private Ctl_GcColorText txtDenNo;
        private Ctl_GcColorText txtJyuNo;
        private Label lblJLineNo;
        private Ctl_GcColorText txtKanseihinCd;
        private Label lblKanseihinNm;
        private Label lblMode;

        // 基本情報
        private GroupBox grpHd;
        private FlowLayoutPanel pnlHd;
        private Ctl_GcColorDate txtDenYmd;
        private Ctl_GcColorText txtTanCd;
        private Label lblTanRm;
        private Label lblJigyouRm;
        private Panel pnlPrdState;
        private Ctl_ColorRadio radPrdState_Mi;
        private Ctl_ColorRadio radPrdState_Start;
        private Ctl_ColorRadio radPrdState_Finish;
        private Ctl_GcColorDate txtYoteiYmd;
        private Ctl_GcColorDate txtStartYmd;
        private Ctl_GcColorDate txtEndYmd;
        private Ctl_GcColorText txtSoukoRm;
        private Ctl_GcColorNum txtSur;
        private Ctl_GcColorText txtJyuNo_Hd;
        private Label lblJLineNo_Hd;
        private Label lblJyuSur;
        private Label lblJyuTanka;
        private Label lblJyuKin;
        private Label lblNoukiYmd;
        private Ctl_GcColorText txtMemo;
        // 明細の記事行の摘要コード (画面には出さない)
        private Ctl_GcColorText txtTekiCd;

        // 明細
        private Panel pnlBd_Spd;
        private FpSpread spd1;
        private SheetView spd1_Main;
        /// <summary>
        /// These are added ahead of spd1 in pnlBd_Spd, so when made visible they sit in front of
        /// the grid.
        /// </summary>
        private Ctl_GcColorText txtEditorStr_Cd;
        private Ctl_GcColorText txtEditorStr_Nm;
        private Ctl_GcColorNum txtEditorNum;
        private Ctl_GcColorCombo cboEditor_Denku;
        private ContextMenuStrip mnuSpd;
        private ToolStripMenuItem mnuRowIns;
        private ToolStripMenuItem mnuMultiRowIns;
        private ToolStripMenuItem mnuRowUp;
        private ToolStripMenuItem mnuRowDown;
        private ToolStripMenuItem mnuAllRowDel;

        // 合計と説明
        private Panel pnlBd_Total;
        private Label lblKin;
        private Label lblTanka;
        private Label lblSetumei;

        /// <summary>
        /// Reset to 4 at the start of every Line call, so it is only meaningful while a row is
        /// being built.
        /// </summary>
        private int m_LineLeft;

        /// <summary>
        /// pnl1 gets its children in fill, bottom, bottom, top, top order. WinForms docks the
        /// last-added control first, so pnlKey ends up topmost with grpHd below it, lblSetumei at
        /// the very bottom with pnlBd_Total above it, and the spread fills the rest.
        /// </summary>
        private void InitializeComponent()
        {
            SuspendLayout();
            pnl1.SuspendLayout();
            lblFrmTitle.Text = C_GAMEN_NAME;
            Name = "FRM_D61_001";
            Text = C_GAMEN_NAME;
            KeyPreview = true;
            ClientSize = new Size(1100, 760);
            pnl1.Dock = DockStyle.Fill;
            pnl1.BringToFront();

            // キー部
            txtDenNo = NewText("txtDenNo", 90, 9);
            txtDenNo.Format = "9";
            txtDenNo.ContentAlignment = ContentAlignment.MiddleRight;
            txtJyuNo = NewText("txtJyuNo", 90, 9);
            txtJyuNo.Format = "9";
            lblJLineNo = NewLabel("lblJLineNo", 40, true);
            txtKanseihinCd = NewText("txtKanseihinCd", 110, 20);
            lblKanseihinNm = NewLabel("lblKanseihinNm", 300, false);
            lblMode = new Label { Name = "lblMode", Size = new Size(70, 21), TextAlign = ContentAlignment.MiddleCenter, BorderStyle = BorderStyle.FixedSingle };
            var keyLine = Line(0, "伝票No", txtDenNo, "受注No", txtJyuNo, "行", lblJLineNo, "完成品", txtKanseihinCd, null, lblKanseihinNm, null, lblMode);
            keyLine.Dock = DockStyle.Fill;
            pnlKey = new Panel { Name = "pnlKey", Dock = DockStyle.Top, Height = C_LINE_HEIGHT + 8 };
            pnlKey.Controls.Add(keyLine);

            // 基本情報
            txtDenYmd = NewDate("txtDenYmd");
            txtTanCd = NewText("txtTanCd", 70, 10);
            lblTanRm = NewLabel("lblTanRm", 120, false);
            lblJigyouRm = NewLabel("lblJigyouRm", 120, false);
            pnlPrdState = new Panel { Name = "pnlPrdState", Size = new Size(230, 21) };
            radPrdState_Mi = new Ctl_ColorRadio { Name = "radPrdState_Mi", Text = "未着手", Location = new Point(0, 0), Size = new Size(75, 21), Checked = true };
            radPrdState_Start = new Ctl_ColorRadio { Name = "radPrdState_Start", Text = "生産中", Location = new Point(75, 0), Size = new Size(75, 21) };
            radPrdState_Finish = new Ctl_ColorRadio { Name = "radPrdState_Finish", Text = "完了", Location = new Point(150, 0), Size = new Size(70, 21) };
            pnlPrdState.Controls.AddRange(new Control[] { radPrdState_Mi, radPrdState_Start, radPrdState_Finish });
            txtYoteiYmd = NewDate("txtYoteiYmd");
            txtStartYmd = NewDate("txtStartYmd");
            txtEndYmd = NewDate("txtEndYmd");
            txtSoukoRm = NewText("txtSoukoRm", 120, 10);
            txtSur = new Ctl_GcColorNum { Name = "txtSur", Size = new Size(100, 21) };
            txtSur.SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, ",");
            txtSur.SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",");
            txtSur.orgMinValue = 0;
            txtSur.orgMaxValue = 9999999;
            txtJyuNo_Hd = NewText("txtJyuNo_Hd", 90, 9);
            txtJyuNo_Hd.ReadOnly = true;
            txtJyuNo_Hd.TabStop = false;
            lblJLineNo_Hd = NewLabel("lblJLineNo_Hd", 40, true);
            lblJyuSur = NewLabel("lblJyuSur", 90, true);
            lblJyuTanka = NewLabel("lblJyuTanka", 90, true);
            lblJyuKin = NewLabel("lblJyuKin", 100, true);
            lblNoukiYmd = NewLabel("lblNoukiYmd", 90, false);
            txtMemo = NewText("txtMemo", 620, 200);
            txtMemo.Multiline = true;
            txtMemo.Height = 40;
            txtMemo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl;
            txtTekiCd = NewText("txtTekiCd", 50, 4);
            txtTekiCd.Visible = false;

            var memoLine = Line(5, "メモ", txtMemo, null, txtTekiCd);
            memoLine.Height = 46;
            pnlHd = new FlowLayoutPanel { Name = "pnlHd", Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, WrapContents = false };
            pnlHd.Controls.AddRange(new Control[] {
                Line(1, "伝票日付", txtDenYmd, "担当者", txtTanCd, null, lblTanRm, "事業所", lblJigyouRm),
                Line(2, "状況", pnlPrdState, "完成予定日", txtYoteiYmd, "開始日", txtStartYmd, "完成日", txtEndYmd),
                Line(3, "倉庫", txtSoukoRm, "生産数量", txtSur),
                Line(4, "受注No", txtJyuNo_Hd, "行", lblJLineNo_Hd, "受注数量", lblJyuSur, "受注単価", lblJyuTanka, "受注金額", lblJyuKin, "納期", lblNoukiYmd),
                memoLine });
            grpHd = new GroupBox { Name = "grpHd", Text = "基本情報", Dock = DockStyle.Top, Height = 4 * (C_LINE_HEIGHT + 4) + 46 + 24 };
            grpHd.Controls.Add(pnlHd);

            // 明細: スプレッドとその上に重ねるエディタ
            spd1 = new FpSpread { Name = "spd1", Dock = DockStyle.Fill, TabIndex = 0 };
            spd1_Main = new SheetView { SheetName = "明細" };
            spd1.Sheets.AddRange(new SheetView[] { spd1_Main });
            txtEditorStr_Cd = NewText("txtEditorStr_Cd", 100, 20);
            txtEditorStr_Nm = NewText("txtEditorStr_Nm", 100, 40);
            txtEditorNum = new Ctl_GcColorNum { Name = "txtEditorNum", Size = new Size(100, 21) };
            cboEditor_Denku = NewCombo("cboEditor_Denku", 100);
            foreach (Control c in new Control[] { txtEditorStr_Cd, txtEditorStr_Nm, txtEditorNum, cboEditor_Denku })
            {
                c.Visible = false;
                c.TabStop = false;
            }
            pnlBd_Spd = new Panel { Name = "pnlBd_Spd", Dock = DockStyle.Fill };
            pnlBd_Spd.Controls.AddRange(new Control[] { txtEditorStr_Cd, txtEditorStr_Nm, txtEditorNum, cboEditor_Denku, spd1 });

            mnuSpd = new ContextMenuStrip { Name = "mnuSpd" };
            mnuRowIns = new ToolStripMenuItem { Name = "mnuRowIns", Text = "行の挿入 (Ctrl+I)" };
            mnuMultiRowIns = new ToolStripMenuItem { Name = "mnuMultiRowIns", Text = "複数行の挿入 (Ctrl+A)" };
            mnuRowUp = new ToolStripMenuItem { Name = "mnuRowUp", Text = "行を上に移動 (Ctrl+U)" };
            mnuRowDown = new ToolStripMenuItem { Name = "mnuRowDown", Text = "行を下に移動 (Ctrl+D)" };
            mnuAllRowDel = new ToolStripMenuItem { Name = "mnuAllRowDel", Text = "全行削除チェックON (Ctrl+L)" };
            mnuSpd.Items.AddRange(new ToolStripItem[] { mnuRowIns, mnuMultiRowIns, mnuRowUp, mnuRowDown, mnuAllRowDel });

            // 合計と説明
            lblKin = NewLabel("lblKin", 120, true);
            lblTanka = NewLabel("lblTanka", 120, true);
            var totalLine = Line(0, "払出金額計", lblKin, "完成品単価", lblTanka);
            totalLine.Dock = DockStyle.Top;
            pnlBd_Total = new Panel { Name = "pnlBd_Total", Dock = DockStyle.Bottom, Height = C_LINE_HEIGHT + 6 };
            pnlBd_Total.Controls.Add(totalLine);
            lblSetumei = new Label { Name = "lblSetumei", Dock = DockStyle.Bottom, Height = 21, TextAlign = ContentAlignment.MiddleLeft, BorderStyle = BorderStyle.FixedSingle };

            pnl1.Controls.Add(pnlBd_Spd);
            pnl1.Controls.Add(pnlBd_Total);
            pnl1.Controls.Add(lblSetumei);
            pnl1.Controls.Add(grpHd);
            pnl1.Controls.Add(pnlKey);
            pnlKey.TabIndex = 0;
            grpHd.TabIndex = 1;
            pnlBd_Spd.TabIndex = 2;
            pnlBd_Total.TabIndex = 3;

            btnF5.Text = "更新";
            btnF6.Text = "取消";
            btnF7.Text = "新規";
            btnF8.Text = "修正";
            btnF9.Text = "削除";
            btnF10.Text = "複写";
            btnF11.Text = "明細拡大";
            btnF12.Text = "終了";

            pnl1.ResumeLayout(false);
            ResumeLayout(false);
        }

        private static Ctl_GcColorText NewText(string PI_Name, int PI_Width, int PI_MaxLength)
        {
            return new Ctl_GcColorText { Name = PI_Name, Size = new Size(PI_Width, 21), MaxLength = PI_MaxLength };
        }

        private static Ctl_GcColorDate NewDate(string PI_Name)
        {
            return new Ctl_GcColorDate { Name = PI_Name, Size = new Size(100, 21) };
        }

        private static Ctl_GcColorCombo NewCombo(string PI_Name, int PI_Width)
        {
            return new Ctl_GcColorCombo { Name = PI_Name, Size = new Size(PI_Width, 21), DropDownStyle = ComboBoxStyle.DropDownList };
        }

        private static Label NewLabel(string PI_Name, int PI_Width, bool PI_Right)
        {
            return new Label { Name = PI_Name, Size = new Size(PI_Width, 21), BorderStyle = BorderStyle.FixedSingle,
                               TextAlign = PI_Right ? ContentAlignment.MiddleRight : ContentAlignment.MiddleLeft };
        }

        /// <summary>一行のパネル: 見出し (null は見出しなし) と部品を左から並べる</summary>
        private Panel Line(int PI_No, params object[] PI_Items)
        {
            // Only header rows numbered 1 to 5 get a pnlHdLine_ name; rows numbered 0 get an empty
            // name.
            var pnl = new Panel { Name = PI_No > 0 ? "pnlHdLine_" + PI_No : "", Size = new Size(1060, C_LINE_HEIGHT + 4), Margin = new Padding(0) };
            m_LineLeft = 4;
            // Items are read as caption and control pairs. A trailing caption without a control is
            // placed alone.
            for (int i = 0; i < PI_Items.Length; i += 2)
            {
                // A null caption adds no label, so the control follows directly after the previous
                // one.
                if (PI_Items[i] is string cap)
                {
                    // Captions longer than three characters get 80 pixels and shorter ones get 56,
                    // so 伝票No is 80 wide and 行 is 56.
                    var lbl = new Label { Text = cap, AutoSize = false, Size = new Size(cap.Length > 3 ? 80 : 56, C_LINE_HEIGHT), TextAlign = ContentAlignment.MiddleLeft, Location = new Point(m_LineLeft, 1) };
                    pnl.Controls.Add(lbl);
                    m_LineLeft += lbl.Width;
                }
                if (i + 1 < PI_Items.Length && PI_Items[i + 1] is Control ctl)
                {
                    ctl.Location = new Point(m_LineLeft, 1);
                    pnl.Controls.Add(ctl);
                    // Example for the key row: the 伝票No caption spans 4 to 84 and txtDenNo starts
                    // at 84. The cursor then moves to 180, where the 受注No caption starts.
                    m_LineLeft += ctl.Width + 6;
                }
            }
            return pnl;
        }
    }
}
