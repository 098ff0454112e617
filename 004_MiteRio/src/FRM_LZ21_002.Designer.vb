<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_LZ21_002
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
        Me.grpReyout = New System.Windows.Forms.GroupBox()
        Me.grpReyout.Name = "grpReyout"
        Me.rdoKeiri = New MiteRio.Ctl_ColorRadio()
        Me.rdoKeiri.Name = "rdoKeiri"
        Me.rdoSales = New MiteRio.Ctl_ColorRadio()
        Me.rdoSales.Name = "rdoSales"
        Me.grpSort = New System.Windows.Forms.GroupBox()
        Me.grpSort.Name = "grpSort"
        Me.rdoSortCd = New MiteRio.Ctl_ColorRadio()
        Me.rdoSortCd.Name = "rdoSortCd"
        Me.rdoSortKin = New MiteRio.Ctl_ColorRadio()
        Me.rdoSortKin.Name = "rdoSortKin"
        Me.rdoSortRitu = New MiteRio.Ctl_ColorRadio()
        Me.rdoSortRitu.Name = "rdoSortRitu"
        Me.grpBassui = New System.Windows.Forms.GroupBox()
        Me.grpBassui.Name = "grpBassui"
        Me.chkJogaiZero = New MiteRio.Ctl_ColorCheck()
        Me.chkJogaiZero.Name = "chkJogaiZero"
        Me.chkRitu = New MiteRio.Ctl_ColorCheck()
        Me.chkRitu.Name = "chkRitu"
        Me.txtRitu = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtRitu.Name = "txtRitu"
        Me.lblPercent = New System.Windows.Forms.Label()
        Me.lblPercent.Name = "lblPercent"
        Me.pnlRituSwitch = New System.Windows.Forms.Panel()
        Me.pnlRituSwitch.Name = "pnlRituSwitch"
        Me.rdoOver = New MiteRio.Ctl_ColorRadio()
        Me.rdoOver.Name = "rdoOver"
        Me.rdoUnder = New MiteRio.Ctl_ColorRadio()
        Me.rdoUnder.Name = "rdoUnder"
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
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnOk.Name = "btnOk"
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnCancel.Name = "btnCancel"
        Me.grpReyout.SuspendLayout()
        Me.grpSort.SuspendLayout()
        Me.grpBassui.SuspendLayout()
        Me.pnlRituSwitch.SuspendLayout()
        Me.grpHinKbn.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpReyout
        '
        Me.grpReyout.Controls.Add(Me.rdoKeiri)
        Me.grpReyout.Controls.Add(Me.rdoSales)
        Me.grpReyout.Location = New System.Drawing.Point(12, 8)
        Me.grpReyout.Size = New System.Drawing.Size(200, 72)
        Me.grpReyout.TabIndex = 0
        Me.grpReyout.Text = "様式"
        Me.rdoKeiri.Location = New System.Drawing.Point(12, 20)
        Me.rdoKeiri.Size = New System.Drawing.Size(180, 20)
        Me.rdoKeiri.TabIndex = 0
        Me.rdoKeiri.Text = "経理（月初在庫から）"
        Me.rdoSales.Location = New System.Drawing.Point(12, 44)
        Me.rdoSales.Size = New System.Drawing.Size(180, 20)
        Me.rdoSales.TabIndex = 1
        Me.rdoSales.Text = "営業（売上から）"
        '
        'grpSort
        '
        Me.grpSort.Controls.Add(Me.rdoSortCd)
        Me.grpSort.Controls.Add(Me.rdoSortKin)
        Me.grpSort.Controls.Add(Me.rdoSortRitu)
        Me.grpSort.Location = New System.Drawing.Point(224, 8)
        Me.grpSort.Size = New System.Drawing.Size(200, 96)
        Me.grpSort.TabIndex = 1
        Me.grpSort.Text = "並び順"
        Me.rdoSortCd.Location = New System.Drawing.Point(12, 20)
        Me.rdoSortCd.Size = New System.Drawing.Size(180, 20)
        Me.rdoSortCd.TabIndex = 0
        Me.rdoSortCd.Text = "ｺｰﾄﾞ順"
        Me.rdoSortKin.Location = New System.Drawing.Point(12, 44)
        Me.rdoSortKin.Size = New System.Drawing.Size(180, 20)
        Me.rdoSortKin.TabIndex = 1
        Me.rdoSortKin.Text = "損益金額順"
        Me.rdoSortRitu.Location = New System.Drawing.Point(12, 68)
        Me.rdoSortRitu.Size = New System.Drawing.Size(180, 20)
        Me.rdoSortRitu.TabIndex = 2
        Me.rdoSortRitu.Text = "利益率順"
        '
        'grpBassui
        '
        Me.grpBassui.Controls.Add(Me.chkJogaiZero)
        Me.grpBassui.Controls.Add(Me.chkRitu)
        Me.grpBassui.Controls.Add(Me.txtRitu)
        Me.grpBassui.Controls.Add(Me.lblPercent)
        Me.grpBassui.Controls.Add(Me.pnlRituSwitch)
        Me.grpBassui.Location = New System.Drawing.Point(12, 112)
        Me.grpBassui.Size = New System.Drawing.Size(412, 76)
        Me.grpBassui.TabIndex = 2
        Me.grpBassui.Text = "抜粋条件"
        Me.chkJogaiZero.Location = New System.Drawing.Point(12, 20)
        Me.chkJogaiZero.Size = New System.Drawing.Size(240, 20)
        Me.chkJogaiZero.TabIndex = 0
        Me.chkJogaiZero.Text = "全ての項目が0の行を除外"
        Me.chkRitu.Location = New System.Drawing.Point(12, 46)
        Me.chkRitu.Size = New System.Drawing.Size(80, 20)
        Me.chkRitu.TabIndex = 1
        Me.chkRitu.Text = "利益率"
        Me.txtRitu.Location = New System.Drawing.Point(94, 46)
        Me.txtRitu.Size = New System.Drawing.Size(50, 19)
        Me.txtRitu.TabIndex = 2
        Me.txtRitu.orgMinValue = -999D
        Me.txtRitu.orgMaxValue = 999D
        Me.txtRitu.SetInputFields(3, 0, "")
        Me.lblPercent.Location = New System.Drawing.Point(146, 48)
        Me.lblPercent.Size = New System.Drawing.Size(24, 16)
        Me.lblPercent.Text = "％"
        Me.pnlRituSwitch.Controls.Add(Me.rdoOver)
        Me.pnlRituSwitch.Controls.Add(Me.rdoUnder)
        Me.pnlRituSwitch.Location = New System.Drawing.Point(172, 42)
        Me.pnlRituSwitch.Size = New System.Drawing.Size(180, 26)
        Me.pnlRituSwitch.TabIndex = 3
        Me.rdoOver.Location = New System.Drawing.Point(4, 4)
        Me.rdoOver.Size = New System.Drawing.Size(70, 20)
        Me.rdoOver.TabIndex = 0
        Me.rdoOver.Text = "以上"
        Me.rdoUnder.Location = New System.Drawing.Point(80, 4)
        Me.rdoUnder.Size = New System.Drawing.Size(70, 20)
        Me.rdoUnder.TabIndex = 1
        Me.rdoUnder.Text = "以下"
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
        Me.grpHinKbn.Location = New System.Drawing.Point(12, 196)
        Me.grpHinKbn.Size = New System.Drawing.Size(412, 76)
        Me.grpHinKbn.TabIndex = 3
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
        'btnOk / btnCancel
        '
        Me.btnOk.Location = New System.Drawing.Point(236, 284)
        Me.btnOk.Size = New System.Drawing.Size(90, 27)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "OK"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(334, 284)
        Me.btnCancel.Size = New System.Drawing.Size(90, 27)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "キャンセル"
        '
        'FRM_LZ21_002
        '
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(436, 322)
        Me.Controls.Add(Me.grpReyout)
        Me.Controls.Add(Me.grpSort)
        Me.Controls.Add(Me.grpBassui)
        Me.Controls.Add(Me.grpHinKbn)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LZ21_002"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "商品損益一覧表 詳細設定"
        Me.grpReyout.ResumeLayout(False)
        Me.grpSort.ResumeLayout(False)
        Me.grpBassui.ResumeLayout(False)
        Me.pnlRituSwitch.ResumeLayout(False)
        Me.grpHinKbn.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents grpReyout As System.Windows.Forms.GroupBox
    Friend WithEvents rdoKeiri As MiteRio.Ctl_ColorRadio
    Friend WithEvents rdoSales As MiteRio.Ctl_ColorRadio
    Friend WithEvents grpSort As System.Windows.Forms.GroupBox
    Friend WithEvents rdoSortCd As MiteRio.Ctl_ColorRadio
    Friend WithEvents rdoSortKin As MiteRio.Ctl_ColorRadio
    Friend WithEvents rdoSortRitu As MiteRio.Ctl_ColorRadio
    Friend WithEvents grpBassui As System.Windows.Forms.GroupBox
    Friend WithEvents chkJogaiZero As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkRitu As MiteRio.Ctl_ColorCheck
    Friend WithEvents txtRitu As MiteRio.Ctl_GcColorNum
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents pnlRituSwitch As System.Windows.Forms.Panel
    Friend WithEvents rdoOver As MiteRio.Ctl_ColorRadio
    Friend WithEvents rdoUnder As MiteRio.Ctl_ColorRadio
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
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
