''' <summary>FK01 のうち、既定のプリンタ</summary>
Partial Module FK01

    ''' <summary>既定のプリンタを PI_PrinterNm にする（"" や無いプリンタなら変えない）</summary>
    Public Sub FK01_SetDefaultPrinter(ByVal PI_PrinterNm As String)
        ' Nothing is tested before comparing with "", so a Nothing name also returns here without
        ' calling the spool.
        If PI_PrinterNm Is Nothing OrElse PI_PrinterNm = "" Then Return
        Global.Printers.PrinterSpool.SetDefaultPrinter(PI_PrinterNm)
    End Sub

End Module
