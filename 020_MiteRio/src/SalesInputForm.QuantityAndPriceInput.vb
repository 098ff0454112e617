Option Strict Off

Partial Public Class SalesInputForm

    Inherits FRM_COM01_001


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
        Dim L_JMEI_SEQ As Integer

        Dim L_DENKU_CD As String
        Dim L_TANI_JUR As Decimal
        Dim L_HIN_CD As String
        Dim L_SUR As Decimal
        Dim L_CASE_SUR As Decimal
        Dim L_GENTANKA As Decimal
        Dim L_GAI_TANKA As Decimal
        Dim L_TANKA As Decimal
        Dim L_SYUKKA_FL As FKDef.genmSyukkaFl
        Dim L_SYUKKA_SUR_OTHER As Decimal
        Dim L_JYU_SUR As Decimal

        Dim LI_SyukkaFl As FKDef.genmSyukkaFl
        Dim LD_Temp As Decimal
        Dim LD_JurTemp As Decimal
        Dim LD_KinTemp As Decimal
        Dim LD_GaiKinTemp As Decimal
        Dim LC_TxtSyukka As String

        Dim E1 As String = ""

        Try
            '差分再計算項目取得
            With m_SpdInfo
                L_JMEI_SEQ = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.JMEI_SEQ).Dan, .Fld(fldId.JMEI_SEQ).Retu)
                L_DENKU_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.DENKU_CD).Dan, .Fld(fldId.DENKU_CD).Retu)
                L_HIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu)
                L_CASE_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.CASE_SUR).Dan, .Fld(fldId.CASE_SUR).Retu)
                L_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu)
                L_TANI_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_TANI_JUR).Dan, .Fld(fldId.Hin_TANI_JUR).Retu)
                L_GENTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu)
                L_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu)
                L_GAI_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_TANKA).Dan, .Fld(fldId.GAI_TANKA).Retu)
                L_SYUKKA_FL = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.SYUKKA_FL).Dan, .Fld(fldId.SYUKKA_FL).Retu)
                L_SYUKKA_SUR_OTHER = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SyukkaSur_Other).Dan, .Fld(fldId.SyukkaSur_Other).Retu)
                L_JYU_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JyuSur).Dan, .Fld(fldId.JyuSur).Retu)

            End With

            ' Option Strict Off lets the Integer act as a condition, so any non-zero value enters
            ' the block.
            If L_JMEI_SEQ Then

                ' The line counts as fully shipped (All) when L_SUR plus L_SYUKKA_SUR_OTHER reaches
                ' L_JYU_SUR, or when L_JYU_SUR is 0. For example, 3 + 5 against 10 gives Itibu,
                ' and 4 + 6 against 10 gives All.
                If L_SUR + L_SYUKKA_SUR_OTHER >= L_JYU_SUR OrElse L_JYU_SUR = 0 Then
                    LI_SyukkaFl = FKDef.genmSyukkaFl.All
                    LC_TxtSyukka = "全数"
                Else
                    LI_SyukkaFl = FKDef.genmSyukkaFl.Itibu
                    LC_TxtSyukka = "一部"
                End If

                ' Cells are written only when the derived status differs from the stored one.
                If LI_SyukkaFl <> L_SYUKKA_FL Then

                    ' A change to All is always written, but a change to Itibu is written only
                    ' when gunyURI_AUTO_SYUKKAKBN is non-zero. The flag in Fld(fldId.SYUKKA_FL) and its label
                    ' in Fld(fldId.SYUKKA_RM) are set together so they never disagree.
                    If FK01.gunyURI_AUTO_SYUKKAKBN <> 0 OrElse LI_SyukkaFl <> FKDef.genmSyukkaFl.Itibu Then
                        SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.SYUKKA_FL).Dan, m_SpdInfo.Fld(fldId.SYUKKA_FL).Retu, LI_SyukkaFl)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.SYUKKA_RM).Dan, m_SpdInfo.Fld(fldId.SYUKKA_RM).Retu, LC_TxtSyukka)

                    End If

                End If
            End If

            '単価行の自動計算処理
            If FK01.gunyTOKHIN_TANKA_KBN >= 2 AndAlso CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy AndAlso L_JMEI_SEQ = 0 Then
                '特品・定番品時の処理
                '特品・定番品時はマスタより値を取得
                If L_DENKU_CD = "510" OrElse L_DENKU_CD = "520" OrElse _
                    L_DENKU_CD = "530" OrElse L_DENKU_CD = "511" OrElse L_DENKU_CD = "521" OrElse L_DENKU_CD = "531" Then
                    ' The master lookup runs only with gunyTOKHIN_TANKA_KBN of 2 or more, the base
                    ' currency selected, a zero Fld(fldId.JMEI_SEQ) flag, one of the six listed codes and a
                    ' non-empty Fld(fldId.HIN_CD) name.
                    If L_HIN_CD <> "" Then
                        Dim LD_TORI_TNK_CD As Decimal = 0
                        Dim LI_SoFl As FK08.FK08GetUriTnk_SorceTable = FK08.FK08GetUriTnk_SorceTable.None

                        ' _currencyList is indexed by the combo's SelectedIndex, so both must list
                        ' currencies in the same order; an index of -1 throws and ends up in the
                        ' message below. The looked-up price is used only when the call returns 0
                        ' and names SurTnk as its source; otherwise the row keeps its prices.
                        If FK08.GetUriTnk(m_FK08UriTnkArg, _currencyList(CurrencyCombo.SelectedIndex).TANKA_KETA _
                            , txtNounyuCd.Text, L_HIN_CD, FKDef.genmTankaFl.parSur _
                            , L_SUR, L_CASE_SUR, LD_TORI_TNK_CD, LI_SoFl, FKDef.genmKakerituYouhi.Need) = 0 _
                            AndAlso LI_SoFl = FK08.FK08GetUriTnk_SorceTable.SurTnk Then
                            If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then
                                If LD_TORI_TNK_CD <> L_TANKA Then
                                    L_TANKA = LD_TORI_TNK_CD
                                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.TANKA).Dan, m_SpdInfo.Fld(fldId.TANKA).Retu, L_TANKA)
                                    ' In the base currency Fld(fldId.GAI_TANKA) carries the same value as
                                    ' Fld(fldId.TANKA); SpdInput_On_Tanka keeps the same rule.
                                    L_GAI_TANKA = L_TANKA
                                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.GAI_TANKA).Dan, m_SpdInfo.Fld(fldId.GAI_TANKA).Retu, L_GAI_TANKA)
                                End If
                            Else
                                If LD_TORI_TNK_CD <> L_GAI_TANKA Then
                                    L_GAI_TANKA = LD_TORI_TNK_CD
                                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.GAI_TANKA).Dan, m_SpdInfo.Fld(fldId.GAI_TANKA).Retu, L_GAI_TANKA)

                                    If txtRate.Value = 0 Then
                                        L_TANKA = 0
                                    Else
                                        'UPGRADE_WARNING: オブジェクト gKetaTANKA_SYOSU_DISP の既定プロパティを解決できませんでした。
                                        L_TANKA = Com07.COM07_RoundDecimal(L_GAI_TANKA * txtRate.Value, FK01.gKetaTANKA_SYOSU_DISP, m_Toksk.KNG_HSU_FL, False)
                                    End If

                                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.TANKA).Dan, m_SpdInfo.Fld(fldId.TANKA).Retu, L_TANKA)

                                End If
                            End If
                        End If
                    End If
                End If
            End If


            '売上単価の自動計算処理（現地通貨）
            AutoCalc_Genka(L_SUR, L_GENTANKA, m_Toksk.KNG_HSU_FL, LD_Temp)

            '売上額の自動計算処理
            AutoCalc_Jur(L_TANI_JUR, L_SUR, LD_JurTemp)

            ' Fld(fldId.GENKA) must be written before SpdInput_On_Genka, which reads it back from the grid
            ' rather than taking it as an argument.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.GENKA).Dan, m_SpdInfo.Fld(fldId.GENKA).Retu, LD_Temp)

            ' Passing False here and in the calls below defers the totals to one RefreshTotal at
            ' the end.
            SpdInput_On_Genka(PI_FirstRow, False)

            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.JUR).Dan, m_SpdInfo.Fld(fldId.JUR).Retu, LD_JurTemp)

            '売上額の自動計算処理(円）
            If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then
                ' This uses L_TANKA after the lookup above may have replaced it, so the
                ' lookup must stay first. Fld(fldId.KIN) is written before SpdInput_On_Kin reads it.
                AutoCalc_Kin(L_SUR, L_TANKA, m_Toksk.KNG_HSU_FL, LD_KinTemp)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu, LD_KinTemp)
                SpdInput_On_Kin(PI_FirstRow, False)

            Else
                ' In a foreign currency the amount comes from Fld(fldId.GAI_TANKA) and is rounded with the
                ' currency's KIN_KETA. Fld(fldId.GAI_KIN) is written before SpdInput_On_GaiKin converts it.
                AutoCalc_GaiKin(L_SUR, L_GAI_TANKA, m_Toksk.KNG_HSU_FL, _currencyList(CurrencyCombo.SelectedIndex).KIN_KETA, LD_GaiKinTemp)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.GAI_KIN).Dan, m_SpdInfo.Fld(fldId.GAI_KIN).Retu, LD_GaiKinTemp)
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
    ''' Refreshes one line's tax rate from its Fld(fldId.KAZEI_CD) name, dated by TaxKjnYmd, and recalculates
    ''' cost and amount only when the rate changed.
    ''' </summary>
    Private Sub SpdInput_On_Kazei(ByVal PI_FirstRow As Int32, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim LC_KAZEI_CD As String
        Dim LI_Zeirit As Integer
        Dim LB_Change As Boolean = False
        Dim E1 As String = ""

        Try

            '課税名集から課税率を取得
            LC_KAZEI_CD = Trim(SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.KAZEI_CD).Dan, m_SpdInfo.Fld(fldId.KAZEI_CD).Retu))
            LI_Zeirit = MDL_FK14.FK14_GetZeirit(m_KazeiAll, LC_KAZEI_CD, m_KjnDate.TaxKjnYmd)
            ' Fld(fldId.ZEIRIT) must be set before SpdInput_On_Kin, which reads the rate from the grid to
            ' split tax. Dependent cells are recalculated only when this write reports a change.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.ZEIRIT).Dan, m_SpdInfo.Fld(fldId.ZEIRIT).Retu, LI_Zeirit, LB_Change)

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
    ''' Recomputes Fld(fldId.GENKA) from Fld(fldId.SUR) and Fld(fldId.GENTANKA).
    ''' </summary>
    Private Sub SpdInput_On_GenTanka(ByVal PI_FirstRow As Int32, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim L_SUR As Decimal
        Dim L_GENTANKA As Decimal
        Dim LD_Temp As Decimal
        Dim LB_Change As Boolean = False
        Dim E1 As String = ""

        Try
            With m_SpdInfo

                L_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu)
                L_GENTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu)

            End With

            'UPGRADE_WARNING: オブジェクト m_Toksk の既定プロパティを解決できませんでした。
            AutoCalc_Genka(L_SUR, L_GENTANKA, m_Toksk.KNG_HSU_FL, LD_Temp)

            ' When Fld(fldId.GENKA) is unchanged nothing downstream runs, and totals are not refreshed even
            ' if PI_RefreshTotal is True.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.GENKA).Dan, m_SpdInfo.Fld(fldId.GENKA).Retu, LD_Temp, LB_Change)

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
    ''' Recomputes the base-currency amount Fld(fldId.KIN) from Fld(fldId.SUR) and Fld(fldId.TANKA).
    ''' </summary>
    Private Sub SpdInput_On_Tanka(ByVal PI_FirstRow As Int32, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim L_SUR As Decimal
        Dim L_TANKA As Decimal
        Dim LD_Temp As Decimal
        Dim LB_Change As Boolean = False
        Dim E1 As String = ""

        Try
            '売上額の自動計算処理(円）
            If CurrencyCombo.SelectedIndex <> m_nTukaIdx_Jpy Then Exit Sub
            ' Base currency only; foreign lines are handled by SpdInput_On_GaiTanka.
            With m_SpdInfo

                L_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu)
                L_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu)

            End With

            'UPGRADE_WARNING: オブジェクト m_Toksk の既定プロパティを解決できませんでした。
            AutoCalc_Kin(L_SUR, L_TANKA, m_Toksk.KNG_HSU_FL, LD_Temp)

            ' Fld(fldId.GAI_TANKA) receives the Fld(fldId.TANKA) value, not LD_Temp, keeping the two equal in the base
            ' currency.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.GAI_TANKA).Dan, m_SpdInfo.Fld(fldId.GAI_TANKA).Retu, L_TANKA)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu, LD_Temp, LB_Change)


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
    ''' Converts the foreign price in Fld(fldId.GAI_TANKA) to Fld(fldId.TANKA) at txtRate and recomputes the foreign
    ''' amount Fld(fldId.GAI_KIN).
    ''' </summary>
    Private Sub SpdInput_On_GaiTanka(ByVal PI_FirstRow As Int32, Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim L_SUR As Decimal
        Dim L_GAI_TANKA As Decimal
        Dim L_TANKA As Decimal
        Dim LD_Temp As Decimal
        Dim LB_Change As Boolean = False
        Dim E1 As String = ""

        Try

            '売上額の自動計算処理(外貨）
            If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then Exit Sub

            ' Foreign currency only; Fld(fldId.TANKA) is derived here from Fld(fldId.GAI_TANKA) and the rate in txtRate.
            With m_SpdInfo

                L_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu)
                L_GAI_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_TANKA).Dan, .Fld(fldId.GAI_TANKA).Retu)

            End With

            ' A zero rate yields 0 instead of a converted price. Otherwise, for example, 12.5 in
            ' Fld(fldId.GAI_TANKA) at rate 110 gives 1375 before COM07_RoundDecimal applies
            ' gKetaTANKA_SYOSU_DISP and KNG_HSU_FL.
            If txtRate.Value = 0 Then
                L_TANKA = 0
            Else
                'UPGRADE_WARNING: オブジェクト gKetaTANKA_SYOSU_DISP の既定プロパティを解決できませんでした。
                L_TANKA = Com07.COM07_RoundDecimal(L_GAI_TANKA * txtRate.Value, FK01.gKetaTANKA_SYOSU_DISP, m_Toksk.KNG_HSU_FL, False)
            End If

            'UPGRADE_WARNING: オブジェクト m_Toksk の既定プロパティを解決できませんでした。
            AutoCalc_GaiKin(L_SUR, L_GAI_TANKA, m_Toksk.KNG_HSU_FL, _currencyList(CurrencyCombo.SelectedIndex).KIN_KETA, LD_Temp)

            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.TANKA).Dan, m_SpdInfo.Fld(fldId.TANKA).Retu, L_TANKA)
            ' Only a changed Fld(fldId.GAI_KIN) cascades to SpdInput_On_GaiKin.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.GAI_KIN).Dan, m_SpdInfo.Fld(fldId.GAI_KIN).Retu, LD_Temp, LB_Change)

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
    ''' Fills the net and tax cells Fld(fldId.GEN_ZEIOFF) and Fld(fldId.GEN_ZEI) from Fld(fldId.GENKA).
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
                LD_Genka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu)
                '課税取得
                LI_Kazeiritu = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.ZEIRIT).Dan, .Fld(fldId.ZEIRIT).Retu)
                '税抜き額、税額取得
                LD_Genka_Nuki = LD_Genka
                ' Fld(fldId.GEN_ZEIOFF) always receives the Fld(fldId.GENKA) value as is and Fld(fldId.GEN_ZEI) always receives 0,
                ' whatever the rate in Fld(fldId.ZEIRIT).
                LD_Genka_Zei = 0

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GEN_ZEIOFF).Dan, .Fld(fldId.GEN_ZEIOFF).Retu, LD_Genka_Nuki)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GEN_ZEI).Dan, .Fld(fldId.GEN_ZEI).Retu, LD_Genka_Zei)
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
    ''' Fld(fldId.GAI_KIN).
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
                LD_UriKin = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu)

                '課税取得
                LI_Kazeiritu = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.ZEIRIT).Dan, .Fld(fldId.ZEIRIT).Retu)

                '税抜き額、税額計算
                'UPGRADE_WARNING: オブジェクト m_Target の既定プロパティを解決できませんでした。
                'UPGRADE_WARNING: オブジェクト m_Toksk の既定プロパティを解決できませんでした。
                AutoCalc_LineZei(LD_UriKin, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, LI_Kazeiritu, LD_UriKin_Nuki, LD_UriKin_Zei)

                ' Fld(fldId.KIN) is split into Fld(fldId.ZEIOFF) and Fld(fldId.ZEI) using TAX_PROC_FL, TAX_HSU_FL and the
                ' rate in Fld(fldId.ZEIRIT), so Fld(fldId.ZEIRIT) must be current before this runs.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.ZEIOFF).Dan, .Fld(fldId.ZEIOFF).Retu, LD_UriKin_Nuki, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.ZEI).Dan, .Fld(fldId.ZEI).Retu, LD_UriKin_Zei, False)

                '外貨額欄の表示額再計算（円の時）
                If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then
                    ' This runs only in the base currency. In a foreign currency Fld(fldId.GAI_KIN) is the
                    ' input that SpdInput_On_GaiKin converts into Fld(fldId.KIN), and it must not be
                    ' overwritten from it.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_KIN).Dan, .Fld(fldId.GAI_KIN).Retu, LD_UriKin, False)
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
    ''' Converts the foreign amount into the base amount Fld(fldId.KIN) and splits its tax.
    ''' </summary>
    Private Sub SpdInput_On_GaiKin(ByVal PI_FirstRow As Int32, Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim L_GAI_KIN As Decimal
        Dim L_KIN As Decimal
        Dim LB_Change As Boolean = False
        Dim E1 As String = ""

        Try
            '売上額の自動計算処理(外貨）
            If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then Exit Sub
            ' Foreign currency only; Fld(fldId.KIN) is derived from Fld(fldId.GAI_KIN) at the txtRate rate.
            With m_SpdInfo

                L_GAI_KIN = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_KIN).Dan, .Fld(fldId.GAI_KIN).Retu)

            End With

            ' A zero rate sets Fld(fldId.KIN) to 0.
            If txtRate.Value = 0 Then
                L_KIN = 0
            Else
                ' The base amount is rounded with 0 as the digits argument, unlike the unit price
                ' in SpdInput_On_GaiTanka. For example, 12.34 in Fld(fldId.GAI_KIN) at rate 110 is 1357.4
                ' before rounding.
                L_KIN = Com07.COM07_RoundDecimal(L_GAI_KIN * txtRate.Value, 0, m_Toksk.KNG_HSU_FL, False)
            End If

            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu, L_KIN, LB_Change)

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
