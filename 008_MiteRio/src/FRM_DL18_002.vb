Option Explicit On

''' <summary>
''' 請求書 詳細設定: 正・控のプリンタ (INI の FRM_DL18_001)、抽出の追加条件と印字の設定 (m_Joken、INI の FRM_DL18_002)。
''' OK (F5) で保存して DialogResult.OK、キャンセル (Esc) は何もせず閉じる。
''' </summary>
Public Class FRM_DL18_002
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnOk As New Button()
    Friend WithEvents btnCancel As New Button()
    Friend cboPrinter_Sei As New ComboBox()
    Friend cboPrinter_Hikae As New ComboBox()
    Friend txtTokskBnrCd1 As New TextBox()
    Friend txtTanCd As New TextBox()
    Friend chkFuyoFukumu As New CheckBox()
    Friend chkGokeiUriOnly As New CheckBox()
    Friend chkInjiHakkoYmd As New CheckBox()
    Friend chkTokuisakiBetu As New CheckBox()
    Friend chkInjiKubunKisai As New CheckBox()
    Friend chkInjiUriGokei As New CheckBox()
    Friend chkInjiHinCd As New CheckBox()
    Friend chkInjiHinNm2 As New CheckBox()
    Friend cboKoSort As New ComboBox()
    Friend cboSurInjiDecZero As New ComboBox()
    Friend cboTankaInjiDecZero As New ComboBox()

    ' 正・控のプリンタ
    Private ReadOnly m_cboPrinter() As ComboBox = {cboPrinter_Sei, cboPrinter_Hikae}

    Public Sub New()
        MyBase.New()
        Me.Name = "FRM_DL18_002"
        Me.Text = "請求書　詳細設定"
        Me.ClientSize = New Size(520, 470)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ShowInTaskbar = False
        Me.KeyPreview = True

        Dim y As Integer = 12
        Dim addRow = Sub(caption As String, ctl As Control, width As Integer)
                         Dim lbl As New Label() With {.Text = caption, .TextAlign = ContentAlignment.MiddleLeft}
                         lbl.SetBounds(12, y, 150, 22)
                         ctl.SetBounds(170, y, width, 22)
                         Me.Controls.AddRange(New Control() {lbl, ctl})
                         y += 28
                     End Sub
        For Each cbo As ComboBox In m_cboPrinter
            cbo.DropDownStyle = ComboBoxStyle.DropDownList
        Next
        addRow("請求書(正)のプリンタ", cboPrinter_Sei, 330)
        addRow("請求書(控)のプリンタ", cboPrinter_Hikae, 330)
        addRow("得意先分類１", txtTokskBnrCd1, 120)
        addRow("担当者コード", txtTanCd, 120)
        For Each cbo As ComboBox In {cboKoSort, cboSurInjiDecZero, cboTankaInjiDecZero}
            cbo.DropDownStyle = ComboBoxStyle.DropDownList
        Next
        cboKoSort.Items.AddRange(New Object() {"得意先・日付順", "日付・得意先順"})
        For Each cbo As ComboBox In {cboSurInjiDecZero, cboTankaInjiDecZero}
            cbo.Items.AddRange(New Object() {"末尾の0を印字しない", "0で埋める", "空白で埋める"})
        Next
        addRow("伝票の順", cboKoSort, 200)
        addRow("数量の小数", cboSurInjiDecZero, 200)
        addRow("単価の小数", cboTankaInjiDecZero, 200)
        chkFuyoFukumu.Text = "今回請求額が０の請求先も出力する"
        chkGokeiUriOnly.Text = "合計請求書は売上だけ印字する"
        chkInjiHakkoYmd.Text = "発行日を印字する"
        chkTokuisakiBetu.Text = "得意先ごとに改ページする"
        chkInjiKubunKisai.Text = "税率ごとの合計を印字する"
        chkInjiUriGokei.Text = "売上合計を印字する"
        chkInjiHinCd.Text = "商品コードを印字する"
        chkInjiHinNm2.Text = "規格・型番を印字する"
        For Each chk As CheckBox In {chkFuyoFukumu, chkGokeiUriOnly, chkInjiHakkoYmd, chkTokuisakiBetu, chkInjiKubunKisai, chkInjiUriGokei, chkInjiHinCd, chkInjiHinNm2}
            chk.SetBounds(170, y, 330, 22)
            Me.Controls.Add(chk)
            y += 24
        Next

        btnOk.Text = "OK(F5)" : btnOk.SetBounds(320, y + 10, 90, 30)
        btnCancel.Text = "キャンセル" : btnCancel.SetBounds(418, y + 10, 90, 30)
        btnCancel.DialogResult = DialogResult.Cancel
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {btnOk, btnCancel})

        InitControl()
    End Sub

    ' プリンタの一覧と、今の条件を画面に
    Private Sub InitControl()
        ' Each pass pairs printer combo i with INI key m_iniKeyPrinterNm(i), where 0 is the 正 copy
        ' and 1 is the 控 copy, in the FRM_DL18_001 section. The return code of the INI read is
        ' ignored, so a missing key leaves strPrinterNm empty.
        For i As Integer = 0 To 1
            Dim strPrinterNm As String = ""
            Com05.Com05_IniGet(gstrMyPgIniFullPath, "FRM_DL18_001", MDL_DL18_Main.m_iniKeyPrinterNm(i), strPrinterNm)
            Dim defPrinter As String = ""
            Dim names() As String = FK04.FK04_GetPrinter(defPrinter)
            m_cboPrinter(i).Items.AddRange(names)
            Dim found As Boolean = False
            Dim nm As String = Com02.Com02_CheckWanPrinter(strPrinterNm.Trim, "", found)
            ' When no name comes back, the printer in defPrinter is used instead.
            If nm = "" Then nm = defPrinter
            ' Array.IndexOf gives -1 for a name that is not in the list, which leaves the combo
            ' with no selection. The next line then picks the first printer. With an empty printer
            ' list the combo stays at -1, and OK writes nothing for that slot.
            m_cboPrinter(i).SelectedIndex = Array.IndexOf(names, nm)
            If m_cboPrinter(i).SelectedIndex < 0 AndAlso names.Length > 0 Then m_cboPrinter(i).SelectedIndex = 0
        Next
        ' The stored enum values must lie within the item lists, which are 0–1 for the voucher
        ' order and 0–2 for the decimals, because SelectedIndex accepts no other index. The three
        ' lists were filled in the constructor before this runs.
        With m_Joken
            txtTokskBnrCd1.Text = .TokskBnrCd1
            txtTanCd.Text = .TanCd
            cboKoSort.SelectedIndex = CInt(.koSort)
            cboSurInjiDecZero.SelectedIndex = CInt(.SurInjiDecZero)
            cboTankaInjiDecZero.SelectedIndex = CInt(.TankaInjiDecZero)
            chkFuyoFukumu.Checked = .FuyoFukumu
            chkGokeiUriOnly.Checked = .gokeiUriOnly
            chkInjiHakkoYmd.Checked = .injiHakkoYmd
            chkTokuisakiBetu.Checked = .tokuisakiBetu
            chkInjiKubunKisai.Checked = .injiKubunKisai
            chkInjiUriGokei.Checked = .injiUriGokei
            chkInjiHinCd.Checked = .injiHinCd
            chkInjiHinNm2.Checked = .injiHinNm2
        End With
    End Sub

    ''' <summary>
    ''' KeyPreview lets F5 reach the form even while a child control has focus. btnOk_Click is
    ''' called with Nothing for sender and e, so it must not use them.
    ''' </summary>
    Private Sub FRM_DL18_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then
            e.Handled = True
            btnOk_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The screen values are copied into the shared m_Joken, the detail section is written, and
    ''' then the printers are saved. If anything throws, the message is shown and the dialog stays
    ''' open. By that point m_Joken may already hold the new values.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim strMsg As String = ""
        Try
            FK01.FK01_WriteOpeLog("設定", "詳細設定の保存")

            With m_Joken
                .TokskBnrCd1 = txtTokskBnrCd1.Text.Trim
                .TanCd = txtTanCd.Text.Trim
                ' A combo with no selection has index -1. Math.Max turns that into 0, the first
                ' enum value, so the result is always a defined member.
                .koSort = CType(Math.Max(cboKoSort.SelectedIndex, 0), enmKoSort)
                .SurInjiDecZero = CType(Math.Max(cboSurInjiDecZero.SelectedIndex, 0), enmInjiDecimalZero)
                .TankaInjiDecZero = CType(Math.Max(cboTankaInjiDecZero.SelectedIndex, 0), enmInjiDecimalZero)
                .FuyoFukumu = chkFuyoFukumu.Checked
                .gokeiUriOnly = chkGokeiUriOnly.Checked
                .injiHakkoYmd = chkInjiHakkoYmd.Checked
                .tokuisakiBetu = chkTokuisakiBetu.Checked
                .injiKubunKisai = chkInjiKubunKisai.Checked
                .injiUriGokei = chkInjiUriGokei.Checked
                .injiHinCd = chkInjiHinCd.Checked
                .injiHinNm2 = chkInjiHinNm2.Checked
            End With
            ' WriteIni_Syosai reads m_Joken, so it has to run after the With block above has
            ' filled it.
            MDL_DL18_001.WriteIni_Syosai()

            'プリンタの設定を保存
            For i As Integer = 0 To 1
                ' A slot with no selected printer is skipped, and the earlier INI value is kept.
                If m_cboPrinter(i).SelectedItem IsNot Nothing Then
                    Com05.Com05_IniSet(gstrMyPgIniFullPath, "FRM_DL18_001", MDL_DL18_Main.m_iniKeyPrinterNm(i), CStr(m_cboPrinter(i).SelectedItem))
                End If
            Next

            ' DialogResult OK tells the caller that the settings were saved. Cancel or Esc closes
            ' the form through CancelButton without running this handler.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

End Class
