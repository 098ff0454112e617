Imports System.IO

''' <summary>
''' 弥生仕訳作成の画面: 処理対象 (未処理/処理済)、伝票日付の期間、売上・入金・仕入・支払の転記区分と複数行、
''' 摘要の形、コメント、出力ファイルを指定し、F5 で YayoiJournalExport.MakeSiwakeFile を実行する。
''' </summary>
Public Class FRM_F21_001

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' Only F5 (作成) gets a caption here. F6 to F11 are cleared and disabled, so they cannot
        ' start anything on this screen.
        lblFrmTitle.Text = C_MSGBOX_TITLE
        btnF5.Text = "作成"
        For Each btn As Button In New Button() {btnF6, btnF7, btnF8, btnF9, btnF10, btnF11}
            btn.Text = ""
            btn.Enabled = False
        Next

        '転記区分 (項目の並びは genmTenkiKbn の値の順)
        For Each cbo As ComboBox In New ComboBox() {cboUriTenki, cboNykTenki, cboSirTenki, cboShaTenki}
            ' Sales and receipts are grouped per customer, and purchases and payments per
            ' supplier. This matches the TOKSK_CD or SIRSK_CD column that SetSiwakeMei reads for
            ' each kind.
            Dim strTorisk As String = If(cbo Is cboUriTenki Or cbo Is cboNykTenki, "得意先別", "仕入先別")
            cbo.Items.AddRange(New Object() {"なし", "伝票", "日別", strTorisk, "合計"})
            ' Every kind starts at 伝票, so CheckInput passes until the user sets all four to なし.
            cbo.SelectedIndex = YayoiJournalExport.genmTenkiKbn.Denpyo
        Next
    End Sub

    Private Sub FRM_F21_001_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'PG活性
        Dim strErrMsg As String = ""
        ' If the program cannot be registered as active, the message is shown and the default
        ' period and file path below are left unset.
        If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        '期間は今月、出力ファイルは作業フォルダ
        Dim dtToday As Date = Date.Today
        ' The first of next month minus one day is the last day of the current month, whatever its
        ' length. The default period therefore always covers the whole month, including a
        ' leap-year February.
        Dim dtFirst As New Date(dtToday.Year, dtToday.Month, 1)
        txtDenYmdFr.Text = dtFirst.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
        txtDenYmdTo.Text = dtFirst.AddMonths(1).AddDays(-1).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
        ' Falls back to the executable's folder when the work folder name is empty.
        txtFilePath.Text = Path.Combine(If(FK01.gstrMyTmpDirNm <> "", FK01.gstrMyTmpDirNm, FK01.gstrExeDirNm), "YAYOI_SIWAKE.txt")
    End Sub

    Private Sub btnFilePath_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFilePath.Click
        Using dlg As New SaveFileDialog()
            dlg.Filter = "テキストファイル (*.txt)|*.txt|CSVファイル (*.csv)|*.csv|すべてのファイル (*.*)|*.*"
            ' An unusable path in the text box throws here. The exception is ignored and the
            ' dialog opens without whichever preset failed.
            Try
                dlg.InitialDirectory = Path.GetDirectoryName(txtFilePath.Text)
                dlg.FileName = Path.GetFileName(txtFilePath.Text)
            Catch ex As Exception
            End Try
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtFilePath.Text = dlg.FileName
        End Using
    End Sub

    ''' <summary>F5 作成</summary>
    Protected Overrides Sub SubF5Syori()
        Dim strErrMsg As String = ""
        ' Validation runs before SetJoken, so the export settings are only replaced by input that
        ' passed every check.
        Dim ctlErr As Control = CheckInput(strErrMsg)
        If ctlErr IsNot Nothing Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ctlErr.Focus()
            Exit Sub
        End If
        ' The screen values are copied into the export module's settings before confirmation.
        ' MakeSiwakeFile reads those settings, not the controls.
        SetJoken()

        If MessageBox.Show("弥生仕訳を作成します。よろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

        Dim nLineCnt As Integer
        Dim nRet As Integer
        ' F5 is marked in use for the run and restored in Finally, so an exception from the export
        ' cannot leave it disabled.
        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.InUse)
        Me.Cursor = Cursors.WaitCursor
        Try
            nRet = YayoiJournalExport.MakeSiwakeFile(Me, txtFilePath.Text.Trim, nLineCnt, strErrMsg)
        Finally
            Me.Cursor = Cursors.Default
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End Try

        If nRet = RTN_OK Then
            MessageBox.Show("弥生仕訳ファイルを作成しました。(" & nLineCnt & "行)" & vbCrLf & txtFilePath.Text.Trim, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' Codes 15 (nothing to output) and -100 (cancelled) are normal outcomes and get the
            ' information icon. Every other code is shown as an error.
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, If(nRet = 15 Or nRet = -100, MessageBoxIcon.Information, MessageBoxIcon.Exclamation))
        End If
    End Sub

    ''' <summary>入力チェック。誤りのある項目 (なければ Nothing) と PO_ErrMsg を返す。</summary>
    Friend Function CheckInput(ByRef PO_ErrMsg As String) As Control
        PO_ErrMsg = ""
        ' A blank date skips the check, and SetJoken stores it as an empty string.
        If txtDenYmdFr.Text.Trim <> "" AndAlso Com06_CheckYmd(txtDenYmdFr.Text) <> 0 Then
            PO_ErrMsg = "伝票日付(開始)が正しい日付ではありません"
            Return txtDenYmdFr
        End If
        If txtDenYmdTo.Text.Trim <> "" AndAlso Com06_CheckYmd(txtDenYmdTo.Text) <> 0 Then
            PO_ErrMsg = "伝票日付(終了)が正しい日付ではありません"
            Return txtDenYmdTo
        End If
        ' Both dates are normalised by ToYMDFormat and compared as text, so a start later than the
        ' end is rejected. The check is skipped when either bound is blank.
        If txtDenYmdFr.Text.Trim <> "" AndAlso txtDenYmdTo.Text.Trim <> "" AndAlso
           String.CompareOrdinal(ToYMDFormat(txtDenYmdFr.Text), ToYMDFormat(txtDenYmdTo.Text)) > 0 Then
            PO_ErrMsg = "伝票日付の範囲指定が不正です"
            Return txtDenYmdFr
        End If
        ' SelectedIndex 0 is なし and -1 is no selection, so at least one kind must have a real
        ' 転記区分.
        If cboUriTenki.SelectedIndex <= 0 AndAlso cboNykTenki.SelectedIndex <= 0 AndAlso cboSirTenki.SelectedIndex <= 0 AndAlso cboShaTenki.SelectedIndex <= 0 Then
            PO_ErrMsg = "転記区分を一つ以上指定してください"
            Return cboUriTenki
        End If
        If txtFilePath.Text.Trim = "" Then
            PO_ErrMsg = "出力ファイルを指定してください"
            Return txtFilePath
        End If
        Return Nothing
    End Function

    ''' <summary>画面の指定を YayoiJournalExport の出力対象に入れる。</summary>
    Friend Sub SetJoken()
        g_nOutKbn = If(radOutKbn_Sumi.Checked, YayoiJournalExport.genmOutKbn.Sumi, YayoiJournalExport.genmOutKbn.Unposted)
        VoucherDateFrom = If(txtDenYmdFr.Text.Trim = "", "", ToYMDFormat(txtDenYmdFr.Text, FORMAT_DATE_TYPE.SLASH_YMD))
        VoucherDateTo = If(txtDenYmdTo.Text.Trim = "", "", ToYMDFormat(txtDenYmdTo.Text, FORMAT_DATE_TYPE.SLASH_YMD))
        ' The index maps straight onto genmTenkiKbn because the items were added in enum order.
        ' Math.Max turns an empty selection (-1) into なし, the value TargetSyu filters out.
        g_nUriTenkiKbn = CType(Math.Max(cboUriTenki.SelectedIndex, 0), YayoiJournalExport.genmTenkiKbn)
        g_nNykTenkiKbn = CType(Math.Max(cboNykTenki.SelectedIndex, 0), YayoiJournalExport.genmTenkiKbn)
        g_nSirTenkiKbn = CType(Math.Max(cboSirTenki.SelectedIndex, 0), YayoiJournalExport.genmTenkiKbn)
        g_nShaTenkiKbn = CType(Math.Max(cboShaTenki.SelectedIndex, 0), YayoiJournalExport.genmTenkiKbn)
        g_bUriFukugou = chkUriFukugou.Checked
        ReceiptCombined = chkNykFukugou.Checked
        PurchaseCombined = chkSirFukugou.Checked
        PaymentCombined = chkShaFukugou.Checked
        CurrentSummaryField = If(radTekiyou_TekiNm.Checked, YayoiJournalExport.genmTekiyou.TekiNm, YayoiJournalExport.genmTekiyou.DataNo)
        g_sComment = txtComment.Text.Trim
    End Sub

End Class
