' Copies database rows into the order header structure and its detail structures, converting each
' column to the field's type and trimming most text. SetToStructHd fills the header from one row.
' SetToStructBd takes that same header by reference, builds one detail from a joined row, and
' appends it to the header's Bd collection. It also reads per-detail totals from summary tables in
' the passed DataSet and calls GetJyuZaikoLst for the stock list. The detail fill reads KAISYA_CD
' and JDATA_NO from the header structure, so the header must be filled before any detail is added.
Imports FKCommon
Imports FKCommon.Util
Imports FKCommon.DB
Imports System.Data.SqlClient

Partial Public Class CLS_D06_Jyu

#Region "データ構造体"
    ''' <summary>
    ''' There is no error handling here: a missing column, or DBNull in a column passed to CStr,
    ''' CInt, CDec or CDate, raises an exception to the caller. Any fields assigned before the
    ''' failing column keep their new values in PO_Struct.
    ''' </summary>
    Private Sub SetToStructHd(ByRef PI_dr As DataRow,
                            ByRef PO_Struct As gtypJyuHd)

        '   機能      :   データロウの内容を内部構造体へセットする（受注ヘッダ用）
        PO_Struct.Initialize()
        ' Trim removes leading and trailing spaces from code and name columns, so later
        ' comparisons against typed input are not thrown off by padding.
        PO_Struct.KAISYA_CD = CStr(PI_dr.Item("KAISYA_CD")).Trim            '会社コード 
        PO_Struct.JDATA_NO = CInt(PI_dr.Item("JDATA_NO"))                 '伝票番号
        PO_Struct.JYU_NO = CStr(PI_dr.Item("JYU_NO")).Trim                  '伝票番号
        ' A value of 0 here is treated further down as a header with no source quote.
        PO_Struct.MDATA_NO = CInt(PI_dr.Item("MDATA_NO"))                 '見積番号
        PO_Struct.MIT_NO = CStr(PI_dr.Item("MIT_NO")).Trim                  '見積番号
        PO_Struct.APPROVAL_FL = CInt(PI_dr.Item("APPROVAL_FL"))             '承認済フラグ
        PO_Struct.APPROVER_CD = CStr(PI_dr.Item("APPROVER_CD")).Trim        '承認者コード
        PO_Struct.APPROVER_NM = CStr(PI_dr.Item("APPROVER_NM")).Trim        '承認者名
        PO_Struct.APPROVAL_YMD = CStr(PI_dr.Item("APPROVAL_YMD")).Trim      '承認日
        PO_Struct.SETL_YMD = CStr(PI_dr.Item("SETL_YMD")).Trim              '決済日
        PO_Struct.DEN_YMD = CStr(PI_dr.Item("DEN_YMD")).Trim                '受注日

        PO_Struct.NOUKI_YMD = CStr(PI_dr.Item("NOUKI_YMD")).Trim            '納期Ｙ      
        PO_Struct.TIKU_CD = CStr(PI_dr.Item("TIKU_CD")).Trim                '地区コード
        PO_Struct.TOKSK_TNO = CStr(PI_dr.Item("TOKSK_TNO")).Trim            '得意先担当者
        PO_Struct.TOKSK_CD = CStr(PI_dr.Item("TOKSK_CD")).Trim              '得意先コード
        PO_Struct.TOKSK_NM1 = CStr(PI_dr.Item("TOKSK_NM1")).Trim            '得意先名称１
        PO_Struct.TOKSK_NM2 = CStr(PI_dr.Item("TOKSK_NM2")).Trim            '得意先名称２
        PO_Struct.GOTANTOU = CStr(PI_dr.Item("GOTANTOU")).Trim              '御担当

        PO_Struct.GENKAKE_FL = CInt(PI_dr.Item("GENKAKE_FL"))               '現掛区分
        PO_Struct.TAX_PROC_FL = CInt(PI_dr.Item("TAX_PROC_FL"))             '課税区分
        PO_Struct.TAN_CD = CStr(PI_dr.Item("TAN_CD")).Trim                  '担当コード

        PO_Struct.BUKA_CD = CStr(PI_dr.Item("BUKA_CD")).Trim                '部課コード
        PO_Struct.JIGYOU_CD = CStr(PI_dr.Item("JIGYOU_CD")).Trim            '事業所コード

        PO_Struct.PROJ_CD = CStr(PI_dr.Item("PROJ_CD")).Trim                'プロジェクトコード
        PO_Struct.KENMEI = CStr(PI_dr.Item("KENMEI")).Trim                  '件名
        PO_Struct.NOUNYU_CD = CStr(PI_dr.Item("NOUNYU_CD")).Trim            '納入先コード
        PO_Struct.NOUNYU_NM1 = CStr(PI_dr.Item("NOUNYU_NM1")).Trim          '納入先名１
        PO_Struct.NOUNYU_NM2 = CStr(PI_dr.Item("NOUNYU_NM2")).Trim          '納入先名２
        PO_Struct.POST_NO = CStr(PI_dr.Item("POST_NO")).Trim                '納入先郵便番号
        PO_Struct.ADR1 = CStr(PI_dr.Item("ADR1")).Trim                      '納入先住所１
        PO_Struct.ADR2 = CStr(PI_dr.Item("ADR2")).Trim                      '納入先住所２
        PO_Struct.ADR3 = CStr(PI_dr.Item("ADR3")).Trim                      '納入先住所３
        PO_Struct.ADR4 = CStr(PI_dr.Item("ADR4")).Trim                      '納入先住所４
        PO_Struct.TELNO = CStr(PI_dr.Item("TELNO")).Trim                    '納入先電話番号
        PO_Struct.FAXNO = CStr(PI_dr.Item("FAXNO")).Trim                    '納入先FAX
        PO_Struct.NOUNYU_GOTANTOU = CStr(PI_dr.Item("NOUNYU_GOTANTOU")).Trim  '納入先御担当
        PO_Struct.BUSYO_CD = CStr(PI_dr.Item("BUSYO_CD")).Trim              '納入先部署コード
        PO_Struct.BUSYO_NM = CStr(PI_dr.Item("BUSYO_NM")).Trim              '納入先部署名称
        PO_Struct.TEKI_CD = CStr(PI_dr.Item("TEKI_CD")).Trim                '摘要コード
        PO_Struct.TEKI_NM1 = CStr(PI_dr.Item("TEKI_NM1")).Trim              '摘要１
        PO_Struct.TEKI_NM2 = CStr(PI_dr.Item("TEKI_NM2")).Trim              '摘要２
        PO_Struct.TUKA_CD = CStr(PI_dr.Item("TUKA_CD")).Trim
        ' CDec keeps the exchange rate as Decimal, so no binary floating-point rounding is
        ' introduced.
        PO_Struct.RATE = CDec(PI_dr.Item("RATE"))

        PO_Struct.SHIP_VIA = CStr(PI_dr.Item("SHIP_VIA")).Trim
        PO_Struct.VESSEL_NAME_TITLE = CStr(PI_dr.Item("VESSEL_NAME_TITLE")).Trim
        PO_Struct.VESSEL_NAME = CStr(PI_dr.Item("VESSEL_NAME")).Trim
        PO_Struct.MEMO = CStr(PI_dr.Item("MEMO")).Trim

        PO_Struct.CHECK_FL = CInt(PI_dr.Item("CHECK_FL"))                   'チェックフラグ
        PO_Struct.DENHA_FL = CInt(PI_dr.Item("DENHA_FL"))
        PO_Struct.ORD_CONF_FL = CInt(PI_dr.Item("ORD_CONF_FL"))
        PO_Struct.PROF_INV_FL = CInt(PI_dr.Item("PROF_INV_FL"))
        PO_Struct.IMPORT_FL = CInt(PI_dr.Item("IMPORT_FL"))

        ' Timestamps are stored as text with the invariant culture, so the separators stay "/" and
        ' ":" and the hour uses a 24-hour clock whatever the thread culture is.
        PO_Struct.TRK_YMD = CDate(PI_dr.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss",
                                                System.Globalization.DateTimeFormatInfo.InvariantInfo)   '登録年月日
        PO_Struct.MNT_YMD = CDate(PI_dr.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss",
                                                System.Globalization.DateTimeFormatInfo.InvariantInfo)   '最終変更処理年月日
        PO_Struct.CHG_YMD = CDate(PI_dr.Item("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss",
                                                System.Globalization.DateTimeFormatInfo.InvariantInfo)   '変更年月日
        PO_Struct.INPMAN = CStr(PI_dr.Item("INPMAN")).Trim                  '入力担当者名
        PO_Struct.CNTER = CInt(PI_dr.Item("CNTER"))                         '入力者
        PO_Struct.CNTER_Mit = CInt(PI_dr.Item("CNTER_Mit"))                 '見積データの入力者
        PO_Struct.KNG_HSU_FL = CInt(PI_dr.Item("KNG_HSU_FL"))               '金計端数区分
        PO_Struct.TAX_HSU_FL = CInt(PI_dr.Item("TAX_HSU_FL"))               '消費税計算端数区分

        PO_Struct.CNTER_Tok = CInt(PI_dr.Item("CNTER_Tok"))                 '得意先の入力者
        ' The column counts every header made from the same quote, including this one, so
        ' subtracting 1 leaves the others. For example, 3 becomes 2. When MDATA_NO is 0 the column
        ' is not read, and the field keeps the value Initialize gave it.
        If PO_Struct.MDATA_NO <> 0 Then
            '見積データを使って作成された伝票の場合、自分も含めて見積データから作成された伝票数。
            '自分を除く場合は -1 してから格納。
            PO_Struct.OtherRelayCnt_as_MDATA_NO = CInt(PI_dr.Item("RelayCnt_as_MDATA_NO")) - 1
        End If

        ' These display names come from the same row as the codes above, so the query must supply
        ' the TIKU_NM, TOKSK_RM, TAN_RM, JIGYOU_RM and INPMAN_RM columns.
        PO_Struct.TIKU_NM = CStr(PI_dr.Item("TIKU_NM")).Trim  '地区名--<<v1.1.20230223>>-----------
        PO_Struct.TOKSK_RM = CStr(PI_dr.Item("TOKSK_RM")).Trim  '得意先漢字名称--<<v1.1.20230223>>-----------
        PO_Struct.TAN_RM = CStr(PI_dr.Item("TAN_RM")).Trim  '担当漢字名称--<<v1.1.20230223>>-----------
        PO_Struct.JIGYOU_RM = CStr(PI_dr.Item("JIGYOU_RM")).Trim  '事業所漢字名称--<<v1.1.20230223>>-----------
        PO_Struct.INPMAN_RM = CStr(PI_dr.Item("INPMAN_RM")).Trim  '入力者漢字名称--<<v1.1.20230223>>-----------

    End Sub

    ''' <summary>
    ''' Returns 0 when the detail was added, and -255 when any step failed, with the reason left in
    ''' PO_ErrMsg. PO_Struct is shared with the caller, so each successful call grows its Bd
    ''' collection by one.
    ''' </summary>
    Private Function SetToStructBd(ByRef PI_DataSet As DataSet,
                                     ByRef PI_dr As DataRow,
                            ByRef PO_Struct As gtypJyuHd, ByRef PO_ErrMsg As String) As Integer

        '   機能      :   データロウの内容を内部構造体へセットする（受注明細用）

        Dim wRow As DataRow()
        ' A new detail value is created on each call, so each entry added to Bd is independent of
        ' earlier rows.
        Dim wBd As New gtypJyuBd

        ' The failure code is set before any work, so both an early Exit Try and a caught
        ' exception return -255.
        SetToStructBd = -255
        Try
            PO_ErrMsg = "" '## 途中でコケた場合、エラーログのSTEPが更新前のままだと困るので、Set時は初期化。

            wBd.Initialize()
            wBd.JMEI_SEQ = CInt(PI_dr.Item("JMEI_SEQ"))                   '明細連番
            wBd.LINE_NO = CInt(PI_dr.Item("LINE_NO"))                     '行番号

            ' Columns with the Bd_ prefix carry the detail's own values where the joined row also
            ' has a header column of the same name.
            wBd.MDATA_NO = CInt(PI_dr.Item("Bd_MDATA_NO"))
            wBd.MIT_NO = CStr(PI_dr.Item("Bd_MIT_NO")).Trim

            wBd.DENKU_CD = CStr(PI_dr.Item("DENKU_CD")).Trim        '伝区コード
            wBd.SYUKKA_FL = CInt(PI_dr.Item("SYUKKA_FL"))           '出荷指示フラグ

            wBd.SOUKO_CD = CStr(PI_dr.Item("SOUKO_CD")).Trim        '倉庫コード
            wBd.HIN_CD = CStr(PI_dr.Item("HIN_CD")).Trim            '品名コード
            ' The item name and specification are kept untrimmed, unlike the code columns, so any
            ' leading or trailing spaces survive.
            wBd.HIN_NM1 = CStr(PI_dr.Item("HIN_NM1"))               '品名1
            wBd.KIKAKU = CStr(PI_dr.Item("KIKAKU"))                 '規格

            wBd.HIN_SYU_CD = CStr(PI_dr.Item("HIN_SYU_CD")).Trim    '品種コード
            wBd.KAZEI_CD = CStr(PI_dr.Item("KAZEI_CD")).Trim        '課税区分コード
            ' CInt rounds any fraction to the nearest even whole number, so a stored 2.5 would
            ' become 2.
            wBd.ZEIRIT = CInt(PI_dr.Item("ZEIRIT"))                 '税率
            wBd.TANKA_FL = CInt(PI_dr.Item("TANKA_FL"))             '単価フラグ

            wBd.IRI_SUR = CDec(PI_dr.Item("IRI_SUR"))
            wBd.CASE_SUR = CDec(PI_dr.Item("CASE_SUR"))             'Ｃ／Ｓ数量
            wBd.TANI_JUR = CDec(PI_dr.Item("TANI_JUR"))             '単位重量
            wBd.SUR = CDec(PI_dr.Item("SUR"))                       '数量
            wBd.TANI_NM = CStr(PI_dr.Item("TANI_NM")).Trim          '単位

            wBd.JUR = CDec(PI_dr.Item("JUR"))                       '重量
            wBd.TANKA = CDec(PI_dr.Item("TANKA"))                   '単価
            wBd.KIN = CDec(PI_dr.Item("KIN"))                       '金額
            wBd.ZEIOFF = CDec(PI_dr.Item("ZEIOFF"))                 '税抜金額
            wBd.ZEI = CDec(PI_dr.Item("ZEI"))                       '税額

            wBd.IKKATUZEI = CDec(PI_dr.Item("IKKATUZEI"))           '一括税計算額
            wBd.GENTANKA = CDec(PI_dr.Item("GENTANKA"))             '原単価
            wBd.GENKA = CDec(PI_dr.Item("GENKA"))                   '原価
            wBd.GEN_ZEIOFF = CDec(PI_dr.Item("GEN_ZEIOFF"))         '原税抜額(簡易利益用)
            wBd.GEN_ZEI = CDec(PI_dr.Item("GEN_ZEI"))               '原税額(簡易利益用)

            wBd.NOUKI_YMD = CStr(PI_dr.Item("Bd_NOUKI_YMD")).Trim      '納期Ｙ        
            wBd.GAI_TANKA = CDec(PI_dr.Item("GAI_TANKA"))           '外貨単価
            wBd.GAI_KIN = CDec(PI_dr.Item("GAI_KIN"))               '外貨金額
            ' The remark and the B_ text fields are copied as stored, without trimming.
            wBd.BIKOU = CStr(PI_dr.Item("BIKOU"))                   '備考

            wBd.B_MIT_NO = CStr(PI_dr.Item("B_MIT_NO"))
            wBd.B_RECORD_NO = CStr(PI_dr.Item("B_RECORD_NO"))
            wBd.B_KIBOU_NOUKI_YMD = CStr(PI_dr.Item("B_KIBOU_NOUKI_YMD"))
            wBd.B_MIT_YMD = CStr(PI_dr.Item("B_MIT_YMD"))
            wBd.B_HTU_YMD = CStr(PI_dr.Item("B_HTU_YMD"))
            wBd.B_USER_NAME = CStr(PI_dr.Item("B_USER_NAME"))
            wBd.B_USER_MAIL = CStr(PI_dr.Item("B_USER_MAIL"))
            ' CHECK_MK is read as an integer, so a DBNull here throws and the whole row fails with
            ' -255.
            wBd.CHECK_MK = CInt(PI_dr.Item("CHECK_MK"))

            wBd.TRK_YMD = CDate(PI_dr.Item("Bd_TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss",
                                                    System.Globalization.DateTimeFormatInfo.InvariantInfo)   '登録年月日
            wBd.MNT_YMD = CDate(PI_dr.Item("Bd_MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss",
                                                    System.Globalization.DateTimeFormatInfo.InvariantInfo)   '最終変更処理年月日
            wBd.CHG_YMD = CDate(PI_dr.Item("Bd_CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss",
                                                    System.Globalization.DateTimeFormatInfo.InvariantInfo)   '変更年月日
            wBd.INPMAN = CStr(PI_dr.Item("Bd_INPMAN")).Trim         '入力担当者名
            wBd.CNTER = CInt(PI_dr.Item("Bd_CNTER"))                '入力者

            ' This sequence is not read from the row; every detail loaded here starts at 0.
            wBd.MMEI_SEQ_for_JyuSumiFlUpd = 0

            wBd.DENKU_RM = CStr(PI_dr.Item("DENKU_RM")).Trim
            wBd.SOUKO_RM = CStr(PI_dr.Item("SOUKO_RM")).Trim
            wBd.Sou_JIGYOU_CD = CStr(PI_dr.Item("Sou_JIGYOU_CD")).Trim
            wBd.HIN_SYU_RM = CStr(PI_dr.Item("HIN_SYU_RM")).Trim
            wBd.HIN_SYU_BNR = CInt(PI_dr.Item("HIN_SYU_BNR"))
            wBd.KAZEI_RM = CStr(PI_dr.Item("KAZEI_RM")).Trim

            '出荷関係実績データ.
            wRow = PI_DataSet.Tables("Sum_Syukka").Select("JDATA_NO = " & PO_Struct.JDATA_NO &
                                                         " AND JMEI_SEQ = " & wBd.JMEI_SEQ)
            ' The filter is built from numbers, for example "JDATA_NO = 1205 AND JMEI_SEQ = 3".
            ' Only the first matching row is used. With no match, the shipment totals keep their
            ' initialized values. A missing table gives Nothing from Tables, and the resulting
            ' exception returns -255.
            If wRow.Length > 0 Then
                wBd.SyukkaCnt = CInt(wRow(0).Item("SyukkaCnt"))
                wBd.SyukkaSur = CDec(wRow(0).Item("SyukkaSur"))
                wBd.SyukkaJur = CDec(wRow(0).Item("SyukkaJur"))
                wBd.SyukkaKin = CDec(wRow(0).Item("SyukkaKin"))
            End If
            '発注入力明細の件数.
            wRow = PI_DataSet.Tables("Sum_HtuBd").Select("JDATA_NO = " & PO_Struct.JDATA_NO &
                                                         " AND JMEI_SEQ = " & wBd.JMEI_SEQ)
            ' The purchase-order detail count is taken from the Sum_HtuBd table using the same
            ' JDATA_NO and JMEI_SEQ key.
            If wRow.Length > 0 Then
                wBd.RelayHtuMeiCnt = CInt(wRow(0).Item("RelayHtuMeiCnt"))
            End If
            '仕入入力明細の件数.
            wRow = PI_DataSet.Tables("Sum_SirBd").Select("JDATA_NO = " & PO_Struct.JDATA_NO &
                                                         " AND JMEI_SEQ = " & wBd.JMEI_SEQ)
            ' The purchase-entry detail count is taken from the Sum_SirBd table, keyed the same
            ' way.
            If wRow.Length > 0 Then
                wBd.RelaySirMeiCnt = CInt(wRow(0).Item("RelaySirMeiCnt"))
            End If
            '作成した見積伝票数.
            wRow = PI_DataSet.Tables("Sum_PrdHd").Select("JDATA_NO = " & PO_Struct.JDATA_NO &
                                                         " AND JMEI_SEQ = " & wBd.JMEI_SEQ)
            ' The count of quote documents made from this line is taken from the Sum_PrdHd table.
            If wRow.Length > 0 Then
                wBd.RelayPrdDenCnt = CInt(wRow(0).Item("RelayPrdDenCnt"))
            End If
            '発注社と発注社名.
            wRow = PI_DataSet.Tables("Sum_MinHtu").Select("JDATA_NO = " & PO_Struct.JDATA_NO &
                                                             " AND JMEI_SEQ = " & wBd.JMEI_SEQ)
            ' Only the first supplier row found is used, even if several rows match the filter.
            If wRow.Length > 0 Then
                wBd.SIRSK_CD = CStr(wRow(0).Item("SIRSK_CD")).Trim
                wBd.SIRSK_RM = CStr(wRow(0).Item("SIRSK_RM")).Trim
            End If

            ' The Hin_ columns are item values carried in the joined row, kept apart from the
            ' line's own tax, currency and weight fields.
            wBd.Hin_TUKA_CD = CStr(PI_dr.Item("Hin_TUKA_CD")).Trim
            wBd.Hin_JIGYOU_CD = CStr(PI_dr.Item("Hin_JIGYOU_CD")).Trim
            wBd.Hin_KAZEI_URICD = CStr(PI_dr.Item("Hin_KAZEI_URICD")).Trim
            wBd.Hin_KAZEI_SIRCD = CStr(PI_dr.Item("Hin_KAZEI_SIRCD")).Trim

            wBd.Hin_HGEN_TNK_NUKI = CDec(PI_dr.Item("Hin_HGEN_TNK_NUKI"))
            ' The lead time is converted with CInt, so any fractional value is rounded to a whole
            ' number.
            wBd.Hin_LEAD_TIME = CInt(PI_dr.Item("Hin_LEAD_TIME"))
            wBd.Hin_TANI_JUR = CDec(PI_dr.Item("Hin_TANI_JUR"))

            wBd.Hin_HIRI_SUR = CDec(PI_dr.Item("Hin_HIRI_SUR"))
            wBd.Hin_ZAIKO_YOUHI = CInt(PI_dr.Item("Hin_ZAIKO_YOUHI"))
            wBd.Hin_GENKA_HOU = CInt(PI_dr.Item("Hin_GENKA_HOU"))
            wBd.Hin_YOTEI_SUR_YOUHI = CInt(PI_dr.Item("Hin_YOTEI_SUR_YOUHI"))
            wBd.Hin_YOTEI_SUR = CDec(PI_dr.Item("Hin_YOTEI_SUR"))

            ' GetJyuZaikoLst fills the stock list and WARI_SUR through its ByRef arguments. A
            ' negative result leaves through Exit Try, so the return stays -255, the detail is not
            ' added, and PO_ErrMsg keeps whatever that call set.
            If GetJyuZaikoLst(PO_Struct.KAISYA_CD, PO_Struct.JDATA_NO, wBd.JMEI_SEQ,
                                    wBd.JyuZaikoLst, wBd.WARI_SUR, PO_ErrMsg) < 0 Then
                Exit Try
            End If

            ' This keeps the highest detail sequence seen so far. For example, with a current
            ' maximum of 4, row 6 raises it to 6, and a later row 2 leaves it at 6.
            If PO_Struct.Max_JMEI_SEQ < wBd.JMEI_SEQ Then
                PO_Struct.Max_JMEI_SEQ = wBd.JMEI_SEQ
            End If
            ' The detail is appended only after every conversion and lookup has succeeded, so a
            ' failed row never appears half-filled in Bd.
            PO_Struct.Bd.Add(wBd)

            SetToStructBd = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' SetToStructBd after a blank line following the exception text.
            Dim currentMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                "" & currentMethod.GetMethod().ReflectedType.ToString() & vbNewLine &
                currentMethod.GetMethod().Name
        End Try
    End Function

#End Region

End Class
