Imports System.IO

''' <summary>
''' マスタインポートの画面: マスタ (商品・仕入先・得意先) とファイルを選び、インポートする項目を SetList*Item の一覧から
''' 選んで並べ、F5 で Import_Hin / Import_Sirsk / Import_Toksk を実行し、新規登録件数と更新件数を表示する。
''' </summary>
Public Class FRM_F01_001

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
        ' Setting Checked raises radMst_CheckedChanged, so the list is filled with product items
        ' while the form is still being built.
        radHin.Checked = True
    End Sub

    Private Sub FRM_F01_001_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'PG活性
        Dim strErrMsg As String = ""
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>マスタを選び直したら、そのマスタのインポート項目を一覧に入れる。</summary>
    Private Sub radMst_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radHin.CheckedChanged, radSirsk.CheckedChanged, radToksk.CheckedChanged
        ' CheckedChanged fires for the button that was cleared and for the one that was set. Only
        ' the newly checked one reloads, so the list loads once per change.
        If Not CType(sender, RadioButton).Checked Then Exit Sub
        Dim strMsg As String = ""
        Dim nRet As Integer
        ' EndUpdate sits in Finally so the list redraws even if filling it throws.
        lvwItem.BeginUpdate()
        Try
            If radSirsk.Checked Then
                nRet = SetListSirskItem(lvwItem, strMsg)
            ElseIf radToksk.Checked Then
                nRet = SetListTokskItem(lvwItem, strMsg)
            Else
                nRet = SetListHinItem(lvwItem, strMsg)
            End If
        Finally
            lvwItem.EndUpdate()
        End Try
        ' Counts from the previous run belonged to the previous master, so they are cleared.
        lblInsCnt.Text = ""
        lblUpdCnt.Text = ""
        If nRet <> 0 Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub btnFilePath_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFilePath.Click
        Using dlg As New OpenFileDialog()
            dlg.Filter = "テキストファイル (*.txt;*.tsv)|*.txt;*.tsv|すべてのファイル (*.*)|*.*"
            ' A path that cannot be parsed makes Path throw; the error is ignored and the dialog
            ' opens at its default location.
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

    ''' <summary>選んだ項目を一つ上へ (ファイルの列の並び)。</summary>
    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUp.Click
        MoveItem(-1)
    End Sub

    ''' <summary>選んだ項目を一つ下へ。</summary>
    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDown.Click
        MoveItem(1)
    End Sub

    Private Sub MoveItem(ByVal PI_Step As Integer)
        If lvwItem.SelectedItems.Count = 0 Then Exit Sub
        Dim lvi As ListViewItem = lvwItem.SelectedItems(0)
        Dim idx As Integer = lvi.Index + PI_Step
        ' At the top or bottom of the list, the move is ignored.
        If idx < 0 OrElse idx >= lvwItem.Items.Count Then Exit Sub
        ' idx is computed before the removal, and this works for a one-step move. Moving up from 3
        ' inserts at 2, before the old item 2. Moving down from 3 inserts at 4, after the old item
        ' 4, which has shifted to 3.
        lvwItem.Items.Remove(lvi)
        lvwItem.Items.Insert(idx, lvi)
        ' The moved item is reselected and scrolled into view, so Up or Down can be pressed again
        ' on the same item.
        lvi.Selected = True
        lvi.EnsureVisible()
        lvwItem.Focus()
    End Sub

    ''' <summary>F5 実行</summary>
    Protected Overrides Sub SubF5Syori()
        Dim strMsg As String = ""
        ' The file must exist when F5 is pressed; a blank or missing path stops here.
        If txtFilePath.Text.Trim = "" OrElse Not File.Exists(txtFilePath.Text.Trim) Then
            MessageBox.Show("インポートするファイルを指定してください", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtFilePath.Focus()
            Exit Sub
        End If
        If MessageBox.Show(MstName() & "をインポートします。よろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

        Dim nRet As Integer = RunImport(strMsg)
        If nRet = 0 Then
            MessageBox.Show(MstName() & "のインポートが終了しました。" & vbCrLf & "新規登録 " & m_insCnt & " 件　更新 " & m_updCnt & " 件",
                            C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' 重複の確認で「いいえ」を選んだ時はメッセージが空
            If strMsg = "" Then strMsg = "インポートを中止しました。"
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Function MstName() As String
        If radSirsk.Checked Then Return radSirsk.Text
        If radToksk.Checked Then Return radToksk.Text
        Return radHin.Text
    End Function

    ''' <summary>
    ''' 一覧でチェックした項目を並び順に m_arrID へ (先頭はコード = 項目ID 0) 入れ、選んだマスタのインポートを
    ''' 処理中表示付きで行う。件数を画面に出す (失敗時は何も書かれないので 0)。
    ''' </summary>
    Friend Function RunImport(ByRef PO_ErrMsg As String) As Integer
        Dim nRet As Integer = -255
        ' m_arrID is rebuilt on every run. Entry 0 is the code column (ID 0), followed by the Tag
        ' of each checked item in the current list order. For example, checked tags 5 then 2 give
        ' {0, 5, 2}, which maps the file's columns to items.
        m_arrID.Clear()
        m_arrID.Add(0)
        For Each lvi As ListViewItem In lvwItem.Items
            If lvi.Checked Then m_arrID.Add(CInt(lvi.Tag))
        Next

        ' The F5 button, the panel and the cursor are all restored in Finally, even if the import
        ' throws.
        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.InUse)
        pnl1.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The import routines use the module field m_frmSyori for progress; Finally closes it
            ' and sets it back to Nothing.
            m_frmSyori = New FRM_COM09_001(Me, True, "ファイル読込中", "マスタ読込中", "インポート中", "インポート中")
            Dim strPath As String = txtFilePath.Text.Trim
            ' When the heading check box is on, 1 is passed as nIdLineNo; otherwise 0 is passed.
            Dim nIdLineNo As Integer = If(chkMidasi.Checked, 1, 0)
            If radSirsk.Checked Then
                nRet = Import_Sirsk(strPath, nIdLineNo, PO_ErrMsg)
            ElseIf radToksk.Checked Then
                nRet = Import_Toksk(strPath, nIdLineNo, PO_ErrMsg)
            Else
                nRet = Import_Hin(strPath, nIdLineNo, PO_ErrMsg)
            End If
        Finally
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori.Dispose()
                m_frmSyori = Nothing
            End If
            Me.Cursor = Cursors.Default
            pnl1.Enabled = True
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End Try

        ' On failure the counts are zeroed before display, so the labels show 0 rather than
        ' partial counts.
        If nRet <> 0 Then
            m_insCnt = 0
            m_updCnt = 0
        End If
        lblInsCnt.Text = m_insCnt.ToString("#,##0")
        lblUpdCnt.Text = m_updCnt.ToString("#,##0")
        Return nRet
    End Function

End Class
