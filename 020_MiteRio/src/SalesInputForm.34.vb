Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine

Partial Public Class SalesInputForm
    Inherits CommonEntryForm


    ''' <summary>
    ''' Resets one slip line to its defaults. Each cell sits at PI_FirstRow plus the field's Dan row
    ''' offset, in the field's Retu column, so PI_FirstRow must be the line's first row. Errors are
    ''' caught and shown here, not rethrown, so the caller cannot tell whether the reset finished.
    ''' </summary>
    Private Sub SpdInput_On_JLineNo_Clear(PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True, Optional ByVal PI_RefreshGenZaiko As Boolean = True)

        Dim strErrInfo As String = ""

        Try
            With m_SpdInfo
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(FField.G_DENPYOU_DATA_ID).Dan, .Fld(FField.G_DENPYOU_DATA_ID).Retu, 0)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.F_SHOHIN_CD).Dan, .Fld(FField.F_SHOHIN_CD).Retu, "")
                ' This is the only cell reset to -1, unlike GENKA_KYOKA_KBN below, which is reset
                ' to 0. Keep the values as they are when changing the defaults.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(FField.KARI_GENKA_KYOKA_KBN).Dan, .Fld(FField.KARI_GENKA_KYOKA_KBN).Retu, -1)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(FField.GENKA_KYOKA_KBN).Dan, .Fld(FField.GENKA_KYOKA_KBN).Retu, 0)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(FField.G_SHOHIN_KBN).Dan, .Fld(FField.G_SHOHIN_KBN).Retu, 0)
                ' The default category comes from m_DenkuUri(m_nInitDenkuIdx), so that array must
                ' be loaded and the index in range. If not, the exception stops the reset at this
                ' point: the cells after this one keep their old values, and the cell state and
                ' totals refresh below are skipped.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.G_DENKU_CD).Dan, .Fld(FField.G_DENKU_CD).Retu, m_DenkuUri(m_nInitDenkuIdx).DENKU_CD)
                ' The code and its abbreviated name come from the same entry, so the two cells
                ' always agree.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.G_DENKU_RYAKU).Dan, .Fld(FField.G_DENKU_RYAKU).Retu, m_DenkuUri(m_nInitDenkuIdx).DENKU_RM)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(FField.MAE_HON_SU).Dan, .Fld(FField.MAE_HON_SU).Retu, 0)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.G_SHOHIN_NM).Dan, .Fld(FField.G_SHOHIN_NM).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.G_SHOHIN_KIKAKU).Dan, .Fld(FField.G_SHOHIN_KIKAKU).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.G_IRISU).Dan, .Fld(FField.G_IRISU).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.G_TANI).Dan, .Fld(FField.G_TANI).Retu, "")

                ' When the warehouse setting is off, these cells are left untouched and keep
                ' whatever value they had.
                If ConfigSettings.gunyUSE_SOUKO = CommonDefinitions2.genmKyokaKbn.Ari Then
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.G_NYUKA_SOUKO_CD).Dan, .Fld(FField.G_NYUKA_SOUKO_CD).Retu, "")
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.G_NYUKA_SOUKO_NM).Dan, .Fld(FField.G_NYUKA_SOUKO_NM).Retu, "")
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.G_SHUKKA_SOUKO_NM).Dan, .Fld(FField.G_SHUKKA_SOUKO_NM).Retu, "")
                End If

                ' As with the warehouse cells, the case-quantity cells keep their old values
                ' unless this setting is enabled.
                If ConfigSettings.gunyUSE_IRISU_CASE = CommonDefinitions2.genmKyokaKbn.Ari Then
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.IRISU).Dan, .Fld(FField.IRISU).Retu, 0)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.KESU).Dan, .Fld(FField.KESU).Retu, 0)
                End If

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.SET_KENSUU).Dan, .Fld(FField.SET_KENSUU).Retu, "") 'セット件数
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.SET_SHOHIN_CD).Dan, .Fld(FField.SET_SHOHIN_CD).Retu, "") 'セット商品コード
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(FField.SET_MAE_HON_SU).Dan, .Fld(FField.SET_MAE_HON_SU).Retu, 0)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.MEMO).Dan, .Fld(FField.MEMO).Retu, "") 'メモ
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.G_YELLOW_CARD).Dan, .Fld(FField.G_YELLOW_CARD).Retu, "") '黄色
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.SURYO).Dan, .Fld(FField.SURYO).Retu, 0) '数量
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.ZEI_KBN_CD).Dan, .Fld(FField.ZEI_KBN_CD).Retu, "") '消費税区分
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.TANKA).Dan, .Fld(FField.TANKA).Retu, 0) '単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.BAIKA_KINGAKU).Dan, .Fld(FField.BAIKA_KINGAKU).Retu, 0) '売価金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.ARARI).Dan, .Fld(FField.ARARI).Retu, 0) '粗利額(差益)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.GENKA_TANKA).Dan, .Fld(FField.GENKA_TANKA).Retu, 0) '原価単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.GENKA_KINGAKU).Dan, .Fld(FField.GENKA_KINGAKU).Retu, 0) '原価金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.ZEI_KINGAKU).Dan, .Fld(FField.ZEI_KINGAKU).Retu, 0) '消費税金額

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.G_BAIKA_TANI).Dan, .Fld(FField.G_BAIKA_TANI).Retu, "") 'G_BAIKA_TANI
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.G_BAIKA_TANI_HENKANSU).Dan, .Fld(FField.G_BAIKA_TANI_HENKANSU).Retu, "") 'G_BAIKA_TANI_HENKANSU
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.G_TANKA_MODIFY_FLG).Dan, .Fld(FField.G_TANKA_MODIFY_FLG).Retu, "") 'G_TANKA_MODIFY_FLG

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(FField.ZEI_KEISAN_KBN).Dan, .Fld(FField.ZEI_KEISAN_KBN).Retu, 0) '消費税計算区分
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.ZEI_RITSU).Dan, .Fld(FField.ZEI_RITSU).Retu, 0) '消費税率

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.IRI_SU).Dan, .Fld(FField.IRI_SU).Retu, 0) 'IRI_SU
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.SIIRE_CASE_GENKA).Dan, .Fld(FField.SIIRE_CASE_GENKA).Retu, 0) 'SIIRE_CASE_GENKA
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.MOTO_SIIRE_CASE_GENKA).Dan, .Fld(FField.MOTO_SIIRE_CASE_GENKA).Retu, 0) 'MOTO_SIIRE_CASE_GENKA
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.SIIRE_HON_GENKA).Dan, .Fld(FField.SIIRE_HON_GENKA).Retu, 0) 'SIIRE_HON_GENKA
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.M_SH_IRISU).Dan, .Fld(FField.M_SH_IRISU).Retu, 0) 'M_SH_IRISU
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.ANBUN_IRI).Dan, .Fld(FField.ANBUN_IRI).Retu, 0) 'ANBUN_IRI
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.TAISHOKU_GENKA_KINGAKU).Dan, .Fld(FField.TAISHOKU_GENKA_KINGAKU).Retu, 0) 'TAISHOKU_GENKA_KINGAKU
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.SHIHARAI_TANKA).Dan, .Fld(FField.SHIHARAI_TANKA).Retu, 0) 'SHIHARAI_TANKA
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.NUKI_TANKA).Dan, .Fld(FField.NUKI_TANKA).Retu, 0) '抜き単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.NUKI_KINGAKU).Dan, .Fld(FField.NUKI_KINGAKU).Retu, 0) '抜き金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.KAKE_RATE).Dan, .Fld(FField.KAKE_RATE).Retu, 0) 'KAKE_RATE
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.CARD_RATE).Dan, .Fld(FField.CARD_RATE).Retu, 0) 'CARD_RATE
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.GEN_ZAI_TANKA_WARE_HOUSE).Dan, .Fld(FField.GEN_ZAI_TANKA_WARE_HOUSE).Retu, 0) 'GEN_ZAI_TANKA_WARE_HOUSE

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.ZEI_RITSU_ALL_CHANGE).Dan, .Fld(FField.ZEI_RITSU_ALL_CHANGE).Retu, "") 'ZEI_RITSU_ALL_CHANGE
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(FField.UPDATE_MOTO_ZEI_RITSU).Dan, .Fld(FField.UPDATE_MOTO_ZEI_RITSU).Retu, "") 'UPDATE_MOTO_ZEI_RITSU

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.HOKANYOU_TANKA).Dan, .Fld(FField.HOKANYOU_TANKA).Retu, 0) 'HOKANYOU_TANKA
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.ZAIKO_TANKA).Dan, .Fld(FField.ZAIKO_TANKA).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(FField.UFILL).Dan, .Fld(FField.UFILL).Retu, 0) 'UFILL
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(FField.UPDATED_CELL).Dan, .Fld(FField.UPDATED_CELL).Retu, 0) 'UPDATED_CELL
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.GENZAIKO_SU).Dan, .Fld(FField.GENZAIKO_SU).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(FField.UTIWAKE_ROW_IDX).Dan, .Fld(FField.UTIWAKE_ROW_IDX).Retu, 0) 'UTIWAKE_ROW_IDX
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.UTIWAKE_TANKA).Dan, .Fld(FField.UTIWAKE_TANKA).Retu, 0) 'UTIWAKE_TANKA
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.UTIWAKE_SURYO).Dan, .Fld(FField.UTIWAKE_SURYO).Retu, 0) 'UTIWAKE_SURYO
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.UTIWAKE_ZEIKOMI_KINGAKU).Dan, .Fld(FField.UTIWAKE_ZEIKOMI_KINGAKU).Retu, 0) 'UTIWAKE_ZEIKOMI_KINGAKU
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.UTIWAKE_BETU_KINGAKU).Dan, .Fld(FField.UTIWAKE_BETU_KINGAKU).Retu, 0) 'UTIWAKE_BETU_KINGAKU
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(FField.UTIWAKE_ZEI_KINGAKU).Dan, .Fld(FField.UTIWAKE_ZEI_KINGAKU).Retu, 0)

            End With
            ' This runs only after every value above has been reset, so the line's cell states are
            ' set from the default values, not from the old product's.
            SpdSetCellState_OneLine(PI_FirstRow)
            ' Pass False to skip recalculating the totals, for example when the caller refreshes
            ' them itself after clearing several lines.
            If PI_RefreshTotal Then
                RefreshTotal(PI_FirstRow)
            End If
        Catch ex As Exception
            ' Frame 0 is this method's own frame, so the message names this class and method, not
            ' the method where the exception was raised.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrInfo = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' The message is shown only when the Catch block recorded an error. A normal run
            ' leaves strErrInfo empty and shows nothing.
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


End Class
