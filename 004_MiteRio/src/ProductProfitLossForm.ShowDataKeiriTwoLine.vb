Imports System.Windows.Forms
Imports MiteRio.FK01
Imports MiteRio.ProductProfitSql
Imports MiteRio.SpdComm

Partial Public Class ProductProfitLossForm
	Inherits FRM_COM01_001

	''' <summary>
	''' Builds the two-line listing on a copy of template Sheets(0), writing each record of the
	''' first table as a Z row and a C row, then three company total rows. The result is set through
	''' the function name. Exit Function inside the Try still runs Finally, so every early exit
	''' shows its message and returns the -255 set below.
	''' </summary>
	Private Function ShowDataKeiri_2Line() As Integer
		Dim strMSG As String = ""

		' Index into spdMain.Sheets of the copy being filled. It starts at the first appended copy
		' and only grows.
		Dim i As Integer
		' Stays -255 unless the run reaches the end, so a failed sheet copy, an exception or a
		' cancel all return -255. Only success returns 0.
		ShowDataKeiri_2Line = -255
		Dim blnNewPage As Boolean = False		'新規ページ作成
		' Counts detail rows written, two per record. It is compared with the record count doubled
		' to find the last record.
		Dim intPageCount As Integer = 0

		Try
			'キャプション設定
			With spdMain.Sheets(0)
				' The template is hidden before it is serialized, so the copy comes out hidden and
				' has to be shown again after the copy.
				.Visible = False

				' There is no Case Else, so a report kind not listed keeps whatever caption text
				' the template already holds.
				Select Case m_Joken.VoucherKind
					Case ReportKind.Banner1
						.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR1 & "コード"
						.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR1 & "名"
					Case ReportKind.Banner2
						.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR2 & "コード"
						.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR2 & "名"
					Case ReportKind.Banner3
						.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR3 & "コード"
						.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR3 & "名"
					Case ReportKind.Banner4
						.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR4 & "コード"
						.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR4 & "名"
					Case ReportKind.Banner5
						.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR5 & "コード"
						.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR5 & "名"
					Case ReportKind.Banner6
						.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR6 & "コード"
						.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR6 & "名"
					Case ReportKind.Product
						.ColumnHeader.Cells(0, 0).Text = "商品コード"
						.ColumnHeader.Cells(0, 1).Text = "商品略名"
				End Select
			End With

			' Only Sheets(0) is copied in this method; Sheets(1) is just kept out of view.
			spdMain.Sheets(1).Visible = False
			i = 0
			'シートのコピー作成
			'●注意（要素が０スタート）
			'spdMain.Sheets(i)の最後の要素番号+1にコピーシートを作成する。
			Dim intTblCount As Integer = _dataSet.Tables.Count
			' Sheets 0 and 1 are kept as hidden templates, and the copy is appended after them.
			' Index 2 must match where Sheets.Add puts the copy. Any extra sheet before it would
			' make i point at the wrong sheet.
			i = i + 2
			Dim sheetView1 As FarPoint.Win.Spread.SheetView = Nothing
			' Round-tripping sheet 0 through XML gives a separate sheet that keeps the captions
			' and styles set above. The captions must be set before this copy is made.
			sheetView1 = CType(FarPoint.Win.Serializer.LoadObjectXml(GetType(FarPoint.Win.Spread.SheetView), FarPoint.Win.Serializer.GetObjectXml(spdMain.Sheets(0), "CopySheet"), "CopySheet"), FarPoint.Win.Spread.SheetView)

			' A failed copy leaves the method before any row is written. Finally shows the message
			' and the result stays -255.
			If sheetView1 Is Nothing Then
				strMSG = "シートのコピーに失敗しました"
				Exit Function
			Else
				' The copy is named by CheckSameSheetNm, with "損益一覧表" passed as the base name.
				sheetView1.SheetName = CheckSameSheetNm(spdMain, "損益一覧表", False, 0)
				sheetView1.Visible = True
				spdMain.Sheets.Add(sheetView1)
			End If

			Dim irow As Integer

			' Only the first table of _dataSet is read. Any further tables are ignored.
			Dim tbl As DataTable = _dataSet.Tables(0)	'抽出データ取得

			irow = 0
			Dim iAllRec As Integer

			' With no records the loop never runs. The visible copy keeps only its headers, no
			' totals rows are added, and the run can still return 0.
			For iAllRec = 0 To tbl.Rows.Count - 1	'全レコード
				' The first record always goes into the copy made before the loop.
				If iAllRec = 0 Then
				Else
					If blnNewPage = True Then
						' i moves forward with each copy, because Sheets.Add appends the new sheet
						' after the current last one.
						i = i + 1
						sheetView1 = CType(FarPoint.Win.Serializer.LoadObjectXml(GetType(FarPoint.Win.Spread.SheetView), FarPoint.Win.Serializer.GetObjectXml(spdMain.Sheets(0), "CopySheet"), "CopySheet"), FarPoint.Win.Spread.SheetView)
						If sheetView1 Is Nothing Then
							strMSG = "シートのコピーに失敗しました"
							Exit Function
						Else
							sheetView1.SheetName = CheckSameSheetNm(spdMain, "損益一覧表", False, 0)
							sheetView1.Visible = True
							spdMain.Sheets.Add(sheetView1)
						End If
						blnNewPage = False
					End If
				End If

				' All rows of a record, and the totals rows, go to the sheet at index i at that
				' moment.
				With spdMain.Sheets(i)
					' Each record takes two rows. Row 0 gets the Z_ columns, the name columns and
					' columns 18 to 20. Row 1 gets only the C_ columns 3 to 17.
					For iLine As Integer = 0 To 1			'帳票ラインループ
						.AddRows(.RowCount, 1)
						' The appended row is the last one. For example, RowCount goes from 6 to 7
						' and irow becomes 6.
						irow = .RowCount - 1

						'スタイルセット（左右罫線）
						.Cells(irow, 0).StyleName = C_STYLENAME_TEXT
						.Cells(irow, 1).StyleName = C_STYLENAME_TEXT
						.Cells(irow, 2).StyleName = C_STYLENAME_TEXT
						' Both rows of a record get the same styles: quantity on odd columns 3 to
						' 13, currency on even columns 4 to 16 and on 18 and 19, and rate on 17
						' and 20.
						.Cells(irow, 3).StyleName = C_STYLENAME_SUR		'数量
						.Cells(irow, 5).StyleName = C_STYLENAME_SUR		'数量
						.Cells(irow, 11).StyleName = C_STYLENAME_SUR	'数量
						.Cells(irow, 7).StyleName = C_STYLENAME_SUR		'数量
						.Cells(irow, 9).StyleName = C_STYLENAME_SUR		'数量
						.Cells(irow, 13).StyleName = C_STYLENAME_SUR	'数量
						.Cells(irow, 4).StyleName = C_STYLENAME_CURRENCY	'通貨
						.Cells(irow, 6).StyleName = C_STYLENAME_CURRENCY	'通貨
						.Cells(irow, 12).StyleName = C_STYLENAME_CURRENCY	'通貨
						.Cells(irow, 8).StyleName = C_STYLENAME_CURRENCY	'通貨
						.Cells(irow, 10).StyleName = C_STYLENAME_CURRENCY	'通貨
						.Cells(irow, 14).StyleName = C_STYLENAME_CURRENCY	'通貨
						.Cells(irow, 15).StyleName = C_STYLENAME_CURRENCY	'通貨
						.Cells(irow, 16).StyleName = C_STYLENAME_CURRENCY	'通貨
						.Cells(irow, 18).StyleName = C_STYLENAME_CURRENCY	'通貨
						.Cells(irow, 19).StyleName = C_STYLENAME_CURRENCY	'通貨
						.Cells(irow, 17).StyleName = C_STYLENAME_RITU		'率
						.Cells(irow, 20).StyleName = C_STYLENAME_RITU		'率

						'非強調行色付け(水色）
						If (iAllRec Mod 2) = 1 Then
							' Banding follows the record index, not the row. For example, record 1
							' colours sheet rows 2 and 3 together.
							.Cells(irow, 0, irow, .ColumnCount - 1).BackColor = gcolorLightBlue
						End If

						If iLine = 0 Then
							'・非強調行
							'非強調行項目設定
							If m_Joken.VoucherKind <> ReportKind.Product Then
								'商品以外
								.Cells(irow, 0).Text = tbl.Rows(iAllRec)("CD").ToString
								' CD and NM are written only on the first row, so the C row leaves
								' the code and name cells blank.
								.Cells(irow, 1).Text = tbl.Rows(iAllRec)("NM").ToString
								' Column 2 shows only on product reports, where it holds
								' TANA_HOU_NM.
								.Columns(2).Visible = False
							Else
								'商品
								.Cells(irow, 0).Text = tbl.Rows(iAllRec)("CD").ToString
								.Cells(irow, 1).Text = tbl.Rows(iAllRec)("NM").ToString
								' TANA_HOU_NM is read only for product reports. Other kinds never
								' touch that column.
								.Cells(irow, 2).Text = tbl.Rows(iAllRec)("TANA_HOU_NM").ToString
							End If
							' In this layout prior stock sits at 3 and 4, purchase at 5 and 6,
							' transfer at 7 and 8, production at 9 and 10, and sales at 11 and 12.
							.Cells(irow, 3).Value = tbl.Rows(iAllRec)("Z_ZEN_ZAN_SUR")
							.Cells(irow, 4).Value = tbl.Rows(iAllRec)("Z_ZEN_ZAN_KIN")
							.Cells(irow, 5).Value = tbl.Rows(iAllRec)("Z_SIR_SUR")
							.Cells(irow, 7).Value = tbl.Rows(iAllRec)("Z_NYUSYU_SUR")
							.Cells(irow, 8).Value = tbl.Rows(iAllRec)("Z_NYUSYU_KIN")
							.Cells(irow, 9).Value = tbl.Rows(iAllRec)("Z_PRD_SUR")
							.Cells(irow, 10).Value = tbl.Rows(iAllRec)("Z_PRD_KIN")
							.Cells(irow, 6).Value = tbl.Rows(iAllRec)("Z_SIR_KIN")
							.Cells(irow, 11).Value = tbl.Rows(iAllRec)("Z_URI_SUR")
							.Cells(irow, 12).Value = tbl.Rows(iAllRec)("Z_URI_KIN")
							.Cells(irow, 13).Value = tbl.Rows(iAllRec)("Z_KON_ZAN_SUR")
							.Cells(irow, 14).Value = tbl.Rows(iAllRec)("Z_KON_ZAN_KIN")
							.Cells(irow, 15).Value = tbl.Rows(iAllRec)("Z_GENKA")
							.Cells(irow, 16).Value = tbl.Rows(iAllRec)("Z_SONEKI")
							.Cells(irow, 17).Value = tbl.Rows(iAllRec)("Z_RITU")
							' These three plain columns have no C counterpart, so the second row
							' leaves columns 18 to 20 empty.
							.Cells(irow, 18).Value = tbl.Rows(iAllRec)("GENKA")
							.Cells(irow, 19).Value = tbl.Rows(iAllRec)("SONEKI")
							.Cells(irow, 20).Value = tbl.Rows(iAllRec)("RITU")
							'_groupTotals(会社計２合計)
							_groupTotals.Z_Zen_Zan_Sur_Kei = _groupTotals.Z_Zen_Zan_Sur_Kei + CDec(tbl.Rows(iAllRec)("Z_ZEN_ZAN_SUR"))
							' CDec throws on DBNull or text. One such value ends the run in the
							' Catch with -255, after earlier records have already been written and
							' added.
							_groupTotals.Z_Zen_Zan_Kin_Kei = _groupTotals.Z_Zen_Zan_Kin_Kei + CDec(tbl.Rows(iAllRec)("Z_ZEN_ZAN_KIN"))
							_groupTotals.Z_Sir_Sur_Kei = _groupTotals.Z_Sir_Sur_Kei + CDec(tbl.Rows(iAllRec)("Z_SIR_SUR"))
							_groupTotals.Z_Sir_Kin_Kei = _groupTotals.Z_Sir_Kin_Kei + CDec(tbl.Rows(iAllRec)("Z_SIR_KIN"))
							_groupTotals.Z_NyuSyu_Sur_Kei = _groupTotals.Z_NyuSyu_Sur_Kei + CDec(tbl.Rows(iAllRec)("Z_NYUSYU_SUR"))
							_groupTotals.Z_NyuSyu_Kin_Kei = _groupTotals.Z_NyuSyu_Kin_Kei + CDec(tbl.Rows(iAllRec)("Z_NYUSYU_KIN"))
							_groupTotals.Z_Prd_Sur_Kei = _groupTotals.Z_Prd_Sur_Kei + CDec(tbl.Rows(iAllRec)("Z_PRD_SUR"))
							_groupTotals.Z_Prd_Kin_Kei = _groupTotals.Z_Prd_Kin_Kei + CDec(tbl.Rows(iAllRec)("Z_PRD_KIN"))
							_groupTotals.Z_Uri_Sur_Kei = _groupTotals.Z_Uri_Sur_Kei + CDec(tbl.Rows(iAllRec)("Z_URI_SUR"))
							_groupTotals.Z_Uri_Kin_Kei = _groupTotals.Z_Uri_Kin_Kei + CDec(tbl.Rows(iAllRec)("Z_URI_KIN"))
							_groupTotals.Z_Kon_Zan_Sur_Kei = _groupTotals.Z_Kon_Zan_Sur_Kei + CDec(tbl.Rows(iAllRec)("Z_KON_ZAN_SUR"))
							_groupTotals.Z_Kon_Zan_Kin_Kei = _groupTotals.Z_Kon_Zan_Kin_Kei + CDec(tbl.Rows(iAllRec)("Z_KON_ZAN_KIN"))
							_groupTotals.Z_Genka_Kei = _groupTotals.Z_Genka_Kei + CDec(tbl.Rows(iAllRec)("Z_GENKA"))
							_groupTotals.Z_Soneki_Kei = _groupTotals.Z_Soneki_Kei + CDec(tbl.Rows(iAllRec)("Z_SONEKI"))
							' The rate is summed record by record like the amounts. This method
							' does not reset _groupTotals, so the figures build on whatever it
							' held on entry.
							_groupTotals.Z_Ritu_Kei = _groupTotals.Z_Ritu_Kei + CDec(tbl.Rows(iAllRec)("Z_RITU"))
						Else
							'・強調行
							.Cells(irow, 3).Value = tbl.Rows(iAllRec)("C_ZEN_ZAN_SUR")
							' The C row reuses the same column positions as the Z row, so each
							' figure's C value sits directly beneath its Z value.
							.Cells(irow, 4).Value = tbl.Rows(iAllRec)("C_ZEN_ZAN_KIN")
							.Cells(irow, 5).Value = tbl.Rows(iAllRec)("C_SIR_SUR")
							.Cells(irow, 7).Value = tbl.Rows(iAllRec)("C_NYUSYU_SUR")
							.Cells(irow, 8).Value = tbl.Rows(iAllRec)("C_NYUSYU_KIN")
							.Cells(irow, 9).Value = tbl.Rows(iAllRec)("C_PRD_SUR")
							.Cells(irow, 10).Value = tbl.Rows(iAllRec)("C_PRD_KIN")
							.Cells(irow, 6).Value = tbl.Rows(iAllRec)("C_SIR_KIN")
							.Cells(irow, 11).Value = tbl.Rows(iAllRec)("C_URI_SUR")
							.Cells(irow, 12).Value = tbl.Rows(iAllRec)("C_URI_KIN")
							.Cells(irow, 13).Value = tbl.Rows(iAllRec)("C_KON_ZAN_SUR")
							.Cells(irow, 14).Value = tbl.Rows(iAllRec)("C_KON_ZAN_KIN")
							.Cells(irow, 15).Value = tbl.Rows(iAllRec)("C_GENKA")
							.Cells(irow, 16).Value = tbl.Rows(iAllRec)("C_SONEKI")
							.Cells(irow, 17).Value = tbl.Rows(iAllRec)("C_RITU")
							'_groupTotals(会社計２合計)
							_groupTotals.C_Sir_Sur_Kei = _groupTotals.C_Sir_Sur_Kei + CDec(tbl.Rows(iAllRec)("C_SIR_SUR"))
							' Only purchase, production, sales, cost, profit and rate are totalled
							' for C. Prior stock, transfer and current stock C values appear per
							' row but are not summed.
							_groupTotals.C_Sir_Kin_Kei = _groupTotals.C_Sir_Kin_Kei + CDec(tbl.Rows(iAllRec)("C_SIR_KIN"))
							_groupTotals.C_Prd_Sur_Kei = _groupTotals.C_Prd_Sur_Kei + CDec(tbl.Rows(iAllRec)("C_PRD_SUR"))
							_groupTotals.C_Prd_Kin_Kei = _groupTotals.C_Prd_Kin_Kei + CDec(tbl.Rows(iAllRec)("C_PRD_KIN"))
							_groupTotals.C_Uri_Sur_Kei = _groupTotals.C_Uri_Sur_Kei + CDec(tbl.Rows(iAllRec)("C_URI_SUR"))
							_groupTotals.C_Uri_Kin_Kei = _groupTotals.C_Uri_Kin_Kei + CDec(tbl.Rows(iAllRec)("C_URI_KIN"))
							_groupTotals.C_Genka_Kei = _groupTotals.C_Genka_Kei + CDec(tbl.Rows(iAllRec)("C_GENKA"))
							_groupTotals.C_Soneki_Kei = _groupTotals.C_Soneki_Kei + CDec(tbl.Rows(iAllRec)("C_SONEKI"))
							_groupTotals.C_Ritu_Kei = _groupTotals.C_Ritu_Kei + CDec(tbl.Rows(iAllRec)("C_RITU"))
						End If
						' Incremented once per line, so after record n it equals (n + 1) * 2.
						intPageCount = intPageCount + 1
					Next iLine
					'前帳票会社計計算
					If intPageCount = tbl.Rows.Count * 2 Then
						' Runs once, after the second line of the last record. For example, 3
						' records give 6 lines, and the totals follow record 2.
						.AddRows(.RowCount, 3)
						' This points at the first of the three new rows. For example, RowCount
						' going from 6 to 9 gives irow 6.
						irow = .RowCount - 3
						' KAISYA_RYK is taken from the last record.
						WriteCompanyTotals(i, irow, tbl.Rows(iAllRec)("KAISYA_RYK").ToString)
						'最終ページ設定
						.FrozenTrailingRowCount = 3     'フリーズ
						' The colours are set after the totals are written and cover the last
						' three rows across all columns, replacing any banding there.
						.Cells(.RowCount - 3, 0, .RowCount - 1, .ColumnCount - 1).BackColor = gcolorGokeiBack
						.Cells(.RowCount - 3, 0, .RowCount - 1, .ColumnCount - 1).ForeColor = gcolorGokeiFore
					End If
				End With
			Next iAllRec

			'進捗率・キャンセル
			m_frmSyori.CountUp(2)
			' Lets a pending click on the cancel button be processed before CancelClicked is read.
			Application.DoEvents()
			' Cancel is checked only once, after the whole sheet is filled. A cancelled run leaves
			' the filled copy in spdMain, shows the message and returns -255.
			If m_frmSyori.CancelClicked = True Then
				strMSG = "処理を中止しました。"
				Exit Function
			End If
			' This is the only place the result becomes 0.
			ShowDataKeiri_2Line = 0
		Catch ex As Exception
			' Frame 0 of this trace is the current method, so the message names this method and
			' not the place where the exception was thrown.
			Dim st As New StackTrace()
			' Frame 0 of a new StackTrace is this method, so the message names this method and not
			' the place where the exception was thrown.
			Dim sf As StackFrame = st.GetFrame(0)
			' The message is the exception text, a blank line, the declaring class, and then the
			' method name.
			strMSG = ex.Message + vbCrLf + vbCrLf _
				+ sf.GetMethod().ReflectedType.ToString() + vbCrLf _
				+ sf.GetMethod().Name
		Finally
			' Copy failure, cancel and exception all report through this single message box.
			If strMSG <> "" Then
				' A non-empty message always means failure or cancel. Success leaves strMSG empty,
				' so no box appears.
				MessageBox.Show(strMSG, "商品損益一覧表", _
								MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try
	End Function
End Class
