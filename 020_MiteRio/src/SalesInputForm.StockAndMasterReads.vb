' Builds the per-warehouse stock figures used by the sales input screen, reads product and staff
' master rows, and opens the stock and slip-number lookup dialogs. CalcAllZaiko first reads the
' product through Read_M52_HIN. It then queries every warehouse stocking that product and, for
' each one, combines the carried-forward stock with cumulative, order-remaining, receipt and sales
' quantities from FK11 and this form's grid helpers, adding each warehouse into a running Total.
' ShowZaikoBox reads product and warehouse codes from the main grid, runs CalcAllZaiko with the
' form's stock base date and hands the result to the FK13 lookup. The database readers share one
' status convention: -255 until success sets 0, 15 when the connection reports Inv, and error text
' in the message output otherwise.
Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "在庫計算"
    ''' <summary>
    ''' 在庫金額計算
    ''' </summary>
    Private Function CalcAllZaiko(ByVal PI_HinCd As String,
                                  ByVal PI_KJnYmd As String,
                                  ByRef PO_ZaikoArg As FK13.gtypFK13ZaikoArg,
                                  ByRef PO_ErrMsg As String) As Integer

        ' Starting at -255 means every Exit Function and the Catch path report failure; only a
        ' complete pass over all warehouses replaces it with 0.
        CalcAllZaiko = -255

        Dim wSts As Integer
        Dim wMode As Com01Def.Com01Err
        Dim wSQL As String
        Dim wDs As DataSet = Nothing

        Dim ZaikoRuikeiSum As FK11.gtypFK11RuikeiSum = Nothing

        '在庫サマリー
        Dim ZaikoMotoRuikeiSum As FK11.gtypFK11RuikeiSum = Nothing

        Dim wJyuZanSur As Decimal = 0
        Dim wJyuZanJur As Decimal = 0

        Dim wHtuZanSur As Decimal = 0
        Dim wHtuZanJur As Decimal = 0

        Dim wSouHtuZanSur As Decimal = 0
        Dim wSouHtuZanJur As Decimal = 0

        Dim wExclude As Integer = 0

        Dim wURI_SUR As Decimal = 0        '売上数
        Dim wURI_JUR As Decimal = 0        '売上重量

        Dim wUKE_ZAI_NZSUR As Decimal = 0      '受入数
        Dim wUKE_ZAI_NZJUR As Decimal = 0      '受入重量

        Dim wJyoGaiMeisai As New List(Of FK11.gtypFK11JogaiMeisai)
        '<<<--- 在庫管理外

        Try

            PO_ErrMsg = ""

            PI_HinCd = Trim(PI_HinCd)
            PI_KJnYmd = Trim(PI_KJnYmd)

            PO_ZaikoArg.Initialize()
            PO_ZaikoArg.HIN_CD = PI_HinCd

            ' In the two new-entry modes wExclude stays 0. In every other mode it takes the
            ' DATA_NO of the slip held in m_UriOld, and that number is passed to GetRuikeiSum and
            ' GetRuikeiSum_Moto for every warehouse.
            Select Case m_Mode
                Case MyMode.AddNew, MyMode.AddCancelToCustomer

                Case Else
                    wExclude = m_UriOld.DATA_NO

            End Select

            '商品マスタ読込み
            wSts = Read_M52_HIN(PI_HinCd,
                                PO_ZaikoArg.HIN_NM1,
                                PO_ZaikoArg.Hin_JIGYOU_CD,
                                PO_ZaikoArg.Hin_JIGYOU_RM,
                                PO_ErrMsg)
            ' A negative product-read status ends the calculation with -255 and keeps the message
            ' Read_M52_HIN left in PO_ErrMsg.
            If wSts < 0 Then
                Exit Function
            End If

            ' Lists every warehouse that has a stock-master row for this product in the current
            ' company, sorted by warehouse code, so Meisai follows that order. The LEFT JOIN keeps
            ' warehouses whose office has no M20 row, and ISNULL turns the missing name into an
            ' empty string so the later CType to String never meets DBNull. Codes are embedded as
            ' literals, so single quotes are doubled.
            wSQL = ""
            wSQL &= "SELECT "
            wSQL &= " M53.*, "
            wSQL &= " M50.SOUKO_RM, M50.JIGYOU_CD, "
            wSQL &= " ISNULL(M20.JIGYOU_RM, '') AS JIGYOU_RM "
            wSQL &= "FROM "
            wSQL &= " M53_SOUKO_HIN AS M53 "
            wSQL &= " INNER JOIN M50_SOUKO AS M50 ON "
            wSQL &= "  (M53.KAISYA_CD = M50.KAISYA_CD AND "
            wSQL &= "   M53.SOUKO_CD = M50.SOUKO_CD) "
            wSQL &= " LEFT JOIN M20_JIGYOUSYO AS M20 ON "
            wSQL &= "  (M50.KAISYA_CD = M20.KAISYA_CD AND "
            wSQL &= "   M50.JIGYOU_CD = M20.JIGYOU_CD) "
            wSQL &= "WHERE "
            wSQL &= " M53.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND "
            wSQL &= " M53.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            wSQL &= "ORDER BY "
            wSQL &= " M53.SOUKO_CD "

            wDs = New DataSet
            wMode = FK01.gcnnMain.ExecuteAdapter(wSQL, wDs, "")
            If wMode <> Com01Def.Com01Err.Success Then
                ' Inv yields 15 with no message; any other failure keeps -255 and sets the fixed
                ' text below.
                If wMode = Com01Def.Com01Err.Inv Then
                    CalcAllZaiko = 15
                    Exit Function
                End If
                PO_ErrMsg = "倉庫別商品在庫マスタ、倉庫マスタ、事業所マスタの読み込みに失敗しました。"
                Exit Function
            End If

            ' One Meisai entry per warehouse row. With zero rows the ReDim to -1 gives an empty
            ' array, the loop is skipped and the function still returns 0 with only the product
            ' fields filled.
            ReDim PO_ZaikoArg.Meisai(wDs.Tables(0).Rows.Count - 1)
            For ii As Integer = 0 To wDs.Tables(0).Rows.Count - 1
                Dim wRow As DataRow = wDs.Tables(0).Rows(ii)
                With PO_ZaikoArg.Meisai(ii)
                    .Initialize()

                    .SOUKO_CD = CType(wRow.Item("SOUKO_CD"), String).Trim()
                    .SOUKO_RM = CType(wRow.Item("SOUKO_RM"), String).Trim()
                    .Souko_JIGYOU_CD = CType(wRow.Item("JIGYOU_CD"), String).Trim()
                    .Souko_JIGYOU_RM = CType(wRow.Item("JIGYOU_RM"), String).Trim()

                End With

                ' Each warehouse row is marked selectable here; the lookup-wide CanSelect flag is
                ' set separately by ShowZaikoBox.
                PO_ZaikoArg.Meisai(ii).CanSelect = True

                '有効在庫数取得------------------------------------------------------------------------------------------------------>>>
                '押下伝票等の数量は含まない本日有効在庫数、重量
                wSts = FK11.GetRuikeiSum(PO_ZaikoArg.Meisai(ii).SOUKO_CD,
                                              PI_HinCd,
                                              CType(wRow.Item("ST_KAZN_YMD"), String).Trim(),
                                              PI_KJnYmd,
                                              ZaikoRuikeiSum,
                                              PO_ErrMsg, "5", wExclude, True)
                If wSts < 0 Then
                    Exit Function
                End If

                wSts = FK11.GetRuikeiSum_Moto(PO_ZaikoArg.Meisai(ii).SOUKO_CD,
                                                   PI_HinCd,
                                                   CType(wRow.Item("ST_KAZN_YMD"), String).Trim(),
                                                   PI_KJnYmd,
                                                   ZaikoMotoRuikeiSum,
                                                   PO_ErrMsg, "5", wExclude)
                If wSts < 0 Then
                    Exit Function
                End If

                ' The first call bounds the order-remaining quantity by the base date on both ends
                ' and gives HtuZanSur. The second passes empty dates and gives the SouHtuZan
                ' values.
                wSts = FK11.GetHtuZanSur(PO_ZaikoArg.Meisai(ii).SOUKO_CD,
                                              PI_HinCd,
                                              PI_KJnYmd,
                                              PI_KJnYmd,
                                              wHtuZanSur,
                                              wHtuZanJur,
                                              PO_ErrMsg, 0, 0, 0)
                If wSts < 0 Then
                    Exit Function
                End If

                wSts = FK11.GetHtuZanSur(PO_ZaikoArg.Meisai(ii).SOUKO_CD,
                                              PI_HinCd,
                                              "",
                                              "",
                                              wSouHtuZanSur,
                                              wSouHtuZanJur,
                                              PO_ErrMsg, 0, 0, 0)
                If wSts < 0 Then
                    Exit Function
                End If

                ' Fills the receipt quantity and weight for this warehouse and receives
                ' wJyoGaiMeisai, which GetJyuZanSur is given next, so this call must come first.
                ' Here any nonzero status aborts, not only a negative one.
                wSts = GetMeisaiJyuZanSur(PO_ZaikoArg.Meisai(ii).SOUKO_CD,
                                          PI_HinCd,
                                          wUKE_ZAI_NZSUR,
                                          wUKE_ZAI_NZJUR,
                                          wJyoGaiMeisai,
                                          PO_ErrMsg)
                If wSts <> 0 Then
                    Exit Function
                End If

                wSts = FK11.GetJyuZanSur(PO_ZaikoArg.Meisai(ii).SOUKO_CD,
                                              PI_HinCd,
                                              wJyuZanSur,
                                              wJyuZanJur,
                                              PO_ErrMsg,
                                              wJyoGaiMeisai, 0, 0)
                If wSts < 0 Then
                    Exit Function
                End If

                '本日在庫には受入数を含む
                wJyuZanSur += wUKE_ZAI_NZSUR
                wJyuZanJur += wUKE_ZAI_NZJUR

                ' Gets the sales quantity and weight for this warehouse from this form's
                ' GetMeisaiUriSur helper.
                wSts = GetMeisaiUriSur(PO_ZaikoArg.Meisai(ii).SOUKO_CD,
                                       PI_HinCd,
                                       wURI_SUR,
                                       wURI_JUR,
                                       PO_ErrMsg)
                If wSts < 0 Then
                    Exit Function
                End If
                '<<<-- 日付指定による売上在庫数の前後関係は無視

                ZaikoRuikeiSum.SUR -= wURI_SUR
                ZaikoRuikeiSum.JUR -= wURI_JUR

                ZaikoMotoRuikeiSum.SUR -= wURI_SUR
                ZaikoMotoRuikeiSum.JUR -= wURI_JUR

                With PO_ZaikoArg.Meisai(ii)
                    ' Actual stock is the carried-forward stock plus the adjusted cumulative sum.
                    ' For example, ST_KAZN_SUR 100, cumulative 25 and sales 5 give 100 + (25 − 5)
                    ' = 120.
                    .JituSur = CType(wRow.Item("ST_KAZN_SUR"), Decimal) + ZaikoRuikeiSum.SUR
                    .JituJur = CType(wRow.Item("ST_KAZN_JUR"), Decimal) + ZaikoRuikeiSum.JUR

                    .HtuZanSur = wHtuZanSur
                    .HtuZanJur = wHtuZanJur

                    .JyuZanSur = wJyuZanSur
                    .JyuZanJur = wJyuZanJur

                    .SyukkaSumiSur = ZaikoMotoRuikeiSum.SYUKKA_SUR
                    .SyukkaSumiJur = ZaikoMotoRuikeiSum.SYUKKA_JUR

                    ' Effective stock adds orders still outstanding only when the company setting
                    ' says Yes. For example, carried-forward 100, adjusted sum 20, order remainder
                    ' 30 and order-received remainder 10 give 100 + 20 + 30 − 10 = 140 with the
                    ' setting, or 110 without it.
                    If FK01.gunyYUKOUZAIKO_KBN = FKDef.EffectiveStockKind.Yes Then
                        .YukoSur = CType(wRow.Item("ST_KAZN_SUR"), Decimal) + ZaikoMotoRuikeiSum.SUR + wHtuZanSur - wJyuZanSur
                        .YukoJur = CType(wRow.Item("ST_KAZN_JUR"), Decimal) + ZaikoMotoRuikeiSum.JUR + wHtuZanJur - wJyuZanJur
                    Else
                        .YukoSur = CType(wRow.Item("ST_KAZN_SUR"), Decimal) + ZaikoMotoRuikeiSum.SUR - wJyuZanSur
                        .YukoJur = CType(wRow.Item("ST_KAZN_JUR"), Decimal) + ZaikoMotoRuikeiSum.JUR - wJyuZanJur
                    End If

                    .SouHtuZanSur = wSouHtuZanSur
                    .SouHtuZanJur = wSouHtuZanJur

                    ' Total is only ever added to inside this loop; its starting values are
                    ' whatever PO_ZaikoArg.Initialize left.
                    PO_ZaikoArg.Total.JituSur += PO_ZaikoArg.Meisai(ii).JituSur
                    PO_ZaikoArg.Total.JituJur += PO_ZaikoArg.Meisai(ii).JituJur

                    PO_ZaikoArg.Total.HtuZanSur += PO_ZaikoArg.Meisai(ii).HtuZanSur
                    PO_ZaikoArg.Total.HtuZanJur += PO_ZaikoArg.Meisai(ii).HtuZanJur

                    PO_ZaikoArg.Total.JyuZanSur += PO_ZaikoArg.Meisai(ii).JyuZanSur
                    PO_ZaikoArg.Total.JyuZanJur += PO_ZaikoArg.Meisai(ii).JyuZanJur

                    PO_ZaikoArg.Total.SyukkaSumiSur += PO_ZaikoArg.Meisai(ii).SyukkaSumiSur
                    PO_ZaikoArg.Total.SyukkaSumiJur += PO_ZaikoArg.Meisai(ii).SyukkaSumiJur

                    PO_ZaikoArg.Total.YukoSur += PO_ZaikoArg.Meisai(ii).YukoSur
                    PO_ZaikoArg.Total.YukoJur += PO_ZaikoArg.Meisai(ii).YukoJur

                    PO_ZaikoArg.Total.SouHtuZanSur += PO_ZaikoArg.Meisai(ii).SouHtuZanSur
                    PO_ZaikoArg.Total.SouHtuZanJur += PO_ZaikoArg.Meisai(ii).SouHtuZanJur

                End With

            Next

            ' Reached only after every warehouse row has passed all six lookups.
            CalcAllZaiko = 0

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message names the class and
            ' method that caught the exception; the result stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message _
                        & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString _
                        & vbNewLine & st.GetMethod.Name
        Finally
            'ＤＢクラスのオブジェクト開放
            Try
                ' The DataSet is released on every exit path, and an error during release is
                ' swallowed so it cannot replace the status or message already set.
                If Not wDs Is Nothing Then
                    wDs.Dispose()
                    wDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function
#End Region

#Region "M52_HIN API"
    ''' <summary>
    ''' M52_HIN選択
    ''' </summary>
    Private Function Read_M52_HIN(ByVal PI_HinCd As String,
                                  ByRef PO_HinNm1 As String,
                                  ByRef PO_JigyouCd As String,
                                  ByRef PO_JiryouRm As String,
                                  ByRef PO_ErrMsg As String) As Integer

        ' Same convention as CalcAllZaiko: -255 until success, 15 for Inv.
        Read_M52_HIN = -255

        Dim wMode As Com01Def.Com01Err
        Dim wSQL As String
        Dim wDs As DataSet = Nothing

        Try

            PO_ErrMsg = ""
            ' Outputs are emptied first so that a failed read leaves empty strings rather than the
            ' caller's earlier values.
            PO_HinNm1 = ""
            PO_JigyouCd = ""
            PO_JiryouRm = ""
            PI_HinCd = Trim(PI_HinCd)

            wSQL = ""
            wSQL &= "SELECT "
            wSQL &= " M52.HIN_NM, M52.JIGYOU_CD, "
            wSQL &= " ISNULL(M20.JIGYOU_RM, '') AS JIGYOU_RM "
            wSQL &= "FROM "
            wSQL &= " M52_HIN AS M52 "
            wSQL &= " LEFT JOIN M20_JIGYOUSYO AS M20 ON "
            wSQL &= "  (M52.KAISYA_CD = M20.KAISYA_CD AND "
            wSQL &= "   M52.JIGYOU_CD = M20.JIGYOU_CD) "
            wSQL &= "WHERE "
            ' The product code and the company code select the row; quotes are doubled because
            ' both are embedded as literals.
            wSQL &= " M52.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND "
            wSQL &= " M52.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            wDs = New DataSet
            wMode = FK01.gcnnMain.ExecuteAdapter(wSQL, wDs, "")
            If wMode <> Com01Def.Com01Err.Success Then
                If wMode = Com01Def.Com01Err.Inv Then
                    Read_M52_HIN = 15
                    Exit Function
                End If
                PO_ErrMsg = "商品マスタ、事業所マスタの読み込みに失敗しました。"
                Exit Function
            End If

            ' Only the first row is read. If no product matches, Rows(0) raises an exception,
            ' which the Catch turns into a message while the result stays -255.
            With wDs.Tables(0).Rows(0)
                PO_HinNm1 = CType(.Item("HIN_NM"), String).Trim()
                PO_JigyouCd = CType(.Item("JIGYOU_CD"), String).Trim()
                PO_JiryouRm = CType(.Item("JIGYOU_RM"), String).Trim()
            End With

            Read_M52_HIN = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message _
                        & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString _
                        & vbNewLine & st.GetMethod.Name
        Finally
            'ＤＢクラスのオブジェクト開放
            Try
                If Not wDs Is Nothing Then
                    wDs.Dispose()
                    wDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

#End Region

#Region "M29_TANTO API"
    ''' <summary>
    ''' 担当者マスタデータ読込み
    ''' </summary>
    Private Function Read_M29_TANTO(ByVal PI_TanCd As String,
                                    ByRef PO_NOT_APP_FL As Integer,
                                    ByRef PO_DENTAN_KIN_FROM As Decimal,
                                    ByRef PO_DENTAN_KIN_TO As Decimal,
                                    ByRef PO_END_SYOUNIN_CD As String,
                                    ByRef PO_ErrMsg As String) As Integer

        Dim wMode As Com01Def.Com01Err
        Dim wSQL As String
        Dim wDs As DataSet = Nothing

        ' Returns -255 unless the staff row is read, 15 when the connection reports Inv.
        Read_M29_TANTO = -255

        Try

            PO_ErrMsg = ""

            ' The flag and the amount range are reset to 0 before the query, so a failed read
            ' returns zeros for them.
            PO_NOT_APP_FL = 0

            PO_DENTAN_KIN_FROM = 0
            PO_DENTAN_KIN_TO = 0

            wSQL = ""
            wSQL &= "SELECT "
            wSQL &= " M29.URI_NOT_APPROVAL_FL, "
            wSQL &= " M29.URI_NOT_APPROVAL_KIN, "
            wSQL &= " M29.URI_END_APPROVER_MAIN "
            wSQL &= "FROM "
            wSQL &= " M29_TANTO AS M29 "
            wSQL &= "WHERE "
            wSQL &= " M29.TAN_CD = '" & Replace(PI_TanCd, "'", "''") & "' AND "
            wSQL &= " M29.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            wDs = New DataSet
            wMode = FK01.gcnnMain.ExecuteAdapter(wSQL, wDs, "")
            ' Both failure kinds leave through the single Exit below; only the non-Inv case sets a
            ' message.
            If wMode <> Com01Def.Com01Err.Success Then
                If wMode = Com01Def.Com01Err.Inv Then
                    Read_M29_TANTO = 15
                Else
                    PO_ErrMsg = "担当者マスタの読み込みに失敗しました。"
                End If

                Exit Function
            End If

            With wDs.Tables(0).Rows(0)
                PO_NOT_APP_FL = CType(.Item("URI_NOT_APPROVAL_FL"), Integer)

                ' One stored amount becomes a symmetric range around zero. For example,
                ' URI_NOT_APPROVAL_KIN 50000 gives FROM −50000 and TO 50000.
                PO_DENTAN_KIN_FROM = -1 * CType(.Item("URI_NOT_APPROVAL_KIN"), Decimal)
                PO_DENTAN_KIN_TO = CType(.Item("URI_NOT_APPROVAL_KIN"), Decimal)

                PO_END_SYOUNIN_CD = CType(.Item("URI_END_APPROVER_MAIN"), String).Trim
            End With

            Read_M29_TANTO = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message _
                        & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString _
                        & vbNewLine & st.GetMethod.Name

        Finally

            'ＤＢクラスのオブジェクト開放
            Try
                If Not wDs Is Nothing Then
                    wDs.Dispose()
                    wDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try


    End Function

#End Region

#Region "補助機能"

    ''' <summary>
    ''' 在庫照会表示
    ''' </summary>
    Private Function ShowZaikoBox(ByVal PI_FirstRow As Integer,
                                  ByVal PI_CanSelect As Boolean,
                                  ByRef PO_SelSouko As FK13.gtypFK13SelData) As Integer

        ' Returns 0 when a warehouse is chosen, 100 passed straight from the lookup, and -255
        ' otherwise.
        ShowZaikoBox = -255

        Dim wSts As Integer
        Dim wMsg As String = ""
        Dim wHinCd As String = ""
        Dim wSouKoCd As String = ""

        Dim wZaiCalc As New FK13.gtypFK13ZaikoArg

        Try
            PO_SelSouko.Initialize()

            With m_SpdInfo
                ' m_SpdInfo gives each field's row offset (Dan) from the line's first grid row and
                ' its column (Retu), so both codes come from the line that starts at PI_FirstRow.
                wHinCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu)     '商品コード

                wSouKoCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu)   '倉庫コード

            End With

            '在庫金額計算
            wSts = CalcAllZaiko(wHinCd, m_KjnDate.ZaikoKjnYmd, wZaiCalc, wMsg)
            ' A failed stock calculation ends here; any text it wrote into wMsg is shown by the
            ' Finally block.
            If wSts < 0 Then
                Exit Function
            End If

            ' The caller decides whether the lookup allows selection, and the grid's current
            ' warehouse code is passed as InitSel_SOUKO_CD.
            wZaiCalc.CanSelect = PI_CanSelect

            wZaiCalc.InitSel_SOUKO_CD = wSouKoCd

            '検索
            wSts = FK13.ShowSansyo(Me, wZaiCalc, PO_SelSouko)
            ' Status 100 is passed back as 100, and any other nonzero status gives -255; in both
            ' cases PO_SelSouko is cleared, so callers see a filled selection only when 0 is
            ' returned.
            If wSts = 100 Then
                ShowZaikoBox = 100
                PO_SelSouko.Initialize()
                Exit Function
            ElseIf wSts <> 0 Then
                PO_SelSouko.Initialize()
                Exit Function
            End If

            ShowZaikoBox = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            wMsg = ex.Message _
                & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString _
                & vbNewLine & st.GetMethod.Name

        Finally
            ' Errors are shown to the user here instead of being returned, so callers only see the
            ' status code.
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' 伝票ＮＯ検索
    ''' </summary>
    Private Function ShowSansyoForDenNo(ByVal PI_DataLst As List(Of CLS_D11_Uri.gtypUriHd),
                                             ByRef PO_SelIdx As Integer) As Integer

        ' Stays -255 unless the lookup dialog returns 0.
        ShowSansyoForDenNo = -255

        Dim wMsg As String = ""

        Dim wColStyles As FK05.gtypFK05ColStyles = Nothing
        Dim wDataLst As New List(Of FK05.gtypFK05Data)
        Dim wRec As New FK05.gtypFK05Data

        Try

            ' PO_SelIdx is set to 0 before anything else, so it has a defined value on every
            ' return path.
            PO_SelIdx = 0

            '照会画面の列情報設定
            wColStyles.Initialize()

            ' The first three columns (data number, slip number, sales date) stay fixed while the
            ' rest scroll.
            wColStyles.FrozenColCnt = 3

            With wColStyles.Col_0
                .Title = "データNo"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                ' The data-number column is kept in each row but given zero width.
                .Width = 0
                .Visible = True
            End With

            With wColStyles.Col_1
                .Title = "伝票No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With

            With wColStyles.Col_2
                .Title = "売上日"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With

            With wColStyles.Col_3
                .Title = "計上"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 40
                .Visible = True
            End With

            With wColStyles.Col_4
                .Title = "受注No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With

            With wColStyles.Col_5
                .Title = "件名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 200
                .Visible = True
            End With

            With wColStyles.Col_6
                .Title = "得意先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With
            With wColStyles.Col_7
                .Title = "納入先名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With

            With wColStyles.Col_8
                .Title = "担当者略名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With
            '照会画面のデータ情報設定

            With wDataLst
                .Clear()
                ' One lookup row is added per header, in PI_DataLst order, so a position in the
                ' lookup list matches the same position in PI_DataLst.
                For ii As Integer = 0 To PI_DataLst.Count - 1

                    wRec.Initialize()

                    wRec.Fld_0 = CType(PI_DataLst(ii).DATA_NO, String)
                    wRec.Fld_1 = CType(PI_DataLst(ii).DEN_NO, String)
                    wRec.Fld_2 = PI_DataLst(ii).DEN_YMD

                    ' Only an eight-character date value is reformatted with slashes by
                    ' Com06.ToYMDFormat; any other length is shown unchanged.
                    If wRec.Fld_2.Length = 8 Then
                        wRec.Fld_2 = Com06.ToYMDFormat(wRec.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If

                    ' The posting column shows a filled square for Sumi and an empty square for
                    ' every other flag value.
                    If PI_DataLst(ii).KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                        wRec.Fld_3 = "■"
                    Else
                        wRec.Fld_3 = "□"
                    End If

                    wRec.Fld_4 = PI_DataLst(ii).JYU_NO
                    wRec.Fld_5 = PI_DataLst(ii).KENMEI
                    wRec.Fld_6 = PI_DataLst(ii).TOKSK_NM1
                    wRec.Fld_7 = PI_DataLst(ii).NOUNYU_NM1
                    wRec.Fld_8 = PI_DataLst(ii).TAN_RM
                    .Add(wRec)
                Next
            End With

            ' A nonzero result from the lookup leaves the status at -255 without showing a
            ' message.
            If FK05.ShowSansyo(Me, "伝票No", wColStyles, wDataLst, PO_SelIdx) <> 0 Then
                Exit Function
            End If

            ' Reached only when the lookup returned 0.
            ShowSansyoForDenNo = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            wMsg = ex.Message _
                & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString _
                & vbNewLine & st.GetMethod.Name

        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

#End Region

End Class
