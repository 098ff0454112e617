' Stand-in for VBReport8's CellReport.Page: a page is a copy of a template sheet; with Repeat, Next stacks the
' repeated rows of the template below the current page in the same sheet, without it Next copies the sheet again.
Namespace AdvanceSoftware.VBReport8

    Public Class PageControl

        Private ReadOnly m_owner As CellReport

        Friend Sub New(owner As CellReport)
            m_owner = owner
        End Sub

        ''' <summary>テンプレートのシート sheetName を写して新しいページを始める</summary>
        Public Sub Start(sheetName As String, pageName As String)
            m_owner.StartPage(sheetName)
        End Sub

        ''' <summary>ページは startRow 行目から rows 行（Next で繰り返す範囲）</summary>
        Public Sub Repeat(startRow As Integer, rows As Integer)
            m_owner.RepeatPage(startRow, rows)
        End Sub

        ''' <summary>次のページ</summary>
        Public Sub [Next](Optional copy As Boolean = True)
            m_owner.NextPage()
        End Sub

        ''' <summary>ページを閉じる（何度呼んでもよい）</summary>
        Public Sub [End]()
            m_owner.EndPage()
        End Sub

    End Class

End Namespace
