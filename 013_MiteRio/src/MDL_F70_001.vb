Imports System.Text

''' <summary>
''' Module-level state and routines for bulk code renaming. ReadFile appends old/new pairs to
''' m_ChgList, and ChangeErrCheck tests them against per-type limits. One Change* function per code
''' type then walks the pairs in order, calling LockRec and then ChangeRec for each table and column
''' it lists, and writes one history entry per pair. No Change* function calls ReadFile or
''' ChangeErrCheck, so those checks only hold when the caller runs them first.
''' </summary>
Module MDL_F70_001

	''' <summary>
	''' One old/new code pair, both trimmed by ReadFile. As a structure, each copy is independent of
	''' the others.
	''' </summary>
	Public Structure ChgInfo
		''' <summary>
		''' The code as it is stored now. Every lookup, lock and UPDATE filter matches it exactly,
		''' with any single quotes doubled in the SQL.
		''' </summary>
		Public OldCd As String
		''' <summary>
		''' The replacement written into each listed column. ChangeErrCheck tests its characters and
		''' length; the old code is only compared against reserved values there.
		''' </summary>
		Public NewCd As String
		''' <summary>
		''' Copies both values as given, with no checks; ReadFile passes them already trimmed and
		''' non-empty.
		''' </summary>
		Public Sub Initialize(PI_OldCd As String, PI_NewCd As String)
			OldCd = PI_OldCd
			NewCd = PI_NewCd
		End Sub
	End Structure

	''' <summary>
	''' Selects the per-type limits in ChangeErrCheck. The numbered class members of each group
	''' share one rule.
	''' </summary>
	Public Enum enmTaisyo
		''' <summary>
		''' Members take implicit values from 0 in declaration order, so TokskCd is 0 and TikuCd is
		''' 26. ChangeErrCheck has a Case for each of the 27 members.
		''' </summary>
		TokskCd
		SirskCd
		HinCd
		NounyuCd
		ChokusoCd
		SoukoCd
		JigyouCd
		BukaCd
		TanCd
		KozaCd
		TokskBnrCd1
		TokskBnrCd2
		TokskBnrCd3
		TokskBnrCd4
		TokskBnrCd5
		SirskBnrCd1
		SirskBnrCd2
		SirskBnrCd3
		SirskBnrCd4
		SirskBnrCd5
		HinBnrCd1
		HinBnrCd2
		HinBnrCd3
		HinBnrCd4
		HinBnrCd5
		HinBnrCd6
		TikuCd
	End Enum

	''' <summary>
	''' Set by the caller and written after m_chgTime into the date-and-person field of every
	''' history entry.
	''' </summary>
	Public m_inpmanNm As String

	''' <summary>
	''' コード変更処理（得意先コード）
	''' </summary>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Function ChangeTokskCd(ByRef PO_ErrMsg As String) As Integer
		' Holds the result of the last LockRec, ChangeRec or history call. LockRec and ChangeRec
		' return only 0 or -255, so passing a negative value straight back still yields the
		' documented -255.
		Dim retCCL As Integer

		Try
			PO_ErrMsg = ""

			' Status from each FK02 lookup and from CheckCd_Lower, reused for the old-code and
			' new-code checks of every pair.
			Dim wkChk As Integer
			' wkTable, wkTableJpn and wkCol are set by each matched Case of the inner Select. They
			' name the table, its display name for messages, and the column that holds the code.
			Dim wkTable As String
			Dim wkTableJpn As String
			Dim wkCol As String
			' Company-column name handed to LockRec and ChangeRec. Of the Change* functions, only
			' this one passes a company column.
			Dim wkColKaisya As String
			' Set right after the old-code lookup succeeds, ahead of the new-code lookup, and kept
			' for this pair's history entry.
			Dim wkNm As String
			' An empty m_ChgList skips the loop and returns 0 with nothing locked, changed or
			' logged. Each pair is fully checked, changed in every table and logged before the
			' next pair starts.
			For i As Integer = 0 To m_ChgList.Count - 1
				'旧コードチェック
				wkChk = FK02_Search_Toksk(m_ChgList(i).OldCd, False, FK02.FK02Siyokbn.SiyoAll, "", 0, 0)
				' Pairs run in file order, and each check sees the database as the earlier pairs
				' left it. A second pair with the same old code fails here because the first pair
				' already renamed it. A chain must also be ordered: "B→C" before "A→B" succeeds,
				' but "A→B" first fails at the new-code check while B still exists.
				If wkChk = 0 Then
					' The name comes from the old record's lookup and is written into the history
					' entry for this pair.
					wkNm = gusrFK02_Toksk.TOKSK_NM1.Trim & " " & gusrFK02_Toksk.TOKSK_NM2.Trim
				ElseIf wkChk = Com01Def.Com01Err.Inv Then 'データ無し
					' The run stops at the first unregistered old code. Pairs before it have
					' already been changed and logged, and nothing here undoes them.
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] は登録されていません"
					Return -255
				Else
					' Every other status, positive or negative, counts as a failed old-code check.
					' This is stricter than the new-code test below, where positive results pass.
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] のチェックに失敗しました"
					Return -255
				End If

				'新コードチェック
				wkChk = FK02_Search_Toksk(m_ChgList(i).NewCd, False, FK02.FK02Siyokbn.SiyoAll, "", 0, 0)
				' Only 0 (found) and negative results are refused. 15 and any other positive
				' result count as the new code being free.
				If wkChk = 0 Then
					' The new code already exists in the master, so the pair is refused before any
					' table is touched.
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] は既に登録されているため指定できません"
					Return -255
				ElseIf wkChk < 0 Then
					' A negative status means the lookup itself failed, not that the code is free.
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] のチェックに失敗しました"
					Return -255
				End If

				' This check is skipped when the two codes differ only in letter case (e.g. "abc1"
				' to "ABC1"), because the only case-variant match would be the record being
				' renamed. Any other case-variant already registered makes CheckCd_Lower return
				' -100.
				If m_ChgList(i).NewCd.ToLower <> m_ChgList(i).OldCd.ToLower Then
					Dim wkM32 As New CLS_M32_Toksk(gcnnMain)
					' For a negative result other than -100, PO_ErrMsg is returned as
					' CheckCd_Lower left it.
					wkChk = wkM32.CheckCd_Lower(m_ChgList(i).NewCd, PO_ErrMsg)
					If wkChk < 0 Then
						If wkChk = -100 Then
							' For -100, a message naming the new code replaces whatever
							' CheckCd_Lower set.
							PO_ErrMsg = "[" & m_ChgList(i).NewCd & "]は大文字・小文字違いの同じコードで登録済みのため、このコードは登録できません"
						End If
						' Any negative result stops the run. Zero and positive results let the
						' pair go on to the table updates.
						Return -255
					End If
				End If

				'ロック掛けながら変更
				For j As Integer = 0 To 39
					' This is reset on every pass, so only case 36 filters on the UserKaisyaCd
					' company column and every other table filters on KAISYA_CD.
					wkColKaisya = "KAISYA_CD"
					' Only a matched Case sets the table and column. j values with no Case go to
					' Case Else and skip locking and updating, so here j = 38 and 39 do nothing.
					Select Case j
						Case 0
							' The master row is locked and renamed first, then every table that
							' refers to the code, in Case order. Each table is locked and then
							' updated before the next one is read.
							wkTable = "M32_TOKSK"
							wkTableJpn = "得意先マスタ"
							wkCol = "TOKSK_CD"
						Case 1
							wkTable = "D01_MIT_HD"
							wkTableJpn = "見積ヘッダ"
							wkCol = "TOKSK_CD"
						Case 2
							wkTable = "D06_JYU_HD"
							wkTableJpn = "受注ヘッダ"
							wkCol = "TOKSK_CD"
						Case 3
							wkTable = "D11_URI_HD"
							wkTableJpn = "売上ヘッダ"
							wkCol = "TOKSK_CD"
						Case 4
							wkTable = "D71_NYUKN_HD"
							wkTableJpn = "入金ヘッダ"
							wkCol = "TOKSK_CD"
						Case 5
							wkTable = "D82_SHA_BD"
							wkTableJpn = "支払ボディ"
							wkCol = "TOKSK_CD"
						Case 6
							wkTable = "DR01_MIT_HD_LOG"
							wkTableJpn = "見積履歴ヘッダ"
							wkCol = "TOKSK_CD"
						Case 7
							wkTable = "DR06_JYU_HD_LOG"
							wkTableJpn = "受注履歴ヘッダ"
							wkCol = "TOKSK_CD"
						Case 8
							wkTable = "DR11_URI_HD_LOG"
							wkTableJpn = "売上履歴ヘッダ"
							wkCol = "TOKSK_CD"
						Case 9
							wkTable = "DR71_NYUKN_HD_LOG"
							wkTableJpn = "入金履歴ヘッダ"
							wkCol = "TOKSK_CD"
						Case 10
							wkTable = "DR82_SHA_BD_LOG"
							wkTableJpn = "支払履歴ボディ"
							wkCol = "TOKSK_CD"
						Case 11
							wkTable = "M09_TOKSK_HIN_INSATU"
							wkTableJpn = "得意先別印刷用商品コードマスタ"
							wkCol = "TOKSK_CD"
						Case 12
							wkTable = "M33_NOUNYUSAKI"
							wkTableJpn = "納入先マスタ"
							wkCol = "TOKSK_CD"
						Case 13
							wkTable = "M42_SIRSK"
							wkTableJpn = "仕入先マスタ"
							' Supplier rows can hold a customer code in SOUSAI_TOKSK_CD, so the
							' supplier master here and its log in case 19 are rewritten too.
							wkCol = "SOUSAI_TOKSK_CD"
						Case 14
							wkTable = "M52_HIN"
							wkTableJpn = "商品マスタ"
							wkCol = "TOKSK_CD"
						Case 15
							wkTable = "M54_TOKSK_HIN_TNK"
							wkTableJpn = "得意先別商品単価マスタ"
							wkCol = "TOKSK_CD"
						Case 16
							wkTable = "M56_T_N_HIN_SUR_TNK"
							wkTableJpn = "得意先納入先商品数量別単価マスタ"
							wkCol = "TOKSK_CD"
						Case 17
							wkTable = "M91_TOKSK_YOSAN"
							wkTableJpn = "得意先予算マスタ"
							wkCol = "TOKSK_CD"
						Case 18
							wkTable = "MR32_TOKSK_LOG"
							wkTableJpn = "得意先履歴"
							wkCol = "TOKSK_CD"
						Case 19
							wkTable = "MR42_SIRSK_LOG"
							wkTableJpn = "仕入先履歴"
							wkCol = "SOUSAI_TOKSK_CD"
						Case 20
							wkTable = "MR52_HIN_LOG"
							wkTableJpn = "商品履歴"
							wkCol = "TOKSK_CD"
						Case 21
							wkTable = "R11_URINYUKN"
							wkTableJpn = "得意先売上入金累計"
							wkCol = "TOKSK_CD"
						Case 22
							wkTable = "R12_SEIQ"
							wkTableJpn = "得意先請求累計"
							wkCol = "TOKSK_CD"
						Case 23
							wkTable = "R14_URINYUKNMAE"
							wkTableJpn = "得意先売上入金前受累計"
							wkCol = "TOKSK_CD"
						Case 24
							wkTable = "D11_URI_HD"
							wkTableJpn = "売上ヘッダ"
							' Cases 24 to 35 go back over tables already handled, this time for
							' the SEQSK_CD column. D11_URI_HD, M32_TOKSK and others are therefore
							' updated once per column.
							wkCol = "SEQSK_CD"
						Case 25
							wkTable = "D71_NYUKN_HD"
							wkTableJpn = "入金ヘッダ"
							wkCol = "SEQSK_CD"
						Case 26
							wkTable = "DR11_URI_HD_LOG"
							wkTableJpn = "売上履歴ヘッダ"
							wkCol = "SEQSK_CD"
						Case 27
							wkTable = "DR71_NYUKN_HD_LOG"
							wkTableJpn = "入金履歴ヘッダ"
							wkCol = "SEQSK_CD"
						Case 28
							wkTable = "LU10_SEIQ"
							wkTableJpn = "請求締切データ"
							wkCol = "SEQSK_CD"
						Case 29
							wkTable = "M32_TOKSK"
							wkTableJpn = "得意先マスタ"
							wkCol = "SEQSK_CD"
						Case 30
							wkTable = "M63_SEQSK_ZAN"
							wkTableJpn = "請求先残高マスタ"
							wkCol = "SEQSK_CD"
						Case 31
							wkTable = "MR32_TOKSK_LOG"
							wkTableJpn = "得意先履歴"
							wkCol = "SEQSK_CD"
						Case 32
							wkTable = "R11_URINYUKN"
							wkTableJpn = "得意先売上入金累計"
							wkCol = "SEQSK_CD"
						Case 33
							wkTable = "R12_SEIQ"
							wkTableJpn = "得意先請求累計"
							wkCol = "SEQSK_CD"
						Case 34
							wkTable = "R13_KAISYU_YOTEI"
							wkTableJpn = "回収予定データ"
							wkCol = "SEQSK_CD"
						Case 35
							wkTable = "R14_URINYUKNMAE"
							wkTableJpn = "得意先売上入金前受累計"
							wkCol = "SEQSK_CD"
						Case 36
							' ApplicationUsers uses its own column names, which is why wkColKaisya
							' is switched to UserKaisyaCd only in this case.
							wkTable = "ApplicationUsers"
							wkTableJpn = "ユーザマスタ(BtoB)"
							wkCol = "UserTokskCd"
							wkColKaisya = "UserKaisyaCd"
						Case 37
							wkTable = "App_CartList"
							wkTableJpn = "カートリスト(BtoB)"
							wkCol = "TOKSK_CD"
						Case Else
							' Unmatched j values land here without running the lock and update
							' below, so the values left over from the previous pass are not
							' applied a second time.
							Continue For 'For J
					End Select

					'ロック
					retCCL = LockRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).OldCd, PO_ErrMsg, "", wkColKaisya)
					If retCCL < 0 Then
						' The message set by LockRec is returned unchanged. Tables already changed
						' for this pair stay changed as far as this function goes.
						Return retCCL
					End If

					'変更
					retCCL = ChangeRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).NewCd, m_ChgList(i).OldCd, PO_ErrMsg, "", wkColKaisya)
					If retCCL < 0 Then
						Return retCCL
					End If
				Next

				'履歴追加
				retCCL = FK01_WriteUnyoInfo("F70", "", "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss:fff") & ")", "得意先コードを[" & m_ChgList(i).OldCd & "]から[" & m_ChgList(i).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime & " " & m_inpmanNm, wkNm, "")
				If retCCL < 0 Then
					' The history call's own message, if any, is appended after the fixed prefix.
					PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
					Return -255
				End If

				'プログレス用
				m_frmSyori.CountUp(0)
				' DoEvents lets the form handle pending clicks, so CancelClicked can turn true
				' here. The flag is checked only between pairs, never inside the table loop.
				Call Application.DoEvents()
				If m_frmSyori.CancelClicked Then
					' Cancelling stops before the next pair. Pairs already processed, this one
					' included, keep their changes and history entries as far as this code goes.
					PO_ErrMsg = "処理を中止しました。"
					Return -255
				End If

			Next

			' Reached only when every pair has passed all checks, updates and history writes.
			Return 0
		Catch ex As Exception
			' GetFrame(0) is this method's own frame, so the message names the method that caught
			' the exception, not the one that threw it.
			Dim st As New StackTrace()
			' Any exception returns -255 with the exception text. Updates already issued are not
			' undone here.
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Return -255
		End Try
	End Function

	''' <summary>
	''' コード変更処理（仕入先コード）
	''' </summary>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Function ChangeSirskCd(ByRef PO_ErrMsg As String) As Integer
		Dim retCCL As Integer

		Try
			PO_ErrMsg = ""

			Dim wkChk As Integer
			Dim wkTable As String
			Dim wkTableJpn As String
			Dim wkCol As String
			Dim wkNm As String
			' Pairs run in file order, and a pair renamed earlier in the loop is already visible
			' to the lookups of later pairs.
			For i As Integer = 0 To m_ChgList.Count - 1
				'旧コードチェック
				wkChk = FK02_Search_Sirsk(m_ChgList(i).OldCd, False, FK02.FK02Siyokbn.SiyoAll, "", 0, 0)
				If wkChk = 0 Then
					' Both name fields are trimmed and joined by one space, so "ABC" with an empty
					' second name gives "ABC " with a trailing space.
					wkNm = gusrFK02_Sirsk.SIRSK_NM1.Trim & " " & gusrFK02_Sirsk.SIRSK_NM2.Trim
				ElseIf wkChk = Com01Def.Com01Err.Inv Then 'データ無し
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] は登録されていません"
					Return -255
				Else
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] のチェックに失敗しました"
					Return -255
				End If

				'新コードチェック
				wkChk = FK02_Search_Sirsk(m_ChgList(i).NewCd, False, FK02.FK02Siyokbn.SiyoAll, "", 0, 0)
				If wkChk = 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] は既に登録されているため指定できません"
					Return -255
				ElseIf wkChk < 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] のチェックに失敗しました"
					Return -255
				End If

				' The case-only rename is exempt, as in ChangeTokskCd. Otherwise CLS_M42_Sirsk
				' checks for a case variant of the new code, and -100 gets the same dedicated
				' message.
				If m_ChgList(i).NewCd.ToLower <> m_ChgList(i).OldCd.ToLower Then
					Dim wkM42 As New CLS_M42_Sirsk(gcnnMain)
					wkChk = wkM42.CheckCd_Lower(m_ChgList(i).NewCd, PO_ErrMsg)
					If wkChk < 0 Then
						If wkChk = -100 Then
							PO_ErrMsg = "[" & m_ChgList(i).NewCd & "]は大文字・小文字違いの同じコードで登録済みのため、このコードは登録できません"
						End If
						Return -255
					End If
				End If

				'ロック掛けながら変更
				For j As Integer = 0 To 35
					' j = 34 and 35 have no Case and are skipped, so 34 table and column pairs are
					' processed.
					Select Case j
						Case 0
							wkTable = "M42_SIRSK"
							wkTableJpn = "仕入先マスタ"
							wkCol = "SIRSK_CD"
						Case 1
							wkTable = "D02_MIT_BD"
							wkTableJpn = "見積ボディ"
							wkCol = "SIRSK_CD"
						Case 2
							wkTable = "D21_HTU_HD"
							wkTableJpn = "発注ヘッダ"
							wkCol = "SIRSK_CD"
						Case 3
							wkTable = "D31_SIR_HD"
							wkTableJpn = "仕入ヘッダ"
							wkCol = "SIRSK_CD"
						Case 4
							' D72_NYUKN_BD is in LockRec's detail list, so LockRec locks the
							' matching D71_NYUKN_HD rows instead. ChangeRec still updates
							' D72_NYUKN_BD itself.
							wkTable = "D72_NYUKN_BD"
							wkTableJpn = "入金ボディ"
							wkCol = "SIRSK_CD"
						Case 5
							' D81_SHA_HD also takes LockRec's detail branch, which maps it to
							' itself and locks its rows through a self-join on DATA_NO.
							wkTable = "D81_SHA_HD"
							wkTableJpn = "支払ヘッダ"
							wkCol = "SIRSK_CD"
						Case 6
							wkTable = "DR02_MIT_BD_LOG"
							wkTableJpn = "見積履歴ヘッダ"
							wkCol = "SIRSK_CD"
						Case 7
							wkTable = "DR21_HTU_HD_LOG"
							wkTableJpn = "発注履歴ヘッダ"
							wkCol = "SIRSK_CD"
						Case 8
							wkTable = "DR31_SIR_HD_LOG"
							wkTableJpn = "仕入履歴ヘッダ"
							wkCol = "SIRSK_CD"
						Case 9
							wkTable = "DR72_NYUKN_BD_LOG"
							wkTableJpn = "入金履歴ボディ"
							wkCol = "SIRSK_CD"
						Case 10
							wkTable = "DR81_SHA_HD_LOG"
							wkTableJpn = "支払履歴ヘッダ"
							wkCol = "SIRSK_CD"
						Case 11
							wkTable = "M10_SIRSK_HIN_INSATU"
							wkTableJpn = "仕入先別印刷用商品ｺｰﾄﾞマスタ"
							wkCol = "SIRSK_CD"
						Case 12
							wkTable = "M32_TOKSK"
							wkTableJpn = "得意先マスタ"
							' Customer rows can hold a supplier code in SOUSAI_SIRSK_CD, so the
							' customer master and its log in case 16 are rewritten.
							wkCol = "SOUSAI_SIRSK_CD"
						Case 13
							wkTable = "M34_CHOKUSOSAKI"
							wkTableJpn = "直送先マスタ"
							wkCol = "SIRSK_CD"
						Case 14
							wkTable = "M52_HIN"
							wkTableJpn = "商品マスタ"
							wkCol = "SIRSK_CD"
						Case 15
							wkTable = "M55_SIRSK_HIN_TNK"
							wkTableJpn = "仕入先別商品単価マスタ"
							wkCol = "SIRSK_CD"
						Case 16
							wkTable = "MR32_TOKSK_LOG"
							wkTableJpn = "得意先履歴"
							wkCol = "SOUSAI_SIRSK_CD"
						Case 17
							wkTable = "MR42_SIRSK_LOG"
							wkTableJpn = "仕入先履歴"
							wkCol = "SIRSK_CD"
						Case 18
							wkTable = "MR52_HIN_LOG"
							wkTableJpn = "商品履歴"
							wkCol = "SIRSK_CD"
						Case 19
							wkTable = "R21_SIRSHA"
							wkTableJpn = "仕入先仕入支払累計"
							wkCol = "SIRSK_CD"
						Case 20
							wkTable = "R22_SIHA"
							wkTableJpn = "仕入先支払累計"
							wkCol = "SIRSK_CD"
						Case 21
							wkTable = "R24_SIRSHAMAE"
							wkTableJpn = "仕入先前払累計"
							wkCol = "SIRSK_CD"
						Case 22
							wkTable = "D31_SIR_HD"
							wkTableJpn = "仕入ヘッダ"
							' Cases 22 to 33 handle the SIHSK_CD column, so D31_SIR_HD,
							' D81_SHA_HD, M42_SIRSK and others are rewritten a second time for
							' that column.
							wkCol = "SIHSK_CD"
						Case 23
							wkTable = "D81_SHA_HD"
							wkTableJpn = "支払ヘッダ"
							wkCol = "SIHSK_CD"
						Case 24
							wkTable = "DR31_SIR_HD_LOG"
							wkTableJpn = "仕入履歴ヘッダ"
							wkCol = "SIHSK_CD"
						Case 25
							wkTable = "DR81_SHA_HD_LOG"
							wkTableJpn = "支払履歴ヘッダ"
							wkCol = "SIHSK_CD"
						Case 26
							wkTable = "LS10_SIHA"
							wkTableJpn = "支払締切データ"
							wkCol = "SIHSK_CD"
						Case 27
							wkTable = "M42_SIRSK"
							wkTableJpn = "仕入先マスタ"
							wkCol = "SIHSK_CD"
						Case 28
							wkTable = "M64_SIHSK_ZAN"
							wkTableJpn = "支払先残高マスタ"
							wkCol = "SIHSK_CD"
						Case 29
							wkTable = "MR42_SIRSK_LOG"
							wkTableJpn = "仕入先履歴"
							wkCol = "SIHSK_CD"
						Case 30
							wkTable = "R21_SIRSHA"
							wkTableJpn = "仕入先仕入支払累計"
							wkCol = "SIHSK_CD"
						Case 31
							wkTable = "R22_SIHA"
							wkTableJpn = "仕入先支払累計"
							wkCol = "SIHSK_CD"
						Case 32
							wkTable = "R23_KESAI_YOTEI"
							wkTableJpn = "決済予定データ"
							wkCol = "SIHSK_CD"
						Case 33
							wkTable = "R24_SIRSHAMAE"
							wkTableJpn = "仕入先前払累計"
							wkCol = "SIHSK_CD"
						Case Else
							Continue For 'For J
					End Select

					'ロック
					retCCL = LockRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).OldCd, PO_ErrMsg)
					' No company column is passed to LockRec above, so LockRec and ChangeRec both
					' filter on KAISYA_CD.
					If retCCL < 0 Then
						Return retCCL
					End If

					'変更
					retCCL = ChangeRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).NewCd, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If
				Next

				'履歴追加
				retCCL = FK01_WriteUnyoInfo("F70", "", "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss:fff") & ")", "仕入先コードを[" & m_ChgList(i).OldCd & "]から[" & m_ChgList(i).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime & " " & m_inpmanNm, wkNm, "")
				If retCCL < 0 Then
					PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
					Return -255
				End If

				'プログレス用
				m_frmSyori.CountUp(0)
				Call Application.DoEvents()
				If m_frmSyori.CancelClicked Then
					PO_ErrMsg = "処理を中止しました。"
					Return -255
				End If

			Next

			Return 0
		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Return -255
		End Try
	End Function

	''' <summary>
	''' コード変更処理（商品コード）
	''' </summary>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Function ChangeHinCd(ByRef PO_ErrMsg As String) As Integer
		Dim retCCL As Integer

		Try
			PO_ErrMsg = ""

			Dim wkChk As Integer
			Dim wkTable As String
			Dim wkTableJpn As String
			Dim wkCol As String
			Dim wkNm As String
			For i As Integer = 0 To m_ChgList.Count - 1
				'旧コードチェック
				wkChk = FK02_Search_Hin(m_ChgList(i).OldCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, "", 0, 0)
				' HIN_NM and HIN_NM2 are trimmed and joined by one space for the history entry.
				If wkChk = 0 Then
					wkNm = gusrFK02_Hin.HIN_NM.Trim & " " & gusrFK02_Hin.HIN_NM2.Trim
				ElseIf wkChk = Com01Def.Com01Err.Inv Then 'データ無し
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] は登録されていません"
					Return -255
				Else
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] のチェックに失敗しました"
					Return -255
				End If

				'新コードチェック
				wkChk = FK02_Search_Hin(m_ChgList(i).NewCd, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, "", 0, 0)
				If wkChk = 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] は既に登録されているため指定できません"
					Return -255
				ElseIf wkChk < 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] のチェックに失敗しました"
					Return -255
				End If

				' Only ChangeTokskCd, ChangeSirskCd and this function run a case-variant check.
				' The other code types rely on their FK02 lookup alone.
				If m_ChgList(i).NewCd.ToLower <> m_ChgList(i).OldCd.ToLower Then
					Dim wkM52 As New CLS_M52_Hin(gcnnMain)
					wkChk = wkM52.CheckCd_Lower(m_ChgList(i).NewCd, PO_ErrMsg)
					If wkChk < 0 Then
						If wkChk = -100 Then
							PO_ErrMsg = "[" & m_ChgList(i).NewCd & "]は大文字・小文字違いの同じコードで登録済みのため、このコードは登録できません"
						End If
						Return -255
					End If
				End If

				'ロック掛けながら変更
				For j As Integer = 0 To 29
					' M59_KOUSEI_BD appears twice, once for KANSEIHIN_CD and once for HIN_CD, so
					' both columns move to the new code.
					Select Case j
						' All 30 j values have a Case here, so no index is skipped.
						Case 0
							wkTable = "M52_HIN"
							wkTableJpn = "商品マスタ"
							wkCol = "HIN_CD"
						Case 1
							wkTable = "D02_MIT_BD"
							wkTableJpn = "見積ボディ"
							wkCol = "HIN_CD"
						Case 2
							' D07_JYU_BD is locked through its D06_JYU_HD header rows, joined on
							' JDATA_NO.
							wkTable = "D07_JYU_BD"
							wkTableJpn = "受注ボディ"
							wkCol = "HIN_CD"
						Case 3
							' Locked through the D11_URI_HD header rows, joined on DATA_NO.
							wkTable = "D12_URI_BD"
							wkTableJpn = "売上ボディ"
							wkCol = "HIN_CD"
						Case 4
							' Locked through the D21_HTU_HD header rows, joined on HDATA_NO.
							wkTable = "D22_HTU_BD"
							wkTableJpn = "発注ボディ"
							wkCol = "HIN_CD"
						Case 5
							' Locked through the D31_SIR_HD header rows, joined on DATA_NO.
							wkTable = "D32_SIR_BD"
							wkTableJpn = "仕入ボディ"
							wkCol = "HIN_CD"
						Case 6
							' Locked through the D41_NYUSYU_HD header rows, joined on DATA_NO.
							wkTable = "D42_NYUSYU_BD"
							wkTableJpn = "入出庫ボディ"
							wkCol = "HIN_CD"
						Case 7
							wkTable = "D61_PRD_HD"
							wkTableJpn = "生産ヘッダ"
							' Production headers hold the finished product in KANSEIHIN_CD. That
							' column is renamed here, and in its log in case 15.
							wkCol = "KANSEIHIN_CD"
						Case 8
							wkTable = "D62_PRD_BD"
							wkTableJpn = "生産ボディ"
							wkCol = "HIN_CD"
						Case 9
							wkTable = "DR02_MIT_BD_LOG"
							wkTableJpn = "見積履歴ボディ"
							wkCol = "HIN_CD"
						Case 10
							wkTable = "DR07_JYU_BD_LOG"
							wkTableJpn = "受注履歴ボディ"
							wkCol = "HIN_CD"
						Case 11
							wkTable = "DR12_URI_BD_LOG"
							wkTableJpn = "売上履歴ボディ"
							wkCol = "HIN_CD"
						Case 12
							wkTable = "DR22_HTU_BD_LOG"
							wkTableJpn = "発注履歴ボディ"
							wkCol = "HIN_CD"
						Case 13
							wkTable = "DR32_SIR_BD_LOG"
							wkTableJpn = "仕入履歴ボディ"
							wkCol = "HIN_CD"
						Case 14
							wkTable = "DR42_NYUSYU_BD_LOG"
							wkTableJpn = "入出庫履歴ボディ"
							wkCol = "HIN_CD"
						Case 15
							wkTable = "DR61_PRD_HD_LOG"
							wkTableJpn = "生産履歴ボディ"
							wkCol = "KANSEIHIN_CD"
						Case 16
							wkTable = "DR62_PRD_BD_LOG"
							wkTableJpn = "生産履歴ボディ"
							wkCol = "HIN_CD"
						Case 17
							wkTable = "M09_TOKSK_HIN_INSATU"
							wkTableJpn = "得意先別印刷用商品コードマスタ"
							wkCol = "HIN_CD"
						Case 18
							wkTable = "M10_SIRSK_HIN_INSATU"
							wkTableJpn = "仕入先別印刷用商品コードマスタ"
							wkCol = "HIN_CD"
						Case 19
							wkTable = "M53_SOUKO_HIN"
							wkTableJpn = "倉庫別商品マスタ"
							wkCol = "HIN_CD"
						Case 20
							wkTable = "M54_TOKSK_HIN_TNK"
							wkTableJpn = "得意先別商品単価マスタ"
							wkCol = "HIN_CD"
						Case 21
							wkTable = "M55_SIRSK_HIN_TNK"
							wkTableJpn = "仕入先別商品単価マスタ"
							wkCol = "HIN_CD"
						Case 22
							wkTable = "M56_T_N_HIN_SUR_TNK"
							wkTableJpn = "得意先別納入先別数量商品単価マスタ"
							wkCol = "HIN_CD"
						Case 23
							wkTable = "M59_KOUSEI_HD"
							wkTableJpn = "構成商品マスタヘッダ"
							' The composition header is keyed on KANSEIHIN_CD only, so it needs
							' just this one case.
							wkCol = "KANSEIHIN_CD"
						Case 24
							wkTable = "M59_KOUSEI_BD"
							wkTableJpn = "構成商品マスタボディ"
							wkCol = "KANSEIHIN_CD"
						Case 25
							wkTable = "M59_KOUSEI_BD"
							wkTableJpn = "構成商品マスタボディ"
							wkCol = "HIN_CD"
						Case 26
							wkTable = "M95_HIN_YOSAN"
							wkTableJpn = "商品予算マスタ"
							wkCol = "HIN_CD"
						Case 27
							wkTable = "MR52_HIN_LOG"
							wkTableJpn = "商品履歴"
							wkCol = "HIN_CD"
						Case 28
							wkTable = "R31_SOUKO_HIN"
							wkTableJpn = "倉庫別商品累計"
							wkCol = "HIN_CD"
						Case 29
							' ChangeTokskCd also renames App_CartList, but in its TOKSK_CD column;
							' here only HIN_CD changes.
							wkTable = "App_CartList"
							wkTableJpn = "カートリスト(BtoB)"
							wkCol = "HIN_CD"
						Case Else
							Continue For 'For J
					End Select

					'ロック
					retCCL = LockRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If

					'変更
					retCCL = ChangeRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).NewCd, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If
				Next

				'履歴追加
				retCCL = FK01_WriteUnyoInfo("F70", "", "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss:fff") & ")", "商品コードを[" & m_ChgList(i).OldCd & "]から[" & m_ChgList(i).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime & " " & m_inpmanNm, wkNm, "")
				If retCCL < 0 Then
					PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
					Return -255
				End If

				'プログレス用
				m_frmSyori.CountUp(0)
				Call Application.DoEvents()
				' As in the other Change* functions, the cancel flag is read only after a pair is
				' fully written and logged.
				If m_frmSyori.CancelClicked Then
					PO_ErrMsg = "処理を中止しました。"
					Return -255
				End If
			Next

			Return 0
		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Return -255
		End Try
	End Function

	''' <summary>
	''' コード変更処理（納入先コード）
	''' </summary>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Function ChangeNounyuCd(ByRef PO_ErrMsg As String) As Integer
		Dim retCCL As Integer

		Try
			PO_ErrMsg = ""

			Dim wkChk As Integer
			Dim wkTable As String
			Dim wkTableJpn As String
			Dim wkCol As String
			Dim wkNm As String
			For i As Integer = 0 To m_ChgList.Count - 1
				'旧コードチェック
				wkChk = FK02_Search_Nounyusaki("", m_ChgList(i).OldCd, False, FK02.FK02Siyokbn.SiyoAll, "")
				' The lookup is passed an empty first argument with the code second, and the
				' new-code check below uses the same call shape.
				If wkChk = 0 Then
					wkNm = gusrFK02_Nounyu.NOUNYU_NM1.Trim & " " & gusrFK02_Nounyu.NOUNYU_NM2.Trim
				ElseIf wkChk = Com01Def.Com01Err.Inv Then 'データ無し
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] は登録されていません"
					Return -255
				Else
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] のチェックに失敗しました"
					Return -255
				End If

				'新コードチェック
				wkChk = FK02_Search_Nounyusaki("", m_ChgList(i).NewCd, False, FK02.FK02Siyokbn.SiyoAll, "")
				' No CheckCd_Lower step follows for this code type, unlike ChangeTokskCd,
				' ChangeSirskCd and ChangeHinCd.
				If wkChk = 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] は既に登録されているため指定できません"
					Return -255
				ElseIf wkChk < 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] のチェックに失敗しました"
					Return -255
				End If

				'ロック掛けながら変更
				For j As Integer = 0 To 5
					' Six tables, each holding the code in NOUNYU_CD, and every j value has a
					' Case.
					Select Case j
						Case 0
							wkTable = "M33_NOUNYUSAKI"
							wkTableJpn = "納入先マスタ"
							wkCol = "NOUNYU_CD"
						Case 1
							wkTable = "D06_JYU_HD"
							wkTableJpn = "受注ヘッダ"
							wkCol = "NOUNYU_CD"
						Case 2
							' D11_URI_HD is a header, not in LockRec's detail list, so LockRec's
							' Case Else locks its rows directly.
							wkTable = "D11_URI_HD"
							wkTableJpn = "売上ヘッダ"
							wkCol = "NOUNYU_CD"
						Case 3
							wkTable = "DR06_JYU_HD_LOG"
							wkTableJpn = "受注履歴ヘッダ"
							wkCol = "NOUNYU_CD"
						Case 4
							wkTable = "DR11_URI_HD_LOG"
							wkTableJpn = "売上履歴ヘッダ"
							wkCol = "NOUNYU_CD"
						Case 5
							wkTable = "M56_T_N_HIN_SUR_TNK"
							wkTableJpn = "得意先別納入先別数量商品単価マスタ"
							wkCol = "NOUNYU_CD"
						Case Else
							Continue For 'For J
					End Select

					'ロック
					retCCL = LockRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If

					'変更
					retCCL = ChangeRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).NewCd, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If
				Next

				'履歴追加
				retCCL = FK01_WriteUnyoInfo("F70", "", "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss:fff") & ")", "納入先コードを[" & m_ChgList(i).OldCd & "]から[" & m_ChgList(i).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime & " " & m_inpmanNm, wkNm, "")
				If retCCL < 0 Then
					PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
					Return -255
				End If

				'プログレス用
				m_frmSyori.CountUp(0)
				Call Application.DoEvents()
				' Cancel is checked only here, after this pair's six tables and its history entry
				' are written.
				If m_frmSyori.CancelClicked Then
					PO_ErrMsg = "処理を中止しました。"
					Return -255
				End If

			Next

			Return 0
		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Return -255
		End Try
	End Function

	''' <summary>
	''' コード変更処理（直送先コード）
	''' </summary>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Function ChangeChokusoCd(ByRef PO_ErrMsg As String) As Integer
		Dim retCCL As Integer

		Try
			PO_ErrMsg = ""

			Dim wkChk As Integer
			Dim wkTable As String
			Dim wkTableJpn As String
			Dim wkCol As String
			Dim wkNm As String
			For i As Integer = 0 To m_ChgList.Count - 1
				'旧コードチェック
				wkChk = FK02_Search_Chokuso("", m_ChgList(i).OldCd, False, FK02.FK02Siyokbn.SiyoAll, "")
				' CHOKUSO_NM1 and CHOKUSO_NM2 are trimmed and joined by one space.
				If wkChk = 0 Then
					wkNm = gusrFK02_Chokuso.CHOKUSO_NM1.Trim & " " & gusrFK02_Chokuso.CHOKUSO_NM2.Trim
				ElseIf wkChk = Com01Def.Com01Err.Inv Then 'データ無し
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] は登録されていません"
					Return -255
				Else
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] のチェックに失敗しました"
					Return -255
				End If

				'新コードチェック
				wkChk = FK02_Search_Chokuso("", m_ChgList(i).NewCd, False, FK02.FK02Siyokbn.SiyoAll, "")
				If wkChk = 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] は既に登録されているため指定できません"
					Return -255
				ElseIf wkChk < 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] のチェックに失敗しました"
					Return -255
				End If

				'ロック掛けながら変更
				For j As Integer = 0 To 4
					' Five tables, all using CHOKUSO_CD, each with a Case.
					Select Case j
						Case 0
							wkTable = "M34_CHOKUSOSAKI"
							wkTableJpn = "直送先マスタ"
							wkCol = "CHOKUSO_CD"
						Case 1
							' D21_HTU_HD and D31_SIR_HD are headers, so LockRec locks them
							' directly through its Case Else branch.
							wkTable = "D21_HTU_HD"
							wkTableJpn = "発注ヘッダ"
							wkCol = "CHOKUSO_CD"
						Case 2
							wkTable = "D31_SIR_HD"
							wkTableJpn = "仕入ヘッダ"
							wkCol = "CHOKUSO_CD"
						Case 3
							wkTable = "DR21_HTU_HD_LOG"
							wkTableJpn = "発注履歴ヘッダ"
							wkCol = "CHOKUSO_CD"
						Case 4
							wkTable = "DR31_SIR_HD_LOG"
							wkTableJpn = "仕入履歴ヘッダ"
							wkCol = "CHOKUSO_CD"
						Case Else
							Continue For 'For J
					End Select

					'ロック
					retCCL = LockRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If

					'変更
					retCCL = ChangeRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).NewCd, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If
				Next

				'履歴追加
				retCCL = FK01_WriteUnyoInfo("F70", "", "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss:fff") & ")", "直送先コードを[" & m_ChgList(i).OldCd & "]から[" & m_ChgList(i).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime & " " & m_inpmanNm, wkNm, "")
				If retCCL < 0 Then
					PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
					Return -255
				End If

				'プログレス用
				m_frmSyori.CountUp(0)
				Call Application.DoEvents()
				If m_frmSyori.CancelClicked Then
					PO_ErrMsg = "処理を中止しました。"
					Return -255
				End If

			Next

			Return 0
		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Return -255
		End Try
	End Function

	''' <summary>
	''' コード変更処理（倉庫コード）
	''' </summary>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Function ChangeSoukoCd(ByRef PO_ErrMsg As String) As Integer
		Dim retCCL As Integer

		Try
			PO_ErrMsg = ""

			Dim wkChk As Integer
			Dim wkTable As String
			Dim wkTableJpn As String
			Dim wkCol As String
			Dim wkNm As String
			For i As Integer = 0 To m_ChgList.Count - 1
				'旧コードチェック
				wkChk = FK02_Search_Souko(m_ChgList(i).OldCd, False, FK02.FK02Siyokbn.SiyoAll, "")
				' Only SOUKO_NM is used, so the history name has no joining space.
				If wkChk = 0 Then
					wkNm = gusrFK02_Souko.SOUKO_NM.Trim
				ElseIf wkChk = Com01Def.Com01Err.Inv Then 'データ無し
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] は登録されていません"
					Return -255
				Else
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] のチェックに失敗しました"
					Return -255
				End If

				'新コードチェック
				wkChk = FK02_Search_Souko(m_ChgList(i).NewCd, False, FK02.FK02Siyokbn.SiyoAll, "")
				If wkChk = 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] は既に登録されているため指定できません"
					Return -255
				ElseIf wkChk < 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] のチェックに失敗しました"
					Return -255
				End If

				'ロック掛けながら変更
				For j As Integer = 0 To 23
					' D41_NYUSYU_HD and its log each appear twice, once for NYUSOUKO_CD and once
					' for SYUSOUKO_CD.
					Select Case j
						' M50_SOUKO is the master and is renamed first. There are 24 table and
						' column pairs, all with a Case.
						Case 0
							wkTable = "M50_SOUKO"
							wkTableJpn = "倉庫マスタ"
							wkCol = "SOUKO_CD"
						Case 1
							' D02_MIT_BD is not in LockRec's detail list, so its own rows are
							' locked directly.
							wkTable = "D02_MIT_BD"
							wkTableJpn = "見積ボディ"
							wkCol = "SOUKO_CD"
						Case 2
							' D07_JYU_BD is locked through D06_JYU_HD on JDATA_NO, while the
							' UPDATE still goes to D07_JYU_BD.
							wkTable = "D07_JYU_BD"
							wkTableJpn = "受注ボディ"
							wkCol = "SOUKO_CD"
						Case 3
							wkTable = "D12_URI_BD"
							wkTableJpn = "売上ボディ"
							wkCol = "SOUKO_CD"
						Case 4
							' Locked through D21_HTU_HD on HDATA_NO; the UPDATE targets
							' D22_HTU_BD.
							wkTable = "D22_HTU_BD"
							wkTableJpn = "発注ボディ"
							wkCol = "SOUKO_CD"
						Case 5
							wkTable = "D32_SIR_BD"
							wkTableJpn = "仕入ボディ"
							wkCol = "SOUKO_CD"
						Case 6
							wkTable = "D41_NYUSYU_HD"
							wkTableJpn = "入出庫ヘッダ"
							wkCol = "NYUSOUKO_CD"
						Case 7
							wkTable = "D41_NYUSYU_HD"
							wkTableJpn = "入出庫ヘッダ"
							wkCol = "SYUSOUKO_CD"
						Case 8
							' Neither D61_PRD_HD nor D62_PRD_BD is in LockRec's detail list, so
							' both are locked directly.
							wkTable = "D61_PRD_HD"
							wkTableJpn = "生産ヘッダ"
							wkCol = "SOUKO_CD"
						Case 9
							wkTable = "D62_PRD_BD"
							wkTableJpn = "生産ボディ"
							wkCol = "SOUKO_CD"
						Case 10
							wkTable = "DR02_MIT_BD_LOG"
							wkTableJpn = "見積履歴ボディ"
							wkCol = "SOUKO_CD"
						Case 11
							wkTable = "DR07_JYU_BD_LOG"
							wkTableJpn = "受注履歴ボディ"
							wkCol = "SOUKO_CD"
						Case 12
							wkTable = "DR12_URI_BD_LOG"
							wkTableJpn = "売上履歴ボディ"
							wkCol = "SOUKO_CD"
						Case 13
							wkTable = "DR22_HTU_BD_LOG"
							wkTableJpn = "発注履歴ボディ"
							wkCol = "SOUKO_CD"
						Case 14
							wkTable = "DR32_SIR_BD_LOG"
							wkTableJpn = "仕入履歴ボディ"
							wkCol = "SOUKO_CD"
						Case 15
							wkTable = "DR41_NYUSYU_HD_LOG"
							wkTableJpn = "入出庫履歴ヘッダ"
							wkCol = "NYUSOUKO_CD"
						Case 16
							wkTable = "DR41_NYUSYU_HD_LOG"
							wkTableJpn = "入出庫履歴ヘッダ"
							wkCol = "SYUSOUKO_CD"
						Case 17
							wkTable = "DR61_PRD_HD_LOG"
							wkTableJpn = "生産履歴ヘッダ"
							wkCol = "SOUKO_CD"
						Case 18
							wkTable = "DR62_PRD_BD_LOG"
							wkTableJpn = "生産履歴ボディ"
							wkCol = "SOUKO_CD"
						Case 19
							wkTable = "M52_HIN"
							wkTableJpn = "商品マスタ"
							wkCol = "SOUKO_CD"
						Case 20
							wkTable = "M53_SOUKO_HIN"
							wkTableJpn = "倉庫別商品マスタ"
							wkCol = "SOUKO_CD"
						Case 21
							wkTable = "MR52_HIN_LOG"
							wkTableJpn = "商品履歴"
							wkCol = "SOUKO_CD"
						Case 22
							wkTable = "R31_SOUKO_HIN"
							wkTableJpn = "倉庫別商品累計"
							wkCol = "SOUKO_CD"
						Case 23
							' App_UnyoList rows are filtered on KAISYA_CD like the other tables,
							' since no company column is passed.
							wkTable = "App_UnyoList"
							wkTableJpn = "運用設定M(BtoB)"
							wkCol = "SOUKO_CD"
						Case Else
							Continue For 'For J
					End Select

					'ロック
					retCCL = LockRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If

					'変更
					retCCL = ChangeRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).NewCd, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If
				Next

				'履歴追加
				retCCL = FK01_WriteUnyoInfo("F70", "", "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss:fff") & ")", "倉庫コードを[" & m_ChgList(i).OldCd & "]から[" & m_ChgList(i).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime & " " & m_inpmanNm, wkNm, "")
				If retCCL < 0 Then
					PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
					Return -255
				End If

				'プログレス用
				m_frmSyori.CountUp(0)
				Call Application.DoEvents()
				If m_frmSyori.CancelClicked Then
					PO_ErrMsg = "処理を中止しました。"
					Return -255
				End If

			Next

			Return 0
		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Return -255
		End Try
	End Function

	''' <summary>
	''' コード変更処理（事業所コード）
	''' </summary>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Function ChangeJigyouCd(ByRef PO_ErrMsg As String) As Integer
		Dim retCCL As Integer

		Try
			PO_ErrMsg = ""

			Dim wkChk As Integer
			Dim wkTable As String
			Dim wkTableJpn As String
			Dim wkCol As String
			Dim wkNm As String
			For i As Integer = 0 To m_ChgList.Count - 1
				'旧コードチェック
				wkChk = FK02_Search_Jigyou(m_ChgList(i).OldCd, False)
				' FK02_Search_Jigyou takes only the code and False, with no usage-class argument
				' like the other lookups.
				If wkChk = 0 Then
					wkNm = gusrFK02_Jigyou.JIGYOU_NM.Trim
				ElseIf wkChk = Com01Def.Com01Err.Inv Then 'データ無し
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] は登録されていません"
					Return -255
				Else
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] のチェックに失敗しました"
					Return -255
				End If

				'新コードチェック
				wkChk = FK02_Search_Jigyou(m_ChgList(i).NewCd, False)
				If wkChk = 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] は既に登録されているため指定できません"
					Return -255
				ElseIf wkChk < 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] のチェックに失敗しました"
					Return -255
				End If

				'ロック掛けながら変更
				For j As Integer = 0 To 34
					' 35 table and column pairs, all using JIGYOU_CD, each with a Case.
					Select Case j
						Case 0
							wkTable = "M20_JIGYOUSYO"
							wkTableJpn = "事業所マスタ"
							wkCol = "JIGYOU_CD"
						Case 1
							wkTable = "D01_MIT_HD"
							wkTableJpn = "見積ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 2
							wkTable = "D06_JYU_HD"
							wkTableJpn = "受注ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 3
							wkTable = "D11_URI_HD"
							wkTableJpn = "売上ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 4
							wkTable = "D21_HTU_HD"
							wkTableJpn = "発注ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 5
							wkTable = "D31_SIR_HD"
							wkTableJpn = "仕入ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 6
							' D41_NYUSYU_HD is a header, so it is locked directly. Its body table
							' D42_NYUSYU_BD is not in this list.
							wkTable = "D41_NYUSYU_HD"
							wkTableJpn = "入出庫ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 7
							wkTable = "D61_PRD_HD"
							wkTableJpn = "生産ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 8
							wkTable = "D71_NYUKN_HD"
							wkTableJpn = "入金ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 9
							wkTable = "D81_SHA_HD"
							wkTableJpn = "支払ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 10
							wkTable = "DR01_MIT_HD_LOG"
							wkTableJpn = "見積履歴ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 11
							wkTable = "DR06_JYU_HD_LOG"
							wkTableJpn = "受注履歴ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 12
							wkTable = "DR11_URI_HD_LOG"
							wkTableJpn = "売上履歴ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 13
							wkTable = "DR21_HTU_HD_LOG"
							wkTableJpn = "発注履歴ボディ"
							wkCol = "JIGYOU_CD"
						Case 14
							wkTable = "DR31_SIR_HD_LOG"
							wkTableJpn = "仕入履歴ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 15
							wkTable = "DR41_NYUSYU_HD_LOG"
							wkTableJpn = "入出庫履歴ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 16
							wkTable = "DR61_PRD_HD_LOG"
							wkTableJpn = "生産履歴ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 17
							wkTable = "DR71_NYUKN_HD_LOG"
							wkTableJpn = "入金履歴ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 18
							wkTable = "DR81_SHA_HD_LOG"
							wkTableJpn = "支払履歴ヘッダ"
							wkCol = "JIGYOU_CD"
						Case 19
							' M28_BUKA rows carry a JIGYOU_CD, so they are rewritten here
							' alongside the transaction tables.
							wkTable = "M28_BUKA"
							wkTableJpn = "部課マスタ"
							wkCol = "JIGYOU_CD"
						Case 20
							wkTable = "M32_TOKSK"
							wkTableJpn = "得意先マスタ"
							wkCol = "JIGYOU_CD"
						Case 21
							wkTable = "M33_NOUNYUSAKI"
							wkTableJpn = "納入先マスタ"
							wkCol = "JIGYOU_CD"
						Case 22
							wkTable = "M34_CHOKUSOSAKI"
							wkTableJpn = "直送先マスタ"
							wkCol = "JIGYOU_CD"
						Case 23
							wkTable = "M42_SIRSK"
							wkTableJpn = "仕入先マスタ"
							wkCol = "JIGYOU_CD"
						Case 24
							wkTable = "M50_SOUKO"
							wkTableJpn = "倉庫マスタ"
							wkCol = "JIGYOU_CD"
						Case 25
							wkTable = "M52_HIN"
							wkTableJpn = "商品マスタ"
							wkCol = "JIGYOU_CD"
						Case 26
							wkTable = "MR32_TOKSK_LOG"
							wkTableJpn = "得意先履歴"
							wkCol = "JIGYOU_CD"
						Case 27
							wkTable = "MR42_SIRSK_LOG"
							wkTableJpn = "仕入先履歴"
							wkCol = "JIGYOU_CD"
						Case 28
							wkTable = "MR52_HIN_LOG"
							wkTableJpn = "商品履歴"
							wkCol = "JIGYOU_CD"
						Case 29
							wkTable = "R11_URINYUKN"
							wkTableJpn = "得意先売上入金累計"
							wkCol = "JIGYOU_CD"
						Case 30
							wkTable = "R12_SEIQ"
							wkTableJpn = "得意先請求累計"
							wkCol = "JIGYOU_CD"
						Case 31
							wkTable = "R14_URINYUKNMAE"
							wkTableJpn = "得意先売上入金前受累計"
							wkCol = "JIGYOU_CD"
						Case 32
							wkTable = "R21_SIRSHA"
							wkTableJpn = "仕入先仕入支払累計"
							wkCol = "JIGYOU_CD"
						Case 33
							wkTable = "R22_SIHA"
							wkTableJpn = "仕入先支払累計"
							wkCol = "JIGYOU_CD"
						Case 34
							wkTable = "R24_SIRSHAMAE"
							wkTableJpn = "仕入先前払累計"
							wkCol = "JIGYOU_CD"
						Case Else
							Continue For 'For J
					End Select

					'ロック
					retCCL = LockRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If

					'変更
					retCCL = ChangeRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).NewCd, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If
				Next

				'履歴追加
				retCCL = FK01_WriteUnyoInfo("F70", "", "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss:fff") & ")", "事業所コードを[" & m_ChgList(i).OldCd & "]から[" & m_ChgList(i).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime & " " & m_inpmanNm, wkNm, "")
				If retCCL < 0 Then
					PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
					Return -255
				End If

				'プログレス用
				m_frmSyori.CountUp(0)
				Call Application.DoEvents()
				If m_frmSyori.CancelClicked Then
					PO_ErrMsg = "処理を中止しました。"
					Return -255
				End If

			Next

			Return 0
		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Return -255
		End Try
	End Function

	''' <summary>
	''' コード変更処理（部課コード）
	''' </summary>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Function ChangeBukaCd(ByRef PO_ErrMsg As String) As Integer
		Dim retCCL As Integer

		Try
			PO_ErrMsg = ""

			Dim wkChk As Integer
			Dim wkTable As String
			Dim wkTableJpn As String
			Dim wkCol As String
			Dim wkNm As String
			For i As Integer = 0 To m_ChgList.Count - 1
				'旧コードチェック
				wkChk = FK02_Search_Buka(m_ChgList(i).OldCd, False, "")
				If wkChk = 0 Then
					' Only BUKA_NM is used for the history name.
					wkNm = gusrFK02_Buka.BUKA_NM.Trim
				ElseIf wkChk = Com01Def.Com01Err.Inv Then 'データ無し
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] は登録されていません"
					Return -255
				Else
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] のチェックに失敗しました"
					Return -255
				End If

				'新コードチェック
				wkChk = FK02_Search_Buka(m_ChgList(i).NewCd, False, "")
				If wkChk = 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] は既に登録されているため指定できません"
					Return -255
				ElseIf wkChk < 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] のチェックに失敗しました"
					Return -255
				End If

				'ロック掛けながら変更
				For j As Integer = 0 To 19
					' 20 table and column pairs, all using BUKA_CD, each with a Case.
					Select Case j
						Case 0
							wkTable = "M28_BUKA"
							wkTableJpn = "部課マスタ"
							wkCol = "BUKA_CD"
						Case 1
							wkTable = "D01_MIT_HD"
							wkTableJpn = "見積ヘッダ"
							wkCol = "BUKA_CD"
						Case 2
							wkTable = "D06_JYU_HD"
							wkTableJpn = "受注ヘッダ"
							wkCol = "BUKA_CD"
						Case 3
							wkTable = "D11_URI_HD"
							wkTableJpn = "売上ヘッダ"
							wkCol = "BUKA_CD"
						Case 4
							wkTable = "D21_HTU_HD"
							wkTableJpn = "発注ヘッダ"
							wkCol = "BUKA_CD"
						Case 5
							wkTable = "D31_SIR_HD"
							wkTableJpn = "仕入ヘッダ"
							wkCol = "BUKA_CD"
						Case 6
							wkTable = "D41_NYUSYU_HD"
							wkTableJpn = "入出庫ヘッダ"
							wkCol = "BUKA_CD"
						Case 7
							wkTable = "D61_PRD_HD"
							wkTableJpn = "生産ヘッダ"
							wkCol = "BUKA_CD"
						Case 8
							wkTable = "D71_NYUKN_HD"
							wkTableJpn = "入金ヘッダ"
							wkCol = "BUKA_CD"
						Case 9
							wkTable = "D81_SHA_HD"
							wkTableJpn = "支払ヘッダ"
							wkCol = "BUKA_CD"
						Case 10
							wkTable = "DR01_MIT_HD_LOG"
							wkTableJpn = "見積履歴ヘッダ"
							wkCol = "BUKA_CD"
						Case 11
							wkTable = "DR06_JYU_HD_LOG"
							wkTableJpn = "受注履歴ヘッダ"
							wkCol = "BUKA_CD"
						Case 12
							wkTable = "DR11_URI_HD_LOG"
							wkTableJpn = "売上履歴ヘッダ"
							wkCol = "BUKA_CD"
						Case 13
							wkTable = "DR21_HTU_HD_LOG"
							wkTableJpn = "発注履歴ヘッダ"
							wkCol = "BUKA_CD"
						Case 14
							wkTable = "DR31_SIR_HD_LOG"
							wkTableJpn = "仕入履歴ヘッダ"
							wkCol = "BUKA_CD"
						Case 15
							wkTable = "DR41_NYUSYU_HD_LOG"
							wkTableJpn = "入出庫履歴ヘッダ"
							wkCol = "BUKA_CD"
						Case 16
							wkTable = "DR61_PRD_HD_LOG"
							wkTableJpn = "生産履歴ヘッダ"
							wkCol = "BUKA_CD"
						Case 17
							wkTable = "DR71_NYUKN_HD_LOG"
							wkTableJpn = "入金履歴ヘッダ"
							wkCol = "BUKA_CD"
						Case 18
							wkTable = "DR81_SHA_HD_LOG"
							wkTableJpn = "支払履歴ヘッダ"
							wkCol = "BUKA_CD"
						Case 19
							' M29_TANTO rows carry a BUKA_CD, so staff rows follow the rename.
							wkTable = "M29_TANTO"
							wkTableJpn = "担当者マスタ"
							wkCol = "BUKA_CD"
						Case Else
							Continue For 'For J
					End Select

					'ロック
					retCCL = LockRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If

					'変更
					retCCL = ChangeRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).NewCd, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If
				Next

				'履歴追加
				retCCL = FK01_WriteUnyoInfo("F70", "", "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss:fff") & ")", "部課コードを[" & m_ChgList(i).OldCd & "]から[" & m_ChgList(i).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime & " " & m_inpmanNm, wkNm, "")
				If retCCL < 0 Then
					PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
					Return -255
				End If

				'プログレス用
				m_frmSyori.CountUp(0)
				Call Application.DoEvents()
				If m_frmSyori.CancelClicked Then
					PO_ErrMsg = "処理を中止しました。"
					Return -255
				End If
			Next

			Return 0
		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Return -255
		End Try
	End Function

	''' <summary>
	''' コード変更処理（担当者コード）
	''' </summary>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Function ChangeTanCd(ByRef PO_ErrMsg As String) As Integer
		Dim retCCL As Integer

		Try
			PO_ErrMsg = ""

			Dim wkChk As Integer
			Dim wkTable As String
			Dim wkTableJpn As String
			Dim wkCol As String
			Dim wkNm As String
			For i As Integer = 0 To m_ChgList.Count - 1
				'旧コードチェック
				wkChk = FK02_Search_Tanto(m_ChgList(i).OldCd, False, FK02.FK02Siyokbn.SiyoAll, "", "")
				' Only TAN_NM is used for the history name.
				If wkChk = 0 Then
					wkNm = gusrFK02_Tanto.TAN_NM.Trim
				ElseIf wkChk = Com01Def.Com01Err.Inv Then 'データ無し
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] は登録されていません"
					Return -255
				Else
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] のチェックに失敗しました"
					Return -255
				End If

				'新コードチェック
				wkChk = FK02_Search_Tanto(m_ChgList(i).NewCd, False, FK02.FK02Siyokbn.SiyoAll, "", "")
				If wkChk = 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] は既に登録されているため指定できません"
					Return -255
				ElseIf wkChk < 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] のチェックに失敗しました"
					Return -255
				End If

				'ロック掛けながら変更
				For j As Integer = 0 To 29
					' Some tables hold the staff code in TAN_CD and others in EIG_TNT_CD; each
					' table and column pair is its own Case.
					Select Case j
						' M29_TANTO is renamed first, then the 29 other table and column pairs,
						' each with a Case.
						Case 0
							wkTable = "M29_TANTO"
							wkTableJpn = "担当者マスタ"
							wkCol = "TAN_CD"
						Case 1
							wkTable = "C11_KOUMOKU"
							wkTableJpn = "項目スキップテーブル"
							wkCol = "TAN_CD"
						Case 2
							' C15_UNYO is also the table ReadRireki reads the 'F70' history from.
							' Its TAN_CD column is rewritten like that of any other table.
							wkTable = "C15_UNYO"
							wkTableJpn = "運用設定マスタ"
							wkCol = "TAN_CD"
						Case 3
							wkTable = "D01_MIT_HD"
							wkTableJpn = "見積ヘッダ"
							wkCol = "TAN_CD"
						Case 4
							wkTable = "D06_JYU_HD"
							wkTableJpn = "受注ヘッダ"
							wkCol = "TAN_CD"
						Case 5
							wkTable = "D11_URI_HD"
							wkTableJpn = "売上ヘッダ"
							wkCol = "TAN_CD"
						Case 6
							wkTable = "D21_HTU_HD"
							wkTableJpn = "発注ヘッダ"
							wkCol = "TAN_CD"
						Case 7
							wkTable = "D31_SIR_HD"
							wkTableJpn = "仕入ヘッダ"
							wkCol = "TAN_CD"
						Case 8
							wkTable = "D41_NYUSYU_HD"
							wkTableJpn = "入出庫ヘッダ"
							wkCol = "TAN_CD"
						Case 9
							wkTable = "D61_PRD_HD"
							wkTableJpn = "生産ヘッダ"
							wkCol = "TAN_CD"
						Case 10
							wkTable = "D71_NYUKN_HD"
							wkTableJpn = "入金ヘッダ"
							wkCol = "TAN_CD"
						Case 11
							wkTable = "D81_SHA_HD"
							wkTableJpn = "支払ヘッダ"
							wkCol = "TAN_CD"
						Case 12
							wkTable = "DR01_MIT_HD_LOG"
							wkTableJpn = "見積履歴ヘッダ"
							wkCol = "TAN_CD"
						Case 13
							wkTable = "DR06_JYU_HD_LOG"
							wkTableJpn = "受注履歴ヘッダ"
							wkCol = "TAN_CD"
						Case 14
							wkTable = "DR11_URI_HD_LOG"
							wkTableJpn = "売上履歴ヘッダ"
							wkCol = "TAN_CD"
						Case 15
							wkTable = "DR21_HTU_HD_LOG"
							wkTableJpn = "発注履歴ヘッダ"
							wkCol = "TAN_CD"
						Case 16
							wkTable = "DR31_SIR_HD_LOG"
							wkTableJpn = "仕入履歴ヘッダ"
							wkCol = "TAN_CD"
						Case 17
							wkTable = "DR41_NYUSYU_HD_LOG"
							wkTableJpn = "入出庫履歴ヘッダ"
							wkCol = "TAN_CD"
						Case 18
							wkTable = "DR61_PRD_HD_LOG"
							wkTableJpn = "生産履歴ヘッダ"
							wkCol = "TAN_CD"
						Case 19
							wkTable = "DR71_NYUKN_HD_LOG"
							wkTableJpn = "入金履歴ヘッダ"
							wkCol = "TAN_CD"
						Case 20
							wkTable = "DR81_SHA_HD_LOG"
							wkTableJpn = "支払履歴ヘッダ"
							wkCol = "TAN_CD"
						Case 21
							' The closing tables and the masters below keep the staff code in
							' EIG_TNT_CD rather than TAN_CD.
							wkTable = "LS10_SIHA"
							wkTableJpn = "支払締切ヘッダ"
							wkCol = "EIG_TNT_CD"
						Case 22
							wkTable = "LU10_SEIQ"
							wkTableJpn = "請求締切ヘッダ"
							wkCol = "EIG_TNT_CD"
						Case 23
							' M30_KENGEN rows keyed by TAN_CD move to the new code with the rest.
							wkTable = "M30_KENGEN"
							wkTableJpn = "担当者権限マスタ"
							wkCol = "TAN_CD"
						Case 24
							wkTable = "M32_TOKSK"
							wkTableJpn = "得意先マスタ"
							wkCol = "EIG_TNT_CD"
						Case 25
							wkTable = "M42_SIRSK"
							wkTableJpn = "仕入先マスタ"
							wkCol = "EIG_TNT_CD"
						Case 26
							wkTable = "M50_SOUKO"
							wkTableJpn = "倉庫マスタ"
							wkCol = "EIG_TNT_CD"
						Case 27
							wkTable = "M93_TANTO_YOSAN"
							wkTableJpn = "担当者予算マスタ"
							wkCol = "TAN_CD"
						Case 28
							wkTable = "MR32_TOKSK_LOG"
							wkTableJpn = "得意先履歴"
							wkCol = "EIG_TNT_CD"
						Case 29
							wkTable = "MR42_SIRSK_LOG"
							wkTableJpn = "仕入先履歴"
							wkCol = "EIG_TNT_CD"
						Case Else
							Continue For 'For J
					End Select

					'ロック
					retCCL = LockRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If

					'変更
					retCCL = ChangeRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).NewCd, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If
				Next

				'デフォルトインプットマン置換え
				retCCL = ChangeInpman(m_ChgList(i).OldCd, m_ChgList(i).NewCd, PO_ErrMsg)
				If retCCL < 0 Then
					' ChangeInpman's own message is returned unchanged.
					Return retCCL
				End If

				'履歴追加
				retCCL = FK01_WriteUnyoInfo("F70", "", "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss:fff") & ")", "担当者コードを[" & m_ChgList(i).OldCd & "]から[" & m_ChgList(i).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime & " " & m_inpmanNm, wkNm, "")
				If retCCL < 0 Then
					PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
					Return -255
				End If

				'プログレス用
				m_frmSyori.CountUp(0)
				Call Application.DoEvents()
				If m_frmSyori.CancelClicked Then
					PO_ErrMsg = "処理を中止しました。"
					Return -255
				End If

			Next

			Return 0
		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Return -255
		End Try
	End Function

	''' <summary>
	''' コード変更処理（口座コード）
	''' </summary>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Function ChangeKozaCd(ByRef PO_ErrMsg As String) As Integer
		Dim retCCL As Integer

		Try
			PO_ErrMsg = ""

			Dim wkChk As Integer
			Dim wkTable As String
			Dim wkTableJpn As String
			Dim wkCol As String
			Dim wkNm As String
			For i As Integer = 0 To m_ChgList.Count - 1
				'旧コードチェック
				wkChk = FK02_Search_Koza(m_ChgList(i).OldCd, False, FK02.FK02Siyokbn.SiyoAll)
				If wkChk = 0 Then
					' Only KOZA_NM is used for the history name.
					wkNm = gusrFK02_Koza.KOZA_NM.Trim
				ElseIf wkChk = Com01Def.Com01Err.Inv Then 'データ無し
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] は登録されていません"
					Return -255
				Else
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] のチェックに失敗しました"
					Return -255
				End If

				'新コードチェック
				wkChk = FK02_Search_Koza(m_ChgList(i).NewCd, False, FK02.FK02Siyokbn.SiyoAll)
				If wkChk = 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] は既に登録されているため指定できません"
					Return -255
				ElseIf wkChk < 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] のチェックに失敗しました"
					Return -255
				End If

				'ロック掛けながら変更
				For j As Integer = 0 To 8
					' Nine table and column pairs, all using KOZA_CD, each with a Case.
					Select Case j
						Case 0
							wkTable = "M24_KOZA"
							wkTableJpn = "口座マスタ"
							wkCol = "KOZA_CD"
						Case 1
							' D72_NYUKN_BD is locked through its D71_NYUKN_HD header on DATA_NO.
							wkTable = "D72_NYUKN_BD"
							wkTableJpn = "入金ボディ"
							wkCol = "KOZA_CD"
						Case 2
							' D82_SHA_BD is not in LockRec's detail list, so its own rows are
							' locked directly.
							wkTable = "D82_SHA_BD"
							wkTableJpn = "支払ボディ"
							wkCol = "KOZA_CD"
						Case 3
							wkTable = "DR72_NYUKN_BD_LOG"
							wkTableJpn = "入金履歴ボディ"
							wkCol = "KOZA_CD"
						Case 4
							wkTable = "DR82_SHA_BD_LOG"
							wkTableJpn = "支払履歴ボディ"
							wkCol = "KOZA_CD"
						Case 5
							wkTable = "M32_TOKSK"
							wkTableJpn = "得意先マスタ"
							wkCol = "KOZA_CD"
						Case 6
							wkTable = "M42_SIRSK"
							wkTableJpn = "仕入先マスタ"
							wkCol = "KOZA_CD"
						Case 7
							wkTable = "MR32_TOKSK_LOG"
							wkTableJpn = "得意先履歴"
							wkCol = "KOZA_CD"
						Case 8
							wkTable = "MR42_SIRSK_LOG"
							wkTableJpn = "仕入先履歴"
							wkCol = "KOZA_CD"
						Case Else
							Continue For 'For J
					End Select

					'ロック
					retCCL = LockRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If

					'変更
					retCCL = ChangeRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).NewCd, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If
				Next

				'履歴追加
				retCCL = FK01_WriteUnyoInfo("F70", "", "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss:fff") & ")", "口座コードを[" & m_ChgList(i).OldCd & "]から[" & m_ChgList(i).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime & " " & m_inpmanNm, wkNm, "")
				If retCCL < 0 Then
					PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
					Return -255
				End If

				'プログレス用
				m_frmSyori.CountUp(0)
				Call Application.DoEvents()
				If m_frmSyori.CancelClicked Then
					PO_ErrMsg = "処理を中止しました。"
					Return -255
				End If

			Next

			Return 0
		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Return -255
		End Try
	End Function

	''' <summary>
	''' コード変更処理（得意先分類コード）
	''' </summary>
	''' <param name="PI_Kbn">得意先分類区分（1～5）</param>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Function ChangeTokskBnrCd(PI_Kbn As String, ByRef PO_ErrMsg As String) As Integer
		Dim retCCL As Integer

		Try
			PO_ErrMsg = ""

			Dim wkChk As Integer
			Dim wkTable As String
			Dim wkTableJpn As String
			Dim wkCol As String
			Dim wkNm As String
			' Extra WHERE text that is either empty or ends in "AND ". It is reset on each table
			' pass, so case 0's class filter never reaches M32_TOKSK or its log.
			Dim wkOtherCond As String

			For i As Integer = 0 To m_ChgList.Count - 1
				'旧コードチェック
				wkChk = FK02_Search_TokskBnr(PI_Kbn, m_ChgList(i).OldCd, False)
				' FK02_Search_TokskBnr gets PI_Kbn first, so both the old-code and new-code
				' lookups are made within that one class.
				If wkChk = 0 Then
					wkNm = gusrFK02_TokskBnr.BNR_NM.Trim
				ElseIf wkChk = Com01Def.Com01Err.Inv Then 'データ無し
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] は登録されていません"
					Return -255
				Else
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] のチェックに失敗しました"
					Return -255
				End If

				'新コードチェック
				wkChk = FK02_Search_TokskBnr(PI_Kbn, m_ChgList(i).NewCd, False)
				If wkChk = 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] は既に登録されているため指定できません"
					Return -255
				ElseIf wkChk < 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] のチェックに失敗しました"
					Return -255
				End If

				'ロック掛けながら変更
				For j As Integer = 0 To 2
					'別条件初期化
					wkOtherCond = ""

					' Only the class master gets the class filter, because it holds all five
					' classes in one table keyed by TOKSK_BNR_KBN. M32_TOKSK and its log have one
					' column per class, so PI_Kbn "3" selects TOKSK_BNR_CD3.
					Select Case j
						Case 0
							wkTable = "M31_TOKSK_BNR"
							wkTableJpn = "得意先分類マスタ"
							wkCol = "TOKSK_BNR_CD"
							' With PI_Kbn "4", the lock reads SELECT TOKSK_BNR_CD FROM
							' M31_TOKSK_BNR WITH (UPDLOCK) WHERE TOKSK_BNR_CD = old AND
							' TOKSK_BNR_KBN = '4' AND KAISYA_CD = the current company.
							wkOtherCond = " TOKSK_BNR_KBN = '" & PI_Kbn & "' AND "
						Case 1
							wkTable = "M32_TOKSK"
							wkTableJpn = "得意先マスタ"
							wkCol = "TOKSK_BNR_CD" & PI_Kbn
						Case 2
							wkTable = "MR32_TOKSK_LOG"
							wkTableJpn = "得意先履歴"
							wkCol = "TOKSK_BNR_CD" & PI_Kbn
						Case Else
							Continue For 'For J
					End Select

					'ロック
					retCCL = LockRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).OldCd, PO_ErrMsg, wkOtherCond)
					' For cases 1 and 2, wkOtherCond is empty and the class number is carried by
					' the column name instead.
					If retCCL < 0 Then
						Return retCCL
					End If

					'変更
					retCCL = ChangeRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).NewCd, m_ChgList(i).OldCd, PO_ErrMsg, wkOtherCond)
					If retCCL < 0 Then
						Return retCCL
					End If
				Next

				'履歴追加
				retCCL = FK01_WriteUnyoInfo("F70", "", "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss:fff") & ")", "得意先分類コードを[" & m_ChgList(i).OldCd & "]から[" & m_ChgList(i).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime & " " & m_inpmanNm, wkNm, "")
				' The history text just written names the code type but not PI_Kbn; ChangeHinBnrCd
				' adds PI_Kbn to its text.
				If retCCL < 0 Then
					PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
					Return -255
				End If

				'プログレス用
				m_frmSyori.CountUp(0)
				Call Application.DoEvents()
				If m_frmSyori.CancelClicked Then
					PO_ErrMsg = "処理を中止しました。"
					Return -255
				End If

			Next

			Return 0
		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Return -255
		End Try
	End Function

	''' <summary>
	''' コード変更処理（仕入先分類コード）
	''' </summary>
	''' <param name="PI_Kbn">仕入先分類区分（1～5）</param>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Function ChangeSirskBnrCd(PI_Kbn As String, ByRef PO_ErrMsg As String) As Integer
		Dim retCCL As Integer

		Try
			PO_ErrMsg = ""

			Dim wkChk As Integer
			Dim wkTable As String
			Dim wkTableJpn As String
			Dim wkCol As String
			Dim wkNm As String
			Dim wkOtherCond As String

			For i As Integer = 0 To m_ChgList.Count - 1
				'旧コードチェック
				wkChk = FK02_Search_SirskBnr(PI_Kbn, m_ChgList(i).OldCd, False)
				' The name comes from the class lookup's BNR_NM field.
				If wkChk = 0 Then
					wkNm = gusrFK02_SirskBnr.BNR_NM.Trim
				ElseIf wkChk = Com01Def.Com01Err.Inv Then 'データ無し
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] は登録されていません"
					Return -255
				Else
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] のチェックに失敗しました"
					Return -255
				End If

				'新コードチェック
				wkChk = FK02_Search_SirskBnr(PI_Kbn, m_ChgList(i).NewCd, False)
				If wkChk = 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] は既に登録されているため指定できません"
					Return -255
				ElseIf wkChk < 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] のチェックに失敗しました"
					Return -255
				End If

				'ロック掛けながら変更
				For j As Integer = 0 To 2
					'別条件初期化
					wkOtherCond = ""

					' Only the class master gets the class filter, because it holds every class
					' keyed by SIRSK_BNR_KBN. M42_SIRSK and its log have one column per class, so
					' PI_Kbn "2" selects SIRSK_BNR_CD2.
					Select Case j
						Case 0
							wkTable = "M41_SIRSK_BNR"
							wkTableJpn = "仕入先分類マスタ"
							wkCol = "SIRSK_BNR_CD"
							' With PI_Kbn "5", the condition " SIRSK_BNR_KBN = '5' AND " goes
							' between the code test and the KAISYA_CD test in both the lock and
							' the UPDATE.
							wkOtherCond = " SIRSK_BNR_KBN = '" & PI_Kbn & "' AND "
						Case 1
							wkTable = "M42_SIRSK"
							wkTableJpn = "仕入先マスタ"
							wkCol = "SIRSK_BNR_CD" & PI_Kbn
						Case 2
							wkTable = "MR42_SIRSK_LOG"
							wkTableJpn = "仕入先履歴"
							wkCol = "SIRSK_BNR_CD" & PI_Kbn
						Case Else
							Continue For 'For J
					End Select

					'ロック
					retCCL = LockRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).OldCd, PO_ErrMsg, wkOtherCond)
					If retCCL < 0 Then
						Return retCCL
					End If

					'変更
					retCCL = ChangeRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).NewCd, m_ChgList(i).OldCd, PO_ErrMsg, wkOtherCond)
					If retCCL < 0 Then
						Return retCCL
					End If
				Next

				'履歴追加
				retCCL = FK01_WriteUnyoInfo("F70", "", "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss:fff") & ")", "仕入先分類コードを[" & m_ChgList(i).OldCd & "]から[" & m_ChgList(i).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime & " " & m_inpmanNm, wkNm, "")
				' As with the customer classes, the history text just written carries no class
				' number.
				If retCCL < 0 Then
					PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
					Return -255
				End If

				'プログレス用
				m_frmSyori.CountUp(0)
				Call Application.DoEvents()
				If m_frmSyori.CancelClicked Then
					PO_ErrMsg = "処理を中止しました。"
					Return -255
				End If

			Next

			Return 0
		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Return -255
		End Try
	End Function

	''' <summary>
	''' コード変更処理（商品分類コード）
	''' </summary>
	''' <param name="PI_Kbn">商品分類区分（1～6）</param>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Function ChangeHinBnrCd(PI_Kbn As String, ByRef PO_ErrMsg As String) As Integer
		Dim retCCL As Integer

		Try
			PO_ErrMsg = ""

			Dim wkChk As Integer
			Dim wkTable As String
			Dim wkTableJpn As String
			Dim wkCol As String
			Dim wkNm As String
			Dim wkOtherCond As String

			For i As Integer = 0 To m_ChgList.Count - 1
				'旧コードチェック
				wkChk = FK02_Search_HinBnr(PI_Kbn, m_ChgList(i).OldCd, False)
				' Both lookups are made within class PI_Kbn, which the summary gives as 1 to 6.
				If wkChk = 0 Then
					wkNm = gusrFK02_HinBnr.BNR_NM.Trim
				ElseIf wkChk = Com01Def.Com01Err.Inv Then 'データ無し
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] は登録されていません"
					Return -255
				Else
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] のチェックに失敗しました"
					Return -255
				End If

				'新コードチェック
				wkChk = FK02_Search_HinBnr(PI_Kbn, m_ChgList(i).NewCd, False)
				If wkChk = 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] は既に登録されているため指定できません"
					Return -255
				ElseIf wkChk < 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] のチェックに失敗しました"
					Return -255
				End If

				'ロック掛けながら変更
				For j As Integer = 0 To 2
					'別条件初期化
					wkOtherCond = ""

					' Only the class master gets the class filter, because it holds every class
					' keyed by HIN_BNR_KBN. M52_HIN and its log have one column per class, so
					' PI_Kbn "6" selects HIN_BNR_CD6.
					Select Case j
						Case 0
							wkTable = "M51_HIN_BNR"
							wkTableJpn = "商品分類マスタ"
							wkCol = "HIN_BNR_CD"
							' With PI_Kbn "1", only rows of class 1 in M51_HIN_BNR are locked and
							' renamed. A matching code in another class is left alone.
							wkOtherCond = " HIN_BNR_KBN = '" & PI_Kbn & "' AND "
						Case 1
							wkTable = "M52_HIN"
							wkTableJpn = "商品マスタ"
							wkCol = "HIN_BNR_CD" & PI_Kbn
						Case 2
							wkTable = "MR52_HIN_LOG"
							wkTableJpn = "商品履歴"
							wkCol = "HIN_BNR_CD" & PI_Kbn
						Case Else
							Continue For 'For J
					End Select

					'ロック
					retCCL = LockRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).OldCd, PO_ErrMsg, wkOtherCond)
					If retCCL < 0 Then
						Return retCCL
					End If

					'変更
					retCCL = ChangeRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).NewCd, m_ChgList(i).OldCd, PO_ErrMsg, wkOtherCond)
					If retCCL < 0 Then
						Return retCCL
					End If
				Next

				'履歴追加
				retCCL = FK01_WriteUnyoInfo("F70", "", "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss:fff") & ")", "商品分類コード" & PI_Kbn & "を[" & m_ChgList(i).OldCd & "]から[" & m_ChgList(i).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime & " " & m_inpmanNm, wkNm, "")
				' Here the history text includes PI_Kbn, so for class 3 it reads
				' 商品分類コード3を[old]から[new]に変更.
				If retCCL < 0 Then
					PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
					Return -255
				End If

				'プログレス用
				m_frmSyori.CountUp(0)
				Call Application.DoEvents()
				If m_frmSyori.CancelClicked Then
					PO_ErrMsg = "処理を中止しました。"
					Return -255
				End If

			Next

			Return 0
		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Return -255
		End Try
	End Function

	''' <summary>
	''' コード変更処理（地区コード）
	''' </summary>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Function ChangeTikuCd(ByRef PO_ErrMsg As String) As Integer
		Dim retCCL As Integer

		Try
			PO_ErrMsg = ""

			Dim wkChk As Integer
			Dim wkTable As String
			Dim wkTableJpn As String
			Dim wkCol As String
			Dim wkNm As String
			For i As Integer = 0 To m_ChgList.Count - 1
				'旧コードチェック
				wkChk = FK02_Search_Tiku(m_ChgList(i).OldCd, False)
				If wkChk = 0 Then
					' The name comes from the BNR_NM field of the lookup result.
					wkNm = gusrFK02_Tiku.BNR_NM.Trim
				ElseIf wkChk = Com01Def.Com01Err.Inv Then 'データ無し
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] は登録されていません"
					Return -255
				Else
					PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] のチェックに失敗しました"
					Return -255
				End If

				'新コードチェック
				wkChk = FK02_Search_Tiku(m_ChgList(i).NewCd, False)
				If wkChk = 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] は既に登録されているため指定できません"
					Return -255
				ElseIf wkChk < 0 Then
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] のチェックに失敗しました"
					Return -255
				End If

				'ロック掛けながら変更
				For j As Integer = 0 To 12
					' 13 table and column pairs, all using TIKU_CD, each with a Case.
					Select Case j
						Case 0
							wkTable = "M27_TIKU"
							wkTableJpn = "地区マスタ"
							wkCol = "TIKU_CD"
						Case 1
							wkTable = "D06_JYU_HD"
							wkTableJpn = "受注ヘッダ"
							wkCol = "TIKU_CD"
						Case 2
							wkTable = "D11_URI_HD"
							wkTableJpn = "売上ヘッダ"
							wkCol = "TIKU_CD"
						Case 3
							wkTable = "D21_HTU_HD"
							wkTableJpn = "発注ヘッダ"
							wkCol = "TIKU_CD"
						Case 4
							wkTable = "D31_SIR_HD"
							wkTableJpn = "仕入ヘッダ"
							wkCol = "TIKU_CD"
						Case 5
							wkTable = "DR06_JYU_HD_LOG"
							wkTableJpn = "受注履歴ヘッダ"
							wkCol = "TIKU_CD"
						Case 6
							wkTable = "DR11_URI_HD_LOG"
							wkTableJpn = "売上履歴ヘッダ"
							wkCol = "TIKU_CD"
						Case 7
							wkTable = "DR21_HTU_HD_LOG"
							wkTableJpn = "発注履歴ヘッダ"
							wkCol = "TIKU_CD"
						Case 8
							wkTable = "DR31_SIR_HD_LOG"
							wkTableJpn = "仕入履歴ヘッダ"
							wkCol = "TIKU_CD"
						Case 9
							' The payment and billing closing tables carry TIKU_CD as well and are
							' renamed with the transactions.
							wkTable = "LS10_SIHA"
							wkTableJpn = "支払締切データ"
							wkCol = "TIKU_CD"
						Case 10
							wkTable = "LU10_SEIQ"
							wkTableJpn = "請求締切データ"
							wkCol = "TIKU_CD"
						Case 11
							wkTable = "M32_TOKSK"
							wkTableJpn = "得意先マスタ"
							wkCol = "TIKU_CD"
						Case 12
							wkTable = "M42_SIRSK"
							wkTableJpn = "仕入先マスタ"
							wkCol = "TIKU_CD"
						Case Else
							Continue For 'For J
					End Select

					'ロック
					retCCL = LockRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If

					'変更
					retCCL = ChangeRec(wkTable, wkTableJpn, wkCol, m_ChgList(i).NewCd, m_ChgList(i).OldCd, PO_ErrMsg)
					If retCCL < 0 Then
						Return retCCL
					End If
				Next

				'履歴追加
				retCCL = FK01_WriteUnyoInfo("F70", "", "コード変更履歴(" & Now.ToString("yyyy/MM/dd HH:mm:ss:fff") & ")", "地区コードを[" & m_ChgList(i).OldCd & "]から[" & m_ChgList(i).NewCd & "]に変更", PO_ErrMsg, False, False, m_chgTime & " " & m_inpmanNm, wkNm, "")
				If retCCL < 0 Then
					PO_ErrMsg = "運用設定マスタへの履歴の書き込みに失敗" & PO_ErrMsg
					Return -255
				End If

				'プログレス用
				m_frmSyori.CountUp(0)
				Call Application.DoEvents()
				If m_frmSyori.CancelClicked Then
					PO_ErrMsg = "処理を中止しました。"
					Return -255
				End If

			Next

			Return 0
		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Return -255
		End Try
	End Function

	''' <summary>
	''' デフォルトインプットマン置換え
	''' </summary>
	''' <param name="PI_OldCd">旧コード</param>
	''' <param name="PI_NewCd">新コード</param>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Function ChangeInpman(PI_OldCd As String, PI_NewCd As String, ByRef PO_ErrMsg As String) As Integer
		' Every Exit Function below returns this value; only the success path returns 0.
		ChangeInpman = -255

		Dim wkSQL As String
		' Starts as Nothing so the Finally block can tell whether a DataSet was created.
		Dim ds As DataSet = Nothing
		Try
			PO_ErrMsg = ""

			wkSQL = ""

			'INPMAN列があるテーブル取得
			wkSQL = "SELECT "
			' Lists one row per user table that has a column named INPMAN, using the SQL Server
			' catalog views syscolumns and sysobjects.
			wkSQL += " SYSOBJ.name AS TABLE_NAME "
			wkSQL += "FROM "
			wkSQL += " syscolumns AS SYSCOL, "
			wkSQL += " sysobjects AS SYSOBJ "
			wkSQL += "WHERE "
			' xtype 'U' keeps only user tables. Names starting with W are skipped, as are the
			' three shared tables excluded below.
			wkSQL += " SYSOBJ.xtype = 'U' AND "
			' SYSCOL.id = SYSOBJ.id ties each column to the table it belongs to.
			wkSQL += " SYSCOL.id = SYSOBJ.id AND "
			wkSQL += " SYSCOL.name = 'INPMAN' AND "
			wkSQL += " SYSOBJ.name NOT LIKE 'W%' "
			' Alphabetical order fixes the order in which the tables are locked and updated.
			wkSQL += "ORDER BY SYSOBJ.name"
			ds = New DataSet
			Dim sta As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(wkSQL, ds, "")
			Select Case sta
				' Inv is handled the same as Ok.
				Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
					With ds.Tables(0)
						'ロック掛けながら変更
						For i As Integer = 0 To .Rows.Count - 1
							'C21_NENGO(全社共通)は除く
							'M01_KAZEI_HD(全社共通)は除く
							'M01_KAZEI_BD(全社共通)は除く
							If .Rows(i).Item("TABLE_NAME").ToString = "C21_NENGO" Or _
								 .Rows(i).Item("TABLE_NAME").ToString = "M01_KAZEI_HD" Or _
								 .Rows(i).Item("TABLE_NAME").ToString = "M01_KAZEI_BD" Then
								' Skipped tables keep their INPMAN values even when they match the
								' old code.
								Continue For
							End If

							'ロック
							If LockRec(.Rows(i).Item("TABLE_NAME").ToString, "", "INPMAN", PI_OldCd, PO_ErrMsg) < 0 Then
								' LockRec gets an empty display name, so its messages name the
								' table itself. No company column is passed, so each listed table
								' is filtered on KAISYA_CD. Names that match LockRec's detail
								' cases go through its header join, with INPMAN as the column.
								Exit Function
							End If

							'変更
							If ChangeRec(.Rows(i).Item("TABLE_NAME").ToString, "", "INPMAN", PI_NewCd, PI_OldCd, PO_ErrMsg) < 0 Then
								' Stops at the first table that fails. Earlier tables keep their
								' new INPMAN values as far as this function goes.
								Exit Function
							End If
						Next
					End With

					' Setting ds to Nothing after Dispose stops the Finally block from disposing
					' it again.
					ds.Dispose()
					ds = Nothing
					' 0 is returned only after every listed table has been locked and updated.
					Return 0
				Case Else
					' Any status other than Ok or Inv from the table listing stops the function
					' before any INPMAN is changed.
					PO_ErrMsg = "入力担当者列があるテーブル名の取得に失敗しました"
					Exit Function
			End Select

		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			' Exit Function leaves the -255 set at the top as the result.
			Exit Function
		Finally
			' Runs on every exit, the Exit Function paths included, and ignores any error from
			' Dispose.
			Try
				If ds IsNot Nothing Then
					ds.Dispose()
				End If
			Catch ex As Exception
			End Try
		End Try
	End Function

	''' <summary>
	''' ロックを掛けながら変更対象のテーブルを読む関数
	''' </summary>
	''' <param name="PI_Table">対象テーブル名</param>
	''' <param name="PI_TableJpn">対象テーブル名（日本語名）</param>
	''' <param name="PI_Col">対象カラム名（得意先コードなどテーブルのキー）</param>
	''' <param name="PI_OldCd">旧コード</param>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <param name="PI_OtherCond">別条件（得意先分類コード１～５は「TOKSK_BNR_KBN = 1 AND 」など）</param>
	''' <param name="PI_ColNm_KaisyaCd">会社コードのカラム名</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Public Function LockRec(PI_Table As String, PI_TableJpn As String, PI_Col As String, PI_OldCd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_OtherCond As String = "", Optional ByVal PI_ColNm_KaisyaCd As String = "") As Integer
		' Every Exit Function below returns this value; only the success path returns 0.
		LockRec = -255

		Dim wkSQL As String
		Dim ds As DataSet = Nothing
		Try
			'初期化
			PO_ErrMsg = ""

			' An empty display name falls back to the table name, so every lock message names
			' something.
			If PI_TableJpn = "" Then
				PI_TableJpn = PI_Table
			End If

			' Only the code values get their quotes doubled (O'K becomes O''K). Table, column,
			' condition and company-column arguments are pasted in as given, so they must come
			' from this module's fixed strings or from the system catalog.
			PI_OldCd = Replace(PI_OldCd, "'", "''")

			wkSQL = ""
			' Detail tables lock the matching header rows (through CNTER), joined on the data
			' number, rather than the detail rows themselves. These branches build their own
			' company filter and ignore PI_OtherCond and PI_ColNm_KaisyaCd.
			Select Case PI_Table
				'明細テーブル(ヘッダを更新して、明細は得意先コード条件でSELECT)
				Case "D07_JYU_BD"
					' Header rows are locked for each detail row of this company whose code column
					' holds the old code. The UPDLOCK hint is on the header alias only.
					wkSQL = "SELECT H.CNTER FROM D06_JYU_HD AS H WITH (UPDLOCK) "
					wkSQL += "INNER JOIN " & PI_Table & " AS B ON "
					wkSQL += " B." & PI_Col & "  = '" & PI_OldCd & "' AND "
					' The company is filtered on both sides of the join with gstrKaiCd, not with
					' PI_ColNm_KaisyaCd.
					wkSQL += " B.JDATA_NO = H.JDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' "
					wkSQL += "WHERE H.KAISYA_CD = '" & gstrKaiCd & "' "
				Case "D22_HTU_BD"
					' D22_HTU_BD joins its header on HDATA_NO, where D07_JYU_BD uses JDATA_NO.
					wkSQL = "SELECT H.CNTER FROM D21_HTU_HD AS H WITH (UPDLOCK) "
					wkSQL += "INNER JOIN " & PI_Table & " AS B ON "
					wkSQL += " B." & PI_Col & "  = '" & PI_OldCd & "' AND "
					wkSQL += " B.HDATA_NO = H.HDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' "
					wkSQL += "WHERE "
					wkSQL += " H.KAISYA_CD = '" & gstrKaiCd & "' "
				Case "D12_URI_BD", "D32_SIR_BD", "D42_NYUSYU_BD", "D72_NYUKN_BD", "D81_SHA_HD"
					'支払先コードで読む場合、D81_SHA_HBのUPDATEでD81_SHA_BDが一律更新されてしまい
					'元の値に戻せないため、SHA_HDのみ変更し、SHA_BD、SHA_HBは触らないようにした
					Dim wkHdTable As String
					' Maps each detail table to its header. Case Else covers D81_SHA_HD, which
					' maps to itself, so its own rows are locked through a self-join on DATA_NO.
					Select Case PI_Table
						Case "D12_URI_BD"
							wkHdTable = "D11_URI_HD"
						Case "D32_SIR_BD"
							wkHdTable = "D31_SIR_HD"
						Case "D42_NYUSYU_BD"
							wkHdTable = "D41_NYUSYU_HD"
						Case "D72_NYUKN_BD"
							wkHdTable = "D71_NYUKN_HD"
						Case Else
							wkHdTable = "D81_SHA_HD"
					End Select
					wkSQL = "SELECT H.CNTER FROM " & wkHdTable & " AS H WITH (UPDLOCK) "
					wkSQL += "INNER JOIN " & PI_Table & " AS B ON "
					wkSQL += " B." & PI_Col & "  = '" & PI_OldCd & "' AND "
					' These five tables all join on DATA_NO.
					wkSQL += " B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' "
					wkSQL += "WHERE"
					wkSQL += " H.KAISYA_CD = '" & gstrKaiCd & "' "

				Case Else
					' WITH (UPDLOCK) keeps update locks on the matching rows for as long as the
					' enclosing transaction lasts, so another session cannot change them between
					' this read and the UPDATE in ChangeRec.
					wkSQL = "SELECT " & PI_Col & " FROM " & PI_Table & " WITH (UPDLOCK) WHERE "
					' For M24_KOZA, column KOZA_CD, old code K1 and no optional arguments, this
					' builds SELECT KOZA_CD FROM M24_KOZA WITH (UPDLOCK) WHERE KOZA_CD = 'K1' AND
					' KAISYA_CD = gstrKaiCd's value.
					wkSQL += PI_Col & "  = '" & PI_OldCd & "' AND "
					wkSQL += PI_OtherCond
					' An empty PI_ColNm_KaisyaCd means the company column is KAISYA_CD.
					' ChangeTokskCd passes UserKaisyaCd for ApplicationUsers.
					If PI_ColNm_KaisyaCd = "" Then
						wkSQL += " KAISYA_CD = '" & gstrKaiCd & "' "
					Else
						wkSQL += " " & PI_ColNm_KaisyaCd & " = '" & gstrKaiCd & "' "
					End If

			End Select

			ds = New DataSet
			' The rows read are never used. The query is run for the update locks it takes.
			Dim sta As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(wkSQL, ds, "")
			Select Case sta
				' Inv counts as success alongside Ok, the way ReadRireki treats it as an empty
				' result. A table holding no row with the old code therefore does not stop the
				' rename.
				Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
					ds.Dispose()
					ds = Nothing
					Return 0
				' Com01Err.LockErr gets its own message, separate from other failures, naming the
				' display table.
				Case Com01Def.Com01Err.LockErr
					PO_ErrMsg = "他の端末または他の処理で処理中のためロックできません。(" & PI_TableJpn & ")"
					Exit Function
				Case Else
					' Any other status, including exceptions caught inside ExecuteAdapter that it
					' reports as a status, ends up here with -255.
					PO_ErrMsg = "ロックに失敗しました。(" & PI_TableJpn & ")"
					Exit Function
			End Select

		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Exit Function
		Finally
			Try
				If ds IsNot Nothing Then
					ds.Dispose()
				End If
			Catch ex As Exception
			End Try
		End Try
	End Function

	''' <summary>
	''' ロックを掛けながら変更対象のテーブルを変更する関数
	''' </summary>
	''' <param name="PI_Table">対象テーブル名</param>
	''' <param name="PI_TableJpn">対象テーブル名（日本語名）</param>
	''' <param name="PI_Col">対象カラム名（得意先コードなどテーブルのキー）</param>
	''' <param name="PI_NewCd">新コード</param>
	''' <param name="PI_OldCd">旧コード</param>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <param name="PI_OtherCond">別条件（得意先分類コード１～５は「TOKSK_BNR_KBN = 1 AND 」など）</param>
	''' <param name="PI_ColNm_KaisyaCd">会社コードのカラム名</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Public Function ChangeRec(PI_Table As String, PI_TableJpn As String, PI_Col As String, PI_NewCd As String, PI_OldCd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_OtherCond As String = "", Optional ByVal PI_ColNm_KaisyaCd As String = "") As Integer
		' Every Exit Function below returns this value; only the success path returns 0.
		ChangeRec = -255

		Try
			PO_ErrMsg = ""

			If PI_TableJpn = "" Then
				PI_TableJpn = PI_Table
			End If

			' Both codes are quote-doubled. ChangeErrCheck refuses quotes in new codes, but this
			' escaping applies whether or not that check ran.
			PI_NewCd = Replace(PI_NewCd, "'", "''")
			PI_OldCd = Replace(PI_OldCd, "'", "''")

			Dim wkSQL As String = ""
			' One statement rewrites every row of the company that has the old code in this
			' column. The number of rows changed is not checked, so changing zero rows is also
			' success.
			wkSQL = "UPDATE " & PI_Table & " SET " & PI_Col & " = '" & PI_NewCd & "' "
			' For ChangeTikuCd's first table, renaming T1 to T2, the statement reads UPDATE
			' M27_TIKU SET TIKU_CD = 'T2' WHERE TIKU_CD = 'T1' AND KAISYA_CD = gstrKaiCd's value.
			wkSQL += "WHERE "
			wkSQL += PI_Col & " = '" & PI_OldCd & "' AND "
			' PI_OtherCond must be empty or end in "AND ", because the company filter is appended
			' straight after it. Example: " TOKSK_BNR_KBN = '2' AND " followed by the KAISYA_CD
			' filter.
			wkSQL += PI_OtherCond
			' The company column is chosen as in LockRec, so on LockRec's Case Else path the
			' UPDATE covers the locked rows. LockRec's detail branches have no counterpart here:
			' for D07_JYU_BD and the others, the UPDATE targets the detail table directly.
			If PI_ColNm_KaisyaCd = "" Then
				wkSQL += " KAISYA_CD = '" & gstrKaiCd & "' "
			Else
				wkSQL += " " & PI_ColNm_KaisyaCd & " = '" & gstrKaiCd & "' "
			End If

			Dim sta As Com01Def.Com01Err
			' The status RunSql returns, not a row count, decides the result.
			sta = gcnnMain.RunSql(wkSQL, 0)
			Select Case sta
				' Ok and Inv both fall through to Return 0.
				Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
				Case Com01Def.Com01Err.LockErr
					' Com01Err.LockErr gets a message naming the display table; the function then
					' returns -255.
					PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。(" & PI_TableJpn & ")"
					Exit Function
				Case Else
					PO_ErrMsg = "更新に失敗しました。（" & PI_TableJpn & ")"
					Exit Function
			End Select

			Return 0

		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Exit Function
		End Try
	End Function

	''' <summary>
	''' ファイル読み込みして、入れ替え対象を取得する関数
	''' </summary>
	''' <param name="PI_FilePath">読み込みファイルパス</param>
	''' <param name="PI_Skip1Line">１行目スキップするかどうか</param>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Public Function ReadFile(PI_FilePath As String, PI_Skip1Line As Boolean, ByRef PO_ErrMsg As String) As Integer
		' Stays -255 on every Exit Function path; only reading the file to its end returns 0.
		ReadFile = -255

		' Starts as Nothing so the Finally block closes the reader only if it was opened.
		Dim wkSR As System.IO.StreamReader = Nothing
		Try
			PO_ErrMsg = ""

			Dim wkLine As String
			Dim wkItem As String()
			Dim wkChgInfo As ChgInfo
			' Counts every physical line, the skipped first line included, so messages give the
			' line number as it appears in the file. With a header skipped, a bad third line is
			' reported as 3行目.
			Dim wkLineCnt As Integer

			Try
				' The file is decoded as Shift-JIS. A failure to open it is reported without the
				' exception text.
				wkSR = New System.IO.StreamReader(PI_FilePath, System.Text.Encoding.GetEncoding("Shift-JIS"))
			Catch ex As Exception
				PO_ErrMsg = "ファイルのオープンに失敗しました"
				Exit Function
			End Try

			wkLineCnt = 1
			While Not wkSR.EndOfStream
				wkLine = wkSR.ReadLine
				If PI_Skip1Line = True And wkLineCnt = 1 Then
					'無視
				Else
					' Splitting on tab must give exactly two fields: a blank line yields one field
					' and an extra tab yields three, and either stops the read. A final newline at
					' the end of the file produces no extra line.
					wkItem = Split(wkLine, vbTab)
					' "A01<tab>A02" gives two items. "A01" alone gives one and "A01<tab>A02<tab>"
					' gives three, and either of these stops the read.
					If Not wkItem.Length = 2 Then
						PO_ErrMsg = wkLineCnt & "行目の項目が２つではありません。１行に旧コードと新コードの２つを指定してください"
						' Pairs from earlier lines stay in m_ChgList when the read stops here or
						' at any later error.
						Exit Function
					End If

					' Trim is used only to test for emptiness here, so a field of spaces counts as
					' missing.
					If wkItem(0).Trim = "" Then
						PO_ErrMsg = wkLineCnt & "行目の旧コードがありません。"
						Exit Function
					End If

					If wkItem(1).Trim = "" Then
						PO_ErrMsg = wkLineCnt & "行目の新コードがありません。"
						Exit Function
					End If

					' The comparison is case-sensitive after trimming, so "abc" to "ABC" passes
					' here and is left to the per-type checks.
					If wkItem(0).Trim = wkItem(1).Trim Then
						PO_ErrMsg = wkLineCnt & "行目の旧コードと新コードが同じです。"
						Exit Function
					End If

					' Leading and trailing spaces are dropped, so " A01 " is stored as "A01".
					' Inner spaces are kept.
					wkChgInfo.Initialize(wkItem(0).Trim, wkItem(1).Trim)
					' ChgInfo is a structure, so Add stores a copy and reusing wkChgInfo for the
					' next line does not alter entries already added. Pairs are appended,
					' m_ChgList is not cleared here, and duplicate pairs are not detected.
					m_ChgList.Add(wkChgInfo)
				End If

				wkLineCnt = wkLineCnt + 1
			End While

			' On success the reader is closed here and set to Nothing, so the Finally block does
			' not close it again.
			wkSR.Close()
			wkSR.Dispose()
			wkSR = Nothing

			Return 0

		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Exit Function
		Finally
			' Closes the reader on error paths and ignores any error from closing.
			Try
				If wkSR IsNot Nothing Then
					wkSR.Close()
					wkSR.Dispose()
				End If
			Catch ex As Exception
			End Try
		End Try
	End Function

	''' <summary>
	''' 履歴を読み込みして、一覧に表示する関数
	''' </summary>
	''' <param name="PI_TaisyoNm">対象名（すべてが空文字の場合、全件表示。それ以外は前方一致）</param>
	''' <param name="PO_Date_Inpman">対象年月日＋インプットマン</param>
	''' <param name="PO_Info">対象情報</param>
	''' <param name="PO_Nm">修正対象名（コードに対する名称）</param>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0:正　常、-255:エラー</returns>
	''' <remarks>
	'''	作 成 日:	2017/01/31
	''' </remarks>
	Public Function ReadRireki(PI_TaisyoNm As String, ByRef PO_Date_Inpman As List(Of String), ByRef PO_Info As List(Of String), ByRef PO_Nm As List(Of String), ByRef PO_ErrMsg As String) As Integer
		ReadRireki = -255

		Dim wkSQL As String
		Dim ds As DataSet = Nothing
		Try

			'初期化
			PO_ErrMsg = ""
			' The three lists are cleared first, so they must be passed in already created. On
			' LockErr or any other failing status they come back empty.
			PO_Date_Inpman.Clear()
			PO_Info.Clear()
			PO_Nm.Clear()

			wkSQL = ""
			wkSQL = "SELECT UNYO_VAL, BIKOU_1, BIKOU_2 FROM C15_UNYO "
			wkSQL += "WHERE "
			' A blank or all-space PI_TaisyoNm adds no filter. Otherwise its trimmed,
			' quote-doubled text becomes a LIKE prefix, and any % or _ in it keeps its LIKE
			' meaning.
			If PI_TaisyoNm.Trim <> "" Then
				wkSQL += " UNYO_VAL LIKE '" & Replace(PI_TaisyoNm.Trim, "'", "''") & "%' AND "
			End If
			' Only rows stored under PG_ID 'F70' for the current company are read.
			wkSQL += " PG_ID = 'F70' AND KAISYA_CD = '" & gstrKaiCd & "' "				'F70で登録されているもの
			' Sorted descending as text on BIKOU_1.
			wkSQL += "ORDER BY BIKOU_1 DESC "

			ds = New DataSet
			Dim sta As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(wkSQL, ds, "")
			Select Case sta
				Case Com01Def.Com01Err.Ok
					With ds.Tables(0)
						For i As Integer = 0 To .Rows.Count - 1
							' The three lists stay aligned: index i in each comes from the same
							' row.
							PO_Date_Inpman.Add(.Rows(i).Item("BIKOU_1").ToString.Trim)
							PO_Info.Add(.Rows(i).Item("UNYO_VAL").ToString.Trim)
							PO_Nm.Add(.Rows(i).Item("BIKOU_2").ToString.Trim)
						Next
						' GoTo EndSub leaves the With block, disposes the DataSet and returns 0.
						GoTo EndSub
					End With
				' No rows: returns 0 with the three lists left empty.
				Case Com01Def.Com01Err.Inv
					Return 0
				Case Com01Def.Com01Err.LockErr
					' Com01Err.LockErr gets its own message; the function returns -255 with the
					' lists empty.
					PO_ErrMsg = "他の端末または他の処理で処理中のため履歴の取得に失敗しました。"
					Exit Function
				Case Else
					PO_ErrMsg = "履歴の取得に失敗しました。"
					Exit Function
			End Select

EndSub:
			' ds is set to Nothing after Dispose so the Finally block does not dispose it again.
			ds.Dispose()
			ds = Nothing

			Return 0

		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			Exit Function
		Finally
			Try
				If ds IsNot Nothing Then
					ds.Dispose()
				End If
			Catch ex As Exception
			End Try
		End Try
	End Function

	'*****************************************************************
	'EXP	:実行前チェックを行う関数
	'	:実行前チェック
	'IN		:PI_Taisyo	：変更対象
	'		:PO_ErrMsg	：エラーメッセージ
	'戻り値	:0：正常
	'		:-255：エラー
	'*****************************************************************
	Public Function ChangeErrCheck(PI_Taisyo As enmTaisyo, ByRef PO_ErrMsg As String) As Integer
		ChangeErrCheck = -255

		' Shift_JIS counts a half-width character as one byte and a full-width one as two, and the
		' byte-count test below relies on this.
		Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_JIS")
		Try

			'初期化
			PO_ErrMsg = ""

			' Pairs are checked in list order, and the first failure ends the check. An empty list
			' returns 0.
			For i As Integer = 0 To m_ChgList.Count - 1

				'一致しない
				If sjisEnc.GetByteCount(m_ChgList(i).NewCd) <> m_ChgList(i).NewCd.Length Then
					' "A１" has Length 2 but takes 3 Shift_JIS bytes, so it is refused here. Only
					' the new code is tested this way.
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] に全角文字が入っています"
					Exit Function
				End If

				'シングルクオーテーション
				If m_ChgList(i).NewCd.IndexOf("'") >= 0 Then
					' Only the new code is tested for quotes. Old codes still reach the SQL, where
					' LockRec and ChangeRec double their quotes.
					PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています"
					Exit Function
				End If

				' Full-width characters are refused just above, so Length here equals the
				' Shift_JIS byte count and each limit below is also a byte limit.
				Select Case PI_Taisyo
					Case enmTaisyo.TokskCd
						' The fourteen-nines code is refused as both old and new code, and new
						' codes may have at most 14 characters.
						If m_ChgList(i).OldCd = "99999999999999" Then
							' The reserved test is an exact string match, so the same digits with
							' a leading space would not match. ReadFile trims both codes, though.
							PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] はシステムで使用するため変更できません"
							Exit Function
						ElseIf m_ChgList(i).NewCd = "99999999999999" Then
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] はシステムで使用するため登録できません"
							Exit Function
						ElseIf m_ChgList(i).NewCd.Length > 14 Then
							' A 15-character new code such as 123456789012345 passes both
							' reserved-value tests and is refused here.
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] の桁数が" & 14 & "桁を超えています"
							Exit Function
						End If
					Case enmTaisyo.SirskCd
						' The supplier rules match the customer rules: the same reserved value for
						' both codes and the same 14-character limit.
						If m_ChgList(i).OldCd = "99999999999999" Then
							PO_ErrMsg = "旧コード [ " & m_ChgList(i).OldCd & "] はシステムで使用するため変更できません"
							Exit Function
						ElseIf m_ChgList(i).NewCd = "99999999999999" Then
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & "] はシステムで使用するため登録できません"
							Exit Function
						ElseIf m_ChgList(i).NewCd.Length > 14 Then
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] の桁数が" & 14 & "桁を超えています"
							Exit Function
						End If
					Case enmTaisyo.HinCd
						' HinCd, NounyuCd and ChokusoCd share the 14-character limit and have no
						' reserved value.
						If m_ChgList(i).NewCd.Length > 14 Then
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] の桁数が" & 14 & "桁を超えています"
							Exit Function
						End If
					Case enmTaisyo.NounyuCd
						If m_ChgList(i).NewCd.Length > 14 Then
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] の桁数が" & 14 & "桁を超えています"
							Exit Function
						End If
					Case enmTaisyo.ChokusoCd
						If m_ChgList(i).NewCd.Length > 14 Then
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] の桁数が" & 14 & "桁を超えています"
							Exit Function
						End If
					Case enmTaisyo.SoukoCd
						' SoukoCd allows at most 4 characters, so 12345 is refused.
						If m_ChgList(i).NewCd.Length > 4 Then
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] の桁数が" & 4 & "桁を超えています"
							Exit Function
						End If
					Case enmTaisyo.JigyouCd
						' JigyouCd allows at most 2 characters, so 100 is refused.
						If m_ChgList(i).NewCd.Length > 2 Then
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] の桁数が" & 2 & "桁を超えています"
							Exit Function
						End If
					Case enmTaisyo.BukaCd
						' BukaCd allows at most 4 characters.
						If m_ChgList(i).NewCd.Length > 4 Then
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] の桁数が" & 4 & "桁を超えています"
							Exit Function
						End If
					Case enmTaisyo.TanCd
						' 9999 is refused as both old and new code; the messages name it the
						' administrator's staff code.
						If m_ChgList(i).OldCd = "9999" Then
							PO_ErrMsg = "旧コードに管理者の担当者コード [ 9999] は指定できません"
							Exit Function
						End If
						If m_ChgList(i).NewCd = "9999" Then
							PO_ErrMsg = "新コードに管理者の担当者コード [ 9999] は指定できません"
							Exit Function
						End If
						' The logged-in staff code (gstrInpMan) is refused as an old code, so the
						' session's own staff code is never renamed during the run.
						If m_ChgList(i).OldCd = gstrInpMan Then
							' gstrInpMan is compared exactly, so the refusal applies only when the
							' old code has the same spelling and case as the login code.
							PO_ErrMsg = "ログイン担当者のコードを変更することはできません" & vbCrLf & "別の担当者でログインして担当者コードを変更してください"
							Exit Function
						End If

						' The length test comes after the reserved-code and login checks, so the
						' five-character 99999 is caught here, not by the 9999 test.
						If m_ChgList(i).NewCd.Length > 4 Then
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] の桁数が" & 4 & "桁を超えています"
							Exit Function
						End If
					Case enmTaisyo.KozaCd
						' KozaCd allows at most 7 characters.
						If m_ChgList(i).NewCd.Length > 7 Then
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] の桁数が" & 7 & "桁を超えています"
							Exit Function
						End If
					Case enmTaisyo.TokskBnrCd1, enmTaisyo.TokskBnrCd2, enmTaisyo.TokskBnrCd3, enmTaisyo.TokskBnrCd4, enmTaisyo.TokskBnrCd5
						' All five TokskBnr classes share the 4-character limit; the class number
						' makes no other difference here.
						If m_ChgList(i).NewCd.Length > 4 Then
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] の桁数が" & 4 & "桁を超えています"
							Exit Function
						End If
					Case enmTaisyo.SirskBnrCd1, enmTaisyo.SirskBnrCd2, enmTaisyo.SirskBnrCd3, enmTaisyo.SirskBnrCd4, enmTaisyo.SirskBnrCd5
						' All five SirskBnr classes share the 4-character limit.
						If m_ChgList(i).NewCd.Length > 4 Then
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] の桁数が" & 4 & "桁を超えています"
							Exit Function
						End If
					Case enmTaisyo.HinBnrCd1, enmTaisyo.HinBnrCd2, enmTaisyo.HinBnrCd3, enmTaisyo.HinBnrCd4, enmTaisyo.HinBnrCd5, enmTaisyo.HinBnrCd6
						' All six HinBnr classes share the 4-character limit.
						If m_ChgList(i).NewCd.Length > 4 Then
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] の桁数が" & 4 & "桁を超えています"
							Exit Function
						End If
					Case enmTaisyo.TikuCd
						' TikuCd allows at most 4 characters.
						If m_ChgList(i).NewCd.Length > 4 Then
							PO_ErrMsg = "新コード [ " & m_ChgList(i).NewCd & " ] の桁数が" & 4 & "桁を超えています"
							Exit Function
						End If
				End Select
			Next

			' Reached only when every pair passed the checks for the chosen type.
			Return 0


		Catch ex As Exception
			Dim st As New StackTrace()
			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
			' An exception inside the loop returns -255 with its text.
			Exit Function
		End Try
	End Function
End Module
