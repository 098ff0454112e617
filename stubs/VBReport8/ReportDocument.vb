' Stand-in for the finished document that VBReport8's CellReport.GetDocument hands to the viewer: the filled
' workbook as .xlsx bytes.
Imports System.IO
Imports ClosedXML.Excel

Namespace AdvanceSoftware.VBReport8.Document

    Public Class ReportDocument

        Private ReadOnly m_bytes As Byte()

        Public Sub New(name As String, xlsx As Byte())
            Me.Name = name
            m_bytes = xlsx
        End Sub

        Public ReadOnly Property Name As String

        ''' <summary>.xlsx として保存する</summary>
        Public Sub SaveAs(path As String)
            Dim dir As String = System.IO.Path.GetDirectoryName(path)
            If dir <> "" Then Directory.CreateDirectory(dir)
            File.WriteAllBytes(path, m_bytes)
        End Sub

        ''' <summary>中身のブック（呼んだ側で Dispose する）</summary>
        Public Function OpenWorkbook() As XLWorkbook
            Return New XLWorkbook(New MemoryStream(m_bytes, False))
        End Function

    End Class

End Namespace
