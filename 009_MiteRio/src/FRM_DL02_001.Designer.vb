<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_DL02_001
    Inherits FRM_COM01_001

    Friend WithEvents cboHakkoKbn As Ctl_GcColorCombo
    Friend WithEvents dtpNoukiYmdFr As Ctl_GcColorDate
    Friend WithEvents dtpNoukiYmdTo As Ctl_GcColorDate
    Friend WithEvents txtJyuNoFr As Ctl_GcColorText
    Friend WithEvents txtJyuNoTo As Ctl_GcColorText
    Friend WithEvents dtpChgYmdFr As Ctl_GcColorDate
    Friend WithEvents dtpChgYmdTo As Ctl_GcColorDate
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents spdBody As FarPoint.Win.Spread.FpSpread
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport8.CellReport

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.cboHakkoKbn = New Ctl_GcColorCombo()
        Me.dtpNoukiYmdFr = New Ctl_GcColorDate()
        Me.dtpNoukiYmdTo = New Ctl_GcColorDate()
        Me.txtJyuNoFr = New Ctl_GcColorText()
        Me.txtJyuNoTo = New Ctl_GcColorText()
        Me.dtpChgYmdFr = New Ctl_GcColorDate()
        Me.dtpChgYmdTo = New Ctl_GcColorDate()
        Me.chkPreview = New Ctl_ColorCheck()
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.spdBody = New FarPoint.Win.Spread.FpSpread()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport8.CellReport()
        Me.pnl1.SuspendLayout()
        Me.SuspendLayout()
        '
        '条件（見出し、行の位置、幅）。同じ行は左から順に並べる
        '
        AddJoken("発行区分", Me.cboHakkoKbn, 8, 90)
        AddJoken("納期", Me.dtpNoukiYmdFr, 8, 100)
        AddJoken("～", Me.dtpNoukiYmdTo, 8, 100)
        AddJoken("受注No", Me.txtJyuNoFr, 8, 80)
        AddJoken("～", Me.txtJyuNoTo, 8, 80)
        AddJoken("変更日", Me.dtpChgYmdFr, 36, 100)
        AddJoken("～", Me.dtpChgYmdTo, 36, 100)
        AddJoken("プレビュー", Me.chkPreview, 36, 100)
        AddJoken("", Me.btnSyosai, 36, 90)
        Me.btnSyosai.Text = "詳細設定"
        Me.btnSyosai.UseVisualStyleBackColor = True
        Me.cboHakkoKbn.DropDownStyle = ComboBoxStyle.DropDownList
        Me.txtJyuNoFr.MaxLength = 9
        Me.txtJyuNoTo.MaxLength = 9
        '
        'spdBody
        '
        Me.spdBody.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right), AnchorStyles)
        Me.spdBody.Location = New System.Drawing.Point(4, 66)
        Me.spdBody.Name = "spdBody"
        Me.spdBody.Size = New System.Drawing.Size(1008, 506)
        Me.spdBody.TabIndex = 30
        Me.spdBody.Sheets.Add(New FarPoint.Win.Spread.SheetView("受注"))
        Me.spdBody.Sheets(0).RowCount = 0
        Me.spdBody.Sheets(0).ColumnCount = 0
        Me.pnl1.Controls.Add(Me.spdBody)
        '
        'FRM_DL02_001
        '
        Me.ClientSize = New System.Drawing.Size(1016, 656)
        Me.pnl1.Size = New System.Drawing.Size(1016, 580)
        Me.lblFrmTitle.Text = "出荷指示書"
        Me.Name = "FRM_DL02_001"
        Me.pnl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>条件の見出しと入力を pnl1 の行 PI_Y に左から置く（チェックは見出しを自分の文字にする）。</summary>
    Private Sub AddJoken(ByVal PI_Caption As String, ByVal PI_Ctl As Control, ByVal PI_Y As Integer, ByVal PI_Width As Integer)
        If PI_Y <> m_JokenY Then m_JokenX = 10
        m_JokenY = PI_Y
        If TypeOf PI_Ctl Is CheckBox Then
            PI_Ctl.Text = PI_Caption
        ElseIf PI_Caption <> "" Then
            Dim lbl As New Label With {.Text = PI_Caption, .AutoSize = True, .Location = New System.Drawing.Point(m_JokenX, PI_Y + 4)}
            Me.pnl1.Controls.Add(lbl)
            m_JokenX += TextRenderer.MeasureText(PI_Caption, lbl.Font).Width + 2
        End If
        PI_Ctl.Location = New System.Drawing.Point(m_JokenX, PI_Y)
        PI_Ctl.Size = New System.Drawing.Size(PI_Width, 22)
        PI_Ctl.TabIndex = Me.pnl1.Controls.Count
        Me.pnl1.Controls.Add(PI_Ctl)
        m_JokenX += PI_Width + 14
    End Sub

    Private m_JokenX, m_JokenY As Integer

End Class
