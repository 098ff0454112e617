' Re-applies a detail line's slip-kind code (電区) to its spread row after the code changes. The
' sign factors of the matching m_DenkuUri entry are applied to quantities and prices. When the
' line's JMEI_SEQ cell holds 0, some fields are cleared, depending on the code group. The line's
' cost, weight and amount are then recalculated in that order, in yen or the selected foreign
' currency. Afterwards the row is recoloured, its cell states are reset, a new line may be
' appended, and the total is optionally refreshed. Exceptions are caught and shown in a message
' box, not rethrown.
Option Explicit On
Option Strict On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win
Imports LornefenCommon.Common
Imports LornefenCommon.SpdComm
Imports System.Math

Partial Public Class SalesInputForm
	Inherits FRM_COM01_001

#Region "スプレッドための処理"
	''************************************************************************************************
	''* メソッド名     SpdInput_On_Denku
	''* 
	''* 機能           電区変更時に数量、単価の符号を電区に合わせ、必要な値を初期化して金額を再計算する
	''* 
	''* 返り値         なし
	''* 
	''* 引数           PI_FirstRow：	明細の先頭行
	''*				  PI_RefreshTotal：	合計行を更新するかどうか。デフォルト値はTrue
	''************************************************************************************************
	Private Sub SpdInput_On_Denku(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True, _
		Optional ByVal PI_RefreshGenZaiko As Boolean = True)

		' Stays empty unless an exception is caught, so the Finally block shows a message box only
		' on failure.
		Dim wMsg As String = ""
		Dim wLineKbn As Integer
		Dim wDenkuIdx As Integer
		Dim wDenku As String
		Dim wItemCD As String
		Dim wIRISUCase As Decimal = 0
		Dim wSURyou As Decimal = 0
		Dim wGenka As Decimal = 0
		Dim wTanka1 As Decimal = 0
		Dim wTankaGai As Decimal = 0
		Dim wTaniJur As Decimal = 0
		Dim wZaikoYouhi As FKDef.genmZaikoYouhi

		Try

			With m_SpdInfo

				' Each logical line spans .DanSuu spreadsheet rows. A field's row is the line's
				' first row plus the field's Dan offset, and its column is Retu. For example, a
				' line starting at row 4 with a field whose Dan is 1 reads row 5.
				wLineKbn = SpdComm.GetCellValue_Integer(spd1_Main, .Fld(fldId.JMEI_SEQ).Dan + PI_FirstRow, .Fld(fldId.JMEI_SEQ).Retu)
				wDenku = SpdComm.GetCellValue_String(spd1_Main, .Fld(fldId.DENKU_CD).Dan + PI_FirstRow, .Fld(fldId.DENKU_CD).Retu)
				' The index found here selects the m_DenkuUri entry whose SUR_FUGO and TANKA_FUGO
				' set the signs below.
				wDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, wDenku)
				wItemCD = SpdComm.GetCellValue_String(spd1_Main, .Fld(fldId.HIN_CD).Dan + PI_FirstRow, .Fld(fldId.HIN_CD).Retu)
				' The case quantity is read only when the case option is on; otherwise it stays 0
				' and is never written back.
				If FK01.gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari Then
					wIRISUCase = SpdComm.GetCellValue_Decimal(spd1_Main, .Fld(fldId.CASE_SUR).Dan + PI_FirstRow, .Fld(fldId.CASE_SUR).Retu)
				End If
				wSURyou = SpdComm.GetCellValue_Decimal(spd1_Main, .Fld(fldId.SUR).Dan + PI_FirstRow, .Fld(fldId.SUR).Retu)
				wGenka = SpdComm.GetCellValue_Decimal(spd1_Main, .Fld(fldId.GENTANKA).Dan + PI_FirstRow, .Fld(fldId.GENTANKA).Retu)
				wTanka1 = SpdComm.GetCellValue_Decimal(spd1_Main, .Fld(fldId.TANKA).Dan + PI_FirstRow, .Fld(fldId.TANKA).Retu)
				wTankaGai = SpdComm.GetCellValue_Decimal(spd1_Main, .Fld(fldId.GAI_TANKA).Dan + PI_FirstRow, .Fld(fldId.GAI_TANKA).Retu)
				wTaniJur = SpdComm.GetCellValue_Decimal(spd1_Main, .Fld(fldId.Hin_TANI_JUR).Dan + PI_FirstRow, .Fld(fldId.Hin_TANI_JUR).Retu)
				wZaikoYouhi = CType(SpdComm.GetCellValue_Integer(spd1_Main, .Fld(fldId.Hin_ZAIKO_YOUHI).Dan + PI_FirstRow, _
					.Fld(fldId.Hin_ZAIKO_YOUHI).Retu), FKDef.genmZaikoYouhi)

				If FK01.gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari Then
					' Abs strips the current sign and the factor sets the new one. With SUR_FUGO
					' -1, both 3 and -3 become -3; with 1, both become 3. Switching kinds back and
					' forth is therefore stable.
					wIRISUCase = Abs(wIRISUCase) * CDec(m_DenkuUri(wDenkuIdx).SUR_FUGO)
					SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.CASE_SUR).Dan + PI_FirstRow, .Fld(fldId.CASE_SUR).Retu, wIRISUCase)
				End If

				wSURyou = Abs(wSURyou) * CDec(m_DenkuUri(wDenkuIdx).SUR_FUGO)
				SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.SUR).Dan + PI_FirstRow, .Fld(fldId.SUR).Retu, wSURyou)

				' Cost and both selling unit prices take TANKA_FUGO, which is separate from the
				' quantity sign factor, so a kind can flip one without the other.
				wGenka = Abs(wGenka) * CDec(m_DenkuUri(wDenkuIdx).TANKA_FUGO)
				SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GENTANKA).Dan + PI_FirstRow, .Fld(fldId.GENTANKA).Retu, wGenka)

				wTanka1 = Abs(wTanka1) * CDec(m_DenkuUri(wDenkuIdx).TANKA_FUGO)
				SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.TANKA).Dan + PI_FirstRow, .Fld(fldId.TANKA).Retu, wTanka1)

				wTankaGai = Abs(wTankaGai) * CDec(m_DenkuUri(wDenkuIdx).TANKA_FUGO)
				SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GAI_TANKA).Dan + PI_FirstRow, .Fld(fldId.GAI_TANKA).Retu, wTankaGai)

				' Fields are cleared only when the line's JMEI_SEQ value is 0. Other lines keep
				' their item data and only get the sign change and recalculation below.
				If wLineKbn = 0 Then

					Select Case wDenku

						' In this group, an item-less line only has its name and spec blanked, and
						' the cost is left as signed above.
						Case "510", "520", "530", "511", "521", "531"
							If wItemCD = "" Then
								SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.HIN_NM1).Dan + PI_FirstRow, .Fld(fldId.HIN_NM1).Retu, "")
								SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.KIKAKU).Dan + PI_FirstRow, .Fld(fldId.KIKAKU).Retu, "")
							End If

						' This group keeps the item but zeroes the cost and its tax parts and
						' removes the supplier. The local wGenka is zeroed too, so the cost
						' calculation below yields 0.
						Case "512", "522", "532"
							If wItemCD = "" Then
								SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.HIN_NM1).Dan + PI_FirstRow, .Fld(fldId.HIN_NM1).Retu, "")
								SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.KIKAKU).Dan + PI_FirstRow, .Fld(fldId.KIKAKU).Retu, "")
							Else
								wGenka = 0
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GENTANKA).Dan + PI_FirstRow, .Fld(fldId.GENTANKA).Retu, wGenka)
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GENKA).Dan + PI_FirstRow, .Fld(fldId.GENKA).Retu, 0)
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GEN_ZEIOFF).Dan + PI_FirstRow, .Fld(fldId.GEN_ZEIOFF).Retu, 0)
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GEN_ZEI).Dan + PI_FirstRow, .Fld(fldId.GEN_ZEI).Retu, 0)
								SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.SIRSK_CD).Dan + PI_FirstRow, .Fld(fldId.SIRSK_CD).Retu, "")
								SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.SIRSK_RM).Dan + PI_FirstRow, .Fld(fldId.SIRSK_RM).Retu, "")
							End If

						' This group zeroes the cost like the previous one but keeps the supplier.
						' It also blanks the warehouse when the warehouse option is on.
						Case "513", "523", "533"
							If wItemCD = "" Then
								SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.HIN_NM1).Dan + PI_FirstRow, .Fld(fldId.HIN_NM1).Retu, "")
								SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.KIKAKU).Dan + PI_FirstRow, .Fld(fldId.KIKAKU).Retu, "")
							Else
								If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then		'倉庫を使用しない場合は無視する
									SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.SOUKO_CD).Dan + PI_FirstRow, .Fld(fldId.SOUKO_CD).Retu, "")
									SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.SOUKO_RM).Dan + PI_FirstRow, .Fld(fldId.SOUKO_RM).Retu, "")
									SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.Sou_JIGYOU_CD).Dan + PI_FirstRow, .Fld(fldId.Sou_JIGYOU_CD).Retu, "")
								End If
								wGenka = 0
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GENTANKA).Dan + PI_FirstRow, .Fld(fldId.GENTANKA).Retu, wGenka)
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GENKA).Dan + PI_FirstRow, .Fld(fldId.GENKA).Retu, 0)
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GEN_ZEIOFF).Dan + PI_FirstRow, .Fld(fldId.GEN_ZEIOFF).Retu, 0)
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GEN_ZEI).Dan + PI_FirstRow, .Fld(fldId.GEN_ZEI).Retu, 0)
							End If

						' Any other code wipes the line's item, unit, tax, price, supplier, weight
						' and stock settings, and marks stock handling as NotNeed.
						Case Else
							SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.HIN_CD).Dan + PI_FirstRow, .Fld(fldId.HIN_CD).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.HIN_NM1).Dan + PI_FirstRow, .Fld(fldId.HIN_NM1).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.KIKAKU).Dan + PI_FirstRow, .Fld(fldId.KIKAKU).Retu, "")

							If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
								SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.SOUKO_CD).Dan + PI_FirstRow, .Fld(fldId.SOUKO_CD).Retu, "")
								SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.SOUKO_RM).Dan + PI_FirstRow, .Fld(fldId.SOUKO_RM).Retu, "")
								SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.Sou_JIGYOU_CD).Dan + PI_FirstRow, .Fld(fldId.Sou_JIGYOU_CD).Retu, "")
							End If

							If FK01.gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari Then
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.IRI_SUR).Dan + PI_FirstRow, .Fld(fldId.IRI_SUR).Retu, 0)
								wIRISUCase = 0
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.CASE_SUR).Dan + PI_FirstRow, .Fld(fldId.CASE_SUR).Retu, wIRISUCase)
							End If

							SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.HIN_SYU_CD).Dan + PI_FirstRow, .Fld(fldId.HIN_SYU_CD).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.HIN_SYU_RM).Dan + PI_FirstRow, .Fld(fldId.HIN_SYU_RM).Retu, "")
							SpdComm.SetCellValue_Integer(spd1_Main, .Fld(fldId.HIN_SYU_BNR).Dan + PI_FirstRow, .Fld(fldId.HIN_SYU_BNR).Retu, 0)
							' The locals are zeroed along with the cells because the calculations
							' below use these locals rather than re-reading the cells. Quantity 0
							' then gives cost, weight and amount 0.
							wSURyou = 0
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.SUR).Dan + PI_FirstRow, .Fld(fldId.SUR).Retu, wSURyou)

							SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.TANI_NM).Dan + PI_FirstRow, .Fld(fldId.TANI_NM).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.KAZEI_CD).Dan + PI_FirstRow, .Fld(fldId.KAZEI_CD).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.KAZEI_RM).Dan + PI_FirstRow, .Fld(fldId.KAZEI_RM).Retu, "")

							wGenka = 0
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GENTANKA).Dan + PI_FirstRow, .Fld(fldId.GENTANKA).Retu, wGenka)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GENKA).Dan + PI_FirstRow, .Fld(fldId.GENKA).Retu, 0)

							wTanka1 = 0
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.TANKA).Dan + PI_FirstRow, .Fld(fldId.TANKA).Retu, wTanka1)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.KIN).Dan + PI_FirstRow, .Fld(fldId.KIN).Retu, 0)

							wTankaGai = 0
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GAI_TANKA).Dan + PI_FirstRow, .Fld(fldId.GAI_TANKA).Retu, wTankaGai)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GAI_KIN).Dan + PI_FirstRow, .Fld(fldId.GAI_KIN).Retu, 0)

							SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.SIRSK_CD).Dan + PI_FirstRow, .Fld(fldId.SIRSK_CD).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.SIRSK_RM).Dan + PI_FirstRow, .Fld(fldId.SIRSK_RM).Retu, "")

							SpdComm.SetCellValue_Integer(spd1_Main, .Fld(fldId.ZEIRIT).Dan + PI_FirstRow, .Fld(fldId.ZEIRIT).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.ZEIOFF).Dan + PI_FirstRow, .Fld(fldId.ZEIOFF).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.ZEI).Dan + PI_FirstRow, .Fld(fldId.ZEI).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GEN_ZEIOFF).Dan + PI_FirstRow, .Fld(fldId.GEN_ZEIOFF).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GEN_ZEI).Dan + PI_FirstRow, .Fld(fldId.GEN_ZEI).Retu, 0)

							SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.Hin_TUKA_CD).Dan + PI_FirstRow, .Fld(fldId.Hin_TUKA_CD).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, .Fld(fldId.Hin_JIGYOU_CD).Dan + PI_FirstRow, .Fld(fldId.Hin_JIGYOU_CD).Retu, "")

							wTaniJur = 0
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.Hin_TANI_JUR).Dan + PI_FirstRow, .Fld(fldId.Hin_TANI_JUR).Retu, wTaniJur)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.Hin_HIRI_SUR).Dan + PI_FirstRow, .Fld(fldId.Hin_HIRI_SUR).Retu, 0)

							wZaikoYouhi = FKDef.genmZaikoYouhi.NotNeed
							SpdComm.SetCellValue_Integer(spd1_Main, .Fld(fldId.Hin_ZAIKO_YOUHI).Dan + PI_FirstRow, .Fld(fldId.Hin_ZAIKO_YOUHI).Retu, CInt(wZaikoYouhi))
							SpdComm.SetCellValue_Integer(spd1_Main, .Fld(fldId.Hin_GENKA_HOU).Dan + PI_FirstRow, .Fld(fldId.Hin_GENKA_HOU).Retu, 0)

							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.Hin_HGEN_TNK_NUKI).Dan + PI_FirstRow, .Fld(fldId.Hin_HGEN_TNK_NUKI).Retu, 0)
							SpdComm.SetCellValue_Integer(spd1_Main, .Fld(fldId.Hin_YOTEI_SUR_YOUHI).Dan + PI_FirstRow, .Fld(fldId.Hin_YOTEI_SUR_YOUHI).Retu, 0)

							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.Hin_YOTEI_SUR).Dan + PI_FirstRow, .Fld(fldId.Hin_YOTEI_SUR).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.JUR).Dan + PI_FirstRow, .Fld(fldId.JUR).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GenTnk_Standard).Dan + PI_FirstRow, .Fld(fldId.GenTnk_Standard).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GenTnk_LastSir).Dan + PI_FirstRow, .Fld(fldId.GenTnk_LastSir).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GenTnk_SoukoAvg).Dan + PI_FirstRow, .Fld(fldId.GenTnk_SoukoAvg).Retu, 0)

					End Select

				End If

				'原価計算
				Dim wGenkaKin As Decimal

				' The cost amount comes from the signed quantity and cost unit price, with the
				' customer's KNG_HSU_FL. The GENKA cell is written first, then SpdInput_On_Genka
				' is called for the same row.
				AutoCalc_Genka(wSURyou, wGenka, m_Toksk.KNG_HSU_FL, wGenkaKin)
				SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GENKA).Dan + PI_FirstRow, .Fld(fldId.GENKA).Retu, wGenkaKin)
				SpdInput_On_Genka(PI_FirstRow, False)

				'重量計算
				Dim wJur As Decimal

				' Weight is the item's unit weight (wTaniJur) combined with the signed quantity,
				' so a negative quantity gives a negative weight if AutoCalc_Jur multiplies them.
				AutoCalc_Jur(wTaniJur, wSURyou, wJur)
				SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.JUR).Dan + PI_FirstRow, .Fld(fldId.JUR).Retu, wJur)

				'金額計算
				If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then		'円の場合
					Dim wKin As Decimal

					' Only one of KIN and GAI_KIN is recalculated, depending on the currency
					' selected in CurrencyCombo. The yen path uses wTanka1.
					AutoCalc_Kin(wSURyou, wTanka1, m_Toksk.KNG_HSU_FL, wKin)
					SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.KIN).Dan + PI_FirstRow, .Fld(fldId.KIN).Retu, wKin)
					SpdInput_On_Kin(PI_FirstRow, False)
				Else			'外貨の場合
					Dim wGaikin As Decimal

					' The foreign path uses wTankaGai and the KIN_KETA of the currency at the
					' selected combo index.
					AutoCalc_GaiKin(wSURyou, wTankaGai, m_Toksk.KNG_HSU_FL, _currencyList(CurrencyCombo.SelectedIndex).KIN_KETA, wGaikin)
					SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(fldId.GAI_KIN).Dan + PI_FirstRow, .Fld(fldId.GAI_KIN).Retu, wGaikin)
					SpdInput_On_GaiKin(PI_FirstRow, False)
				End If

				'電区591の行は青で表示する
				With m_SpdInfo
					If wDenku = "591" Then
						spd1_Main.Cells(PI_FirstRow, 0, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).ForeColor = Color.Blue
					Else
						' The colour is reset explicitly, so a line that moves away from 591 loses
						' its blue text. The range covers all .DanSuu rows and displayed columns.
						spd1_Main.Cells(PI_FirstRow, 0, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).ForeColor = Color.Black
					End If
				End With

				' Runs after all of the line's values and its colour have been written.
				SpdSetCellState_OneLine(PI_FirstRow)

				'最後の行で電区が入力された場合は行を追加する
				If m_GamenKyoka.RowAdd Then
					' The edited line is the last one when its first row equals RowCount minus
					' DanSuu. For example, with 10 rows and 2 rows per line, that is row 8.
					If PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu Then
						Select Case wDenku
							' Only these two codes trigger the append. Any other code on the last
							' line leaves the row count unchanged.
							Case "590", "591"
								If m_GamenKyoka.RowDel Then							'行を削除できるか
									With m_SpdInfo
										' Before a new last line is appended, the delete checkbox
										' of the current last line is unlocked and made editable,
										' if deletion is permitted.
										spd1_Main.Cells(PI_FirstRow + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu).Locked = False
										SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu, True)
									End With
								End If
								' The new line starts at the current RowCount, which appends it
								' after every existing row. Renumbering follows so that line
								' numbers stay consecutive.
								SpdAddNewRow(spd1_Main.RowCount, CurrencyCombo.SelectedIndex)
								SpdReNumber()
						End Select
					End If
				End If

				'合計は計算しない場合もあるので
				If PI_RefreshTotal Then
					' Callers that change many lines can pass False and refresh the total once
					' themselves.
					RefreshTotal(PI_FirstRow)
				End If

			End With

		Catch ex As Exception
			' Frame 0 of a new stack trace is this method, so the message names this class and
			' method after the exception text.
			Dim wTrace As StackFrame = New StackTrace().GetFrame(0)
			wMsg = ex.Message & vbCrLf & vbCrLf & wTrace.GetMethod().ReflectedType.ToString() & vbCrLf & wTrace.GetMethod().Name
		Finally
			If wMsg <> "" Then
				MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try

	End Sub

#End Region

End Class
