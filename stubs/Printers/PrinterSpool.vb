' Stand-in for the Windows printers that Mono lacks: the installed printers and their output folders come from
' Printers.ini beside the programs; the default printer is kept for the process; printing a document copies the
' file into its printer's folder.
Imports System.IO

Namespace Printers

    Public NotInheritable Class PrinterSpool

        Private Shared s_printers As List(Of KeyValuePair(Of String, String))
        Private Shared s_default As String

        Private Sub New()
        End Sub

        ''' <summary>設定ファイル（既定は exe のフォルダの Printers.ini）</summary>
        Public Shared Property SettingFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Printers.ini")

        Public Shared ReadOnly Property InstalledPrinters As String()
            Get
                Return Printers().ConvertAll(Function(p) p.Key).ToArray()
            End Get
        End Property

        ''' <summary>既定のプリンタ（無ければ ""）</summary>
        Public Shared ReadOnly Property DefaultPrinter As String
            Get
                Dim list = Printers()
                If s_default Is Nothing Then s_default = If(list.Count > 0, list(0).Key, "")
                Return s_default
            End Get
        End Property

        ''' <summary>既定のプリンタを変える。無いプリンタなら False</summary>
        Public Shared Function SetDefaultPrinter(name As String) As Boolean
            If Not Printers().Exists(Function(p) p.Key = name) Then Return False
            s_default = name
            Return True
        End Function

        ''' <summary>file を printerName（"" なら既定）で印刷する。書いたファイルのパスを返す</summary>
        Public Shared Function Print(printerName As String, title As String, file As String) As String
            If printerName = "" Then printerName = DefaultPrinter
            Dim p = Printers().Find(Function(x) x.Key = printerName)
            If p.Key Is Nothing Then Throw New InvalidOperationException("プリンタ「" & printerName & "」がありません")
            Dim dir As String = p.Value
            If Not Path.IsPathRooted(dir) Then dir = Path.Combine(Path.GetDirectoryName(SettingFile), dir)
            Directory.CreateDirectory(dir)
            Dim dest As String = Path.Combine(dir, title & "_" & Now.ToString("yyyyMMdd_HHmmss_fff") & Path.GetExtension(file))
            System.IO.File.Copy(file, dest, True)
            Return dest
        End Function

        ''' <summary>設定を読み直す</summary>
        Public Shared Sub Reload()
            s_printers = Nothing
            s_default = Nothing
        End Sub

        Private Shared Function Printers() As List(Of KeyValuePair(Of String, String))
            If s_printers IsNot Nothing Then Return s_printers
            Dim list As New List(Of KeyValuePair(Of String, String))
            If File.Exists(SettingFile) Then
                Dim section As String = ""
                For Each line As String In File.ReadAllLines(SettingFile)
                    Dim s As String = line.Trim()
                    If s = "" OrElse s.StartsWith(";") Then Continue For
                    If s.StartsWith("[") AndAlso s.EndsWith("]") Then
                        section = s.Substring(1, s.Length - 2).Trim()
                    ElseIf section.Equals("Printers", StringComparison.OrdinalIgnoreCase) AndAlso s.Contains("=") Then
                        Dim i As Integer = s.IndexOf("="c)
                        list.Add(New KeyValuePair(Of String, String)(s.Substring(0, i).Trim(), s.Substring(i + 1).Trim()))
                    End If
                Next
            End If
            s_printers = list
            Return list
        End Function

    End Class

End Namespace
