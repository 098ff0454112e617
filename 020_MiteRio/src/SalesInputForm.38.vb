Option Strict Off

Partial Public Class SalesInputForm

    Inherits CommonEntryForm


#Region "変数"
    'スプレッド基本情報

    'UPGRADE_WARNING: 構造体 m_Toksk には null が必要な場合があります。 をご覧ください。

    ''' <summary>FK14_課税</summary>
    'UPGRADE_WARNING: 構造体 m_KazeiAll には null が必要な場合があります。 をご覧ください。


#End Region

#Region "入金全般"
    ''' <summary>
    ''' Recalculates one line, given its first grid row, after a quantity or price change: shipment
    ''' status, special-item price, cost, amounts in the selected currency, then totals. Later steps
    ''' read cells written by earlier ones, so the order matters.
    ''' </summary>
    Private Sub SpdInput_On_Sur(ByVal PI_FirstRow As Int32, Optional ByVal PI_RefreshTotal As Boolean = True, Optional ByVal PI_RefreshGenZaiko As Boolean = True)
        Dim L_SOBICHO_KANRI_FL As Integer

        Dim L_SYOHIN_CD As String
        Dim L_GENRYO_BUHIN_FL As Decimal
        Dim L_HIN_NAME As String
        Dim L_GENTNK As Decimal
        Dim L_SURYO As Decimal
        Dim L_TANKA As Decimal
        Dim L_KIN As Decimal
        Dim L_ZEIKOMI_TANKA As Decimal
        Dim L_SYUKKA_FL As CommonDefinitions2.genmSyukkaFl
        Dim L_NYUKIN_KIN As Decimal
        Dim L_NYUKABN As Decimal

        Dim LI_SyukkaFl As CommonDefinitions2.genmSyukkaFl
        Dim LD_Temp As Decimal
        Dim LD_JurTemp As Decimal
        Dim LD_KinTemp As Decimal
        Dim LD_GaiKinTemp As Decimal
        Dim LC_TxtSyukka As String

        Dim E1 As String = ""

        Try
            '差分再計算項目取得
            With m_SpdInfo
                L_SOBICHO_KANRI_FL = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu)
                L_SYOHIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu)
                L_HIN_NAME = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu)
                L_SURYO = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu)
                L_GENTNK = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu)
                L_GENRYO_BUHIN_FL = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(54).Dan, .Fld(54).Retu)
                L_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)
                L_ZEIKOMI_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu)
                L_KIN = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu)
                L_SYUKKA_FL = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(41).Dan, .Fld(41).Retu)
                L_NYUKIN_KIN = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(43).Dan, .Fld(43).Retu)
                L_NYUKABN = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(46).Dan, .Fld(46).Retu)

            End With

            ' Option Strict Off lets the Integer act as a condition, so any non-zero value enters
            ' the block.
            If L_SOBICHO_KANRI_FL Then

                ' The line counts as fully shipped (All) when L_GENTNK plus L_NYUKIN_KIN reaches
                ' L_NYUKABN, or when L_NYUKABN is 0. For example, 3 + 5 against 10 gives Itibu,
                ' and 4 + 6 against 10 gives All.
                If L_GENTNK + L_NYUKIN_KIN >= L_NYUKABN OrElse L_NYUKABN = 0 Then
                    LI_SyukkaFl = CommonDefinitions2.genmSyukkaFl.All
                    LC_TxtSyukka = "全数"
                Else
                    LI_SyukkaFl = CommonDefinitions2.genmSyukkaFl.Itibu
                    LC_TxtSyukka = "一部"
                End If

                ' Cells are written only when the derived status differs from the stored one.
                If LI_SyukkaFl <> L_SYUKKA_FL Then

                    ' A change to All is always written, but a change to Itibu is written only
                    ' when gunyURI_AUTO_SYUKKAKBN is non-zero. The flag in Fld(41) and its label
                    ' in Fld(4) are set together so they never disagree.
                    If ConfigSettings.gunyURI_AUTO_SYUKKAKBN <> 0 OrElse LI_SyukkaFl <> CommonDefinitions2.genmSyukkaFl.Itibu Then
                        SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(41).Dan, m_SpdInfo.Fld(41).Retu, LI_SyukkaFl)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, LC_TxtSyukka)

                    End If

                End If
            End If

            '単価行の自動計算処理
            If ConfigSettings.gunyTOKHIN_TANKA_KBN >= 2 AndAlso CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy AndAlso L_SOBICHO_KANRI_FL = 0 Then
                '特品・定番品時の処理
                '特品・定番品時はマスタより値を取得
                If L_SYOHIN_CD = "510" OrElse L_SYOHIN_CD = "520" OrElse _
                    L_SYOHIN_CD = "530" OrElse L_SYOHIN_CD = "511" OrElse L_SYOHIN_CD = "521" OrElse L_SYOHIN_CD = "531" Then
                    ' The master lookup runs only with gunyTOKHIN_TANKA_KBN of 2 or more, the base
                    ' currency selected, a zero Fld(30) flag, one of the six listed codes and a
                    ' non-empty Fld(5) name.
                    If L_HIN_NAME <> "" Then
                        Dim LD_TORI_TNK_CD As Decimal = 0
                        Dim LI_SoFl As SalesPriceDialog.FK08GetUriTnk_SorceTable = SalesPriceDialog.FK08GetUriTnk_SorceTable.None

                        ' _currencyList is indexed by the combo's SelectedIndex, so both must list
                        ' currencies in the same order; an index of -1 throws and ends up in the
                        ' message below. The looked-up price is used only when the call returns 0
                        ' and names SurTnk as its source; otherwise the row keeps its prices.
                        If SalesPriceDialog.GetUriTnk(m_FK08UriTnkArg, _currencyList(CurrencyCombo.SelectedIndex).TANKA_KETA _
                            , txtNounyuCd.Text, L_HIN_NAME, CommonDefinitions2.genmTankaFl.parSur _
                            , L_GENTNK, L_SURYO, LD_TORI_TNK_CD, LI_SoFl, CommonDefinitions2.genmKakerituYouhi.Need) = 0 _
                            AndAlso LI_SoFl = SalesPriceDialog.FK08GetUriTnk_SorceTable.SurTnk Then
                            If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then
                                If LD_TORI_TNK_CD <> L_ZEIKOMI_TANKA Then
                                    L_ZEIKOMI_TANKA = LD_TORI_TNK_CD
                                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu, L_ZEIKOMI_TANKA)
                                    ' In the base currency Fld(19) carries the same value as
                                    ' Fld(17); SpdInput_On_Tanka keeps the same rule.
                                    L_KIN = L_ZEIKOMI_TANKA
                                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu, L_KIN)
                                End If
                            Else
                                If LD_TORI_TNK_CD <> L_KIN Then
                                    L_KIN = LD_TORI_TNK_CD
                                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu, L_KIN)

                                    If txtRate.Value = 0 Then
                                        L_ZEIKOMI_TANKA = 0
                                    Else
                                        'UPGRADE_WARNING: オブジェクト gKetaTANKA_SYOSU_DISP の既定プロパティを解決できませんでした。
                                        L_ZEIKOMI_TANKA = CommonRounding.COM07_RoundDecimal(L_KIN * txtRate.Value, ConfigSettings.gKetaTANKA_SYOSU_DISP, m_Toksk.KNG_HSU_FL, False)
                                    End If

                                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu, L_ZEIKOMI_TANKA)

                                End If
                            End If
                        End If
                    End If
                End If
            End If


            '売上単価の自動計算処理（現地通貨）
            AutoCalc_Genka(L_GENTNK, L_TANKA, m_Toksk.KNG_HSU_FL, LD_Temp)

            '売上額の自動計算処理
            AutoCalc_Jur(L_GENRYO_BUHIN_FL, L_GENTNK, LD_JurTemp)

            ' Fld(16) must be written before SpdInput_On_Genka, which reads it back from the grid
            ' rather than taking it as an argument.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu, LD_Temp)

            ' Passing False here and in the calls below defers the totals to one RefreshTotal at
            ' the end.
            SpdInput_On_Genka(PI_FirstRow, False)

            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(61).Dan, m_SpdInfo.Fld(61).Retu, LD_JurTemp)

            '売上額の自動計算処理(円）
            If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then
                ' This uses L_ZEIKOMI_TANKA after the lookup above may have replaced it, so the
                ' lookup must stay first. Fld(18) is written before SpdInput_On_Kin reads it.
                AutoCalc_Kin(L_GENTNK, L_ZEIKOMI_TANKA, m_Toksk.KNG_HSU_FL, LD_KinTemp)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu, LD_KinTemp)
                SpdInput_On_Kin(PI_FirstRow, False)

            Else
                ' In a foreign currency the amount comes from Fld(19) and is rounded with the
                ' currency's KIN_KETA. Fld(20) is written before SpdInput_On_GaiKin converts it.
                AutoCalc_GaiKin(L_GENTNK, L_KIN, m_Toksk.KNG_HSU_FL, _currencyList(CurrencyCombo.SelectedIndex).KIN_KETA, LD_GaiKinTemp)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, LD_GaiKinTemp)
                SpdInput_On_GaiKin(PI_FirstRow, False)

            End If

            If PI_RefreshTotal = True Then
                '合計残高の再計算
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is this method, so the message names this class
            ' and method, not the frame that threw.
            E1 = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' The error is shown and not rethrown. The caller carries on, and cells written before
            ' the failure keep their new values.
            If E1 <> "" Then
                MessageBox.Show(E1, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region

#Region "入金税"

    ''' <summary>
    ''' Refreshes one line's tax rate from its Fld(33) name, dated by TaxKjnYmd, and recalculates
    ''' cost and amount only when the rate changed.
    ''' </summary>
    Private Sub SpdInput_On_Kazei(ByVal PI_FirstRow As Int32, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim LC_KAZEI_MEI As String
        Dim LI_KazeiRisyu As Integer
        Dim LB_Change As Boolean = False
        Dim E1 As String = ""

        Try

            '課税名集から課税率を取得
            LC_KAZEI_MEI = Trim(SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu))
            LI_KazeiRisyu = TaxRateModule.FK14_GetZeirit(m_KazeiAll, LC_KAZEI_MEI, m_KjnDate.TaxKjnYmd)
            ' Fld(34) must be set before SpdInput_On_Kin, which reads the rate from the grid to
            ' split tax. Dependent cells are recalculated only when this write reports a change.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu, LI_KazeiRisyu, LB_Change)

            If LB_Change Then
                '課税率が変わった時
                SpdInput_On_Genka(PI_FirstRow, PI_RefreshTotal)
                SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal)
            End If

            If PI_RefreshTotal = True Then
                '合計残高の再計算
                RefreshTotal(PI_FirstRow)
            End If
        Catch ex As Exception
            E1 = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If E1 <> "" Then
                MessageBox.Show(E1, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region

#Region "入金単価"
    ''' <summary>
    ''' Recomputes Fld(16) from Fld(12) and Fld(15).
    ''' </summary>
    Private Sub SpdInput_On_GenTanka(ByVal PI_FirstRow As Int32, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim L_GENTNK As Decimal
        Dim L_SURYO As Decimal
        Dim LD_Temp As Decimal
        Dim LB_Change As Boolean = False
        Dim E1 As String = ""

        Try
            With m_SpdInfo

                L_GENTNK = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu)
                L_SURYO = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)

            End With

            'UPGRADE_WARNING: オブジェクト m_Toksk の既定プロパティを解決できませんでした。
            AutoCalc_Genka(L_GENTNK, L_SURYO, m_Toksk.KNG_HSU_FL, LD_Temp)

            ' When Fld(16) is unchanged nothing downstream runs, and totals are not refreshed even
            ' if PI_RefreshTotal is True.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu, LD_Temp, LB_Change)

            If LB_Change Then
                '金額が変わったとき

                SpdInput_On_Genka(PI_FirstRow, PI_RefreshTotal)

            End If

        Catch ex As Exception
            E1 = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If E1 <> "" Then
                MessageBox.Show(E1, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region

#Region "入金"
    ''' <summary>
    ''' Recomputes the base-currency amount Fld(18) from Fld(12) and Fld(17).
    ''' </summary>
    Private Sub SpdInput_On_Tanka(ByVal PI_FirstRow As Int32, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim L_GENTNK As Decimal
        Dim L_ZEIKOMI_TANKA As Decimal
        Dim LD_Temp As Decimal
        Dim LB_Change As Boolean = False
        Dim E1 As String = ""

        Try
            '売上額の自動計算処理(円）
            If CurrencyCombo.SelectedIndex <> m_nTukaIdx_Jpy Then Exit Sub
            ' Base currency only; foreign lines are handled by SpdInput_On_GaiTanka.
            With m_SpdInfo

                L_GENTNK = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu)
                L_ZEIKOMI_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu)

            End With

            'UPGRADE_WARNING: オブジェクト m_Toksk の既定プロパティを解決できませんでした。
            AutoCalc_Kin(L_GENTNK, L_ZEIKOMI_TANKA, m_Toksk.KNG_HSU_FL, LD_Temp)

            ' Fld(19) receives the Fld(17) value, not LD_Temp, keeping the two equal in the base
            ' currency.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu, L_ZEIKOMI_TANKA)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu, LD_Temp, LB_Change)


            If LB_Change Then
                '金額が変わったとき
                SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal)
            End If

        Catch ex As Exception
            E1 = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If E1 <> "" Then
                MessageBox.Show(E1, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Converts the foreign price in Fld(19) to Fld(17) at txtRate and recomputes the foreign
    ''' amount Fld(20).
    ''' </summary>
    Private Sub SpdInput_On_GaiTanka(ByVal PI_FirstRow As Int32, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim L_GENTNK As Decimal
        Dim L_TANKA As Decimal
        Dim L_ZEIKOMI_TANKA As Decimal
        Dim LD_Temp As Decimal
        Dim LB_Change As Boolean = False
        Dim E1 As String = ""

        Try

            '売上額の自動計算処理(外貨）
            If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then Exit Sub

            ' Foreign currency only; Fld(17) is derived here from Fld(19) and the rate in txtRate.
            With m_SpdInfo

                L_GENTNK = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu)
                L_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu)

            End With

            ' A zero rate yields 0 instead of a converted price. Otherwise, for example, 12.5 in
            ' Fld(19) at rate 110 gives 1375 before COM07_RoundDecimal applies
            ' gKetaTANKA_SYOSU_DISP and KNG_HSU_FL.
            If txtRate.Value = 0 Then
                L_ZEIKOMI_TANKA = 0
            Else
                'UPGRADE_WARNING: オブジェクト gKetaTANKA_SYOSU_DISP の既定プロパティを解決できませんでした。
                L_ZEIKOMI_TANKA = CommonRounding.COM07_RoundDecimal(L_TANKA * txtRate.Value, ConfigSettings.gKetaTANKA_SYOSU_DISP, m_Toksk.KNG_HSU_FL, False)
            End If

            'UPGRADE_WARNING: オブジェクト m_Toksk の既定プロパティを解決できませんでした。
            AutoCalc_GaiKin(L_GENTNK, L_TANKA, m_Toksk.KNG_HSU_FL, _currencyList(CurrencyCombo.SelectedIndex).KIN_KETA, LD_Temp)

            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu, L_ZEIKOMI_TANKA)
            ' Only a changed Fld(20) cascades to SpdInput_On_GaiKin.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, LD_Temp, LB_Change)

            If LB_Change Then
                '金額が変わったとき
                SpdInput_On_GaiKin(PI_FirstRow, PI_RefreshTotal)
            End If

        Catch ex As Exception
            E1 = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If E1 <> "" Then
                MessageBox.Show(E1, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region

#Region "入金原価"
    ''' <summary>
    ''' Fills the net and tax cells Fld(37) and Fld(38) from Fld(16).
    ''' </summary>
    Private Sub SpdInput_On_Genka(ByVal PI_FirstRow As Int32, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim E1 As String = ""
        Dim LD_Genka As Decimal
        Dim LI_Kazeiritu As Integer
        Dim LD_Genka_Nuki As Decimal
        Dim LD_Genka_Zei As Decimal

        Try

            With m_SpdInfo

                '原価抽出
                LD_Genka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu)
                '課税取得
                LI_Kazeiritu = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu)
                '税抜き額、税額取得
                LD_Genka_Nuki = LD_Genka
                ' Fld(37) always receives the Fld(16) value as is and Fld(38) always receives 0,
                ' whatever the rate in Fld(34).
                LD_Genka_Zei = 0

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu, LD_Genka_Nuki)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, LD_Genka_Zei)
            End With

            If PI_RefreshTotal = True Then
                '合計残高の再計算
                RefreshTotal(PI_FirstRow)
            End If
        Catch ex As Exception
            E1 = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If E1 <> "" Then
                MessageBox.Show(E1, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region

#Region "入金額"
    ''' <summary>
    ''' Splits the line's amount into net and tax and, in the base currency, mirrors it into
    ''' Fld(20).
    ''' </summary>
    Private Sub SpdInput_On_Kin(ByVal PI_FirstRow As Int32, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim E1 As String = ""

        Dim LD_UriKin As Decimal
        Dim LI_Kazeiritu As Integer

        Dim LD_UriKin_Nuki As Decimal
        Dim LD_UriKin_Zei As Decimal

        Try

            With m_SpdInfo

                '売上額抽出
                LD_UriKin = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu)

                '課税取得
                LI_Kazeiritu = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu)

                '税抜き額、税額計算
                'UPGRADE_WARNING: オブジェクト m_Target の既定プロパティを解決できませんでした。
                'UPGRADE_WARNING: オブジェクト m_Toksk の既定プロパティを解決できませんでした。
                AutoCalc_LineZei(LD_UriKin, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, LI_Kazeiritu, LD_UriKin_Nuki, LD_UriKin_Zei)

                ' Fld(18) is split into Fld(35) and Fld(36) using TAX_PROC_FL, TAX_HSU_FL and the
                ' rate in Fld(34), so Fld(34) must be current before this runs.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, LD_UriKin_Nuki, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu, LD_UriKin_Zei, False)

                '外貨額欄の表示額再計算（円の時）
                If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then
                    ' This runs only in the base currency. In a foreign currency Fld(20) is the
                    ' input that SpdInput_On_GaiKin converts into Fld(18), and it must not be
                    ' overwritten from it.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, LD_UriKin, False)
                End If
            End With

            If PI_RefreshTotal = True Then
                '合計残高の再計算
                RefreshTotal(PI_FirstRow)
            End If
        Catch ex As Exception
            E1 = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If E1 <> "" Then
                MessageBox.Show(E1, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

#End Region

#Region "売上外貨額"
    ''' <summary>
    ''' Converts the foreign amount into the base amount Fld(18) and splits its tax.
    ''' </summary>
    Private Sub SpdInput_On_GaiKin(ByVal PI_FirstRow As Int32, Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim L_TANKA As Decimal
        Dim L_ZEIKOMI_TANKA As Decimal
        Dim LB_Change As Boolean = False
        Dim E1 As String = ""

        Try
            '売上額の自動計算処理(外貨）
            If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then Exit Sub
            ' Foreign currency only; Fld(18) is derived from Fld(20) at the txtRate rate.
            With m_SpdInfo

                L_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)

            End With

            ' A zero rate sets Fld(18) to 0.
            If txtRate.Value = 0 Then
                L_ZEIKOMI_TANKA = 0
            Else
                ' The base amount is rounded with 0 as the digits argument, unlike the unit price
                ' in SpdInput_On_GaiTanka. For example, 12.34 in Fld(20) at rate 110 is 1357.4
                ' before rounding.
                L_ZEIKOMI_TANKA = CommonRounding.COM07_RoundDecimal(L_TANKA * txtRate.Value, 0, m_Toksk.KNG_HSU_FL, False)
            End If

            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu, L_ZEIKOMI_TANKA, LB_Change)

            ' SpdInput_On_Kin is called with False so totals are refreshed once below, whatever
            ' the outcome.
            If LB_Change Then
                '金額が変わったとき
                SpdInput_On_Kin(PI_FirstRow, False)
            End If

            If PI_RefreshTotal = True Then
                '合計残高の再計算
                RefreshTotal(PI_FirstRow)
            End If
        Catch ex As Exception
            E1 = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If E1 <> "" Then
                MessageBox.Show(E1, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region

End Class
