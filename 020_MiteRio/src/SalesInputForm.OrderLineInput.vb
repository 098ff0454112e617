' Fills one multi-row line of the sales grid spd1_Main from an order detail record. The order's
' slip-type code is mapped to a sales slip-type code chosen by m_Target.GENKAKE_FL, and the order
' and item fields are copied in. The quantity left after earlier shipments then drives the
' quantity, case count, weight, cost and amount cells. The cost unit price is taken from the
' standard cost, the last purchase price or the warehouse moving average, according to the item's
' cost method. Finally the derived amount and cost fields are recalculated, cell states are set,
' an empty line is appended if the last line was just filled, and totals are updated.
#Region "Imports句"

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices
Imports System.Reflection

#End Region

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "Spread表示制御"

#Region "1行に対するフォーマット制御"
    ''' <summary>
    ''' 受注明細の内容を売上明細行にセットする
    ''' </summary>
    ''' <param name="PI_FirstRow"></param>
    ''' <param name="PI_MeiJLineNoInput"></param>
    ''' <param name="PI_RefreshTotal"></param>
    ''' <param name="PI_RefreshGenZaiko"></param>
    Private Sub SpdInput_On_JLineNo_Input( _
            ByVal PI_FirstRow As Integer, _
            ByVal PI_MeiJLineNoInput As typMeiJLineNoInput, _
            Optional ByVal PI_RefreshTotal As Boolean = True, _
            Optional ByVal PI_RefreshGenZaiko As Boolean = True _
            )

        ' Collects error text, which the Finally block shows once at the end. LOC_ErrMsg is also
        ' passed to GetLastSirTnk and CalcWarehouseAvgUnitPrice. Nothing between those calls and
        ' the end checks it, so filling the line continues whatever text it holds.
        Dim LOC_ErrMsg As String = ""

        'Spread設定情報
        Dim typSpdInfo As SpdComm2.gtypSpdInfo

        ' Holds the sales slip-type code derived from the order's code. It is also used below to
        ' decide whether a cost unit price is computed at all.
        Dim LOC_DenkuDefault As String              'デフォルト伝区
        Dim LOC_DenkuIdx As Integer
        Dim LOC_TANKA As Decimal
        Dim LOC_GENKA As Decimal
        Dim LOC_GENTANKA As Decimal
        Dim LOC_LASTSIR_TNK As Decimal
        Dim LOC_SOUKO_YUDO_TNK As Decimal
        Dim LOC_GAI_TANKA As Decimal
        Dim LOC_GAI_KIN As Decimal
        ' Order quantity minus the quantity already shipped. Every quantity-based value written to
        ' the line is derived from it.
        Dim LOC_ZAN_SUR As Decimal
        ' The order's case-pack count. It stays 0 when the per-case feature is off, and even then
        ' it is still passed to the warehouse-average lookup.
        Dim LOC_IRISU As Decimal
        ' The resulting number of cases. It stays 0 when the feature is off or when the pack count
        ' is 0.
        Dim LOC_HIRISU As Decimal
        Dim LOC_JUR As Decimal

        Dim LOC_CAL As Decimal

        Dim LOC_ZEIRIT As Integer

        Try

            '変数初期化
            typSpdInfo = m_SpdInfo

            ' Tax rate index for the order's tax class at the tax base date. It is stored in the
            ' ZEIRIT cell and passed to both cost-price lookups below.
            LOC_ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, PI_MeiJLineNoInput.KAZEI_CD, m_KjnDate.TaxKjnYmd)

            '商品レコードの内容をセット
            ' 伝区コード
            Select Case PI_MeiJLineNoInput.DENKU_CD
                ' Only the nine order codes listed in these cases are accepted. The sales code
                ' keeps the order code's last digit and takes its middle digit from GENKAKE_FL:
                ' Cash gives 2, Mae gives 3, and anything else gives 1. For example, 422 with Cash
                ' becomes 522, and 430 with any other setting becomes 510.
                Case "410", "420", "430"
                    Select Case m_Target.GENKAKE_FL
                        Case FKDef.genmGenKakeFl.Cash
                            LOC_DenkuDefault = "520"                    'デフォルト伝区
                        Case FKDef.genmGenKakeFl.Mae
                            LOC_DenkuDefault = "530"                    'デフォルト伝区
                        Case Else
                            LOC_DenkuDefault = "510"                    'デフォルト伝区
                    End Select
                Case "412", "422", "432"
                    Select Case m_Target.GENKAKE_FL
                        Case FKDef.genmGenKakeFl.Cash
                            LOC_DenkuDefault = "522"                    'デフォルト伝区
                        Case FKDef.genmGenKakeFl.Mae
                            LOC_DenkuDefault = "532"                    'デフォルト伝区
                        Case Else
                            LOC_DenkuDefault = "512"                    'デフォルト伝区
                    End Select
                Case "413", "423", "433"
                    Select Case m_Target.GENKAKE_FL
                        Case FKDef.genmGenKakeFl.Cash
                            LOC_DenkuDefault = "523"                    'デフォルト伝区
                        Case FKDef.genmGenKakeFl.Mae
                            LOC_DenkuDefault = "533"                    'デフォルト伝区
                        Case Else
                            LOC_DenkuDefault = "513"                    'デフォルト伝区
                    End Select
                ' Any other order code is reported along with the order keys. Exit Sub still runs
                ' the Finally block, so the message is shown and no cell of the line has been
                ' written.
                Case Else
                    LOC_ErrMsg = "システムエラーです。" & ControlChars.NewLine & _
                               "売上対象の受注明細に予期しない伝区が入力されています。" & ControlChars.NewLine & _
                               "（受注No＝" & PI_MeiJLineNoInput.Hd_JYU_NO & ControlChars.NewLine & _
                               "  受注データNo＝" & PI_MeiJLineNoInput.Hd_JDATA_NO & ControlChars.NewLine & _
                               "　受注明細SEQ＝" & PI_MeiJLineNoInput.JMEI_SEQ & ControlChars.NewLine & _
                               "　受注行No＝" & PI_MeiJLineNoInput.LINE_NO & ControlChars.NewLine & _
                               "　伝区コード＝" & PI_MeiJLineNoInput.DENKU_CD & ControlChars.NewLine & _
                               "　伝区略称＝" & PI_MeiJLineNoInput.DENKU_RM & "）"
                    Exit Sub
            End Select

            ' The derived code must exist in m_DenkuUri; a result of -1 means it does not, and the
            ' method stops before touching the grid. The index that is found supplies the short
            ' name written a few lines below.
            LOC_DenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, LOC_DenkuDefault)
            If LOC_DenkuIdx = -1 Then
                LOC_ErrMsg = "システムエラーです。" & ControlChars.NewLine & _
                            "伝区マスタに伝区コード＝" & LOC_DenkuDefault & "のレコードがありません。"
                Exit Sub
            End If

            '受注情報
            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.JDATA_NO).Dan, typSpdInfo.Fld(fldId.JDATA_NO).Retu, PI_MeiJLineNoInput.Hd_JDATA_NO)
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.JYU_NO).Dan, typSpdInfo.Fld(fldId.JYU_NO).Retu, PI_MeiJLineNoInput.Hd_JYU_NO)
            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.JCNTER).Dan, typSpdInfo.Fld(fldId.JCNTER).Retu, PI_MeiJLineNoInput.Hd_CNTER)
            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.JMEI_SEQ).Dan, typSpdInfo.Fld(fldId.JMEI_SEQ).Retu, PI_MeiJLineNoInput.JMEI_SEQ)
            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.JLINE_NO).Dan, typSpdInfo.Fld(fldId.JLINE_NO).Retu, PI_MeiJLineNoInput.LINE_NO)
            ' The derived sales code and its master short name are written here, not the order's
            ' own code.
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.DENKU_CD).Dan, typSpdInfo.Fld(fldId.DENKU_CD).Retu, LOC_DenkuDefault)
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.DENKU_RM).Dan, typSpdInfo.Fld(fldId.DENKU_RM).Retu, m_DenkuUri(LOC_DenkuIdx).DENKU_RM)
            '売上区分
            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.SYUKKA_FL).Dan, typSpdInfo.Fld(fldId.SYUKKA_FL).Retu, FKDef.genmSyukkaFl.All)
            '数量・額区分
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.SYUKKA_RM).Dan, typSpdInfo.Fld(fldId.SYUKKA_RM).Retu, "全数")

            '倉庫（倉庫使用時）
            If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                ' Warehouse code, name and office are copied only when the warehouse feature is
                ' enabled. Otherwise those cells keep whatever they already held.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.SOUKO_CD).Dan, typSpdInfo.Fld(fldId.SOUKO_CD).Retu, PI_MeiJLineNoInput.SOUKO_CD)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.SOUKO_RM).Dan, typSpdInfo.Fld(fldId.SOUKO_RM).Retu, PI_MeiJLineNoInput.SOUKO_RM)
                '倉庫の事業所
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.Sou_JIGYOU_CD).Dan, typSpdInfo.Fld(fldId.Sou_JIGYOU_CD).Retu, PI_MeiJLineNoInput.Sou_JIGYOU_CD)

            End If

            '品物コード
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.HIN_CD).Dan, typSpdInfo.Fld(fldId.HIN_CD).Retu, PI_MeiJLineNoInput.HIN_CD)
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.HIN_NM1).Dan, typSpdInfo.Fld(fldId.HIN_NM1).Retu, PI_MeiJLineNoInput.HIN_NM1)
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.KIKAKU).Dan, typSpdInfo.Fld(fldId.KIKAKU).Retu, PI_MeiJLineNoInput.KIKAKU)
            '品物の通貨・事業所
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.Hin_TUKA_CD).Dan, typSpdInfo.Fld(fldId.Hin_TUKA_CD).Retu, PI_MeiJLineNoInput.Hin_TUKA_CD)
            ' Item master attributes are copied unchanged. The unit weight and cost method written
            ' here are also used further down to compute weight and to choose the cost price.
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.Hin_JIGYOU_CD).Dan, typSpdInfo.Fld(fldId.Hin_JIGYOU_CD).Retu, PI_MeiJLineNoInput.Hin_JIGYOU_CD)
            '品物の単位重量・入数
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.Hin_TANI_JUR).Dan, typSpdInfo.Fld(fldId.Hin_TANI_JUR).Retu, PI_MeiJLineNoInput.Hin_TANI_JUR)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.Hin_HIRI_SUR).Dan, typSpdInfo.Fld(fldId.Hin_HIRI_SUR).Retu, PI_MeiJLineNoInput.Hin_HIRI_SUR)
            '在庫有無、原価方法
            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.Hin_ZAIKO_YOUHI).Dan, typSpdInfo.Fld(fldId.Hin_ZAIKO_YOUHI).Retu, PI_MeiJLineNoInput.Hin_ZAIKO_YOUHI)
            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.Hin_GENKA_HOU).Dan, typSpdInfo.Fld(fldId.Hin_GENKA_HOU).Retu, PI_MeiJLineNoInput.Hin_GENKA_HOU)

            '規定原単価
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.Hin_HGEN_TNK_NUKI).Dan, typSpdInfo.Fld(fldId.Hin_HGEN_TNK_NUKI).Retu, PI_MeiJLineNoInput.Hin_HGEN_TNK_NUKI)

            '予定数用有無判定，予定数
            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.Hin_YOTEI_SUR_YOUHI).Dan, typSpdInfo.Fld(fldId.Hin_YOTEI_SUR_YOUHI).Retu, PI_MeiJLineNoInput.Hin_YOTEI_SUR_YOUHI)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.Hin_YOTEI_SUR).Dan, typSpdInfo.Fld(fldId.Hin_YOTEI_SUR).Retu, PI_MeiJLineNoInput.Hin_YOTEI_SUR)

            '品種
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.HIN_SYU_CD).Dan, typSpdInfo.Fld(fldId.HIN_SYU_CD).Retu, PI_MeiJLineNoInput.HIN_SYU_CD)
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.HIN_SYU_RM).Dan, typSpdInfo.Fld(fldId.HIN_SYU_RM).Retu, PI_MeiJLineNoInput.HIN_SYU_RM)
            '品種判定区分
            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.HIN_SYU_BNR).Dan, typSpdInfo.Fld(fldId.HIN_SYU_BNR).Retu, PI_MeiJLineNoInput.HIN_SYU_BNR)

            '課税区分
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.KAZEI_CD).Dan, typSpdInfo.Fld(fldId.KAZEI_CD).Retu, PI_MeiJLineNoInput.KAZEI_CD)
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.KAZEI_RM).Dan, typSpdInfo.Fld(fldId.KAZEI_RM).Retu, PI_MeiJLineNoInput.KAZEI_RM)

            '残数量（受注数量－出荷済み数量）
            LOC_ZAN_SUR = PI_MeiJLineNoInput.SUR - PI_MeiJLineNoInput.SyukkaSur
            ' The line's quantity is the remaining quantity, not the ordered one. For example, 10
            ' ordered with 4 already shipped gives 6. The original order quantity is written to
            ' JyuSur further down.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.SUR).Dan, typSpdInfo.Fld(fldId.SUR).Retu, LOC_ZAN_SUR)

            ' Pack count and case count are written only when the per-case feature is enabled.
            If gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari Then
                LOC_IRISU = PI_MeiJLineNoInput.IRI_SUR                                      '入数設定
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.IRI_SUR).Dan, typSpdInfo.Fld(fldId.IRI_SUR).Retu, LOC_IRISU)

                'ケース数
                If LOC_IRISU <> 0 Then
                    ' The case count is remaining quantity divided by pack count, rounded to
                    ' gKetaSUR_SYOSU_CALC decimals using m_Toksk.KNG_HSU_FL. For example, 25
                    ' remaining with 10 per case gives 2.5 before rounding. A pack count of 0
                    ' skips the division, so 0 is written.
                    LOC_HIRISU = COM07_RoundDecimal(LOC_ZAN_SUR / LOC_IRISU, gKetaSUR_SYOSU_CALC, m_Toksk.KNG_HSU_FL)
                End If
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.CASE_SUR).Dan, typSpdInfo.Fld(fldId.CASE_SUR).Retu, LOC_HIRISU)
            End If

            '数量単位名称
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.TANI_NM).Dan, typSpdInfo.Fld(fldId.TANI_NM).Retu, PI_MeiJLineNoInput.TANI_NM)
            '備考
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.BIKOU).Dan, typSpdInfo.Fld(fldId.BIKOU).Retu, PI_MeiJLineNoInput.BIKOU)
            '仕入先
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.SIRSK_CD).Dan, typSpdInfo.Fld(fldId.SIRSK_CD).Retu, PI_MeiJLineNoInput.SIRSK_CD)
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.SIRSK_RM).Dan, typSpdInfo.Fld(fldId.SIRSK_RM).Retu, PI_MeiJLineNoInput.SIRSK_RM)
            Dim strRELAY As String = ""
            ' The purchase-detail marker is 有 when the order detail has at least one relayed
            ' purchase detail; otherwise it is empty.
            If PI_MeiJLineNoInput.RelaySirMeiCnt > 0 Then
                strRELAY = "有"
            End If
            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.SIR_UMU).Dan, typSpdInfo.Fld(fldId.SIR_UMU).Retu, strRELAY)     '仕入明細の有無

            '課税区分
            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.ZEIRIT).Dan, typSpdInfo.Fld(fldId.ZEIRIT).Retu, LOC_ZEIRIT)

            ' The item's standard cost unit price. It is the fallback whenever the last-purchase
            ' or warehouse-average price comes back as 0.
            LOC_GENKA = PI_MeiJLineNoInput.Hin_HGEN_TNK_NUKI                                          'マスタ取得原単価
            '規定原単価のセット
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.GenTnk_Standard).Dan, typSpdInfo.Fld(fldId.GenTnk_Standard).Retu, LOC_GENKA)

            '最終仕入単価
            If PI_MeiJLineNoInput.Hin_GENKA_HOU = FKDef.genmGenkaHou.LastSir Then
                ' The last purchase unit price is looked up only for items costed by last
                ' purchase; for any other method, 0 is stored.
                GetLastSirTnk(PI_MeiJLineNoInput.HIN_CD, m_Target.TAX_PROC_FL, LOC_ZEIRIT, FKDef.genmTankaFl.parSur, m_KjnDate.GenkaKjnYmd, LOC_LASTSIR_TNK, LOC_ErrMsg)  '[UPD 2016.10.28] FK14_GetZeiritに変更
            Else
                LOC_LASTSIR_TNK = 0
            End If
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.GenTnk_LastSir).Dan, typSpdInfo.Fld(fldId.GenTnk_LastSir).Retu, LOC_LASTSIR_TNK)

            ' The warehouse moving-average price is looked up only when the item uses that cost
            ' method and the warehouse feature is enabled; otherwise 0 is stored.
            If PI_MeiJLineNoInput.Hin_GENKA_HOU = FKDef.genmGenkaHou.SoukoMovingAvg AndAlso gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then   '[UPD 2013.12.11]
                CalcWarehouseAvgUnitPrice(PI_MeiJLineNoInput.SOUKO_CD, PI_MeiJLineNoInput.HIN_CD, FKDef.genmTankaFl.parSur, LOC_IRISU, m_Target.TAX_PROC_FL, LOC_ZEIRIT, m_KjnDate.GenkaKjnYmd, LOC_SOUKO_YUDO_TNK, LOC_ErrMsg)   '[UPD 2016.10.28] FK14_GetZeiritに変更
            Else
                LOC_SOUKO_YUDO_TNK = 0
            End If

            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.GenTnk_SoukoAvg).Dan, typSpdInfo.Fld(fldId.GenTnk_SoukoAvg).Retu, LOC_SOUKO_YUDO_TNK)

            '原単価（売上伝区の場合のみ）
            If LOC_DenkuDefault = "510" _
            OrElse LOC_DenkuDefault = "520" _
            OrElse LOC_DenkuDefault = "530" _
            OrElse LOC_DenkuDefault = "511" _
            OrElse LOC_DenkuDefault = "521" _
            OrElse LOC_DenkuDefault = "531" Then
                ' A cost unit price is chosen only for the sales codes tested above. Of the codes
                ' the earlier Select can produce, only those ending in 0 pass, so codes ending in
                ' 2 or 3 get 0. For last-purchase items, the order's own cost price is used when
                ' gunyURI_USE_JYUGENKA is enabled. Otherwise the last purchase price is used, or
                ' the standard cost if that price is 0: with last purchase 0 and standard 120, the
                ' result is 120.
                Select Case PI_MeiJLineNoInput.Hin_GENKA_HOU
                    Case FKDef.genmGenkaHou.LastSir
                        If gunyURI_USE_JYUGENKA = FKDef.genmKyokaKbn.Ari Then
                            LOC_GENTANKA = PI_MeiJLineNoInput.GENTANKA
                        Else
                            LOC_GENTANKA = LOC_LASTSIR_TNK
                            If LOC_GENTANKA = 0 Then LOC_GENTANKA = LOC_GENKA
                        End If
                    ' The warehouse-average method ignores the order's cost price even when
                    ' gunyURI_USE_JYUGENKA is enabled. It falls back to the standard cost only
                    ' when the average is 0.
                    Case FKDef.genmGenkaHou.SoukoMovingAvg
                        LOC_GENTANKA = LOC_SOUKO_YUDO_TNK
                        If LOC_GENTANKA = 0 Then LOC_GENTANKA = LOC_GENKA
                    ' All other cost methods use the order's cost price when that flag is on, and
                    ' the standard cost otherwise, with no zero fallback.
                    Case Else
                        If gunyURI_USE_JYUGENKA = FKDef.genmKyokaKbn.Ari Then
                            LOC_GENTANKA = PI_MeiJLineNoInput.GENTANKA
                        Else
                            LOC_GENTANKA = LOC_GENKA
                        End If
                End Select

            Else
                '売上でない場合は０クリア
                LOC_GENTANKA = 0

            End If

            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.GENTANKA).Dan, typSpdInfo.Fld(fldId.GENTANKA).Retu, LOC_GENTANKA)


            '出荷済み件数・数量・重量・金額
            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.SyukkaCnt_Other).Dan, typSpdInfo.Fld(fldId.SyukkaCnt_Other).Retu, PI_MeiJLineNoInput.SyukkaCnt)
            ' The count, quantity, weight and amount already shipped against this order detail are
            ' stored beside the line.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.SyukkaSur_Other).Dan, typSpdInfo.Fld(fldId.SyukkaSur_Other).Retu, PI_MeiJLineNoInput.SyukkaSur)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.SyukkaJur_Other).Dan, typSpdInfo.Fld(fldId.SyukkaJur_Other).Retu, PI_MeiJLineNoInput.SyukkaJur)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.SyukkaKin_Other).Dan, typSpdInfo.Fld(fldId.SyukkaKin_Other).Retu, PI_MeiJLineNoInput.SyukkaKin)

            '数量
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.JyuSur).Dan, typSpdInfo.Fld(fldId.JyuSur).Retu, PI_MeiJLineNoInput.SUR)
            ' The original order quantity, weight and amount are kept next to the remaining values
            ' written above.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.JyuJur).Dan, typSpdInfo.Fld(fldId.JyuJur).Retu, PI_MeiJLineNoInput.JUR)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.JyuKin).Dan, typSpdInfo.Fld(fldId.JyuKin).Retu, PI_MeiJLineNoInput.KIN)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.JyuKin).Dan, typSpdInfo.Fld(fldId.JyuKin).Retu, PI_MeiJLineNoInput.KIN)

            ' The sales-side relay count starts at 0. The order's ordering and purchase detail
            ' counts are copied from the record.
            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.UriRelaySirMeiCnt).Dan, typSpdInfo.Fld(fldId.UriRelaySirMeiCnt).Retu, 0)

            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.JyuRelayHtuMeiCnt).Dan, typSpdInfo.Fld(fldId.JyuRelayHtuMeiCnt).Retu, PI_MeiJLineNoInput.RelayHtuMeiCnt)            '発注明細件数
            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.JyuRelaySirMeiCnt).Dan, typSpdInfo.Fld(fldId.JyuRelaySirMeiCnt).Retu, PI_MeiJLineNoInput.RelaySirMeiCnt)           '仕入明細件数

            '　受注データ原価
            Dim dblGENKA_TOTAL As Decimal
            ' The order's total cost is reused as-is only when nothing has been shipped, the
            ' order-cost flag is on, and the item is not costed by warehouse average. Otherwise
            ' the cost is remaining quantity times the chosen cost unit price, rounded by
            ' COM07_RoundDecimal; for example, 6 × 120 = 720.
            If PI_MeiJLineNoInput.SyukkaCnt = 0 AndAlso gunyURI_USE_JYUGENKA = FKDef.genmKyokaKbn.Ari AndAlso PI_MeiJLineNoInput.Hin_GENKA_HOU <> FKDef.genmGenkaHou.SoukoMovingAvg Then
                dblGENKA_TOTAL = PI_MeiJLineNoInput.GENKA
            Else
                dblGENKA_TOTAL = COM07_RoundDecimal(LOC_ZAN_SUR * LOC_GENTANKA)
            End If

            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.GENKA).Dan, typSpdInfo.Fld(fldId.GENKA).Retu, dblGENKA_TOTAL)

            ' The currency combo decides which price is the source. In home-currency mode, the
            ' order's unit price is used and the foreign price is set to the same value.
            ' Otherwise, the order's foreign price is converted using txtRate.
            If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then
                'モードが自国通貨の場合
                LOC_TANKA = PI_MeiJLineNoInput.TANKA
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.TANKA).Dan, typSpdInfo.Fld(fldId.TANKA).Retu, LOC_TANKA)
                ' With no earlier shipments, the order's amount is copied. After a partial
                ' shipment, the amount is remaining quantity times unit price, for example 6 × 100
                ' = 600. If either the price or the remaining quantity is 0, the amount is the
                ' order amount minus the shipped amount instead, for example 1000 − 400 = 600.
                If PI_MeiJLineNoInput.SyukkaCnt = 0 Then
                    LOC_CAL = PI_MeiJLineNoInput.KIN
                Else
                    If LOC_TANKA = 0 OrElse LOC_ZAN_SUR = 0 Then
                        LOC_CAL = PI_MeiJLineNoInput.KIN - PI_MeiJLineNoInput.SyukkaKin
                    Else
                        LOC_CAL = COM07_RoundDecimal(LOC_ZAN_SUR * LOC_TANKA, , m_Toksk.KNG_HSU_FL, True)   '[UPD 2016.02.02]
                    End If
                End If
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.KIN).Dan, typSpdInfo.Fld(fldId.KIN).Retu, LOC_CAL)

                LOC_GAI_TANKA = LOC_TANKA
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.GAI_TANKA).Dan, typSpdInfo.Fld(fldId.GAI_TANKA).Retu, LOC_GAI_TANKA)   '[MOD 2016.07.22]

            Else
                'モードが外貨の場合
                'モードが外貨の場合、セット済みの単価を外貨単価として扱い、それを使用して金額等を計算
                LOC_GAI_TANKA = PI_MeiJLineNoInput.GAI_TANKA
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.GAI_TANKA).Dan, typSpdInfo.Fld(fldId.GAI_TANKA).Retu, LOC_GAI_TANKA)

                ' The foreign amount follows the same rule: it is copied when nothing has been
                ' shipped, and otherwise it is remaining quantity times foreign unit price, with
                ' no zero-price branch.
                If PI_MeiJLineNoInput.SyukkaCnt = 0 Then
                    LOC_GAI_KIN = PI_MeiJLineNoInput.GAI_KIN
                Else
                    LOC_GAI_KIN = COM07_RoundDecimal(LOC_ZAN_SUR * LOC_GAI_TANKA, , m_Toksk.KNG_HSU_FL, True)   '[UPD 2016.02.02]
                End If
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.GAI_KIN).Dan, typSpdInfo.Fld(fldId.GAI_KIN).Retu, LOC_GAI_KIN)

                '自国通貨単価・金額の計算
                LOC_TANKA = COM07_RoundDecimal(LOC_GAI_TANKA * Me.txtRate.Value.Value, gKetaTANKA_SYOSU_DISP, m_Toksk.KNG_HSU_FL)

                ' The home-currency price and amount are converted separately from the foreign
                ' values using the rate in txtRate. The price is rounded to gKetaTANKA_SYOSU_DISP
                ' decimals, and the amount comes from the foreign amount rather than from price ×
                ' quantity. For example, with a foreign price of 2.5, 3 remaining and a rate of
                ' 150, the foreign amount 7.5 gives an amount of 1125 and a price of 375.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.TANKA).Dan, typSpdInfo.Fld(fldId.TANKA).Retu, LOC_TANKA)
                LOC_CAL = COM07_RoundDecimal(LOC_GAI_KIN * Me.txtRate.Value.Value, , m_Toksk.KNG_HSU_FL)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.KIN).Dan, typSpdInfo.Fld(fldId.KIN).Retu, LOC_CAL)

            End If

            ' Weight is the item's unit weight times the remaining quantity, rounded to
            ' gKetaJUR_SYOSU_CALC decimals with the UpDown mode. For example, 0.5 per unit × 6
            ' gives 3.
            LOC_JUR = COM07_RoundDecimal(PI_MeiJLineNoInput.Hin_TANI_JUR * LOC_ZAN_SUR, gKetaJUR_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + typSpdInfo.Fld(fldId.JUR).Dan, typSpdInfo.Fld(fldId.JUR).Retu, LOC_JUR)

            '金額計算用項目
            Call SpdInput_On_Kin(PI_FirstRow, False)
            '原価計算用項目
            Call SpdInput_On_Genka(PI_FirstRow, False)

            ' セル状態設定
            Call SpdSetCellState_OneLine(PI_FirstRow)

            '行追加モード
            If (m_GamenKyoka.RowAdd) AndAlso (PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu) Then

                '削除（行クリア）可能の場合は伝票ID列を編集可能にする
                If (m_GamenKyoka.RowDel) Then
                    ' This block runs only when row addition is permitted and the filled line is
                    ' the last one, meaning it starts DanSuu rows before the end; with RowCount 10
                    ' and DanSuu 2, that is row 8. The delete-check cell is unlocked only when
                    ' deletion is also allowed. The new empty line is appended and lines are
                    ' renumbered only after this line's state has been set.
                    With m_SpdInfo.Fld(fldId.DelChk)
                        spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False

                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                    End With
                End If

                ' 現行行の再設定が終わってから、追加行のセットを行う
                SpdAddNewRow(spd1_Main.RowCount, CurrencyCombo.SelectedIndex)

                '行番号の再設定
                SpdReNumber()
            End If

            ' Totals are refreshed last, after any new line has been appended. Passing False for
            ' PI_RefreshTotal skips this step.
            If PI_RefreshTotal Then
                '合計をセット
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            ' Frame 0 of a stack trace built here is this method's own frame, so the message names
            ' its class and method after the exception text.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            LOC_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & _
                        st.GetMethod().ReflectedType.ToString() & ControlChars.NewLine & _
                        st.GetMethod().Name

        Finally

            ' The text is shown once, whether it came from the slip-type checks or from the Catch.
            If LOC_ErrMsg <> "" Then
                MessageBox.Show(LOC_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub
#End Region

#End Region

End Class
