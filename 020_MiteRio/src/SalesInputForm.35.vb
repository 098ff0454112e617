Option Explicit On
Option Strict On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win
Imports LornefenCommon.Common
Imports LornefenCommon.SpdComm
Imports System.Math

Partial Public Class SalesInputForm
	Inherits CommonEntryForm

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
		Dim wZaikoYouhi As CommonDefinitions2.genmZaikoYouhi

		Try

			With m_SpdInfo

				wLineKbn = SpdComm.GetCellValue_Integer(spd1_Main, .Fld(30).Dan + PI_FirstRow, .Fld(30).Retu)
				wDenku = SpdComm.GetCellValue_String(spd1_Main, .Fld(31).Dan + PI_FirstRow, .Fld(31).Retu)
				' Every sign step below indexes m_DenkuUri with this index. Any exception it
				' causes is caught below and only shown in a message box.
				wDenkuIdx = SlipPriceLookup.FK07_GetDenkuIdx(m_DenkuUri, wDenku)
				wItemCD = SpdComm.GetCellValue_String(spd1_Main, .Fld(5).Dan + PI_FirstRow, .Fld(5).Retu)
				' When the case setting is off, wIRISUCase stays 0 and field 11 is never read
				' or written.
				If ConfigSettings.gunyUSE_IRISU_CASE = CommonDefinitions2.genmKyokaKbn.Ari Then
					wIRISUCase = SpdComm.GetCellValue_Decimal(spd1_Main, .Fld(11).Dan + PI_FirstRow, .Fld(11).Retu)
				End If
				wSURyou = SpdComm.GetCellValue_Decimal(spd1_Main, .Fld(12).Dan + PI_FirstRow, .Fld(12).Retu)
				wGenka = SpdComm.GetCellValue_Decimal(spd1_Main, .Fld(15).Dan + PI_FirstRow, .Fld(15).Retu)
				wTanka1 = SpdComm.GetCellValue_Decimal(spd1_Main, .Fld(17).Dan + PI_FirstRow, .Fld(17).Retu)
				wTankaGai = SpdComm.GetCellValue_Decimal(spd1_Main, .Fld(19).Dan + PI_FirstRow, .Fld(19).Retu)
				wTaniJur = SpdComm.GetCellValue_Decimal(spd1_Main, .Fld(54).Dan + PI_FirstRow, .Fld(54).Retu)
				wZaikoYouhi = CType(SpdComm.GetCellValue_Integer(spd1_Main, .Fld(56).Dan + PI_FirstRow, _
					.Fld(56).Retu), CommonDefinitions2.genmZaikoYouhi)

				If ConfigSettings.gunyUSE_IRISU_CASE = CommonDefinitions2.genmKyokaKbn.Ari Then
					' Clearing the sign with Abs before applying the type's sign makes the
					' step idempotent. For example, -5 becomes 5 when SUR_FUGO is 1, becomes
					' -5 when it is -1, and repeating the call keeps the same result.
					wIRISUCase = Abs(wIRISUCase) * CDec(m_DenkuUri(wDenkuIdx).SUR_FUGO)
					SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(11).Dan + PI_FirstRow, .Fld(11).Retu, wIRISUCase)
				End If

				wSURyou = Abs(wSURyou) * CDec(m_DenkuUri(wDenkuIdx).SUR_FUGO)
				SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(12).Dan + PI_FirstRow, .Fld(12).Retu, wSURyou)

				wGenka = Abs(wGenka) * CDec(m_DenkuUri(wDenkuIdx).TANKA_FUGO)
				SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(15).Dan + PI_FirstRow, .Fld(15).Retu, wGenka)

				wTanka1 = Abs(wTanka1) * CDec(m_DenkuUri(wDenkuIdx).TANKA_FUGO)
				SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(17).Dan + PI_FirstRow, .Fld(17).Retu, wTanka1)

				wTankaGai = Abs(wTankaGai) * CDec(m_DenkuUri(wDenkuIdx).TANKA_FUGO)
				SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(19).Dan + PI_FirstRow, .Fld(19).Retu, wTankaGai)

				' Fields are cleared only for lines whose line kind is 0. Sign adjustment and
				' recalculation still run for every line.
				If wLineKbn = 0 Then

					Select Case wDenku

						Case "510", "520", "530", "511", "521", "531"
							' With no item code, the fields in 6 and 7 are cleared. Any other
							' values on the line are kept.
							If wItemCD = "" Then
								SpdComm.SetCellValue_String(spd1_Main, .Fld(6).Dan + PI_FirstRow, .Fld(6).Retu, "")
								SpdComm.SetCellValue_String(spd1_Main, .Fld(7).Dan + PI_FirstRow, .Fld(7).Retu, "")
							End If

						Case "512", "522", "532"
							If wItemCD = "" Then
								SpdComm.SetCellValue_String(spd1_Main, .Fld(6).Dan + PI_FirstRow, .Fld(6).Retu, "")
								SpdComm.SetCellValue_String(spd1_Main, .Fld(7).Dan + PI_FirstRow, .Fld(7).Retu, "")
							Else
								' The cost price is zeroed here, before the cost calculation
								' below. Cost amount and the related fields therefore end up 0
								' for this type even though the item code is kept.
								wGenka = 0
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(15).Dan + PI_FirstRow, .Fld(15).Retu, wGenka)
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(16).Dan + PI_FirstRow, .Fld(16).Retu, 0)
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(37).Dan + PI_FirstRow, .Fld(37).Retu, 0)
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(38).Dan + PI_FirstRow, .Fld(38).Retu, 0)
								SpdComm.SetCellValue_String(spd1_Main, .Fld(22).Dan + PI_FirstRow, .Fld(22).Retu, "")
								SpdComm.SetCellValue_String(spd1_Main, .Fld(23).Dan + PI_FirstRow, .Fld(23).Retu, "")
							End If

						Case "513", "523", "533"
							If wItemCD = "" Then
								SpdComm.SetCellValue_String(spd1_Main, .Fld(6).Dan + PI_FirstRow, .Fld(6).Retu, "")
								SpdComm.SetCellValue_String(spd1_Main, .Fld(7).Dan + PI_FirstRow, .Fld(7).Retu, "")
							Else
								If ConfigSettings.gunyUSE_SOUKO = CommonDefinitions2.genmKyokaKbn.Ari Then		'倉庫を使用しない場合は無視する
									SpdComm.SetCellValue_String(spd1_Main, .Fld(8).Dan + PI_FirstRow, .Fld(8).Retu, "")
									SpdComm.SetCellValue_String(spd1_Main, .Fld(9).Dan + PI_FirstRow, .Fld(9).Retu, "")
									SpdComm.SetCellValue_String(spd1_Main, .Fld(32).Dan + PI_FirstRow, .Fld(32).Retu, "")
								End If
								wGenka = 0
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(15).Dan + PI_FirstRow, .Fld(15).Retu, wGenka)
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(16).Dan + PI_FirstRow, .Fld(16).Retu, 0)
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(37).Dan + PI_FirstRow, .Fld(37).Retu, 0)
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(38).Dan + PI_FirstRow, .Fld(38).Retu, 0)
							End If

						' Types not listed above reset the whole line, item code included. The
						' locals are zeroed together with the cells because the cost, weight
						' and amount calculations below read the locals, not the cells. This
						' yields zero amounts for these lines.
						Case Else
							SpdComm.SetCellValue_String(spd1_Main, .Fld(5).Dan + PI_FirstRow, .Fld(5).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, .Fld(6).Dan + PI_FirstRow, .Fld(6).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, .Fld(7).Dan + PI_FirstRow, .Fld(7).Retu, "")

							If ConfigSettings.gunyUSE_SOUKO = CommonDefinitions2.genmKyokaKbn.Ari Then
								SpdComm.SetCellValue_String(spd1_Main, .Fld(8).Dan + PI_FirstRow, .Fld(8).Retu, "")
								SpdComm.SetCellValue_String(spd1_Main, .Fld(9).Dan + PI_FirstRow, .Fld(9).Retu, "")
								SpdComm.SetCellValue_String(spd1_Main, .Fld(32).Dan + PI_FirstRow, .Fld(32).Retu, "")
							End If

							If ConfigSettings.gunyUSE_IRISU_CASE = CommonDefinitions2.genmKyokaKbn.Ari Then
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(10).Dan + PI_FirstRow, .Fld(10).Retu, 0)
								wIRISUCase = 0
								SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(11).Dan + PI_FirstRow, .Fld(11).Retu, wIRISUCase)
							End If

							SpdComm.SetCellValue_String(spd1_Main, .Fld(39).Dan + PI_FirstRow, .Fld(39).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, .Fld(13).Dan + PI_FirstRow, .Fld(13).Retu, "")
							SpdComm.SetCellValue_Integer(spd1_Main, .Fld(40).Dan + PI_FirstRow, .Fld(40).Retu, 0)
							wSURyou = 0
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(12).Dan + PI_FirstRow, .Fld(12).Retu, wSURyou)

							SpdComm.SetCellValue_String(spd1_Main, .Fld(14).Dan + PI_FirstRow, .Fld(14).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, .Fld(33).Dan + PI_FirstRow, .Fld(33).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, .Fld(26).Dan + PI_FirstRow, .Fld(26).Retu, "")

							wGenka = 0
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(15).Dan + PI_FirstRow, .Fld(15).Retu, wGenka)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(16).Dan + PI_FirstRow, .Fld(16).Retu, 0)

							wTanka1 = 0
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(17).Dan + PI_FirstRow, .Fld(17).Retu, wTanka1)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(18).Dan + PI_FirstRow, .Fld(18).Retu, 0)

							wTankaGai = 0
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(19).Dan + PI_FirstRow, .Fld(19).Retu, wTankaGai)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(20).Dan + PI_FirstRow, .Fld(20).Retu, 0)

							SpdComm.SetCellValue_String(spd1_Main, .Fld(22).Dan + PI_FirstRow, .Fld(22).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, .Fld(23).Dan + PI_FirstRow, .Fld(23).Retu, "")

							SpdComm.SetCellValue_Integer(spd1_Main, .Fld(34).Dan + PI_FirstRow, .Fld(34).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(35).Dan + PI_FirstRow, .Fld(35).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(36).Dan + PI_FirstRow, .Fld(36).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(37).Dan + PI_FirstRow, .Fld(37).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(38).Dan + PI_FirstRow, .Fld(38).Retu, 0)

							SpdComm.SetCellValue_String(spd1_Main, .Fld(52).Dan + PI_FirstRow, .Fld(52).Retu, "")
							SpdComm.SetCellValue_String(spd1_Main, .Fld(53).Dan + PI_FirstRow, .Fld(53).Retu, "")

							wTaniJur = 0
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(54).Dan + PI_FirstRow, .Fld(54).Retu, wTaniJur)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(55).Dan + PI_FirstRow, .Fld(55).Retu, 0)

							' Cleared lines are marked as not needing stock.
							wZaikoYouhi = CommonDefinitions2.genmZaikoYouhi.NotNeed
							SpdComm.SetCellValue_Integer(spd1_Main, .Fld(56).Dan + PI_FirstRow, .Fld(56).Retu, CInt(wZaikoYouhi))
							SpdComm.SetCellValue_Integer(spd1_Main, .Fld(57).Dan + PI_FirstRow, .Fld(57).Retu, 0)

							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(58).Dan + PI_FirstRow, .Fld(58).Retu, 0)
							SpdComm.SetCellValue_Integer(spd1_Main, .Fld(59).Dan + PI_FirstRow, .Fld(59).Retu, 0)

							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(60).Dan + PI_FirstRow, .Fld(60).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(61).Dan + PI_FirstRow, .Fld(61).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(62).Dan + PI_FirstRow, .Fld(62).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(63).Dan + PI_FirstRow, .Fld(63).Retu, 0)
							SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(64).Dan + PI_FirstRow, .Fld(64).Retu, 0)

					End Select

				End If

				'原価計算
				Dim wGenkaKin As Decimal

				' The cost amount is computed from the sign-adjusted and possibly zeroed
				' locals. With quantity -3 and cost 100, the amount is -300 before rounding.
				AutoCalc_Genka(wSURyou, wGenka, m_Toksk.KNG_HSU_FL, wGenkaKin)
				SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(16).Dan + PI_FirstRow, .Fld(16).Retu, wGenkaKin)
				SpdInput_On_Genka(PI_FirstRow, False)

				'重量計算
				Dim wJur As Decimal

				AutoCalc_Jur(wTaniJur, wSURyou, wJur)
				SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(61).Dan + PI_FirstRow, .Fld(61).Retu, wJur)

				'金額計算
				If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then		'円の場合
					Dim wKin As Decimal

					AutoCalc_Kin(wSURyou, wTanka1, m_Toksk.KNG_HSU_FL, wKin)
					SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(18).Dan + PI_FirstRow, .Fld(18).Retu, wKin)
					SpdInput_On_Kin(PI_FirstRow, False)
				Else			'外貨の場合
					Dim wGaikin As Decimal

					' The foreign amount uses the digit setting of the selected currency as
					' well as the customer's rounding flag.
					AutoCalc_GaiKin(wSURyou, wTankaGai, m_Toksk.KNG_HSU_FL, _currencyList(CurrencyCombo.SelectedIndex).KIN_KETA, wGaikin)
					SpdComm.SetCellValue_Decimal(spd1_Main, .Fld(20).Dan + PI_FirstRow, .Fld(20).Retu, wGaikin)
					SpdInput_On_GaiKin(PI_FirstRow, False)
				End If

				'電区591の行は青で表示する
				With m_SpdInfo
					' Only type 591 is blue. Every other type is set back to black, so a line
					' changed away from 591 loses its colour. The range covers all DanSuu rows
					' of the line and all displayed columns.
					If wDenku = "591" Then
						spd1_Main.Cells(PI_FirstRow, 0, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).ForeColor = Color.Blue
					Else
						spd1_Main.Cells(PI_FirstRow, 0, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).ForeColor = Color.Black
					End If
				End With

				' Cell states are set after values and colour so they match the new type.
				SpdSetCellState_OneLine(PI_FirstRow)

				'最後の行で電区が入力された場合は行を追加する
				If m_GamenKyoka.RowAdd Then
					' This is true only when the line starts at the last block of DanSuu rows.
					' For example, with RowCount 12 and DanSuu 3 the last line starts at row
					' 9.
					If PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu Then
						Select Case wDenku
							' Only types 590 and 591 entered on the last line append a new
							' line.
							Case "590", "591"
								If m_GamenKyoka.RowDel Then							'行を削除できるか
									With m_SpdInfo
										' The delete column of the current line is opened for
										' editing before the new line is added, and only when
										' deletion is allowed.
										spd1_Main.Cells(PI_FirstRow + .Fld(0).Dan, .Fld(0).Retu).Locked = False
										SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(0).Dan, .Fld(0).Retu, True)
									End With
								End If
								SpdAddNewRow(spd1_Main.RowCount, CurrencyCombo.SelectedIndex)
								' Line numbers are reassigned after appending so the new line
								' is numbered in sequence.
								SpdReNumber()
						End Select
					End If
				End If

				'合計は計算しない場合もあるので
				If PI_RefreshTotal Then
					' Callers that adjust many lines can pass False and refresh totals once
					' afterwards.
					RefreshTotal(PI_FirstRow)
				End If

			End With

		Catch ex As Exception
			' Frame 0 is this method, so the message names this class and method. The error is
			' not rethrown, and the caller continues after the message box.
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
