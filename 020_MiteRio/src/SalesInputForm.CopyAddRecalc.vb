' Adapts the detail rows of a copied sales slip, held in m_UriNew.Bd, to the settings of the
' target slip. One routine remaps each row's DENKU_CD to the target's GENKAKE_FL and refreshes the
' row's name and price-update flag from m_DenkuUri. Two routines clear per-slip keys, convert unit
' prices when the source and target tax handling differ (yen, or foreign currency with yen
' re-derived by rate), recompute line tax, feed AddToTotalByZeirit and drop tax rows. Another
' routine moves tax rows into m_TaxLineOldData and refreshes cost prices, and the last re-derives
' foreign prices from yen at a given rate. Each routine reads a row into a local, edits it and
' stores it back by index, returning 0 on success or -255 with text in PO_ErrMsg.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Math
Imports FarPoint.Win

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

    '======================================================================
    '　　　型定義
    '======================================================================
#Region "型定義"

#End Region

    '======================================================================
    '　　　状態変更処理
    '======================================================================
#Region "状態変更処理"
    '----------------------------------------------------------------------
    '   現掛区分が変わって複写された時、複写元全行に対し、
    '   複写先の現掛区分（現金/前受/掛）に合わせた伝区をセットする
    '   Input:  m_UriNew の旧データ
    '   Output: m_UriNew
    '           戻り値　0:正常  -255:エラー
    '----------------------------------------------------------------------
    Private Function ReplaceDenku_ForGenkakeFlChanging(ByRef PO_ErrMsg As String) As Integer
        ' Starts as the error code so that the GoTo exits and the exception handler both return
        ' -255; only finishing the loop sets 0.
        Dim wAns As Integer = -255
        Dim ii As Integer
        Dim wBdRow As CLS_D11_Uri.gtypUriBd = Nothing
        Dim wFounded As Boolean
        Dim wDenkuIdx As Integer
        Try

            '行数分ループ
            For ii = 0 To m_UriNew.Bd.Count - 1 Step 1

                wBdRow = m_UriNew.Bd(ii)

                wFounded = False
                ' Codes come in families of three that differ only in the middle digit, and the
                ' target's GENKAKE_FL picks the member: Cash gives 52x, Mae gives 53x, any other
                ' value gives 51x. For example, a "511" row copied into a Cash slip becomes "521".
                Select Case wBdRow.DENKU_CD
                    Case "510", "520", "530"
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                wBdRow.DENKU_CD = "520"
                            Case FKDef.genmGenKakeFl.Mae
                                wBdRow.DENKU_CD = "530"
                            Case Else
                                wBdRow.DENKU_CD = "510"
                        End Select
                    Case "511", "521", "531"
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                wBdRow.DENKU_CD = "521"
                            Case FKDef.genmGenKakeFl.Mae
                                wBdRow.DENKU_CD = "531"
                            Case Else
                                wBdRow.DENKU_CD = "511"
                        End Select
                    Case "512", "522", "532"
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                wBdRow.DENKU_CD = "522"
                            Case FKDef.genmGenKakeFl.Mae
                                wBdRow.DENKU_CD = "532"
                            Case Else
                                wBdRow.DENKU_CD = "512"
                        End Select
                    Case "513", "523", "533"
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                wBdRow.DENKU_CD = "523"
                            Case FKDef.genmGenKakeFl.Mae
                                wBdRow.DENKU_CD = "533"
                            Case Else
                                wBdRow.DENKU_CD = "513"
                        End Select
                    ' These codes stay as they are, but wFounded is still False, so their name and
                    ' price flag are still reloaded from the master below.
                    Case "590", "591"
                        '伝区はそのまま
                    Case "961", "971", "981"
                        ' This family is remapped the same way (Cash gives 971, Mae gives 981,
                        ' otherwise 961), but it skips the master lookup and gets an empty name
                        ' and TANKA_UPD_FL Nasi.
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                wBdRow.DENKU_CD = "971"
                            Case FKDef.genmGenKakeFl.Mae
                                wBdRow.DENKU_CD = "981"
                            Case Else
                                wBdRow.DENKU_CD = "961"
                        End Select
                        wFounded = True
                    ' Any other code aborts the whole pass with -255. Rows already rewritten
                    ' earlier in the loop stay changed in m_UriNew.
                    Case Else
                        PO_ErrMsg = "システムエラーです。" & vbCrLf &
                                "複写元の伝票の明細に予期しない伝区「" & wBdRow.DENKU_CD & "」が設定されています。"
                        GoTo Exit_Function
                End Select

                If wFounded = False Then
                    ' Returns -1 when the code is not in m_DenkuUri, which is treated as a hard
                    ' error.
                    wDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, wBdRow.DENKU_CD)
                    If wDenkuIdx = -1 Then
                        PO_ErrMsg = "システムエラーです。" & vbCrLf &
                                    "伝区マスタに伝区コード＝" & wBdRow.DENKU_CD & "のレコードがありません。"
                        GoTo Exit_Function
                    End If
                    wBdRow.DENKU_RM = m_DenkuUri(wDenkuIdx).DENKU_RM
                    wBdRow.TANKA_UPD_FL = m_DenkuUri(wDenkuIdx).TANKA_UPD_FL
                Else

                    wBdRow.DENKU_RM = ""
                    wBdRow.TANKA_UPD_FL = FKDef.genmTankaUpdFl.Nasi

                End If

                ' Stores the edited local back into the list so that the change is kept.
                m_UriNew.Bd(ii) = wBdRow

            Next

            wAns = 0

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' Frame 0 is the current method, so the message carries the exception text plus this
            ' class and method name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod().ReflectedType.ToString() & vbCrLf &
                        st.GetMethod().Name
        End Try

' Reached by the GoTo exits with wAns still -255.
Exit_Function:

        ReplaceDenku_ForGenkakeFlChanging = wAns
    End Function

    '----------------------------------------------------------------------
    '   複写元と複写先で税処理区分（内税/外税）が異なる時、
    '   伝票中の行に対し、課税区分を確認して、
    '   単価・金額の再計算及び消費税の計算を行う  --->2016/10/05
    '   Input:  m_UriNew の旧データ
    '   Output: m_UriNew
    '           戻り値　0:正常  -255:エラー
    '----------------------------------------------------------------------
    Private Function ReCalcKinFields_ForTaxProcFlChanging(ByRef PO_ErrMsg As String) As Integer
        ' Returns -255 unless the whole loop, the row removal and CalcDenpyoZei all finish.
        Dim wAns As Integer = -255
        Dim ii As Integer
        Dim wBdRow As CLS_D11_Uri.gtypUriBd = Nothing

        ' Holds the indices of tax rows, which are removed only after the loop so that the indices
        ' in use during the loop do not shift.
        Dim wDeleteList As New List(Of Integer)

        Dim wCvZei As Decimal
        Dim wCvKin As Decimal

        Try
            PO_ErrMsg = ""
            For ii = 0 To m_UriNew.Bd.Count - 1

                wBdRow = m_UriNew.Bd(ii)

                'コピーの場合、下記項目は引き継ぎません。
                wBdRow.MEI_SEQ = 0
                wBdRow.JDATA_NO = 0
                wBdRow.JYU_NO = ""
                ' The counters are reset to -1 rather than 0, so the copied row carries no counter
                ' value from the source.
                wBdRow.CNTER_Jyu = -1
                wBdRow.JMEI_SEQ = 0
                wBdRow.JLINE_NO = 0
                wBdRow.TRK_YMD = ""
                wBdRow.MNT_YMD = ""
                wBdRow.CHG_YMD = ""
                wBdRow.INPMAN = ""
                wBdRow.CNTER = -1
                wBdRow.JyuSur = 0
                wBdRow.JyuJur = 0
                wBdRow.JyuKin = 0

                ' The shipment state is reset to Mi and the Other shipment tallies are zeroed, so
                ' nothing recorded for the source slip carries over.
                wBdRow.SYUKKA_FL = FKDef.genmSyukkaFl.Mi
                wBdRow.SyukkaCnt_Other = 0
                wBdRow.SyukkaSur_Other = 0
                wBdRow.SyukkaJur_Other = 0
                wBdRow.SyukkaKin_Other = 0

                wBdRow.UriRelaySirMeiCnt = 0
                wBdRow.JyuRelayHtuMeiCnt = 0
                wBdRow.JyuRelaySirMeiCnt = 0

                ' Rows whose LINE_NO is at or above FK01.gunyTAX_LAST_LINE_NO count as tax rows.
                ' They get no recalculation and are not added to totals; they are only queued for
                ' deletion.
                If wBdRow.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO Then
                    wDeleteList.Add(ii)
                Else

                    ' The rate is looked up again from m_KazeiAll for the row's KAZEI_CD at
                    ' m_KjnDate.TaxKjnYmd, so the copy uses the rate for the new slip's reference
                    ' date rather than the source slip's rate.
                    wBdRow.ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, wBdRow.KAZEI_CD, m_KjnDate.TaxKjnYmd)

                    '複写元が内税で複写先が外税
                    If g_CopySetting.Old_TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti _
                        AndAlso m_Target.TAX_PROC_FL <> FKDef.genmTaxProcFl.DenUti Then

                        ' Source is DenUti and target is not: the price is split as Uti and the
                        ' first output becomes the new unit price. KIN is then SUR times TANKA,
                        ' rounded to 0 decimals by the customer's KNG_HSU_FL; for example, SUR 2.5
                        ' times TANKA 99 gives 247.5, which becomes 247 or 248 depending on that
                        ' mode.
                        Com07.COM07_CalcZeiOff(wBdRow.TANKA, wBdRow.ZEIRIT, Com07.TaxKind.Uti, CType(m_Toksk.TAX_HSU_FL, Com07.Com07_RoundKbn), wCvZei, wCvKin)
                        wBdRow.TANKA = wCvZei
                        wBdRow.KIN = Com07.COM07_RoundDecimal(wBdRow.SUR * wBdRow.TANKA, 0, CType(m_Toksk.KNG_HSU_FL, Com07.Com07_RoundKbn), True)

                        '複写元が外税で複写先が内税
                    ElseIf g_CopySetting.Old_TAX_PROC_FL <> FKDef.genmTaxProcFl.DenUti _
                        AndAlso m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then

                        ' Target is DenUti and source is not: the price is split as Soto and the
                        ' two outputs are added back together to form the new unit price. When
                        ' both slips use the same kind, neither branch runs and prices stay as
                        ' copied.
                        Com07.COM07_CalcZeiOff(wBdRow.TANKA, wBdRow.ZEIRIT, Com07.TaxKind.Soto, CType(m_Toksk.TAX_HSU_FL, Com07.Com07_RoundKbn), wCvZei, wCvKin)
                        wBdRow.TANKA = wCvZei + wCvKin
                        wBdRow.KIN = Com07.COM07_RoundDecimal(wBdRow.SUR * wBdRow.TANKA, 0, CType(m_Toksk.KNG_HSU_FL, Com07.Com07_RoundKbn), True)

                    End If

                    '売上金額から消費税額を自動計算して設定します。
                    AutoCalc_LineZei(wBdRow.KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, wBdRow.ZEIRIT, wBdRow.ZEIOFF, wBdRow.ZEI)

                    '既存の税計算行とみなしたため、ヘッダーの一括消費税にセットするデータははとりあえず0
                    wBdRow.IKKATUZEI = 0

                    'マスタを更新した時は、改めて総額を合算する
                    AddToTotalByZeirit(wBdRow.KAZEI_CD, wBdRow.KAZEI_RM, wBdRow.ZEIRIT, wBdRow.KIN, wBdRow.ZEIOFF, wBdRow.ZEI)

                End If

                m_UriNew.Bd(ii) = wBdRow

            Next

            ' Removal runs from the last queued index down, so that earlier indices stay valid as
            ' rows are taken out.
            If wDeleteList.Count > 0 Then
                For ii = wDeleteList.Count - 1 To 0 Step -1
                    m_UriNew.Bd.RemoveAt(wDeleteList.Item(ii))
                Next
            End If

            ' Slip-level tax is recomputed only after the tax rows are gone, so the old tax rows
            ' take no part in it.
            CalcDenpyoZei(False)
            wAns = 0

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod().ReflectedType.ToString() & vbCrLf &
                        st.GetMethod().Name
        End Try

        ReCalcKinFields_ForTaxProcFlChanging = wAns
    End Function

    '----------------------------------------------------------------------
    '   複写元と複写先で税処理区分（内税/外税）が異なる時、
    '   伝票中の行に対し、課税区分を確認して、
    '   外貨単価・外貨金額の再計算及び消費税の計算を行う  --->2016/10/05
    '   ただし、下記の場合のみの処理です。
    '   同一通貨で採用時。
    '   Input:  m_UriNew の旧データ
    '   Output: m_UriNew
    '           戻り値　0:正常  -255:エラー
    '----------------------------------------------------------------------
    Private Function ReCalcKinFields_ForTaxProcFlChanging_SameGaika(ByRef PO_ErrMsg As String) As Integer
        ' Same job as the yen version, but the currency-converted prices GAI_TANKA and GAI_KIN are
        ' what get converted, and yen TANKA and KIN follow from them.
        Dim wAns As Integer = -255
        Dim ii As Integer
        Dim wBdRow As CLS_D11_Uri.gtypUriBd = Nothing

        Dim wDeleteList As New List(Of Integer) '対象外行Index

        Dim wCvZei As Decimal
        Dim wCvKin As Decimal

        ' Marks that this row's foreign prices were converted; it is reset for each row before the
        ' tax-kind test.
        Dim bTUKA_FL As Boolean = False
        ' The currency index is looked up once, before the Try, so an exception here reaches the
        ' caller instead of PO_ErrMsg.
        Dim wTukaIdx As Integer = MDL_FK25.FK25_GetTukaIdx(_currencyList, m_UriNew.TUKA_CD)

        Try
            PO_ErrMsg = ""
            For ii = 0 To m_UriNew.Bd.Count - 1

                wBdRow = m_UriNew.Bd(ii)
                'コピーの場合、下記項目は引き継ぎません。
                wBdRow.MEI_SEQ = 0
                wBdRow.JDATA_NO = 0
                wBdRow.JYU_NO = ""
                wBdRow.CNTER_Jyu = -1
                wBdRow.JMEI_SEQ = 0
                wBdRow.JLINE_NO = 0
                wBdRow.TRK_YMD = ""
                wBdRow.MNT_YMD = ""
                wBdRow.CHG_YMD = ""
                wBdRow.INPMAN = ""
                wBdRow.CNTER = -1
                wBdRow.JyuSur = 0
                wBdRow.JyuJur = 0
                wBdRow.JyuKin = 0

                wBdRow.SYUKKA_FL = FKDef.genmSyukkaFl.Mi
                wBdRow.SyukkaCnt_Other = 0
                wBdRow.SyukkaSur_Other = 0
                wBdRow.SyukkaJur_Other = 0
                wBdRow.SyukkaKin_Other = 0

                wBdRow.UriRelaySirMeiCnt = 0
                wBdRow.JyuRelayHtuMeiCnt = 0
                wBdRow.JyuRelaySirMeiCnt = 0


                '税行の場合
                If wBdRow.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO Then
                    ' Rows at or after the tax line number are tax rows, one per rate. They are
                    ' all removed after the loop, as in the plain-yen copy.
                    wDeleteList.Add(ii)
                Else

                    ' The flag is cleared per row so that a conversion on an earlier row does not
                    ' force yen recalculation on this one.
                    bTUKA_FL = False
                    wBdRow.ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, wBdRow.KAZEI_CD, m_KjnDate.TaxKjnYmd)

                    '複写元が内税で複写先が外税
                    If g_CopySetting.Old_TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti _
                        AndAlso m_Target.TAX_PROC_FL <> FKDef.genmTaxProcFl.DenUti Then
                        bTUKA_FL = True
                        ' The split works as in the yen version but on GAI_TANKA. GAI_KIN is
                        ' rounded to the currency's KIN_KETA decimal places instead of to whole
                        ' units.
                        Com07.COM07_CalcZeiOff(wBdRow.GAI_TANKA, wBdRow.ZEIRIT, Com07.TaxKind.Uti, CType(m_Toksk.TAX_HSU_FL, Com07.Com07_RoundKbn), wCvZei, wCvKin)
                        wBdRow.GAI_TANKA = wCvZei
                        wBdRow.GAI_KIN = Com07.COM07_RoundDecimal(wBdRow.SUR * wBdRow.GAI_TANKA, _currencyList(wTukaIdx).KIN_KETA, CType(m_Toksk.KNG_HSU_FL, Com07.Com07_RoundKbn), True)

                        '複写元が外税で複写先が内税
                    ElseIf g_CopySetting.Old_TAX_PROC_FL <> FKDef.genmTaxProcFl.DenUti _
                     AndAlso m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                        bTUKA_FL = True
                        Com07.COM07_CalcZeiOff(wBdRow.GAI_TANKA, wBdRow.ZEIRIT, Com07.TaxKind.Soto, CType(m_Toksk.TAX_HSU_FL, Com07.Com07_RoundKbn), wCvZei, wCvKin)
                        wBdRow.GAI_TANKA = wCvZei + wCvKin
                        wBdRow.GAI_KIN = Com07.COM07_RoundDecimal(wBdRow.SUR * wBdRow.GAI_TANKA, _currencyList(wTukaIdx).KIN_KETA, CType(m_Toksk.KNG_HSU_FL, Com07.Com07_RoundKbn), True)

                    End If

                    ' Yen values are re-derived only when the foreign price changed or the rate
                    ' differs between m_UriOld and m_UriNew; otherwise TANKA and KIN stay as
                    ' copied.
                    If bTUKA_FL OrElse m_UriOld.RATE <> m_UriNew.RATE Then
                        ' A zero rate sets yen price and amount to 0 instead of multiplying.
                        If m_UriNew.RATE = 0 Then
                            wBdRow.TANKA = 0
                            wBdRow.KIN = 0
                        Else
                            ' For example, GAI_TANKA 10.50 at RATE 150 gives TANKA 1575. TANKA keeps
                            ' the unit-price display digits, KIN is rounded to whole yen.
                            wBdRow.TANKA = Com07.COM07_RoundDecimal(wBdRow.GAI_TANKA * m_UriNew.RATE, FK01.gKetaTANKA_SYOSU_DISP, CType(m_Toksk.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                            ' KIN comes from GAI_KIN times the rate, not from SUR times TANKA, so
                            ' it can differ from their product by rounding. For example, GAI_KIN
                            ' 31.50 at rate 150 gives 4725.
                            wBdRow.KIN = Com07.COM07_RoundDecimal(wBdRow.GAI_KIN * m_UriNew.RATE, 0, CType(m_Toksk.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                        End If
                    End If

                    '売上金額から消費税額を自動計算して設定します。
                    AutoCalc_LineZei(wBdRow.KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, wBdRow.ZEIRIT, wBdRow.ZEIOFF, wBdRow.ZEI)

                    '既存の税計算行とみなしたため、ヘッダーの一括消費税にセットするデータははとりあえず0
                    wBdRow.IKKATUZEI = 0

                    'マスタを更新した時は、改めて総額を合算する
                    AddToTotalByZeirit(wBdRow.KAZEI_CD, wBdRow.KAZEI_RM, wBdRow.ZEIRIT, wBdRow.KIN, wBdRow.ZEIOFF, wBdRow.ZEI)
                End If

                ' Stores the row back, including tax rows, whose cleared keys are kept until they
                ' are removed below.
                m_UriNew.Bd(ii) = wBdRow

            Next

            ' Removing after the loop, from the highest index down, keeps the indices valid.
            For ii = wDeleteList.Count - 1 To 0 Step -1
                m_UriNew.Bd.RemoveAt(wDeleteList.Item(ii))
            Next

            wAns = 0

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod().ReflectedType.ToString() & vbCrLf &
                        st.GetMethod().Name
        End Try

        ReCalcKinFields_ForTaxProcFlChanging_SameGaika = wAns
    End Function

    '----------------------------------------------------------------------
    '   複写追加時、伝票中の税行を明細から取り出して退避し、
    '   残りの行の原価単価・消費税を再設定する
    '   Input:  m_UriNew の旧データ
    '   Output: m_UriNew, m_TaxLineOldData
    '           PO_ExistTaxLine  True:税行あり
    '   戻り値　0:正常  -255:エラー
    '----------------------------------------------------------------------
    Private Function PullOutTaxInfoFromBdList_ForCopyAdd(ByRef PO_ExistTaxLine As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' Rows are not price-converted here. Tax rows are saved into m_TaxLineOldData and removed
        ' from the detail list, and PO_ExistTaxLine reports whether any tax rows were found.
        Dim wAns As Integer = -255
        Dim ii As Integer
        Dim wBdRow As CLS_D11_Uri.gtypUriBd = Nothing

        ' Indices of tax rows; these rows are kept in m_TaxLineOldData rather than discarded.
        Dim wDeleteList As New List(Of Integer)

        Try
            ' Stays False unless at least one tax row is found.
            PO_ExistTaxLine = False
            PO_ErrMsg = ""
            For ii = 0 To m_UriNew.Bd.Count - 1

                wBdRow = m_UriNew.Bd(ii)

                'コピーの場合、下記項目は引き継ぎません。
                wBdRow.MEI_SEQ = 0
                wBdRow.JDATA_NO = 0
                wBdRow.JYU_NO = ""
                wBdRow.CNTER_Jyu = -1
                wBdRow.JMEI_SEQ = 0
                wBdRow.JLINE_NO = 0
                wBdRow.TRK_YMD = ""
                wBdRow.MNT_YMD = ""
                wBdRow.CHG_YMD = ""
                wBdRow.INPMAN = ""
                wBdRow.CNTER = -1
                wBdRow.JyuSur = 0
                wBdRow.JyuJur = 0
                wBdRow.JyuKin = 0

                wBdRow.SYUKKA_FL = FKDef.genmSyukkaFl.Mi
                wBdRow.SyukkaCnt_Other = 0
                wBdRow.SyukkaSur_Other = 0
                wBdRow.SyukkaJur_Other = 0
                wBdRow.SyukkaKin_Other = 0

                wBdRow.UriRelaySirMeiCnt = 0
                wBdRow.JyuRelayHtuMeiCnt = 0
                wBdRow.JyuRelaySirMeiCnt = 0

                ' Tax rows get no cost or tax recalculation, but the key fields cleared above are
                ' already cleared in them too, so the saved copies carry the cleared values.
                If wBdRow.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO Then
                    wDeleteList.Add(ii)
                Else

                    ' The standard cost is taken straight from the item's Hin_HGEN_TNK_NUKI.
                    ' ZEIRIT is not looked up again in this routine, so the copied rate is used
                    ' below.
                    wBdRow.GenTnk_Standard = wBdRow.Hin_HGEN_TNK_NUKI

                    '最終仕入単価
                    If wBdRow.Hin_GENKA_HOU = FKDef.genmGenkaHou.LastSir Then
                        ' Only LastSir rows fetch a last purchase price; any non-zero return
                        ' aborts with GetLastSirTnk's message, and other rows get 0.
                        If GetLastSirTnk(wBdRow.HIN_CD, m_Target.TAX_PROC_FL, wBdRow.ZEIRIT, FKDef.genmTankaFl.parSur, m_KjnDate.GenkaKjnYmd, wBdRow.GenTnk_LastSir, PO_ErrMsg) <> 0 Then
                            ' Leaves without storing this row or extracting tax rows. Rows before
                            ' it are already changed.
                            GoTo Exit_Function
                        End If
                    Else
                        wBdRow.GenTnk_LastSir = 0
                    End If

                    '倉庫別移動平均単価
                    If wBdRow.Hin_GENKA_HOU = FKDef.genmGenkaHou.SoukoMovingAvg _
                        AndAlso FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        ' The warehouse average is fetched only when the item uses SoukoMovingAvg
                        ' and FK01.gunyUSE_SOUKO is Ari. Only a -255 return counts as failure
                        ' here, unlike the non-zero test above.
                        If CalcWarehouseAvgUnitPrice(wBdRow.SOUKO_CD, wBdRow.HIN_CD, FKDef.genmTankaFl.parSur, wBdRow.IRI_SUR, m_Target.TAX_PROC_FL, wBdRow.ZEIRIT, m_KjnDate.GenkaKjnYmd, wBdRow.GenTnk_SoukoAvg, PO_ErrMsg) = -255 Then
                            GoTo Exit_Function
                        End If
                    Else
                        wBdRow.GenTnk_SoukoAvg = 0
                    End If

                    '売上金額から消費税額を自動計算して設定します。
                    AutoCalc_LineZei(wBdRow.KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, wBdRow.ZEIRIT, wBdRow.ZEIOFF, wBdRow.ZEI)

                    '改めて総額を合算する
                    AddToTotalByZeirit(wBdRow.KAZEI_CD, wBdRow.KAZEI_RM, wBdRow.ZEIRIT, wBdRow.KIN, wBdRow.ZEIOFF, wBdRow.ZEI)

                End If

                ' Stores the edited row back, so the tax-row copies taken below already have their
                ' keys cleared.
                m_UriNew.Bd(ii) = wBdRow

            Next

            '税行を退避して明細から取り除く
            If wDeleteList.Count > 0 Then
                ' The descending loop adds tax rows to m_TaxLineOldData in reverse position order;
                ' for example, tax rows at indices 5 and 6 are added as 6 then 5.
                PO_ExistTaxLine = True
                For ii = wDeleteList.Count - 1 To 0 Step -1
                    Dim wTaxRow As CLS_D11_Uri.gtypUriBd = Nothing
                    ' The row is copied out before RemoveAt, so the saved entry is the row as it
                    ' stood after the loop.
                    wTaxRow = m_UriNew.Bd(wDeleteList.Item(ii))
                    m_TaxLineOldData.Add(wTaxRow)
                    m_UriNew.Bd.RemoveAt(wDeleteList.Item(ii))
                Next
            End If

            ' Slip-level tax is recomputed only when the target slip uses DenUti.
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                CalcDenpyoZei(False)
            End If

            wAns = 0

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod().ReflectedType.ToString() & vbCrLf &
                        st.GetMethod().Name
        End Try

Exit_Function:

        PullOutTaxInfoFromBdList_ForCopyAdd = wAns
    End Function

    '----------------------------------------------------------------------
    '   複写追加時、指定の通貨とレートから
    '   伝票中の行の外貨単価・外貨金額を再計算する
    '   Input:  PI_TukaCd  通貨コード
    '           PI_Rate    レート
    '   Output: m_UriNew
    '   戻り値　0:正常  -255:エラー
    '----------------------------------------------------------------------
    Private Function ReCalcGaiTankaAndGaiKin_ForCopyAdd(ByVal PI_TukaCd As String, ByVal PI_Rate As Decimal, ByRef PO_ErrMsg As String) As Integer
        ' Every row is converted, tax rows included, since LINE_NO is not checked.
        Dim wAns As Integer = -255
        Dim ii As Integer
        Dim wBdRow As CLS_D11_Uri.gtypUriBd = Nothing

        Try
            PO_ErrMsg = ""
            For ii = 0 To m_UriNew.Bd.Count - 1

                wBdRow = m_UriNew.Bd(ii)

                ' For "JPY" the foreign price and amount simply equal the yen values, with no
                ' rounding or rate applied.
                If PI_TukaCd = "JPY" Then
                    wBdRow.GAI_TANKA = wBdRow.TANKA
                    wBdRow.GAI_KIN = wBdRow.KIN
                ElseIf PI_Rate = 0 Then
                    wBdRow.GAI_TANKA = 0
                    wBdRow.GAI_KIN = 0
                Else
                    ' For example, TANKA 1575 and KIN 4725 at rate 150 give GAI_TANKA 10.5 and
                    ' GAI_KIN 31.5. Each is rounded by the customer's KNG_HSU_FL to the currency's
                    ' TANKA_KETA and KIN_KETA decimal places.
                    Dim wTukaIdx As Integer = MDL_FK25.FK25_GetTukaIdx(_currencyList, PI_TukaCd)
                    wBdRow.GAI_TANKA = Com07.COM07_RoundDecimal(wBdRow.TANKA / PI_Rate, _currencyList(wTukaIdx).TANKA_KETA, CType(m_Toksk.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                    wBdRow.GAI_KIN = Com07.COM07_RoundDecimal(wBdRow.KIN / PI_Rate, _currencyList(wTukaIdx).KIN_KETA, CType(m_Toksk.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                End If

                m_UriNew.Bd(ii) = wBdRow

            Next

            wAns = 0

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod().ReflectedType.ToString() & vbCrLf &
                        st.GetMethod().Name
        End Try

        ReCalcGaiTankaAndGaiKin_ForCopyAdd = wAns
    End Function
#End Region

    End Class
