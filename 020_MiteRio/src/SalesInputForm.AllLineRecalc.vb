' Recalculates every entered line of the sales grid spd1_Main after a header condition changes.
' One routine refreshes each line's tax rate and cost unit price from the given reference dates;
' the other moves values between the foreign-currency and base-currency price and amount fields
' for a chosen currency and rate. Both walk the grid one logical line at a time, stepping by
' m_SpdInfo.DanSuu rows and reaching each field through its Fld(...).Dan and Retu offsets from the
' line's first row. Both skip the trailing blank entry line when row adding is allowed, and write
' results through SpdComm setters that report whether a cell value changed. Both return how many
' lines whose delete check is off were changed; on an error they show a message box in Finally and
' still return the count reached so far.
Option Strict On

Imports FarPoint
Imports FarPoint.Win.Spread

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001


    '------------------------------------------------------
    '変数定義
    '------------------------------------------------------


    '消費税率情報構造体(var)

    '通貨情報


    '伝区、売上区分情報


#Region "計算＆セルセット"

    ''' <summary>
    ''' 条件変更時、全行の税率・原単価へリセット
    ''' </summary>
    ''' <returns>変更があった行数</returns>
    Private Function ResetZeiritAndGentanka_AllLine(ByVal PI_TaxKjnYmd As String, ByVal PI_GenkaKjnYmd As String) As Integer
        '****************************************************
        '*
        '*  条件変更時、全行の税率・原単価へリセット
        '*   (A列0件=0: A列1件以上=n)
        '****************************************************

        Dim W_Msg As String = ""                                        'エラーメッセージ
        ' WW_ChangeCount counts lines, not cells: a line adds one when its tax rate cell or its
        ' cost unit price cell changed and its delete check is off.
        Dim WW_ChangeCount As Integer = 0
        Dim WW_Rows As Integer
        Dim WW_ChangeValue_Zeirit As Boolean
        Dim WW_ChangeValue_Gentanka As Boolean
        Dim WW_Type As Boolean
        Dim JDataNo As Integer
        Dim JMeiSeq As Integer
        Dim DenpyouKbn As String
        Dim DenkuIdx As Integer
        Dim HinCd As String
        ' SouCode stays empty unless warehouse use is enabled, because the warehouse code cell is
        ' read only in that case.
        Dim SouCode As String = ""
        Dim KazeiCd As String = ""
        Dim Zeirit As Integer = 0
        Dim IriSur As Decimal = 0
        Dim Genka As Decimal

        Dim proc_kbn As FKDef.genmGenkaHou
        Dim UnitPriceTot As Decimal

        Dim ii As Integer

        Dim NewValue As Decimal
        Dim SoukoUnitPriceTot As Decimal = 0D


        Try
            ' Index of the last row to process; when row adding is allowed, the final DanSuu rows
            ' are the blank entry line and are left out.
            WW_Rows = spd1_Main.RowCount - 1
            If (m_GamenKyoka.RowAdd = True) Then
                WW_Rows = WW_Rows - m_SpdInfo.DanSuu
            End If

            ' ii is the first row of each line. Example: RowCount 10, DanSuu 2, row adding allowed
            ' gives WW_Rows = 9 - 2 = 7, so the loop runs to 7 - 2 + 1 = 6 with ii = 0, 2, 4, 6,
            ' four lines covering rows 0 to 7.
            For ii = 0 To WW_Rows - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu
                ' A line whose cost is not set again below has no cost change.
                WW_ChangeValue_Gentanka = False
                ' DelChk only decides whether the line is counted at the end; a line with the
                ' check on is still recalculated.
                WW_Type = SpdComm.GetCellValue_Boolean(spd1_Main, ii + m_SpdInfo.Fld(fldId.DelChk).Dan, m_SpdInfo.Fld(fldId.DelChk).Retu)
                JDataNo = SpdComm.GetCellValue_Integer(spd1_Main, ii + m_SpdInfo.Fld(fldId.JDATA_NO).Dan, m_SpdInfo.Fld(fldId.JDATA_NO).Retu)
                JMeiSeq = SpdComm.GetCellValue_Integer(spd1_Main, ii + m_SpdInfo.Fld(fldId.JMEI_SEQ).Dan, m_SpdInfo.Fld(fldId.JMEI_SEQ).Retu)
                DenpyouKbn = SpdComm.GetCellValue_String(spd1_Main, ii + m_SpdInfo.Fld(fldId.DENKU_CD).Dan, m_SpdInfo.Fld(fldId.DENKU_CD).Retu)
                DenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, DenpyouKbn)
                HinCd = SpdComm.GetCellValue_String(spd1_Main, ii + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu)
                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    SouCode = SpdComm.GetCellValue_String(spd1_Main, ii + m_SpdInfo.Fld(fldId.SOUKO_CD).Dan, m_SpdInfo.Fld(fldId.SOUKO_CD).Retu)
                End If
                IriSur = SpdComm.GetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(fldId.IRI_SUR).Dan, m_SpdInfo.Fld(fldId.IRI_SUR).Retu)
                KazeiCd = SpdComm.GetCellValue_String(spd1_Main, ii + m_SpdInfo.Fld(fldId.KAZEI_CD).Dan, m_SpdInfo.Fld(fldId.KAZEI_CD).Retu)
                ' The line's costing method comes from an integer cell; 0 means no method and
                ' skips the whole cost step below.
                proc_kbn = CType(SpdComm.GetCellValue_Integer(spd1_Main, ii + m_SpdInfo.Fld(fldId.Hin_GENKA_HOU).Dan, m_SpdInfo.Fld(fldId.Hin_GENKA_HOU).Retu), FKDef.genmGenkaHou)
                ' Standard cost, used as the fallback when the computed last purchase price or
                ' warehouse average comes out as 0.
                Genka = SpdComm.GetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(fldId.GenTnk_Standard).Dan, m_SpdInfo.Fld(fldId.GenTnk_Standard).Retu)

                '----税率計算
                If Not (PI_TaxKjnYmd = "") Then
                    ' The rate is looked up from the line's tax code for the tax reference date
                    ' and written back; the setter reports through WW_ChangeValue_Zeirit whether
                    ' the cell really changed.
                    Zeirit = MDL_FK14.FK14_GetZeirit(m_KazeiAll, KazeiCd, PI_TaxKjnYmd)
                    SpdComm.SetCellValue_Integer(spd1_Main, ii + m_SpdInfo.Fld(fldId.ZEIRIT).Dan, m_SpdInfo.Fld(fldId.ZEIRIT).Retu, Zeirit, WW_ChangeValue_Zeirit)
                End If

                '----原単価計算
                '　セル生成に時間を要するため、関数メソッドではなくひとところにて処理
                If Not (PI_GenkaKjnYmd = "") Then
                    If Not (HinCd = "") Then
                        If Not (proc_kbn = 0) Then
                            Select Case proc_kbn
                                Case FKDef.genmGenkaHou.LastSir
                                    ' When order cost use is enabled and the line carries both an
                                    ' order data number and an order detail sequence, its current
                                    ' cost unit price is kept; otherwise the last purchase price
                                    ' is fetched.
                                    If FK01.gunyURI_USE_JYUGENKA = FKDef.genmKyokaKbn.Ari AndAlso JDataNo <> 0 AndAlso JMeiSeq <> 0 Then
                                        NewValue = SpdComm.GetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(fldId.GENTANKA).Dan, m_SpdInfo.Fld(fldId.GENTANKA).Retu)
                                    Else
                                        ' A nonzero result ends the whole loop, leaving later
                                        ' lines untouched; any message the lookup left in W_Msg is
                                        ' shown in Finally and the count so far is returned.
                                        If 0 <> GetLastSirTnk(HinCd, m_Target.TAX_PROC_FL, Zeirit, FKDef.genmTankaFl.parSur, PI_GenkaKjnYmd, UnitPriceTot, W_Msg) Then
                                            Exit For
                                        End If
                                        ' The fetched price goes to its own cell without change
                                        ' tracking; only the cost unit price cell written further
                                        ' down feeds the change flag.
                                        SpdComm.SetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(fldId.GenTnk_LastSir).Dan, m_SpdInfo.Fld(fldId.GenTnk_LastSir).Retu, UnitPriceTot, False)
                                        NewValue = UnitPriceTot
                                        '実績のない得意先が来た場合、単価0が発生する
                                        If NewValue = 0 Then
                                            NewValue = Genka
                                        End If
                                    End If

                                Case FKDef.genmGenkaHou.SoukoMovingAvg
                                    '倉庫も使用の場合のみ、算出する(それ以外の場合は、0固定)
                                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                        ' The warehouse moving average uses the line's warehouse
                                        ' code and packing quantity; a result of -255 stops the
                                        ' loop just as a failed last purchase lookup does.
                                        If CalcWarehouseAvgUnitPrice(SouCode, HinCd, FKDef.genmTankaFl.parSur _
                                                                 , IriSur, m_Target.TAX_PROC_FL, Zeirit, PI_GenkaKjnYmd, SoukoUnitPriceTot, W_Msg) = -255 Then
                                            Exit For
                                        End If
                                        SpdComm.SetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(fldId.GenTnk_SoukoAvg).Dan, m_SpdInfo.Fld(fldId.GenTnk_SoukoAvg).Retu, SoukoUnitPriceTot, False)
                                        NewValue = SoukoUnitPriceTot
                                        '実績のない得意先が来た場合、単価0が発生する
                                        If NewValue = 0 Then
                                            NewValue = Genka
                                        End If
                                    End If
                            End Select

                            '●原単価(在庫を含む)がセットされていれば受注単価の算出
                            If DenpyouKbn = "510" OrElse DenpyouKbn = "520" OrElse DenpyouKbn = "530" OrElse DenpyouKbn = "511" OrElse DenpyouKbn = "521" OrElse DenpyouKbn = "531" Then
                                NewValue = Math.Abs(NewValue) * m_DenkuUri(DenkuIdx).TANKA_FUGO
                                SpdComm.SetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(fldId.GENTANKA).Dan, m_SpdInfo.Fld(fldId.GENTANKA).Retu, NewValue, WW_ChangeValue_Gentanka)
                            End If
                        End If
                    End If

                End If

                '(変更行のスプレッドセルON/OFF/Disable/Read-Only設定)

                If WW_ChangeValue_Zeirit And WW_ChangeValue_Gentanka Then
                    SpdInput_On_GenTanka(ii, False)
                    SpdInput_On_Genka(ii, False)
                    SpdInput_On_Kin(ii, False)
                ElseIf WW_ChangeValue_Zeirit And (Not WW_ChangeValue_Gentanka) Then
                    SpdInput_On_Genka(ii, False)
                    SpdInput_On_Kin(ii, False)
                ElseIf (Not WW_ChangeValue_Zeirit) And WW_ChangeValue_Gentanka Then
                    SpdInput_On_GenTanka(ii, False)
                End If

                '(戻り値)

                If WW_Type = False Then
                    If WW_ChangeValue_Zeirit Or WW_ChangeValue_Gentanka Then
                        WW_ChangeCount = WW_ChangeCount + 1
                    End If
                End If
            Next

        Catch ex As Exception
            ' GetFrame(0) of a trace taken here is this method, so the message ends with this
            ' class and method name.
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            W_Msg = ex.Message
            W_Msg &= vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString
            W_Msg &= vbCrLf & stFrame.GetMethod.Name

        Finally
            ' Shows either a caught exception or a message set by one of the price lookups before
            ' the count is returned.
            If Not (W_Msg = "") Then
                MessageBox.Show(W_Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return WW_ChangeCount
    End Function

    ''' <summary>
    ''' 外貨単価・外貨の金額を再計算する
    ''' </summary>
    ''' <param name="PI_TukaIndex">通貨ｲﾝﾃﾞｯｸｽ</param>
    ''' <param name="PI_Rate">換算レート</param>
    ''' <returns>変更があった行数</returns>
    ''' <remarks></remarks>
    Private Function ResetGaiTankaAndGaiKin_AllLine(ByVal PI_TukaIndex As Integer, ByVal PI_Rate As Decimal, Optional ByVal PI_IsTukaChanged As Boolean = False) As Integer
        ' WW_ChangeValue is set only by the amount setters, so a line whose unit price changed
        ' while its amount did not is not counted.
        Dim WW_ChangeValue As Boolean
        Dim WW_ChangeCount As Integer = 0
        Dim WW_Type As Boolean
        Dim WW_TukaKin As Decimal
        Dim WW_GaiTanka As Decimal
        Dim WW_GaiKin As Decimal
        Dim WW_TukaTanka As Decimal
        Dim WW_Msg As String = ""

        Try

            '-- 計算上必要な処理 --
            Dim ii As Integer

            '計上行「0」の場合は対象外とする
            '　A列0件=0: A列1件以上=n
            Dim WW_Rows As Integer = spd1_Main.RowCount - 1
            ' Same row range as the tax and cost routine: the blank entry line is left out when
            ' row adding is allowed.
            If (m_GamenKyoka.RowAdd = True) Then
                WW_Rows = WW_Rows - m_SpdInfo.DanSuu
            End If

            '### 通貨が変わった場合は、設定されている少数桁でフォーマット(少数桁は通貨が変われば変わる為)
            If PI_IsTukaChanged = True Then
                ' Decimal places are set on the cell types found at the first line's foreign unit
                ' price and amount positions, taken from the currency's TANKA_KETA and KIN_KETA;
                ' the cast throws if those cells are not currency cells, and the exception ends in
                ' the message box.
                CType(spd1_Main.Cells(0 + m_SpdInfo.Fld(fldId.GAI_TANKA).Dan, m_SpdInfo.Fld(fldId.GAI_TANKA).Retu).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces _
                    = _currencyList(PI_TukaIndex).TANKA_KETA

                CType(spd1_Main.Cells(0 + m_SpdInfo.Fld(fldId.GAI_KIN).Dan, m_SpdInfo.Fld(fldId.GAI_KIN).Retu).CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces _
                    = _currencyList(PI_TukaIndex).KIN_KETA
            End If

            For ii = 0 To WW_Rows - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu

                'CHANGED_FL(1:変更データのみ対象)
                WW_Type = SpdComm.GetCellValue_Boolean(spd1_Main, ii + m_SpdInfo.Fld(fldId.DelChk).Dan, m_SpdInfo.Fld(fldId.DelChk).Retu)
                ' All four values are read before either branch so each branch can copy or convert
                ' from the current cell contents.
                WW_TukaTanka = SpdComm.GetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(fldId.TANKA).Dan, m_SpdInfo.Fld(fldId.TANKA).Retu) '通貨単価(現在値)
                WW_TukaKin = SpdComm.GetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu)   '通貨金額(現在値)
                WW_GaiTanka = SpdComm.GetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(fldId.GAI_TANKA).Dan, m_SpdInfo.Fld(fldId.GAI_TANKA).Retu)  '外貨単価(現在値)
                WW_GaiKin = SpdComm.GetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(fldId.GAI_KIN).Dan, m_SpdInfo.Fld(fldId.GAI_KIN).Retu)    '外貨金額(現在値)

                '日本円の場合
                If PI_TukaIndex = m_nTukaIdx_Jpy Then

                    '通貨(現在値)を外貨へも移送
                    WW_GaiTanka = WW_TukaTanka
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(fldId.GAI_TANKA).Dan, m_SpdInfo.Fld(fldId.GAI_TANKA).Retu, WW_GaiTanka, False) 'セルSET

                    '日本円の場合、通貨金額の端数処理は不要かと・・・
                    WW_GaiKin = WW_TukaKin
                    ' On the yen path the change flag comes from the amount only, and no
                    ' input-state routine is run.
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(fldId.GAI_KIN).Dan, m_SpdInfo.Fld(fldId.GAI_KIN).Retu, WW_GaiKin, WW_ChangeValue)
                    If WW_ChangeValue = True AndAlso WW_Type = False Then
                        WW_ChangeCount = WW_ChangeCount + 1
                    End If

                Else
                    ' A zero rate clears the base unit price and amount instead of multiplying.
                    If PI_Rate = 0 Then
                        WW_TukaTanka = 0
                        WW_TukaKin = 0
                    Else
                        With _currencyList(PI_TukaIndex)
                            '通貨単価 = 外貨単価 * 換算レート (得意先の金額端数区分)
                            WW_TukaTanka = Com07.COM07_RoundDecimal((WW_GaiTanka * PI_Rate), FK01.gKetaTANKA_SYOSU_DISP _
                                                                      , CType(m_Toksk.KNG_HSU_FL, Com07.Com07_RoundKbn), False)

                            '通貨金額 = 外貨金額 * 換算レート (得意先の金額端数区分)
                            WW_TukaKin = Com07.COM07_RoundDecimal((WW_GaiKin * PI_Rate), 0 _
                                                                   , CType(m_Toksk.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
                        End With
                    End If

                    '通貨単価 & 通貨金額をセット
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(fldId.TANKA).Dan, m_SpdInfo.Fld(fldId.TANKA).Retu, WW_TukaTanka, False)
                    ' The foreign fields themselves are not rewritten on this path; only the base
                    ' unit price and amount are.
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu, WW_TukaKin, WW_ChangeValue)

                    If WW_ChangeValue = True Then
                        '--- 行ON制御
                        SpdInput_On_Kin(ii, False)
                        If WW_Type = False Then
                            WW_ChangeCount = WW_ChangeCount + 1
                        End If
                    End If

                End If

                '通貨フォーマット変更時は全行の状態を正しくする必要あり(単価・金額の濃淡・数値)
                If PI_IsTukaChanged = True AndAlso WW_Type = False Then
                    SpdSetCellState_OneLine(ii)
                End If

            Next

            '画面の合計を更新する
            If _currencyList(PI_TukaIndex).KIN_KETA = 0 Then
                ' The foreign total label is reset to a zero formatted with the currency's amount
                ' decimals, e.g. KIN_KETA 2 gives the pattern #,##0.00 and the text 0.00;
                ' RefreshTotal(-1) then recomputes the totals.
                TotalForeignLabel.Text = Format(0, "#,##0")
            Else
                TotalForeignLabel.Text = Format(0, "#,##0." & New String("0"c, _currencyList(PI_TukaIndex).KIN_KETA))
            End If
            RefreshTotal(-1)
            If PI_IsTukaChanged Then
                SalesSpread.Refresh()
            End If

        Catch ex As Exception
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            WW_Msg = ex.Message
            WW_Msg &= vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString
            WW_Msg &= vbCrLf & stFrame.GetMethod.Name

        Finally
            If Not (WW_Msg = "") Then
                MessageBox.Show(WW_Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return WW_ChangeCount
    End Function

#End Region

End Class
