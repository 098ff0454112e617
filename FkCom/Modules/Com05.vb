Imports System.IO
Imports System.Text

''' <summary>ファイル・フォルダと ini ファイルの共通処理。</summary>
Public Module Com05

    ''' <summary>ini ファイルの文字コード (Windows の ini と同じく Shift_JIS、なければ UTF-8)。</summary>
    Private Function IniEncoding() As Encoding
        ' GetEncoding throws when the runtime cannot supply code page 932. UTF-8 without a
        ' byte-order mark is then used for both reading and writing, so the two still agree.
        Try
            Return Encoding.GetEncoding(932)
        Catch
            Return New UTF8Encoding(False)
        End Try
    End Function

    ''' <summary>
    ''' A missing file gives an empty list, so Com05_IniGet returns -1 and Com05_IniSet builds the
    ''' file from nothing. CRLF is folded to LF before splitting, so a file that ends with a newline
    ''' yields a final "" entry.
    ''' </summary>
    Private Function ReadIniLines(ByVal PI_Path As String) As List(Of String)
        If Not File.Exists(PI_Path) Then Return New List(Of String)
        Dim bytes() As Byte = File.ReadAllBytes(PI_Path)
        Dim text As String
        ' A leading three-byte UTF-8 mark switches decoding to UTF-8 and is dropped. Com05_IniSet
        ' writes only through IniEncoding, so such a file is written back without the mark.
        If bytes.Length >= 3 AndAlso bytes(0) = &HEF AndAlso bytes(1) = &HBB AndAlso bytes(2) = &HBF Then
            text = New UTF8Encoding(False).GetString(bytes, 3, bytes.Length - 3)
        Else
            text = IniEncoding().GetString(bytes)
        End If
        Return New List(Of String)(text.Replace(vbCrLf, vbLf).Split(ChrW(10)))
    End Function

    ''' <summary>ini の値を読む。0: 読めた。-1: キーがない (PO_Val は "")。</summary>
    Public Function Com05_IniGet(ByVal PI_Path As String, ByVal PI_Section As String, ByVal PI_Key As String, ByRef PO_Val As String) As Integer
        ' PO_Val is cleared first, so a missing key, a missing file and a swallowed exception all
        ' leave it as "".
        PO_Val = ""
        Try
            Dim inSec As Boolean = False
            For Each raw As String In ReadIniLines(PI_Path)
                Dim line As String = raw.Trim
                ' Each header line sets or clears inSec, and names compare case-insensitively
                ' after trimming. If the section appears twice, keys in both blocks are searched
                ' and the first match wins.
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    inSec = String.Equals(line.Substring(1, line.Length - 2).Trim, PI_Section, StringComparison.OrdinalIgnoreCase)
                ElseIf inSec AndAlso Not line.StartsWith(";") Then
                    Dim eq As Integer = line.IndexOf("="c)
                    ' eq > 0 skips lines with no "=" and lines that begin with "=". Keys also
                    ' compare case-insensitively after trimming.
                    If eq > 0 AndAlso String.Equals(line.Substring(0, eq).Trim, PI_Key, StringComparison.OrdinalIgnoreCase) Then
                        PO_Val = line.Substring(eq + 1).Trim
                        ' Only one pair of enclosing double quotes is removed: a stored value
                        ' "C:\a b" in quotes returns C:\a b, and a lone quote character is kept.
                        If PO_Val.Length >= 2 AndAlso PO_Val.StartsWith("""") AndAlso PO_Val.EndsWith("""") Then PO_Val = PO_Val.Substring(1, PO_Val.Length - 2)
                        Return 0
                    End If
                End If
            Next
        Catch
        End Try
        Return -1
    End Function

    ''' <summary>ini に値を書く (セクション・キーがなければ足す)。0: 書けた。-1: 失敗。</summary>
    Public Function Com05_IniSet(ByVal PI_Path As String, ByVal PI_Section As String, ByVal PI_Key As String, ByVal PI_Val As String) As Integer
        Try
            Dim lines As List(Of String) = ReadIniLines(PI_Path)
            ' The trailing "" left by ReadIniLines is dropped, because the join below appends its
            ' own final CRLF. Without this, each write would add a blank line.
            If lines.Count > 0 AndAlso lines(lines.Count - 1) = "" Then lines.RemoveAt(lines.Count - 1)
            ' secEnd starts at lines.Count, so a matched section with no later header runs to the
            ' end of the file.
            Dim secStart As Integer = -1, secEnd As Integer = lines.Count
            For i As Integer = 0 To lines.Count - 1
                Dim line As String = lines(i).Trim
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    ' The scan stops at the first header after the matched one, so a second block
                    ' with the same section name is never searched or changed.
                    If secStart >= 0 Then
                        secEnd = i
                        Exit For
                    End If
                    If String.Equals(line.Substring(1, line.Length - 2).Trim, PI_Section, StringComparison.OrdinalIgnoreCase) Then secStart = i
                End If
            Next
            Dim newLine As String = PI_Key & "=" & PI_Val
            If secStart < 0 Then
                lines.Add("[" & PI_Section & "]")
                lines.Add(newLine)
            Else
                Dim done As Boolean = False
                For i As Integer = secStart + 1 To secEnd - 1
                    Dim eq As Integer = lines(i).IndexOf("="c)
                    ' An existing key is replaced by the whole line "Key=Val", so any original
                    ' spacing or quotes around the value are lost. Unlike Com05_IniGet, lines
                    ' beginning with ";" are not skipped here.
                    If eq > 0 AndAlso String.Equals(lines(i).Substring(0, eq).Trim, PI_Key, StringComparison.OrdinalIgnoreCase) Then
                        lines(i) = newLine
                        done = True
                        Exit For
                    End If
                Next
                If Not done Then
                    Dim at As Integer = secEnd
                    ' A new key goes before the blank lines that close the section, keeping the
                    ' separator before the next header. Example: [A], x=1, "", [B] gives secEnd 3
                    ' and at 2, so the result is [A], x=1, k=v, "", [B].
                    While at > secStart + 1 AndAlso lines(at - 1).Trim = ""
                        at -= 1
                    End While
                    lines.Insert(at, newLine)
                End If
            End If
            Dim dir As String = Path.GetDirectoryName(PI_Path)
            ' GetDirectoryName returns "" for a bare file name; in that case no folder is created
            ' and the file is written relative to the current directory.
            If dir <> "" AndAlso Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
            File.WriteAllText(PI_Path, String.Join(vbCrLf, lines) & vbCrLf, IniEncoding())
            Return 0
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>フォルダとファイル名をつなぐ。0: 正常。</summary>
    Public Function Com05_PathBuild(ByVal PI_Dir As String, ByVal PI_File As String, ByRef PO_FullPath As String) As Integer
        ' Separators are trimmed on both sides so exactly one joins the parts: "C:\a\" and
        ' "\b.ini" become "C:\a\b.ini" on Windows. Nothing is treated as "", and an empty folder
        ' returns the file part alone.
        Dim d As String = If(PI_Dir, "").TrimEnd("\"c, "/"c)
        Dim f As String = If(PI_File, "").TrimStart("\"c, "/"c)
        If d = "" Then
            PO_FullPath = f
        Else
            PO_FullPath = d & Path.DirectorySeparatorChar & f
        End If
        Return 0
    End Function

    ''' <summary>フルパスをフォルダとファイル名に分ける。</summary>
    Public Function Com05_PathSeparate(ByVal PI_FullPath As String, ByRef PO_Dir As String, ByRef PO_File As String) As Integer
        Dim p As String = If(PI_FullPath, "")
        ' Both "\" and "/" count as separators, and whichever comes last splits the path.
        ' "C:\a/b.txt" gives "C:\a" and "b.txt"; a path with no separator gives folder "" and the
        ' whole string as the file.
        Dim i As Integer = Math.Max(p.LastIndexOf("\"c), p.LastIndexOf("/"c))
        If i < 0 Then
            PO_Dir = ""
            PO_File = p
        Else
            PO_Dir = p.Substring(0, i)
            PO_File = p.Substring(i + 1)
        End If
        Return 0
    End Function

    ''' <summary>ファイルがあれば 0、なければ -1 (PI_MsgDsp なら知らせる)。</summary>
    Public Function Com05_CheckFileExist(ByVal PI_Path As String, Optional ByVal PI_MsgDsp As Boolean = False) As Integer
        ' A null or empty path returns -1 without touching the disk. The warning box appears only
        ' when PI_MsgDsp is True.
        If Not String.IsNullOrEmpty(PI_Path) AndAlso File.Exists(PI_Path) Then Return 0
        If PI_MsgDsp Then MessageBox.Show("ファイルがありません。" & vbCrLf & PI_Path, "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return -1
    End Function

End Module
