' Converts one order slip into a new sales slip: it fills the sales header from the order header,
' then turns each eligible order detail line into a sales detail line, and finally computes the
' slip-wide tax. Each qualifying line gets a sales slip-type code chosen from the order's code and
' the cash/credit setting, a unit cost chosen by the item's costing method, and quantity, amount,
' weight and tax for the part of the order not yet shipped. The work reads state that is shared
' across the form: m_KjnDate for dates, m_Target for tax and payment settings, m_DenkuUri,
' m_KazeiUri and m_KazeiAll as master lists, _currencyList with m_nTukaIdx_Jpy for currency
' handling, and m_Toksk for rounding. The per-rate totals built by AddToTotalByZeirit while lines
' are added must exist before CalcDenpyoZei runs at the end. Failures return -255 and place the
' reason in PO_ErrMsg.
Option Strict On
Option Explicit On

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

    '-----------------------------------------------------------------------------------------------
    '   クラス内変数宣言
    '-----------------------------------------------------------------------------------------------


    Private Function MakeUriData_From_JyuData(ByRef PI_JyuData As CLS_D06_Jyu.gtypJyuHd, ByRef PO_UriData As CLS_D11_Uri.gtypUriHd, ByRef PO_ErrMsg As String) As Integer

        ' The function starts as a failure and is set to 0 only after every step has finished, so
        ' any Exit Try or caught exception returns -255.
        Dim RtnCod As Integer = -255

        Try

            ' The message is cleared first, so an empty message together with a return of 0 means
            ' success.
            PO_ErrMsg = ""

            ' The output header is initialized before any field is filled.
            PO_UriData.Initialize()

            PO_UriData.KAISYA_CD = PI_JyuData.KAISYA_CD

            ' The slip date and the delivery date both take the default slip date from m_KjnDate
            ' rather than any date on the order.
            PO_UriData.DEN_YMD = m_KjnDate.DefaultDenYmd
            PO_UriData.HAIT_YMD = m_KjnDate.DefaultDenYmd

            PO_UriData.TIKU_CD = PI_JyuData.TIKU_CD             '地区コード
            PO_UriData.TOKSK_CD = PI_JyuData.TOKSK_CD           '取引先コード
            PO_UriData.TOKSK_NM1 = PI_JyuData.TOKSK_NM1         '取引先名1
            PO_UriData.TOKSK_NM2 = PI_JyuData.TOKSK_NM2         '取引先名2
            PO_UriData.GOTANTOU = PI_JyuData.GOTANTOU           '御担当
            ' The payment type and tax method come from m_Target, not from the order. GENKAKE_FL
            ' later decides which sales slip-type code each line receives.
            PO_UriData.GENKAKE_FL = m_Target.GENKAKE_FL         '現掛区分                            
            PO_UriData.TAX_PROC_FL = m_Target.TAX_PROC_FL       '課税方式

            ' The order data number and the order number connect the new sales slip back to its
            ' source order.
            PO_UriData.JDATA_NO = PI_JyuData.JDATA_NO           '受注データNo
            PO_UriData.JYU_NO = PI_JyuData.JYU_NO

            PO_UriData.TOKSK_TNO = PI_JyuData.TOKSK_TNO         '得意先伝票No
            PO_UriData.TAN_CD = PI_JyuData.TAN_CD               'データ入力担当者コード
            PO_UriData.BUKA_CD = PI_JyuData.BUKA_CD             '部課コード
            PO_UriData.JIGYOU_CD = PI_JyuData.JIGYOU_CD         '事業コード
            PO_UriData.KENMEI = PI_JyuData.KENMEI
            PO_UriData.NOUNYU_CD = PI_JyuData.NOUNYU_CD         '納入先コード
            PO_UriData.NOUNYU_NM1 = PI_JyuData.NOUNYU_NM1       '納入先名1
            PO_UriData.NOUNYU_NM2 = PI_JyuData.NOUNYU_NM2       '納入先名2
            PO_UriData.POST_NO = PI_JyuData.POST_NO             '郵便番号
            PO_UriData.ADR1 = PI_JyuData.ADR1                   '住所1
            PO_UriData.ADR2 = PI_JyuData.ADR2                   '住所2
            PO_UriData.ADR3 = PI_JyuData.ADR3                   '住所3
            PO_UriData.ADR4 = PI_JyuData.ADR4                   '住所4
            PO_UriData.TELNO = PI_JyuData.TELNO                 '電話番号
            PO_UriData.FAXNO = PI_JyuData.FAXNO                 'ＦＡＸ番号
            PO_UriData.NOUNYU_GOTANTOU = PI_JyuData.NOUNYU_GOTANTOU  '納入先御担当
            PO_UriData.BUSYO_CD = PI_JyuData.BUSYO_CD           '部署コード
            PO_UriData.BUSYO_NM = PI_JyuData.BUSYO_NM           '部署名
            ' The posting flag is always set to a fixed value for the new slip and is never copied
            ' from the order.
            PO_UriData.KEIJO_FL = FKDef.genmKeijoFl.Mi          '計上区分

            PO_UriData.TEKI_CD = PI_JyuData.TEKI_CD           '摘要コード
            PO_UriData.TEKI_NM1 = PI_JyuData.TEKI_NM1          '摘要名称1
            PO_UriData.TEKI_NM2 = PI_JyuData.TEKI_NM2          '摘要名称2

            PO_UriData.TUKA_CD = PI_JyuData.TUKA_CD                       '通貨コード

            Dim nTukaIdx As Integer
            ' nTukaIdx is used later in two places: it is compared with m_nTukaIdx_Jpy to choose
            ' the yen path or the foreign-currency path, and it supplies KIN_KETA, the number of
            ' amount digits, for that currency. The rate is taken as of RateKjnYmd.
            nTukaIdx = MDL_FK25.FK25_GetTukaIdx(_currencyList, PO_UriData.TUKA_CD)
            PO_UriData.RATE = MDL_FK25.FK25_GetRate(PO_UriData.TUKA_CD, m_KjnDate.RateKjnYmd)

            PO_UriData.SHIP_VIA = PI_JyuData.SHIP_VIA                       '出荷方法
            PO_UriData.VESSEL_NAME_TITLE = PI_JyuData.VESSEL_NAME_TITLE     '船名タイトル
            PO_UriData.VESSEL_NAME = PI_JyuData.VESSEL_NAME                 '船名

            PO_UriData.MEMO = PI_JyuData.MEMO                               'メモ
            PO_UriData.CNTER_Jyu = PI_JyuData.CNTER                         'コンタ－

            PO_UriData.KNG_HSU_FL = PI_JyuData.KNG_HSU_FL                   '金額端数区分
            PO_UriData.TAX_HSU_FL = PI_JyuData.TAX_HSU_FL                   '税額端数区分
            PO_UriData.CNTER_Tok = PI_JyuData.CNTER_Tok                     '得意先コンター

            PO_UriData.TIKU_NM = PI_JyuData.TIKU_NM                         '地区名称 
            PO_UriData.TOKSK_RM = PI_JyuData.TOKSK_RM                       '取引先名（検索用）
            PO_UriData.TAN_RM = PI_JyuData.TAN_RM                           '担当者名（検索用）
            PO_UriData.JIGYOU_RM = PI_JyuData.JIGYOU_RM                     '事業名（検索用）

            '------------------------------------------------------------------------
            '   受注明細データを売上明細データに設定
            '------------------------------------------------------------------------
            Dim nLineNo As Integer = 0
            ' This flag becomes True only when at least one ordinary line is converted, meaning
            ' any line other than 590/591. If it is still False after the loop, the conversion is
            ' rejected.
            Dim DenpyoAllShukka As Boolean = False
            ' The same detail variable is reused for every line and is initialized again at the
            ' start of each qualifying line.
            Dim TgtUriMei As New CLS_D11_Uri.gtypUriBd

            ' When the order has no detail lines, nothing is added and the "all lines shipped"
            ' error follows the loop.
            For i As Integer = 0 To PI_JyuData.Bd.Count - 1

                If PI_JyuData.Bd(i).LINE_NO < FK01.gunyTAX_LAST_LINE_NO _
                        AndAlso PI_JyuData.Bd(i).SYUKKA_FL <> FKDef.genmSyukkaFl.All Then

                    '　出荷行単位

                    nLineNo += 1
                    TgtUriMei.Initialize()

                    TgtUriMei.LINE_NO = nLineNo

                    '　伝区、区分
                    Select Case PI_JyuData.Bd(i).DENKU_CD
                        ' Shipment codes map by payment type. For example, 410 becomes 520 under
                        ' Cash, 530 under Mae, and 510 in every other case.
                        Case "410", "420", "430"
                            '　商品出荷、販売出荷、合計出荷
                            Select Case PO_UriData.GENKAKE_FL
                                Case FKDef.genmGenKakeFl.Cash
                                    TgtUriMei.DENKU_CD = "520"
                                Case FKDef.genmGenKakeFl.Mae
                                    TgtUriMei.DENKU_CD = "530"
                                Case Else
                                    TgtUriMei.DENKU_CD = "510"
                            End Select
                        ' Return codes follow the same pattern. For example, 412 becomes 522 under
                        ' Cash, 532 under Mae, and 512 otherwise.
                        Case "412", "422", "432"
                            '　商品戻、販売戻、合計戻
                            Select Case PO_UriData.GENKAKE_FL
                                Case FKDef.genmGenKakeFl.Cash
                                    TgtUriMei.DENKU_CD = "522"
                                Case FKDef.genmGenKakeFl.Mae
                                    TgtUriMei.DENKU_CD = "532"
                                Case Else
                                    TgtUriMei.DENKU_CD = "512"
                            End Select
                        ' For example, 423 becomes 523 under Cash, 533 under Mae, and 513
                        ' otherwise.
                        Case "413", "423", "433"
                            '　商品仲上、販売仲上、合計仲上
                            Select Case PO_UriData.GENKAKE_FL
                                Case FKDef.genmGenKakeFl.Cash
                                    TgtUriMei.DENKU_CD = "523"
                                Case FKDef.genmGenKakeFl.Mae
                                    TgtUriMei.DENKU_CD = "533"
                                Case Else
                                    TgtUriMei.DENKU_CD = "513"
                            End Select
                        ' Codes 490 and 491 map to 590 and 591 whatever the payment type.
                        Case "490"
                            TgtUriMei.DENKU_CD = "590"
                        Case "491"
                            TgtUriMei.DENKU_CD = "591"

                        Case Else
                            ' Any other code stops the whole conversion. The message identifies
                            ' the exact order line: order number, data number, detail sequence,
                            ' line number, and the code with its abbreviation.
                            PO_ErrMsg = "システムエラーです。" & ControlChars.CrLf _
                                         & "売上対象の受注明細に予期しない伝区が入力されています。" & ControlChars.CrLf _
                                         & "（受注No＝" & PI_JyuData.JYU_NO & ControlChars.CrLf _
                                         & "  受注データNo＝" & CStr(PI_JyuData.JDATA_NO) & ControlChars.CrLf _
                                         & "　受注明細SEQ＝" & CStr(PI_JyuData.Bd(i).JMEI_SEQ) & ControlChars.CrLf _
                                         & "　受注行No＝" & CStr(PI_JyuData.Bd(i).LINE_NO) & ControlChars.CrLf _
                                         & "　伝区コード＝" & PI_JyuData.Bd(i).DENKU_CD & ControlChars.CrLf _
                                         & "　伝区略称＝" & PI_JyuData.Bd(i).DENKU_RM & "）"
                            ' Leaving here keeps RtnCod at -255, and the lines added so far stay
                            ' in PO_UriData.Bd.
                            Exit Try
                    End Select

                    '　伝区名
                    Dim DenkuIdx As Integer
                    ' The mapped sales code must exist in the sales slip-type master. A result of
                    ' -1 means it was not found.
                    DenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, TgtUriMei.DENKU_CD)
                    If DenkuIdx = -1 Then
                        PO_ErrMsg = "システムエラーです。" & ControlChars.CrLf _
                                     & "伝区マスタに伝区コード＝" & TgtUriMei.DENKU_CD & "のレコードがありません。"
                        Exit Try
                    End If

                    ' The name and the unit-price update flag come from that master row.
                    TgtUriMei.DENKU_RM = m_DenkuUri(DenkuIdx).DENKU_RM
                    TgtUriMei.TANKA_UPD_FL = m_DenkuUri(DenkuIdx).TANKA_UPD_FL

                    If TgtUriMei.DENKU_CD = "590" _
                        OrElse TgtUriMei.DENKU_CD = "591" Then
                        TgtUriMei.HIN_NM1 = PI_JyuData.Bd(i).HIN_NM1                        '品名1
                        TgtUriMei.KIKAKU = PI_JyuData.Bd(i).KIKAKU                          '規格
                        TgtUriMei.BIKOU = PI_JyuData.Bd(i).BIKOU                            '備考
                        TgtUriMei.CHECK_MK = PI_JyuData.Bd(i).CHECK_MK                      'チェック渡しマーク（必要分を受注明細からコピー）                      
                    Else
                        ' This is an ordinary line, so the slip now has at least one line to sell.
                        DenpyoAllShukka = True

                        TgtUriMei.SYUKKA_FL = FKDef.genmSyukkaFl.All           '出荷区分（売上前なので、全出荷にしておく）
                        TgtUriMei.JDATA_NO = PI_JyuData.JDATA_NO                            '受注データNo
                        TgtUriMei.JYU_NO = PI_JyuData.JYU_NO                                '受注No
                        TgtUriMei.CNTER_Jyu = PI_JyuData.CNTER                              'コンター（受注管理のコンターをコピー）

                        TgtUriMei.JMEI_SEQ = PI_JyuData.Bd(i).JMEI_SEQ                      '受注明細SEQ
                        TgtUriMei.JLINE_NO = PI_JyuData.Bd(i).LINE_NO                       '受注行No
                        TgtUriMei.SOUKO_CD = PI_JyuData.Bd(i).SOUKO_CD                      '倉庫コード
                        TgtUriMei.SOUKO_RM = PI_JyuData.Bd(i).SOUKO_RM                      '倉庫名（略称）
                        TgtUriMei.Sou_JIGYOU_CD = PI_JyuData.Bd(i).Sou_JIGYOU_CD            '倉庫事業コード
                        TgtUriMei.HIN_CD = PI_JyuData.Bd(i).HIN_CD                          '品名コード（必要分を受注明細からコピー）
                        TgtUriMei.HIN_NM1 = PI_JyuData.Bd(i).HIN_NM1                        '品名1
                        TgtUriMei.KIKAKU = PI_JyuData.Bd(i).KIKAKU                          '規格
                        ' The sales-side relay purchase count starts at 0, while the order's relay
                        ' order and purchase counts are carried over.
                        TgtUriMei.UriRelaySirMeiCnt = 0
                        TgtUriMei.JyuRelayHtuMeiCnt = PI_JyuData.Bd(i).RelayHtuMeiCnt       'リレー発注明細数
                        TgtUriMei.JyuRelaySirMeiCnt = PI_JyuData.Bd(i).RelaySirMeiCnt       'リレー仕入明細数
                        TgtUriMei.SIRSK_CD = PI_JyuData.Bd(i).SIRSK_CD                      '仕入先コード
                        TgtUriMei.SIRSK_RM = PI_JyuData.Bd(i).SIRSK_RM                      '仕入先略称

                        TgtUriMei.Hin_TUKA_CD = PI_JyuData.Bd(i).Hin_TUKA_CD                '品目通貨コード（消費税の端数処理のため）
                        TgtUriMei.Hin_JIGYOU_CD = PI_JyuData.Bd(i).Hin_JIGYOU_CD            '品名事業コード
                        TgtUriMei.Hin_KAZEI_URICD = PI_JyuData.Bd(i).Hin_KAZEI_URICD        '品名課税売区分
                        TgtUriMei.Hin_HGEN_TNK_NUKI = PI_JyuData.Bd(i).Hin_HGEN_TNK_NUKI    '品名標準原単価（税抜）
                        TgtUriMei.Hin_TANI_JUR = PI_JyuData.Bd(i).Hin_TANI_JUR              '品名単位重量
                        TgtUriMei.Hin_HIRI_SUR = PI_JyuData.Bd(i).Hin_HIRI_SUR              '品名比重数
                        TgtUriMei.Hin_ZAIKO_YOUHI = PI_JyuData.Bd(i).Hin_ZAIKO_YOUHI        '品名在庫要否
                        TgtUriMei.Hin_GENKA_HOU = PI_JyuData.Bd(i).Hin_GENKA_HOU            '品名原価方法区分
                        TgtUriMei.Hin_YOTEI_SUR_YOUHI = PI_JyuData.Bd(i).Hin_YOTEI_SUR_YOUHI  '品名予定数量要否
                        TgtUriMei.Hin_YOTEI_SUR = PI_JyuData.Bd(i).Hin_YOTEI_SUR            '品名予定数量

                        TgtUriMei.HIN_SYU_CD = PI_JyuData.Bd(i).HIN_SYU_CD                  '品名種類コード
                        TgtUriMei.HIN_SYU_RM = PI_JyuData.Bd(i).HIN_SYU_RM                  '品名種類名
                        TgtUriMei.HIN_SYU_BNR = PI_JyuData.Bd(i).HIN_SYU_BNR                '品名種類分類

                        TgtUriMei.IRI_SUR = PI_JyuData.Bd(i).IRI_SUR                        '入数
                        ' The unit weight comes from the item's unit weight. It is later
                        ' multiplied by the quantity to give the line weight.
                        TgtUriMei.TANI_JUR = PI_JyuData.Bd(i).Hin_TANI_JUR                  '単位重量
                        TgtUriMei.TANI_NM = PI_JyuData.Bd(i).TANI_NM                        '単位名
                        TgtUriMei.BIKOU = PI_JyuData.Bd(i).BIKOU                            '備考
                        TgtUriMei.CHECK_MK = PI_JyuData.Bd(i).CHECK_MK                      'チェック渡しマーク（必要分を受注明細からコピー）

                        TgtUriMei.KAZEI_CD = PI_JyuData.Bd(i).KAZEI_CD

                        Dim KazeiIdx As Integer
                        ' The tax category name is looked up in m_KazeiUri by the copied tax code.
                        KazeiIdx = FK07.FK07_GetKazeiIdx(m_KazeiUri, TgtUriMei.KAZEI_CD)
                        TgtUriMei.KAZEI_RM = m_KazeiUri(KazeiIdx).KAZEI_RM

                        ' The tax rate is looked up in m_KazeiAll as of the tax base date, so the
                        ' same code can give a different rate on a different date.
                        TgtUriMei.ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, TgtUriMei.KAZEI_CD, m_KjnDate.TaxKjnYmd)
                        TgtUriMei.TANKA_FL = PI_JyuData.Bd(i).TANKA_FL                      '単価フラグ

                        '-------------------------------------------------------
                        '   原単価確定
                        '-------------------------------------------------------
                        TgtUriMei.GenTnk_Standard = TgtUriMei.Hin_HGEN_TNK_NUKI '標準原単価

                        '前回仕入起算日原単価 
                        If TgtUriMei.Hin_GENKA_HOU = FKDef.genmGenkaHou.LastSir Then
                            ' The last-purchase unit cost is fetched only for items costed by last
                            ' purchase. A return of 0 is success; any other value leaves its
                            ' reason in PO_ErrMsg and stops the conversion.
                            If GetLastSirTnk(TgtUriMei.HIN_CD, _
                                             m_Target.TAX_PROC_FL, _
                                             TgtUriMei.ZEIRIT, _
                                             TgtUriMei.TANKA_FL, _
                                             m_KjnDate.GenkaKjnYmd, _
                                             TgtUriMei.GenTnk_LastSir, _
                                             PO_ErrMsg) = 0 Then

                            Else
                                Exit Try
                            End If
                        Else
                            ' Zeroing this value lets the cost decision below treat it as "not
                            ' found" and fall back to the standard cost.
                            TgtUriMei.GenTnk_LastSir = 0    '前回仕入起算日原単価 --- 検索しないケース 
                        End If

                        '倉庫別移動平均原単価 
                        If TgtUriMei.Hin_GENKA_HOU = FKDef.genmGenkaHou.SoukoMovingAvg _
                            AndAlso FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                            ' The warehouse moving average is calculated only when the item uses
                            ' that method and warehouse management is enabled. Only a return of
                            ' -255 is treated as failure.
                            If CalcWarehouseAvgUnitPrice(TgtUriMei.SOUKO_CD, _
                                                         TgtUriMei.HIN_CD, _
                                                         TgtUriMei.TANKA_FL, _
                                                         TgtUriMei.IRI_SUR, _
                                                         m_Target.TAX_PROC_FL, _
                                                         TgtUriMei.ZEIRIT, _
                                                         m_KjnDate.GenkaKjnYmd, _
                                                         TgtUriMei.GenTnk_SoukoAvg, _
                                                         PO_ErrMsg) <> -255 Then
                            Else
                                Exit Try
                            End If
                        Else
                            ' If an item uses the moving-average method while warehouse management
                            ' is off, this value stays 0, and the cost decision below then uses
                            ' the standard cost.
                            TgtUriMei.GenTnk_SoukoAvg = 0    '倉庫別移動平均原単価 --- 検索しないケース 
                        End If

                        '原単価の決定
                        Select Case TgtUriMei.DENKU_CD
                            ' Only these sales codes receive a unit cost. Every other code, such
                            ' as returns (512) and the 590/591 lines, gets 0 in the Case Else
                            ' branch.
                            Case "510", "520", "530", "511", "521", "531"
                                Select Case TgtUriMei.Hin_GENKA_HOU
                                    Case FKDef.genmGenkaHou.LastSir
                                        ' When the order's cost is taken, it overrides the
                                        ' last-purchase value that was just fetched.
                                        If FK01.gunyURI_USE_JYUGENKA = FKDef.genmKyokaKbn.Ari Then
                                            '前回仕入れ起算日原単価かつ、受注伝票の原単価を取り込む設定
                                            TgtUriMei.GENTANKA = PI_JyuData.Bd(i).GENTANKA
                                        Else
                                            '前回仕入れ起算日原単価かつ、受注伝票の原単価を取り込まない設定
                                            TgtUriMei.GENTANKA = TgtUriMei.GenTnk_LastSir
                                            ' A last-purchase value of 0 falls back to the
                                            ' standard cost. For example, a fetched 0 with a
                                            ' standard cost of 80 gives 80.
                                            If TgtUriMei.GENTANKA = 0 Then '仕入マスタ履歴が無い時、取引停止の時、想定外の場合
                                                TgtUriMei.GENTANKA = TgtUriMei.GenTnk_Standard
                                            End If
                                        End If
                                    Case FKDef.genmGenkaHou.SoukoMovingAvg
                                        '倉庫別移動平均原単価
                                        TgtUriMei.GENTANKA = TgtUriMei.GenTnk_SoukoAvg
                                        ' A moving average of 0 also falls back to the standard
                                        ' cost.
                                        If TgtUriMei.GENTANKA = 0 Then '入庫履歴が無い時、移動平均データが作られていない時、想定外の場合
                                            TgtUriMei.GENTANKA = TgtUriMei.GenTnk_Standard
                                        End If
                                    Case Else
                                        ' For any other costing method, the cost is either the
                                        ' order's unit cost or the standard cost, depending on
                                        ' gunyURI_USE_JYUGENKA.
                                        If FK01.gunyURI_USE_JYUGENKA = FKDef.genmKyokaKbn.Ari Then
                                            '受注伝票の原単価を取り込む設定
                                            TgtUriMei.GENTANKA = PI_JyuData.Bd(i).GENTANKA
                                        Else
                                            '受注伝票の原単価を取り込まない設定（標準原単価）
                                            TgtUriMei.GENTANKA = TgtUriMei.GenTnk_Standard
                                        End If
                                End Select
                            Case Else
                                TgtUriMei.GENTANKA = 0
                        End Select


                        ' The quantities, weights and amounts already shipped are kept alongside
                        ' the order totals, so that only the remaining part is sold.
                        TgtUriMei.SyukkaCnt_Other = PI_JyuData.Bd(i).SyukkaCnt '出荷回数
                        TgtUriMei.SyukkaSur_Other = PI_JyuData.Bd(i).SyukkaSur '出荷数
                        TgtUriMei.SyukkaJur_Other = PI_JyuData.Bd(i).SyukkaJur '出荷重量
                        TgtUriMei.SyukkaKin_Other = PI_JyuData.Bd(i).SyukkaKin '出荷金額
                        TgtUriMei.JyuSur = PI_JyuData.Bd(i).SUR                '受注数
                        TgtUriMei.JyuJur = PI_JyuData.Bd(i).JUR                '受注重量
                        TgtUriMei.JyuKin = PI_JyuData.Bd(i).KIN                '受注金額

                        ' The remaining quantity is the ordered quantity minus the quantity
                        ' already shipped. For example, 10 ordered with 4 shipped leaves 6.
                        TgtUriMei.SUR = TgtUriMei.JyuSur - TgtUriMei.SyukkaSur_Other

                        ' The case count is calculated only when the pieces-per-case value is not
                        ' zero, which avoids dividing by zero. For example, 6 divided by 4 gives
                        ' 1.5, rounded to gKetaSUR_SYOSU_CALC digits using the header's rounding
                        ' flag.
                        If TgtUriMei.IRI_SUR <> 0 Then
                            TgtUriMei.CASE_SUR = Com07.COM07_RoundDecimal(TgtUriMei.SUR / TgtUriMei.IRI_SUR, FK01.gKetaSUR_SYOSU_CALC, CType(PO_UriData.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                        End If

                        ' The order's cost amount is copied as-is only on the first shipment, when
                        ' order costs are used, and when the item is not on moving average.
                        ' Otherwise the cost is quantity × unit cost rounded to a whole number;
                        ' for example, 6 × 120.5 = 723.
                        If TgtUriMei.SyukkaCnt_Other = 0 _
                            AndAlso FK01.gunyURI_USE_JYUGENKA = FKDef.genmKyokaKbn.Ari _
                                AndAlso TgtUriMei.Hin_GENKA_HOU <> FKDef.genmGenkaHou.SoukoMovingAvg Then
                            TgtUriMei.GENKA = PI_JyuData.Bd(i).GENKA
                        Else
                            TgtUriMei.GENKA = Com07.COM07_RoundDecimal(TgtUriMei.SUR * TgtUriMei.GENTANKA, 0, Com07.Com07_RoundKbn.UpDown, False)
                        End If

                        '-------------------------------------------------------
                        '   仕立金額計算
                        '-------------------------------------------------------
                        If nTukaIdx = m_nTukaIdx_Jpy Then
                            TgtUriMei.TANKA = PI_JyuData.Bd(i).TANKA
                            ' On the first shipment the whole order amount is taken, so no
                            ' rounding difference can appear.
                            If TgtUriMei.SyukkaCnt_Other = 0 Then
                                TgtUriMei.KIN = TgtUriMei.JyuKin
                            ElseIf TgtUriMei.TANKA = 0 _
                                    OrElse TgtUriMei.SUR = 0 Then
                                TgtUriMei.KIN = TgtUriMei.JyuKin - TgtUriMei.SyukkaKin_Other
                            Else
                                ' Otherwise the amount is quantity × price rounded with the
                                ' header's rounding flag. For example, 6 × 150 = 900.
                                TgtUriMei.KIN = Com07.COM07_RoundDecimal(TgtUriMei.SUR * TgtUriMei.TANKA, 0, CType(PO_UriData.KNG_HSU_FL, Com07.Com07_RoundKbn), True)
                            End If
                            ' On the yen path the foreign-currency fields simply mirror the yen
                            ' values.
                            TgtUriMei.GAI_TANKA = TgtUriMei.TANKA
                            TgtUriMei.GAI_KIN = TgtUriMei.KIN
                        Else
                            TgtUriMei.GAI_TANKA = PI_JyuData.Bd(i).GAI_TANKA
                            If TgtUriMei.SyukkaCnt_Other = 0 Then
                                TgtUriMei.GAI_KIN = PI_JyuData.Bd(i).GAI_KIN
                            Else
                                ' The foreign amount is rounded to the currency's own number of
                                ' amount digits, taken from _currencyList.
                                TgtUriMei.GAI_KIN = Com07.COM07_RoundDecimal(TgtUriMei.SUR * TgtUriMei.GAI_TANKA, _currencyList(nTukaIdx).KIN_KETA, CType(PO_UriData.KNG_HSU_FL, Com07.Com07_RoundKbn), True)
                            End If
                            ' The yen values are rounded with the customer's rounding flag from
                            ' m_Toksk, not the header's. For example, a foreign price of 2.5 at a
                            ' rate of 150 gives 375.
                            TgtUriMei.TANKA = Com07.COM07_RoundDecimal(TgtUriMei.GAI_TANKA * PO_UriData.RATE, FK01.gKetaTANKA_SYOSU_DISP, CType(m_Toksk.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            ' The yen amount is converted from the foreign amount on its own, so
                            ' it can differ slightly from quantity × the converted yen price.
                            TgtUriMei.KIN = Com07.COM07_RoundDecimal(TgtUriMei.GAI_KIN * PO_UriData.RATE, 0, CType(m_Toksk.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                        End If

                        '-------------------------------------------------------
                        '   在庫連携用の項目
                        '-------------------------------------------------------
                        '重量計算
                        TgtUriMei.JUR = Com07.COM07_RoundDecimal(TgtUriMei.TANI_JUR * TgtUriMei.SUR, FK01.gKetaJUR_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)
                        '一括消費税額 
                        TgtUriMei.IKKATUZEI = 0

                        '消費税額 
                        AutoCalc_LineZei(TgtUriMei.KIN, _
                                         m_Target.TAX_PROC_FL, _
                                         PO_UriData.TAX_HSU_FL, _
                                         TgtUriMei.ZEIRIT, _
                                         TgtUriMei.ZEIOFF, _
                                         TgtUriMei.ZEI)

                        '外税額（税抜仕入原価によるもの）
                        TgtUriMei.GEN_ZEIOFF = TgtUriMei.GENKA

                        '内税額
                        TgtUriMei.GEN_ZEI = 0

                    End If

                    ' Every added line, including 590/591 lines, is added into the per-tax-rate
                    ' totals before it is stored. The slip-wide tax calculation at the end depends
                    ' on these totals.
                    AddToTotalByZeirit(TgtUriMei.KAZEI_CD, TgtUriMei.KAZEI_RM, _
                                       TgtUriMei.ZEIRIT, TgtUriMei.KIN, _
                                       TgtUriMei.ZEIOFF, TgtUriMei.ZEI)
                    '-------------------------------------------------------
                    '   １行単位の売上明細データを登録する。
                    '-------------------------------------------------------
                    PO_UriData.Bd.Add(TgtUriMei)

                End If

            Next

            ' This error is raised when no ordinary line was converted. That happens when every
            ' line was skipped or when only 590/591 lines remained.
            If DenpyoAllShukka = False Then

                PO_ErrMsg = "指定された受注伝票は全行出荷済みです。"
                Exit Try

            End If

            '-------------------------------------------------------
            '   伝票全体の計算
            '-------------------------------------------------------
            CalcDenpyoZei(False)

            ' Success is reported only after the slip-wide tax calculation has completed.
            RtnCod = 0

        Catch ex As Exception

            ' Frame 0 is the current method, so the message reports the exception text followed by
            ' this method's declaring type and name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                            & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                            & sf.GetMethod().Name

        End Try

        ' The result is 0 on success or -255 on any failure. On failure, PO_ErrMsg explains the
        ' reason.
        MakeUriData_From_JyuData = RtnCod

    End Function

End Class
