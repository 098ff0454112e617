Imports AdvanceSoftware.VBReport8
Imports AdvanceSoftware.VBReport8.Shared

''' <summary>帳票と印刷の共通処理</summary>
Public Module Com02

    ' リモート接続（WAN）で使うと、転送されたプリンタは名前の後ろにセッションの番号が付く
    Private ReadOnly m_SessionSuffix As New System.Text.RegularExpressions.Regex("\s*\((リダイレクト|redirected)\s*\d*\)\s*$",
                                                                              System.Text.RegularExpressions.RegexOptions.IgnoreCase)

    '-------------------------------------------------------------------------
    '　機能：前回のプリンタがこの端末で使えるか調べる
    'パラメータ：PI_PrinterNm   : (INPUT)前回のプリンタ名
    '          ：PO_DefaultNm   : (OUTPUT)既定のプリンタ名（使えるプリンタが無ければ ""）
    '          ：PO_Find        : (OUTPUT)前回のプリンタが見つかった
    '戻り値　　：使えるプリンタ名（今のセッションでの名前）。見つからなければ ""
    '-------------------------------------------------------------------------
    Public Function Com02_CheckWanPrinter(ByVal PI_PrinterNm As String, ByRef PO_DefaultNm As String, ByRef PO_Find As Boolean) As String
        Dim printers() As String = Global.Printers.PrinterSpool.InstalledPrinters
        PO_DefaultNm = Global.Printers.PrinterSpool.DefaultPrinter
        PO_Find = False
        ' PO_DefaultNm is filled before this check, so even a blank previous name returns the
        ' default printer, with PO_Find False.
        If PI_PrinterNm Is Nothing OrElse PI_PrinterNm.Trim = "" Then Return ""

        ' An exact match is tried first, so the suffix-stripping pass below runs only when the
        ' name has changed.
        For Each nm As String In printers
            If nm = PI_PrinterNm Then
                PO_Find = True
                Return nm
            End If
        Next
        'セッション番号だけが違う同じプリンタ
        Dim baseNm As String = m_SessionSuffix.Replace(PI_PrinterNm, "")
        For Each nm As String In printers
            ' The first installed printer whose stripped name matches wins, even if it has no
            ' suffix at all. Example: "PrinterA (redirected 5)" matches a saved "PrinterA
            ' (redirected 3)".
            If m_SessionSuffix.Replace(nm, "") = baseNm Then
                PO_Find = True
                Return nm
            End If
        Next
        Return ""
    End Function

    '-------------------------------------------------------------------------
    '　機能：帳票エラーの判定（CellReport.Error から呼ぶ）
    '        デザインシートに無い項目への出力は、そのレイアウトでは印字しない項目として飛ばす。
    '        それ以外（デザインファイル・シートが無い等）は帳票を止める（例外で呼出し元に返る）
    '-------------------------------------------------------------------------
    Public Sub Com02_JudgeVBReportError(ByRef PI_Report As CellReport, ByRef PI_e As ReportErrorEventArgs)
        Select Case PI_e.ErrorCode
            Case ReportErrorCode.CellNotFound
                ' Clearing Cancel lets the report carry on past the missing cell. Every other
                ' error code sets Cancel, so the report stops.
                PI_e.Cancel = False
            Case Else
                PI_e.Cancel = True
        End Select
    End Sub

End Module
