Option Explicit On
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors.Events
Imports GrapeCity.Win.ElementTabs
Imports GrapeCity.Win.CodeFinder
Imports System.Data.SqlClient
Imports System.Text
Imports VBReport8.Viewer
Imports VBReport8.CellReport
Imports VBReport8.CellReport.ReOperator
Imports VBReport8.CellReport.ReExcelOperator
Imports GrapeCity.Spreadsheet

''' <summary>
''' Builds and runs the SQL behind a slip-issuing screen: a list of order headers filtered by the
''' conditions in m_Joken, the line details for the orders chosen in m_dtPrintOn, and the update
''' that marks those orders as issued. SubMakeJokenSql refills the shared m_JokenSql builder with
''' conditions that each end in "AND", and GetData_Denpyo places them between WHERE and the
''' company-code condition, which closes the chain. Loaded tables replace any same-named table in
''' the caller's DataSet and are also kept in m_dtDenpyo and m_dtMeisai. Print settings are read
''' from and written back to operational info under "DL02", and Joken.Initialize resets the filters
''' before loading those settings. Functions start at cERR_TRAP and switch to cFRS_NORMAL only on
''' success, with the reason in PO_ErrMsg.
''' </summary>
Module MDL_DL02_001

	''' <summary>
	''' Shared condition text rebuilt by SubMakeJokenSql. Every fragment ends in "AND ", so whoever
	''' splices it in must append one more condition after it.
	''' </summary>
	Public m_JokenSql As New StringBuilder

	''' <summary>伝票データの取得（帳票表示用）</summary>
	Public Function GetData_Denpyo(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

		' Loads the filtered header list into table "Denpyo" and keeps it in m_dtDenpyo. An
		' existing "Denpyo" table is removed first, and the error raised when none exists is
		' swallowed, so the adapter fills a fresh table rather than adding to old rows.
		Dim L_SQL As New StringBuilder

		Dim L_intRtn As Integer

		Try
			' Preset to the error code so that every early exit below reports failure.
			GetData_Denpyo = cERR_TRAP

			PO_ErrMsg = ""
			L_SQL.Length = 0

			' The inner DISTINCT collapses the one-row-per-line result of the detail join back to
			' one row per header. The outer SELECT only wraps it so the ORDER BY applies to the
			' derived table.
			L_SQL.AppendLine("SELECT A.* FROM ")
			L_SQL.AppendLine("(")

			L_SQL.AppendLine("SELECT DISTINCT ")
			L_SQL.AppendLine(" H.DEN_YMD, ")
			L_SQL.AppendLine(" H.JDATA_NO, ")
			L_SQL.AppendLine(" H.JYU_NO, ")
			L_SQL.AppendLine(" H.TOKSK_CD, ")
			L_SQL.AppendLine(" H.TOKSK_NM1, ")
			L_SQL.AppendLine(" H.NOUNYU_NM1, ")
			L_SQL.AppendLine(" H.NOUKI_YMD, ")
			L_SQL.AppendLine(" TN.TAN_RM, ")
			L_SQL.AppendLine(" INP.TAN_RM AS INPMAN_RM ")
			L_SQL.AppendLine("FROM ")
			L_SQL.AppendLine(" D06_JYU_HD AS H ")
			' An inner join on lines means headers with no lines are never listed. The join is
			' needed because item, remark and mark filters test B columns.
			L_SQL.AppendLine(" INNER JOIN D07_JYU_BD AS B ON B.JDATA_NO = H.JDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
			' An inner join is required because the GAIKOKU_FL condition is always applied to TK.
			' Headers whose customer is missing from the master are dropped.
			L_SQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
			' Left joins keep the header when the staff code has no master row, leaving TAN_RM or
			' INPMAN_RM null. M29 is joined twice, once for the person in charge and once for the
			' person who entered the order.
			L_SQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
			L_SQL.AppendLine(" LEFT JOIN M29_TANTO AS INP ON INP.TAN_CD = H.INPMAN AND INP.KAISYA_CD = '" & gstrKaiCd & "' ")

			'条件追加
			L_intRtn = SubMakeJokenSql(PO_ErrMsg)

			L_SQL.AppendLine("WHERE ")
			L_SQL.Append(m_JokenSql)			'''' 条件追加
			' Closes the AND chain. With only JDataNo "123" set, the WHERE becomes TK.GAIKOKU_FL =
			' ... AND H.JDATA_NO = '123' AND H.KAISYA_CD = '...'.
			L_SQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

			L_SQL.AppendLine(") AS A ")
			L_SQL.AppendLine(" ORDER BY ")
			' Newest slip date first, then highest order number within the same date.
			L_SQL.AppendLine(" A.DEN_YMD DESC, A.JYU_NO DESC ")

			'******************************************************************************
			'   SQLの実行
			'******************************************************************************
			Try
				'既存テーブルの削除
				PO_ds.Tables.Remove("Denpyo")
			Catch ex As Exception
			End Try

			'読込実行
			If gcnnMain.ExecuteAdapter(L_SQL.ToString, PO_ds, "Denpyo") < 0 Then
				' A negative return from ExecuteAdapter is the failure signal; the result stays
				' cERR_TRAP.
				PO_ErrMsg = "伝票データの読み込みに失敗しました"
				Exit Function
			End If

			m_dtDenpyo = PO_ds.Tables("Denpyo")

			GetData_Denpyo = cFRS_NORMAL

		Catch ex As Exception

			' Frame 0 of a new StackTrace is this method, so the message names this function and
			' its module.
			Dim F_objStack As StackFrame = New StackTrace().GetFrame(0)

			PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & F_objStack.GetMethod.ReflectedType.ToString & vbNewLine & F_objStack.GetMethod.Name

			Exit Function
		End Try


	End Function

	''' <summary>条件をsqlに渡す形へ整形</summary>
	Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer

		' Cleared so that repeated searches do not accumulate fragments from earlier calls.
		m_JokenSql.Length = 0
		Dim L_ds As New DataSet		 'レポート用

		SubMakeJokenSql = cERR_TRAP

		With m_Joken

			'外国手数料データ「0」以外(外国手数料意外が受注対象)
			m_JokenSql.AppendLine(" TK.GAIKOKU_FL = " & cINT_FALSE & " AND ")

			' A given order data number replaces every other filter. Single quotes are doubled so
			' the value stays inside its literal.
			If .JDataNo <> "" Then		 ''受注データNo指定
				m_JokenSql.AppendLine(" H.JDATA_NO = '" & .JDataNo.Replace("'", "''") & "' AND ")
				SubMakeJokenSql = cFRS_NORMAL
			Else
				'発行済・未発行
				Select Case .HakkoKbn
					' enmHakkoKbn.All matches no case and adds no condition, so issued and
					' unissued orders are both listed.
					Case enmHakkoKbn.Yet		 '未発行
						m_JokenSql.AppendLine(" H.DENHA_FL = '0' AND ")
					Case enmHakkoKbn.Already		 '発行済
						m_JokenSql.AppendLine(" H.DENHA_FL = '1' AND ")
				End Select

				If .NoukiYmdFr <> "" Then
					' Each bound is optional and inclusive, so a range can be left open at either
					' end.
					m_JokenSql.AppendLine(" H.NOUKI_YMD >= '" & .NoukiYmdFr.Replace("'", "''") & "' AND ")		''納期
				End If
				If .NoukiYmdTo <> "" Then
					m_JokenSql.AppendLine(" H.NOUKI_YMD <= '" & .NoukiYmdTo.Replace("'", "''") & "' AND ")
				End If
				If .ChgYmdFr <> "" Then
					' The date from Com06_DayFmt is padded with times to cover whole days. From =
					' To = the same day matches everything changed on that day.
					m_JokenSql.AppendLine(" H.CHG_YMD >= '" & Com06_DayFmt(.ChgYmdFr) & " 00:00:00' AND ")		 ''変更日
				End If
				If .ChgYmdTo <> "" Then
					m_JokenSql.AppendLine(" H.CHG_YMD <= '" & Com06_DayFmt(.ChgYmdTo) & " 23:59:59' AND ")
				End If
				If .JyuNoFr <> "" Then
					m_JokenSql.AppendLine(" H.JYU_NO >= '" & .JyuNoFr.Replace("'", "''") & "' AND ")		''受注No
				End If
				If .JyuNoTo <> "" Then
					m_JokenSql.AppendLine(" H.JYU_NO <= '" & .JyuNoTo.Replace("'", "''") & "' AND ")
				End If
				If .DenYmdFr <> "" Then
					m_JokenSql.AppendLine(" H.DEN_YMD >= '" & .DenYmdFr.Replace("'", "''") & "' AND ")		''伝票日付
				End If
				If .DenYmdTo <> "" Then
					m_JokenSql.AppendLine(" H.DEN_YMD <= '" & .DenYmdTo.Replace("'", "''") & "' AND ")
				End If

				If .TokskCd <> "" Then
					m_JokenSql.AppendLine(" H.TOKSK_CD = '" & .TokskCd.Replace("'", "''") & "' AND ")		''得意先コード
				End If
				If .TokskNm_Like <> "" Then			 '得意先名
					' Partial match, case-insensitive through LOWER on both sides, against either
					' name column. The parentheses keep the OR inside one term of the AND chain.
					m_JokenSql.AppendLine(" (LOWER(H.TOKSK_NM1) LIKE LOWER('%" & Com06_ForSql(.TokskNm_Like, False) & "%')" &
									   " OR " & " LOWER(H.TOKSK_NM2) LIKE LOWER('%" & Com06_ForSql(.TokskNm_Like, False) & "%')) AND ")
				End If
				If .NounyuCd <> "" Then		 ''納入先コード
					m_JokenSql.AppendLine(" H.NOUNYU_CD = '" & .NounyuCd.Replace("'", "''") & "' AND ")
				End If
				If .NounyuNm_Like <> "" Then		 '納入先名
					m_JokenSql.AppendLine(" (LOWER(H.NOUNYU_NM1) LIKE LOWER('%" & Com06_ForSql(.NounyuNm_Like, False) & "%')" &
									   " OR " & " LOWER(H.NOUNYU_NM2) LIKE LOWER('%" & Com06_ForSql(.NounyuNm_Like, False) & "%')) AND ")
				End If

				If .JigyouCd <> "" Then		 ''事業所
					m_JokenSql.AppendLine(" H.JIGYOU_CD = '" & .JigyouCd.Replace("'", "''") & "' AND ")
				End If
				If .BukaCd <> "" Then		 ''部課
					m_JokenSql.AppendLine(" H.BUKA_CD = '" & .BukaCd.Replace("'", "''") & "' AND ")
				End If
				If .TanCd <> "" Then		 ''担当者
					m_JokenSql.AppendLine(" H.TAN_CD = '" & .TanCd.Replace("'", "''") & "' AND ")
				End If
				If .Tekiyou_Like <> "" Then		 ''適用（ヘッダー）
					m_JokenSql.AppendLine(" (LOWER(H.TEKI_NM1) LIKE LOWER('%" & Com06_ForSql(.Tekiyou_Like, False) & "%')" &
									   " OR " & " LOWER(H.TEKI_NM2) LIKE LOWER('%" & Com06_ForSql(.Tekiyou_Like, False) & "%')) AND ")
				End If
				If .TokskTno_Like <> "" Then		 ''先方伝票NO
					m_JokenSql.AppendLine(" LOWER(H.TOKSK_TNO) LIKE LOWER('%" & Com06_ForSql(.TokskTno_Like, False) & "%') AND ")
				End If
				If .HinCd <> "" Then		 ''品コード
					' A line-level filter. Because the header query is DISTINCT, an order appears
					' once if any of its lines match.
					m_JokenSql.AppendLine(" B.HIN_CD = '" & .HinCd.Replace("'", "''") & "' AND ")
				End If
				If .HinNm_Like <> "" Then		 ''品名・規格
					m_JokenSql.AppendLine(" (LOWER(B.HIN_NM1) LIKE LOWER('%" & Com06_ForSql(.HinNm_Like, False) & "%')" &
									   " OR " & " LOWER(B.KIKAKU) LIKE LOWER('%" & Com06_ForSql(.HinNm_Like, False) & "%')) AND ")
				End If
				If .Kenmei_Like <> "" Then		''件名
					m_JokenSql.AppendLine(" (LOWER(H.KENMEI) LIKE LOWER('%" & Com06_ForSql(.Kenmei_Like, False) & "%')) AND ")
				End If
				If .Bikou_Like <> "" Then		''明細備考
					m_JokenSql.AppendLine(" (LOWER(B.BIKOU) LIKE LOWER('%" & Com06_ForSql(.Bikou_Like, False) & "%')) AND ")
				End If

				' enmMark.All adds no condition on CHECK_MK.
				If .Mark = enmMark.MarkOn Then
					m_JokenSql.AppendLine(" B.CHECK_MK = 1 AND ")
				ElseIf .Mark = enmMark.MarkOff Then
					m_JokenSql.AppendLine(" B.CHECK_MK = 0 AND ")
				End If

				If .Inpman <> "" Then		''入力者
					' Matches the raw input-person code on the header, not the name joined from
					' M29.
					m_JokenSql.AppendLine(" H.INPMAN = '" & .Inpman.Replace("'", "''") & "' AND ")		'''条件はH.INPMANで
				End If

				' Both branches end normal, so the result is cERR_TRAP only if an exception
				' escapes to the caller.
				SubMakeJokenSql = cFRS_NORMAL
			End If

		End With

	End Function


	''' <summary>明細データの取得（帳票表示用）</summary>
	Public Function GetData_Meisai(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

		' Loads printable line details into table "Meisai" and m_dtMeisai, for exactly the orders
		' listed in m_dtPrintOn. The m_Joken filters are not applied here.
		Dim L_SQL As New StringBuilder

		Dim L_intRtn As Integer

		Try
			GetData_Meisai = cERR_TRAP

			PO_ErrMsg = ""
			L_SQL.Length = 0

			L_SQL.AppendLine("SELECT ")
			L_SQL.AppendLine(" H.TOKSK_CD, ")
			L_SQL.AppendLine(" H.DEN_YMD, ")
			L_SQL.AppendLine(" H.NOUKI_YMD, ")
			L_SQL.AppendLine(" H.JDATA_NO, ")
			L_SQL.AppendLine(" H.JYU_NO, ")
			L_SQL.AppendLine(" H.TOKSK_NM1, ")
			L_SQL.AppendLine(" H.TOKSK_NM2, ")
			L_SQL.AppendLine(" H.MEMO, ")
			' IsNull turns missing master values into '' so report cells get empty text instead of
			' DBNull.
			L_SQL.AppendLine(" IsNull(TK.POST_NO, '') AS TOKSK_POST_NO, ")
			L_SQL.AppendLine(" IsNull(TK.ADR1, '') AS TOKSK_ADR1, ")
			L_SQL.AppendLine(" IsNull(TK.ADR2, '') AS TOKSK_ADR2, ")
			L_SQL.AppendLine(" IsNull(TK.TELNO, '') AS TOKSK_TELNO, ")
			L_SQL.AppendLine(" IsNull(TK.FAXNO, '') AS TOKSK_FAXNO, ")
			L_SQL.AppendLine(" IsNull(TK.KEISYO_NM, '') AS TOKSK_KEISYO_NM,  ")
			L_SQL.AppendLine(" H.TOKSK_TNO, ")
			L_SQL.AppendLine(" H.GOTANTOU, ")
			L_SQL.AppendLine(" H.TEKI_NM1, ")
			L_SQL.AppendLine(" H.TEKI_NM2, ")
			L_SQL.AppendLine(" H.TAX_PROC_FL, ")
			L_SQL.AppendLine(" H.JIGYOU_CD, ")
			L_SQL.AppendLine(" H.KENMEI, ")
			L_SQL.AppendLine(" H.NOUNYU_NM1,  ")
			L_SQL.AppendLine(" H.NOUNYU_NM2,  ")
			L_SQL.AppendLine(" H.POST_NO AS NOUNYU_POST_NO,  ")
			L_SQL.AppendLine(" H.ADR1 AS NOUNYU_ADR1,  ")
			L_SQL.AppendLine(" H.ADR2 AS NOUNYU_ADR2,  ")
			L_SQL.AppendLine(" H.TELNO AS NOUNYU_TELNO,  ")
			L_SQL.AppendLine(" H.FAXNO AS NOUNYU_FAXNO,  ")
			L_SQL.AppendLine(" B.DENKU_CD, ")
			L_SQL.AppendLine(" B.HIN_CD, ")
			L_SQL.AppendLine(" B.HIN_NM1, ")
			L_SQL.AppendLine(" B.KIKAKU, ")
			L_SQL.AppendLine(" B.LINE_NO, ")
			L_SQL.AppendLine(" B.NOUKI_YMD AS MEI_NOUKI_YMD, ")
			L_SQL.AppendLine(" B.SUR, ")
			L_SQL.AppendLine(" B.CASE_SUR, ")
			L_SQL.AppendLine(" B.JUR, ")
			L_SQL.AppendLine(" B.IRI_SUR, ")
			L_SQL.AppendLine(" B.TANI_NM, ")
			L_SQL.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
			L_SQL.AppendLine(" IsNull(HN.JUR_TANI_NM, '') AS JUR_TANI_NM, ")
			L_SQL.AppendLine(" B.TANKA, ")
			L_SQL.AppendLine(" B.KIN, ")
			L_SQL.AppendLine(" B.ZEIOFF, ")
			L_SQL.AppendLine(" B.IKKATUZEI, ")
			L_SQL.AppendLine(" B.BIKOU, ")
			L_SQL.AppendLine(" TK.KEISYO_NM, ")
			L_SQL.AppendLine(" IsNull(TN.TAN_NM, '') AS TAN_NM, ")
			L_SQL.AppendLine(" IsNull(DN.DENKU_RM, '') AS DENKU_RM, ")
			L_SQL.AppendLine(" IsNull(JI.JIGYOU_NM, '') AS JIGYOU_NM, ")
			L_SQL.AppendLine(" IsNull(KA.KAISYA_NM, '') AS JISYA_KAISYA_NM, ")
			L_SQL.AppendLine(" IsNull(KA.POST_NO, '') AS JISYA_POST_NO, ")
			L_SQL.AppendLine(" IsNull(KA.ADR1, '') AS JISYA_ADR1, ")
			L_SQL.AppendLine(" IsNull(KA.ADR2, '') AS JISYA_ADR2, ")
			L_SQL.AppendLine(" IsNull(KA.TELNO, '') AS JISYA_TELNO, ")
			L_SQL.AppendLine(" IsNull(KA.FAXNO, '') AS JISYA_FAXNO, ")
			L_SQL.AppendLine(" IsNull(KA.KAISYA_NM, '') AS KAISYA_NM, ")
			L_SQL.AppendLine(" IsNull(JG.PRINT_MOJI1, '') AS PRINT_MOJI1, ")
			L_SQL.AppendLine(" IsNull(JG.PRINT_MOJI2, '') AS PRINT_MOJI2, ")
			L_SQL.AppendLine(" IsNull(JG.PRINT_MOJI3, '') AS PRINT_MOJI3, ")
			L_SQL.AppendLine(" IsNull(JG.PRINT_MOJI4, '') AS PRINT_MOJI4, ")
			L_SQL.AppendLine(" IsNull(JG.PRINT_MOJI5, '') AS PRINT_MOJI5, ")
			L_SQL.AppendLine(" IsNull(INS.OUTHIN_CD, '') AS OUTHIN_CD, ")
			L_SQL.AppendLine(" IsNull(INS.HIN_NM, '') AS OUTHIN_NM1, ")
			L_SQL.AppendLine(" IsNull(INS.HIN_NM2, '') AS OUTHIN_NM2 ")
			L_SQL.AppendLine("FROM ")
			L_SQL.AppendLine(" D06_JYU_HD AS H ")
			L_SQL.AppendLine(" INNER JOIN D07_JYU_BD AS B ON B.JDATA_NO = H.JDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
			L_SQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
			L_SQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
			L_SQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
			L_SQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
			L_SQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & gstrKaiCd & "' ")
			' Print names are keyed by customer and item together. The left join keeps lines
			' without such a row, giving '' for the OUTHIN columns.
			L_SQL.AppendLine(" LEFT JOIN M09_TOKSK_HIN_INSATU AS INS ON INS.TOKSK_CD = H.TOKSK_CD AND INS.HIN_CD = B.HIN_CD AND INS.KAISYA_CD = '" & gstrKaiCd & "' ")
			L_SQL.AppendLine(" LEFT JOIN C06_DENKU AS DN ON DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
			' Joined on company code alone, so every row carries the issuing company's name and
			' address.
			L_SQL.AppendLine(" LEFT JOIN M02_KAISYA AS KA ON KA.KAISYA_CD = '" & gstrKaiCd & "' ")
			' M20 is joined a second time, as JG, to supply the five print-text columns alongside
			' the JI name join.
			L_SQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = H.JIGYOU_CD AND JG.KAISYA_CD = '" & gstrKaiCd & "' ")

			L_SQL.AppendLine("WHERE ")
			' Only lines numbered below gunyTAX_LAST_LINE_NO are printed.
			L_SQL.AppendLine(" B.LINE_NO < " & gunyTAX_LAST_LINE_NO & " AND  ")

			'条件（発行チェックがあればデータ取得）

			'条件作成
			Dim L_strJDataNo$ = ""
			' Builds a comma list from the chosen rows; rows 101, 102 and 105 give "101,102,105".
			' Values are inserted without quotes, so they are compared as numbers. With no rows
			' the statement becomes IN (), which SQL Server rejects, so the load fails.
			For i% = 0 To m_dtPrintOn.Rows.Count - 1
				If i = 0 Then
					L_strJDataNo = m_dtPrintOn.Rows(i).Item("JDATA_NO")
				Else
					L_strJDataNo = L_strJDataNo & "," & m_dtPrintOn.Rows(i).Item("JDATA_NO")
				End If
			Next

			L_SQL.AppendLine(" (H.JDATA_NO IN (" & L_strJDataNo & ")) AND  ")
			' Only lines with these slip division codes are printed.
			L_SQL.AppendLine(" (B.DENKU_CD IN ('410','420','430','490','491')) AND  ")
			L_SQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

			L_SQL.AppendLine(" ORDER BY ")
			' Keeps each order's lines together and in line order.
			L_SQL.AppendLine(" H.DEN_YMD DESC, H.JDATA_NO DESC, B.LINE_NO ASC ")

			'******************************************************************************
			'   SQLの実行
			'******************************************************************************
			Try
				'既存テーブルの削除
				PO_ds.Tables.Remove("Meisai")
			Catch ex As Exception
			End Try

			'読込実行
			If gcnnMain.ExecuteAdapter(L_SQL.ToString, PO_ds, "Meisai") < 0 Then
				PO_ErrMsg = "明細データの読み込みに失敗しました"
				Exit Function
			End If

			m_dtMeisai = PO_ds.Tables("Meisai")

			GetData_Meisai = cFRS_NORMAL

		Catch ex As Exception

			Dim F_objStack As StackFrame = New StackTrace().GetFrame(0)

			PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & F_objStack.GetMethod.ReflectedType.ToString & vbNewLine & F_objStack.GetMethod.Name

			Exit Function
		End Try


	End Function


	''' <summary>
	''' 伝票発行フラグの更新
	''' </summary>
	''' <param name="PO_ErrMsg">エラーメッセージ</param>
	''' <returns>0=正常, 0以外=異常</returns>
	''' <remarks>
	''' </remarks>
	Public Function Update_DENHA_FL(ByRef PO_ErrMsg As String) As Integer
		' Sets DENHA_FL = 1 for every order in m_dtPrintOn inside one transaction, so any failure
		' leaves none of them marked.
		Dim L_sql As New StringBuilder
		Dim ds As DataSet
		Dim intRec As Integer
		Dim rtn As Com01Def.Com01Err
		Dim trnOpen As Boolean

		Update_DENHA_FL = cERR_TRAP
		' Tells the Finally block whether a transaction is open and must be rolled back.
		trnOpen = False
		Try

			PO_ErrMsg = ""

			Dim strJDataNo$ = ""
			rtn = gcnnMain.BeginTrans
			If rtn <> Com01Def.Com01Err.Success Then
				PO_ErrMsg = "トランザクションの開始に失敗しました。"
				GoTo ERR_EXIT				 '異常終了
			End If
			trnOpen = True

			For i As Integer = 0 To m_dtPrintOn.Rows.Count - 1
				strJDataNo = m_dtPrintOn.Rows(i).Item("JDATA_NO")

				'■■■データの存在チェックORロック■■■
				L_sql.Length = 0
				' A read of the row used as an existence and lock check before updating. The
				' outcome comes from ExecuteAdapter's return code.
				L_sql.AppendLine("SELECT CNTER FROM D06_JYU_HD WHERE JDATA_NO = " & strJDataNo & " AND KAISYA_CD = '" & gstrKaiCd & "'")
				ds = New DataSet
				rtn = gcnnMain.ExecuteAdapter(L_sql.ToString, ds, "")
				' LockErr means the row is held elsewhere, Inv means it has been deleted, and any
				' other non-success code aborts as a lock failure.
				Select Case rtn
					Case Com01Def.Com01Err.Success	 '正常
					Case Com01Def.Com01Err.LockErr
						PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（受注データNo= " & strJDataNo & "）"
						' Leaving the Try through GoTo still runs Finally. There the result is
						' still cERR_TRAP with trnOpen True, so everything done so far is rolled
						' back.
						GoTo ERR_EXIT				 '異常終了
					Case Com01Def.Com01Err.Inv
						PO_ErrMsg = "他の端末または他の処理により削除されています（受注データNo= " & strJDataNo & "）"
						GoTo ERR_EXIT				 '異常終了
					Case Else
						PO_ErrMsg = "受注受注データのロックに失敗しました（受注データNo= " & strJDataNo & "）"
						GoTo ERR_EXIT				 '異常終了
				End Select
				ds.Dispose()
				ds = Nothing

				'■■■更新■■■
				L_sql.Length = 0
				' Value 1 matches the DENHA_FL = '1' filter for enmHakkoKbn.Already, moving these
				' orders from the unissued list to the issued list.
				L_sql.AppendLine("UPDATE D06_JYU_HD SET DENHA_FL = 1 WHERE JDATA_NO = " & strJDataNo & " AND KAISYA_CD = '" & gstrKaiCd & "'")
				rtn = gcnnMain.RunSql(L_sql.ToString, intRec)
				If rtn <> Com01Def.Com01Err.Success Then
					PO_ErrMsg = "伝票発行フラグの更新に失敗しました（受注データNo= " & strJDataNo & "）"
					GoTo ERR_EXIT				 '異常終了
				End If

			Next

			' Committed only after every order succeeds. trnOpen is cleared so Finally does not
			' roll back.
			gcnnMain.Commit()
			trnOpen = False

			Update_DENHA_FL = cFRS_NORMAL
		Catch ex As Exception
			Dim objStack As StackFrame = New StackTrace().GetFrame(0)

			PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & objStack.GetMethod.ReflectedType.ToString & vbNewLine & objStack.GetMethod.Name
		Finally
			' Covers both exceptions and GoTo exits, since in each case the result is still not
			' cFRS_NORMAL.
			If Update_DENHA_FL <> cFRS_NORMAL And trnOpen Then
				gcnnMain.RollBack()
				trnOpen = False
			End If
		End Try

		' The normal path skips the label; both paths end with the return value already set.
		Exit Function

ERR_EXIT:

	End Function

	'******************************************************************************
	'機能：運用情報（DL02の共通項目）の読み込み
	'　　　　読み込んだ値を印字条件へ設定する
	'******************************************************************************
	Sub ReadUnyo_Kyoyu()

		Dim strValue$ = ""

		Try

			Dim L_strData$ = ""

			' Each key is looked up into L_strData. If the value is not numeric, CInt throws and
			' the catch keeps the current setting.
			FK01_GetUnyoInfoOne("DL02", "", "SUR_INJI_DEC_ZERO", L_strData, strValue, "", "", "")
			Try
				' The integer is stored straight into the enum: 0 Nasi, 1 Zero, 2 Space.
				m_Joken.SurInjiDecZero = CInt(L_strData)
			Catch ex As Exception
			End Try

			' Reset before each lookup so a previous key's value is not reused if the call leaves
			' it untouched.
			L_strData = ""
			FK01_GetUnyoInfoOne("DL02", "", "JUR_INJI_DEC_ZERO", L_strData, strValue, "", "", "")
			Try
				m_Joken.JurInjiDecZero = CInt(L_strData)
			Catch ex As Exception
			End Try

			L_strData = ""
			FK01_GetUnyoInfoOne("DL02", "", "TANKA_INJI_DEC_ZERO", L_strData, strValue, "", "", "")
			Try
				m_Joken.TankaInjiDecZero = CInt(L_strData)
			Catch ex As Exception
			End Try


			L_strData = ""
			FK01_GetUnyoInfoOne("DL02", "", "INJI_HIN_CD", L_strData, strValue, "", "", "")
			' Only an exact "0" turns item-code printing off; any other value turns it on.
			If L_strData = "0" Then
				m_Joken.InjiHinCd = False		'品コード
			Else
				m_Joken.InjiHinCd = True		'品コード
			End If

			L_strData = ""
			FK01_GetUnyoInfoOne("DL02", "", "INJI_HIN_NM2", L_strData, strValue, "", "", "")
			If L_strData = "0" Then
				m_Joken.InjiHinNm2 = False		'品名・規格
			Else
				m_Joken.InjiHinNm2 = True		'品名・規格
			End If

		Catch ex As Exception
			Exit Sub
		End Try

	End Sub

	'******************************************************************************
	'機能：運用情報（DL02の共通項目）の書き込み
	'　　　　印字条件の値を運用情報へ保存する
	'******************************************************************************
	Sub WriteUnyo_Kyoyu()

		Dim lngRtn As Integer
		Dim strValue$ = ""

		Try

			' Enums are saved as integer text, so Space becomes "2", which CInt in ReadUnyo_Kyoyu
			' reads back.
			lngRtn = FK01_WriteUnyoInfo("DL02", "", "SUR_INJI_DEC_ZERO", CInt(m_Joken.SurInjiDecZero).ToString, strValue, True, True, "", "", "")
			lngRtn = FK01_WriteUnyoInfo("DL02", "", "JUR_INJI_DEC_ZERO", CInt(m_Joken.JurInjiDecZero).ToString, strValue, True, True, "", "", "")
			lngRtn = FK01_WriteUnyoInfo("DL02", "", "TANKA_INJI_DEC_ZERO", CInt(m_Joken.TankaInjiDecZero).ToString, strValue, True, True, "", "", "")

			' Booleans are saved as "1" or "0", matching the read side, which treats only "0" as
			' False.
			If m_Joken.InjiHinCd = True Then		'品コード
				lngRtn = FK01_WriteUnyoInfo("DL02", "", "INJI_HIN_CD", "1", strValue, True, True, "", "", "")
			Else
				lngRtn = FK01_WriteUnyoInfo("DL02", "", "INJI_HIN_CD", "0", strValue, True, True, "", "", "")
			End If

			If m_Joken.InjiHinNm2 = True Then		'品名・規格
				lngRtn = FK01_WriteUnyoInfo("DL02", "", "INJI_HIN_NM2", "1", strValue, True, True, "", "", "")
			Else
				lngRtn = FK01_WriteUnyoInfo("DL02", "", "INJI_HIN_NM2", "0", strValue, True, True, "", "", "")
			End If

		Catch ex As Exception
			Exit Sub
		End Try

	End Sub


	''' <summary>条件</summary>
	Structure Joken
		''' <summary>
		''' Selects the DENHA_FL condition; All adds none.
		''' </summary>
		Public HakkoKbn As enmHakkoKbn
		''' <summary>
		''' When non-empty, every other search field is ignored.
		''' </summary>
		Public JDataNo As String					'受注データＮｏ
		Public NoukiYmdFr As String					'納期
		Public NoukiYmdTo As String					'納期
		Public JyuNoFr As String					'受注番号
		Public JyuNoTo As String					'受注番号
		Public ChgYmdFr As String					'最終更新日付
		Public ChgYmdTo As String					'最終更新日付
		''' <summary>
		''' Print styles kept in operational info through ReadUnyo_Kyoyu and WriteUnyo_Kyoyu, not
		''' search filters.
		''' </summary>
		Public SurInjiDecZero As enmInjiDecimalZero	'数量・小数点0印字
		Public JurInjiDecZero As enmInjiDecimalZero	'重量・小数点0印字
		Public TankaInjiDecZero As enmInjiDecimalZero	'単価・小数点0印字
		Public InjiHinCd As Boolean					'品コード
		Public InjiHinNm2 As Boolean					'品名・規格
		Public DenYmdFr As String					'伝票日付
		Public DenYmdTo As String					'伝票日付
		Public TokskCd As String					'得意先コード
		Public TokskNm_Like As String				'得意先名
		Public NounyuCd As String					'納入先コード
		Public NounyuNm_Like As String				'納入先名
		Public JigyouCd As String					'事業所
		Public BukaCd As String						'部課
		Public TanCd As String						'担当者
		Public Tekiyou_Like As String				'適用（ヘッダー）
		Public TokskTno_Like As String				'先方伝票NO
		Public HinCd As String						'品コード
		Public HinNm_Like As String					'品名・規格
		Public Kenmei_Like As String				'件名
		Public Bikou_Like As String					'明細備考
		Public Mark As enmMark						'マーク
		Public Inpman As String						'入力者
		Public SokudenPreviewOn As Boolean			'速報データ表示ON

		''' <summary>初期化</summary>
		Public Sub Initialize()
			'ボタンから設定
			HakkoKbn = enmHakkoKbn.Yet				'発行区分
			JDataNo = ""							'受注データＮｏ
			NoukiYmdFr = ""							'納期
			NoukiYmdTo = ""							'納期
			JyuNoFr = ""							'受注番号（条件開始）
			JyuNoTo = ""							'受注番号（条件終了）
			ChgYmdFr = ""							'最終更新日付
			ChgYmdTo = ""							'最終更新日付
			SurInjiDecZero = enmInjiDecimalZero.Space	'数量・小数点0印字
			JurInjiDecZero = enmInjiDecimalZero.Space	'重量・小数点0印字
			TankaInjiDecZero = enmInjiDecimalZero.Space	'単価・小数点0印字
			InjiHinCd = True				'品コード
			InjiHinNm2 = True				'品名・規格

			' ReadUnyo_Kyoyu writes to m_Joken rather than to this instance, so stored values
			' replace the defaults above only when Initialize runs on m_Joken. It comes after
			' those defaults so saved settings take precedence.
			ReadUnyo_Kyoyu()						'運用条件の共通項目
			DenYmdFr = ""							'伝票日付
			DenYmdTo = ""							'伝票日付
			TokskCd = ""							'得意先コード
			TokskNm_Like = ""						'得意先名
			NounyuCd = ""							'納入先コード
			NounyuNm_Like = ""						'納入先名
			JigyouCd = ""							'事業所
			BukaCd = ""								'部課
			TanCd = ""								'担当者
			Tekiyou_Like = ""						'適用（ヘッダー）
			TokskTno_Like = ""						'先方伝票NO
			HinCd = ""								'品コード
			HinNm_Like = ""							'品名・規格
			Kenmei_Like = ""						'件名
			Bikou_Like = ""							'明細備考
			Mark = enmMark.All						'マーク
			Inpman = ""								'入力者
			SokudenPreviewOn = True					'速報データ表示ON


		End Sub

	End Structure

	''' <summary>発行区分</summary>
	Enum enmHakkoKbn
		''' <summary>
		''' The first value, 0, is the default for an unset field, which adds no issue condition.
		''' </summary>
		All			'すべて
		Yet			'未発行
		Already		'発行済
	End Enum

	''' <summary>数量・重量・単価　小数点0印字</summary>
	Enum enmInjiDecimalZero
		''' <summary>
		''' The ordinal values 0, 1 and 2 are what is saved in operational info. Reordering these
		''' members would change the meaning of saved settings.
		''' </summary>
		Nasi		'なし
		Zero		'0印字
		Space		'スペース
	End Enum

    ''' <summary>伝票マーク</summary>
    Enum enmMark
        ''' <summary>
        ''' MarkOn filters CHECK_MK = 1 and MarkOff filters CHECK_MK = 0.
        ''' </summary>
        All			'すべて
		MarkOn		'Onのみ
		MarkOff		'Offのみ
    End Enum

End Module
