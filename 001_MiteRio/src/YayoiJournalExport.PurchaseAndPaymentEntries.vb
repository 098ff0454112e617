' Copies purchase and payment voucher lines into the work tables WF21_SIWAKE_SIR and
' WF21_SIWAKE_SHA. Each function issues one INSERT ... SELECT that joins a header to its body
' lines and to master and setting tables, giving one work row per qualifying body line. The
' purchase Kuro function reads live D31/D32 rows filtered by module-level output mode, date range
' and posting class, while the Aka function copies one logged DR31/DR32 snapshot under a
' caller-given data class. The payment function reads D81/D82 and picks accounts per bank-account
' type. All run on FK01.gcnnMain for company FK01.gstrKaiCd and return 0 or -255, with the reason
' in PO_ErrMsg.
Imports CASTCommon
Imports Microsoft.VisualBasic
Imports System.Math
Imports CASTCommon.MGXP
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Module YayoiJournalExport

    '''************************************************************************************************
    ''' <summary>
    '''     弥生仕訳ワーク(仕入)(黒字)に追加
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0 = OK/-255 = NG</returns>
    ''' <remarks></remarks>
    '''************************************************************************************************
    Private Function Insert_WF21_SIWAKE_SIR_Kuro(ByRef PO_ErrMsg As String) As Integer

        ' Preset to the failure code, so an exception caught below, which sets only PO_ErrMsg,
        ' still leaves the function returning -255; only the final assignment after a zero RunSql
        ' result changes it to 0.
        Insert_WF21_SIWAKE_SIR_Kuro = -255

        Try

            Dim cnErr As Com01Def.Com01Err

            ' Cleared up front so a caller sees an empty message on success; every failure path
            ' overwrites it.
            PO_ErrMsg = ""

            Dim sSQL_Insert As String = ""

            '**** フィールド設定 ****
            sSQL_Insert = sSQL_Insert & "INSERT INTO WF21_SIWAKE_SIR ("
            ' INSERT ... SELECT pairs columns by position, not by alias, so this list and the
            ' SELECT list below must stay in the same order one for one; adding or moving a column
            ' here needs the same change there.
            sSQL_Insert = sSQL_Insert & " DATA_KBN, " '//データ区分 
            sSQL_Insert = sSQL_Insert & " DATA_NO, " '//伝票番号
            sSQL_Insert = sSQL_Insert & " MEI_SEQ,"
            sSQL_Insert = sSQL_Insert & " LINE_NO, " '//行番号
            sSQL_Insert = sSQL_Insert & " DEN_YMD, " '//伝票日付　
            sSQL_Insert = sSQL_Insert & " DEN_NO, " '//伝票NO
            sSQL_Insert = sSQL_Insert & " SIRSK_CD, " '//仕入先コード
            sSQL_Insert = sSQL_Insert & " TAX_PROC_FL, " '//内税処理FL　 
            sSQL_Insert = sSQL_Insert & " M42_YAYOI_HJO, " '//M42.弥生連動ﾌｨｰﾙﾄﾞ　
            sSQL_Insert = sSQL_Insert & " M28_YAYOI_BMN, " '//M28.弥生連動ﾌｨｰﾙﾄﾞ　
            sSQL_Insert = sSQL_Insert & " TEKI_NM1, " '//摘要名１　
            sSQL_Insert = sSQL_Insert & " TEKI_NM2, " '//摘要名2　
            sSQL_Insert = sSQL_Insert & " KEIJO_FL, " '//計上済FL　
            sSQL_Insert = sSQL_Insert & " TENSO_FL, " '//転送済FL　
            sSQL_Insert = sSQL_Insert & " LOG_FL, " '//ログFL　
            sSQL_Insert = sSQL_Insert & " MNT_YMD, " '//更新年月日　
            sSQL_Insert = sSQL_Insert & " DENKU_CD, " '//伝区コード　
            sSQL_Insert = sSQL_Insert & " DENKU_RM, " '//伝区略名
            sSQL_Insert = sSQL_Insert & " ZEIDEN_FL, " '//税伝FL　
            sSQL_Insert = sSQL_Insert & " GENKAKE_FL, " '//現掛FL　

            sSQL_Insert = sSQL_Insert & " SUR_FUGO, " '//数量符号　
            sSQL_Insert = sSQL_Insert & " TANKA_FUGO, " '//単価符号　
            sSQL_Insert = sSQL_Insert & " KNG_FUGO, " '//金額符号　
            sSQL_Insert = sSQL_Insert & " M52_KARI_KMK, " '//M52.借方科目　
            sSQL_Insert = sSQL_Insert & " M52_KARI_HJO_FL, " '//M52.借方補助科目FL　
            sSQL_Insert = sSQL_Insert & " M52_KARI_HJO, " '//M52.借方補助科目　
            sSQL_Insert = sSQL_Insert & " KAZEI_CD, " '//課税区分コード　
            sSQL_Insert = sSQL_Insert & " ZEIRIT, " '//税率　
            sSQL_Insert = sSQL_Insert & " KIN, " '//金額
            sSQL_Insert = sSQL_Insert & " ZEIOFF, " '//内税額　
            sSQL_Insert = sSQL_Insert & " ZEI, " '//税額　
            sSQL_Insert = sSQL_Insert & " IKKATUZEI,"
            sSQL_Insert = sSQL_Insert & " KARI_KMK, " '//借方科目-弥生連動
            sSQL_Insert = sSQL_Insert & " KASI_KMK " '//貸方科目-弥生連動　
            sSQL_Insert = sSQL_Insert & ") "

            sSQL_Insert = sSQL_Insert & "SELECT "
            ' Live purchase vouchers are always written with DATA_KBN 0, which sets them apart
            ' from rows the Aka function writes with the caller's enmDataKbn value.
            sSQL_Insert = sSQL_Insert & " " & 0 & " AS DATA_KBN, "   '//データ区分 
            sSQL_Insert = sSQL_Insert & " SH.DATA_NO, " '//伝票番号
            sSQL_Insert = sSQL_Insert & " SB.MEI_SEQ,"
            sSQL_Insert = sSQL_Insert & " SB.LINE_NO, " '//行番号
            sSQL_Insert = sSQL_Insert & " SH.DEN_YMD, " '//伝票日付　
            sSQL_Insert = sSQL_Insert & " SH.DEN_NO, " '//伝票NO
            sSQL_Insert = sSQL_Insert & " SH.SIRSK_CD, " '//仕入先コード
            sSQL_Insert = sSQL_Insert & " SH.TAX_PROC_FL, " '//内税処理FL　
            ' SR and BK come from inner joins, so a voucher whose supplier or department has no
            ' master row yields no work rows at all.
            sSQL_Insert = sSQL_Insert & " SR.YAYOI_HJO AS M42_YAYOI_HJO, " '//M42.弥生連動ﾌｨｰﾙﾄﾞ　
            sSQL_Insert = sSQL_Insert & " BK.YAYOI_BMN AS M28_YAYOI_BMN, " '//M28.弥生連動ﾌｨｰﾙﾄﾞ　
            sSQL_Insert = sSQL_Insert & " SH.TEKI_NM1, " '//摘要名１　
            sSQL_Insert = sSQL_Insert & " SH.TEKI_NM2, " '//摘要名2　
            sSQL_Insert = sSQL_Insert & " SH.KEIJO_FL, " '//計上済FL　
            sSQL_Insert = sSQL_Insert & " SH.TENSO_FL, " '//転送済FL　
            ' LOG_FL is fixed at 0 for live rows; the Aka path either copies the log header's
            ' LOG_FL or forces 4.
            sSQL_Insert = sSQL_Insert & " " & 0 & " AS LOG_FL, " '//ログFL　
            sSQL_Insert = sSQL_Insert & " SH.MNT_YMD, " '//更新年月日　
            sSQL_Insert = sSQL_Insert & " SB.DENKU_CD, " '//伝区コード　
            sSQL_Insert = sSQL_Insert & " DK.DENKU_RM, " '//伝区略名
            sSQL_Insert = sSQL_Insert & " DK.ZEIDEN_FL, " '//税伝FL　
            sSQL_Insert = sSQL_Insert & " DK.GENKAKE_FL, " '//現掛FL　
            sSQL_Insert = sSQL_Insert & " DK.SUR_FUGO, " '//数量符号　
            sSQL_Insert = sSQL_Insert & " DK.TANKA_FUGO, " '//単価符号　
            sSQL_Insert = sSQL_Insert & " DK.KNG_FUGO, " '//金額符号　
            ' The three M52_* columns carry the product master's debit settings only for lines
            ' whose DENKU_CD is '114'; other codes get '' or 0. Because M52_HIN is left-joined, a
            ' '114' line whose HIN_CD has no product row still produces a work row, with NULL in
            ' these three columns.
            sSQL_Insert = sSQL_Insert & " (CASE SB.DENKU_CD " '//M52.借方科目　
            sSQL_Insert = sSQL_Insert & "   WHEN '114' THEN HN.YAYOI_KARI_KMK "
            sSQL_Insert = sSQL_Insert & "   ELSE '' "
            sSQL_Insert = sSQL_Insert & "  END) AS M52_KARI_KMK, "

            sSQL_Insert = sSQL_Insert & " (CASE SB.DENKU_CD " '//M52.借方補助科目FL　
            sSQL_Insert = sSQL_Insert & "   WHEN '114' THEN HN.YAYOI_KARI_HJO_FL "
            sSQL_Insert = sSQL_Insert & "   ELSE 0 "
            sSQL_Insert = sSQL_Insert & "  END) AS M52_KARI_HJO_FL, "

            sSQL_Insert = sSQL_Insert & " (CASE SB.DENKU_CD " '//M52.借方補助科目　
            sSQL_Insert = sSQL_Insert & "   WHEN '114' THEN HN.YAYOI_KARI_HJO "
            sSQL_Insert = sSQL_Insert & "   ELSE '' "
            sSQL_Insert = sSQL_Insert & "  END) AS M52_KARI_HJO, "

            sSQL_Insert = sSQL_Insert & " SB.KAZEI_CD, " '//課税区分コード　
            sSQL_Insert = sSQL_Insert & " SB.ZEIRIT, " '//税率　
            sSQL_Insert = sSQL_Insert & " SB.KIN, " '//金額　
            sSQL_Insert = sSQL_Insert & " SB.ZEIOFF, " '//内税額　
            sSQL_Insert = sSQL_Insert & " SB.ZEI, " '//税額　
            ' IKKATUZEI takes its source column by DENKU_CD: '995' takes KAIK_IKKATUZEI, '997'
            ' takes MIHA_IKKATUZEI, and every other code takes IKKATUZEI. For example, a body line
            ' with DENKU_CD '997' writes its MIHA_IKKATUZEI value into IKKATUZEI.
            sSQL_Insert = sSQL_Insert & " (CASE SB.DENKU_CD "
            sSQL_Insert = sSQL_Insert & "   WHEN '995' THEN SB.KAIK_IKKATUZEI "
            sSQL_Insert = sSQL_Insert & "   WHEN '997' THEN SB.MIHA_IKKATUZEI "
            sSQL_Insert = sSQL_Insert & "   ELSE SB.IKKATUZEI "
            sSQL_Insert = sSQL_Insert & "  END) AS IKKATUZEI, "
            ' Debit and credit accounts come straight from the C81_YAYOI row for the line's
            ' DENKU_CD; unlike the payment insert, there is no split by bank-account type.
            sSQL_Insert = sSQL_Insert & " YSM.KARI_KMK, " '//借方科目-弥生連動　
            sSQL_Insert = sSQL_Insert & " YSM.KASI_KMK " '//貸方科目-弥生連動　

            sSQL_Insert = sSQL_Insert & "FROM "
            ' The inner join from header to body on company and DATA_NO turns each header into one
            ' row per body line, so a header with no body lines contributes nothing.
            sSQL_Insert = sSQL_Insert & " D31_SIR_HD AS SH "

            sSQL_Insert = sSQL_Insert & " INNER JOIN D32_SIR_BD AS SB ON "
            sSQL_Insert = sSQL_Insert & "  (SH.KAISYA_CD = SB.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   SH.DATA_NO = SB.DATA_NO) "

            ' C06_DENKU is reached through the body line's DENKU_CD, so the sign fields and the
            ' SIWAKE_FL filter are evaluated per line, not per voucher.
            sSQL_Insert = sSQL_Insert & " INNER JOIN C06_DENKU AS DK ON "
            sSQL_Insert = sSQL_Insert & "  (SB.KAISYA_CD = DK.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   SB.DENKU_CD = DK.DENKU_CD) "

            sSQL_Insert = sSQL_Insert & " LEFT JOIN M52_HIN AS HN ON "
            sSQL_Insert = sSQL_Insert & "  (SB.KAISYA_CD = HN.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   SB.HIN_CD = HN.HIN_CD) "

            ' C81_YAYOI is matched on company and DENKU_CD only, and the WHERE clause's TENKI_KBN
            ' test against g_nSirTenkiKbn narrows it further; a DENKU_CD that has no C81_YAYOI row
            ' for that class drops the line.
            sSQL_Insert = sSQL_Insert & " INNER JOIN C81_YAYOI AS YSM ON "
            sSQL_Insert = sSQL_Insert & "  (DK.KAISYA_CD = YSM.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   DK.DENKU_CD = YSM.DENKU_CD) "

            sSQL_Insert = sSQL_Insert & " INNER JOIN M42_SIRSK AS SR ON "
            sSQL_Insert = sSQL_Insert & "  (SH.KAISYA_CD = SR.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   SH.SIRSK_CD = SR.SIRSK_CD) "

            sSQL_Insert = sSQL_Insert & " INNER JOIN M28_BUKA AS BK ON "
            sSQL_Insert = sSQL_Insert & "  (SH.KAISYA_CD = BK.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   SH.BUKA_CD = BK.BUKA_CD) "

            sSQL_Insert = sSQL_Insert & "WHERE "
            ' Every filter below ends with ' AND ' so the next one can be appended, and the
            ' company condition closes the chain, so it must stay last with no trailing AND. Lines
            ' are kept only when their DENKU_CD has SIWAKE_FL 1 and the supplier's YAYOI_HJO
            ' differs from the literal dash string.
            sSQL_Insert = sSQL_Insert & " DK.SIWAKE_FL = " & 1 & " AND "
            sSQL_Insert = sSQL_Insert & " SR.YAYOI_HJO <> '------------------------' AND "

            '//集計区分が計上の場合、転送済で抽出対象とする
            If g_nOutKbn = genmOutKbn.Sumi Then
                ' Header flags depend on mode. With g_nOutKbn = Sumi, only headers with TENSO_FL 1
                ' and KEIJO_FL 1 qualify. Otherwise, when FK01.gunyAKAKUROTENKI_KBN is Ari,
                ' headers with TENSO_FL not 1 and KEIJO_FL 1 qualify, and so do headers with
                ' TENSO_FL 2 and KEIJO_FL 0. In the remaining case, only the first of those two
                ' groups qualifies. Example: a header with TENSO_FL 2 and KEIJO_FL 0 is picked
                ' only in the Ari branch.
                sSQL_Insert = sSQL_Insert & " SH.TENSO_FL = " & 1 & " AND "
                sSQL_Insert = sSQL_Insert & " SH.KEIJO_FL = " & 1 & " AND "
                '//集計区分が未処理の場合
            ElseIf FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                ' The outer parentheses keep the OR local to the two flag groups. Without them,
                ' the OR would bind against the surrounding AND conditions and let rows bypass the
                ' company, date and class filters.
                sSQL_Insert = sSQL_Insert & " ("

                sSQL_Insert = sSQL_Insert & " ("
                sSQL_Insert = sSQL_Insert & " SH.TENSO_FL <> " & 1 & " AND "
                sSQL_Insert = sSQL_Insert & " SH.KEIJO_FL = " & 1 & " "
                sSQL_Insert = sSQL_Insert & " ) OR ( "
                sSQL_Insert = sSQL_Insert & " SH.TENSO_FL = " & 2 & " AND "
                sSQL_Insert = sSQL_Insert & " SH.KEIJO_FL = " & 0 & " "
                sSQL_Insert = sSQL_Insert & " )"

                sSQL_Insert = sSQL_Insert & " ) AND "
            Else
                sSQL_Insert = sSQL_Insert & " SH.TENSO_FL <> " & 1 & " AND "
                sSQL_Insert = sSQL_Insert & " SH.KEIJO_FL = " & 1 & " AND "
            End If
            ' Each date bound is optional and is skipped when blank or whitespace; both bounds are
            ' inclusive. DEN_YMD is compared with a quoted string, so VoucherDateFrom and
            ' VoucherDateTo must be in the same text form as the stored dates.
            If VoucherDateFrom.Trim() <> "" Then
                ' Replace doubles any single quote so the value stays inside the SQL string
                ' literal; the same is done for every string embedded in these queries.
                sSQL_Insert = sSQL_Insert & " SH.DEN_YMD >= '" & Replace(VoucherDateFrom, "'", "''") & "' AND "
            End If
            If VoucherDateTo.Trim() <> "" Then
                sSQL_Insert = sSQL_Insert & " SH.DEN_YMD <= '" & Replace(VoucherDateTo, "'", "''") & "' AND "
            End If
            sSQL_Insert = sSQL_Insert & " YSM.TENKI_KBN = " & g_nSirTenkiKbn & " AND "
            ' The company filter is applied to SH only; the joins carry the same KAISYA_CD to
            ' every other table.
            sSQL_Insert = sSQL_Insert & " SH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            ' The whole copy is one statement, and RunSql's return code is the only success signal
            ' the function checks.
            cnErr = FK01.gcnnMain.RunSql(sSQL_Insert, 0)

            ' Select Case stops at the first match, so the key and lock errors are tested before
            ' the generic nonzero case to get their own messages. A zero code falls through to the
            ' success assignment.
            Select Case cnErr
                Case Com01Def.Com01Err.PrKeyErr
                    ' The key and lock messages name the work table in parentheses, so the caller
                    ' can tell which insert failed.
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & "(弥生仕訳ワーク(仕入))"
                    Return -255
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & "(弥生仕訳ワーク(仕入))"
                    Return -255
                Case Is <> 0
                    PO_ErrMsg = "弥生仕訳ワーク(仕入)の追加に失敗しました。"
                    Return -255
            End Select

            Insert_WF21_SIWAKE_SIR_Kuro = 0

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message ends with the declaring type
            ' and the method name after the exception text; the return value stays at the preset
            ' -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function

    '''************************************************************************************************
    ''' <summary>
    '''     弥生仕訳ワーク(仕入)(赤字)に追加
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0 = OK/-255 = NG</returns>
    ''' <remarks></remarks>
    '''************************************************************************************************
    Private Function Insert_WF21_SIWAKE_SIR_Aka(ByVal PI_DataNo As Integer, _
                                                ByVal PI_MntYmd As String, _
                                                ByVal PI_DataKbn As enmDataKbn, _
                                                ByRef PO_ErrMsg As String, _
                                                Optional ByVal PI_MntYmd_Del As String = "") As Integer

        Insert_WF21_SIWAKE_SIR_Aka = -255

        Try

            Dim cnErr As Com01Def.Com01Err

            PO_ErrMsg = ""

            Dim sSQL_Insert As String = ""

            '**** フィールド設定 ****
            sSQL_Insert = sSQL_Insert & "INSERT INTO WF21_SIWAKE_SIR ("
            sSQL_Insert = sSQL_Insert & " DATA_KBN, " '//データ区分 
            sSQL_Insert = sSQL_Insert & " DATA_NO, " '//伝票番号
            sSQL_Insert = sSQL_Insert & " MEI_SEQ,"
            sSQL_Insert = sSQL_Insert & " LINE_NO, " '//行番号
            sSQL_Insert = sSQL_Insert & " DEN_YMD, " '//伝票日付　
            sSQL_Insert = sSQL_Insert & " DEN_NO, " '//伝票NO
            sSQL_Insert = sSQL_Insert & " SIRSK_CD, " '//仕入先コード
            sSQL_Insert = sSQL_Insert & " TAX_PROC_FL, " '//内税処理FL　 
            sSQL_Insert = sSQL_Insert & " M42_YAYOI_HJO, " '//M42.弥生連動ﾌｨｰﾙﾄﾞ　
            sSQL_Insert = sSQL_Insert & " M28_YAYOI_BMN, " '//M28.弥生連動ﾌｨｰﾙﾄﾞ　
            sSQL_Insert = sSQL_Insert & " TEKI_NM1, " '//摘要名１　
            sSQL_Insert = sSQL_Insert & " TEKI_NM2, " '//摘要名2　
            sSQL_Insert = sSQL_Insert & " KEIJO_FL, " '//計上済FL　
            sSQL_Insert = sSQL_Insert & " TENSO_FL, " '//転送済FL　
            sSQL_Insert = sSQL_Insert & " LOG_FL, " '//ログFL　
            sSQL_Insert = sSQL_Insert & " MNT_YMD, " '//更新年月日　
            sSQL_Insert = sSQL_Insert & " DENKU_CD, " '//伝区コード　
            sSQL_Insert = sSQL_Insert & " DENKU_RM, " '//伝区略名
            sSQL_Insert = sSQL_Insert & " ZEIDEN_FL, " '//税伝FL　
            sSQL_Insert = sSQL_Insert & " GENKAKE_FL, " '//現掛FL　

            sSQL_Insert = sSQL_Insert & " SUR_FUGO, " '//数量符号　
            sSQL_Insert = sSQL_Insert & " TANKA_FUGO, " '//単価符号　
            sSQL_Insert = sSQL_Insert & " KNG_FUGO, " '//金額符号　
            sSQL_Insert = sSQL_Insert & " M52_KARI_KMK, " '//M52.借方科目　
            sSQL_Insert = sSQL_Insert & " M52_KARI_HJO_FL, " '//M52.借方補助科目FL　
            sSQL_Insert = sSQL_Insert & " M52_KARI_HJO, " '//M52.借方補助科目　
            sSQL_Insert = sSQL_Insert & " KAZEI_CD, " '//課税区分コード　
            sSQL_Insert = sSQL_Insert & " ZEIRIT, " '//税率　
            sSQL_Insert = sSQL_Insert & " KIN, " '//金額
            sSQL_Insert = sSQL_Insert & " ZEIOFF, " '//内税額　
            sSQL_Insert = sSQL_Insert & " ZEI, " '//税額　
            sSQL_Insert = sSQL_Insert & " IKKATUZEI,"

            sSQL_Insert = sSQL_Insert & " KARI_KMK, " '//借方科目-弥生連動
            sSQL_Insert = sSQL_Insert & " KASI_KMK " '//貸方科目-弥生連動　
            sSQL_Insert = sSQL_Insert & ") "

            sSQL_Insert = sSQL_Insert & "SELECT "
            ' DATA_KBN comes from the caller's enmDataKbn, converted to its integer value and
            ' embedded as a literal, so every row from one call shares the same class.
            sSQL_Insert = sSQL_Insert & " " & CInt(PI_DataKbn) & " AS DATA_KBN, "   '//データ区分 
            ' The SELECT reads the logged header SHL instead of the live D31 header. The other
            ' columns use the same expressions as the live function, so both functions produce
            ' rows of the same shape in WF21_SIWAKE_SIR.
            sSQL_Insert = sSQL_Insert & " SHL.DATA_NO, " '//伝票番号
            sSQL_Insert = sSQL_Insert & " SBL.MEI_SEQ,"
            sSQL_Insert = sSQL_Insert & " SBL.LINE_NO, " '//行番号
            sSQL_Insert = sSQL_Insert & " SHL.DEN_YMD, " '//伝票日付　
            sSQL_Insert = sSQL_Insert & " SHL.DEN_NO, " '//伝票NO
            sSQL_Insert = sSQL_Insert & " SHL.SIRSK_CD, " '//仕入先コード
            sSQL_Insert = sSQL_Insert & " SHL.TAX_PROC_FL, " '//内税処理FL　
            sSQL_Insert = sSQL_Insert & " SR.YAYOI_HJO AS M42_YAYOI_HJO, " '//M42.弥生連動ﾌｨｰﾙﾄﾞ　
            sSQL_Insert = sSQL_Insert & " BK.YAYOI_BMN AS M28_YAYOI_BMN, " '//M28.弥生連動ﾌｨｰﾙﾄﾞ　
            sSQL_Insert = sSQL_Insert & " SHL.TEKI_NM1, " '//摘要名１　
            sSQL_Insert = sSQL_Insert & " SHL.TEKI_NM2, " '//摘要名2　
            sSQL_Insert = sSQL_Insert & " SHL.KEIJO_FL, " '//計上済FL　
            ' For Rireki_Del, each row is stamped with TENSO_FL 2, LOG_FL 4 and the MNT_YMD from
            ' PI_MntYmd_Del, so callers passing that class supply the argument. For every other
            ' class, these three values are copied from the log header and PI_MntYmd_Del is
            ' ignored.
            If PI_DataKbn = enmDataKbn.Rireki_Del Then
                sSQL_Insert = sSQL_Insert & " " & 2 & " AS TENSO_FL, " '//転送済FL　
                sSQL_Insert = sSQL_Insert & " " & 4 & " AS LOG_FL, " '//ログFL　
                sSQL_Insert = sSQL_Insert & " '" & Replace(PI_MntYmd_Del, "'", "''") & "' AS MNT_YMD, " '//更新年月日　
            Else
                sSQL_Insert = sSQL_Insert & " SHL.TENSO_FL, " '//転送済FL　
                sSQL_Insert = sSQL_Insert & " SHL.LOG_FL, " '//ログFL　
                sSQL_Insert = sSQL_Insert & " SHL.MNT_YMD, " '//更新年月日　
            End If
            sSQL_Insert = sSQL_Insert & " SBL.DENKU_CD, " '//伝区コード　
            sSQL_Insert = sSQL_Insert & " DK.DENKU_RM, " '//伝区略名
            sSQL_Insert = sSQL_Insert & " DK.ZEIDEN_FL, " '//税伝FL　
            sSQL_Insert = sSQL_Insert & " DK.GENKAKE_FL, " '//現掛FL　
            sSQL_Insert = sSQL_Insert & " DK.SUR_FUGO, " '//数量符号　
            sSQL_Insert = sSQL_Insert & " DK.TANKA_FUGO, " '//単価符号　
            sSQL_Insert = sSQL_Insert & " DK.KNG_FUGO, " '//金額符号　
            sSQL_Insert = sSQL_Insert & " (CASE SBL.DENKU_CD " '//M52.借方科目　
            sSQL_Insert = sSQL_Insert & "   WHEN '114' THEN HN.YAYOI_KARI_KMK "
            sSQL_Insert = sSQL_Insert & "   ELSE '' "
            sSQL_Insert = sSQL_Insert & "  END) AS M52_KARI_KMK, "

            sSQL_Insert = sSQL_Insert & " (CASE SBL.DENKU_CD " '//M52.借方補助科目FL　
            sSQL_Insert = sSQL_Insert & "   WHEN '114' THEN HN.YAYOI_KARI_HJO_FL "
            sSQL_Insert = sSQL_Insert & "   ELSE 0 "
            sSQL_Insert = sSQL_Insert & "  END) AS M52_KARI_HJO_FL, "

            sSQL_Insert = sSQL_Insert & " (CASE SBL.DENKU_CD " '//M52.借方補助科目　
            sSQL_Insert = sSQL_Insert & "   WHEN '114' THEN HN.YAYOI_KARI_HJO "
            sSQL_Insert = sSQL_Insert & "   ELSE '' "
            sSQL_Insert = sSQL_Insert & "  END) AS M52_KARI_HJO, "

            sSQL_Insert = sSQL_Insert & " SBL.KAZEI_CD, " '//課税区分コード　
            sSQL_Insert = sSQL_Insert & " SBL.ZEIRIT, " '//税率　
            sSQL_Insert = sSQL_Insert & " SBL.KIN, " '//金額　
            sSQL_Insert = sSQL_Insert & " SBL.ZEIOFF, " '//内税額　
            sSQL_Insert = sSQL_Insert & " SBL.ZEI, " '//税額　
            sSQL_Insert = sSQL_Insert & " (CASE SBL.DENKU_CD "
            sSQL_Insert = sSQL_Insert & "   WHEN '995' THEN SBL.KAIK_IKKATUZEI "
            sSQL_Insert = sSQL_Insert & "   WHEN '997' THEN SBL.MIHA_IKKATUZEI "
            sSQL_Insert = sSQL_Insert & "   ELSE SBL.IKKATUZEI "
            sSQL_Insert = sSQL_Insert & "  END) AS IKKATUZEI, "

            sSQL_Insert = sSQL_Insert & " YSM.KARI_KMK, " '//借方科目-弥生連動　
            sSQL_Insert = sSQL_Insert & " YSM.KASI_KMK " '//貸方科目-弥生連動　

            sSQL_Insert = sSQL_Insert & "FROM "
            sSQL_Insert = sSQL_Insert & " DR31_SIR_HD_LOG AS SHL "

            ' Body log lines are matched on MNT_YMD as well as DATA_NO, so only the lines saved
            ' with the same snapshot as the header are read. Without that condition, lines from
            ' every logged version of the voucher would be joined in.
            sSQL_Insert = sSQL_Insert & " INNER JOIN DR32_SIR_BD_LOG AS SBL ON "
            sSQL_Insert = sSQL_Insert & "  (SHL.KAISYA_CD = SBL.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   SHL.DATA_NO = SBL.DATA_NO AND "
            sSQL_Insert = sSQL_Insert & "   SHL.MNT_YMD = SBL.MNT_YMD) "

            sSQL_Insert = sSQL_Insert & " INNER JOIN C06_DENKU AS DK ON "
            sSQL_Insert = sSQL_Insert & "  (SBL.KAISYA_CD = DK.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   SBL.DENKU_CD = DK.DENKU_CD) "

            sSQL_Insert = sSQL_Insert & " LEFT JOIN M52_HIN AS HN ON "
            sSQL_Insert = sSQL_Insert & "  (SBL.KAISYA_CD = HN.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   SBL.HIN_CD = HN.HIN_CD) "

            sSQL_Insert = sSQL_Insert & " INNER JOIN C81_YAYOI AS YSM ON "
            sSQL_Insert = sSQL_Insert & "  (DK.KAISYA_CD = YSM.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   DK.DENKU_CD = YSM.DENKU_CD) "

            sSQL_Insert = sSQL_Insert & " INNER JOIN M42_SIRSK AS SR ON "
            sSQL_Insert = sSQL_Insert & "  (SHL.KAISYA_CD = SR.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   SHL.SIRSK_CD = SR.SIRSK_CD) "

            sSQL_Insert = sSQL_Insert & " INNER JOIN M28_BUKA AS BK ON "
            sSQL_Insert = sSQL_Insert & "  (SHL.KAISYA_CD = BK.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   SHL.BUKA_CD = BK.BUKA_CD) "

            ' Selection is by a single voucher snapshot: PI_DataNo and PI_MntYmd pick the log
            ' header. Unlike the live query, there is no transfer, posting, date or supplier
            ' dash-string filter, so every line of that snapshot that passes SIWAKE_FL and the
            ' class test is copied.
            sSQL_Insert = sSQL_Insert & "WHERE "
            sSQL_Insert = sSQL_Insert & " DK.SIWAKE_FL = " & 1 & " AND "
            ' PI_DataNo is an Integer and is embedded unquoted. PI_MntYmd must match the stored
            ' MNT_YMD text exactly, because the comparison is string equality.
            sSQL_Insert = sSQL_Insert & " SHL.DATA_NO = " & PI_DataNo & " AND "
            sSQL_Insert = sSQL_Insert & " SHL.MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "' AND "
            sSQL_Insert = sSQL_Insert & " YSM.TENKI_KBN = " & g_nSirTenkiKbn & " AND "
            sSQL_Insert = sSQL_Insert & " SHL.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            cnErr = FK01.gcnnMain.RunSql(sSQL_Insert, 0)

            Select Case cnErr
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & "(弥生仕訳ワーク(仕入))"
                    Return -255
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & "(弥生仕訳ワーク(仕入))"
                    Return -255
                Case Is <> 0
                    PO_ErrMsg = "弥生仕訳ワーク(仕入)の追加に失敗しました。"
                    Return -255
            End Select

            Insert_WF21_SIWAKE_SIR_Aka = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function

    '''************************************************************************************************
    ''' <summary>
    '''     弥生仕訳ワーク(支払)(黒字)に追加
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0 = OK/-255 = NG</returns>
    ''' <remarks></remarks>
    '''************************************************************************************************
    Private Function Insert_WF21_SIWAKE_SHA_Kuro(ByRef PO_ErrMsg As String) As Integer

        Insert_WF21_SIWAKE_SHA_Kuro = -255

        Try

            Dim cnErr As Com01Def.Com01Err

            PO_ErrMsg = ""

            Dim sSQL_Insert As String = ""

            '**** フィールド設定 ****
            sSQL_Insert = sSQL_Insert & "INSERT INTO WF21_SIWAKE_SHA ("
            ' Payment work rows have their own column set. They have no TAX_PROC_FL, KEIJO_FL,
            ' quantity or price signs, product debit columns or IKKATUZEI, but add the account's
            ' M24_YAYOI_HJO, the note number and due date, and MIHA_KIN. As with the purchase
            ' inserts, this list pairs with the SELECT by position.
            sSQL_Insert = sSQL_Insert & " DATA_KBN, " '//データ区分 
            sSQL_Insert = sSQL_Insert & " DATA_NO, " '//伝票番号
            sSQL_Insert = sSQL_Insert & " MEI_SEQ,"
            sSQL_Insert = sSQL_Insert & " LINE_NO, " '//行番号
            sSQL_Insert = sSQL_Insert & " DEN_YMD, " '//伝票日付　
            sSQL_Insert = sSQL_Insert & " DEN_NO, " '//伝票NO
            sSQL_Insert = sSQL_Insert & " SIRSK_CD, " '//仕入先コード
            sSQL_Insert = sSQL_Insert & " M42_YAYOI_HJO, " '//M42.弥生連動ﾌｨｰﾙﾄﾞ　
            sSQL_Insert = sSQL_Insert & " M28_YAYOI_BMN, " '//M28.弥生連動ﾌｨｰﾙﾄﾞ　
            sSQL_Insert = sSQL_Insert & " TEKI_NM1, " '//摘要名１　
            sSQL_Insert = sSQL_Insert & " TEKI_NM2, " '//摘要名2　
            sSQL_Insert = sSQL_Insert & " TENSO_FL, " '//転送済FL　
            sSQL_Insert = sSQL_Insert & " LOG_FL, " '//ログFL　
            sSQL_Insert = sSQL_Insert & " MNT_YMD, " '//更新年月日　
            sSQL_Insert = sSQL_Insert & " DENKU_CD, " '//伝区コード　
            sSQL_Insert = sSQL_Insert & " DENKU_RM, " '//伝区略名
            sSQL_Insert = sSQL_Insert & " KNG_FUGO, " '//金額符号　
            sSQL_Insert = sSQL_Insert & " M24_YAYOI_HJO, " '//M24.弥生連動ﾌｨｰﾙﾄﾞ　
            sSQL_Insert = sSQL_Insert & " TEG_NO, " '//手形NO　
            sSQL_Insert = sSQL_Insert & " TEG_YMD, " '//手形期日　
            sSQL_Insert = sSQL_Insert & " KIN, " '//金額　
            sSQL_Insert = sSQL_Insert & " ZEIOFF, " '//内税額　
            sSQL_Insert = sSQL_Insert & " ZEI, " '//税額　
            sSQL_Insert = sSQL_Insert & " MIHA_KIN, " '//未払金額　
            sSQL_Insert = sSQL_Insert & " KARI_KMK, " '//借方科目-弥生連動　
            sSQL_Insert = sSQL_Insert & " KASI_KMK " '//貸方科目-弥生連動　
            sSQL_Insert = sSQL_Insert & ") "

            sSQL_Insert = sSQL_Insert & "SELECT "
            sSQL_Insert = sSQL_Insert & " " & 0 & " AS DATA_KBN, "   '//データ区分 
            sSQL_Insert = sSQL_Insert & " SH.DATA_NO, " '//伝票番号
            sSQL_Insert = sSQL_Insert & " SB.MEI_SEQ,"
            sSQL_Insert = sSQL_Insert & " SB.LINE_NO, " '//行番号
            sSQL_Insert = sSQL_Insert & " SH.DEN_YMD, " '//伝票日付　
            sSQL_Insert = sSQL_Insert & " SH.DEN_NO, " '//伝票NO
            sSQL_Insert = sSQL_Insert & " SH.SIRSK_CD, " '//仕入先コード
            sSQL_Insert = sSQL_Insert & " SR.YAYOI_HJO AS M42_YAYOI_HJO, " '//M42.弥生連動ﾌｨｰﾙﾄﾞ　
            sSQL_Insert = sSQL_Insert & " BK.YAYOI_BMN AS M28_YAYOI_BMN, " '//M28.弥生連動ﾌｨｰﾙﾄﾞ　
            sSQL_Insert = sSQL_Insert & " SH.TEKI_NM1, " '//摘要名１　
            sSQL_Insert = sSQL_Insert & " SH.TEKI_NM2, " '//摘要名2　
            ' TENSO_FL is copied from the payment header, while LOG_FL is fixed at 0, as for live
            ' purchase rows.
            sSQL_Insert = sSQL_Insert & " SH.TENSO_FL, " '//転送済FL　
            sSQL_Insert = sSQL_Insert & " " & 0 & " AS LOG_FL, " '//ログFL　
            sSQL_Insert = sSQL_Insert & " SH.MNT_YMD, " '//更新年月日　
            sSQL_Insert = sSQL_Insert & " SB.DENKU_CD, " '//伝区コード　
            sSQL_Insert = sSQL_Insert & " DK.DENKU_RM, " '//伝区略名
            sSQL_Insert = sSQL_Insert & " DK.KNG_FUGO, " '//金額符号　
            ' M24_KOZA is left-joined, so a line without a matching KOZA_CD still yields a row;
            ' ISNULL then writes '' instead of NULL for the missing YAYOI_HJO.
            sSQL_Insert = sSQL_Insert & " ISNULL(KZ.YAYOI_HJO, '') AS M24_YAYOI_HJO, " '//M24.弥生連動ﾌｨｰﾙﾄﾞ　
            sSQL_Insert = sSQL_Insert & " SB.TEG_NO, " '//手形NO　
            sSQL_Insert = sSQL_Insert & " SB.TEG_YMD, " '//手形期日　
            sSQL_Insert = sSQL_Insert & " SB.KIN, " '//金額
            sSQL_Insert = sSQL_Insert & " SB.ZEIOFF, " '//内税額　
            sSQL_Insert = sSQL_Insert & " SB.ZEI, " '//税額　
            sSQL_Insert = sSQL_Insert & " SB.MIHA_KIN, " '//未払金額　

            '//借方科目-弥生連動　
            sSQL_Insert = sSQL_Insert & " CASE YSM.KARI_BUN_FL "
            ' Debit account choice: when the C81_YAYOI row has KARI_BUN_FL 1, the line's account
            ' type KZ.KOZA_SYU selects KARI_BUN_KMK1 for 2 and KARI_BUN_KMK2 for 1. Any other
            ' type, including NULL when no account row matched, falls back to KARI_KMK, as does
            ' any KARI_BUN_FL other than 1. Example: KARI_BUN_FL 1 with KOZA_SYU 1 writes
            ' KARI_BUN_KMK2.
            sSQL_Insert = sSQL_Insert & "  WHEN 1 THEN "
            sSQL_Insert = sSQL_Insert & "   CASE KZ.KOZA_SYU "
            sSQL_Insert = sSQL_Insert & "    WHEN " & 2 & " THEN YSM.KARI_BUN_KMK1 "
            sSQL_Insert = sSQL_Insert & "    WHEN " & 1 & " THEN YSM.KARI_BUN_KMK2 "
            sSQL_Insert = sSQL_Insert & "    ELSE YSM.KARI_KMK "
            sSQL_Insert = sSQL_Insert & "   END "
            sSQL_Insert = sSQL_Insert & "  ELSE YSM.KARI_KMK "
            sSQL_Insert = sSQL_Insert & " END AS KARI_KMK, "

            '//貸方科目-弥生連動　
            sSQL_Insert = sSQL_Insert & " CASE YSM.KASI_BUN_FL "
            ' The credit account follows the same rule using the KASI_* columns and its own
            ' KASI_BUN_FL, so debit and credit split independently. For instance, KASI_BUN_FL 0
            ' always writes KASI_KMK, whatever the account type.
            sSQL_Insert = sSQL_Insert & "  WHEN 1 THEN "
            sSQL_Insert = sSQL_Insert & "   CASE KZ.KOZA_SYU "
            sSQL_Insert = sSQL_Insert & "    WHEN " & 2 & " THEN YSM.KASI_BUN_KMK1 "
            sSQL_Insert = sSQL_Insert & "    WHEN " & 1 & " THEN YSM.KASI_BUN_KMK2 "
            sSQL_Insert = sSQL_Insert & "    ELSE YSM.KASI_KMK "
            sSQL_Insert = sSQL_Insert & "   END "
            sSQL_Insert = sSQL_Insert & "  ELSE YSM.KASI_KMK "
            sSQL_Insert = sSQL_Insert & " END AS KASI_KMK "

            sSQL_Insert = sSQL_Insert & "FROM "
            sSQL_Insert = sSQL_Insert & " D81_SHA_HD AS SH "

            sSQL_Insert = sSQL_Insert & " INNER JOIN D82_SHA_BD AS SB ON "
            sSQL_Insert = sSQL_Insert & "  (SH.KAISYA_CD = SB.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   SH.DATA_NO = SB.DATA_NO) "

            sSQL_Insert = sSQL_Insert & " INNER JOIN C06_DENKU AS DK ON "
            sSQL_Insert = sSQL_Insert & "  (SB.KAISYA_CD = DK.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   SB.DENKU_CD = DK.DENKU_CD) "

            sSQL_Insert = sSQL_Insert & " INNER JOIN C81_YAYOI AS YSM ON "
            sSQL_Insert = sSQL_Insert & "  (DK.KAISYA_CD = YSM.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   DK.DENKU_CD = YSM.DENKU_CD) "

            sSQL_Insert = sSQL_Insert & " INNER JOIN M42_SIRSK AS SR ON "
            sSQL_Insert = sSQL_Insert & "  (SH.KAISYA_CD = SR.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   SH.SIRSK_CD = SR.SIRSK_CD) "

            sSQL_Insert = sSQL_Insert & " INNER JOIN M28_BUKA AS BK ON "
            sSQL_Insert = sSQL_Insert & "  (SH.KAISYA_CD = BK.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   SH.BUKA_CD = BK.BUKA_CD) "

            ' The account is joined on the body line's KOZA_CD, so the account type, and with it
            ' the chosen accounts, can differ from line to line within one payment voucher.
            sSQL_Insert = sSQL_Insert & " LEFT JOIN M24_KOZA AS KZ ON "
            sSQL_Insert = sSQL_Insert & "  (SB.KAISYA_CD = KZ.KAISYA_CD AND "
            sSQL_Insert = sSQL_Insert & "   SB.KOZA_CD = KZ.KOZA_CD) "

            sSQL_Insert = sSQL_Insert & "WHERE "
            ' The same SIWAKE_FL and supplier dash-string filters as the purchase query apply
            ' here.
            sSQL_Insert = sSQL_Insert & " DK.SIWAKE_FL = " & 1 & " AND "
            sSQL_Insert = sSQL_Insert & " SR.YAYOI_HJO <> '------------------------' AND "

            '//集計区分が計上の場合、転送済で抽出対象とする
            If g_nOutKbn = genmOutKbn.Sumi Then
                ' Payment headers are filtered on TENSO_FL alone: it must be 1 when g_nOutKbn is
                ' Sumi and anything but 1 otherwise. There is no KEIJO_FL test and no branch on
                ' FK01.gunyAKAKUROTENKI_KBN, so a header with TENSO_FL 2 qualifies in the non-Sumi
                ' mode whatever that setting is.
                sSQL_Insert = sSQL_Insert & " SH.TENSO_FL = " & 1 & " AND "
                '//集計区分が未処理の場合
            Else
                sSQL_Insert = sSQL_Insert & " SH.TENSO_FL <> " & 1 & " AND "
            End If
            If VoucherDateFrom.Trim() <> "" Then
                sSQL_Insert = sSQL_Insert & " SH.DEN_YMD >= '" & Replace(VoucherDateFrom, "'", "''") & "' AND "
            End If
            If VoucherDateTo.Trim() <> "" Then
                sSQL_Insert = sSQL_Insert & " SH.DEN_YMD <= '" & Replace(VoucherDateTo, "'", "''") & "' AND "
            End If
            ' The payment posting class g_nShaTenkiKbn, not the purchase one, chooses the
            ' C81_YAYOI rows for this insert.
            sSQL_Insert = sSQL_Insert & " YSM.TENKI_KBN = " & g_nShaTenkiKbn & " AND "
            sSQL_Insert = sSQL_Insert & " SH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            cnErr = FK01.gcnnMain.RunSql(sSQL_Insert, 0)

            Select Case cnErr
                Case Com01Def.Com01Err.PrKeyErr
                    ' The key and lock messages here name the payment work table, so the caller
                    ' can tell this failure apart from a purchase insert failure.
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & "(弥生仕訳ワーク(支払))"
                    Return -255
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & "(弥生仕訳ワーク(支払))"
                    Return -255
                Case Is <> 0
                    PO_ErrMsg = "弥生仕訳ワーク(支払)の追加に失敗しました。"
                    Return -255
            End Select

            Insert_WF21_SIWAKE_SHA_Kuro = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function
End Module
