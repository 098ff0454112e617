Imports AdvanceSoftware.VBReport8

''' <summary>
''' マスタ登録の 印刷、出力 (F10) の共通部分 (FRM_M32_002 / FRM_M42_002 / FRM_M52_002): コードの範囲のマスタを、
''' 一覧 (Xls/FkHb_ListFmt&lt;PG_ID&gt;_&lt;名&gt;一覧.xlsx) で印刷 (プレビューから) またはエクセル出力し、
''' またはテキスト (CSV、Shift_JIS) に出力する。列と行は各画面が渡す。
''' </summary>
Public MustInherit Class FRM_MstListOut
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With C_START_ROW, this gives 37 data rows per page; see MakeReport.
    ''' </summary>
    Private Const C_PAGE_ROW As Integer = 40        '1ページの行数
    Private Const C_START_ROW As Integer = 4        '明細の始まる行

    ''' <summary>
    ''' Used in captions, messages and the condition text.
    ''' </summary>
    Private ReadOnly m_MstNm As String              '得意先・仕入先・商品
    Private ReadOnly m_GamenName As String
    Private ReadOnly m_SheetNm As String
    ''' <summary>
    ''' Template file name, looked up in gstrXlsDirNm.
    ''' </summary>
    Private ReadOnly m_FileNm As String

    ''' <summary>
    ''' Both code boxes take up to 14 characters and show their name in a label set up in New.
    ''' </summary>
    Public ReadOnly txtCdFr As Ctl_GcCdBox = New Ctl_GcCdBox With {.Name = "txtCdFr", .ImeMode = ImeMode.Disable}
    Public ReadOnly txtCdTo As Ctl_GcCdBox = New Ctl_GcCdBox With {.Name = "txtCdTo", .ImeMode = ImeMode.Disable}
    Private WithEvents btnPrint As New Button With {.Name = "btnPrint"}
    Private WithEvents btnExcel As New Button With {.Name = "btnExcel"}
    Private WithEvents btnText As New Button With {.Name = "btnText"}
    Private WithEvents btnClose As New Button With {.Name = "btnClose"}
    ''' <summary>
    ''' One report object is reused for every output and disposed in Dispose.
    ''' </summary>
    Private ReadOnly XlsxReport1 As New CellReport()

    ''' <summary>一覧の列の見出し (帳票のセル名は "**" &amp; 見出し)</summary>
    Protected MustOverride ReadOnly Property Cols As String()

    ''' <summary>範囲 (txtCdFr ～ txtCdTo) の行を Cols の順の値で読む。0:正常 15:該当なし -255:エラー</summary>
    Protected MustOverride Function ReadRows(ByRef PO_Rows As List(Of String()), ByRef PO_ErrMsg As String) As Integer

    Protected Sub New(ByVal PI_PgId As String, ByVal PI_MstNm As String, ByVal PI_MstType As Ctl_GcCdBox.CdBoxMstType)
        MyBase.New()
        m_MstNm = PI_MstNm
        m_GamenName = PI_MstNm & " 印刷、出力"
        m_SheetNm = PI_MstNm & "一覧"
        ' For example, PgId "M32" with master name "X" gives "FkHb_ListFmtM32_X一覧.xlsx".
        m_FileNm = "FkHb_ListFmt" & PI_PgId & "_" & m_SheetNm & ".xlsx"
        txtCdFr.orgTargetMaster = PI_MstType
        txtCdTo.orgTargetMaster = PI_MstType
        Me.Text = m_GamenName
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(470, 150)
        Me.KeyPreview = True

        Dim top As Integer = 16
        ' Builds the "from" row at top 16 and the "to" row at top 46. Each box's name label sits
        ' to its right and is passed to the box as orgLabelRm.
        For Each p In New Tuple(Of String, Ctl_GcCdBox)() {Tuple.Create(PI_MstNm & "コード(から)", txtCdFr), Tuple.Create(PI_MstNm & "コード(まで)", txtCdTo)}
            Dim cap As New Label With {.Text = p.Item1, .TextAlign = ContentAlignment.MiddleLeft}
            cap.SetBounds(14, top, 130, 22)
            p.Item2.SetBounds(150, top, 120, 22)
            p.Item2.MaxLength = 14
            Dim lbl As New Label With {.TextAlign = ContentAlignment.MiddleLeft}
            lbl.SetBounds(276, top, 180, 22)
            p.Item2.orgLabelRm = lbl
            Me.Controls.AddRange(New Control() {cap, p.Item2, lbl})
            top += 30
        Next
        btnPrint.Text = "印刷(F5)"
        btnExcel.Text = "ｴｸｾﾙ出力(F6)"
        btnText.Text = "ﾃｷｽﾄ出力(F7)"
        btnClose.Text = "閉じる"
        Dim x As Integer = 14
        ' Buttons sit left to right at x 14, 126, 238 and 350.
        For Each b As Button In New Button() {btnPrint, btnExcel, btnText, btnClose}
            b.SetBounds(x, 106, 104, 30)
            x += 112
        Next
        Me.Controls.AddRange(New Control() {btnPrint, btnExcel, btnText, btnClose})
        Me.CancelButton = btnClose
        ' Report errors go to the common VBReport error handler.
        AddHandler XlsxReport1.Error, Sub(s, e) Com02_JudgeVBReportError(CType(s, CellReport), e)
    End Sub

    ''' <summary>
    ''' KeyPreview lets the form see F5 to F7 before the focused control. PerformClick runs the same
    ''' handlers as a mouse click.
    ''' </summary>
    Private Sub FRM_MstListOut_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F5 : e.Handled = True : btnPrint.PerformClick()
            Case Keys.F6 : e.Handled = True : btnExcel.PerformClick()
            Case Keys.F7 : e.Handled = True : btnText.PerformClick()
        End Select
    End Sub

    ' 範囲の行。該当なしは "出力する～がありません"
    Private Function ReadList(ByRef PO_Rows As List(Of String()), ByRef PO_ErrMsg As String) As Integer
        ' The list is created here so ReadRows only appends to it.
        PO_Rows = New List(Of String())
        Dim rtn As Integer = ReadRows(PO_Rows, PO_ErrMsg)
        ' Only result 15 gets this fixed message. Other nonzero results keep the message from
        ' ReadRows, and callers stop on any nonzero result.
        If rtn = 15 Then PO_ErrMsg = "出力する" & m_MstNm & "がありません"
        Return rtn
    End Function

    Private Function Joken() As String
        ' Uses the boxes' raw text, so an empty side prints as nothing around the "～".
        Return m_MstNm & "コード: " & txtCdFr.Text & " ～ " & txtCdTo.Text
    End Function

    ' 一覧の帳票を XlsxReport1 に作る
    Private Function MakeReport(ByVal PI_Rows As List(Of String())) As Integer
        With XlsxReport1
            .FileName = IO.Path.Combine(gstrXlsDirNm, m_FileNm)
            .Report.Start(m_SheetNm)
            .Report.File()
            .Page.Start(m_SheetNm, "1")
            .Page.Repeat(1, C_PAGE_ROW)
            Dim count As Integer = 0
            For i As Integer = 0 To PI_Rows.Count - 1
                ' The header cells are written at the start of every page, when count is 0.
                If count = 0 Then
                    .Cell("**会社略名", 0, 0).Value = gstrKaiRyk
                    .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd") & "作成"
                    .Cell("**条件", 0, 0).Value = Joken()
                End If
                For c As Integer = 0 To Cols.Length - 1
                    ' Each value goes into the cell named "**" plus its column title, at row
                    ' offset count on the current page.
                    .Cell("**" & Cols(c), 0, count).Value = PI_Rows(i)(c)
                Next
                count += 1
                ' A page holds 37 rows, because count 37 gives 37 + 4 > 40. For example, 80 rows
                ' split into 37, 37 and 6. The i check avoids an empty last page when the final
                ' row exactly fills a page.
                If count + C_START_ROW > C_PAGE_ROW AndAlso i < PI_Rows.Count - 1 Then
                    .Page.Next(True)
                    .Page.Repeat(1, C_PAGE_ROW)
                    count = 0
                End If
            Next
            .Page.End()
            .Report.End()
        End With
        ' Always returns 0, and OutReport does not check the result.
        Return 0
    End Function

    Protected Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
        OutReport(False)
    End Sub

    Protected Sub btnExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExcel.Click
        OutReport(True)
    End Sub

    ' 印刷 (プレビュー) またはエクセル出力
    Private Sub OutReport(ByVal PI_Excel As Boolean)
        Dim strMsg As String = ""
        Dim rows As List(Of String()) = Nothing
        Try
            Dim path As String = ""
            If PI_Excel Then
                ' For Excel the save path is asked for first. A nonzero result ends before any
                ' data is read.
                If COM08_ShowOpenFileDialog("保存先のファイルを指定してください", m_SheetNm & ".xlsx",
                                            Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), path, strMsg) <> 0 Then Exit Try
            End If
            If ReadList(rows, strMsg) <> 0 Then Exit Try
            ' The operation is logged only after rows were read successfully.
            FK01_WriteOpeLog(If(PI_Excel, "エクセル出力", "印刷"), Joken())
            MakeReport(rows)
            ' Excel output goes to the chosen path. Printing uses the temp folder plus the sheet
            ' name, without an extension. Using disposes the preview in both cases.
            Using fmPrev As New FRM_COM01_Preview(m_SheetNm, If(PI_Excel, path, IO.Path.Combine(gstrMyTmpDirNm, m_SheetNm)), "")
                fmPrev.SetDocument(XlsxReport1.GetDocument(m_SheetNm))
                If PI_Excel Then
                    ' Writes the Excel file without showing the preview.
                    fmPrev.ExcelOutDirect()
                    strMsg = "出力しました" & vbCrLf & path
                Else
                    ' Shows the preview modally, with this form as owner.
                    fmPrev.ShowDialog(Me)
                End If
            End Using
        Catch ex As Exception
            ' Exceptions are shown as a plain information message.
            strMsg = ex.Message
        Finally
            ' One message box covers errors, no data and success. A finished print leaves strMsg
            ' empty, so nothing is shown.
            If strMsg <> "" Then MessageBox.Show(strMsg, m_GamenName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ' テキスト出力: 見出し行と各行の CSV (Shift_JIS)
    Protected Sub btnText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnText.Click
        Dim strMsg As String = ""
        Dim rows As List(Of String()) = Nothing
        Try
            Dim path As String = ""
            ' A nonzero result from the dialog ends before any data is read.
            If COM08_ShowOpenFileDialog_CSV("保存先のファイルを指定してください", m_SheetNm & ".csv",
                                            Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), path, strMsg) <> 0 Then Exit Try
            If ReadList(rows, strMsg) <> 0 Then Exit Try
            FK01_WriteOpeLog("テキスト出力", Joken())
            ' The header line comes from Cols, so each row's values must follow the Cols order.
            Dim lines As New List(Of String) From {CsvLine(Cols)}
            For Each r As String() In rows
                lines.Add(CsvLine(r))
            Next
            ' Replaces any existing file at path.
            IO.File.WriteAllLines(path, lines, System.Text.Encoding.GetEncoding("shift_jis"))
            strMsg = "出力しました" & vbCrLf & path
        Catch ex As Exception
            strMsg = ex.Message
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, m_GamenName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Shared Function CsvLine(ByVal PI_Vals() As String) As String
        ' Every value is quoted and inner quotes are doubled, so a"b becomes "a""b".
        Return String.Join(",", PI_Vals.Select(Function(v) """" & v.Replace("""", """""") & """"))
    End Function

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The report is disposed only on an explicit Dispose, not when called from a finalizer.
        If disposing Then XlsxReport1.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
