Imports System.IO

''' <summary>
''' コード変更の画面: 変更対象 (MDL_F70_001.enmTaisyo の順) と旧コード・新コードのファイルを指定し、F5 で
''' 読込 (ReadFile)、チェック (ChangeErrCheck)、ひとつのトランザクションでの変更 (Change*Cd) を行う。
''' 下の一覧は変更履歴 (ReadRireki)。
''' </summary>
Public Class FRM_F70_001

    ''' <summary>変更対象の表示名 (enmTaisyo の順)。</summary>
    Private Shared ReadOnly s_TaisyoNm As String() = {
        "得意先コード", "仕入先コード", "商品コード", "納入先コード", "直送先コード", "倉庫コード", "事業所コード", "部課コード",
        "担当者コード", "口座コード",
        "得意先分類コード１", "得意先分類コード２", "得意先分類コード３", "得意先分類コード４", "得意先分類コード５",
        "仕入先分類コード１", "仕入先分類コード２", "仕入先分類コード３", "仕入先分類コード４", "仕入先分類コード５",
        "商品分類コード１", "商品分類コード２", "商品分類コード３", "商品分類コード４", "商品分類コード５", "商品分類コード６",
        "地区コード"}

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' The title and buttons are set in the constructor: F5 runs the change, and F6 to F11 are
        ' blanked and disabled.
        lblFrmTitle.Text = C_MSGBOX_TITLE
        btnF5.Text = "実行"
        For Each btn As Button In New Button() {btnF6, btnF7, btnF8, btnF9, btnF10, btnF11}
            btn.Text = ""
            btn.Enabled = False
        Next
        ' The combo items come from s_TaisyoNm, whose order must follow enmTaisyo, because the
        ' selected index is cast straight to it.
        cboTaisyo.Items.AddRange(s_TaisyoNm)
        ' This selection raises SelectedIndexChanged, but the handler reloads the history only
        ' once the form is visible; Load does the first load.
        cboTaisyo.SelectedIndex = MDL_F70_001.enmTaisyo.TokskCd
    End Sub

    Private Sub FRM_F70_001_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'PG活性
        Dim strErrMsg As String = ""
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        '履歴に書く担当者名
        If FK02_Search_Tanto(gstrInpMan, False, FK02.FK02Siyokbn.SiyoAll) = 0 Then
            ' The history records the staff name that FK02_Search_Tanto finds; if the lookup
            ' fails, the input code gstrInpMan is used instead.
            m_inpmanNm = gusrFK02_Tanto.TAN_NM.Trim
        Else
            m_inpmanNm = gstrInpMan
        End If
        ShowRireki()
    End Sub

    ''' <summary>
    ''' A change of target and a change of the "all" check both reload the history.
    ''' </summary>
    Private Sub cboTaisyo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboTaisyo.SelectedIndexChanged, chkRirekiAll.CheckedChanged
        If Me.Visible Then ShowRireki()
    End Sub

    Private Sub btnFilePath_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFilePath.Click
        Using dlg As New OpenFileDialog()
            dlg.Filter = "テキストファイル (*.txt;*.tsv)|*.txt;*.tsv|すべてのファイル (*.*)|*.*"
            ' A path that the Path methods cannot handle throws here; the exception is ignored,
            ' and the dialog opens without a starting folder or file name.
            Try
                If txtFilePath.Text.Trim <> "" Then
                    dlg.InitialDirectory = Path.GetDirectoryName(txtFilePath.Text.Trim)
                    dlg.FileName = Path.GetFileName(txtFilePath.Text.Trim)
                End If
            Catch ex As Exception
            End Try
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtFilePath.Text = dlg.FileName
        End Using
    End Sub

    ''' <summary>F5 実行</summary>
    Protected Overrides Sub SubF5Syori()
        Dim strMsg As String = ""
        ' With nothing selected the index is -1, which ChangeCd rejects.
        Dim taisyo As MDL_F70_001.enmTaisyo = CType(cboTaisyo.SelectedIndex, MDL_F70_001.enmTaisyo)

        If txtFilePath.Text.Trim = "" Then
            MessageBox.Show("変更ファイルを指定してください", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtFilePath.Focus()
            Exit Sub
        End If

        '読込・チェック
        m_ChgList.Clear()
        ' ChangeErrCheck runs only when ReadFile succeeded (OrElse); either failure stops before
        ' the database is touched.
        If ReadFile(txtFilePath.Text.Trim, chkSkip1Line.Checked, strMsg) <> 0 OrElse ChangeErrCheck(taisyo, strMsg) <> 0 Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' A file that reads and checks cleanly but has no codes is reported on its own.
        If m_ChgList.Count = 0 Then
            MessageBox.Show("ファイルに変更するコードがありません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If MessageBox.Show(cboTaisyo.Text & "を " & m_ChgList.Count & " 件変更します。よろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            Exit Sub
        End If

        '変更 (全件でひとつのトランザクション。途中で失敗・中止すれば何も変えない)
        Dim nRet As Integer = -255
        ' bTrans is True only while a transaction is open and not yet committed; the Finally rolls
        ' back whenever it is still True, that is after a non-zero ChangeCd or an exception.
        Dim bTrans As Boolean = False
        ' F5 is shown as in use during the change and restored in Finally.
        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.InUse)
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The server time is read once per run, before the transaction begins.
            m_chgTime = gcnnMain.GetSvrTime(False)
            m_frmSyori = New FRM_COM09_001(Me, True, cboTaisyo.Text & "を変更しています")
            m_frmSyori.SetBarValue(m_ChgList.Count, 0, 0)
            If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                strMsg = "トランザクションの開始に失敗しました"
                Exit Try
            End If
            bTrans = True
            nRet = ChangeCd(taisyo, strMsg)
            If nRet = 0 Then
                ' bTrans is cleared before Commit, so a failed commit is reported without a
                ' rollback being attempted.
                bTrans = False
                If gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
                    nRet = -255
                    strMsg = "変更の確定に失敗しました"
                End If
            End If
        Catch ex As Exception
            nRet = -255
            strMsg = ex.Message
        Finally
            If bTrans Then gcnnMain.RollBack()
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori.Dispose()
                m_frmSyori = Nothing
            End If
            Me.Cursor = Cursors.Default
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End Try

        ' The log entry and the success message come only after a commit; in every case the
        ' history list is refreshed.
        If nRet = 0 Then
            FK01_WriteOpeLog("実行", cboTaisyo.Text & " " & m_ChgList.Count & "件")
            MessageBox.Show(cboTaisyo.Text & "を " & m_ChgList.Count & " 件変更しました", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        ShowRireki()
    End Sub

    ''' <summary>変更対象の Change*Cd を呼ぶ。分類は区分 (1～) を渡す。</summary>
    Private Function ChangeCd(ByVal PI_Taisyo As MDL_F70_001.enmTaisyo, ByRef PO_ErrMsg As String) As Integer
        ' For a classification target, the number passed is its offset from the group's first
        ' member plus one, for example TokskBnrCd3 gives "3" and HinBnrCd6 gives "6"; the To
        ' ranges rely on each group's members being consecutive.
        Select Case PI_Taisyo
            Case MDL_F70_001.enmTaisyo.TokskCd : Return ChangeTokskCd(PO_ErrMsg)
            Case MDL_F70_001.enmTaisyo.SirskCd : Return ChangeSirskCd(PO_ErrMsg)
            Case MDL_F70_001.enmTaisyo.HinCd : Return ChangeHinCd(PO_ErrMsg)
            Case MDL_F70_001.enmTaisyo.NounyuCd : Return ChangeNounyuCd(PO_ErrMsg)
            Case MDL_F70_001.enmTaisyo.ChokusoCd : Return ChangeChokusoCd(PO_ErrMsg)
            Case MDL_F70_001.enmTaisyo.SoukoCd : Return ChangeSoukoCd(PO_ErrMsg)
            Case MDL_F70_001.enmTaisyo.JigyouCd : Return ChangeJigyouCd(PO_ErrMsg)
            Case MDL_F70_001.enmTaisyo.BukaCd : Return ChangeBukaCd(PO_ErrMsg)
            Case MDL_F70_001.enmTaisyo.TanCd : Return ChangeTanCd(PO_ErrMsg)
            Case MDL_F70_001.enmTaisyo.KozaCd : Return ChangeKozaCd(PO_ErrMsg)
            Case MDL_F70_001.enmTaisyo.TokskBnrCd1 To MDL_F70_001.enmTaisyo.TokskBnrCd5
                Return ChangeTokskBnrCd(CStr(PI_Taisyo - MDL_F70_001.enmTaisyo.TokskBnrCd1 + 1), PO_ErrMsg)
            Case MDL_F70_001.enmTaisyo.SirskBnrCd1 To MDL_F70_001.enmTaisyo.SirskBnrCd5
                Return ChangeSirskBnrCd(CStr(PI_Taisyo - MDL_F70_001.enmTaisyo.SirskBnrCd1 + 1), PO_ErrMsg)
            Case MDL_F70_001.enmTaisyo.HinBnrCd1 To MDL_F70_001.enmTaisyo.HinBnrCd6
                Return ChangeHinBnrCd(CStr(PI_Taisyo - MDL_F70_001.enmTaisyo.HinBnrCd1 + 1), PO_ErrMsg)
            Case MDL_F70_001.enmTaisyo.TikuCd : Return ChangeTikuCd(PO_ErrMsg)
        End Select
        ' Any value outside the cases, such as -1 from an empty selection, returns -255 with this
        ' message.
        PO_ErrMsg = "変更対象を選択してください"
        Return -255
    End Function

    ''' <summary>履歴の内容の先頭 (Change*Cd が書く「～コードを[」の前)。分類は得意先・仕入先は区分なし、商品は区分つき。</summary>
    Private Function RirekiTaisyoNm(ByVal PI_Taisyo As MDL_F70_001.enmTaisyo) As String
        ' Customer and supplier classifications share one name for all five divisions, so their
        ' history is listed together; product classifications add the number, so HinBnrCd2 gives
        ' the name with a half-width "2", unlike the full-width digit in the combo text.
        Select Case PI_Taisyo
            Case MDL_F70_001.enmTaisyo.TokskBnrCd1 To MDL_F70_001.enmTaisyo.TokskBnrCd5 : Return "得意先分類コード"
            Case MDL_F70_001.enmTaisyo.SirskBnrCd1 To MDL_F70_001.enmTaisyo.SirskBnrCd5 : Return "仕入先分類コード"
            Case MDL_F70_001.enmTaisyo.HinBnrCd1 To MDL_F70_001.enmTaisyo.HinBnrCd6
                Return "商品分類コード" & CStr(PI_Taisyo - MDL_F70_001.enmTaisyo.HinBnrCd1 + 1)
        End Select
        ' Any other target uses the display name at its index in s_TaisyoNm.
        Return s_TaisyoNm(PI_Taisyo)
    End Function

    ''' <summary>変更履歴を一覧に出す (選んだ変更対象のもの、または全て)。</summary>
    Private Sub ShowRireki()
        Dim strMsg As String = ""
        Dim lstDateInpman As New List(Of String)
        Dim lstInfo As New List(Of String)
        Dim lstNm As New List(Of String)
        ' An empty name is passed when "all" is ticked or nothing is selected.
        Dim strTaisyoNm As String = If(chkRirekiAll.Checked OrElse cboTaisyo.SelectedIndex < 0, "", RirekiTaisyoNm(CType(cboTaisyo.SelectedIndex, MDL_F70_001.enmTaisyo)))

        ' BeginUpdate is paired with the EndUpdate in Finally, so the list is not left frozen,
        ' even after the error exit.
        lvRireki.BeginUpdate()
        Try
            lvRireki.Items.Clear()
            If ReadRireki(strTaisyoNm, lstDateInpman, lstInfo, lstNm, strMsg) <> 0 Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' ReadRireki fills the three lists in parallel; item i joins the date and staff, the
            ' content and the name.
            For i As Integer = 0 To lstInfo.Count - 1
                lvRireki.Items.Add(New ListViewItem(New String() {lstDateInpman(i), lstInfo(i), lstNm(i)}))
            Next
        Finally
            lvRireki.EndUpdate()
        End Try
    End Sub

End Class
