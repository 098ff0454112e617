<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_LU32_001
    Inherits FRM_COM01_001

    Friend WithEvents cboTyohyo As Ctl_GcColorCombo
    Friend WithEvents dtpKikanFr As Ctl_GcColorDate
    Friend WithEvents dtpKikanTo As Ctl_GcColorDate
    Friend WithEvents txtSeqskCdFr As Ctl_GcColorText
    Friend WithEvents txtSeqskCdTo As Ctl_GcColorText
    Friend WithEvents txtJigyouCd As Ctl_GcColorText
    Friend WithEvents txtTanCd As Ctl_GcColorText
    Friend WithEvents txtTikuCd As Ctl_GcColorText
    Friend WithEvents txtKbn1 As Ctl_GcColorText
    Friend WithEvents txtKbn2 As Ctl_GcColorText
    Friend WithEvents txtKbn3 As Ctl_GcColorText
    Friend WithEvents txtKbn4 As Ctl_GcColorText
    Friend WithEvents txtKbn5 As Ctl_GcColorText
    Friend WithEvents cboJisya As Ctl_GcColorCombo
    Friend WithEvents chkDenkuSyosai As Ctl_ColorCheck
    Friend WithEvents chkJogaiHassei0 As Ctl_ColorCheck
    Friend WithEvents chkJogaiStartZan0 As Ctl_ColorCheck
    Friend WithEvents chkJogaiEndZan0 As Ctl_ColorCheck
    Friend WithEvents chkJogaiAll0 As Ctl_ColorCheck
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.cboTyohyo = New Ctl_GcColorCombo()
        Me.dtpKikanFr = New Ctl_GcColorDate()
        Me.dtpKikanTo = New Ctl_GcColorDate()
        Me.txtSeqskCdFr = New Ctl_GcColorText()
        Me.txtSeqskCdTo = New Ctl_GcColorText()
        Me.txtJigyouCd = New Ctl_GcColorText()
        Me.txtTanCd = New Ctl_GcColorText()
        Me.txtTikuCd = New Ctl_GcColorText()
        Me.txtKbn1 = New Ctl_GcColorText()
        Me.txtKbn2 = New Ctl_GcColorText()
        Me.txtKbn3 = New Ctl_GcColorText()
        Me.txtKbn4 = New Ctl_GcColorText()
        Me.txtKbn5 = New Ctl_GcColorText()
        Me.cboJisya = New Ctl_GcColorCombo()
        Me.chkDenkuSyosai = New Ctl_ColorCheck()
        Me.chkJogaiHassei0 = New Ctl_ColorCheck()
        Me.chkJogaiStartZan0 = New Ctl_ColorCheck()
        Me.chkJogaiEndZan0 = New Ctl_ColorCheck()
        Me.chkJogaiAll0 = New Ctl_ColorCheck()
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.pnl1.SuspendLayout()
        Me.SuspendLayout()
        '
        '条件（見出し、行の位置、幅）。同じ行は左から順に並べる
        '
        AddJoken("帳票種類", Me.cboTyohyo, 8, 180)
        AddJoken("期間", Me.dtpKikanFr, 8, 100)
        AddJoken("～", Me.dtpKikanTo, 8, 100)
        AddJoken("請求先", Me.txtSeqskCdFr, 36, 100)
        AddJoken("～", Me.txtSeqskCdTo, 36, 100)
        AddJoken("事業所", Me.txtJigyouCd, 36, 60)
        AddJoken("担当者", Me.txtTanCd, 36, 60)
        AddJoken("地区", Me.txtTikuCd, 36, 60)
        AddJoken("区分1", Me.txtKbn1, 64, 40)
        AddJoken("2", Me.txtKbn2, 64, 40)
        AddJoken("3", Me.txtKbn3, 64, 40)
        AddJoken("4", Me.txtKbn4, 64, 40)
        AddJoken("5", Me.txtKbn5, 64, 40)
        AddJoken("自社取引", Me.cboJisya, 64, 100)
        AddJoken("伝区詳細", Me.chkDenkuSyosai, 92, 90)
        AddJoken("発生０除外", Me.chkJogaiHassei0, 92, 100)
        AddJoken("開始残０除外", Me.chkJogaiStartZan0, 92, 110)
        AddJoken("末残０除外", Me.chkJogaiEndZan0, 92, 100)
        AddJoken("全て０除外", Me.chkJogaiAll0, 92, 100)
        '
        'spdMain
        '
        Me.spdMain.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right), AnchorStyles)
        Me.spdMain.Location = New System.Drawing.Point(4, 122)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.Size = New System.Drawing.Size(1008, 450)
        Me.spdMain.TabIndex = 30
        Me.spdMain.Sheets.Add(New FarPoint.Win.Spread.SheetView("前受残高"))
        Me.spdMain.Sheets(0).RowCount = 0
        Me.spdMain.Sheets(0).ColumnCount = 0
        Me.pnl1.Controls.Add(Me.spdMain)
        '
        'FRM_LU32_001
        '
        Me.ClientSize = New System.Drawing.Size(1016, 656)
        Me.pnl1.Size = New System.Drawing.Size(1016, 580)
        Me.lblFrmTitle.Text = "前受残高一覧表"
        Me.Name = "FRM_LU32_001"
        Me.pnl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>条件の見出しと入力を pnl1 の行 PI_Y に左から置く（チェックは見出しを自分の文字にする）。</summary>
    Private Sub AddJoken(ByVal PI_Caption As String, ByVal PI_Ctl As Control, ByVal PI_Y As Integer, ByVal PI_Width As Integer)
        If PI_Y <> m_JokenY Then m_JokenX = 10
        m_JokenY = PI_Y
        If TypeOf PI_Ctl Is CheckBox Then
            PI_Ctl.Text = PI_Caption
        Else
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
