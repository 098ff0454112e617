''' <summary>
''' 複写先の仕入先コード: 個別表示の F11 複写で、表示中の仕入先を写す新しいコードを聞く。
''' OK は空のコード、システムで使うコード、登録済み(大文字・小文字違いを含む)のコードを断る。
''' </summary>
Public Class FRM_M42_004
    Inherits System.Windows.Forms.Form

    Private Const C_GAMEN_NAME As String = "仕入先複写"

    Friend WithEvents txtNewSirskCd As New Ctl_GcColorText With {.Name = "txtNewSirskCd"}
    Private WithEvents btnOK As New Button With {.Name = "btnOK"}
    Private WithEvents btnCancel As New Button With {.Name = "btnCancel"}

    Public Sub New()
        MyBase.New()
        Me.Text = C_GAMEN_NAME
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(360, 110)
        Me.KeyPreview = True

        Dim cap As New Label With {.Text = "複写先の仕入先コード", .TextAlign = ContentAlignment.MiddleLeft}
        cap.SetBounds(14, 16, 140, 22)
        txtNewSirskCd.SetBounds(160, 16, 180, 22)
        ' Fourteen characters is also the length of the reserved code 99999999999999 rejected in
        ' btnOK_Click.
        txtNewSirskCd.MaxLength = 14
        txtNewSirskCd.ImeMode = ImeMode.Disable
        txtNewSirskCd.Format = "Aa9#"
        btnOK.Text = "OK(F5)"
        btnOK.SetBounds(160, 66, 86, 28)
        btnCancel.Text = "ｷｬﾝｾﾙ"
        btnCancel.SetBounds(254, 66, 86, 28)
        Me.Controls.AddRange(New Control() {cap, txtNewSirskCd, btnOK, btnCancel})
        Me.CancelButton = btnCancel
    End Sub

    Private Sub FRM_M42_004_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' Enter in the code box submits as F5 does. Enter elsewhere keeps its normal behaviour.
        If e.KeyCode = Keys.F5 OrElse (e.KeyCode = Keys.Enter AndAlso Me.ActiveControl Is txtNewSirskCd) Then
            e.Handled = True
            btnOK.PerformClick()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim strMsg As String = ""
        Dim cls As New CLS_M42_Sirsk(gcnnMain)
        Dim cd As String = txtNewSirskCd.Text.Trim

        ' Select Case True takes the first true case. A blank code is rejected first, then the
        ' reserved code, and only after that is the master looked up.
        Select Case True
            Case cd = ""
                strMsg = "仕入先ｺｰﾄﾞを入力して下さい。"
            Case cd = "99999999999999"
                strMsg = "99999999999999 はシステムで使用するため登録できません"
            Case Else
                ' All is passed so that a match in any use class counts as registered. 0 means
                ' found and 15 means not found. Any other result keeps whatever message
                ' GetOneSirsk put in strMsg, and a non-empty message blocks OK.
                Select Case cls.GetOneSirsk(cd, strMsg, MstDef.defFindSiyoKbn.All)
                    Case 0
                        strMsg = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。"
                    Case 15
                        ' -100 means only the case differs from an existing code. Other results
                        ' keep any message CheckCd_Lower set.
                        If cls.CheckCd_Lower(cd, strMsg) = -100 Then
                            strMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                        End If
                End Select
        End Select

        If strMsg <> "" Then
            MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.ActiveControl = txtNewSirskCd
            Exit Sub
        End If
        ' The box is left holding the trimmed code when the dialog closes with OK.
        txtNewSirskCd.Text = cd
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
