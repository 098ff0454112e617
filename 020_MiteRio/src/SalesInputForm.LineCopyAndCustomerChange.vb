' Builds, recalculates and re-heads the sales slip held by this form, using shared state such as
' m_Target, m_Toksk, m_UriNew, the master arrays and the currency and rate controls. One routine
' turns copied detail lines from another slip type into sales detail rows. For each row it picks a
' slip-division code, looks up the item, product kind and tax code, takes cost prices, converts
' prices between yen and the selected currency with the screen rate, and computes line tax. A
' second routine recomputes cost prices and line tax on the current rows, totals them per tax code
' and moves tax lines out of the detail list. A third rewrites header fields from the customer
' master and the copy setting's new person in charge. Each returns 0 on success and keeps -255 on
' any early exit or exception.
Option Explicit On

Imports System.Windows.Forms

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "返却伝票タイプ別、通貨換算処理"

    '----------------------------------------------------------------------------------
    ''' <summary>
    ''' 明細複写コピーリストから売上明細リストを作成<br/>
    ''' <hr/>
    ''' <br/>
    ''' [機能]<br/>
    ''' 　 指定された明細複写コピーリストの内容を元に、
    ''' 　 売上明細（明細行都合）リストを作成して返却。<br/>
    ''' </summary>
    ''' <param name="PI_ReturnDenpyoType">画面で選択された返却する伝票種別</param>
    ''' <param name="PI_ReturnDenpyoTukaCd">画面で選択された返却する伝票の通貨コード</param>
    ''' <param name="PI_CopyLst">明細複写コピーリスト</param>
    ''' <param name="PO_BdLst">返却する売上明細（明細行都合）リスト</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>
    ''' 　　0 = 正常終了
    ''' 　　0以外 = エラーあり
    ''' </returns>
    Private Function MakeUriBdLst_From_MeisaiCopyLst(ByVal PI_ReturnDenpyoType As MDL_FK28_MEISAICOPY.genmFK28DenpyoType,
                                                     ByVal PI_ReturnDenpyoTukaCd As String,
                                                     ByRef PI_CopyLst As List(Of MDL_FK28_MEISAICOPY.gtypFK28CopyBd),
                                                     ByRef PO_BdLst As List(Of CLS_D11_Uri.gtypUriBd),
                                                     ByRef PO_ErrMsg As String) As Integer

        '定数宣言
        Const THIS_FUNCTION_NAME As String = "MakeUriBdLst_From_MeisaiCopyLst"

        '変数定義
        Dim RtnCd As Integer = -255

        ' One work row is reused for every copied line; Initialize at the top of each pass clears
        ' values left by the previous line before it is filled and added.
        Dim RowWork As New CLS_D11_Uri.gtypUriBd
        Dim intDenkuIdx As Integer
        ' -1 means no product-kind record was found; the per-row reset below keeps an earlier
        ' row's index from leaking into a row whose kind code is blank.
        Dim intHinsyuIdx As Integer = -1

        ' Every failure path jumps to EndSub with RtnCd still -255, so rows added before the
        ' failure stay in PO_BdLst and the caller must rely on the return code rather than the
        ' list.
        Try
            PO_ErrMsg = ""

            '初期化
            PO_BdLst.Clear()

            ' Filled only for item lines; text-only lines (590/591) never touch it.
            Dim intKazeiIdx As Integer

            'コピーリストの登録数分繰り返す
            For intCntCopy As Integer = 0 To PI_CopyLst.Count - 1

                '●売上明細（明細行都合）リスト行初期化
                RowWork.Initialize()

                '●[共通項目表示値設定]-------------------------------------------------------------------
                '削除チェック
                RowWork.DelChk = False


                '●[伝区別処理]-------------------------------------------------------------------------

                '伝票区別で分岐
                Select Case PI_CopyLst(intCntCopy).DenkuType
                    ' The last digit of the division code follows the line type (0 main, 2
                    ' discount, 3 expense), and the middle digit follows the cash/credit flag of
                    ' the target slip (2 cash, 3 advance, 1 anything else).
                    Case MDL_FK28_MEISAICOPY.genmFK28DenkuType.Main

                        '共通項目
                        '伝区コード
                        Select Case m_Target.GENKAKE_FL
                            ' Example: a main line on a cash slip becomes 520.
                            Case FKDef.genmGenKakeFl.Cash
                                RowWork.DENKU_CD = "520"

                            Case FKDef.genmGenKakeFl.Mae
                                RowWork.DENKU_CD = "530"

                            ' Any flag other than cash or advance falls back to the credit code
                            ' 510.
                            Case Else
                                RowWork.DENKU_CD = "510"
                        End Select

                    ' Same cash/advance/other pattern with last digit 2, giving 522, 532 or 512.
                    Case MDL_FK28_MEISAICOPY.genmFK28DenkuType.Nebiki

                        '共通項目
                        '伝区コード
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                RowWork.DENKU_CD = "522"

                            Case FKDef.genmGenKakeFl.Mae
                                RowWork.DENKU_CD = "532"

                            Case Else
                                RowWork.DENKU_CD = "512"

                        End Select

                    ' Same pattern with last digit 3, giving 523, 533 or 513.
                    Case MDL_FK28_MEISAICOPY.genmFK28DenkuType.Keihi

                        '共通項目
                        '伝区コード
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                RowWork.DENKU_CD = "523"

                            Case FKDef.genmGenKakeFl.Mae
                                RowWork.DENKU_CD = "533"

                            Case Else
                                RowWork.DENKU_CD = "513"

                        End Select

                    ' Description lines get a fixed code regardless of the cash/credit flag; later
                    ' they skip item, price and tax processing entirely.
                    Case MDL_FK28_MEISAICOPY.genmFK28DenkuType.Tekiyou

                        '共通項目
                        '伝区コード
                        RowWork.DENKU_CD = "590"

                    Case MDL_FK28_MEISAICOPY.genmFK28DenkuType.Memo

                        '共通項目
                        '伝区コード
                        RowWork.DENKU_CD = "591"

                    ' An unknown line type stops the whole conversion. The message includes the
                    ' enum name so the offending copy line can be identified.
                    Case Else
                        '［メッセージ］
                        'システムエラーです。
                        'コピー対象の明細に予期しない伝区が入力されています。
                        '（伝区タイプ＝●●●）
                        '●●● は実際のPI_CopyLst(intCntCopy).DenkuType
                        PO_ErrMsg = "システムエラーです。" & vbNewLine &
                                    "コピー対象の明細に予期しない伝区が入力されています。" & vbNewLine &
                                    "（伝区タイプ＝" & PI_CopyLst(intCntCopy).DenkuType.ToString & "）"
                        ' RtnCd is still -255 here, so the caller sees an error.
                        GoTo EndSub

                End Select

                '●［共通請求情報 取得］-------------------------------------------------------------------
                intDenkuIdx = FK07_GetDenkuIdx(m_DenkuUri, RowWork.DENKU_CD)

                '該当なしエラー
                If intDenkuIdx = -1 Then
                    ' The division code chosen above must exist in m_DenkuUri, because its short
                    ' name, price-update flag and price sign are read from that record, including
                    ' the sign used further down.
                    PO_ErrMsg = "システムエラーです。" & vbNewLine &
                                "伝区マスタに伝区コード＝" & RowWork.DENKU_CD & "のレコードがありません。"
                    GoTo EndSub
                End If

                ' The price-update flag is copied from the division master, not from the source
                ' line, so the new row follows the sales division's rule.
                RowWork.DENKU_RM = m_DenkuUri(intDenkuIdx).DENKU_RM
                RowWork.TANKA_UPD_FL = m_DenkuUri(intDenkuIdx).TANKA_UPD_FL

                '●[品名双方向共通]-------------------------------------------------------------------------
                '品名1
                RowWork.HIN_NM1 = PI_CopyLst(intCntCopy).HIN_NM1

                '規格
                RowWork.KIKAKU = PI_CopyLst(intCntCopy).KIKAKU

                '備考
                RowWork.BIKOU = PI_CopyLst(intCntCopy).BIKOU


                '伝区コードのチェック（伝区コード 590（摘要）、591（メモ）以外を処理する）。
                If RowWork.DENKU_CD <> "590" AndAlso
                    RowWork.DENKU_CD <> "591" Then

                    '●[行追加時]-------------------------------------------------------------------------
                    '品名コード検索処理
                    RowWork.HIN_CD = PI_CopyLst(intCntCopy).HIN_CD

                    ' The item search writes its result into the shared gusrFK02_Hin record, and
                    ' every Hin_* field below is read from that record straight after. No other
                    ' item search may run between this call and these reads.
                    FK02_Search_Hin(RowWork.HIN_CD, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, "", 0, 0)

                    '品名通貨コード-------------------
                    RowWork.Hin_TUKA_CD = gusrFK02_Hin.TUKA_CD
                    '品名事業コード-------------------
                    RowWork.Hin_JIGYOU_CD = gusrFK02_Hin.JIGYOU_CD
                    '品名課税コード_売上-------------------
                    RowWork.Hin_KAZEI_URICD = gusrFK02_Hin.KAZEI_URICD
                    '品名課税コード_仕入----------------
                    RowWork.Hin_KAZEI_SIRCD = gusrFK02_Hin.KAZEI_SIRCD
                    '品名原単価抜区分-------------------
                    RowWork.Hin_HGEN_TNK_NUKI = gusrFK02_Hin.HGEN_TNK_NUKI
                    '品名単位重量-----------------------
                    RowWork.Hin_TANI_JUR = gusrFK02_Hin.TANI_JUR
                    '品名比率数値-----------------------
                    RowWork.Hin_HIRI_SUR = gusrFK02_Hin.HIRI_SUR
                    '品名在庫要否区分
                    RowWork.Hin_ZAIKO_YOUHI = gusrFK02_Hin.ZAIKO_YOUHI
                    '品名原価方法
                    RowWork.Hin_GENKA_HOU = gusrFK02_Hin.GENKA_HOU
                    '品名予定数量要否区分
                    RowWork.Hin_YOTEI_SUR_YOUHI = gusrFK02_Hin.YOTEI_SUR_YOUHI
                    '品名予定数量
                    RowWork.Hin_YOTEI_SUR = gusrFK02_Hin.YOTEI_SUR


                    '品種コード
                    intHinsyuIdx = -1

                    ' A kind code from the copy source is tried first. A blank code skips the
                    ' lookup, so the kind short name and classification keep their initialized
                    ' values.
                    RowWork.HIN_SYU_CD = PI_CopyLst(intCntCopy).HIN_SYU_CD
                    If RowWork.HIN_SYU_CD.Trim <> "" Then
                        ' When the copied code is not in m_Hinsyu, the item's sales kind code
                        ' replaces it and is looked up again. If that also fails, the row keeps
                        ' the replacement code but gets no kind name or classification.
                        intHinsyuIdx = FK07_GetHinsyuIdx(m_Hinsyu, RowWork.HIN_SYU_CD)

                        '該当なしの場合は品名の品種でリトライ
                        If intHinsyuIdx = -1 Then
                            RowWork.HIN_SYU_CD = gusrFK02_Hin.HIN_SYU_CD_URI

                            intHinsyuIdx = FK07_GetHinsyuIdx(m_Hinsyu, RowWork.HIN_SYU_CD)
                        End If
                    End If

                    ' Only a successful lookup fills the kind name and classification.
                    If intHinsyuIdx >= 0 Then
                        RowWork.HIN_SYU_RM = m_Hinsyu(intHinsyuIdx).HIN_SYU_RM
                        RowWork.HIN_SYU_BNR = m_Hinsyu(intHinsyuIdx).HIN_SYU_BNR
                    End If


                    '倉庫コード
                    RowWork.SOUKO_CD = PI_CopyLst(intCntCopy).SOUKO_CD

                    '倉庫略名
                    RowWork.SOUKO_RM = PI_CopyLst(intCntCopy).SOUKO_RM


                    '倉庫事業コード
                    RowWork.Sou_JIGYOU_CD = PI_CopyLst(intCntCopy).Sou_JIGYOU_CD


                    '課税コード
                    If PI_ReturnDenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Htu OrElse
                       PI_ReturnDenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Sir Then

                        ' When the source is an order or purchase slip, its purchase tax code is
                        ' mapped to a sales code: Q9 becomes A9, Q3 becomes A3, and any other code
                        ' becomes A2.
                        If PI_CopyLst(intCntCopy).KAZEI_CD = "Q9" Then
                            RowWork.KAZEI_CD = "A9"

                        ElseIf PI_CopyLst(intCntCopy).KAZEI_CD = "Q3" Then
                            RowWork.KAZEI_CD = "A3"

                        Else
                            RowWork.KAZEI_CD = "A2"

                        End If
                    Else
                        ' Sales-type sources keep their own tax code unchanged.
                        RowWork.KAZEI_CD = PI_CopyLst(intCntCopy).KAZEI_CD
                    End If


                    ' The tax name comes from the sales tax master by code. The rate comes from
                    ' the full tax table at the tax reference date, so the same code can give a
                    ' different rate on another date.
                    intKazeiIdx = FK07_GetKazeiIdx(m_KazeiUri, RowWork.KAZEI_CD)

                    '課税略名
                    RowWork.KAZEI_RM = m_KazeiUri(intKazeiIdx).KAZEI_RM
                    '税率
                    RowWork.ZEIRIT = FK14_GetZeirit(m_KazeiAll,
                                                    RowWork.KAZEI_CD,
                                                    m_KjnDate.TaxKjnYmd)


                    '入数
                    RowWork.IRI_SUR = PI_CopyLst(intCntCopy).IRI_SUR

                    'ケース入数
                    RowWork.CASE_SUR = PI_CopyLst(intCntCopy).CASE_SUR

                    '単位重量
                    RowWork.TANI_JUR = gusrFK02_Hin.TANI_JUR


                    '数量
                    RowWork.SUR = PI_CopyLst(intCntCopy).SUR

                    '単位略名
                    RowWork.TANI_NM = PI_CopyLst(intCntCopy).TANI_NM

                    '重量
                    RowWork.JUR = PI_CopyLst(intCntCopy).JUR


                    '出荷ステータス（未出荷）
                    RowWork.SYUKKA_FL = FKDef.genmSyukkaFl.Mi

                    '仕入先コード
                    RowWork.SIRSK_CD = gusrFK02_Hin.SIRSK_CD

                    '仕入先略名
                    RowWork.SIRSK_RM = gusrFK02_Hin.SIRSK_RM


                    '●[原価関連項目] -------------------------------------------------------------------------
                    '原単価 上代単価の初期値（基準単価）を保持
                    RowWork.GenTnk_Standard = RowWork.Hin_HGEN_TNK_NUKI


                    '直仕入先単価の取得
                    If RowWork.Hin_GENKA_HOU = FKDef.genmGenkaHou.LastSir Then

                        ' Only items costed at the latest purchase price look this price up. Any
                        ' nonzero result aborts the conversion, with the message already placed in
                        ' PO_ErrMsg by the callee.
                        If GetLastSirTnk(RowWork.HIN_CD,
                                         m_Target.TAX_PROC_FL,
                                         RowWork.ZEIRIT,
                                         RowWork.TANKA_FL,
                                         m_KjnDate.GenkaKjnYmd,
                                         RowWork.GenTnk_LastSir,
                                         PO_ErrMsg) <> 0 Then
                            GoTo EndSub
                        End If
                    Else
                        '直仕入先以外の時はゼロを設定
                        RowWork.GenTnk_LastSir = 0
                    End If


                    '倉庫平均単価の取得
                    If RowWork.Hin_GENKA_HOU = FKDef.genmGenkaHou.SoukoMovingAvg AndAlso
                       gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then

                        ' This needs both the moving-average costing method and warehouse use
                        ' enabled. Only a -255 result aborts; other return values let processing
                        ' continue.
                        If CalcWarehouseAvgUnitPrice(RowWork.SOUKO_CD,
                                                     RowWork.HIN_CD,
                                                     RowWork.TANKA_FL,
                                                     RowWork.IRI_SUR,
                                                     m_Target.TAX_PROC_FL,
                                                     RowWork.ZEIRIT,
                                                     m_KjnDate.GenkaKjnYmd,
                                                     RowWork.GenTnk_SoukoAvg,
                                                     PO_ErrMsg) = -255 Then
                            GoTo EndSub
                        End If
                    Else
                        '倉庫平均単価以外の時はゼロを設定
                        RowWork.GenTnk_SoukoAvg = 0
                    End If


                    ' Only main lines get a cost unit price and cost amount here; discount and
                    ' expense lines keep their initialized values. For order or purchase sources,
                    ' the source's own unit price and amount become the cost, since those prices
                    ' were purchase prices.
                    If PI_CopyLst(intCntCopy).DenkuType = MDL_FK28_MEISAICOPY.genmFK28DenkuType.Main Then
                        '主伝区の場合、原単価、その他原価を設定する
                        If PI_ReturnDenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Htu Or
                           PI_ReturnDenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Sir Then
                            '原単価
                            RowWork.GENTANKA = PI_CopyLst(intCntCopy).TANKA
                            'その他原価
                            RowWork.GENKA = PI_CopyLst(intCntCopy).KIN
                        Else
                            '原単価
                            RowWork.GENTANKA = PI_CopyLst(intCntCopy).GENTANKA
                            'その他原価
                            RowWork.GENKA = PI_CopyLst(intCntCopy).GENKA
                        End If
                    End If


                    '単価、金額の取得
                    Dim GAI_TANKA As Decimal
                    ' Receives which table the selling price came from; nothing further in this
                    ' method reads it.
                    Dim UriTnk_SorceTable As FK08.FK08GetUriTnk_SorceTable

                    ' Order or purchase sources carry no usable selling price, so a fresh sales
                    ' price is looked up for the current delivery destination, item, quantity and
                    ' case quantity, using the selected currency's price digits.
                    If PI_ReturnDenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Htu Or
                       PI_ReturnDenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Sir Then

                        '●コピー元が発注伝票か仕入伝票の場合

                        '売上単価
                        GAI_TANKA = 0

                        UriTnk_SorceTable = FK08.FK08GetUriTnk_SorceTable.None
                        FK08.GetUriTnk(m_FK08UriTnkArg,
                                                _currencyList(CurrencyCombo.SelectedIndex).TANKA_KETA,
                                                txtNounyuCd.Text,
                                                RowWork.HIN_CD,
                                                FKDef.genmTankaFl.Sur,
                                                RowWork.SUR,
                                                RowWork.CASE_SUR,
                                                GAI_TANKA,
                                                UriTnk_SorceTable,
                                                gusrFK02_Hin.KAKERITU_YOUHI)

                        ' The looked-up price is forced positive and then given the division
                        ' master's sign. For example, 300 with a sign of -1 becomes -300.
                        GAI_TANKA = Math.Abs(GAI_TANKA) * m_DenkuUri(intDenkuIdx).TANKA_FUGO

                        ' In yen the looked-up price is the yen price. The amount is computed from
                        ' quantity and price with the customer's rounding flag, and the foreign
                        ' fields simply mirror the yen ones.
                        If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then
                            'コンボボックス．選択中の行番号＝通貨マスタ．『日本円』の行番号の場合

                            '単価
                            RowWork.TANKA = GAI_TANKA

                            '単価から自動計算．金額。
                            AutoCalc_Kin(RowWork.SUR,
                                         RowWork.TANKA,
                                         m_Toksk.KNG_HSU_FL,
                                         RowWork.KIN)

                            '外貨単価
                            RowWork.GAI_TANKA = RowWork.TANKA

                            ' Keeping the foreign fields equal to the yen fields in yen mode lets
                            ' later code read the foreign fields without checking the currency.
                            RowWork.GAI_KIN = RowWork.KIN

                        Else
                            'コンボボックス．選択中の行番号＝通貨マスタ．『日本円』の行番号でない場合

                            '外貨単価
                            RowWork.GAI_TANKA = GAI_TANKA

                            '外貨単価から自動計算．外貨金額。
                            AutoCalc_GaiKin(RowWork.SUR,
                                            RowWork.GAI_TANKA,
                                            m_Toksk.KNG_HSU_FL,
                                            _currencyList(CurrencyCombo.SelectedIndex).KIN_KETA,
                                            RowWork.GAI_KIN)

                            ' In a foreign currency the looked-up price is treated as a foreign
                            ' price. A zero screen rate leaves the yen price and amount at 0.
                            ' Otherwise each is the foreign value times the rate; the price is
                            ' rounded to the display digits and the amount to whole yen. For
                            ' example, 12.5 × 150 = 1875.
                            If txtRate.Value = 0 Then
                                '画面．レートがゼロの時

                                '単価
                                RowWork.TANKA = 0

                                '金額
                                RowWork.KIN = 0
                            Else
                                '単価、金額設定
                                '単価
                                RowWork.TANKA = COM07_RoundDecimal(RowWork.GAI_TANKA * txtRate.Value,
                                                                   gKetaTANKA_SYOSU_DISP,
                                                                   m_Toksk.KNG_HSU_FL,
                                                                   False)
                                '金額
                                RowWork.KIN = COM07_RoundDecimal(RowWork.GAI_KIN * txtRate.Value,
                                                                 0,
                                                                 m_Toksk.KNG_HSU_FL,
                                                                 False)
                            End If

                        End If

                    Else
                        '●発注伝票、仕入伝票以外

                        If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then
                            'コンボボックス．選択中の行番号＝通貨マスタ．『日本円』の行番号の場合

                            '単価
                            RowWork.TANKA = PI_CopyLst(intCntCopy).TANKA

                            '金額
                            RowWork.KIN = PI_CopyLst(intCntCopy).KIN

                            '外貨単価、外貨金額（円）
                            RowWork.GAI_TANKA = RowWork.TANKA
                            ' Yen target: the source's yen price and amount are taken as-is and
                            ' copied into the foreign fields.
                            RowWork.GAI_KIN = RowWork.KIN

                        ElseIf _currencyList(CurrencyCombo.SelectedIndex).TUKA_CD.Trim = PI_ReturnDenpyoTukaCd.Trim Then
                            '返却する伝票の通貨コード＝画面．通貨コンボボックスの選択中の行番号の通貨コードの場合

                            '外貨単価
                            RowWork.GAI_TANKA = PI_CopyLst(intCntCopy).GAI_TANKA

                            '外貨金額
                            RowWork.GAI_KIN = PI_CopyLst(intCntCopy).GAI_KIN

                            ' Same currency as the source slip: the foreign price and amount are
                            ' kept, and yen values are recomputed with the current screen rate, so
                            ' they can differ from the source's yen values when the rate has
                            ' changed.
                            If txtRate.Value = 0 Then
                                '画面．レートがゼロの時

                                '単価
                                RowWork.TANKA = 0

                                '金額
                                RowWork.KIN = 0
                            Else
                                '単価
                                RowWork.TANKA = COM07_RoundDecimal(RowWork.GAI_TANKA * txtRate.Value,
                                                                   gKetaTANKA_SYOSU_DISP,
                                                                   m_Toksk.KNG_HSU_FL,
                                                                   False)
                                '金額
                                RowWork.KIN = COM07_RoundDecimal(RowWork.GAI_KIN * txtRate.Value,
                                                                 0,
                                                                 m_Toksk.KNG_HSU_FL,
                                                                 False)
                            End If

                        Else
                            '単価
                            RowWork.TANKA = PI_CopyLst(intCntCopy).TANKA

                            '外貨単価
                            If txtRate.Value = 0 Then
                                '画面．レートがゼロの時

                                '外貨単価
                                RowWork.GAI_TANKA = 0
                            Else
                                '外貨単価
                                RowWork.GAI_TANKA = COM07_RoundDecimal(RowWork.TANKA / txtRate.Value,
                                                                       _currencyList(CurrencyCombo.SelectedIndex).TANKA_KETA,
                                                                       m_Toksk.KNG_HSU_FL,
                                                                       False)
                            End If

                            '外貨金額
                            AutoCalc_GaiKin(RowWork.SUR,
                                            RowWork.GAI_TANKA,
                                            m_Toksk.KNG_HSU_FL,
                                            _currencyList(CurrencyCombo.SelectedIndex).KIN_KETA,
                                            RowWork.GAI_KIN)

                            ' Different currency: the yen price is kept, the foreign price is yen
                            ' ÷ rate rounded to the currency's price digits, and yen amount =
                            ' foreign amount × rate. For example, 1000 ÷ 150 gives 6.67; with
                            ' quantity 3 and a foreign amount of 20.01, the amount is 3001.5
                            ' rounded to whole yen, not 3000. The zero-rate checks avoid dividing
                            ' by zero.
                            If txtRate.Value = 0 Then
                                '画面．レートがゼロの時

                                '金額
                                RowWork.KIN = 0
                            Else
                                '金額
                                RowWork.KIN = COM07_RoundDecimal(RowWork.GAI_KIN * txtRate.Value,
                                                                 0,
                                                                 m_Toksk.KNG_HSU_FL,
                                                                 False)
                            End If

                        End If

                    End If


                    '●消費税計算-------------------------------------------------------------------
                    '一括消費税-------------
                    RowWork.IKKATUZEI = 0

                    '行単位の消費税（課税額、消費税）
                    Call AutoCalc_LineZei(RowWork.KIN,
                                          m_Target.TAX_PROC_FL,
                                          m_Toksk.TAX_HSU_FL,
                                          RowWork.ZEIRIT,
                                          RowWork.ZEIOFF,
                                          RowWork.ZEI)

                    '原単価関連項目の消費税（下代用）
                    Call AutoCalc_LineZei(RowWork.GENKA,
                                          m_Target.TAX_PROC_FL,
                                          m_Toksk.TAX_HSU_FL,
                                          RowWork.ZEIRIT,
                                          RowWork.GEN_ZEIOFF,
                                          RowWork.GEN_ZEI)

                End If

                '売上明細（明細行都合）リストに追加
                PO_BdLst.Add(RowWork)

            Next intCntCopy


            '正常終了
            RtnCd = 0


        Catch ex As Exception
            ' Frame 0 of a trace taken here is this method, so the message names this class and
            ' method after the exception text. RtnCd stays -255.
            Dim stFrame As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        stFrame.GetMethod().ReflectedType.ToString() & vbCrLf &
                        stFrame.GetMethod().Name

        End Try

' Reached both by normal completion and by every GoTo on failure; only normal completion has set
' RtnCd to 0.
EndSub:
        '戻り値返却
        Return RtnCd

    End Function
#End Region

#Region "消費税再計算処理"

    '----------------------------------------------------------------------------------
    ''' <summary>
    ''' 消費税再計算<br/>
    ''' <hr/>
    ''' <br/>
    ''' [機能]<br/>
    ''' 　 「消費税再計算」ボタン押下処理。<br/>
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>
    ''' 　　0 = 正常終了
    ''' 　　0以外 = エラーあり
    ''' </returns>
    ''' <remarks></remarks>
    ''' <hist>
    '''  新規作成 2017/10/21
    ''' </hist>
    Private Function PullOutTaxInfoFromBdList(ByRef PO_ErrMsg As String) As Integer

        '定数宣言
        Const THIS_FUNCTION_NAME As String = "PullOutTaxInfoFromBdList"

        '変数定義
        Dim RtnCd As Integer = -255

        ' Walks every row of m_UriNew.Bd, refreshing cost prices and line tax and adding to
        ' per-tax-code totals. Tax lines are removed afterwards, and the slip-level tax is
        ' recomputed when the whole-slip rounding method is in effect.
        Try

            ' Cleared first so a message left from an earlier call is not mistaken for a new
            ' error.
            PO_ErrMsg = ""

            ' Each row is read into this variable, changed, and written back at the same index at
            ' the end of the pass.
            Dim RowWork As New CLS_D11_Uri.gtypUriBd
            ' Holds the detail sequence numbers of tax lines. Removal waits until the main loop
            ' ends, so the loop's index range is not shifted while it runs.
            Dim TaxLineNoList As New List(Of Integer)

            '［売上明細（明細行都合）リスト］行数分繰り返す
            For intLineWork As Integer = 0 To m_UriNew.Bd.Count - 1

                '1行取得
                RowWork = m_UriNew.Bd(intLineWork)

                ' Rows at or beyond the tax-line number are collected for removal and get no
                ' recalculation or totals. Every other row is recomputed.
                If RowWork.LINE_NO >= gunyTAX_LAST_LINE_NO Then
                    '消費税行は更新対象から除外する。
                    TaxLineNoList.Add(RowWork.MEI_SEQ)

                Else

                    '●[原価関連項目] -------------------------------------------------------------------------
                    '原単価 上代単価の初期値（基準単価）を保持
                    RowWork.GenTnk_Standard = RowWork.Hin_HGEN_TNK_NUKI

                    '直仕入先単価の取得
                    If RowWork.Hin_GENKA_HOU = FKDef.genmGenkaHou.LastSir Then

                        ' Unlike the copy conversion, both cost lookups here pass the fixed price
                        ' basis parSur instead of the row's own price flag.
                        If GetLastSirTnk(RowWork.HIN_CD,
                                         m_Target.TAX_PROC_FL,
                                         RowWork.ZEIRIT,
                                         FKDef.genmTankaFl.parSur,
                                         m_KjnDate.GenkaKjnYmd,
                                         RowWork.GenTnk_LastSir,
                                         PO_ErrMsg) <> 0 Then
                            GoTo EndSub
                        End If
                    Else
                        '直仕入先以外の時はゼロを設定
                        RowWork.GenTnk_LastSir = 0
                    End If


                    '倉庫平均単価の取得
                    If RowWork.Hin_GENKA_HOU = FKDef.genmGenkaHou.SoukoMovingAvg AndAlso
                       gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then

                        ' As in the copy routine, only -255 aborts. An abort leaves rows already
                        ' written back with their new values and tax lines still in the list.
                        If CalcWarehouseAvgUnitPrice(RowWork.SOUKO_CD,
                                                     RowWork.HIN_CD,
                                                     FKDef.genmTankaFl.parSur,
                                                     RowWork.IRI_SUR,
                                                     m_Target.TAX_PROC_FL,
                                                     RowWork.ZEIRIT,
                                                     m_KjnDate.GenkaKjnYmd,
                                                     RowWork.GenTnk_SoukoAvg,
                                                     PO_ErrMsg) = -255 Then
                            GoTo EndSub
                        End If
                    Else
                        '倉庫平均単価以外の時はゼロを設定
                        RowWork.GenTnk_SoukoAvg = 0
                    End If


                    '消費税計算
                    Call AutoCalc_LineZei(RowWork.KIN,
                                          m_Target.TAX_PROC_FL,
                                          m_Toksk.TAX_HSU_FL,
                                          RowWork.ZEIRIT,
                                          RowWork.ZEIOFF,
                                          RowWork.ZEI)

                    '課税別合計
                    Call AddToTotalByZeirit(RowWork.KAZEI_CD,
                                            RowWork.KAZEI_RM,
                                            RowWork.ZEIRIT,
                                            RowWork.KIN,
                                            RowWork.ZEIOFF,
                                            RowWork.ZEI)

                End If

                '行に戻す。
                m_UriNew.Bd(intLineWork) = RowWork

            Next intLineWork

            '消費税行の削除
            If TaxLineNoList.Count > 0 Then
                '消費税行を削除対象空間に移す

                '削除対象の件数分繰り返し
                For del As Integer = 0 To TaxLineNoList.Count - 1
                    '後ろから抽出
                    For lst As Integer = m_UriNew.Bd.Count - 1 To 0 Step -1
                        ' For each collected sequence number, the list is searched from the end
                        ' and only the first match is moved. Two tax lines with the same number
                        ' are still both moved, because each has its own entry.
                        Dim OyaRow As New CLS_D11_Uri.gtypUriBd
                        OyaRow = m_UriNew.Bd(lst)

                        ' A moved row is appended to m_TaxLineOldData before being removed from
                        ' the detail list, so removed tax lines stay available there.
                        If OyaRow.MEI_SEQ = TaxLineNoList(del) Then
                            '明細通番が一致したら削除空間へ
                            m_TaxLineOldData.Add(OyaRow)
                            '元の場所から削除
                            m_UriNew.Bd.RemoveAt(lst)
                            ' Leaving after one removal is needed because RemoveAt has already
                            ' shifted the indices the loop would visit next.
                            Exit For
                        End If
                    Next lst
                Next del

            End If

            ' Runs only after all per-code totals have been added and tax lines removed. The tax
            ' recalculation in this branch therefore sees the cleaned detail list.
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                '伝票全体丸め方式の場合の再計算
                Call CalcDenpyoZei(False)
            End If

            ' Reached only after every row has been processed and tax lines have moved.
            RtnCd = 0

        Catch ex As Exception
            Dim stFrame As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        stFrame.GetMethod().ReflectedType.ToString() & vbCrLf &
                        stFrame.GetMethod().Name

        End Try

' Shared exit for success, cost-lookup failure and caught exceptions.
EndSub:

        ' 0 only if the whole pass finished; otherwise -255 with PO_ErrMsg set by the callee or
        ' the catch block.
        Return RtnCd

    End Function
#End Region

#Region "取引先変更処理"
    '----------------------------------------------------------------------------------
    ''' <summary>
    ''' ヘッダ情報を取引先変更用に入れ替え<br/>
    ''' <hr/>
    ''' <br/>
    ''' [機能]<br/>
    ''' 　 取引先関連情報の入れ替え処理。<br/>
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>
    ''' 　　0 = 正常終了
    ''' 　　0以外 = エラーあり
    ''' </returns>
    ''' <remarks></remarks>
    ''' <hist>
    '''  新規作成 2017/10/10
    ''' </hist>
    Private Function ReplaceHdFields_ForTokskChanging(ByRef PO_ErrMsg As String) As Integer

        '定数宣言
        Const THIS_FUNCTION_NAME As String = "ReplaceHdFields_ForTokskChanging"

        '変数定義
        Dim RtnCd As Integer = -255

        ' m_Toksk must already hold the new customer's master record before this call, since every
        ' customer field below is read from it. The person in charge comes from
        ' MDL_Main.g_CopySetting.New_TAN_CD.
        Try

            '変更後の取引先マスタの項目をセット

            '取引先コード
            '    取引先マスタ．取引先コード
            m_UriNew.TOKSK_CD = m_Toksk.CD.Trim

            '取引先名1
            '    取引先マスタ．取引先名１
            m_UriNew.TOKSK_NM1 = m_Toksk.NM1.Trim


            '取引先名2
            '    取引先マスタ．取引先名２
            m_UriNew.TOKSK_NM2 = m_Toksk.NM2.Trim


            '取引先名略名
            '    取引先マスタ．取引先名略名
            m_UriNew.TOKSK_RM = m_Toksk.RM.Trim


            '金額端数処理
            '    取引先マスタ．金額端数処理
            m_UriNew.KNG_HSU_FL = m_Toksk.KNG_HSU_FL

            '消費税端数処理
            '    取引先マスタ．消費税端数処理
            m_UriNew.TAX_HSU_FL = m_Toksk.TAX_HSU_FL

            '担当者カレンダーコード（取引先）番号
            '    取引先マスタ．担当者カレンダーコード
            m_UriNew.CNTER_Tok = m_Toksk.CNTER

            '担当者コード
            '    複写設定の新担当者コード
            m_UriNew.TAN_CD = MDL_Main.g_CopySetting.New_TAN_CD

            '担当者マスタから情報を取得
            '    該当なしの場合は終了
            If FK02.FK02_Search_Tanto(m_UriNew.TAN_CD, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0 Then
                ' An unknown person-in-charge code exits with -255. PO_ErrMsg is not assigned on
                ' this path, and the customer fields set above stay in m_UriNew.
                GoTo EndSub
            End If

            ' The search result is read from the shared FK02.gusrFK02_Tanto record. The person's
            ' short name, section and business fields are taken from it rather than from the
            ' customer.
            m_Tanto = FK02.gusrFK02_Tanto

            '    担当者略名
            '        担当者マスタ．担当者略名
            m_UriNew.TAN_RM = m_Tanto.TAN_RM

            '    部課コード
            '        担当者マスタ．部課コード
            m_UriNew.BUKA_CD = m_Tanto.BUKA_CD


            '    事業コード、事業略名
            '        担当者マスタ．事業コード、事業略名
            m_UriNew.JIGYOU_CD = m_Tanto.JIGYOU_CD

            ' From here on, delivery-destination, department, phone, memo and project fields are
            ' cleared, because they belonged to the previous customer. The area and currency are
            ' taken from the new customer.
            m_UriNew.JIGYOU_RM = m_Tanto.JIGYOU_RM


            '御担当
            '    取引先マスタ．御担当
            m_UriNew.GOTANTOU = m_Toksk.GOTANTOU

            '納入先は情報は変わるので下記クリア。
            '納入先コード
            m_UriNew.NOUNYU_CD = ""

            '納入先名1
            m_UriNew.NOUNYU_NM1 = ""

            '納入先名2
            m_UriNew.NOUNYU_NM2 = ""

            '納入先郵便番号
            m_UriNew.POST_NO = ""

            '納入先住所1
            m_UriNew.ADR1 = ""

            '納入先住所2
            m_UriNew.ADR2 = ""

            '納入先住所3
            m_UriNew.ADR3 = ""

            '納入先住所4
            m_UriNew.ADR4 = ""

            '納入先電話番号
            m_UriNew.TELNO = ""

            '納入先FAX番号
            m_UriNew.FAXNO = ""

            '納入先御担当
            m_UriNew.NOUNYU_GOTANTOU = ""

            '部署コード
            m_UriNew.BUSYO_CD = ""
            '部署名
            m_UriNew.BUSYO_NM = ""

            '地区コード
            '    取引先マスタ．地区コード
            m_UriNew.TIKU_CD = Trim(m_Toksk.TIKU_CD)
            '地区名
            '    取引先マスタ．地区名
            m_UriNew.TIKU_NM = Trim(m_Toksk.TIKU_NM)

            '取引先TEL番号
            '    取引先ＴＥＬ番号はクリア
            m_UriNew.TOKSK_TNO = ""

            '通貨
            '   取引先通貨
            '       取引先マスタ．通貨コード
            m_UriNew.TUKA_CD = m_Toksk.TUKA_CD

            'メモ
            '       メモはクリア
            m_UriNew.MEMO = ""

            '案件コード
            '       案件コードはクリア
            m_UriNew.PROJ_CD = ""

            '正常終了
            RtnCd = 0

        Catch ex As Exception
            ' As in the other routines, the message names this class and method. RtnCd stays -255,
            ' and fields assigned before the exception remain changed in m_UriNew.
            Dim stFrame As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        stFrame.GetMethod().ReflectedType.ToString() & vbCrLf &
                        stFrame.GetMethod().Name

        End Try

' Both the person-in-charge failure jump and normal completion arrive here; only normal completion
' has set RtnCd to 0.
EndSub:
        '戻り値返却
        Return RtnCd

    End Function
#End Region

End Class
