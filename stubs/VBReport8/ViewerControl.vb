' Stand-in for VBReport8's preview viewer: shows each sheet of a document as a read-only grid of the cells'
' printed text, one tab a sheet.
Imports System.Windows.Forms
Imports ClosedXML.Excel
Imports AdvanceSoftware.VBReport8.Document

Namespace AdvanceSoftware.VBReport8.Viewer

    Public Class ViewerControl
        Inherits UserControl

        Private ReadOnly m_tabs As New TabControl With {.Dock = DockStyle.Fill}
        Private m_document As ReportDocument

        Public Sub New()
            Controls.Add(m_tabs)
        End Sub

        Public Property Document As ReportDocument
            Get
                Return m_document
            End Get
            Set(value As ReportDocument)
                m_document = value
                ShowDocument()
            End Set
        End Property

        Private Sub ShowDocument()
            m_tabs.TabPages.Clear()
            If m_document Is Nothing Then Return
            Using book As XLWorkbook = m_document.OpenWorkbook()
                For Each ws As IXLWorksheet In book.Worksheets
                    Dim page As New TabPage(ws.Name)
                    page.Controls.Add(MakeGrid(ws))
                    m_tabs.TabPages.Add(page)
                Next
            End Using
        End Sub

        ''' <summary>
        ''' Each sheet is shown as a plain grid of the cells' formatted text, with only bold and
        ''' right alignment (or numeric cells) carried over. Borders, merged cells, colours, page
        ''' breaks and page setup are not drawn, unlike VBReport8's viewer, which previews the
        ''' printed pages.
        ''' </summary>
        Private Shared Function MakeGrid(ws As IXLWorksheet) As DataGridView
            Dim grid As New DataGridView With {
                .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                .RowHeadersVisible = False, .ColumnHeadersVisible = False, .BackgroundColor = Drawing.Color.White}
            Dim lastRow As Integer = If(ws.LastRowUsed()?.RowNumber(), 0)
            Dim lastCol As Integer = If(ws.LastColumnUsed()?.ColumnNumber(), 0)
            If lastRow = 0 OrElse lastCol = 0 Then Return grid
            For c As Integer = 1 To lastCol
                Dim col As New DataGridViewTextBoxColumn With {.SortMode = DataGridViewColumnSortMode.NotSortable}
                col.Width = Math.Max(16, CInt(ws.Column(c).Width * 7))
                grid.Columns.Add(col)
            Next
            For r As Integer = 1 To lastRow
                Dim values(lastCol - 1) As Object
                For c As Integer = 1 To lastCol
                    values(c - 1) = ws.Cell(r, c).GetFormattedString()
                Next
                Dim i As Integer = grid.Rows.Add(values)
                For c As Integer = 1 To lastCol
                    Dim st As IXLStyle = ws.Cell(r, c).Style
                    If st.Font.Bold Then grid.Rows(i).Cells(c - 1).Style.Font = New Drawing.Font(grid.Font, Drawing.FontStyle.Bold)
                    If st.Alignment.Horizontal = XLAlignmentHorizontalValues.Right OrElse ws.Cell(r, c).DataType = XLDataType.Number Then
                        grid.Rows(i).Cells(c - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    End If
                Next
            Next
            Return grid
        End Function

    End Class

End Namespace
