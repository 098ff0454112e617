<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_F01_001
    Inherits FRM_COM01_001

    Friend WithEvents lblMst_Title As System.Windows.Forms.Label
    Friend WithEvents pnlMst As System.Windows.Forms.Panel
    Friend WithEvents radHin As System.Windows.Forms.RadioButton
    Friend WithEvents radSirsk As System.Windows.Forms.RadioButton
    Friend WithEvents radToksk As System.Windows.Forms.RadioButton
    Friend WithEvents lblFilePath_Title As System.Windows.Forms.Label
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents btnFilePath As System.Windows.Forms.Button
    Friend WithEvents chkMidasi As System.Windows.Forms.CheckBox
    Friend WithEvents lblItem_Title As System.Windows.Forms.Label
    Friend WithEvents lblItem_Note As System.Windows.Forms.Label
    Friend WithEvents lvwItem As System.Windows.Forms.ListView
    Friend WithEvents colItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents lblInsCnt_Title As System.Windows.Forms.Label
    Friend WithEvents lblInsCnt As System.Windows.Forms.Label
    Friend WithEvents lblUpdCnt_Title As System.Windows.Forms.Label
    Friend WithEvents lblUpdCnt As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblMst_Title = New System.Windows.Forms.Label()
        Me.pnlMst = New System.Windows.Forms.Panel()
        Me.radHin = New System.Windows.Forms.RadioButton()
        Me.radSirsk = New System.Windows.Forms.RadioButton()
        Me.radToksk = New System.Windows.Forms.RadioButton()
        Me.lblFilePath_Title = New System.Windows.Forms.Label()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.btnFilePath = New System.Windows.Forms.Button()
        Me.chkMidasi = New System.Windows.Forms.CheckBox()
        Me.lblItem_Title = New System.Windows.Forms.Label()
        Me.lblItem_Note = New System.Windows.Forms.Label()
        Me.lvwItem = New System.Windows.Forms.ListView()
        Me.colItem = New System.Windows.Forms.ColumnHeader()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.lblInsCnt_Title = New System.Windows.Forms.Label()
        Me.lblInsCnt = New System.Windows.Forms.Label()
        Me.lblUpdCnt_Title = New System.Windows.Forms.Label()
        Me.lblUpdCnt = New System.Windows.Forms.Label()
        Me.pnl1.SuspendLayout()
        Me.pnlMst.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMst_Title
        '
        Me.lblMst_Title.Location = New System.Drawing.Point(30, 18)
        Me.lblMst_Title.Name = "lblMst_Title"
        Me.lblMst_Title.Size = New System.Drawing.Size(110, 20)
        Me.lblMst_Title.Text = "マスタ"
        Me.lblMst_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlMst
        '
        Me.pnlMst.Controls.Add(Me.radHin)
        Me.pnlMst.Controls.Add(Me.radSirsk)
        Me.pnlMst.Controls.Add(Me.radToksk)
        Me.pnlMst.Location = New System.Drawing.Point(150, 14)
        Me.pnlMst.Name = "pnlMst"
        Me.pnlMst.Size = New System.Drawing.Size(420, 28)
        Me.pnlMst.TabIndex = 1
        '
        'radHin
        '
        Me.radHin.Location = New System.Drawing.Point(0, 3)
        Me.radHin.Name = "radHin"
        Me.radHin.Size = New System.Drawing.Size(120, 22)
        Me.radHin.TabIndex = 2
        Me.radHin.Text = "商品マスタ"
        Me.radHin.UseVisualStyleBackColor = True
        '
        'radSirsk
        '
        Me.radSirsk.Location = New System.Drawing.Point(130, 3)
        Me.radSirsk.Name = "radSirsk"
        Me.radSirsk.Size = New System.Drawing.Size(130, 22)
        Me.radSirsk.TabIndex = 3
        Me.radSirsk.Text = "仕入先マスタ"
        Me.radSirsk.UseVisualStyleBackColor = True
        '
        'radToksk
        '
        Me.radToksk.Location = New System.Drawing.Point(270, 3)
        Me.radToksk.Name = "radToksk"
        Me.radToksk.Size = New System.Drawing.Size(130, 22)
        Me.radToksk.TabIndex = 4
        Me.radToksk.Text = "得意先マスタ"
        Me.radToksk.UseVisualStyleBackColor = True
        '
        'lblFilePath_Title
        '
        Me.lblFilePath_Title.Location = New System.Drawing.Point(30, 54)
        Me.lblFilePath_Title.Name = "lblFilePath_Title"
        Me.lblFilePath_Title.Size = New System.Drawing.Size(110, 20)
        Me.lblFilePath_Title.Text = "インポートファイル"
        Me.lblFilePath_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFilePath
        '
        Me.txtFilePath.Location = New System.Drawing.Point(150, 53)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(520, 22)
        Me.txtFilePath.TabIndex = 5
        '
        'btnFilePath
        '
        Me.btnFilePath.Location = New System.Drawing.Point(680, 52)
        Me.btnFilePath.Name = "btnFilePath"
        Me.btnFilePath.Size = New System.Drawing.Size(80, 24)
        Me.btnFilePath.TabIndex = 6
        Me.btnFilePath.Text = "参照"
        Me.btnFilePath.UseVisualStyleBackColor = True
        '
        'chkMidasi
        '
        Me.chkMidasi.Location = New System.Drawing.Point(150, 84)
        Me.chkMidasi.Name = "chkMidasi"
        Me.chkMidasi.Size = New System.Drawing.Size(420, 22)
        Me.chkMidasi.TabIndex = 7
        Me.chkMidasi.Text = "1行目は見出し (取り込まない)"
        Me.chkMidasi.UseVisualStyleBackColor = True
        '
        'lblItem_Title
        '
        Me.lblItem_Title.Location = New System.Drawing.Point(30, 118)
        Me.lblItem_Title.Name = "lblItem_Title"
        Me.lblItem_Title.Size = New System.Drawing.Size(110, 20)
        Me.lblItem_Title.Text = "インポート項目"
        Me.lblItem_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblItem_Note
        '
        Me.lblItem_Note.Location = New System.Drawing.Point(150, 118)
        Me.lblItem_Note.Name = "lblItem_Note"
        Me.lblItem_Note.Size = New System.Drawing.Size(620, 20)
        Me.lblItem_Note.Text = "ファイルの1列目はコード、2列目からはチェックした項目をこの並び順に (タブ区切り)"
        Me.lblItem_Note.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lvwItem
        '
        Me.lvwItem.CheckBoxes = True
        Me.lvwItem.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colItem})
        Me.lvwItem.FullRowSelect = True
        Me.lvwItem.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwItem.HideSelection = False
        Me.lvwItem.Location = New System.Drawing.Point(150, 142)
        Me.lvwItem.MultiSelect = False
        Me.lvwItem.Name = "lvwItem"
        Me.lvwItem.ShowItemToolTips = True
        Me.lvwItem.Size = New System.Drawing.Size(420, 330)
        Me.lvwItem.TabIndex = 8
        Me.lvwItem.UseCompatibleStateImageBehavior = False
        Me.lvwItem.View = System.Windows.Forms.View.Details
        '
        'colItem
        '
        Me.colItem.Text = "項目"
        Me.colItem.Width = 390
        '
        'btnUp
        '
        Me.btnUp.Location = New System.Drawing.Point(580, 142)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(80, 28)
        Me.btnUp.TabIndex = 9
        Me.btnUp.Text = "上へ"
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnDown
        '
        Me.btnDown.Location = New System.Drawing.Point(580, 176)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(80, 28)
        Me.btnDown.TabIndex = 10
        Me.btnDown.Text = "下へ"
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'lblInsCnt_Title
        '
        Me.lblInsCnt_Title.Location = New System.Drawing.Point(580, 412)
        Me.lblInsCnt_Title.Name = "lblInsCnt_Title"
        Me.lblInsCnt_Title.Size = New System.Drawing.Size(100, 22)
        Me.lblInsCnt_Title.Text = "新規登録件数"
        Me.lblInsCnt_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInsCnt
        '
        Me.lblInsCnt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInsCnt.Location = New System.Drawing.Point(680, 412)
        Me.lblInsCnt.Name = "lblInsCnt"
        Me.lblInsCnt.Size = New System.Drawing.Size(80, 22)
        Me.lblInsCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUpdCnt_Title
        '
        Me.lblUpdCnt_Title.Location = New System.Drawing.Point(580, 446)
        Me.lblUpdCnt_Title.Name = "lblUpdCnt_Title"
        Me.lblUpdCnt_Title.Size = New System.Drawing.Size(100, 22)
        Me.lblUpdCnt_Title.Text = "更新件数"
        Me.lblUpdCnt_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUpdCnt
        '
        Me.lblUpdCnt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblUpdCnt.Location = New System.Drawing.Point(680, 446)
        Me.lblUpdCnt.Name = "lblUpdCnt"
        Me.lblUpdCnt.Size = New System.Drawing.Size(80, 22)
        Me.lblUpdCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.lblMst_Title)
        Me.pnl1.Controls.Add(Me.pnlMst)
        Me.pnl1.Controls.Add(Me.lblFilePath_Title)
        Me.pnl1.Controls.Add(Me.txtFilePath)
        Me.pnl1.Controls.Add(Me.btnFilePath)
        Me.pnl1.Controls.Add(Me.chkMidasi)
        Me.pnl1.Controls.Add(Me.lblItem_Title)
        Me.pnl1.Controls.Add(Me.lblItem_Note)
        Me.pnl1.Controls.Add(Me.lvwItem)
        Me.pnl1.Controls.Add(Me.btnUp)
        Me.pnl1.Controls.Add(Me.btnDown)
        Me.pnl1.Controls.Add(Me.lblInsCnt_Title)
        Me.pnl1.Controls.Add(Me.lblInsCnt)
        Me.pnl1.Controls.Add(Me.lblUpdCnt_Title)
        Me.pnl1.Controls.Add(Me.lblUpdCnt)
        '
        'FRM_F01_001
        '
        Me.Name = "FRM_F01_001"
        Me.pnlMst.ResumeLayout(False)
        Me.pnl1.ResumeLayout(False)
        Me.pnl1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
