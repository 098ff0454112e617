' Stand-in for AdvanceSoftware VBReport8's CellReport, the report component a form holds as XlsxReport1.
' It opens the Excel template that FileName names, copies the sheet that a page names, writes values and
' attributes into the cells that the template tags with "**name" and keeps each finished report as an .xlsx
' document (ClosedXML). Rows and columns of Pos and Page.Repeat count from 1 at the top of the current page.
Imports System.ComponentModel
Imports System.IO
Imports ClosedXML.Excel
Imports AdvanceSoftware.VBReport8.Shared

Namespace AdvanceSoftware.VBReport8

    Public Class CellReport
        Inherits Component

        ''' <summary>Raised for each error; the error stops the report (ReportException) unless a handler clears Cancel.</summary>
        Public Event [Error] As EventHandler(Of ReportErrorEventArgs)

        Private ReadOnly m_report As ReportControl
        Private ReadOnly m_page As PageControl
        Private ReadOnly m_docs As New Dictionary(Of String, Document.ReportDocument)

        Private m_docName As String
        Private m_template As XLWorkbook
        Private m_book As XLWorkbook
        ' 今のページ
        Private m_sheet As IXLWorksheet
        Private m_tplSheet As IXLWorksheet
        Private m_pageTop As Integer          'ページの先頭行の1つ上（1ページ目は0）
        Private m_repeatStart As Integer
        Private m_repeatRows As Integer       '0 = 繰り返しなし
        Private ReadOnly m_tags As New Dictionary(Of String, IXLCell)

        Public Sub New()
            m_report = New ReportControl(Me)
            m_page = New PageControl(Me)
        End Sub

        Public Sub New(container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        ''' <summary>テンプレート（.xlsx）のパス</summary>
        Public Property FileName As String = ""

        Public ReadOnly Property Report As ReportControl
            Get
                Return m_report
            End Get
        End Property

        Public ReadOnly Property Page As PageControl
            Get
                Return m_page
            End Get
        End Property

        ''' <summary>タグ "**name" のセルから右へ x、下へ y のセル</summary>
        Public Function Cell(name As String, Optional x As Integer = 0, Optional y As Integer = 0) As ReportCell
            If m_sheet Is Nothing Then
                RaiseReportError(ReportErrorCode.PageNotStarted, "ページが開始されていません: " & name)
                Return New ReportCell(Me, Nothing)
            End If
            Dim tagCell As IXLCell = Nothing
            If Not m_tags.TryGetValue(name, tagCell) Then
                RaiseReportError(ReportErrorCode.CellNotFound, "シート「" & m_tplSheet.Name & "」にセル「" & name & "」がありません")
                Return New ReportCell(Me, Nothing)
            End If
            Return New ReportCell(Me, m_sheet.Cell(tagCell.Address.RowNumber + y, tagCell.Address.ColumnNumber + x).AsRange())
        End Function

        ''' <summary>今のページの列 x1..x2、行 y1..y2（1から）</summary>
        Public Function Pos(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer) As ReportCell
            If m_sheet Is Nothing Then
                RaiseReportError(ReportErrorCode.PageNotStarted, "ページが開始されていません")
                Return New ReportCell(Me, Nothing)
            End If
            Return New ReportCell(Me, m_sheet.Range(m_pageTop + y1, x1, m_pageTop + y2, x2))
        End Function

        ''' <summary>Report.End で仕上がった名前 name の帳票</summary>
        Public Function GetDocument(name As String) As Document.ReportDocument
            Dim doc As Document.ReportDocument = Nothing
            If Not m_docs.TryGetValue(name, doc) Then
                RaiseReportError(ReportErrorCode.DocumentNotFound, "帳票「" & name & "」がありません")
            End If
            Return doc
        End Function

        ''' <summary>Error を起こし、Cancel のままなら ReportException を投げる</summary>
        Friend Sub RaiseReportError(code As ReportErrorCode, message As String)
            Dim e As New ReportErrorEventArgs(code, message)
            RaiseEvent [Error](Me, e)
            If e.Cancel Then Throw New ReportException(code, message)
        End Sub

        '----------------------------------------------------------------- Report
        Friend Sub StartReport(name As String)
            EndReport()
            m_docName = If(name, "")
        End Sub

        Friend Sub OpenFile()
            If m_docName Is Nothing Then
                RaiseReportError(ReportErrorCode.ReportNotStarted, "レポートが開始されていません")
                Return
            End If
            m_book = New XLWorkbook()
            If FileName = "" OrElse Not File.Exists(FileName) Then
                RaiseReportError(ReportErrorCode.FileNotFound, "テンプレートファイルがありません: " & FileName)
                Return
            End If
            Using fs As New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                m_template = New XLWorkbook(fs)
            End Using
        End Sub

        Friend Sub EndReport()
            If m_docName Is Nothing Then Return
            EndPage()
            If m_book IsNot Nothing Then
                If m_book.Worksheets.Count = 0 Then m_book.AddWorksheet("Sheet1")
                Using ms As New MemoryStream()
                    m_book.SaveAs(ms)
                    m_docs(m_docName) = New Document.ReportDocument(m_docName, ms.ToArray())
                End Using
                m_book.Dispose()
            End If
            If m_template IsNot Nothing Then m_template.Dispose()
            m_book = Nothing
            m_template = Nothing
            m_docName = Nothing
        End Sub

        '----------------------------------------------------------------- Page
        Friend Sub StartPage(sheetName As String)
            EndPage()
            If m_book Is Nothing Then
                RaiseReportError(ReportErrorCode.ReportNotStarted, "レポートが開始されていません")
                Return
            End If
            Dim tpl As IXLWorksheet = Nothing
            If m_template Is Nothing OrElse Not m_template.TryGetWorksheet(sheetName, tpl) Then
                RaiseReportError(ReportErrorCode.SheetNotFound, "テンプレートにシート「" & sheetName & "」がありません")
                Return
            End If
            m_tplSheet = tpl
            m_sheet = tpl.CopyTo(m_book, UniqueSheetName(sheetName))
            m_pageTop = 0
            m_repeatStart = 0
            m_repeatRows = 0
            IndexTags(1, Math.Max(1, If(m_sheet.LastRowUsed()?.RowNumber(), 1)))
        End Sub

        Friend Sub RepeatPage(startRow As Integer, rows As Integer)
            m_repeatStart = startRow
            m_repeatRows = rows
        End Sub

        Friend Sub NextPage()
            If m_sheet Is Nothing Then
                RaiseReportError(ReportErrorCode.PageNotStarted, "ページが開始されていません")
                Return
            End If
            If m_repeatRows <= 0 Then
                '繰り返しなし：同じシートをもう一枚
                Dim name As String = m_tplSheet.Name
                StartPage(name)
                Return
            End If
            ClearTags()
            ' 繰り返し行をテンプレートから次のページへ写す
            m_pageTop += m_repeatRows
            Dim lastCol As Integer = Math.Max(1, If(m_tplSheet.LastColumnUsed()?.ColumnNumber(), 1))
            Dim top As Integer = m_pageTop + m_repeatStart
            m_tplSheet.Range(m_repeatStart, 1, m_repeatStart + m_repeatRows - 1, lastCol).CopyTo(m_sheet.Cell(top, 1))
            For i As Integer = 0 To m_repeatRows - 1
                m_sheet.Row(top + i).Height = m_tplSheet.Row(m_repeatStart + i).Height
            Next
            m_sheet.PageSetup.AddHorizontalPageBreak(top - 1)
            IndexTags(top, top + m_repeatRows - 1)
        End Sub

        Friend Sub EndPage()
            If m_sheet Is Nothing Then Return
            ClearTags()
            m_sheet = Nothing
            m_tplSheet = Nothing
        End Sub

        ' ページの行 fromRow..toRow にあるタグを覚える
        Private Sub IndexTags(fromRow As Integer, toRow As Integer)
            m_tags.Clear()
            For Each c As IXLCell In m_sheet.Range(fromRow, 1, toRow, Math.Max(1, If(m_sheet.LastColumnUsed()?.ColumnNumber(), 1))).CellsUsed()
                If c.DataType = XLDataType.Text Then
                    Dim s As String = c.GetString()
                    If s.StartsWith("**") AndAlso Not m_tags.ContainsKey(s) Then m_tags.Add(s, c)
                End If
            Next
        End Sub

        ' 値の入らなかったタグは空白で印字する
        Private Sub ClearTags()
            For Each kv In m_tags
                If kv.Value.DataType = XLDataType.Text AndAlso kv.Value.GetString() = kv.Key Then
                    kv.Value.Clear(XLClearOptions.Contents)
                End If
            Next
            m_tags.Clear()
        End Sub

        Private Function UniqueSheetName(name As String) As String
            Dim baseName As String = If(name.Length > 31, name.Substring(0, 31), name)
            Dim result As String = baseName
            Dim n As Integer = 1
            While m_book.Worksheets.Contains(result)
                n += 1
                Dim suffix As String = " (" & n & ")"
                result = If(baseName.Length + suffix.Length > 31, baseName.Substring(0, 31 - suffix.Length), baseName) & suffix
            End While
            Return result
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                If m_book IsNot Nothing Then m_book.Dispose()
                If m_template IsNot Nothing Then m_template.Dispose()
                m_book = Nothing
                m_template = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
