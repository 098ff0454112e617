<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_LZ11_002
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.grpSouko = New System.Windows.Forms.GroupBox()
        Me.grpSouko.Name = "grpSouko"
        Me.lblSokJigyou = New System.Windows.Forms.Label()
        Me.lblSokJigyou.Name = "lblSokJigyou"
        Me.cboSokJigyou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboSokJigyou.Name = "cboSokJigyou"
        Me.lblSouko = New System.Windows.Forms.Label()
        Me.lblSouko.Name = "lblSouko"
        Me.txtSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.lblSoukoRm = New System.Windows.Forms.Label()
        Me.lblSoukoRm.Name = "lblSoukoRm"
        Me.grpHinKbn = New System.Windows.Forms.GroupBox()
        Me.grpHinKbn.Name = "grpHinKbn"
        Me.lblHinKbn1 = New System.Windows.Forms.Label()
        Me.lblHinKbn1.Name = "lblHinKbn1"
        Me.lblHinKbn2 = New System.Windows.Forms.Label()
        Me.lblHinKbn2.Name = "lblHinKbn2"
        Me.lblHinKbn3 = New System.Windows.Forms.Label()
        Me.lblHinKbn3.Name = "lblHinKbn3"
        Me.lblHinKbn4 = New System.Windows.Forms.Label()
        Me.lblHinKbn4.Name = "lblHinKbn4"
        Me.lblHinKbn5 = New System.Windows.Forms.Label()
        Me.lblHinKbn5.Name = "lblHinKbn5"
        Me.txtHinKbn1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinKbn1.Name = "txtHinKbn1"
        Me.txtHinKbn2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinKbn2.Name = "txtHinKbn2"
        Me.txtHinKbn3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinKbn3.Name = "txtHinKbn3"
        Me.txtHinKbn4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinKbn4.Name = "txtHinKbn4"
        Me.txtHinKbn5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinKbn5.Name = "txtHinKbn5"
        Me.grpBassui = New System.Windows.Forms.GroupBox()
        Me.grpBassui.Name = "grpBassui"
        Me.lblKeta = New System.Windows.Forms.Label()
        Me.lblKeta.Name = "lblKeta"
        Me.txtKeta = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtKeta.Name = "txtKeta"
        Me.lblKetaTani = New System.Windows.Forms.Label()
        Me.lblKetaTani.Name = "lblKetaTani"
        Me.lblLastSirYmd = New System.Windows.Forms.Label()
        Me.lblLastSirYmd.Name = "lblLastSirYmd"
        Me.txtLastSirYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtLastSirYmd.Name = "txtLastSirYmd"
        Me.lblLastUriYmd = New System.Windows.Forms.Label()
        Me.lblLastUriYmd.Name = "lblLastUriYmd"
        Me.txtLastUriYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtLastUriYmd.Name = "txtLastUriYmd"
        Me.grpZaiko = New System.Windows.Forms.GroupBox()
        Me.grpZaiko.Name = "grpZaiko"
        Me.rdoNoCheck = New MiteRio.Ctl_ColorRadio()
        Me.rdoNoCheck.Name = "rdoNoCheck"
        Me.rdoWareOnly = New MiteRio.Ctl_ColorRadio()
        Me.rdoWareOnly.Name = "rdoWareOnly"
        Me.rdoKoeOnly = New MiteRio.Ctl_ColorRadio()
        Me.rdoKoeOnly.Name = "rdoKoeOnly"
        Me.grpJogai = New System.Windows.Forms.GroupBox()
        Me.grpJogai.Name = "grpJogai"
        Me.chkJogaiHassei0 = New MiteRio.Ctl_ColorCheck()
        Me.chkJogaiHassei0.Name = "chkJogaiHassei0"
        Me.chkJogaiStartZan0 = New MiteRio.Ctl_ColorCheck()
        Me.chkJogaiStartZan0.Name = "chkJogaiStartZan0"
        Me.chkJogaiEndZan0 = New MiteRio.Ctl_ColorCheck()
        Me.chkJogaiEndZan0.Name = "chkJogaiEndZan0"
        Me.chkJogaiAll0 = New MiteRio.Ctl_ColorCheck()
        Me.chkJogaiAll0.Name = "chkJogaiAll0"
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnOk.Name = "btnOk"
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnCancel.Name = "btnCancel"
        Me.grpSouko.SuspendLayout()
        Me.grpHinKbn.SuspendLayout()
        Me.grpBassui.SuspendLayout()
        Me.grpZaiko.SuspendLayout()
        Me.grpJogai.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpSouko
        '
        Me.grpSouko.Controls.Add(Me.lblSokJigyou)
        Me.grpSouko.Controls.Add(Me.cboSokJigyou)
        Me.grpSouko.Controls.Add(Me.lblSouko)
        Me.grpSouko.Controls.Add(Me.txtSoukoCd)
        Me.grpSouko.Controls.Add(Me.lblSoukoRm)
        Me.grpSouko.Location = New System.Drawing.Point(12, 8)
        Me.grpSouko.Size = New System.Drawing.Size(412, 76)
        Me.grpSouko.TabIndex = 0
        Me.grpSouko.Text = "倉庫"
        Me.lblSokJigyou.Location = New System.Drawing.Point(12, 22)
        Me.lblSokJigyou.Size = New System.Drawing.Size(90, 19)
        Me.lblSokJigyou.Text = "倉庫の事業所"
        Me.lblSokJigyou.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSokJigyou.Location = New System.Drawing.Point(104, 22)
        Me.cboSokJigyou.Size = New System.Drawing.Size(180, 19)
        Me.cboSokJigyou.TabIndex = 0
        Me.lblSouko.Location = New System.Drawing.Point(12, 48)
        Me.lblSouko.Size = New System.Drawing.Size(90, 19)
        Me.lblSouko.Text = "倉庫"
        Me.lblSouko.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.Location = New System.Drawing.Point(104, 48)
        Me.txtSoukoCd.Size = New System.Drawing.Size(80, 19)
        Me.txtSoukoCd.TabIndex = 1
        Me.txtSoukoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd.orgLabelRm = Me.lblSoukoRm
        Me.lblSoukoRm.Location = New System.Drawing.Point(188, 48)
        Me.lblSoukoRm.Size = New System.Drawing.Size(210, 19)
        Me.lblSoukoRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpHinKbn
        '
        Me.grpHinKbn.Controls.Add(Me.lblHinKbn1)
        Me.grpHinKbn.Controls.Add(Me.txtHinKbn1)
        Me.grpHinKbn.Controls.Add(Me.lblHinKbn2)
        Me.grpHinKbn.Controls.Add(Me.txtHinKbn2)
        Me.grpHinKbn.Controls.Add(Me.lblHinKbn3)
        Me.grpHinKbn.Controls.Add(Me.txtHinKbn3)
        Me.grpHinKbn.Controls.Add(Me.lblHinKbn4)
        Me.grpHinKbn.Controls.Add(Me.txtHinKbn4)
        Me.grpHinKbn.Controls.Add(Me.lblHinKbn5)
        Me.grpHinKbn.Controls.Add(Me.txtHinKbn5)
        Me.grpHinKbn.Location = New System.Drawing.Point(12, 92)
        Me.grpHinKbn.Size = New System.Drawing.Size(412, 76)
        Me.grpHinKbn.TabIndex = 1
        Me.grpHinKbn.Text = "商品区分"
        Dim lbls() As System.Windows.Forms.Label = {Me.lblHinKbn1, Me.lblHinKbn2, Me.lblHinKbn3, Me.lblHinKbn4, Me.lblHinKbn5}
        Dim txts() As MiteRio.Ctl_GcColorText = {Me.txtHinKbn1, Me.txtHinKbn2, Me.txtHinKbn3, Me.txtHinKbn4, Me.txtHinKbn5}
        For i As Integer = 0 To 4
            lbls(i).Location = New System.Drawing.Point(12 + i * 78, 22)
            lbls(i).Size = New System.Drawing.Size(74, 18)
            lbls(i).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            lbls(i).BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
            txts(i).Location = New System.Drawing.Point(32 + i * 78, 44)
            txts(i).Size = New System.Drawing.Size(34, 19)
            txts(i).Format = "9"
            txts(i).MaxLength = 1
            txts(i).TabIndex = i
        Next
        '
        'grpBassui
        '
        Me.grpBassui.Controls.Add(Me.lblKeta)
        Me.grpBassui.Controls.Add(Me.txtKeta)
        Me.grpBassui.Controls.Add(Me.lblKetaTani)
        Me.grpBassui.Controls.Add(Me.lblLastSirYmd)
        Me.grpBassui.Controls.Add(Me.txtLastSirYmd)
        Me.grpBassui.Controls.Add(Me.lblLastUriYmd)
        Me.grpBassui.Controls.Add(Me.txtLastUriYmd)
        Me.grpBassui.Location = New System.Drawing.Point(12, 176)
        Me.grpBassui.Size = New System.Drawing.Size(412, 100)
        Me.grpBassui.TabIndex = 2
        Me.grpBassui.Text = "抜粋条件"
        Me.lblKeta.Location = New System.Drawing.Point(12, 22)
        Me.lblKeta.Size = New System.Drawing.Size(120, 19)
        Me.lblKeta.Text = "商品コード頭"
        Me.lblKeta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKeta.Location = New System.Drawing.Point(134, 22)
        Me.txtKeta.Size = New System.Drawing.Size(40, 19)
        Me.txtKeta.TabIndex = 0
        Me.txtKeta.orgMinValue = 0D
        Me.txtKeta.orgMaxValue = 20D
        Me.txtKeta.SetInputFields(2, 0, "")
        Me.lblKetaTani.Location = New System.Drawing.Point(178, 22)
        Me.lblKetaTani.Size = New System.Drawing.Size(200, 19)
        Me.lblKetaTani.Text = "桁で集計"
        Me.lblKetaTani.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblLastSirYmd.Location = New System.Drawing.Point(12, 46)
        Me.lblLastSirYmd.Size = New System.Drawing.Size(120, 19)
        Me.lblLastSirYmd.Text = "最終仕入日（以前）"
        Me.lblLastSirYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLastSirYmd.Location = New System.Drawing.Point(134, 46)
        Me.txtLastSirYmd.Size = New System.Drawing.Size(99, 19)
        Me.txtLastSirYmd.TabIndex = 1
        Me.txtLastSirYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear
        Me.lblLastUriYmd.Location = New System.Drawing.Point(12, 70)
        Me.lblLastUriYmd.Size = New System.Drawing.Size(120, 19)
        Me.lblLastUriYmd.Text = "最終売上日（以前）"
        Me.lblLastUriYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLastUriYmd.Location = New System.Drawing.Point(134, 70)
        Me.txtLastUriYmd.Size = New System.Drawing.Size(99, 19)
        Me.txtLastUriYmd.TabIndex = 2
        Me.txtLastUriYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear
        '
        'grpZaiko
        '
        Me.grpZaiko.Controls.Add(Me.rdoNoCheck)
        Me.grpZaiko.Controls.Add(Me.rdoWareOnly)
        Me.grpZaiko.Controls.Add(Me.rdoKoeOnly)
        Me.grpZaiko.Location = New System.Drawing.Point(12, 284)
        Me.grpZaiko.Size = New System.Drawing.Size(140, 96)
        Me.grpZaiko.TabIndex = 3
        Me.grpZaiko.Text = "在庫状態"
        Me.rdoNoCheck.Location = New System.Drawing.Point(12, 20)
        Me.rdoNoCheck.Size = New System.Drawing.Size(120, 20)
        Me.rdoNoCheck.TabIndex = 0
        Me.rdoNoCheck.Text = "指定なし"
        Me.rdoWareOnly.Location = New System.Drawing.Point(12, 44)
        Me.rdoWareOnly.Size = New System.Drawing.Size(120, 20)
        Me.rdoWareOnly.TabIndex = 1
        Me.rdoWareOnly.Text = "最低在庫割れ"
        Me.rdoKoeOnly.Location = New System.Drawing.Point(12, 68)
        Me.rdoKoeOnly.Size = New System.Drawing.Size(120, 20)
        Me.rdoKoeOnly.TabIndex = 2
        Me.rdoKoeOnly.Text = "最大在庫超え"
        '
        'grpJogai
        '
        Me.grpJogai.Controls.Add(Me.chkJogaiHassei0)
        Me.grpJogai.Controls.Add(Me.chkJogaiStartZan0)
        Me.grpJogai.Controls.Add(Me.chkJogaiEndZan0)
        Me.grpJogai.Controls.Add(Me.chkJogaiAll0)
        Me.grpJogai.Location = New System.Drawing.Point(160, 284)
        Me.grpJogai.Size = New System.Drawing.Size(264, 120)
        Me.grpJogai.TabIndex = 4
        Me.grpJogai.Text = "除外"
        Me.chkJogaiHassei0.Location = New System.Drawing.Point(12, 20)
        Me.chkJogaiHassei0.Size = New System.Drawing.Size(240, 20)
        Me.chkJogaiHassei0.TabIndex = 0
        Me.chkJogaiHassei0.Text = "発生数量がすべて0"
        Me.chkJogaiStartZan0.Location = New System.Drawing.Point(12, 44)
        Me.chkJogaiStartZan0.Size = New System.Drawing.Size(240, 20)
        Me.chkJogaiStartZan0.TabIndex = 1
        Me.chkJogaiStartZan0.Text = "期首在庫が0"
        Me.chkJogaiEndZan0.Location = New System.Drawing.Point(12, 68)
        Me.chkJogaiEndZan0.Size = New System.Drawing.Size(240, 20)
        Me.chkJogaiEndZan0.TabIndex = 2
        Me.chkJogaiEndZan0.Text = "期末在庫（数量・金額）が0"
        Me.chkJogaiAll0.Location = New System.Drawing.Point(12, 92)
        Me.chkJogaiAll0.Size = New System.Drawing.Size(240, 20)
        Me.chkJogaiAll0.TabIndex = 3
        Me.chkJogaiAll0.Text = "すべて0"
        '
        'btnOk / btnCancel
        '
        Me.btnOk.Location = New System.Drawing.Point(236, 416)
        Me.btnOk.Size = New System.Drawing.Size(90, 27)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "OK"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(334, 416)
        Me.btnCancel.Size = New System.Drawing.Size(90, 27)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "キャンセル"
        '
        'FRM_LZ11_002
        '
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(436, 454)
        Me.Controls.Add(Me.grpSouko)
        Me.Controls.Add(Me.grpHinKbn)
        Me.Controls.Add(Me.grpBassui)
        Me.Controls.Add(Me.grpZaiko)
        Me.Controls.Add(Me.grpJogai)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LZ11_002"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "商品在庫一覧表 詳細設定"
        Me.grpSouko.ResumeLayout(False)
        Me.grpHinKbn.ResumeLayout(False)
        Me.grpBassui.ResumeLayout(False)
        Me.grpZaiko.ResumeLayout(False)
        Me.grpJogai.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents grpSouko As System.Windows.Forms.GroupBox
    Friend WithEvents lblSokJigyou As System.Windows.Forms.Label
    Friend WithEvents cboSokJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents lblSouko As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblSoukoRm As System.Windows.Forms.Label
    Friend WithEvents grpHinKbn As System.Windows.Forms.GroupBox
    Friend WithEvents lblHinKbn1 As System.Windows.Forms.Label
    Friend WithEvents lblHinKbn2 As System.Windows.Forms.Label
    Friend WithEvents lblHinKbn3 As System.Windows.Forms.Label
    Friend WithEvents lblHinKbn4 As System.Windows.Forms.Label
    Friend WithEvents lblHinKbn5 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn1 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtHinKbn2 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtHinKbn3 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtHinKbn4 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtHinKbn5 As MiteRio.Ctl_GcColorText
    Friend WithEvents grpBassui As System.Windows.Forms.GroupBox
    Friend WithEvents lblKeta As System.Windows.Forms.Label
    Friend WithEvents txtKeta As MiteRio.Ctl_GcColorNum
    Friend WithEvents lblKetaTani As System.Windows.Forms.Label
    Friend WithEvents lblLastSirYmd As System.Windows.Forms.Label
    Friend WithEvents txtLastSirYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblLastUriYmd As System.Windows.Forms.Label
    Friend WithEvents txtLastUriYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents grpZaiko As System.Windows.Forms.GroupBox
    Friend WithEvents rdoNoCheck As MiteRio.Ctl_ColorRadio
    Friend WithEvents rdoWareOnly As MiteRio.Ctl_ColorRadio
    Friend WithEvents rdoKoeOnly As MiteRio.Ctl_ColorRadio
    Friend WithEvents grpJogai As System.Windows.Forms.GroupBox
    Friend WithEvents chkJogaiHassei0 As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkJogaiStartZan0 As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkJogaiEndZan0 As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkJogaiAll0 As MiteRio.Ctl_ColorCheck
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
