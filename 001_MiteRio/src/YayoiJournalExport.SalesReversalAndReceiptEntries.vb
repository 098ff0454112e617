' These three functions each build one INSERT ... SELECT statement that fills a work table,
' WF21_SIWAKE_URI or WF21_SIWAKE_NYK, with journal lines. Each statement joins voucher header and
' body rows to the C06_DENKU, C81_YAYOI, M32_TOKSK and M28_BUKA masters. It keeps only rows with
' C06.SIWAKE_FL = 1, the right C81.TENKI_KBN, and the company code in gstrKaiCd.
' Insert_WF21_SIWAKE_URI_Aka and Insert_WF21_SIWAKE_NYK_Aka copy one logged voucher, picked by
' DATA_NO and MNT_YMD. Insert_WF21_SIWAKE_NYK_Kuro copies live receipt vouchers chosen by the
' module settings g_nOutKbn, VoucherDateFrom and VoucherDateTo. Every function runs its SQL
' through gcnnMain.RunSql and returns 0 only on Success, otherwise -255 with a message in
' PO_ErrMsg.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Buttons
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.Win.MultiRow.Internal
Imports GrapeCity.Framework.InputMan.v24
Partial Module YayoiJournalExport

    ''' <summary>
    ''' Copies the body lines of one sales log voucher (DR11/DR12 rows matching PI_DataNo and
    ''' PI_MntYmd) into WF21_SIWAKE_URI and stamps each row with PI_DataKbn. Because every join is
    ''' INNER, a line is left out when its customer, department, C06 voucher kind or C81 row is
    ''' missing. An empty result is not an error: zero rows inserted still counts as success.
    ''' PI_MntYmd_Del is read only when PI_DataKbn is Rireki_Del.
    ''' </summary>
    Private Function Insert_WF21_SIWAKE_URI_Aka(ByVal PI_DataNo As Integer, _
                                                ByVal PI_MntYmd As String, _
                                                ByVal PI_DataKbn As enmDataKbn, _
                                                ByRef PO_ErrMsg As String, _
                                                Optional ByVal PI_MntYmd_Del As String = "") As Integer
        Dim ls_SQL As New System.Text.StringBuilder
        ' Starts as -255 so that every path except a Success result, including an exception,
        ' reports failure to the caller.
        Dim intRtn As Integer = -255

        Try
            ' Cleared first so that a successful call hands back an empty message.
            PO_ErrMsg = ""

            ls_SQL.Length = 0
            ls_SQL.AppendLine("INSERT INTO WF21_SIWAKE_URI (")
            ls_SQL.AppendLine(" DATA_KBN, ")
            ls_SQL.AppendLine(" DATA_NO, ")
            ls_SQL.AppendLine(" MEI_SEQ, ")
            ls_SQL.AppendLine(" LINE_NO, ")
            ls_SQL.AppendLine(" DEN_YMD, ")
            ls_SQL.AppendLine(" DEN_NO, ")
            ls_SQL.AppendLine(" TOKSK_CD, ")
            ls_SQL.AppendLine(" TAX_PROC_FL, ")
            ls_SQL.AppendLine(" M32_YAYOI_HJO, ")
            ls_SQL.AppendLine(" M28_YAYOI_BMN, ")
            ls_SQL.AppendLine(" TEKI_NM1, ")
            ls_SQL.AppendLine(" TEKI_NM2, ")
            ls_SQL.AppendLine(" KEIJO_FL, ")
            ls_SQL.AppendLine(" TENSO_FL, ")
            ls_SQL.AppendLine(" LOG_FL, ")
            ls_SQL.AppendLine(" MNT_YMD, ")
            ls_SQL.AppendLine(" DENKU_CD, ")
            ls_SQL.AppendLine(" DENKU_RM, ")
            ls_SQL.AppendLine(" ZEIDEN_FL, ")
            ls_SQL.AppendLine(" GENKAKE_FL, ")
            ls_SQL.AppendLine(" SUR_FUGO, ")
            ls_SQL.AppendLine(" TANKA_FUGO, ")
            ls_SQL.AppendLine(" KNG_FUGO, ")
            ls_SQL.AppendLine(" KAZEI_CD, ")
            ls_SQL.AppendLine(" ZEIRIT, ")
            ls_SQL.AppendLine(" KIN, ")
            ls_SQL.AppendLine(" ZEIOFF, ")
            ls_SQL.AppendLine(" ZEI, ")
            ls_SQL.AppendLine(" IKKATUZEI, ")
            ls_SQL.AppendLine(" KARI_KMK, ")
            ls_SQL.AppendLine(" KASI_KMK ")
            ls_SQL.AppendLine(") ")
            ls_SQL.AppendLine("SELECT ")
            ' The enum's numeric value goes into the SELECT list as a literal, so every inserted
            ' row gets the same DATA_KBN.
            ls_SQL.AppendLine(" " & CStr(PI_DataKbn) & " AS DATA_KBN, ")
            ls_SQL.AppendLine(" DR11.DATA_NO, ")
            ls_SQL.AppendLine(" DR12.MEI_SEQ, ")
            ls_SQL.AppendLine(" DR12.LINE_NO, ")
            ls_SQL.AppendLine(" DR11.DEN_YMD, ")
            ls_SQL.AppendLine(" DR11.DEN_NO, ")
            ls_SQL.AppendLine(" DR11.TOKSK_CD, ")
            ls_SQL.AppendLine(" DR11.TAX_PROC_FL, ")
            ls_SQL.AppendLine(" M32.YAYOI_HJO AS M32_YAYOI_HJO, ")
            ls_SQL.AppendLine(" M28.YAYOI_BMN AS M28_YAYOI_BMN, ")
            ls_SQL.AppendLine(" DR11.TEKI_NM1, ")
            ls_SQL.AppendLine(" DR11.TEKI_NM2, ")
            ls_SQL.AppendLine(" DR11.KEIJO_FL, ")
            ' For Rireki_Del the transfer and log flags are forced to 2 and 4, and MNT_YMD comes
            ' from PI_MntYmd_Del instead of the log row. For every other kind, all three columns
            ' are copied from the log header as they are.
            If PI_DataKbn = enmDataKbn.Rireki_Del Then
                ls_SQL.AppendLine(" " & CStr(2) & " AS TENSO_FL, ")
                ls_SQL.AppendLine(" " & CStr(4) & " AS LOG_FL, ")
                ' Doubling single quotes keeps the value inside one SQL string literal, so O'K is
                ' written as 'O''K'.
                ls_SQL.AppendLine(" '" & Replace(PI_MntYmd_Del, "'", "''") & "' AS MNT_YMD, ")
            Else
                ls_SQL.AppendLine(" DR11.TENSO_FL, ")
                ls_SQL.AppendLine(" DR11.LOG_FL, ")
                ls_SQL.AppendLine(" DR11.MNT_YMD, ")
            End If
            ls_SQL.AppendLine(" DR12.DENKU_CD, ")
            ls_SQL.AppendLine(" C06.DENKU_RM, ")
            ls_SQL.AppendLine(" C06.ZEIDEN_FL, ")
            ls_SQL.AppendLine(" C06.GENKAKE_FL, ")
            ls_SQL.AppendLine(" C06.SUR_FUGO, ")
            ls_SQL.AppendLine(" C06.TANKA_FUGO, ")
            ls_SQL.AppendLine(" C06.KNG_FUGO, ")
            ls_SQL.AppendLine(" DR12.KAZEI_CD, ")
            ls_SQL.AppendLine(" DR12.ZEIRIT, ")
            ls_SQL.AppendLine(" DR12.KIN, ")
            ls_SQL.AppendLine(" DR12.ZEIOFF, ")
            ls_SQL.AppendLine(" DR12.ZEI, ")
            ls_SQL.AppendLine(" DR12.IKKATUZEI, ")
            ls_SQL.AppendLine(" C81.KARI_KMK, ")
            ls_SQL.AppendLine(" C81.KASI_KMK ")
            ls_SQL.AppendLine("FROM ")
            ls_SQL.AppendLine(" DR11_URI_HD_LOG AS DR11 ")
            ' The join also matches MNT_YMD, so header and body lines pair up only within the same
            ' log entry of a voucher, not across its other logged versions.
            ls_SQL.AppendLine(" INNER JOIN DR12_URI_BD_LOG AS DR12 ON ")
            ls_SQL.AppendLine("  (DR11.KAISYA_CD = DR12.KAISYA_CD AND ")
            ls_SQL.AppendLine("   DR11.DATA_NO = DR12.DATA_NO AND ")
            ls_SQL.AppendLine("   DR11.MNT_YMD = DR12.MNT_YMD) ")
            ' The C06 and then C81 joins are made per body line on DENKU_CD, so each line takes
            ' its sign flags and debit/credit accounts from its own voucher kind.
            ls_SQL.AppendLine(" INNER JOIN C06_DENKU AS C06 ON ")
            ls_SQL.AppendLine("  (DR12.KAISYA_CD = C06.KAISYA_CD AND ")
            ls_SQL.AppendLine("   DR12.DENKU_CD = C06.DENKU_CD) ")
            ls_SQL.AppendLine(" INNER JOIN C81_YAYOI AS C81 ON ")
            ls_SQL.AppendLine("  (C06.KAISYA_CD = C81.KAISYA_CD AND ")
            ls_SQL.AppendLine("   C06.DENKU_CD = C81.DENKU_CD) ")
            ls_SQL.AppendLine(" INNER JOIN M32_TOKSK AS M32 ON ")
            ls_SQL.AppendLine("  (DR11.KAISYA_CD = M32.KAISYA_CD AND ")
            ls_SQL.AppendLine("   DR11.TOKSK_CD = M32.TOKSK_CD) ")
            ls_SQL.AppendLine(" INNER JOIN M28_BUKA AS M28 ON ")
            ls_SQL.AppendLine("  (DR11.KAISYA_CD = M28.KAISYA_CD AND ")
            ls_SQL.AppendLine("   DR11.BUKA_CD = M28.BUKA_CD) ")
            ls_SQL.AppendLine("WHERE ")
            ' Only voucher kinds flagged with SIWAKE_FL = 1 produce work rows. The remaining
            ' conditions narrow the copy to the one voucher, the sales transfer kind in
            ' g_nUriTenkiKbn, and the current company.
            ls_SQL.AppendLine(" C06.SIWAKE_FL = " & CStr(1) & " AND ")
            ls_SQL.AppendLine(" DR11.DATA_NO = " & CStr(PI_DataNo) & " AND ")
            ls_SQL.AppendLine(" DR11.MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "' AND ")
            ls_SQL.AppendLine(" C81.TENKI_KBN = " & CStr(g_nUriTenkiKbn) & " AND ")
            ls_SQL.AppendLine(" DR11.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            ' The RunSql result code is mapped as follows: a duplicate key and a lock each get
            ' their own message, Success gives 0, and any other code gets a generic failure
            ' message. The parenthesised label names the sales work table.
            Select Case gcnnMain.RunSql(ls_SQL.ToString, 0)
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & "(弥生仕訳ワーク(売上))"
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & "(弥生仕訳ワーク(売上))"

                Case Com01Def.Com01Err.Success
                    intRtn = 0
                Case Else
                    PO_ErrMsg = "弥生仕訳ワーク(売上)の追加に失敗しました。"
            End Select
        Catch ex As Exception
            ' Frame 0 of a fresh stack trace is this function itself, so the message ends with the
            ' module type and this method's name after the exception text.
            Dim objSt As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objSt.GetMethod.ReflectedType.ToString & vbCrLf & objSt.GetMethod.Name
        End Try

        ' Assigning to the function name sets the return value: 0 or -255.
        Insert_WF21_SIWAKE_URI_Aka = intRtn
    End Function

    ''' <summary>
    ''' Copies live receipt vouchers (D71 header, D72 body) into WF21_SIWAKE_NYK with DATA_KBN 0 and
    ''' LOG_FL 0, with no voucher-number filter. Which vouchers are copied depends on state that
    ''' must be set before the call: g_nOutKbn, VoucherDateFrom, VoucherDateTo, g_nNykTenkiKbn and
    ''' gstrKaiCd.
    ''' </summary>
    Private Function Insert_WF21_SIWAKE_NYK_Kuro(ByRef PO_ErrMsg As String) As Integer
        Dim SQL As String
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            SQL = ""
            SQL = SQL & "INSERT INTO WF21_SIWAKE_NYK ("
            SQL = SQL & " DATA_KBN, "
            SQL = SQL & " DATA_NO, "
            SQL = SQL & " MEI_SEQ,"
            SQL = SQL & " LINE_NO, "
            SQL = SQL & " DEN_YMD, "
            SQL = SQL & " DEN_NO, "
            SQL = SQL & " TOKSK_CD, "
            SQL = SQL & " M32_YAYOI_HJO, "
            SQL = SQL & " M28_YAYOI_BMN, "
            SQL = SQL & " TEKI_NM1, "
            SQL = SQL & " TEKI_NM2, "
            SQL = SQL & " TENSO_FL, "
            SQL = SQL & " LOG_FL, "
            SQL = SQL & " MNT_YMD, "
            SQL = SQL & " DENKU_CD, "
            SQL = SQL & " DENKU_RM, "
            SQL = SQL & " KNG_FUGO, "
            SQL = SQL & " M24_YAYOI_HJO, "
            SQL = SQL & " TEG_NO, "
            SQL = SQL & " TEG_YMD, "
            SQL = SQL & " KIN, "
            SQL = SQL & " ZEIOFF, "
            SQL = SQL & " ZEI, "
            SQL = SQL & " KARI_KMK, "
            SQL = SQL & " KASI_KMK "
            SQL = SQL & ") "
            SQL = SQL & "SELECT "
            ' DATA_KBN is the constant 0 here rather than a parameter, so these rows are told
            ' apart from the ones the log-based function inserts with PI_DataKbn.
            SQL = SQL & " " & CStr(0) & " AS DATA_KBN, "
            SQL = SQL & " NH.DATA_NO, "
            SQL = SQL & " NB.MEI_SEQ,"
            SQL = SQL & " NB.LINE_NO, "
            SQL = SQL & " NH.DEN_YMD, "
            SQL = SQL & " NH.DEN_NO, "
            SQL = SQL & " NH.TOKSK_CD, "
            SQL = SQL & " TK.YAYOI_HJO AS M32_YAYOI_HJO, "
            SQL = SQL & " BK.YAYOI_BMN AS M28_YAYOI_BMN, "
            SQL = SQL & " NH.TEKI_NM1, "
            SQL = SQL & " NH.TEKI_NM2, "
            SQL = SQL & " NH.TENSO_FL, "
            SQL = SQL & " " & CStr(0) & " AS LOG_FL, "
            SQL = SQL & " NH.MNT_YMD, "
            SQL = SQL & " NB.DENKU_CD, "
            SQL = SQL & " DK.DENKU_RM, "
            SQL = SQL & " DK.KNG_FUGO, "
            ' M24_KOZA is joined with LEFT JOIN, so a receipt line with no matching account still
            ' comes through. ISNULL turns its missing account code into an empty string instead of
            ' NULL.
            SQL = SQL & " ISNULL(KZ.YAYOI_HJO, '') AS M24_YAYOI_HJO, "
            SQL = SQL & " NB.TEG_NO, "
            SQL = SQL & " NB.TEG_YMD, "
            SQL = SQL & " NB.KIN, "
            SQL = SQL & " NB.ZEIOFF, "
            SQL = SQL & " NB.ZEI, "
            ' The debit account is chosen per line as follows. When C81.KARI_BUN_FL is 1, an
            ' account kind of 2 picks KARI_BUN_KMK1, a kind of 1 picks KARI_BUN_KMK2, and anything
            ' else picks KARI_KMK. That last case includes a line with no account row, because a
            ' NULL KOZA_SYU matches no WHEN. For example, flag 1 with kind 2 gives KARI_BUN_KMK1,
            ' while flag 0 gives KARI_KMK whatever the kind is.
            SQL = SQL & " CASE YSM.KARI_BUN_FL "
            SQL = SQL & "  WHEN 1 THEN "
            SQL = SQL & "   CASE KZ.KOZA_SYU "
            SQL = SQL & "    WHEN " & CStr(2) & " THEN YSM.KARI_BUN_KMK1 "
            SQL = SQL & "    WHEN " & CStr(1) & " THEN YSM.KARI_BUN_KMK2 "
            SQL = SQL & "    ELSE YSM.KARI_KMK "
            SQL = SQL & "   END "
            SQL = SQL & "  ELSE YSM.KARI_KMK "
            SQL = SQL & " END AS KARI_KMK, "
            SQL = SQL & " YSM.KASI_KMK "
            SQL = SQL & "FROM "
            SQL = SQL & " D71_NYUKN_HD AS NH "
            ' Live tables are joined on company and DATA_NO only; unlike the log tables, there is
            ' no MNT_YMD to match.
            SQL = SQL & " INNER JOIN D72_NYUKN_BD AS NB ON "
            SQL = SQL & "  (NH.KAISYA_CD = NB.KAISYA_CD AND "
            SQL = SQL & "   NH.DATA_NO = NB.DATA_NO) "
            SQL = SQL & " INNER JOIN C06_DENKU AS DK ON "
            SQL = SQL & "  (NB.KAISYA_CD = DK.KAISYA_CD AND "
            SQL = SQL & "   NB.DENKU_CD = DK.DENKU_CD) "
            SQL = SQL & " INNER JOIN C81_YAYOI AS YSM ON "
            SQL = SQL & "  (DK.KAISYA_CD = YSM.KAISYA_CD AND "
            SQL = SQL & "   DK.DENKU_CD = YSM.DENKU_CD) "
            SQL = SQL & " INNER JOIN M32_TOKSK AS TK ON "
            SQL = SQL & "  (NH.KAISYA_CD = TK.KAISYA_CD AND "
            SQL = SQL & "   NH.TOKSK_CD = TK.TOKSK_CD) "
            SQL = SQL & " INNER JOIN M28_BUKA AS BK ON "
            SQL = SQL & "  (NH.KAISYA_CD = BK.KAISYA_CD AND "
            SQL = SQL & "   NH.BUKA_CD = BK.BUKA_CD) "
            SQL = SQL & " LEFT JOIN M24_KOZA AS KZ ON "
            SQL = SQL & "  (NB.KAISYA_CD = KZ.KAISYA_CD AND "
            SQL = SQL & "   NB.KOZA_CD = KZ.KOZA_CD) "
            SQL = SQL & "WHERE "
            SQL = SQL & " DK.SIWAKE_FL = " & CStr(1) & " AND "
            ' Customers whose YAYOI_HJO equals this exact string of dashes are left out of the
            ' export.
            SQL = SQL & " TK.YAYOI_HJO <> '------------------------' AND "

            ' When g_nOutKbn is Sumi, only vouchers with TENSO_FL = 1 are taken; otherwise only
            ' those with TENSO_FL <> 1 are. Under SQL comparison rules, a NULL TENSO_FL fails both
            ' tests, so such a row is never copied.
            If g_nOutKbn = YayoiJournalExport.genmOutKbn.Sumi Then
                SQL = SQL & " NH.TENSO_FL = " & CStr(1) & " AND "
            Else
                SQL = SQL & " NH.TENSO_FL <> " & CStr(1) & " AND "
            End If

            ' A date bound is added only when its trimmed value is nonblank, and the untrimmed
            ' value is what goes into the SQL. Both bounds are inclusive, string comparisons on
            ' DEN_YMD.
            If VoucherDateFrom.Trim <> "" Then
                SQL = SQL & " NH.DEN_YMD >= '" & Replace(VoucherDateFrom, "'", "''") & "' AND "
            End If

            If VoucherDateTo.Trim <> "" Then
                SQL = SQL & " NH.DEN_YMD <= '" & Replace(VoucherDateTo, "'", "''") & "' AND "
            End If

            ' Each optional clause ends in AND, which relies on the KAISYA_CD condition staying
            ' last, since that clause carries no trailing AND.
            SQL = SQL & " YSM.TENKI_KBN = " & CStr(g_nNykTenkiKbn) & " AND "
            SQL = SQL & " NH.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            ' Maps result codes the same way as the sales insert, but the messages name the
            ' receipt work table.
            Select Case gcnnMain.RunSql(SQL, 0)
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & "(弥生仕訳ワーク(入金))"
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & "(弥生仕訳ワーク(入金))"

                Case Com01Def.Com01Err.Success
                    intRtn = 0
                Case Else
                    PO_ErrMsg = "弥生仕訳ワーク(入金)の追加に失敗しました。"
            End Select
        Catch ex As Exception
            ' Frame 0 is this function, so the failure message names this module type and method.
            Dim objSt As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objSt.GetMethod.ReflectedType.ToString & vbCrLf & objSt.GetMethod.Name
        End Try

        Insert_WF21_SIWAKE_NYK_Kuro = intRtn
    End Function

    '9.入金赤データ登録
    Private Function Insert_WF21_SIWAKE_NYK_Aka(ByVal PI_DataNo As Integer, _
                                               ByVal PI_MntYmd As String, _
                                               ByVal PI_DataKbn As enmDataKbn, _
                                               ByRef PO_ErrMsg As String, _
                                               Optional ByVal PI_MntYmd_Del As String = "") As Integer
        ' Does the same as the live receipt copy, but reads one logged receipt voucher from
        ' DR71/DR72 by PI_DataNo and PI_MntYmd. DATA_KBN comes from the caller rather than being
        ' fixed at 0. The voucher-date and g_nOutKbn filters are not applied, and there is no
        ' dash-string customer test.
        Dim SQL As String
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            SQL = ""
            SQL = SQL & "INSERT INTO WF21_SIWAKE_NYK ("
            SQL = SQL & " DATA_KBN, "
            SQL = SQL & " DATA_NO, "
            SQL = SQL & " MEI_SEQ,"
            SQL = SQL & " LINE_NO, "
            SQL = SQL & " DEN_YMD, "
            SQL = SQL & " DEN_NO, "
            SQL = SQL & " TOKSK_CD, "
            SQL = SQL & " M32_YAYOI_HJO, "
            SQL = SQL & " M28_YAYOI_BMN, "
            SQL = SQL & " TEKI_NM1, "
            SQL = SQL & " TEKI_NM2, "
            SQL = SQL & " TENSO_FL, "
            SQL = SQL & " LOG_FL, "
            SQL = SQL & " MNT_YMD, "
            SQL = SQL & " DENKU_CD, "
            SQL = SQL & " DENKU_RM, "
            SQL = SQL & " KNG_FUGO, "
            SQL = SQL & " M24_YAYOI_HJO, "
            SQL = SQL & " TEG_NO, "
            SQL = SQL & " TEG_YMD, "
            SQL = SQL & " KIN, "
            SQL = SQL & " ZEIOFF, "
            SQL = SQL & " ZEI, "
            SQL = SQL & " KARI_KMK, "
            SQL = SQL & " KASI_KMK "
            SQL = SQL & ") "
            SQL = SQL & "SELECT "
            ' The caller's enum value is written as a literal DATA_KBN on every row copied from
            ' this voucher.
            SQL = SQL & " " & CStr(PI_DataKbn) & " AS DATA_KBN, "
            SQL = SQL & " NHL.DATA_NO, "
            SQL = SQL & " NBL.MEI_SEQ,"
            SQL = SQL & " NBL.LINE_NO, "
            SQL = SQL & " NHL.DEN_YMD, "
            SQL = SQL & " NHL.DEN_NO, "
            SQL = SQL & " NHL.TOKSK_CD, "
            SQL = SQL & " TK.YAYOI_HJO AS M32_YAYOI_HJO, "
            SQL = SQL & " BK.YAYOI_BMN AS M28_YAYOI_BMN, "
            SQL = SQL & " NHL.TEKI_NM1, "
            SQL = SQL & " NHL.TEKI_NM2, "
            ' As in the sales log copy, Rireki_Del forces TENSO_FL 2 and LOG_FL 4 and takes
            ' MNT_YMD from PI_MntYmd_Del. Other kinds keep the logged values.
            If PI_DataKbn = enmDataKbn.Rireki_Del Then
                ''取消
                SQL = SQL & " " & CStr(2) & " AS TENSO_FL, "
                SQL = SQL & " " & CStr(4) & " AS LOG_FL, "
                SQL = SQL & " '" & Replace(PI_MntYmd_Del, "'", "''") & "' AS MNT_YMD, "
            Else
                SQL = SQL & " NHL.TENSO_FL, "
                SQL = SQL & " NHL.LOG_FL, "
                SQL = SQL & " NHL.MNT_YMD, "
            End If
            SQL = SQL & " NBL.DENKU_CD, "
            SQL = SQL & " DK.DENKU_RM, "
            SQL = SQL & " DK.KNG_FUGO, "
            SQL = SQL & " ISNULL(KZ.YAYOI_HJO, '') AS M24_YAYOI_HJO, "
            SQL = SQL & " NBL.TEG_NO, "
            SQL = SQL & " NBL.TEG_YMD, "
            SQL = SQL & " NBL.KIN, "
            SQL = SQL & " NBL.ZEIOFF, "
            SQL = SQL & " NBL.ZEI, "
            ' Uses the same debit-account choice as the live receipt copy. Because of the LEFT
            ' JOIN to M24_KOZA, a line without an account falls back to KARI_KMK.
            SQL = SQL & " CASE YSM.KARI_BUN_FL "
            SQL = SQL & "  WHEN 1 THEN "
            SQL = SQL & "   CASE KZ.KOZA_SYU "
            SQL = SQL & "    WHEN " & CStr(2) & " THEN YSM.KARI_BUN_KMK1 "
            SQL = SQL & "    WHEN " & CStr(1) & " THEN YSM.KARI_BUN_KMK2 "
            SQL = SQL & "    ELSE YSM.KARI_KMK "
            SQL = SQL & "   END "
            SQL = SQL & "  ELSE YSM.KARI_KMK "
            SQL = SQL & " END AS KARI_KMK, "
            SQL = SQL & " YSM.KASI_KMK "
            SQL = SQL & "FROM "
            SQL = SQL & " DR71_NYUKN_HD_LOG AS NHL "
            ' MNT_YMD is part of the join so that each log header pairs only with body lines from
            ' the same log entry.
            SQL = SQL & " INNER JOIN DR72_NYUKN_BD_LOG AS NBL ON "
            SQL = SQL & "  (NHL.KAISYA_CD = NBL.KAISYA_CD AND "
            SQL = SQL & "   NHL.DATA_NO = NBL.DATA_NO AND "
            SQL = SQL & "   NHL.MNT_YMD = NBL.MNT_YMD) "
            SQL = SQL & " INNER JOIN C06_DENKU AS DK ON "
            SQL = SQL & "  (NBL.KAISYA_CD = DK.KAISYA_CD AND "
            SQL = SQL & "   NBL.DENKU_CD = DK.DENKU_CD) "
            SQL = SQL & " INNER JOIN C81_YAYOI AS YSM ON "
            SQL = SQL & "  (DK.KAISYA_CD = YSM.KAISYA_CD AND "
            SQL = SQL & "   DK.DENKU_CD = YSM.DENKU_CD) "
            SQL = SQL & " INNER JOIN M32_TOKSK AS TK ON "
            SQL = SQL & "  (NHL.KAISYA_CD = TK.KAISYA_CD AND "
            SQL = SQL & "   NHL.TOKSK_CD = TK.TOKSK_CD) "
            SQL = SQL & " INNER JOIN M28_BUKA AS BK ON "
            SQL = SQL & "  (NHL.KAISYA_CD = BK.KAISYA_CD AND "
            SQL = SQL & "   NHL.BUKA_CD = BK.BUKA_CD) "
            SQL = SQL & " LEFT JOIN M24_KOZA AS KZ ON "
            SQL = SQL & "  (NBL.KAISYA_CD = KZ.KAISYA_CD AND "
            SQL = SQL & "   NBL.KOZA_CD = KZ.KOZA_CD) "
            SQL = SQL & "WHERE "
            SQL = SQL & " DK.SIWAKE_FL = " & CStr(1) & " AND "
            ' Restricts the copy to the one logged voucher, the receipt transfer kind in
            ' g_nNykTenkiKbn, and the current company. Quotes in the date and company code are
            ' doubled before they are embedded.
            SQL = SQL & " NHL.DATA_NO = " & CStr(PI_DataNo) & " AND "
            SQL = SQL & " NHL.MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "' AND "
            SQL = SQL & " YSM.TENKI_KBN = " & CStr(g_nNykTenkiKbn) & " AND "
            SQL = SQL & " NHL.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            ' Maps result codes the same way as the other receipt insert: 0 only on Success, and
            ' -255 with a receipt-table message otherwise.
            Select Case gcnnMain.RunSql(SQL, 0)
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & "(弥生仕訳ワーク(入金))"
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & "(弥生仕訳ワーク(入金))"

                Case Com01Def.Com01Err.Success
                    intRtn = 0
                Case Else
                    PO_ErrMsg = "弥生仕訳ワーク(入金)の追加に失敗しました。"
            End Select
        Catch ex As Exception
            Dim objSt As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objSt.GetMethod.ReflectedType.ToString & vbCrLf & objSt.GetMethod.Name
        End Try

        ' Returns 0 on success or -255 on failure; on failure PO_ErrMsg holds the reason.
        Insert_WF21_SIWAKE_NYK_Aka = intRtn
    End Function


End Module
