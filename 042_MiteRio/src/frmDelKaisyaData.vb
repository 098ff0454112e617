''' <summary>
''' 会社データ削除: deletes one company's data, the rows of every table that has KAISYA_CD, in one
''' transaction. The menu's own company can't be deleted.
''' </summary>
Public Class frmDelKaisyaData
    Inherits System.Windows.Forms.Form

    Private Const C_MSGBOX_TITLE As String = "会社データ削除"

    Private WithEvents lstKaisya As New ListBox With {.Name = "lstKaisya"}
    Private WithEvents btnDel As New Button With {.Name = "btnDel"}
    Private WithEvents btnClose As New Button With {.Name = "btnClose"}

    Public Sub New()
        Me.Text = C_MSGBOX_TITLE
        Me.ClientSize = New Size(360, 300)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        lstKaisya.SetBounds(12, 12, 336, 236)
        btnDel.SetBounds(156, 260, 90, 28) : btnDel.Text = "削除"
        btnClose.SetBounds(258, 260, 90, 28) : btnClose.Text = "閉じる"
        Me.CancelButton = btnClose
        Me.Controls.AddRange(New Control() {lstKaisya, btnDel, btnClose})
    End Sub

    Private Sub frmDelKaisyaData_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim ds As New DataSet
        lstKaisya.Items.Clear()
        ' The list was cleared first, so a failed read leaves it empty and Delete does nothing.
        If gcnnMain.ExecuteAdapter("SELECT KAISYA_CD FROM M02_KAISYA ORDER BY KAISYA_CD", ds, "") < 0 Then Exit Sub
        For Each dr As DataRow In ds.Tables(0).Rows
            ' Codes are trimmed here, so the comparison with gstrKaiCd below compares trimmed
            ' codes.
            lstKaisya.Items.Add(Trim(CStr(dr("KAISYA_CD"))))
        Next
    End Sub

    Private Sub btnDel_Click(sender As Object, e As EventArgs) Handles btnDel.Click
        Dim strMsg As String = ""
        If lstKaisya.SelectedIndex < 0 Then Exit Sub
        Dim strKaiCd As String = CStr(lstKaisya.SelectedItem)
        ' The company the menu is working in is refused before any confirmation.
        If strKaiCd = gstrKaiCd Then
            MessageBox.Show("処理中の会社のデータは削除できません。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        If MessageBox.Show("会社コード " & strKaiCd & " のデータを全て削除します。よろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        ' The operation log is written only when the delete committed.
        If DeleteKaisyaData(strKaiCd, strMsg) < 0 Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            FK01_WriteOpeLog("会社データ削除", strKaiCd)
            MessageBox.Show("削除しました。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' The list is reloaded after success or failure. M02_KAISYA has KAISYA_CD, so a deleted
        ' company also disappears from the list.
        frmDelKaisyaData_Load(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Deletes the company's rows from every table with a KAISYA_CD column. 0, or -255 with PO_ErrMsg.</summary>
    Public Shared Function DeleteKaisyaData(ByVal PI_KaiCd As String, ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        PO_ErrMsg = ""
        ' User tables (XTYPE 'U') that have a KAISYA_CD column are found in the SQL Server catalog
        ' views. The list is read before the transaction starts, in no set order.
        If gcnnMain.ExecuteAdapter("SELECT O.NAME FROM SYSOBJECTS AS O INNER JOIN SYSCOLUMNS AS C ON C.ID = O.ID WHERE O.XTYPE = 'U' AND C.NAME = 'KAISYA_CD'", ds, "") < 0 Then
            PO_ErrMsg = "テーブル一覧の読み込みに失敗しました。"
            Return -255
        End If
        If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
            PO_ErrMsg = "トランザクションの開始に失敗しました。"
            Return -255
        End If
        For Each dr As DataRow In ds.Tables(0).Rows
            ' The table name is joined into the SQL text, and the code goes in as @P1. The first
            ' failed DELETE rolls back every earlier one, so either all tables are cleared or
            ' none.
            If gcnnMain.RunSql("DELETE FROM " & Trim(CStr(dr(0))) & " WHERE KAISYA_CD = @P1", 0, PI_KaiCd) < 0 Then
                gcnnMain.RollBack()
                PO_ErrMsg = "会社データの削除に失敗しました。(" & Trim(CStr(dr(0))) & ")"
                Return -255
            End If
        Next
        ' A failed commit is also rolled back. With no matching tables, an empty transaction
        ' commits and 0 is returned.
        If gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
            gcnnMain.RollBack()
            PO_ErrMsg = "トランザクションの確定に失敗しました。"
            Return -255
        End If
        Return 0
    End Function

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
