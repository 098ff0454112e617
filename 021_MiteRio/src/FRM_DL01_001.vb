''' <summary>
''' 見積書: 詳細設定（FRM_DL01_002）で見積書の印字条件、共有設定とプリンタを保存する。F12 終了。
''' </summary>
Public Class FRM_DL01_001

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub FRM_DL01_001_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'PG活性
        Dim strErrMsg As String = ""
        ' FRM_DL01_001 uses the gstrPgID set in Main. If this call fails, Exit Sub skips the rest,
        ' so m_Joken is not initialized and the function keys stay as designed.
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        '条件の初期値（共有設定は運用設定から）
        m_Joken.Initialize()
        ' F5, F6 and F9 lose their captions, and every key from F5 to F11 is set out of use. F12
        ' is left working.
        btnF5.Text = ""
        btnF6.Text = ""
        btnF9.Text = ""
        For Each idx As SyoriBtnIdxCom In New SyoriBtnIdxCom() {SyoriBtnIdxCom.F5, SyoriBtnIdxCom.F6, SyoriBtnIdxCom.F7,
                                                               SyoriBtnIdxCom.F8, SyoriBtnIdxCom.F9, SyoriBtnIdxCom.F10, SyoriBtnIdxCom.F11}
            SyoriBtnChg(idx, SyoriBtnState.OutOfUse)
        Next
        Me.ActiveControl = btnSyosai
    End Sub

    ''' <summary>詳細設定</summary>
    Private Sub btnSyosai_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSyosai.Click
        Using frm As New FRM_DL01_002
            ' A dialog whose DialogResult is already Abort before it is shown is disposed without
            ' being shown.
            If frm.DialogResult = DialogResult.Abort Then Exit Sub
            frm.ShowDialog(Me)
        End Using
    End Sub

End Class
