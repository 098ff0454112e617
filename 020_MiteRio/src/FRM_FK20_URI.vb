''' <summary>
''' 売掛金・未収金内訳 (FRM_FK20_URI): 請求先の債権 (FK20.CalcTokskSaiken の結果と、この伝票の分) を見せる。
''' </summary>
Public Class FRM_FK20_URI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keyed by row title, so a repeated title in AddRow replaces the earlier label in this map
    ''' while both labels stay on the form.
    ''' </summary>
    Friend lblValue As New Dictionary(Of String, Label)
    ''' <summary>
    ''' Cancel as its DialogResult closes the dialog when clicked, and since it is both AcceptButton
    ''' and CancelButton, Enter and Esc close it too.
    ''' </summary>
    Friend btnClose As New Button With {.Text = "閉じる", .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal PI_Saiken As FK20.typFK20Saiken)
        MyBase.New()
        Me.Text = "売掛金・未収金内訳"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.AcceptButton = btnClose
        Me.CancelButton = btnClose

        ' Titles go in column 0 and right-anchored values in column 1, and AddRow grows RowCount
        ' by one for each row.
        Dim tbl As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Padding = New Padding(10)}
        With PI_Saiken
            AddRow(tbl, "請求先", .SeqskCd.Trim & " " & .SeqskRm.Trim)
            ' Each amount uses "#,##0", so 1234567 shows as "1,234,567" and -500 as "-500".
            AddRow(tbl, "売掛金残高", .UrikkZan.ToString("#,##0"))
            AddRow(tbl, "未落手形", .MiotiUkete.ToString("#,##0"))
            AddRow(tbl, "売掛金債権残高", .UrikkSaiken.ToString("#,##0"))
            AddRow(tbl, "買掛金債務 (相殺)", .KaikkSaimu.ToString("#,##0"))
            AddRow(tbl, "前受金残高", .MukeZan.ToString("#,##0"))
            AddRow(tbl, "純売掛金債権残高", .JunUrikkSaiken.ToString("#,##0"))
            AddRow(tbl, "受注残高", .JyuZan.ToString("#,##0"))
            AddRow(tbl, "営業債権", .EigyoSaiken.ToString("#,##0"))
            ' A blank limit date leaves the whole value empty, hiding the limit amount as well.
            AddRow(tbl, "与信限度額", If(.YsnLimDay.Trim = "", "", .YsnLimGak.ToString("#,##0") & " (" & Com06.Com06_DayFmt(.YsnLimDay) & "まで)"))
        End With
        ' RowCount has already been advanced past the last AddRow, so the button lands in column 1
        ' on its own new row.
        tbl.Controls.Add(btnClose, 1, tbl.RowCount)
        Me.Controls.Add(tbl)
    End Sub

    Private Sub AddRow(ByVal PI_Tbl As TableLayoutPanel, ByVal PI_Title As String, ByVal PI_Value As String)
        ' The current RowCount is the next free row, and raising it afterwards keeps the following
        ' call from writing into the same row.
        Dim row As Integer = PI_Tbl.RowCount
        PI_Tbl.Controls.Add(New Label With {.Text = PI_Title, .AutoSize = True}, 0, row)
        Dim lbl As New Label With {.Text = PI_Value, .AutoSize = True, .Anchor = AnchorStyles.Right}
        lblValue(PI_Title) = lbl
        PI_Tbl.Controls.Add(lbl, 1, row)
        PI_Tbl.RowCount = row + 1
    End Sub

End Class
