' Handles row-level edits in the sales input grid spd1_Main. One routine blanks every
' product-derived cell when the product code is cleared. Another looks up the warehouse
' moving-average cost when a warehouse is set. A third recomputes the quantity from the pack and
' case counts. Each routine addresses one input line through PI_FirstRow plus a field's Dan offset
' and its Retu column from m_SpdInfo. Changes cascade: a changed cost calls SpdInput_On_GenTanka
' and a changed quantity calls SpdInput_On_Sur. Every routine catches its own exceptions and shows
' them under the C_GAMEN_NAME title.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

    '入力用

#Region "入力処理関連"

    '-------------------------------------------------------------------------------
    '　処理概要：品名コードがクリアされた時の処理
    '　　　引数：INTEGER型   = PI_FirstRow:対象となる先頭行
    '　　　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub SpdInput_On_HinCd_Clear(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True, Optional ByVal PI_RefreshGenZaiko As Boolean = True)
        Dim LW_ErrMsg As String = ""
        Try

            With m_SpdInfo
                ' Each cell sits at PI_FirstRow plus the field's Dan offset, in column Retu, so
                ' one input line can span several grid rows.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, "")

                ' The warehouse cells are cleared only when gunyUSE_SOUKO is Ari; otherwise they
                ' are left as they are.
                If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu, "")     '倉庫コード
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, "")     '倉庫名
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.Sou_JIGYOU_CD).Dan, .Fld(fldId.Sou_JIGYOU_CD).Retu, "")   '倉庫区分
                End If

                ' The pack and case counts are zeroed only when gunyUSE_IRISU_CASE is Ari,
                ' matching whether those cells are in use.
                If gunyUSE_IRISU_CASE = genmKyokaKbn.Ari Then
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.IRI_SUR).Dan, .Fld(fldId.IRI_SUR).Retu, 0)   '入数
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.CASE_SUR).Dan, .Fld(fldId.CASE_SUR).Retu, 0)   'ケース
                End If

                ' From here every remaining product-derived cell is reset, text to "" and numbers
                ' to 0, so no price, cost, tax or stock flag from the previous product stays on
                ' the line.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_CD).Dan, .Fld(fldId.HIN_SYU_CD).Retu, "")       '仮分類コード
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, "")       '部門コード
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_BNR).Dan, .Fld(fldId.HIN_SYU_BNR).Retu, 0)       '部門名
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, 0)       '数量
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.TANI_NM).Dan, .Fld(fldId.TANI_NM).Retu, "")       '単位コード
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KAZEI_CD).Dan, .Fld(fldId.KAZEI_CD).Retu, "")       '単位
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu, "")       '課税区分
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, 0)       '単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, 0)       '金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, 0)       '消費税
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, 0)       '源泉税額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_TANKA).Dan, .Fld(fldId.GAI_TANKA).Retu, 0)       '原価金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GAI_KIN).Dan, .Fld(fldId.GAI_KIN).Retu, 0)       '粗利益
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_CD).Dan, .Fld(fldId.SIRSK_CD).Retu, "")       'ロット管理ナンバー
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, "")       '商品ロットナンバー
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.ZEIRIT).Dan, .Fld(fldId.ZEIRIT).Retu, 0)       '在庫管理対象
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.ZEIOFF).Dan, .Fld(fldId.ZEIOFF).Retu, 0)       '請求金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.ZEI).Dan, .Fld(fldId.ZEI).Retu, 0)       '一般単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GEN_ZEIOFF).Dan, .Fld(fldId.GEN_ZEIOFF).Retu, 0)       '一般原単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GEN_ZEI).Dan, .Fld(fldId.GEN_ZEI).Retu, 0)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_TUKA_CD).Dan, .Fld(fldId.Hin_TUKA_CD).Retu, "")       '税率区分
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_JIGYOU_CD).Dan, .Fld(fldId.Hin_JIGYOU_CD).Retu, "")       '軽減税率区分
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_TANI_JUR).Dan, .Fld(fldId.Hin_TANI_JUR).Retu, 0)       'マージン額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_HIRI_SUR).Dan, .Fld(fldId.Hin_HIRI_SUR).Retu, 0)       '手入力区分
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_ZAIKO_YOUHI).Dan, .Fld(fldId.Hin_ZAIKO_YOUHI).Retu, 0)       '特売区分
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_GENKA_HOU).Dan, .Fld(fldId.Hin_GENKA_HOU).Retu, 0)       '納品区分
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_HGEN_TNK_NUKI).Dan, .Fld(fldId.Hin_HGEN_TNK_NUKI).Retu, 0)       'マージン率
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_YOTEI_SUR_YOUHI).Dan, .Fld(fldId.Hin_YOTEI_SUR_YOUHI).Retu, 0)       '区分

                ' The standard, last-purchase and warehouse-average cost cells are also zeroed. A
                ' later SpdInput_On_Souko on this line therefore reads a standard cost of 0 as its
                ' fallback until a new product fills it.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_YOTEI_SUR).Dan, .Fld(fldId.Hin_YOTEI_SUR).Retu, 0)       '原価合計
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.JUR).Dan, .Fld(fldId.JUR).Retu, 0)       '商品原単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GenTnk_Standard).Dan, .Fld(fldId.GenTnk_Standard).Retu, 0)       '商品原単価（受注）
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GenTnk_LastSir).Dan, .Fld(fldId.GenTnk_LastSir).Retu, 0)       '単価掛率
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GenTnk_SoukoAvg).Dan, .Fld(fldId.GenTnk_SoukoAvg).Retu, 0)       '原単価掛率

            End With

            '-- 表示状態設定
            SpdSetCellState_OneLine(PI_FirstRow)

            ' Totals are recomputed only when PI_RefreshTotal is True, which is the default; a
            ' caller clearing several lines can pass False and refresh once afterwards.
            If PI_RefreshTotal = True Then
                Call RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            ' Frame 0 of a trace created here is this method, so the message names this method and
            ' not the code that threw.
            Dim ST As New StackTrace()
            LW_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & ST.GetFrame(0).GetMethod.Name
        Finally
            ' The Finally block shows the message only when the Catch block filled LW_ErrMsg.
            If LW_ErrMsg <> "" Then
                MessageBox.Show(LW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    '　処理概要：倉庫がセットされた時の処理
    '　　　引数：INTEGER型   = PI_FirstRow:対象となる先頭行
    '　　　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub SpdInput_On_Souko(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True, Optional ByVal PI_RefreshGenZaiko As Boolean = True)
        Dim LW_ErrMsg As String = ""
        Dim LW_Set As Boolean = False
        Dim LW_DenkuCd As String
        Dim LW_HinCd As String
        Dim LW_SokoCd As String
        Dim LW_DenkuIdx As Integer
        Dim LW_IrisuSu As Decimal
        Dim LW_GenkaHou As Integer
        Dim LW_GenTnk_SoukoAvg As Decimal
        Dim LW_GenTanka As Decimal
        Dim LW_GenTnk_Standard As Decimal
        Dim LW_Zeirit As Integer
        Try
            With m_SpdInfo
                ' All inputs are read from the same line block before any cell is written, so the
                ' decision below uses one consistent snapshot of the line.
                LW_DenkuCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.DENKU_CD).Dan, .Fld(fldId.DENKU_CD).Retu)
                ' The index into m_DenkuUri is used later to pick the TANKA_FUGO sign for the unit
                ' cost.
                LW_DenkuIdx = FK07_GetDenkuIdx(m_DenkuUri, LW_DenkuCd)
                LW_SokoCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_CD).Dan, .Fld(fldId.SOUKO_CD).Retu)
                LW_HinCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu)
                LW_IrisuSu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.IRI_SUR).Dan, .Fld(fldId.IRI_SUR).Retu)
                LW_Zeirit = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.ZEIRIT).Dan, .Fld(fldId.ZEIRIT).Retu)
                ' The cost method read here decides whether anything below happens at all.
                LW_GenkaHou = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.Hin_GENKA_HOU).Dan, .Fld(fldId.Hin_GENKA_HOU).Retu)
                LW_GenTnk_Standard = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GenTnk_Standard).Dan, .Fld(fldId.GenTnk_Standard).Retu)

            End With

            ' Only items costed by warehouse moving average look up the warehouse cost. Every
            ' other cost method leaves the line as it is.
            If LW_GenkaHou = FKDef.genmGenkaHou.SoukoMovingAvg Then
                '◆倉庫移動平均
                '-- 倉庫の場合、倉庫・平均単価を検索し、単価にセット
                If CalcWarehouseAvgUnitPrice(LW_SokoCd, LW_HinCd, genmTankaFl.parSur, LW_IrisuSu, m_Target.TAX_PROC_FL,
                                    LW_Zeirit, m_KjnDate.GenkaKjnYmd, LW_GenTnk_SoukoAvg, LW_ErrMsg) = -255 Then
                    ' On -255 the routine exits at once. Because Exit Sub is inside Try, the
                    ' Finally block still runs, so any text the lookup put into LW_ErrMsg is
                    ' shown.
                    Exit Sub
                End If
                With m_SpdInfo
                    ' LW_Set comes back True only when the cell was set. If the average is
                    ' unchanged, the unit cost and the cascade below are skipped.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GenTnk_SoukoAvg).Dan, .Fld(fldId.GenTnk_SoukoAvg).Retu, LW_GenTnk_SoukoAvg, LW_Set)
                    If LW_Set = True Then
                        ' Only these six slip codes copy the cost into the unit price. For all
                        ' other codes only the Fld(fldId.GenTnk_SoukoAvg) cell is updated.
                        If LW_DenkuCd = "510" OrElse LW_DenkuCd = "520" OrElse LW_DenkuCd = "530" _
                            OrElse LW_DenkuCd = "511" OrElse LW_DenkuCd = "521" OrElse LW_DenkuCd = "531" Then
                            ' A zero warehouse cost falls back to the Fld(fldId.GenTnk_Standard) cost read
                            ' earlier, so the price is not set to zero just because the
                            ' warehouse has no average.
                            If LW_GenTnk_SoukoAvg <> 0 Then
                                LW_GenTanka = LW_GenTnk_SoukoAvg
                            Else
                                LW_GenTanka = LW_GenTnk_Standard
                            End If

                            ' The sign of the cost is dropped and replaced by the slip type's
                            ' TANKA_FUGO. For example, a cost of -120 with TANKA_FUGO 1 becomes
                            ' 120, and a cost of 120 with TANKA_FUGO -1 becomes -120.
                            LW_GenTanka = System.Math.Abs(LW_GenTanka) * m_DenkuUri(LW_DenkuIdx).TANKA_FUGO
                            ' LW_Set is reused and set again by this call, so it now reflects only
                            ' whether the unit cost cell changed.
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, LW_GenTanka, LW_Set)

                            If LW_Set = True Then           '単価が変更された時
                                ' A changed unit cost is handed to the unit-cost handler, which
                                ' carries the recalculation onward with the same PI_RefreshTotal
                                ' choice.
                                SpdInput_On_GenTanka(PI_FirstRow, PI_RefreshTotal)
                            End If
                        End If

                    End If
                End With
            Else
                '◆倉庫移動平均以外
                '--	何もしない
            End If

        Catch ex As Exception
            ' The trace is built inside this method, so frame 0 names SpdInput_On_Souko in the
            ' message.
            Dim ST As New StackTrace()
            LW_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & ST.GetFrame(0).GetMethod.Name
        Finally
            ' Shown for a caught exception or for an error text returned by
            ' CalcWarehouseAvgUnitPrice.
            If LW_ErrMsg <> "" Then
                MessageBox.Show(LW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    '　処理概要：入数・ケースがフォーカスを離れた時の処理
    '　　　引数：INTEGER型   = PI_FirstRow:対象となる先頭行
    '　　　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub SpdInput_On_IriSur_CaseSur(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True, Optional ByVal PI_RefreshGenZaiko As Boolean = True)
        Dim LW_ErrMsg As String = ""
        Dim LW_Set As Boolean = False
        Dim LW_IrisuSu As Decimal
        Dim LW_CaseSu As Decimal
        Dim LW_Suryo As Decimal

        Try
            With m_SpdInfo
                ' The pack count and case count are read from the current line; AutoCalc_Sur fills
                ' LW_Suryo from these two values through its ByRef argument.
                LW_IrisuSu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.IRI_SUR).Dan, .Fld(fldId.IRI_SUR).Retu)
                LW_CaseSu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.CASE_SUR).Dan, .Fld(fldId.CASE_SUR).Retu)
                AutoCalc_Sur(LW_IrisuSu, LW_CaseSu, LW_Suryo)
                ' The computed quantity is written to the SUR cell, and LW_Set reports whether
                ' that cell was set.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, LW_Suryo, LW_Set)

                If LW_Set = True Then           '数量が変更された時
                    ' SpdInput_On_Sur runs only when the quantity was set, so leaving the pack or
                    ' case cell without a change does not recalculate the line. Both refresh flags
                    ' are passed through unchanged.
                    SpdInput_On_Sur(PI_FirstRow, PI_RefreshTotal, PI_RefreshGenZaiko)
                End If
            End With

        Catch ex As Exception
            ' Frame 0 is this method, so the message names SpdInput_On_IriSur_CaseSur.
            Dim ST As New StackTrace()
            LW_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & ST.GetFrame(0).GetMethod.Name
        Finally
            ' The message appears only after a caught exception; a normal exit leaves LW_ErrMsg
            ' empty.
            If LW_ErrMsg <> "" Then
                MessageBox.Show(LW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

End Class
