<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_F70_001
    Inherits FRM_COM01_001

    Friend WithEvents lblTaisyo_Title As System.Windows.Forms.Label
    Friend WithEvents cboTaisyo As System.Windows.Forms.ComboBox
    Friend WithEvents lblFilePath_Title As System.Windows.Forms.Label
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents btnFilePath As System.Windows.Forms.Button
    Friend WithEvents chkSkip1Line As System.Windows.Forms.CheckBox
    Friend WithEvents lblFileFmt As System.Windows.Forms.Label
    Friend WithEvents lblRireki_Title As System.Windows.Forms.Label
    Friend WithEvents chkRirekiAll As System.Windows.Forms.CheckBox
    Friend WithEvents lvRireki As System.Windows.Forms.ListView
    Friend WithEvents colRirekiYmd As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRirekiInfo As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRirekiNm As System.Windows.Forms.ColumnHeader

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblTaisyo_Title = New System.Windows.Forms.Label()
        Me.cboTaisyo = New System.Windows.Forms.ComboBox()
        Me.lblFilePath_Title = New System.Windows.Forms.Label()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.btnFilePath = New System.Windows.Forms.Button()
        Me.chkSkip1Line = New System.Windows.Forms.CheckBox()
        Me.lblFileFmt = New System.Windows.Forms.Label()
        Me.lblRireki_Title = New System.Windows.Forms.Label()
        Me.chkRirekiAll = New System.Windows.Forms.CheckBox()
        Me.lvRireki = New System.Windows.Forms.ListView()
        Me.colRirekiYmd = New System.Windows.Forms.ColumnHeader()
        Me.colRirekiInfo = New System.Windows.Forms.ColumnHeader()
        Me.colRirekiNm = New System.Windows.Forms.ColumnHeader()
        Me.pnl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTaisyo_Title
        '
        Me.lblTaisyo_Title.Location = New System.Drawing.Point(30, 20)
        Me.lblTaisyo_Title.Name = "lblTaisyo_Title"
        Me.lblTaisyo_Title.Size = New System.Drawing.Size(110, 20)
        Me.lblTaisyo_Title.Text = "変更対象"
        Me.lblTaisyo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboTaisyo
        '
        Me.cboTaisyo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaisyo.Location = New System.Drawing.Point(150, 19)
        Me.cboTaisyo.MaxDropDownItems = 15
        Me.cboTaisyo.Name = "cboTaisyo"
        Me.cboTaisyo.Size = New System.Drawing.Size(220, 22)
        Me.cboTaisyo.TabIndex = 1
        '
        'lblFilePath_Title
        '
        Me.lblFilePath_Title.Location = New System.Drawing.Point(30, 56)
        Me.lblFilePath_Title.Name = "lblFilePath_Title"
        Me.lblFilePath_Title.Size = New System.Drawing.Size(110, 20)
        Me.lblFilePath_Title.Text = "変更ファイル"
        Me.lblFilePath_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFilePath
        '
        Me.txtFilePath.Location = New System.Drawing.Point(150, 55)
        Me.txtFilePath.MaxLength = 260
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(480, 22)
        Me.txtFilePath.TabIndex = 2
        '
        'btnFilePath
        '
        Me.btnFilePath.Location = New System.Drawing.Point(636, 53)
        Me.btnFilePath.Name = "btnFilePath"
        Me.btnFilePath.Size = New System.Drawing.Size(70, 26)
        Me.btnFilePath.TabIndex = 3
        Me.btnFilePath.Text = "参照..."
        Me.btnFilePath.UseVisualStyleBackColor = True
        '
        'chkSkip1Line
        '
        Me.chkSkip1Line.Location = New System.Drawing.Point(150, 85)
        Me.chkSkip1Line.Name = "chkSkip1Line"
        Me.chkSkip1Line.Size = New System.Drawing.Size(300, 22)
        Me.chkSkip1Line.TabIndex = 4
        Me.chkSkip1Line.Text = "１行目を読み飛ばす（見出し行）"
        Me.chkSkip1Line.UseVisualStyleBackColor = True
        '
        'lblFileFmt
        '
        Me.lblFileFmt.Location = New System.Drawing.Point(150, 110)
        Me.lblFileFmt.Name = "lblFileFmt"
        Me.lblFileFmt.Size = New System.Drawing.Size(600, 20)
        Me.lblFileFmt.Text = "１行に旧コードと新コードをタブ区切りで指定したテキストファイル（Shift_JIS）"
        Me.lblFileFmt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRireki_Title
        '
        Me.lblRireki_Title.Location = New System.Drawing.Point(30, 146)
        Me.lblRireki_Title.Name = "lblRireki_Title"
        Me.lblRireki_Title.Size = New System.Drawing.Size(110, 20)
        Me.lblRireki_Title.Text = "変更履歴"
        Me.lblRireki_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkRirekiAll
        '
        Me.chkRirekiAll.Location = New System.Drawing.Point(150, 145)
        Me.chkRirekiAll.Name = "chkRirekiAll"
        Me.chkRirekiAll.Size = New System.Drawing.Size(300, 22)
        Me.chkRirekiAll.TabIndex = 5
        Me.chkRirekiAll.Text = "すべての変更対象の履歴を表示する"
        Me.chkRirekiAll.UseVisualStyleBackColor = True
        '
        'lvRireki
        '
        Me.lvRireki.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colRirekiYmd, Me.colRirekiInfo, Me.colRirekiNm})
        Me.lvRireki.FullRowSelect = True
        Me.lvRireki.GridLines = True
        Me.lvRireki.HideSelection = False
        Me.lvRireki.Location = New System.Drawing.Point(30, 172)
        Me.lvRireki.MultiSelect = False
        Me.lvRireki.Name = "lvRireki"
        Me.lvRireki.Size = New System.Drawing.Size(732, 300)
        Me.lvRireki.TabIndex = 6
        Me.lvRireki.UseCompatibleStateImageBehavior = False
        Me.lvRireki.View = System.Windows.Forms.View.Details
        '
        'colRirekiYmd
        '
        Me.colRirekiYmd.Text = "変更日時・担当者"
        Me.colRirekiYmd.Width = 230
        '
        'colRirekiInfo
        '
        Me.colRirekiInfo.Text = "変更内容"
        Me.colRirekiInfo.Width = 300
        '
        'colRirekiNm
        '
        Me.colRirekiNm.Text = "名称"
        Me.colRirekiNm.Width = 180
        Me.pnl1.Controls.Add(Me.lblTaisyo_Title)
        Me.pnl1.Controls.Add(Me.cboTaisyo)
        Me.pnl1.Controls.Add(Me.lblFilePath_Title)
        Me.pnl1.Controls.Add(Me.txtFilePath)
        Me.pnl1.Controls.Add(Me.btnFilePath)
        Me.pnl1.Controls.Add(Me.chkSkip1Line)
        Me.pnl1.Controls.Add(Me.lblFileFmt)
        Me.pnl1.Controls.Add(Me.lblRireki_Title)
        Me.pnl1.Controls.Add(Me.chkRirekiAll)
        Me.pnl1.Controls.Add(Me.lvRireki)
        '
        'FRM_F70_001
        '
        Me.Name = "FRM_F70_001"
        Me.pnl1.ResumeLayout(False)
        Me.pnl1.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
