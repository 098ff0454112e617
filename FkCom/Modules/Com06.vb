Imports System.Globalization
Imports System.Text

''' <summary>文字列・日付の共通処理。</summary>
Public Module Com06

    ''' <summary>ToYMDFormat の書式</summary>
    Public Enum FORMAT_DATE_TYPE As Integer
        ''' <summary>yyyy/MM/dd</summary>
        SLASH_YMD = 0
        ''' <summary>yyyyMMdd</summary>
        YMD = 1
        ''' <summary>yyyy/MM</summary>
        SLASH_YM = 2
        ''' <summary>MM/dd</summary>
        SLASH_MD = 3
        ''' <summary>MM.dd</summary>
        DOT_MD = 4
    End Enum

    ''' <summary>Com06_ToDate に渡す文字列の形</summary>
    Public Enum DATESTR_TYPE As Integer
        ''' <summary>yyyyMMdd</summary>
        YMD = 0
        ''' <summary>yyyy/MM/dd</summary>
        SLASH_YMD = 1
        ''' <summary>日付と時刻 (yyyy/MM/dd HH:mm:ss など)</summary>
        ALL = 2
    End Enum

    ''' <summary>
    ''' The invariant culture keeps "/" and "," in the formats below from following the machine's
    ''' regional settings.
    ''' </summary>
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    ''' <summary>SQL の文字列リテラル用に ' を '' にする。PI_Quote なら '…' で囲む。</summary>
    Public Function Com06_ForSql(ByVal PI_Str As Object, Optional ByVal PI_Quote As Boolean = False) As String
        ' Nothing and DBNull become "", so the result is "" or, when quoted, ''.
        Dim s As String = If(PI_Str Is Nothing OrElse IsDBNull(PI_Str), "", CStr(PI_Str))
        ' Each quote is doubled: O'Neil becomes O''Neil, and with PI_Quote the result is
        ' 'O''Neil'.
        s = s.Replace("'", "''")
        If PI_Quote Then Return "'" & s & "'"
        Return s
    End Function

    ''' <summary>
    ''' If code page 932 is missing, byte counts come from UTF-8 instead, where a full-width
    ''' Japanese character counts as 3 bytes rather than 2.
    ''' </summary>
    Private Function Sjis() As Encoding
        Try
            Return Encoding.GetEncoding(932)
        Catch
            Return Encoding.UTF8
        End Try
    End Function

    ''' <summary>
    ''' バイト数 (Shift_JIS) で切る。PI_Pos "L": 左から、"R": 右から。全角文字の途中では切らない。
    ''' PI_Pad なら足りない分を空白で埋める。
    ''' </summary>
    Public Function Com06_StrCut(ByVal PI_Str As String, ByVal PI_Len As Integer, Optional ByVal PI_Pos As String = "L", Optional ByVal PI_Pad As Boolean = False) As String
        Dim s As String = If(PI_Str, "")
        Dim enc As Encoding = Sjis()
        ' A length of zero or less returns "" even when PI_Pad is set.
        If PI_Len <= 0 Then Return ""
        Dim res As String
        If UCase(PI_Pos) = "R" Then
            Dim sb As New StringBuilder
            Dim n As Integer = 0
            ' Characters are taken from the end until the next one would overflow, and the loop
            ' stops at that first misfit. Example with length 4: "abcあ" takes あ (2 bytes), c and
            ' b, giving "bcあ".
            For i As Integer = s.Length - 1 To 0 Step -1
                Dim b As Integer = enc.GetByteCount(s(i).ToString)
                If n + b > PI_Len Then Exit For
                sb.Insert(0, s(i))
                n += b
            Next
            res = sb.ToString
            ' Padding goes on the left for "R" and on the right for "L", so the kept text stays
            ' against its edge. Example: "abcあ" cut "L" to 4 with padding stops before あ (would be
            ' 5 bytes) and returns "abc ".
            If PI_Pad AndAlso n < PI_Len Then res = New String(" "c, PI_Len - n) & res
        Else
            Dim sb As New StringBuilder
            Dim n As Integer = 0
            For Each c As Char In s
                Dim b As Integer = enc.GetByteCount(c.ToString)
                If n + b > PI_Len Then Exit For
                sb.Append(c)
                n += b
            Next
            res = sb.ToString
            If PI_Pad AndAlso n < PI_Len Then res &= New String(" "c, PI_Len - n)
        End If
        Return res
    End Function

    ''' <summary>日付文字列 (yyyyMMdd / yyyy/MM/dd) を指定の書式にする。日付でなければそのまま返す。</summary>
    Public Function ToYMDFormat(ByVal PI_Ymd As String, Optional ByVal PI_Type As FORMAT_DATE_TYPE = FORMAT_DATE_TYPE.SLASH_YMD) As String
        Dim d As Date
        ' Text that is not a date comes back unchanged, and Nothing becomes "".
        If Not TryYmd(PI_Ymd, d) Then Return If(PI_Ymd, "")
        Select Case PI_Type
            Case FORMAT_DATE_TYPE.YMD : Return d.ToString("yyyyMMdd", Inv)
            Case FORMAT_DATE_TYPE.SLASH_YM : Return d.ToString("yyyy/MM", Inv)
            Case FORMAT_DATE_TYPE.SLASH_MD : Return d.ToString("MM/dd", Inv)
            Case FORMAT_DATE_TYPE.DOT_MD : Return d.ToString("MM.dd", Inv)
            ' Case Else covers SLASH_YMD and any undefined enum value.
            Case Else : Return d.ToString("yyyy/MM/dd", Inv)
        End Select
    End Function

    ''' <summary>日付 → 締日の形 yyyyMMdd (月末日は日を 99 にする)。日付でなければそのまま。</summary>
    Public Function Com06_DDto99(ByVal PI_Ymd As String) As String
        Dim d As Date
        If Not TryYmd(PI_Ymd, d) Then Return If(PI_Ymd, "")
        ' Example: 20240229 becomes 20240299, while 20240228 stays 20240228. Input that already
        ' uses day 99 is read as the month end by TryYmd, so it comes back as 99 again.
        If d.Day = Date.DaysInMonth(d.Year, d.Month) Then Return d.ToString("yyyyMM", Inv) & "99"
        Return d.ToString("yyyyMMdd", Inv)
    End Function

    ''' <summary>締日の形 (日 99 = 月末) → 実際の日付 yyyyMMdd。日付でなければそのまま。</summary>
    Public Function Com06_99toDD(ByVal PI_Ymd As Object) As String
        Dim s As String = If(PI_Ymd Is Nothing OrElse IsDBNull(PI_Ymd), "", CStr(PI_Ymd))
        Dim d As Date
        ' Example: "20240299" becomes "20240229". DBNull and Nothing become "", and that "" is
        ' returned as is.
        If Not TryYmd(s, d) Then Return s
        Return d.ToString("yyyyMMdd", Inv)
    End Function

    ''' <summary>表示用の日付 yyyy/MM/dd (日 99 は月末)。空や日付でないものは空。</summary>
    Public Function Com06_DayFmt(ByVal PI_Ymd As Object) As String
        ' Unlike Com06_99toDD, the input is trimmed and anything that is not a date gives ""
        ' rather than the input.
        Dim s As String = If(PI_Ymd Is Nothing OrElse IsDBNull(PI_Ymd), "", CStr(PI_Ymd)).Trim
        Dim d As Date
        If Not TryYmd(s, d) Then Return ""
        Return d.ToString("yyyy/MM/dd", Inv)
    End Function

    ''' <summary>日付文字列を Date にする。読めなければ Date.MinValue。</summary>
    Public Function Com06_ToDate(ByVal PI_Str As String, Optional ByVal PI_Type As DATESTR_TYPE = DATESTR_TYPE.ALL) As Date
        Dim s As String = If(PI_Str, "").Trim
        Dim d As Date
        Select Case PI_Type
            ' TryYmd accepts both the 8-digit and the slash form, so YMD and SLASH_YMD behave the
            ' same here.
            Case DATESTR_TYPE.YMD, DATESTR_TYPE.SLASH_YMD
                If TryYmd(s, d) Then Return d
            Case Else
                ' Exact date-time forms are tried first, then date-only through TryYmd, then a
                ' general invariant parse. Failure is signalled only by Date.MinValue, so callers
                ' must compare with it.
                Dim fmts() As String = {"yyyy/MM/dd HH:mm:ss.fff", "yyyy/MM/dd HH:mm:ss", "yyyy/MM/dd H:mm:ss", "yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss", "yyyyMMddHHmmss", "yyyy/MM/dd HH:mm"}
                If Date.TryParseExact(s, fmts, Inv, DateTimeStyles.None, d) Then Return d
                If TryYmd(s, d) Then Return d
                If Date.TryParse(s, Inv, DateTimeStyles.None, d) Then Return d
        End Select
        Return Date.MinValue
    End Function

    ''' <summary>正しい日付 (yyyyMMdd / yyyy/MM/dd) なら 0、そうでなければ -1。</summary>
    Public Function Com06_CheckYmd(ByVal PI_Ymd As String) As Integer
        Dim d As Date
        Dim s As String = If(PI_Ymd, "").Trim
        ' The slash form needs exactly three parts. Otherwise the text must be exactly 8
        ' characters, all digits.
        If s.Contains("/") Then
            If s.Split("/"c).Length <> 3 Then Return -1
        ElseIf s.Length <> 8 OrElse DigitsOf(s).Length <> 8 Then
            Return -1
        End If
        ' Day 99 is refused only in the 8-digit form. "2024/02/99" passes, because TryYmd reads
        ' day 99 as the month end.
        If DigitsOf(s).EndsWith("99") AndAlso Not s.Contains("/") Then Return -1
        Return If(TryYmd(s, d), 0, -1)
    End Function

    ''' <summary>コードに使える文字 (a～z、A～Z、0～9、+ - $ % \ , .) だけか。</summary>
    Public Function Com06_IsCdVal(ByVal PI_Str As String) As Boolean
        ' An empty or Nothing string passes, because there is no character to reject.
        For Each c As Char In If(PI_Str, "")
            If Not ((c >= "a"c AndAlso c <= "z"c) OrElse (c >= "A"c AndAlso c <= "Z"c) OrElse (c >= "0"c AndAlso c <= "9"c) OrElse "+-$%\,.".IndexOf(c) >= 0) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>全銀協の文字 (半角の数字、英大文字、カナ (小書き以外)、濁点・半濁点、空白と ( ) . - / \ , ｢ ｣) だけか。</summary>
    Public Function Com06_IsZenginString(ByVal PI_Str As String) As Boolean
        ' Empty input passes. Lower-case ASCII letters are not in the accepted set.
        For Each c As Char In If(PI_Str, "")
            Dim ok As Boolean = (c >= "0"c AndAlso c <= "9"c) OrElse (c >= "A"c AndAlso c <= "Z"c) OrElse
                                (c >= ChrW(&HFF71) AndAlso c <= ChrW(&HFF9F)) OrElse c = ChrW(&HFF66) OrElse
                                " ().-/\,".IndexOf(c) >= 0 OrElse c = ChrW(&HFF62) OrElse c = ChrW(&HFF63) OrElse c = ChrW(&HA5)
            If Not ok Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' 金額表示 (#,##0)。文字列で小数部があれば、その小数部 (桁と末尾の空白) はそのまま付ける: "1200.50" → "1,200.50"。
    ''' </summary>
    Public Function ToCurrency(ByVal PI_Val As Object) As String
        ' Non-numeric input and text that does not parse also give "0".
        If PI_Val Is Nothing OrElse IsDBNull(PI_Val) Then Return "0"
        If TypeOf PI_Val Is String Then
            Dim body As String = CStr(PI_Val).Trim
            ' pad keeps only the trailing whitespace. Example: "1200.50 " gives body "1200.50" and
            ' pad " ", so the result is "1,200.50 ".
            Dim pad As String = CStr(PI_Val).TrimStart.Substring(body.Length)
            Dim i As Integer = body.IndexOf("."c)
            Dim d As Decimal
            ' Only the integer part is parsed; the fraction text is appended unchecked and
            ' unrounded. The sign comes from the text because a parsed -0 loses it, so "-0.5"
            ' gives "-0.5".
            If Not Decimal.TryParse(If(i >= 0, body.Substring(0, i), body), NumberStyles.Number, Inv, d) Then Return "0"
            Return If(body.StartsWith("-"), "-", "") & Decimal.Truncate(Math.Abs(d)).ToString("#,##0", Inv) & If(i >= 0, body.Substring(i), "") & pad
        End If
        If Not IsNumeric(PI_Val) Then Return "0"
        ' Non-string numbers lose their fraction through the format's rounding, while the string
        ' branch above truncates and keeps the fraction text.
        Return CDec(PI_Val).ToString("#,##0", Inv)
    End Function

    ''' <summary>数値 PI_Val を小数 PI_Keta 桁に丸め、0 で埋める: ("12.5", 2) → "12.50"。数値でなければ "0"。</summary>
    Public Function ToEffectiveDigit_Zero(ByVal PI_Val As String, ByVal PI_Keta As Integer) As String
        Dim d As Decimal
        ' Unparseable text counts as 0, so ("abc", 2) gives "0.00". A negative digit count is
        ' treated as 0.
        If Not Decimal.TryParse(If(PI_Val, "").Trim, NumberStyles.Number, Inv, d) Then d = 0
        ' Midpoints round away from zero: ("2.345", 2) gives "2.35", and ("-2.345", 2) gives
        ' "-2.35".
        Return Math.Round(d, Math.Max(PI_Keta, 0), MidpointRounding.AwayFromZero).ToString("F" & Math.Max(PI_Keta, 0), Inv)
    End Function

    ''' <summary>ToEffectiveDigit_Zero の小数部の末尾の 0 を空白にする (桁はそろう): ("12.5", 2) → "12.5 "、("3", 2) → "3   "。</summary>
    Public Function ToEffectiveDigit(ByVal PI_Val As String, ByVal PI_Keta As Integer) As String
        Dim s As String = ToEffectiveDigit_Zero(PI_Val, PI_Keta)
        ' With no decimal places there are no fraction zeros to blank out.
        If PI_Keta <= 0 Then Return s
        Dim body As String = s.TrimEnd("0"c)
        If body.EndsWith(".") Then body = body.Substring(0, body.Length - 1)
        ' Padding back to the original length keeps columns aligned. Example: ("10", 2) gives
        ' "10.00", which trims to "10." then "10", then pads to "10   ". ("0", 2) trims down to ""
        ' and becomes four spaces.
        Return body.PadRight(s.Length)
    End Function

    ''' <summary>
    ''' Same result as ToCurrency, under the Com06_ naming.
    ''' </summary>
    Public Function Com06_ToCurrency(ByVal PI_Val As Object) As String
        Return ToCurrency(PI_Val)
    End Function

End Module
