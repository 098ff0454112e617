''' <summary>端数処理と消費税の計算。</summary>
Public Module Com07

    ''' <summary>端数処理 (値は金額・消費税端数区分と同じ: 0:切捨 1:切上 2:四捨五入)</summary>
    Public Enum Com07_RoundKbn As Integer
        ''' <summary>
        ''' Values match the fraction-handling codes in the masters. Any other integer passed
        ''' through the Integer overloads falls into the Case Else of COM07_RoundDecimal and is
        ''' floored.
        ''' </summary>
        Down = 0
        Up = 1
        UpDown = 2
    End Enum

    ''' <summary>金額の税の扱い (Soto: 税抜の金額、Uti: 税込の金額)</summary>
    Public Enum Com07_Zeikbn As Integer
        Soto = 0
        Uti = 1
    End Enum

    ''' <summary>
    ''' Same values as Com07_Zeikbn, so the overload below converts one to the other by value.
    ''' </summary>
    Public Enum TaxKind As Integer
        Soto = 0
        Uti = 1
    End Enum

    ''' <summary>
    ''' 小数 PI_Digits 桁に丸める。PI_Abs なら絶対値で丸めて符号を戻す (-1.5 の切捨は -1)、
    ''' そうでなければ数直線の向きで丸める (-1.5 の切捨は -2)。桁と区分の既定は 0 桁・四捨五入。
    ''' </summary>
    Public Function COM07_RoundDecimal(ByVal PI_Val As Decimal, Optional ByVal PI_Digits As Integer = 0, Optional ByVal PI_Kbn As Com07_RoundKbn = Com07_RoundKbn.UpDown, Optional ByVal PI_Abs As Boolean = True) As Decimal
        ' Example: 1234.5678 with 2 digits and UpDown gives scale 100, so 123456.78 rounds to
        ' 123457 and the result is 1234.57.
        Dim scale As Decimal = 1D
        For i As Integer = 1 To Math.Abs(PI_Digits)
            scale *= 10D
        Next
        ' A negative digit count rounds to tens, hundreds and so on: -2 gives scale 0.01, so
        ' 1234.5678 becomes 12.345678, floors to 12 and divides back to 1200.
        If PI_Digits < 0 Then scale = 1D / scale
        Dim v As Decimal = PI_Val * scale
        ' The sign is taken after scaling and before the absolute value. Zero keeps sign 0 and is
        ' never negated.
        Dim sign As Integer = Math.Sign(v)
        If PI_Abs Then v = Math.Abs(v)
        Select Case PI_Kbn
            Case Com07_RoundKbn.Up
                v = Math.Ceiling(v)
            Case Com07_RoundKbn.UpDown
                v = Math.Round(v, MidpointRounding.AwayFromZero)
            Case Else
                v = Math.Floor(v)
        End Select
        If PI_Abs AndAlso sign < 0 Then v = -v
        Return v / scale
    End Function

    ''' <summary>
    ''' 金額と税率 (%) から税抜金額と消費税を出す。Soto: PI_Kin が税抜、消費税 = 金額×税率。
    ''' Uti: PI_Kin が税込、消費税 = 金額×税率/(100+税率)、税抜 = 金額 - 消費税。消費税は端数処理する。
    ''' </summary>
    Public Sub COM07_CalcZeiOff(ByVal PI_Kin As Decimal, ByVal PI_Zeirit As Decimal, ByVal PI_ZeiKbn As Com07_Zeikbn,
                                ByVal PI_HsuKbn As Com07_RoundKbn, ByRef PO_ZeiOff As Decimal, ByRef PO_Zei As Decimal)
        If PI_ZeiKbn = Com07_Zeikbn.Uti Then
            ' Tax-inclusive example: 1080 at 8% gives 1080 × 8 / 108 = 80, so PO_Zei is 80 and
            ' PO_ZeiOff is 1000. Only the tax is rounded; the net is whatever remains.
            PO_Zei = COM07_RoundDecimal(PI_Kin * PI_Zeirit / (100D + PI_Zeirit), 0, PI_HsuKbn, True)
            PO_ZeiOff = PI_Kin - PO_Zei
        Else
            ' Tax-exclusive example: 1000 at 10% gives PO_Zei 100. PO_ZeiOff is the input
            ' unchanged.
            PO_Zei = COM07_RoundDecimal(PI_Kin * PI_Zeirit / 100D, 0, PI_HsuKbn, True)
            PO_ZeiOff = PI_Kin
        End If
    End Sub

    ''' <summary>TaxKind で税の扱いを、端数区分 (金額・消費税端数区分の値) を数で渡す形。</summary>
    Public Sub COM07_CalcZeiOff(ByVal PI_Kin As Decimal, ByVal PI_Zeirit As Decimal, ByVal PI_ZeiKbn As TaxKind,
                                ByVal PI_HsuKbn As Integer, ByRef PO_ZeiOff As Decimal, ByRef PO_Zei As Decimal)
        ' Both integers are cast without a range check, so an undefined rounding code ends in the
        ' floor branch.
        COM07_CalcZeiOff(PI_Kin, PI_Zeirit, CType(PI_ZeiKbn, Com07_Zeikbn), CType(PI_HsuKbn, Com07_RoundKbn), PO_ZeiOff, PO_Zei)
    End Sub

    ''' <summary>Com07_Zeikbn で税の扱いを、端数区分 (金額・消費税端数区分の値) を数で渡す形。</summary>
    Public Sub COM07_CalcZeiOff(ByVal PI_Kin As Decimal, ByVal PI_Zeirit As Decimal, ByVal PI_ZeiKbn As Com07_Zeikbn,
                                ByVal PI_HsuKbn As Integer, ByRef PO_ZeiOff As Decimal, ByRef PO_Zei As Decimal)
        COM07_CalcZeiOff(PI_Kin, PI_Zeirit, PI_ZeiKbn, CType(PI_HsuKbn, Com07_RoundKbn), PO_ZeiOff, PO_Zei)
    End Sub

End Module
