''' <summary>
''' 与信額自動更新の画面: 基準日を指定し、F5 で MDL_F09_001.JikkoYosinGendoUpdate を実行する。F12 終了。
''' </summary>
Public Class FRM_F09_001

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        lblFrmTitle.Text = C_MSGBOX_TITLE
        btnF5.Text = "実行"
        ' Only F5 is kept as a run key; F6 to F11 are blanked and disabled.
        For Each btn As Button In New Button() {btnF6, btnF7, btnF8, btnF9, btnF10, btnF11}
            btn.Text = ""
            btn.Enabled = False
        Next
    End Sub

    Private Sub FRM_F09_001_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        '基準日はサーバーの今日
        m_Joken.Initialize()
        ' The date box starts at the server's current date rather than the PC clock.
        txtKijunYmd.Value = Com06_ToDate(gcnnMain.GetSvrTime(True))
        Me.ActiveControl = txtKijunYmd
    End Sub

    ''' <summary>F5 実行</summary>
    Protected Overrides Sub SubF5Syori()
        Dim strMsg As String = ""
        Dim nUpdCnt As Integer
        Dim nRet As Integer

        If Not txtKijunYmd.Value.HasValue Then
            MessageBox.Show("基準日を入力してください", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtKijunYmd.Focus()
            Exit Sub
        End If
        ' The invariant culture keeps the slashes literal whatever the local date separator is.
        ' m_Joken must be set here because JikkoYosinGendoUpdate reads the date from m_Joken, not
        ' from the screen.
        m_Joken.KijunYmd = txtKijunYmd.Value.Value.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)

        ' Button2 makes No the default, so pressing Enter alone does not start the update.
        If MessageBox.Show("基準日 " & m_Joken.KijunYmd & " で与信限度額を更新します。よろしいですか？", C_MSGBOX_TITLE,
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub

        FK01_WriteOpeLog("実行", "基準日 " & m_Joken.KijunYmd)
        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.InUse)
        Me.Cursor = Cursors.WaitCursor
        Try
            nRet = MDL_F09_001.JikkoYosinGendoUpdate(strMsg, nUpdCnt)
        Finally
            Me.Cursor = Cursors.Default
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End Try

        ' Inv means no customer needed updating. It returns no message text, so it gets its own
        ' information message instead of the error branch.
        If nRet = C_OK Then
            MessageBox.Show(nUpdCnt & "件の得意先の与信限度額を更新しました。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf nRet = Com01Def.Com01Err.Inv Then
            MessageBox.Show("与信限度額を更新する得意先はありません。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

End Class
