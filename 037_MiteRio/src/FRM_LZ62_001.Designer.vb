<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_LZ62_001
    Inherits FRM_COM01_001

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Friend WithEvents lblJoken_Title As System.Windows.Forms.Label
    Friend WithEvents cboJoken As Ctl_GcColorCombo
    Friend WithEvents lblJokenNm_Title As System.Windows.Forms.Label
    Friend WithEvents txtJokenNm As System.Windows.Forms.TextBox
    Friend WithEvents btnJokenSave As System.Windows.Forms.Button
    Friend WithEvents lblKey_Title As System.Windows.Forms.Label
    Friend WithEvents cboKey1 As Ctl_GcColorCombo
    Friend WithEvents cboKey2 As Ctl_GcColorCombo
    Friend WithEvents cboKey3 As Ctl_GcColorCombo
    Friend WithEvents lblPrdState_Title As System.Windows.Forms.Label
    Friend WithEvents chkPrdStateMi As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrdStateStart As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrdStateEnd As System.Windows.Forms.CheckBox
    Friend WithEvents chkMeisaiMemo As System.Windows.Forms.CheckBox
    Friend WithEvents lblDenYmd_Title As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdFr As Ctl_GcColorDate
    Friend WithEvents lblDenYmd_Kara As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdTo As Ctl_GcColorDate
    Friend WithEvents lblYoteiYmd_Title As System.Windows.Forms.Label
    Friend WithEvents txtYoteiYmdFr As Ctl_GcColorDate
    Friend WithEvents lblYoteiYmd_Kara As System.Windows.Forms.Label
    Friend WithEvents txtYoteiYmdTo As Ctl_GcColorDate
    Friend WithEvents lblEndYmd_Title As System.Windows.Forms.Label
    Friend WithEvents txtEndYmdFr As Ctl_GcColorDate
    Friend WithEvents lblEndYmd_Kara As System.Windows.Forms.Label
    Friend WithEvents txtEndYmdTo As Ctl_GcColorDate
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tpJoken As System.Windows.Forms.TabPage
    Friend WithEvents dgvJoken As System.Windows.Forms.DataGridView
    Friend WithEvents colJokenNm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colJokenFr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colJokenTo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tpList As System.Windows.Forms.TabPage
    Friend WithEvents spdList As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdList_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents tpExport As System.Windows.Forms.TabPage
    Friend WithEvents dgvExport As System.Windows.Forms.DataGridView
    Friend WithEvents colExpOut As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colExpNm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExpSort As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colExpDesc As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents lblOutFile_Title As System.Windows.Forms.Label
    Friend WithEvents txtOutFile As System.Windows.Forms.TextBox
    Friend WithEvents btnOutFile As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblJoken_Title = New System.Windows.Forms.Label()
        Me.cboJoken = New Ctl_GcColorCombo(Me.components)
        Me.lblJokenNm_Title = New System.Windows.Forms.Label()
        Me.txtJokenNm = New System.Windows.Forms.TextBox()
        Me.btnJokenSave = New System.Windows.Forms.Button()
        Me.lblKey_Title = New System.Windows.Forms.Label()
        Me.cboKey1 = New Ctl_GcColorCombo(Me.components)
        Me.cboKey2 = New Ctl_GcColorCombo(Me.components)
        Me.cboKey3 = New Ctl_GcColorCombo(Me.components)
        Me.lblPrdState_Title = New System.Windows.Forms.Label()
        Me.chkPrdStateMi = New System.Windows.Forms.CheckBox()
        Me.chkPrdStateStart = New System.Windows.Forms.CheckBox()
        Me.chkPrdStateEnd = New System.Windows.Forms.CheckBox()
        Me.chkMeisaiMemo = New System.Windows.Forms.CheckBox()
        Me.lblDenYmd_Title = New System.Windows.Forms.Label()
        Me.txtDenYmdFr = New Ctl_GcColorDate(Me.components)
        Me.lblDenYmd_Kara = New System.Windows.Forms.Label()
        Me.txtDenYmdTo = New Ctl_GcColorDate(Me.components)
        Me.lblYoteiYmd_Title = New System.Windows.Forms.Label()
        Me.txtYoteiYmdFr = New Ctl_GcColorDate(Me.components)
        Me.lblYoteiYmd_Kara = New System.Windows.Forms.Label()
        Me.txtYoteiYmdTo = New Ctl_GcColorDate(Me.components)
        Me.lblEndYmd_Title = New System.Windows.Forms.Label()
        Me.txtEndYmdFr = New Ctl_GcColorDate(Me.components)
        Me.lblEndYmd_Kara = New System.Windows.Forms.Label()
        Me.txtEndYmdTo = New Ctl_GcColorDate(Me.components)
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tpJoken = New System.Windows.Forms.TabPage()
        Me.dgvJoken = New System.Windows.Forms.DataGridView()
        Me.colJokenNm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJokenFr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJokenTo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tpList = New System.Windows.Forms.TabPage()
        Me.spdList = New FarPoint.Win.Spread.FpSpread()
        Me.spdList_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tpExport = New System.Windows.Forms.TabPage()
        Me.dgvExport = New System.Windows.Forms.DataGridView()
        Me.colExpOut = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colExpNm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colExpSort = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colExpDesc = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.lblOutFile_Title = New System.Windows.Forms.Label()
        Me.txtOutFile = New System.Windows.Forms.TextBox()
        Me.btnOutFile = New System.Windows.Forms.Button()
        CType(Me.spdList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdList_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvJoken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl1.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tpJoken.SuspendLayout()
        Me.tpList.SuspendLayout()
        Me.tpExport.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblJoken_Title
        '
        Me.lblJoken_Title.Location = New System.Drawing.Point(12, 10)
        Me.lblJoken_Title.Name = "lblJoken_Title"
        Me.lblJoken_Title.Size = New System.Drawing.Size(80, 20)
        Me.lblJoken_Title.Text = "条件"
        Me.lblJoken_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboJoken
        '
        Me.cboJoken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJoken.Location = New System.Drawing.Point(96, 10)
        Me.cboJoken.Name = "cboJoken"
        Me.cboJoken.Size = New System.Drawing.Size(300, 20)
        Me.cboJoken.TabIndex = 0
        '
        'lblJokenNm_Title
        '
        Me.lblJokenNm_Title.Location = New System.Drawing.Point(420, 10)
        Me.lblJokenNm_Title.Name = "lblJokenNm_Title"
        Me.lblJokenNm_Title.Size = New System.Drawing.Size(70, 20)
        Me.lblJokenNm_Title.Text = "保存名"
        Me.lblJokenNm_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtJokenNm
        '
        Me.txtJokenNm.Location = New System.Drawing.Point(494, 10)
        Me.txtJokenNm.MaxLength = 100
        Me.txtJokenNm.Name = "txtJokenNm"
        Me.txtJokenNm.Size = New System.Drawing.Size(260, 20)
        Me.txtJokenNm.TabIndex = 1
        '
        'btnJokenSave
        '
        Me.btnJokenSave.Location = New System.Drawing.Point(764, 8)
        Me.btnJokenSave.Name = "btnJokenSave"
        Me.btnJokenSave.Size = New System.Drawing.Size(100, 24)
        Me.btnJokenSave.TabIndex = 2
        Me.btnJokenSave.Text = "条件保存"
        Me.btnJokenSave.UseVisualStyleBackColor = True
        '
        'lblKey_Title
        '
        Me.lblKey_Title.Location = New System.Drawing.Point(12, 40)
        Me.lblKey_Title.Name = "lblKey_Title"
        Me.lblKey_Title.Size = New System.Drawing.Size(80, 20)
        Me.lblKey_Title.Text = "並べ替え"
        Me.lblKey_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboKey1
        '
        Me.cboKey1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey1.Location = New System.Drawing.Point(96, 40)
        Me.cboKey1.Name = "cboKey1"
        Me.cboKey1.Size = New System.Drawing.Size(150, 20)
        Me.cboKey1.TabIndex = 3
        '
        'cboKey2
        '
        Me.cboKey2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey2.Location = New System.Drawing.Point(252, 40)
        Me.cboKey2.Name = "cboKey2"
        Me.cboKey2.Size = New System.Drawing.Size(150, 20)
        Me.cboKey2.TabIndex = 4
        '
        'cboKey3
        '
        Me.cboKey3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey3.Location = New System.Drawing.Point(408, 40)
        Me.cboKey3.Name = "cboKey3"
        Me.cboKey3.Size = New System.Drawing.Size(150, 20)
        Me.cboKey3.TabIndex = 5
        '
        'lblPrdState_Title
        '
        Me.lblPrdState_Title.Location = New System.Drawing.Point(12, 68)
        Me.lblPrdState_Title.Name = "lblPrdState_Title"
        Me.lblPrdState_Title.Size = New System.Drawing.Size(80, 20)
        Me.lblPrdState_Title.Text = "生産状況"
        Me.lblPrdState_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkPrdStateMi
        '
        Me.chkPrdStateMi.Location = New System.Drawing.Point(96, 68)
        Me.chkPrdStateMi.Name = "chkPrdStateMi"
        Me.chkPrdStateMi.Size = New System.Drawing.Size(80, 20)
        Me.chkPrdStateMi.TabIndex = 6
        Me.chkPrdStateMi.Text = "未着手"
        '
        'chkPrdStateStart
        '
        Me.chkPrdStateStart.Location = New System.Drawing.Point(180, 68)
        Me.chkPrdStateStart.Name = "chkPrdStateStart"
        Me.chkPrdStateStart.Size = New System.Drawing.Size(80, 20)
        Me.chkPrdStateStart.TabIndex = 7
        Me.chkPrdStateStart.Text = "生産中"
        '
        'chkPrdStateEnd
        '
        Me.chkPrdStateEnd.Location = New System.Drawing.Point(264, 68)
        Me.chkPrdStateEnd.Name = "chkPrdStateEnd"
        Me.chkPrdStateEnd.Size = New System.Drawing.Size(80, 20)
        Me.chkPrdStateEnd.TabIndex = 8
        Me.chkPrdStateEnd.Text = "完了"
        '
        'chkMeisaiMemo
        '
        Me.chkMeisaiMemo.Location = New System.Drawing.Point(408, 68)
        Me.chkMeisaiMemo.Name = "chkMeisaiMemo"
        Me.chkMeisaiMemo.Size = New System.Drawing.Size(150, 20)
        Me.chkMeisaiMemo.TabIndex = 9
        Me.chkMeisaiMemo.Text = "メモ行を出す"
        '
        'lblDenYmd_Title
        '
        Me.lblDenYmd_Title.Location = New System.Drawing.Point(12, 96)
        Me.lblDenYmd_Title.Name = "lblDenYmd_Title"
        Me.lblDenYmd_Title.Size = New System.Drawing.Size(80, 20)
        Me.lblDenYmd_Title.Text = "伝票日付"
        Me.lblDenYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDenYmdFr
        '
        Me.txtDenYmdFr.Location = New System.Drawing.Point(96, 96)
        Me.txtDenYmdFr.Name = "txtDenYmdFr"
        Me.txtDenYmdFr.Size = New System.Drawing.Size(100, 20)
        Me.txtDenYmdFr.TabIndex = 10
        '
        'lblDenYmd_Kara
        '
        Me.lblDenYmd_Kara.Location = New System.Drawing.Point(198, 96)
        Me.lblDenYmd_Kara.Name = "lblDenYmd_Kara"
        Me.lblDenYmd_Kara.Size = New System.Drawing.Size(20, 20)
        Me.lblDenYmd_Kara.Text = "～"
        Me.lblDenYmd_Kara.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenYmdTo
        '
        Me.txtDenYmdTo.Location = New System.Drawing.Point(220, 96)
        Me.txtDenYmdTo.Name = "txtDenYmdTo"
        Me.txtDenYmdTo.Size = New System.Drawing.Size(100, 20)
        Me.txtDenYmdTo.TabIndex = 11
        '
        'lblYoteiYmd_Title
        '
        Me.lblYoteiYmd_Title.Location = New System.Drawing.Point(352, 96)
        Me.lblYoteiYmd_Title.Name = "lblYoteiYmd_Title"
        Me.lblYoteiYmd_Title.Size = New System.Drawing.Size(80, 20)
        Me.lblYoteiYmd_Title.Text = "完成予定日"
        Me.lblYoteiYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtYoteiYmdFr
        '
        Me.txtYoteiYmdFr.Location = New System.Drawing.Point(436, 96)
        Me.txtYoteiYmdFr.Name = "txtYoteiYmdFr"
        Me.txtYoteiYmdFr.Size = New System.Drawing.Size(100, 20)
        Me.txtYoteiYmdFr.TabIndex = 12
        '
        'lblYoteiYmd_Kara
        '
        Me.lblYoteiYmd_Kara.Location = New System.Drawing.Point(538, 96)
        Me.lblYoteiYmd_Kara.Name = "lblYoteiYmd_Kara"
        Me.lblYoteiYmd_Kara.Size = New System.Drawing.Size(20, 20)
        Me.lblYoteiYmd_Kara.Text = "～"
        Me.lblYoteiYmd_Kara.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtYoteiYmdTo
        '
        Me.txtYoteiYmdTo.Location = New System.Drawing.Point(560, 96)
        Me.txtYoteiYmdTo.Name = "txtYoteiYmdTo"
        Me.txtYoteiYmdTo.Size = New System.Drawing.Size(100, 20)
        Me.txtYoteiYmdTo.TabIndex = 13
        '
        'lblEndYmd_Title
        '
        Me.lblEndYmd_Title.Location = New System.Drawing.Point(692, 96)
        Me.lblEndYmd_Title.Name = "lblEndYmd_Title"
        Me.lblEndYmd_Title.Size = New System.Drawing.Size(80, 20)
        Me.lblEndYmd_Title.Text = "完成日"
        Me.lblEndYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEndYmdFr
        '
        Me.txtEndYmdFr.Location = New System.Drawing.Point(776, 96)
        Me.txtEndYmdFr.Name = "txtEndYmdFr"
        Me.txtEndYmdFr.Size = New System.Drawing.Size(100, 20)
        Me.txtEndYmdFr.TabIndex = 14
        '
        'lblEndYmd_Kara
        '
        Me.lblEndYmd_Kara.Location = New System.Drawing.Point(878, 96)
        Me.lblEndYmd_Kara.Name = "lblEndYmd_Kara"
        Me.lblEndYmd_Kara.Size = New System.Drawing.Size(20, 20)
        Me.lblEndYmd_Kara.Text = "～"
        Me.lblEndYmd_Kara.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtEndYmdTo
        '
        Me.txtEndYmdTo.Location = New System.Drawing.Point(900, 96)
        Me.txtEndYmdTo.Name = "txtEndYmdTo"
        Me.txtEndYmdTo.Size = New System.Drawing.Size(100, 20)
        Me.txtEndYmdTo.TabIndex = 15
        '
        'tabMain
        '
        Me.tabMain.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabMain.Controls.Add(Me.tpJoken)
        Me.tabMain.Controls.Add(Me.tpList)
        Me.tabMain.Controls.Add(Me.tpExport)
        Me.tabMain.Location = New System.Drawing.Point(8, 124)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(1008, 502)
        Me.tabMain.TabIndex = 16
        '
        'tpJoken
        '
        Me.tpJoken.Controls.Add(Me.dgvJoken)
        Me.tpJoken.Name = "tpJoken"
        Me.tpJoken.Text = "検索条件"
        '
        'dgvJoken
        '
        Me.dgvJoken.AllowUserToAddRows = False
        Me.dgvJoken.AllowUserToDeleteRows = False
        Me.dgvJoken.AllowUserToResizeRows = False
        Me.dgvJoken.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvJoken.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colJokenNm, Me.colJokenFr, Me.colJokenTo})
        Me.dgvJoken.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvJoken.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvJoken.Name = "dgvJoken"
        Me.dgvJoken.RowHeadersVisible = False
        Me.dgvJoken.TabIndex = 0
        '
        'colJokenNm
        '
        Me.colJokenNm.HeaderText = "項目"
        Me.colJokenNm.Name = "colJokenNm"
        Me.colJokenNm.ReadOnly = True
        Me.colJokenNm.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colJokenNm.Width = 180
        '
        'colJokenFr
        '
        Me.colJokenFr.HeaderText = "条件 (範囲の開始)"
        Me.colJokenFr.Name = "colJokenFr"
        Me.colJokenFr.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colJokenFr.Width = 260
        '
        'colJokenTo
        '
        Me.colJokenTo.HeaderText = "範囲の終了"
        Me.colJokenTo.Name = "colJokenTo"
        Me.colJokenTo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colJokenTo.Width = 260
        '
        'tpList
        '
        Me.tpList.Controls.Add(Me.spdList)
        Me.tpList.Name = "tpList"
        Me.tpList.Text = "一覧"
        '
        'spdList
        '
        Me.spdList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdList.Name = "spdList"
        Me.spdList.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdList_Sheet1})
        Me.spdList.TabIndex = 0
        '
        'spdList_Sheet1
        '
        Me.spdList_Sheet1.Reset()
        Me.spdList_Sheet1.SheetName = "Sheet1"
        Me.spdList_Sheet1.ColumnCount = 0
        Me.spdList_Sheet1.RowCount = 0
        Me.spdList_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly
        '
        'tpExport
        '
        Me.tpExport.Controls.Add(Me.dgvExport)
        Me.tpExport.Controls.Add(Me.lblOutFile_Title)
        Me.tpExport.Controls.Add(Me.txtOutFile)
        Me.tpExport.Controls.Add(Me.btnOutFile)
        Me.tpExport.Name = "tpExport"
        Me.tpExport.Text = "出力項目"
        '
        'lblOutFile_Title
        '
        Me.lblOutFile_Title.Location = New System.Drawing.Point(8, 8)
        Me.lblOutFile_Title.Name = "lblOutFile_Title"
        Me.lblOutFile_Title.Size = New System.Drawing.Size(90, 20)
        Me.lblOutFile_Title.Text = "出力ファイル"
        Me.lblOutFile_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtOutFile
        '
        Me.txtOutFile.Location = New System.Drawing.Point(100, 8)
        Me.txtOutFile.Name = "txtOutFile"
        Me.txtOutFile.Size = New System.Drawing.Size(560, 20)
        Me.txtOutFile.TabIndex = 0
        '
        'btnOutFile
        '
        Me.btnOutFile.Location = New System.Drawing.Point(666, 6)
        Me.btnOutFile.Name = "btnOutFile"
        Me.btnOutFile.Size = New System.Drawing.Size(60, 24)
        Me.btnOutFile.TabIndex = 1
        Me.btnOutFile.Text = "参照"
        Me.btnOutFile.UseVisualStyleBackColor = True
        '
        'dgvExport
        '
        Me.dgvExport.AllowUserToAddRows = False
        Me.dgvExport.AllowUserToDeleteRows = False
        Me.dgvExport.AllowUserToResizeRows = False
        Me.dgvExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvExport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvExport.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colExpOut, Me.colExpNm, Me.colExpSort, Me.colExpDesc})
        Me.dgvExport.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvExport.Location = New System.Drawing.Point(8, 36)
        Me.dgvExport.Name = "dgvExport"
        Me.dgvExport.RowHeadersVisible = False
        Me.dgvExport.Size = New System.Drawing.Size(984, 432)
        Me.dgvExport.TabIndex = 2
        '
        'colExpOut
        '
        Me.colExpOut.HeaderText = "出力"
        Me.colExpOut.Name = "colExpOut"
        Me.colExpOut.Width = 50
        '
        'colExpNm
        '
        Me.colExpNm.HeaderText = "項目"
        Me.colExpNm.Name = "colExpNm"
        Me.colExpNm.ReadOnly = True
        Me.colExpNm.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colExpNm.Width = 180
        '
        'colExpSort
        '
        Me.colExpSort.HeaderText = "並べ替え順"
        Me.colExpSort.Items.AddRange(New Object() {"", "1", "2", "3"})
        Me.colExpSort.Name = "colExpSort"
        Me.colExpSort.Width = 90
        '
        'colExpDesc
        '
        Me.colExpDesc.HeaderText = "降順"
        Me.colExpDesc.Name = "colExpDesc"
        Me.colExpDesc.Width = 50
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.lblJoken_Title)
        Me.pnl1.Controls.Add(Me.cboJoken)
        Me.pnl1.Controls.Add(Me.lblJokenNm_Title)
        Me.pnl1.Controls.Add(Me.txtJokenNm)
        Me.pnl1.Controls.Add(Me.btnJokenSave)
        Me.pnl1.Controls.Add(Me.lblKey_Title)
        Me.pnl1.Controls.Add(Me.cboKey1)
        Me.pnl1.Controls.Add(Me.cboKey2)
        Me.pnl1.Controls.Add(Me.cboKey3)
        Me.pnl1.Controls.Add(Me.lblPrdState_Title)
        Me.pnl1.Controls.Add(Me.chkPrdStateMi)
        Me.pnl1.Controls.Add(Me.chkPrdStateStart)
        Me.pnl1.Controls.Add(Me.chkPrdStateEnd)
        Me.pnl1.Controls.Add(Me.chkMeisaiMemo)
        Me.pnl1.Controls.Add(Me.lblDenYmd_Title)
        Me.pnl1.Controls.Add(Me.txtDenYmdFr)
        Me.pnl1.Controls.Add(Me.lblDenYmd_Kara)
        Me.pnl1.Controls.Add(Me.txtDenYmdTo)
        Me.pnl1.Controls.Add(Me.lblYoteiYmd_Title)
        Me.pnl1.Controls.Add(Me.txtYoteiYmdFr)
        Me.pnl1.Controls.Add(Me.lblYoteiYmd_Kara)
        Me.pnl1.Controls.Add(Me.txtYoteiYmdTo)
        Me.pnl1.Controls.Add(Me.lblEndYmd_Title)
        Me.pnl1.Controls.Add(Me.txtEndYmdFr)
        Me.pnl1.Controls.Add(Me.lblEndYmd_Kara)
        Me.pnl1.Controls.Add(Me.txtEndYmdTo)
        Me.pnl1.Controls.Add(Me.tabMain)
        Me.pnl1.Size = New System.Drawing.Size(1024, 634)
        '
        'FRM_LZ62_001
        '
        Me.ClientSize = New System.Drawing.Size(1024, 710)
        Me.Name = "FRM_LZ62_001"
        CType(Me.spdList_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvJoken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpJoken.ResumeLayout(False)
        Me.tpList.ResumeLayout(False)
        Me.tpExport.ResumeLayout(False)
        Me.tpExport.PerformLayout()
        Me.tabMain.ResumeLayout(False)
        Me.pnl1.ResumeLayout(False)
        Me.pnl1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
