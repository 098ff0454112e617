''' <summary>税率: 課税区分ごとの施行日と税率 (M01_KAZEI_BD) を読み、日付の税率を引く。</summary>
Public Module MDL_FK14

    ''' <summary>課税区分の施行日ごとの税率</summary>
    Public Structure gtypFK14Kazei
        Public KAZEI_CD As String
        Public SEKOU_YMD As String
        Public ZEIRIT As Decimal
    End Structure

    ''' <summary>gtypFK14Kazei と同じ中身 (TaxRateModule.TaxRate と書くファイル用)。</summary>
    Public Structure TaxRate
        Public KAZEI_CD As String
        Public SEKOU_YMD As String
        Public ZEIRIT As Decimal
    End Structure

    ''' <summary>
    ''' Both overloads of FK14_SetKazeiInfo share this reader. Rows come sorted by KAZEI and then
    ''' SEKOU_YMD, and null columns become "" or 0. Only a negative result from ExecuteAdapter is
    ''' treated as a failure; it returns -1 with a message.
    ''' </summary>
    Private Function ReadKazei(ByRef PO_Rows As List(Of gtypFK14Kazei), ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        PO_Rows = New List(Of gtypFK14Kazei)
        Dim ds As New DataSet
        Dim ret = gcnnMain.ExecuteAdapter("SELECT KAZEI, SEKOU_YMD, ZEIRIT FROM M01_KAZEI_BD WHERE KAISYA_CD = @P1 ORDER BY KAZEI, SEKOU_YMD", ds, "", gstrKaiCd)
        If ret < 0 Then
            PO_ErrMsg = "課税区分マスタの読み込みに失敗しました。"
            Return -1
        End If
        ' Any non-negative result other than Ok, such as no matching rows, leaves PO_Rows empty
        ' and still returns 0.
        If ret = Com01Def.Com01Err.Ok Then
            For Each r As DataRow In ds.Tables(0).Rows
                Dim k As New gtypFK14Kazei
                k.KAZEI_CD = CStr(NzDb(r("KAZEI"), "")).Trim
                k.SEKOU_YMD = CStr(NzDb(r("SEKOU_YMD"), "")).Trim
                k.ZEIRIT = CDec(NzDb(r("ZEIRIT"), 0))
                PO_Rows.Add(k)
            Next
        End If
        Return 0
    End Function

    ''' <summary>全課税区分の施行日別税率を読む。</summary>
    Public Function FK14_SetKazeiInfo(ByRef PO_Kazei() As gtypFK14Kazei, ByRef PO_ErrMsg As String) As Integer
        Dim rows As List(Of gtypFK14Kazei) = Nothing
        If ReadKazei(rows, PO_ErrMsg) < 0 Then Return -1
        PO_Kazei = rows.ToArray
        Return 0
    End Function

    Public Function FK14_SetKazeiInfo(ByRef PO_Kazei() As TaxRate, ByRef PO_ErrMsg As String) As Integer
        Dim rows As List(Of gtypFK14Kazei) = Nothing
        If ReadKazei(rows, PO_ErrMsg) < 0 Then Return -1
        ' Each row is copied field by field into a TaxRate, so callers of either overload get the
        ' same data.
        PO_Kazei = rows.ConvertAll(Function(k) New TaxRate With {.KAZEI_CD = k.KAZEI_CD, .SEKOU_YMD = k.SEKOU_YMD, .ZEIRIT = k.ZEIRIT}).ToArray
        Return 0
    End Function

    ''' <summary>課税区分の、日付 PI_Ymd に施行されている税率 (施行日が PI_Ymd 以前で最新のもの、なければ 0)。</summary>
    Public Function FK14_GetZeirit(ByRef PI_Kazei() As gtypFK14Kazei, ByVal PI_KazeiCd As String, ByVal PI_Ymd As String) As Integer
        If PI_Kazei Is Nothing Then Return 0
        ' The date and every SEKOU_YMD pass through DigitsOf and are then compared as strings. The
        ' comparison follows date order only when both have the same digit count, such as
        ' yyyyMMdd.
        Dim ymd As String = DigitsOf(PI_Ymd)
        Dim best As String = Nothing
        Dim rit As Decimal = 0D
        For Each k As gtypFK14Kazei In PI_Kazei
            If Trim(k.KAZEI_CD) = Trim(If(PI_KazeiCd, "")) Then
                Dim s As String = DigitsOf(k.SEKOU_YMD)
                ' This keeps the latest SEKOU_YMD that is not after the date, and on an equal date
                ' a later row wins. Example: with rows 20140401→8 and 20191001→10, the date
                ' 20200101 gives 10, 20190930 gives 8, and a date before 20140401 gives 0.
                If s <= ymd AndAlso (best Is Nothing OrElse s >= best) Then
                    best = s
                    rit = k.ZEIRIT
                End If
            End If
        Next
        ' CInt rounds to a whole number, with ties going to even, so a ZEIRIT of 8.5 is returned
        ' as 8.
        Return CInt(rit)
    End Function

    Public Function FK14_GetZeirit(ByRef PI_Kazei() As TaxRate, ByVal PI_KazeiCd As String, ByVal PI_Ymd As String) As Integer
        If PI_Kazei Is Nothing Then Return 0
        ' The rows are converted to gtypFK14Kazei and passed on, so both overloads use the one
        ' lookup above.
        Dim a() As gtypFK14Kazei = Array.ConvertAll(PI_Kazei, Function(k) New gtypFK14Kazei With {.KAZEI_CD = k.KAZEI_CD, .SEKOU_YMD = k.SEKOU_YMD, .ZEIRIT = k.ZEIRIT})
        Return FK14_GetZeirit(a, PI_KazeiCd, PI_Ymd)
    End Function

End Module
