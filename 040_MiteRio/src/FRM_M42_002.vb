Imports System.IO
Imports System.Text

''' <summary>
''' [FRM_M42_002]     印刷、出力 (F10): 仕入先マスタをコード順にテキスト (CSV、Shift_JIS) で出力する。
''' 仕入先コードの範囲を指定できる (空は全件)。印刷・エクセル出力の帳票様式はこの版にはない。
''' </summary>
Public Class FRM_M42_002
    Inherits System.Windows.Forms.Form

    Public WithEvents txtCdFr As New Ctl_GcColorText()
    Public WithEvents txtCdTo As New Ctl_GcColorText()
    Public WithEvents btnText As New Button()
    Public WithEvents btnClose As New Button()
    Private ReadOnly lblCd As New Label()
    Private ReadOnly lblKara As New Label()

    Public Sub New()
        MyBase.New()
        Me.Text = "仕入先 印刷、出力"
        Me.ClientSize = New Size(420, 100)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        lblCd.SetBounds(12, 20, 90, 20) : lblCd.Text = "仕入先コード"
        txtCdFr.SetBounds(104, 17, 129, 19) : txtCdFr.Name = "txtCdFr"
        lblKara.SetBounds(238, 20, 20, 20) : lblKara.Text = "～"
        txtCdTo.SetBounds(260, 17, 129, 19) : txtCdTo.Name = "txtCdTo"
        For Each t As Ctl_GcColorText In {txtCdFr, txtCdTo}
            t.Format = "Aa9#"
            t.MaxLength = 14
            t.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
            t.ImeMode = ImeMode.Disable
        Next
        btnText.SetBounds(212, 60, 110, 28) : btnText.Text = "テキスト出力" : btnText.Name = "btnText"
        btnClose.SetBounds(328, 60, 80, 28) : btnClose.Text = "閉じる" : btnClose.Name = "btnClose"
        btnClose.DialogResult = DialogResult.Cancel
        Me.CancelButton = btnClose
        Me.Controls.AddRange(New Control() {lblCd, txtCdFr, lblKara, txtCdTo, btnText, btnClose})
    End Sub

    Private Sub btnText_Click(sender As Object, e As EventArgs) Handles btnText.Click
        Dim strMsg As String = ""
        Dim path As String = ""
        Dim cnt As Integer
        Select Case COM08_ShowOpenFileDialog_CSV("テキスト出力", "仕入先マスタ.csv", FK01.gstrMyTmpDirNm, path, strMsg)
            Case 0
                FK01_WriteOpeLog("テキスト出力", "仕入先コード: " & txtCdFr.Text & "～" & txtCdTo.Text)
                cnt = OutputText(path, strMsg)
                If cnt >= 0 Then
                    MessageBox.Show(cnt & "件の仕入先を出力しました。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Case -1
                Exit Sub
        End Select
        MessageBox.Show(strMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' 仕入先マスタの列を見出し付きで PI_Path に書く。戻り値: 出力件数、-255:エラー (PO_ErrMsg)
    ''' </summary>
    Friend Function OutputText(ByVal PI_Path As String, ByRef PO_ErrMsg As String) As Integer
        Dim cls As New CLS_M42_Sirsk(FK01.gcnnMain)
        Dim list As New List(Of CLS_M42_Sirsk.gtypSirsk)
        PO_ErrMsg = ""
        Try
            cls.m_Joken.Cd1 = Trim(txtCdFr.Text)
            cls.m_Joken.Cd2 = Trim(txtCdTo.Text)
            If cls.GetSirsk(list, PO_ErrMsg) < 0 Then Return -255

            Dim fields As Reflection.FieldInfo() = GetType(CLS_M42_Sirsk.gtypSirsk).GetFields().Where(Function(f) f.Name <> "KousinSiji").ToArray
            Using w As New StreamWriter(PI_Path, False, Encoding.GetEncoding(932))
                w.WriteLine(String.Join(",", fields.Select(Function(f) Quote(f.Name))))
                For Each rec As CLS_M42_Sirsk.gtypSirsk In list
                    Dim r As Object = rec
                    w.WriteLine(String.Join(",", fields.Select(Function(f) Quote(Convert.ToString(f.GetValue(r))))))
                Next
            End Using
            Return list.Count
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & "FRM_M42_002" & vbCrLf & "OutputText"
            Return -255
        End Try
    End Function

    Private Shared Function Quote(ByVal PI_Val As String) As String
        Return """" & If(PI_Val, "").Trim.Replace("""", """""") & """"
    End Function

End Class
