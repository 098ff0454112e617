' Stand-in for VBReport8's CellReport.Report: starts a named report, opens its template file and ends it.
Namespace AdvanceSoftware.VBReport8

    Public Class ReportControl

        Private ReadOnly m_owner As CellReport

        Friend Sub New(owner As CellReport)
            m_owner = owner
        End Sub

        ''' <summary>帳票 name を始める（GetDocument の名前）</summary>
        Public Sub Start(name As String)
            m_owner.StartReport(name)
        End Sub

        ''' <summary>FileName のテンプレートを開いて出力を始める</summary>
        Public Sub File()
            m_owner.OpenFile()
        End Sub

        ''' <summary>帳票を仕上げる（何度呼んでもよい）</summary>
        Public Sub [End]()
            m_owner.EndReport()
        End Sub

    End Class

End Namespace
