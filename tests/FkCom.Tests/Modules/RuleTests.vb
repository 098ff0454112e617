Imports NUnit.Framework

''' <summary>The rules the slips rest on that need no database: rounding and tax, closing and due dates, date and code checks.</summary>
<TestFixture>
Public Class RuleTests

    <Test>
    Public Sub Round_EachKindAndSign()
        ' The fourth argument is True in these four checks, so they cover positive amounts only.
        ' Down drops the fraction and Up raises any nonzero fraction (1234.01 to 1235). UpDown
        ' rounds a half upward, and the second argument is the number of decimal places kept, so
        ' 1.2349 at three places becomes 1.235.
        Assert.That(COM07_RoundDecimal(1234.5D, 0, Com07_RoundKbn.Down, True), [Is].EqualTo(1234D))
        Assert.That(COM07_RoundDecimal(1234.01D, 0, Com07_RoundKbn.Up, True), [Is].EqualTo(1235D))
        Assert.That(COM07_RoundDecimal(1234.5D, 0, Com07_RoundKbn.UpDown, True), [Is].EqualTo(1235D))
        Assert.That(COM07_RoundDecimal(1.2349D, 3, Com07_RoundKbn.UpDown, False), [Is].EqualTo(1.235D))
        ' A negative amount rounds by its size (a return of -1.5 cut down is -1), a cost on the number line (-2).
        Assert.That(COM07_RoundDecimal(-1.5D, 0, Com07_RoundKbn.Down, True), [Is].EqualTo(-1D))
        Assert.That(COM07_RoundDecimal(-1.5D, 0, Com07_RoundKbn.Down, False), [Is].EqualTo(-2D))
        ' The amount fraction setting is cast straight to the rounding kind.
        Assert.That(COM07_RoundDecimal(10.5D, 0, CType(genmKngHsuFl.Sisyagonyu, Com07_RoundKbn), True), [Is].EqualTo(11D))
    End Sub

    <Test>
    Public Sub Tax_OutsideAndInside()
        Dim off As Decimal, zei As Decimal
        ' With Soto the amount is already before tax, so it comes back unchanged as the pre-tax
        ' value. 1005 at 10% gives 100.5 in tax, and Down cuts that to 100.
        COM07_CalcZeiOff(1005D, 10D, Com07_Zeikbn.Soto, Com07_RoundKbn.Down, off, zei)
        Assert.That({off, zei}, [Is].EqualTo({1005D, 100D}))
        ' With Uti the tax is taken out of the amount, 1100 × 10 / 110 = 100 exactly, which leaves
        ' 1000 before tax.
        COM07_CalcZeiOff(1100D, 10D, Com07_Zeikbn.Uti, Com07_RoundKbn.Down, off, zei)
        Assert.That({off, zei}, [Is].EqualTo({1000D, 100D}))
        ' 1000 with 8% inside: 74.07... cut down to 74, so 926 before tax.
        COM07_CalcZeiOff(1000D, 8D, Com07_Zeikbn.Uti, Com07_RoundKbn.Down, off, zei)
        Assert.That({off, zei}, [Is].EqualTo({926D, 74D}))
        ' Com07.TaxKind.Uti is cast to Com07_Zeikbn and must give the same inside-tax result.
        ' Rounding Up turns the 74.07... tax into 75.
        COM07_CalcZeiOff(1000D, 8D, CType(Com07.TaxKind.Uti, Com07_Zeikbn), Com07_RoundKbn.Up, off, zei)
        Assert.That(zei, [Is].EqualTo(75D))
    End Sub

    ''' <summary>
    ''' Each given day string fills SIME_YMD from index 1 onward, with a matching KAISYU_CD ("K1",
    ''' "K2", ...) and KAISYU_NM. Index 0 gets only KAISYU_CD "K0", the code the each-sale case
    ''' hands back. The arrays are filled only after Initialize.
    ''' </summary>
    Private Function Args(ByVal PI_Type As genmSimeType, ParamArray PI_Days() As String) As gtypSimeYmdChkArgs
        Dim a As New gtypSimeYmdChkArgs
        a.Initialize()
        a.SIME_TYPE = PI_Type
        For i As Integer = 0 To PI_Days.Length - 1
            a.SIME_YMD(i + 1) = PI_Days(i)
            a.KAISYU_CD(i + 1) = "K" & (i + 1)
            a.KAISYU_NM(i + 1) = "回収" & (i + 1)
        Next
        a.KAISYU_CD(0) = "K0"
        Return a
    End Function

    <Test>
    Public Sub ClosingDate_MonthlyWeeklyAndEachSale()
        ' With days 10, 20 and 99, the first closing day on or after the slip date is chosen, so
        ' 15 January closes on the 20th. A return of 0 means success.
        Dim a = Args(genmSimeType.Tuki, "10", "20", "99")
        Dim s As String = ""
        Assert.That(FK01_CalcSimeYmd("20240115", a.SIME_TYPE, a.SIME_YMD, a.KET_MD, s), [Is].EqualTo(0))
        Assert.That(s, [Is].EqualTo("20240120"))
        ' Day 99 resolves to the month's end, the 29th in leap-year February 2024, and the slashes
        ' of the input are kept in the result.
        FK01_CalcSimeYmd("2024/02/21", a.SIME_TYPE, a.SIME_YMD, a.KET_MD, s)
        Assert.That(s, [Is].EqualTo("2024/02/29"), "99 is the month's end, in the input's own form")
        FK01_CalcSimeYmd("20240120", a.SIME_TYPE, a.SIME_YMD, a.KET_MD, s)
        Assert.That(s, [Is].EqualTo("20240120"), "a closing day closes its own sales")
        a = Args(genmSimeType.Tuki, "25")
        ' 26 December is past the only closing day, 25, so the result moves into the next month
        ' and also the next year.
        FK01_CalcSimeYmd("20241226", a.SIME_TYPE, a.SIME_YMD, a.KET_MD, s)
        Assert.That(s, [Is].EqualTo("20250125"), "past the last closing day: next month's first")
        ' Weekly on Friday (5): Wednesday 2024/01/17 closes on Friday 01/19.
        a = Args(genmSimeType.Syu, "5")
        FK01_CalcSimeYmd("20240117", a.SIME_TYPE, a.SIME_YMD, a.KET_MD, s)
        Assert.That(s, [Is].EqualTo("20240119"))
        ' Tudo is built with no closing days, and the slip date itself comes back.
        a = Args(genmSimeType.Tudo)
        FK01_CalcSimeYmd("20240117", a.SIME_TYPE, a.SIME_YMD, a.KET_MD, s)
        Assert.That(s, [Is].EqualTo("20240117"))
        ' A settlement day (03/15) between the slip and the month's closing closes first.
        a = Args(genmSimeType.Tuki, "99")
        ' KET_MD holds month and day as MMDD. With only day 99, 10 March would close on 31 March,
        ' but 15 March comes earlier and is returned.
        a.KET_MD(0) = "0315"
        FK01_CalcSimeYmd("20240310", a.SIME_TYPE, a.SIME_YMD, a.KET_MD, s)
        Assert.That(s, [Is].EqualTo("20240315"))
        ' 31 February is not a real date, so a nonzero return is expected instead of a date rolled
        ' over into March.
        Assert.That(FK01_CalcSimeYmd("20240231", a.SIME_TYPE, a.SIME_YMD, a.KET_MD, s), [Is].Not.EqualTo(0))
        ' Here SIME_YMD holds no days and KET_MD is Nothing. The call must return nonzero without
        ' throwing.
        Assert.That(FK01_CalcSimeYmd("20240110", genmSimeType.Tuki, Args(genmSimeType.Tuki).SIME_YMD, Nothing, s), [Is].Not.EqualTo(0), "no closing day")
    End Sub

    <Test>
    Public Sub ClosingDate_CheckGivesItsCollection()
        ' FK01_CheckSimeYmd checks that a date is itself a closing date. It hands back the
        ' collection code and name of the matching entry through cd and nm.
        Dim a = Args(genmSimeType.Tuki, "10", "99")
        Dim cd As String = "", nm As String = "", msg As String = ""
        ' 29 February 2024 matches day 99, the month's end, which is the second entry, so K2 and
        ' 回収2 come back.
        Assert.That(FK01_CheckSimeYmd("20240229", a, cd, nm, msg), [Is].EqualTo(0))
        Assert.That(cd & nm, [Is].EqualTo("K2回収2"))
        ' 28 February matches neither 10 nor the month's end. It gets -100, a message, and the
        ' same code stored in a.Stat.
        Assert.That(FK01_CheckSimeYmd("20240228", a, cd, nm, msg), [Is].EqualTo(-100))
        Assert.That(msg, [Is].Not.Empty)
        Assert.That(a.Stat, [Is].EqualTo(-100))
        ' Adding 0228 to KET_MD(1) makes the same date pass. The code then comes from
        ' KET_KAISYU_CD rather than KAISYU_CD.
        a.KET_MD(1) = "0228" : a.KET_KAISYU_CD(1) = "T1"
        Assert.That(FK01_CheckSimeYmd("20240228", a, cd, nm, msg), [Is].EqualTo(0))
        Assert.That(cd, [Is].EqualTo("T1"))
        ' For each-sale closing the date passes as it is, and index 0's code K0 is given.
        a = Args(genmSimeType.Tudo)
        Assert.That(FK01_CheckSimeYmd("20240228", a, cd, nm, msg), [Is].EqualTo(0))
        Assert.That(cd, [Is].EqualTo("K0"))
    End Sub

    <Test>
    Public Sub DueDate_MonthsOnAndMonthEnd()
        Dim y As String = ""
        ' FK01_CalcYoteiYmd takes a base date, a count of months to add and a day. Day 99 is the
        ' month's end, so 31 January plus one month gives 29 February.
        Assert.That(FK01_CalcYoteiYmd("20240131", 1, 99, y), [Is].EqualTo(0))
        Assert.That(y, [Is].EqualTo("20240229"))
        ' 20 November plus two months crosses into the next year's January, where day 31 exists.
        FK01_CalcYoteiYmd("20241120", 2, 31, y)
        Assert.That(y, [Is].EqualTo("20250131"))
        FK01_CalcYoteiYmd("20240420", 1, 31, y)
        Assert.That(y, [Is].EqualTo("20240531"))
        ' Day 30 does not exist in February 2024, so the due day is held to the 29th.
        FK01_CalcYoteiYmd("20240131", 1, 30, y)
        Assert.That(y, [Is].EqualTo("20240229"), "a day past the month's end is its end")
        Assert.That(FK01_CalcYoteiYmd("", 1, 10, y), [Is].Not.EqualTo(0))
    End Sub

    <Test>
    Public Sub SettlementAndMonthClosing_FromFiscalYearEnd()
        ' gunyKESSAN_MD is a shared MMDD value read by both FK01_CalcKessanYmd and
        ' FK01_CalcMonSimYmd, so each check depends on the value set just before it.
        gunyKESSAN_MD = "0331"
        Dim k As String = ""
        ' 1 April 2024 is past 31 March 2024, so the next 0331 falls in 2025.
        Assert.That(FK01_CalcKessanYmd("20240401", k), [Is].EqualTo(0))
        Assert.That(k, [Is].EqualTo("20250331"))
        ' A date equal to the year end gives itself back, and here the result comes without the
        ' input's slashes.
        FK01_CalcKessanYmd("2025/03/31", k)
        Assert.That(k, [Is].EqualTo("20250331"))
        ' With the year end on the 31st, the month's closing is the month's end, which is 29
        ' February in 2024.
        FK01_CalcMonSimYmd("20240215", k)
        Assert.That(k, [Is].EqualTo("20240229"))
        gunyKESSAN_MD = "0920"
        ' With 0920 the month closes on the 20th. 21 September is past it, so the result is 20
        ' October.
        FK01_CalcMonSimYmd("20240921", k)
        Assert.That(k, [Is].EqualTo("20241020"))
        gunyKESSAN_MD = ""
        Assert.That(FK01_CalcKessanYmd("20240401", k), [Is].EqualTo(-100))
    End Sub

    <Test>
    Public Sub Dates_CheckAndMonthEndForm()
        ' Com06_CheckYmd takes eight digits with or without slashes and returns 0 for a real date
        ' and -1 otherwise. 2023 is no leap year, so its 29 February fails.
        Assert.That(Com06_CheckYmd("20240229"), [Is].EqualTo(0))
        Assert.That(Com06_CheckYmd("2024/02/29"), [Is].EqualTo(0))
        Assert.That(Com06_CheckYmd("20230229"), [Is].EqualTo(-1))
        ' Seven characters are rejected even though they could be read as 31 January.
        Assert.That(Com06_CheckYmd("2024131"), [Is].EqualTo(-1))
        Assert.That(Com06_CheckYmd("abcdefgh"), [Is].EqualTo(-1))
        Assert.That(Com06_CheckYmd("20240199"), [Is].EqualTo(-1), "99 is a closing-day form, not a date")
        ' Com06_DDto99 turns a month-end date into day 99 and drops the slashes, and leaves other
        ' days unchanged. Com06_99toDD and Com06_DayFmt turn 99 back into the real last day.
        Assert.That(Com06_DDto99("2024/02/29"), [Is].EqualTo("20240299"))
        Assert.That(Com06_DDto99("20240228"), [Is].EqualTo("20240228"))
        Assert.That(Com06_99toDD("20240299"), [Is].EqualTo("20240229"))
        Assert.That(Com06_DayFmt("20240299"), [Is].EqualTo("2024/02/29"))
        Assert.That(Com06_DayFmt(""), [Is].EqualTo(""))
        ' DOT_MD drops the year and joins month and day with a dot.
        Assert.That(ToYMDFormat("20240105", FORMAT_DATE_TYPE.SLASH_YMD), [Is].EqualTo("2024/01/05"))
        Assert.That(ToYMDFormat("20240105", FORMAT_DATE_TYPE.DOT_MD), [Is].EqualTo("01.05"))
        ' With ALL the time is parsed too, while YMD reads an eight-digit date only.
        Assert.That(Com06_ToDate("2024/01/05 13:04:05", DATESTR_TYPE.ALL), [Is].EqualTo(New Date(2024, 1, 5, 13, 4, 5)))
        Assert.That(Com06_ToDate("20240105", DATESTR_TYPE.YMD), [Is].EqualTo(New Date(2024, 1, 5)))
    End Sub

    <Test>
    Public Sub Codes_CodeAndBankCharacters()
        ' Letters, digits and the symbols - . $ % \ , + pass, while a space or full-width
        ' characters fail.
        Assert.That(Com06_IsCdVal("AB-12.3$%\,+"), [Is].True)
        Assert.That(Com06_IsCdVal("AB 1"), [Is].False)
        Assert.That(Com06_IsCdVal("コード"), [Is].False)
        ' Half-width katakana with voicing marks, upper-case letters, digits, space, ")" and "-"
        ' pass. Lower-case letters, full-width katakana and small half-width kana such as ｮ fail.
        Assert.That(Com06_IsZenginString("ｶ)ｻﾝﾌﾟﾙ ABC-1"), [Is].True)
        Assert.That(Com06_IsZenginString("ｶﾌﾞｼｷｶﾞｲｼﾔ"), [Is].True)
        Assert.That(Com06_IsZenginString("ｼｮｳｼﾞ"), [Is].False, "small kana are not bank characters")
        Assert.That(Com06_IsZenginString("abc"), [Is].False)
        Assert.That(Com06_IsZenginString("カナ"), [Is].False)
    End Sub

    <Test>
    Public Sub StrCut_ByShiftJisBytes()
        ' Length is counted in Shift_JIS bytes, with two for each full-width character. Five bytes
        ' hold two hiragana (4), because a third would need 6.
        Assert.That(Com06_StrCut("あいうえお", 5, "L", False), [Is].EqualTo("あい"), "a double-byte character is never split")
        ' A, B, ｱ and ｲ are one byte each, making 4, and あ would need two more bytes.
        Assert.That(Com06_StrCut("ABｱｲあ", 4, "L", False), [Is].EqualTo("ABｱｲ"))
        ' With True the result is padded with spaces up to the byte length, and "R" keeps the
        ' right end instead.
        Assert.That(Com06_StrCut("AB", 4, "L", True), [Is].EqualTo("AB  "))
        Assert.That(Com06_StrCut("12345", 2, "R", False), [Is].EqualTo("45"))
    End Sub

    <Test>
    Public Sub Kengen_BitsAndOwnScreen()
        ' gintKyokaKbn is the shared set of granted right bits, here use and view. An argument of
        ' -1 tests those bits, while any other argument is tested as the bits themselves.
        gintKyokaKbn = KENGEN_USE Or KENGEN_SYOKAI
        Assert.That(FK01_Kengen_CanUse(-1), [Is].True)
        Assert.That(FK01_Kengen_CanSyokai(-1), [Is].True)
        ' Add is not among the granted bits. KENGEN_EDIT alone fails for lack of the use bit,
        ' KENGEN_ALL passes, and 0 grants nothing.
        Assert.That(FK01_Kengen_CanAdd(-1), [Is].False)
        Assert.That(FK01_Kengen_CanEdit(KENGEN_EDIT), [Is].False, "no right without the right to use")
        Assert.That(FK01_Kengen_CanDelete(KENGEN_ALL), [Is].True)
        Assert.That(FK01_Kengen_CanExecute(0), [Is].False)
    End Sub

    <Test>
    Public Sub CommandLine_WordsAndExtras()
        Dim msg As String = ""
        ' The first four words go to shared globals. Any further words go into gstrAddParam from
        ' index 1, with index 0 left empty, so seven words make four elements.
        Assert.That(FK01_SetCommandLine({"0001", "0002", "PC01", "端末1", "1234", "即時修正", "99"}, msg), [Is].EqualTo(0))
        Assert.That({gstrKaiCd, gstrInpMan, gstrTanmatu, gstrTanmatuName}, [Is].EqualTo({"0001", "0002", "PC01", "端末1"}))
        Assert.That(gstrAddParam, [Is].EqualTo({"", "1234", "即時修正", "99"}))
        ' With exactly four words, gstrAddParam keeps just its empty slot.
        FK01_SetCommandLine({"0001", "0002", "PC01", "端末1"}, msg)
        Assert.That(gstrAddParam.Length, [Is].EqualTo(1))
        ' One word is too few, so the call returns nonzero and fills msg.
        Assert.That(FK01_SetCommandLine({"0001"}, msg), [Is].Not.EqualTo(0))
        Assert.That(msg, [Is].Not.Empty)
    End Sub

    <Test>
    Public Sub Ini_SetKeepsOtherKeysAndFolders()
        ' A unique temp folder keeps runs apart. Finally removes it and clears gstrPgID even when
        ' an assertion fails.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "fk01ini_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Try
            Dim ini As String = IO.Path.Combine(dir, C_INI_FILE_NM)
            IO.File.WriteAllText(ini, "[DIR]" & vbCrLf & "XLS=Design" & vbCrLf & "[DB]" & vbCrLf & "UDL=x.udl" & vbCrLf)
            ' Com05_IniSet adds a key to an existing section and also creates a whole new section,
            ' and the other keys stay readable. A missing key gives -1.
            Assert.That(Com05_IniSet(ini, "DIR", "IMG", "/abs/img"), [Is].EqualTo(0))
            Assert.That(Com05_IniSet(ini, "DATE_TIME", "OFF_DATE", "2024/1/2"), [Is].EqualTo(0))
            Dim v As String = ""
            Assert.That(Com05_IniGet(ini, "DATE_TIME", "OFF_DATE", v), [Is].EqualTo(0))
            Assert.That(v, [Is].EqualTo("2024/1/2"))
            Assert.That(Com05_IniGet(ini, "DIR", "NONE", v), [Is].EqualTo(-1))
            Dim msg As String = ""
            gstrPgID = "D11"
            ' FK01_SetDirectories reads the ini in the given folder. It joins the relative XLS and
            ' UDL values to that folder and uses a rooted value such as /abs/img as it stands. The
            ' program ini name is built from FkHb_ and gstrPgID.
            FK01_SetDirectories(dir & IO.Path.DirectorySeparatorChar, msg)
            Assert.That(gstrXlsDirNm, [Is].EqualTo(IO.Path.Combine(dir, "Design")))
            Assert.That(gstrImgDirNm, [Is].EqualTo("/abs/img"))
            Assert.That(gstrUdlFullPath, [Is].EqualTo(IO.Path.Combine(dir, "x.udl")))
            Assert.That(gstrMyPgIniFullPath, [Is].EqualTo(IO.Path.Combine(dir, "FkHb_D11.ini")))
        Finally
            gstrPgID = ""
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

End Class
