' Stand-in for the Excel host program (ProgId Excel.Application). Excel and VBA cannot run here: Workbooks.Open
' checks that the book exists, Run checks that the macro's book is open and returns without running anything.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Excel

    <ProgId("Excel.Application")>
    Public Class Application

        Public Sub New()
            Workbooks = New Workbooks()
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
        Public Property Visible As Boolean
        Public Property DisplayAlerts As Boolean = True

        ''' <summary>マクロ "'Book.xlsm'!Macro" または "Macro" を実行する（VBA は動かない）</summary>
        Public Function Run(macro As String, ParamArray args() As Object) As Object
            Dim bookName As String = ""
            Dim i As Integer = macro.LastIndexOf("!"c)
            If i >= 0 Then bookName = macro.Substring(0, i).Trim("'"c)
            If bookName <> "" AndAlso Workbooks.Find(bookName) Is Nothing Then
                Throw New COMException("マクロ '" & macro & "' を実行できません。ブックが開かれていません。")
            End If
            If bookName = "" AndAlso Workbooks.Count = 0 Then
                Throw New COMException("マクロ '" & macro & "' を実行できません。")
            End If
            ' Returns Nothing without running the macro or using args, unlike Excel, which runs
            ' the VBA macro and returns its value.
            Return Nothing
        End Function

        Public Sub Quit()
            Workbooks.Close()
        End Sub

    End Class

    Public Class Workbooks

        Private ReadOnly m_books As New List(Of Workbook)

        Public ReadOnly Property Count As Integer
            Get
                Return m_books.Count
            End Get
        End Property

        ''' <summary>
        ''' updateLinks and readOnly are ignored in this stub, unlike Excel, which opens the book
        ''' read-only when readOnly is True.
        ''' </summary>
        Public Function Open(fileName As String, Optional updateLinks As Object = Nothing, Optional [readOnly] As Object = Nothing) As Workbook
            If Not File.Exists(fileName) Then
                Throw New COMException("'" & fileName & "' が見つかりません。")
            End If
            Dim wb As New Workbook(Me, Path.GetFullPath(fileName))
            m_books.Add(wb)
            Return wb
        End Function

        Public Sub Close()
            m_books.Clear()
        End Sub

        Friend Function Find(name As String) As Workbook
            Return m_books.Find(Function(b) String.Equals(b.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Friend Sub Remove(wb As Workbook)
            m_books.Remove(wb)
        End Sub

    End Class

    Public Class Workbook

        Private ReadOnly m_owner As Workbooks

        Friend Sub New(owner As Workbooks, fullName As String)
            m_owner = owner
            Me.FullName = fullName
        End Sub

        Public ReadOnly Property FullName As String

        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(FullName)
            End Get
        End Property

        Public Sub Close(Optional saveChanges As Object = Nothing)
            m_owner.Remove(Me)
        End Sub

    End Class

End Namespace
