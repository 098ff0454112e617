<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_DL21_001
    Inherits FRM_COM01_001

    Friend WithEvents cboTyohyo As Ctl_GcColorCombo
    Friend WithEvents cboHakkoKbn As Ctl_GcColorCombo
    Friend WithEvents dtpHtuYmdFr As Ctl_GcColorDate
    Friend WithEvents dtpHtuYmdTo As Ctl_GcColorDate
    Friend WithEvents txtHtuNoFr As Ctl_GcColorText
    Friend WithEvents txtHtuNoTo As Ctl_GcColorText
    Friend WithEvents txtSirskCd As Ctl_GcColorText
    Friend WithEvents dtpNoukiYmdFr As Ctl_GcColorDate
    Friend WithEvents dtpNoukiYmdTo As Ctl_GcColorDate
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents txtComment As Ctl_GcColorText
    Friend WithEvents chkChumonNotPrintTnkKin As Ctl_ColorCheck
    Friend WithEvents chkIraiNotPrintNebiki As Ctl_ColorCheck
    Friend WithEvents cboSurInjiDecZero As Ctl_GcColorCombo
    Friend WithEvents cboTankaInjiDecZero As Ctl_GcColorCombo
    Friend WithEvents chkInjiHinCd As Ctl_ColorCheck
    Friend WithEvents chkInjiHinNm2 As Ctl_ColorCheck
    Friend WithEvents spdBody As FarPoint.Win.Spread.FpSpread
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport8.CellReport

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.cboTyohyo = New Ctl_GcColorCombo()
        Me.cboHakkoKbn = New Ctl_GcColorCombo()
        Me.dtpHtuYmdFr = New Ctl_GcColorDate()
        Me.dtpHtuYmdTo = New Ctl_GcColorDate()
        Me.txtHtuNoFr = New Ctl_GcColorText()
        Me.txtHtuNoTo = New Ctl_GcColorText()
        Me.txtSirskCd = New Ctl_GcColorText()
        Me.dtpNoukiYmdFr = New Ctl_GcColorDate()
        Me.dtpNoukiYmdTo = New Ctl_GcColorDate()
        Me.chkPreview = New Ctl_ColorCheck()
        Me.txtComment = New Ctl_GcColorText()
        Me.chkChumonNotPrintTnkKin = New Ctl_ColorCheck()
        Me.chkIraiNotPrintNebiki = New Ctl_ColorCheck()
        Me.cboSurInjiDecZero = New Ctl_GcColorCombo()
        Me.cboTankaInjiDecZero = New Ctl_GcColorCombo()
        Me.chkInjiHinCd = New Ctl_ColorCheck()
        Me.chkInjiHinNm2 = New Ctl_ColorCheck()
        Me.spdBody = New FarPoint.Win.Spread.FpSpread()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport8.CellReport()
        Me.pnl1.SuspendLayout()
        Me.SuspendLayout()
        '
        '条件（見出し、行の位置、幅）。同じ行は左から順に並べる
        '
        AddJoken("帳票", Me.cboTyohyo, 8, 100)
        AddJoken("発行区分", Me.cboHakkoKbn, 8, 90)
        AddJoken("発注日", Me.dtpHtuYmdFr, 8, 100)
        AddJoken("～", Me.dtpHtuYmdTo, 8, 100)
        AddJoken("発注No", Me.txtHtuNoFr, 8, 80)
        AddJoken("～", Me.txtHtuNoTo, 8, 80)
        AddJoken("仕入先", Me.txtSirskCd, 36, 100)
        AddJoken("納期", Me.dtpNoukiYmdFr, 36, 100)
        AddJoken("～", Me.dtpNoukiYmdTo, 36, 100)
        AddJoken("プレビュー", Me.chkPreview, 36, 100)
        '共有設定（運用設定に保存）
        AddJoken("コメント", Me.txtComment, 64, 400)
        AddJoken("注文書に単価・金額を印字しない", Me.chkChumonNotPrintTnkKin, 64, 220)
        AddJoken("見積依頼書に値引行を印字しない", Me.chkIraiNotPrintNebiki, 64, 220)
        AddJoken("小数点以下が全て0の数量", Me.cboSurInjiDecZero, 92, 100)
        AddJoken("単価", Me.cboTankaInjiDecZero, 92, 100)
        AddJoken("商品コードを印字", Me.chkInjiHinCd, 92, 130)
        AddJoken("規格を印字", Me.chkInjiHinNm2, 92, 130)
        Me.cboTyohyo.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboHakkoKbn.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboSurInjiDecZero.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboTankaInjiDecZero.DropDownStyle = ComboBoxStyle.DropDownList
        Me.txtHtuNoFr.MaxLength = 9
        Me.txtHtuNoTo.MaxLength = 9
        '
        'spdBody
        '
        Me.spdBody.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right), AnchorStyles)
        Me.spdBody.Location = New System.Drawing.Point(4, 122)
        Me.spdBody.Name = "spdBody"
        Me.spdBody.Size = New System.Drawing.Size(1008, 450)
        Me.spdBody.TabIndex = 30
        Me.spdBody.Sheets.Add(New FarPoint.Win.Spread.SheetView("発注"))
        Me.spdBody.Sheets(0).RowCount = 0
        Me.spdBody.Sheets(0).ColumnCount = 0
        Me.pnl1.Controls.Add(Me.spdBody)
        '
        'FRM_DL21_001
        '
        Me.ClientSize = New System.Drawing.Size(1016, 656)
        Me.pnl1.Size = New System.Drawing.Size(1016, 580)
        Me.lblFrmTitle.Text = "注文書・見積依頼書"
        Me.Name = "FRM_DL21_001"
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
