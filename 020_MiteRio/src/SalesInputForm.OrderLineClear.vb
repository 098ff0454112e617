' Resets one multi-row line of the sales grid spd1_Main to an empty state, undoing what filling
' the line from an order detail writes. Each cell is addressed as the line's first sheet row plus
' the field's Dan row offset, at the field's Retu column, both read from m_SpdInfo.Fld. After the
' values are reset, the line's cell states are reapplied, and totals are recomputed unless the
' caller turns that off. Any exception becomes a message box instead of propagating to the caller.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001


    ''' <summary>
    ''' PI_FirstRow must be the first sheet row of a line, not just any row inside it, because every
    ''' field's Dan offset is added to it: with PI_FirstRow 6 and a Dan of 1, the field is written
    ''' on row 7. With PI_RefreshTotal False the totals are left as they were, and the caller has to
    ''' run RefreshTotal itself.
    ''' </summary>
    Private Sub SpdInput_On_JLineNo_Clear(PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True, Optional ByVal PI_RefreshGenZaiko As Boolean = True)

        ' Stays empty unless the Catch fills it. The Finally block shows a message only when the
        ' text is non-empty, so a run without an exception shows nothing.
        Dim strErrInfo As String = ""

        Try
            With m_SpdInfo
                ' The order link fields are reset. The numeric ids go to 0, the order number to an
                ' empty string, and the counter to -1 rather than 0.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.JDATA_NO).Dan, .Fld(fldId.JDATA_NO).Retu, 0)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.JYU_NO).Dan, .Fld(fldId.JYU_NO).Retu, "")
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.JCNTER).Dan, .Fld(fldId.JCNTER).Retu, -1)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.JMEI_SEQ).Dan, .Fld(fldId.JMEI_SEQ).Retu, 0)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.JLINE_NO).Dan, .Fld(fldId.JLINE_NO).Retu, 0)
                ' The slip-type code and short name are not blanked. They are set from the
                ' m_DenkuUri entry at m_nInitDenkuIdx, so a cleared line still carries a code and
                ' name from that list. If the index does not address an entry, the access throws
                ' and the Catch reports it.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.DENKU_CD).Dan, .Fld(fldId.DENKU_CD).Retu, m_DenkuUri(m_nInitDenkuIdx).DENKU_CD)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.DENKU_RM).Dan, .Fld(fldId.DENKU_RM).Retu, m_DenkuUri(m_nInitDenkuIdx).DENKU_RM)
                ' The shipment flag goes to 0 and its label to empty. When the line is filled from
                ' an order, these cells get the full-shipment value and its label instead.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.SYUKKA_FL).Dan, .Fld(fldId.SYUKKA_FL).Retu, 0)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SYUKKA_RM).Dan, .Fld(fldId.SYUKKA_RM).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, "")

                ' Warehouse cells are cleared only when the warehouse feature is enabled, which is
                ' the same condition under which they are filled. When the feature is off, these
                ' cells are left untouched.
                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu, "")
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, "")
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.Sou_JIGYOU_CD).Dan, .Fld(fldId.Sou_JIGYOU_CD).Retu, "")
                End If

                ' Case-pack count and case quantity are likewise reset only when the per-case
                ' feature is enabled.
                If FK01.gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari Then
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.IRI_SUR).Dan, .Fld(fldId.IRI_SUR).Retu, 0)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.CASE_SUR).Dan, .Fld(fldId.CASE_SUR).Retu, 0)
                End If

                ' Item class, class name, class flag, unit name and tax-class cells are emptied or
                ' zeroed next.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_CD).Dan, .Fld(fldId.HIN_SYU_CD).Retu, "") 'セット件数
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, "") 'セット商品コード
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_BNR).Dan, .Fld(fldId.HIN_SYU_BNR).Retu, 0)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.TANI_NM).Dan, .Fld(fldId.TANI_NM).Retu, "") 'メモ
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu, "") '黄色
                ' Quantity, cost unit price, cost total, selling unit price, amount, and the
                ' foreign-currency price and amount are all set to 0.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, 0) '数量
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KAZEI_CD).Dan, .Fld(fldId.KAZEI_CD).Retu, "") '消費税区分
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, 0) '単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, 0) '売価金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, 0) '粗利額(差益)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, 0) '原価単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_TANKA).Dan, .Fld(fldId.GAI_TANKA).Retu, 0) '原価金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_KIN).Dan, .Fld(fldId.GAI_KIN).Retu, 0) '消費税金額

                ' Supplier code, supplier name and the purchase-detail marker are emptied.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_CD).Dan, .Fld(fldId.SIRSK_CD).Retu, "") 'G_BAIKA_TANI
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, "") 'G_BAIKA_TANI_HENKANSU
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SIR_UMU).Dan, .Fld(fldId.SIR_UMU).Retu, "") 'G_TANKA_MODIFY_FLG

                ' The tax rate index and the tax fields are zeroed.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.ZEIRIT).Dan, .Fld(fldId.ZEIRIT).Retu, 0) '消費税計算区分
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.ZEIOFF).Dan, .Fld(fldId.ZEIOFF).Retu, 0) '消費税率

                ' Shipped-to-date count, quantity, weight and amount, the original order quantity,
                ' weight and amount, and the relay detail counts are all zeroed. After this, no
                ' figures from an earlier order detail remain on the row.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.ZEI).Dan, .Fld(fldId.ZEI).Retu, 0) 'IRI_SU
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GEN_ZEIOFF).Dan, .Fld(fldId.GEN_ZEIOFF).Retu, 0) 'SIIRE_CASE_GENKA
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GEN_ZEI).Dan, .Fld(fldId.GEN_ZEI).Retu, 0) 'MOTO_SIIRE_CASE_GENKA
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SyukkaCnt_Other).Dan, .Fld(fldId.SyukkaCnt_Other).Retu, 0) 'SIIRE_HON_GENKA
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SyukkaSur_Other).Dan, .Fld(fldId.SyukkaSur_Other).Retu, 0) 'M_SH_IRISU
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SyukkaJur_Other).Dan, .Fld(fldId.SyukkaJur_Other).Retu, 0) 'ANBUN_IRI
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SyukkaKin_Other).Dan, .Fld(fldId.SyukkaKin_Other).Retu, 0) 'TAISHOKU_GENKA_KINGAKU
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JyuSur).Dan, .Fld(fldId.JyuSur).Retu, 0) 'SHIHARAI_TANKA
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JyuJur).Dan, .Fld(fldId.JyuJur).Retu, 0) '抜き単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JyuKin).Dan, .Fld(fldId.JyuKin).Retu, 0) '抜き金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.UriRelaySirMeiCnt).Dan, .Fld(fldId.UriRelaySirMeiCnt).Retu, 0) 'KAKE_RATE
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JyuRelayHtuMeiCnt).Dan, .Fld(fldId.JyuRelayHtuMeiCnt).Retu, 0) 'CARD_RATE
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JyuRelaySirMeiCnt).Dan, .Fld(fldId.JyuRelaySirMeiCnt).Retu, 0) 'GEN_ZAI_TANKA_WARE_HOUSE

                ' Item master attributes that were copied in when the line was filled are reset.
                ' These are currency, office, unit weight, per-case count, stock and cost-method
                ' flags, standard cost, and planned quantity.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_TUKA_CD).Dan, .Fld(fldId.Hin_TUKA_CD).Retu, "") 'ZEI_RITSU_ALL_CHANGE
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_JIGYOU_CD).Dan, .Fld(fldId.Hin_JIGYOU_CD).Retu, "") 'UPDATE_MOTO_ZEI_RITSU

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_TANI_JUR).Dan, .Fld(fldId.Hin_TANI_JUR).Retu, 0) 'HOKANYOU_TANKA
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_HIRI_SUR).Dan, .Fld(fldId.Hin_HIRI_SUR).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_ZAIKO_YOUHI).Dan, .Fld(fldId.Hin_ZAIKO_YOUHI).Retu, 0) 'UFILL
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_GENKA_HOU).Dan, .Fld(fldId.Hin_GENKA_HOU).Retu, 0) 'UPDATED_CELL
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_HGEN_TNK_NUKI).Dan, .Fld(fldId.Hin_HGEN_TNK_NUKI).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_YOTEI_SUR_YOUHI).Dan, .Fld(fldId.Hin_YOTEI_SUR_YOUHI).Retu, 0) 'UTIWAKE_ROW_IDX
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_YOTEI_SUR).Dan, .Fld(fldId.Hin_YOTEI_SUR).Retu, 0) 'UTIWAKE_TANKA
                ' The weight and the three candidate cost unit prices (standard, last purchase,
                ' warehouse average) are reset last.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JUR).Dan, .Fld(fldId.JUR).Retu, 0) 'UTIWAKE_SURYO
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GenTnk_Standard).Dan, .Fld(fldId.GenTnk_Standard).Retu, 0) 'UTIWAKE_ZEIKOMI_KINGAKU
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GenTnk_LastSir).Dan, .Fld(fldId.GenTnk_LastSir).Retu, 0) 'UTIWAKE_BETU_KINGAKU
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GenTnk_SoukoAvg).Dan, .Fld(fldId.GenTnk_SoukoAvg).Retu, 0)

            End With
            ' Cell states are reapplied only after all values have changed. Totals for the line
            ' are then recomputed if requested.
            SpdSetCellState_OneLine(PI_FirstRow)
            If PI_RefreshTotal Then
                RefreshTotal(PI_FirstRow)
            End If
        Catch ex As Exception
            ' Frame 0 of a stack trace created here is this method's own frame. The message
            ' therefore names this class and method after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrInfo = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


End Class
