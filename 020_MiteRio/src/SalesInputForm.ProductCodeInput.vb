' Fills one line of the sales grid from a chosen product record and then recalculates it. The
' line's slip code, case and quantity cells are read first. Names, category, unit, tax code and
' rate, and product attributes are then written, while warehouse, cost, price and tax cells are
' cleared. For slip codes 510, 520, 530, 511, 521 and 531 the cost price and the sales price are
' refilled from lookups. Slip codes 512, 522 and 532 refill only the warehouse cells.
' SpdInput_On_Sur then rebuilds amounts from these cells, a new empty line is appended when the
' last line was edited, and totals are refreshed. Any error text in strErrMsg, from an exception
' or from the cost lookups, is shown once in a message box.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "セルに対する入力"
    ''' <summary>寸法以外のセルに対する入力</summary>
    ''' <param name="PI_FirstRow">対象行</param>
    ''' <param name="PI_HinStruct">商品情報を保持するST</param>
    ''' <param name="PI_RefreshTotal">Total再計算要否</param>
    ''' <param name="PI_RefreshGenZaiko">原単位再計算要否</param>
    Private Sub SpdInput_On_HinCd_Input(ByVal PI_FirstRow As Integer, _
                                ByVal PI_HinStruct As FK02.gtypHin_Rec, _
                                Optional ByVal PI_RefreshTotal As Boolean = True, _
                                Optional PI_RefreshGenZaiko As Boolean = True)

        ' Collects error text for the whole method. It is also passed to GetLastSirTnk and
        ' CalcWarehouseAvgUnitPrice, and any non-empty value reaching Finally is shown to the
        ' user.
        Dim strErrMsg As String = ""
        Try
            Dim strDenkuCd As String            '伝区コード
            Dim intDenkuIdx As Integer
            Dim strKazeiCd As String            '課税区分コード
            Dim intKazeiIdx As Integer
            Dim intTaxZeiritu As Integer        '消費税コード
            Dim intRowIdx As Integer            'スプレッド行INDEX
            Dim curIrisu As Decimal             '入数
            Dim curBara As Decimal              'バラ数
            Dim curSur As Decimal               '数量
            Dim curTanka As Decimal             '単価
            Dim curKin As Decimal               '売上単価
            Dim curHIN_SYU_CD As Integer        '品種インデックス
            Dim curGenTankaUcs As Decimal
            Dim curGenTankaSouko As Decimal
            Dim curGenkaTanka As Decimal
            Dim curTankaJi As Decimal
            Dim curHinGenTanka As Decimal

            With m_SpdInfo
                With .Fld(fldId.DENKU_CD)
                    ' Each grid line spans several rows, so every cell is addressed by PI_FirstRow
                    ' plus the field's Dan row offset and its Retu column. The slip code read here
                    ' selects the later Select Case branch.
                    strDenkuCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)      'ｽﾌﾟﾚｯﾄ行位置での伝区コード取得
                End With
                ' This index into m_DenkuUri supplies SUR_FUGO for the quantity sign and
                ' TANKA_FUGO for the price sign.
                intDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, strDenkuCd)

                ' The per-case count and case count are read only when case entry is enabled.
                ' Otherwise both stay 0, and curIrisu is passed as 0 to CalcWarehouseAvgUnitPrice.
                If FK01.gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari Then
                    With .Fld(fldId.IRI_SUR)
                        curIrisu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                    End With
                    With .Fld(fldId.CASE_SUR)
                        curBara = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                    End With

                End If
                With .Fld(fldId.SUR)
                    curSur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                ' The trimmed product tax code is used three times: for the rate lookup, for the
                ' KAZEI_CD cell, and as the m_KazeiUri index.
                strKazeiCd = Trim(PI_HinStruct.KAZEI_URICD) ''課税分類取得

                ' The rate is dated by TaxKjnYmd and written to ZEIRIT further down. It must be in
                ' place before SpdInput_On_Sur runs, because SpdInput_On_Kin reads the rate back
                ' from the grid to split tax.
                intTaxZeiritu = MDL_FK14.FK14_GetZeirit(m_KazeiAll, strKazeiCd, m_KjnDate.TaxKjnYmd)

                '品名表示
                With .Fld(fldId.HIN_NM1)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.HIN_NM)
                End With
                With .Fld(fldId.KIKAKU)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.HIN_NM2)
                End With

                ' Warehouse cells are cleared so a previous product's warehouse does not remain.
                ' Only stock items under the 510 or 512 code groups get them back.
                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    With .Fld(fldId.SOUKO_CD)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                    End With
                    With .Fld(fldId.SOUKO_RM)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                    End With
                    With .Fld(fldId.Sou_JIGYOU_CD)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                    End With
                End If

                If FK01.gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari Then
                    ' The per-case count always comes from the product record. The case count
                    ' already entered is kept unless it is zero.
                    curIrisu = PI_HinStruct.HIRI_SUR
                    With .Fld(fldId.IRI_SUR)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, curIrisu)
                    End With

                    ' A zero case count defaults to one, signed by the slip code. With SUR_FUGO of
                    ' -1 the cell becomes -1.
                    If curBara = 0 Then
                        curBara = 1
                        curBara = Math.Abs(curBara) * CDec(m_DenkuUri(intDenkuIdx).SUR_FUGO)
                        With .Fld(fldId.CASE_SUR)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, curBara)
                        End With
                    End If
                End If

                '品種設定
                With .Fld(fldId.HIN_SYU_CD)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.HIN_SYU_CD_URI))
                End With

                ' The category index returned here selects the name and the HIN_SYU_BNR value
                ' written into the next two cells.
                curHIN_SYU_CD = FK07.FK07_GetHinsyuIdx(m_Hinsyu, Trim(PI_HinStruct.HIN_SYU_CD_URI))

                With .Fld(fldId.HIN_SYU_RM)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, m_Hinsyu(curHIN_SYU_CD).HIN_SYU_RM)
                End With
                With .Fld(fldId.HIN_SYU_BNR)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, CInt(m_Hinsyu(curHIN_SYU_CD).HIN_SYU_BNR))
                End With

                If FK01.gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari Then
                    ' With case entry on, the quantity comes from AutoCalc_Sur using the per-case
                    ' count and case count. Otherwise the existing quantity is re-signed, so 5
                    ' with SUR_FUGO of -1 becomes -5.
                    AutoCalc_Sur(curIrisu, curBara, curSur)
                Else
                    curSur = Math.Abs(curSur) * CDec(m_DenkuUri(intDenkuIdx).SUR_FUGO)
                End If

                With .Fld(fldId.SUR)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, curSur)
                End With

                With .Fld(fldId.TANI_NM)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.TANI_NM))
                End With
                With .Fld(fldId.KAZEI_CD)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, strKazeiCd)         '課税コードSET
                End With
                intKazeiIdx = FK07.FK07_GetKazeiIdx(m_KazeiUri, PI_HinStruct.KAZEI_URICD.Trim)
                With .Fld(fldId.KAZEI_RM)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, m_KazeiUri(intKazeiIdx).KAZEI_RM)
                End With
                ' Cost, price, foreign price and their amounts are reset to zero. Only the 510 to
                ' 531 branch below refills the unit prices; the amounts are rebuilt later by
                ' SpdInput_On_Sur.
                curGenkaTanka = 0
                With .Fld(fldId.GENTANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, curGenkaTanka)
                End With
                With .Fld(fldId.GENKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                End With

                curTanka = 0
                With .Fld(fldId.TANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, curTanka)
                End With
                With .Fld(fldId.KIN)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                End With

                curTankaJi = 0
                With .Fld(fldId.GAI_TANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, curTankaJi)
                End With
                With .Fld(fldId.GAI_KIN)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                End With

                If intRowIdx = 0 Then
                    With .Fld(fldId.SIRSK_CD)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.SIRSK_CD))
                    End With
                    With .Fld(fldId.SIRSK_RM)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.SIRSK_RM))
                    End With
                End If

                ' Tax cells are zeroed here and recomputed from KIN and ZEIRIT when
                ' SpdInput_On_Sur reaches SpdInput_On_Kin.
                With .Fld(fldId.ZEIRIT)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, intTaxZeiritu)
                End With
                With .Fld(fldId.ZEIOFF)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                End With
                With .Fld(fldId.ZEI)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                End With
                With .Fld(fldId.GEN_ZEIOFF)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                End With
                With .Fld(fldId.GEN_ZEI)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)
                End With

                '追加項目
                With .Fld(fldId.Hin_TUKA_CD)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.TUKA_CD))        '通貨
                End With
                With .Fld(fldId.Hin_JIGYOU_CD)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.JIGYOU_CD))        '事業
                End With

                With .Fld(fldId.Hin_TANI_JUR)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.TANI_JUR)                        '単位重量
                End With
                With .Fld(fldId.Hin_HIRI_SUR)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.HIRI_SUR)                        '単位・入数マスタ::入数
                End With
                With .Fld(fldId.Hin_ZAIKO_YOUHI)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.ZAIKO_YOUHI)                    '在庫品フラグ
                End With
                With .Fld(fldId.Hin_GENKA_HOU)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.GENKA_HOU)            '原価方法
                End With
                With .Fld(fldId.Hin_HGEN_TNK_NUKI)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.HGEN_TNK_NUKI)            ''品原_単価(抜)
                End With

                '予定数
                With .Fld(fldId.Hin_YOTEI_SUR_YOUHI)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.YOTEI_SUR_YOUHI)            '予定数要否
                End With
                With .Fld(fldId.Hin_YOTEI_SUR)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_HinStruct.YOTEI_SUR)                    '予定数
                End With
                With .Fld(fldId.JUR)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0)            '調整数
                End With
                ' The product's standard cost is kept as the fallback for both lookup-based
                ' costing methods.
                curHinGenTanka = PI_HinStruct.HGEN_TNK_NUKI
                With .Fld(fldId.GenTnk_Standard)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, curHinGenTanka)                            '原単価
                End With

                ' The last purchase price is looked up only for products costed by LastSir, dated
                ' by GenkaKjnYmd. Otherwise that cell gets 0.
                If PI_HinStruct.GENKA_HOU = FKDef.genmGenkaHou.LastSir Then
                    GetLastSirTnk(PI_HinStruct.HIN_CD,
                                  m_Target.TAX_PROC_FL,
                                  intTaxZeiritu,
                                  FKDef.genmTankaFl.parSur,
                                  m_KjnDate.GenkaKjnYmd,
                                  curGenTankaUcs,
                                  strErrMsg)
                Else
                    curGenTankaUcs = 0
                End If

                With .Fld(fldId.GenTnk_LastSir)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, curGenTankaUcs)
                End With

                ' The warehouse moving average needs both the SoukoMovingAvg method and warehouse
                ' use enabled. It is looked up with the product's own warehouse code.
                If PI_HinStruct.GENKA_HOU = FKDef.genmGenkaHou.SoukoMovingAvg _
                    AndAlso FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    CalcWarehouseAvgUnitPrice(PI_HinStruct.SOUKO_CD,
                                              PI_HinStruct.HIN_CD,
                                              FKDef.genmTankaFl.parSur,
                                              curIrisu,
                                              m_Target.TAX_PROC_FL,
                                              intTaxZeiritu,
                                              m_KjnDate.GenkaKjnYmd,
                                              curGenTankaSouko,
                                              strErrMsg)
                Else
                    curGenTankaSouko = 0
                End If

                With .Fld(fldId.GenTnk_SoukoAvg)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, curGenTankaSouko)
                End With

                ' Slip codes in the first group get warehouse, cost and sales price. The second
                ' group gets only the warehouse. The third group and any other code leave the
                ' zeroed prices in place.
                Select Case strDenkuCd
                    Case "510", "520", "530", "511", "521", "531"
                        '商品取得時、在庫品の場合は保管場所コードと事業コードを更新
                        If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari AndAlso PI_HinStruct.ZAIKO_YOUHI = 1 Then
                            With .Fld(fldId.SOUKO_CD)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.SOUKO_CD))         ''保管場所コード
                            End With
                            With .Fld(fldId.SOUKO_RM)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.M50_SOUKO_RM))        ''保管場所略名
                            End With
                            With .Fld(fldId.Sou_JIGYOU_CD)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.M50_JIGYOU_CD))        ''事業コード
                            End With
                        End If

                        ' A lookup result of zero falls back to the standard cost. For example, a
                        ' LastSir result of 0 with a standard cost of 120 gives 120.
                        Select Case PI_HinStruct.GENKA_HOU
                            Case FKDef.genmGenkaHou.LastSir
                                curGenkaTanka = curGenTankaUcs

                                If curGenkaTanka = 0 Then
                                    curGenkaTanka = curHinGenTanka
                                End If

                            Case FKDef.genmGenkaHou.SoukoMovingAvg
                                curGenkaTanka = curGenTankaSouko

                                If curGenkaTanka = 0 Then
                                    curGenkaTanka = curHinGenTanka
                                End If

                            Case Else
                                curGenkaTanka = curHinGenTanka

                        End Select

                        ' The cost is signed by the slip code, so 120 with TANKA_FUGO of -1
                        ' becomes -120.
                        curGenkaTanka = Math.Abs(curGenkaTanka) * CDec(m_DenkuUri(intDenkuIdx).TANKA_FUGO)

                        With .Fld(fldId.GENTANKA)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, curGenkaTanka)
                        End With

                        ' curKin is set to 0 before the call and receives the sales unit price for
                        ' the delivery code, product, quantity and case count. The price is
                        ' rounded to the selected currency's TANKA_KETA.
                        curKin = 0
                        FK08.GetUriTnk(m_FK08UriTnkArg,
                                       _currencyList(CurrencyCombo.SelectedIndex).TANKA_KETA,
                                       txtNounyuCd.Text,
                                       PI_HinStruct.HIN_CD,
                                       0,
                                       curSur,
                                       curBara,
                                       curKin,
                                       FK08.FK08GetUriTnk_SorceTable.None,
                                       PI_HinStruct.KAKERITU_YOUHI)

                        ' Whatever sign the lookup returns, the price takes the slip code's
                        ' TANKA_FUGO sign.
                        curKin = Math.Abs(curKin) * CDec(m_DenkuUri(intDenkuIdx).TANKA_FUGO)

                        '通貨種類が自国の場合は外貨単価に取得した単価をセット
                        If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then
                            curTanka = curKin

                            With .Fld(fldId.TANKA)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, curTanka)
                            End With
                            curTankaJi = curTanka
                            With .Fld(fldId.GAI_TANKA)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, curTankaJi)
                            End With

                        Else

                            curTankaJi = curKin
                            With .Fld(fldId.GAI_TANKA)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, curTankaJi)
                            End With

                            ' A zero rate sets the base price to 0. Otherwise, for example, 8 at
                            ' rate 150 gives 1200 before rounding with gKetaTANKA_SYOSU_DISP and
                            ' the customer's KNG_HSU_FL.
                            If txtRate.Value = 0 Then
                                curTanka = 0
                            Else
                                curTanka = Com07.COM07_RoundDecimal(curTankaJi * CDec(txtRate.Value), FK01.gKetaTANKA_SYOSU_DISP, m_Toksk.KNG_HSU_FL, False)
                            End If

                            With .Fld(fldId.TANKA)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, curTanka)
                            End With
                        End If

                    Case "512", "522", "532"
                        If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari AndAlso PI_HinStruct.ZAIKO_YOUHI = 1 Then
                            With .Fld(fldId.SOUKO_CD)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.SOUKO_CD))         ''保管場所コード
                            End With
                            With .Fld(fldId.SOUKO_RM)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.M50_SOUKO_RM))        ''保管場所略名
                            End With
                            With .Fld(fldId.Sou_JIGYOU_CD)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, Trim(PI_HinStruct.M50_JIGYOU_CD))        ''事業コード
                            End With
                        End If

                    Case "513", "523", "533"

                End Select
            End With

            ' This must follow all the writes above, because SpdInput_On_Sur reads SUR, GENTANKA,
            ' TANKA and GAI_TANKA back from the grid. It rebuilds cost, weight, amount and tax
            ' there. Totals are deferred by passing False.
            SpdInput_On_Sur(PI_FirstRow, False, False)
            SpdSetCellState_OneLine(PI_FirstRow)

            ' The last grid line starts at RowCount minus DanSuu. For example, with 2 rows per
            ' line and 10 rows, a first row of 8 means the last line was filled. When row adding
            ' is allowed, a fresh line is then appended and lines are renumbered.
            If m_GamenKyoka.RowAdd AndAlso PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu Then
                If m_GamenKyoka.RowDel Then
                    ' The delete checkbox of the filled line is unlocked and made editable only
                    ' when row deletion is allowed.
                    With m_SpdInfo.Fld(fldId.DelChk)
                        spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                    End With
                End If
                SpdAddNewRow(spd1_Main.RowCount, CurrencyCombo.SelectedIndex)
                SpdReNumber()
            End If

            ' Totals are refreshed once here, because the nested recalculation was told not to
            ' refresh them.
            If PI_RefreshTotal Then
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            ' Frame 0 is this method, so its declaring type and name are appended to the exception
            ' message.
            Dim exStackTrace As New StackTrace()
            Dim exFrame As StackFrame = exStackTrace.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                exFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                exFrame.GetMethod().Name
        Finally
            ' One message box covers both exceptions and error text left by the cost lookups.
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub
#End Region

End Class
