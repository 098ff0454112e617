Imports AdvanceSoftware.VBReport8.Document
Imports AdvanceSoftware.VBReport8.Viewer

''' <summary>プレビュー画面の帳票の処理：文書の表示、印刷、Excel出力</summary>
Partial Public Class FRM_COM01_Preview

    Private m_Document As ReportDocument
    Private m_Viewer As ViewerControl
    Private WithEvents m_btnPrint As ToolStripButton
    Private WithEvents m_btnClose As ToolStripButton

    ''' <summary>表示・印刷・出力する帳票（CellReport.GetDocument の文書）</summary>
    Public Sub SetDocument(ByVal PI_Document As ReportDocument)
        m_Document = PI_Document
        ' The viewer, buttons and toolbar are built only on the first call. Later calls just swap
        ' the document, so SetDocument can be repeated without adding controls again.
        If m_Viewer Is Nothing Then
            m_Viewer = New ViewerControl() With {.Dock = DockStyle.Fill}
            pnlView.Controls.Add(m_Viewer)
            m_btnPrint = New ToolStripButton("印刷") With {.DisplayStyle = ToolStripItemDisplayStyle.Text}
            m_btnClose = New ToolStripButton("閉じる") With {.DisplayStyle = ToolStripItemDisplayStyle.Text}
            Dim bar As New ToolStrip() With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
            bar.Items.AddRange(New ToolStripItem() {m_btnPrint, m_btnClose})
            Me.Controls.Add(bar)
        End If
        m_Viewer.Document = PI_Document
    End Sub

    ''' <summary>画面を出さずにプリンタ（m_PrinterName、空なら既定）へ印刷する</summary>
    Public Sub PrintDirect()
        ' Printing saves the document to m_FilePath (with .xlsx added when it has no extension)
        ' and prints that saved file. m_FilePath must therefore be set before PrintDirect runs,
        ' and the file remains afterwards.
        Dim path As String = XlsxPath()
        m_Document.SaveAs(path)
        Global.Printers.PrinterSpool.Print(m_PrinterName, m_Title, path)
    End Sub

    ''' <summary>画面を出さずに Excel ファイル（m_FilePath）へ出力する</summary>
    Public Sub ExcelOutDirect()
        m_Document.SaveAs(XlsxPath())
    End Sub

    ' 拡張子の無いパスには .xlsx を付ける
    Private Function XlsxPath() As String
        ' Example: "C:\out\report" becomes "C:\out\report.xlsx". A path with any extension, even
        ' ".xls", is used unchanged.
        If System.IO.Path.GetExtension(m_FilePath) = "" Then Return m_FilePath & ".xlsx"
        Return m_FilePath
    End Function

    Private Sub m_btnPrint_Click(sender As Object, e As EventArgs) Handles m_btnPrint.Click
        ' The preview closes only when printing succeeds. On an exception the message is shown and
        ' the form stays open so the user can try again.
        Try
            PrintDirect()
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub m_btnClose_Click(sender As Object, e As EventArgs) Handles m_btnClose.Click
        Me.Close()
    End Sub

End Class
