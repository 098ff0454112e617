' Implements two function-key actions on the invoice list form: a CSV export and a print run, both
' driven by the rows the user has selected in the spread sheet. Each one copies the selected rows
' of gdtFK26_Seqsk into m_dtPrintOn and then calls GetData_Seiqsyo, and the export also calls
' CSVData; later steps run only when these return a non-negative result. The export builds one CSV
' row per detail line and repeats the customer header, bank account and per-tax-rate totals on
' every row. The print run passes m_dtPrintOn to PrintData once for the original and once for the
' copy, then previews or prints the result. Both disable the form while they work, and their
' Finally blocks restore the default printer, the cursor and the form, and show any message
' collected along the way.
Partial Public Class FRM_DL18_001
    Inherits FRM_COM01_001

    Protected Overrides Sub SubF9Syori()

        ' Collects the user-facing message; any non-empty value is shown as a warning in the
        ' Finally block, so an early Exit Try only has to set it.
        Dim mstrMsg As String = ""

        Dim spdRange() As FarPoint.Win.Spread.Model.CellRange
        Dim intLP1 As Integer
        Dim intLP2 As Integer
        Dim intLP3 As Integer
        Dim intRow As Integer
        Dim hsRow As New HashSet(Of Integer)
        Dim drCopy1() As DataRow
        Dim drCopy2() As DataRow
        Dim dtCsvRecord As DataTable
        Dim dtMeisai As DataTable
        Dim intCount1 As Integer
        Dim intLP4 As Integer
        Dim drCSVRow As DataRow
        Dim intZeirit As Integer
        Dim strFilePath As String

        Try

            spdRange = spdBody_Sheet1.GetSelections
            ' An empty selection ends the run before the form is disabled, so nothing needs
            ' restoring apart from showing the message.
            If spdRange.Length = 0 Then
                mstrMsg = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Try
            End If

            ' Disabled here and re-enabled only in the Finally block, which runs on every exit
            ' path after this point.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' Clone copies only the schema. Each selected range is then imported by sheet row
            ' index, so sheet row N must be table row N. A row in overlapping ranges is imported
            ' once.
            m_dtPrintOn = gdtFK26_Seqsk.Clone
            For intLP1 = 0 To spdRange.Length - 1 Step 1
                For intLP2 = 0 To spdRange(intLP1).RowCount - 1 Step 1
                    intRow = spdRange(intLP1).Row + intLP2
                    If hsRow.Add(intRow) Then m_dtPrintOn.ImportRow(gdtFK26_Seqsk.Rows(intRow))
                Next
            Next
            ' The column is added after the import, so the copied rows hold DBNull in it until a
            ' value is set.
            m_dtPrintOn.Columns.Add("Sumi", System.Type.GetType("System.Int32"))

            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中"})

            ' A negative result means the step failed. mstrMsg then holds the reason and the
            ' export stops.
            If GetData_Seiqsyo(mstrMsg) < 0 Then
                Exit Try
            End If

            ' Reads Rows(0), so this relies on at least one row having been imported above.
            FK01_WriteOpeLog("CSV", "締切日: " & txtSimeDate.Text & ", 1行目の請求先コード: " & CStr(m_dtPrintOn.Rows(0).Item("SEQSK_CD")) & ", 指定伝票件数: " & m_dtPrintOn.Rows.Count)

            If CSVData(mstrMsg) < 0 Then
                Exit Try
            End If

            ' The order of the columns added below becomes the column order of the CSV file. The
            ' column names become its header. Amounts are typed Decimal and text fields String.
            dtCsvRecord = New DataTable
            dtCsvRecord.TableName = "SeqskDenCSV"
            dtCsvRecord.Columns.Add("請求先コード", GetType(String))
            dtCsvRecord.Columns.Add("請求先名1", GetType(String))
            dtCsvRecord.Columns.Add("請求先名2", GetType(String))
            dtCsvRecord.Columns.Add("請求先敬称", GetType(String))
            dtCsvRecord.Columns.Add("請求先郵便番号", GetType(String))
            dtCsvRecord.Columns.Add("請求先住所1", GetType(String))
            dtCsvRecord.Columns.Add("請求先住所2", GetType(String))
            dtCsvRecord.Columns.Add("前回請求残高", GetType(Decimal))
            dtCsvRecord.Columns.Add("今回入金額", GetType(Decimal))
            dtCsvRecord.Columns.Add("入金調整額", GetType(Decimal))
            dtCsvRecord.Columns.Add("繰越金額", GetType(Decimal))
            dtCsvRecord.Columns.Add("今回売上額(税抜)", GetType(Decimal))
            dtCsvRecord.Columns.Add("消費税", GetType(Decimal))
            dtCsvRecord.Columns.Add("今回売上額(税込)", GetType(Decimal))
            dtCsvRecord.Columns.Add("今回請求残高", GetType(Decimal))
            dtCsvRecord.Columns.Add("請求締日", GetType(String))
            dtCsvRecord.Columns.Add("10%請求金額（税抜）", GetType(Decimal))
            dtCsvRecord.Columns.Add("10%消費税額", GetType(Decimal))
            dtCsvRecord.Columns.Add("10%請求金額（税込）", GetType(Decimal))
            dtCsvRecord.Columns.Add("軽減8%請求金額（税抜）", GetType(Decimal))
            dtCsvRecord.Columns.Add("軽減8%消費税額", GetType(Decimal))
            dtCsvRecord.Columns.Add("軽減8%請求金額（税込）", GetType(Decimal))
            dtCsvRecord.Columns.Add("8%請求金額（税抜）", GetType(Decimal))
            dtCsvRecord.Columns.Add("8%消費税額", GetType(Decimal))
            dtCsvRecord.Columns.Add("8%請求金額（税込）", GetType(Decimal))
            dtCsvRecord.Columns.Add("非課税請求金額（税抜）", GetType(Decimal))
            dtCsvRecord.Columns.Add("非課税消費税額", GetType(Decimal))
            dtCsvRecord.Columns.Add("非課税請求金額（税込）", GetType(Decimal))
            dtCsvRecord.Columns.Add("伝票日付", GetType(String))
            dtCsvRecord.Columns.Add("伝票No", GetType(Decimal))
            dtCsvRecord.Columns.Add("行No", GetType(Decimal))
            dtCsvRecord.Columns.Add("伝区略名", GetType(String))
            dtCsvRecord.Columns.Add("商品コード", GetType(String))
            dtCsvRecord.Columns.Add("品名1+2", GetType(String))
            dtCsvRecord.Columns.Add("数量", GetType(Decimal))
            dtCsvRecord.Columns.Add("単価", GetType(Decimal))
            dtCsvRecord.Columns.Add("単位", GetType(String))
            dtCsvRecord.Columns.Add("税抜金額", GetType(Decimal))
            dtCsvRecord.Columns.Add("明細消費税", GetType(Decimal))
            dtCsvRecord.Columns.Add("一括税", GetType(Decimal))
            dtCsvRecord.Columns.Add("入力金額", GetType(Decimal))
            dtCsvRecord.Columns.Add("請求金額", GetType(Decimal))
            dtCsvRecord.Columns.Add("備考", GetType(String))
            dtCsvRecord.Columns.Add("課税略名", GetType(String))
            dtCsvRecord.Columns.Add("消費税率", GetType(String))
            dtCsvRecord.Columns.Add("税区分", GetType(String))
            dtCsvRecord.Columns.Add("軽減税率", GetType(String))
            dtCsvRecord.Columns.Add("会社名", GetType(String))
            dtCsvRecord.Columns.Add("会社名(カナ)", GetType(String))
            dtCsvRecord.Columns.Add("会社郵便番号", GetType(String))
            dtCsvRecord.Columns.Add("会社住所1", GetType(String))
            dtCsvRecord.Columns.Add("会社住所2", GetType(String))
            dtCsvRecord.Columns.Add("会社電話番号", GetType(String))
            dtCsvRecord.Columns.Add("会社FAX番号", GetType(String))
            dtCsvRecord.Columns.Add("振込先コード", GetType(String))
            dtCsvRecord.Columns.Add("金融機関コード", GetType(String))
            dtCsvRecord.Columns.Add("口座名", GetType(String))
            dtCsvRecord.Columns.Add("金融機関カナ", GetType(String))
            dtCsvRecord.Columns.Add("支店コード", GetType(String))
            dtCsvRecord.Columns.Add("支店カナ", GetType(String))
            dtCsvRecord.Columns.Add("口座種別", GetType(String))
            dtCsvRecord.Columns.Add("口座番号", GetType(String))
            dtCsvRecord.Columns.Add("預金者名カナ", GetType(String))

            ' An empty filter with a sort returns every selected row ordered by billing customer
            ' code. If two selected rows share a code, that customer's lines are written once for
            ' each of them.
            drCopy1 = m_dtPrintOn.Select("", "SEQSK_CD ASC")
            For intLP1 = 0 To drCopy1.Length - 1 Step 1

                ' Cleared for each customer so that one customer's per-rate totals never carry
                ' over into the next.
                m_TotalByZeirit.Clear()
                ' Only sales lines with a non-blank tax code feed the per-rate totals. They are
                ' taken in date, slip number and line order.
                drCopy2 = m_dsSeq.Tables("SeqUriage").Select("SEQSK_CD = '" & CStr(drCopy1(intLP1)("SEQSK_CD")) & "'", "DEN_YMD, DEN_NO, LINE_NO")
                For intLP2 = 0 To drCopy2.Length - 1 Step 1
                    With drCopy2(intLP2)
                        If Trim(.Item("KAZEI_CD")) <> "" Then AddToTotalByZeirit(.Item("KAZEI_CD"), .Item("KAZEI_RM"), .Item("ZEIRIT"), .Item("KIN"), .Item("ZEIOFF"), .Item("IKKATUZEI"))
                    End With
                Next

                For intCount1 = 0 To 0 Step 1

                    If intCount1 = 0 Then
                        dtMeisai = m_dsSeq.Tables("SeqUriage")
                    Else
                        If m_dsSeq.Tables("SeqNyukin").Rows.Count = 0 Then Exit For
                        dtMeisai = m_dsSeq.Tables("SeqNyukin")
                    End If

                    ' The header (m_SeiqInfo), summary (m_SeiqDen) and detail (m_SeiqDenMei) rows
                    ' are looked up by the same customer code. The code below reads index 0 of the
                    ' first two, so a customer with no matching row raises an exception, which the
                    ' Catch turns into the shown message.
                    m_SeiqInfo.drDen = m_dsSeq.Tables("SeqInfo").Select("SEQSK_CD = '" & CStr(drCopy1(intLP1)("SEQSK_CD")) & "'", "SEQSK_CD ASC")
                    m_SeiqDen.drDen = m_dtPrintOn.Select("SEQSK_CD = '" & CStr(drCopy1(intLP1)("SEQSK_CD")) & "'", "SEQSK_CD ASC")
                    m_SeiqDenMei.drDen = dtMeisai.Select("SEQSK_CD = '" & CStr(drCopy1(intLP1)("SEQSK_CD")) & "'", "SEQSK_CD ASC")

                    For intLP3 = 0 To m_SeiqDenMei.drDen.Length - 1 Step 1
                        ' Detail lines whose trimmed item code equals gunyZEI_CD produce no CSV
                        ' row. Their amounts still reach the per-rate totals, which are built from
                        ' all sales lines above.
                        If intCount1 = 0 AndAlso CStr(m_SeiqDenMei.drDen(intLP3)("HIN_CD")).Trim = gunyZEI_CD Then Continue For
                        drCSVRow = dtCsvRecord.NewRow

                        ' Header, company and bank fields are copied onto every detail row of the
                        ' customer, so each CSV line stands on its own.
                        drCSVRow.Item("請求先コード") = CStr(m_SeiqInfo.drDen(0)("SEQSK_CD")).Trim
                        drCSVRow.Item("請求先名1") = m_SeiqInfo.drDen(0)("SEQSK_NM1")
                        drCSVRow.Item("請求先名2") = m_SeiqInfo.drDen(0)("SEQSK_NM2")
                        drCSVRow.Item("請求先敬称") = m_SeiqInfo.drDen(0)("SEQSK_KEISYO_NM")
                        drCSVRow.Item("請求先郵便番号") = m_SeiqInfo.drDen(0)("SEQSK_POST_NO")
                        drCSVRow.Item("請求先住所1") = m_SeiqInfo.drDen(0)("SEQSK_ADR1")
                        drCSVRow.Item("請求先住所2") = m_SeiqInfo.drDen(0)("SEQSK_ADR2")
                        drCSVRow.Item("会社名") = m_SeiqInfo.drDen(0)("KAISYA_NM")
                        drCSVRow.Item("会社名(カナ)") = m_SeiqInfo.drDen(0)("KAISYA_KM")
                        drCSVRow.Item("会社郵便番号") = m_SeiqInfo.drDen(0)("KAISYA_POST_NO")
                        drCSVRow.Item("会社住所1") = m_SeiqInfo.drDen(0)("KAISYA_ADR1")
                        drCSVRow.Item("会社住所2") = m_SeiqInfo.drDen(0)("KAISYA_ADR2")
                        drCSVRow.Item("会社電話番号") = m_SeiqInfo.drDen(0)("KAISYA_TELNO")
                        drCSVRow.Item("会社FAX番号") = m_SeiqInfo.drDen(0)("KAISYA_FAXNO")

                        drCSVRow.Item("振込先コード") = m_SeiqInfo.drDen(0)("KOZA_CD")
                        drCSVRow.Item("金融機関コード") = CStr(m_SeiqInfo.drDen(0)("BANK_CD")).Trim
                        drCSVRow.Item("口座名") = m_SeiqInfo.drDen(0)("KOZA_NM")
                        drCSVRow.Item("金融機関カナ") = m_SeiqInfo.drDen(0)("BANK_KM")
                        drCSVRow.Item("支店コード") = CStr(m_SeiqInfo.drDen(0)("SITEN_CD")).Trim
                        drCSVRow.Item("支店カナ") = m_SeiqInfo.drDen(0)("SITEN_KM")
                        ' Account type code "1" is written as 当座 and "2" as 普通. Any other value,
                        ' including blank, leaves the field empty.
                        If CStr(m_SeiqInfo.drDen(0)("KOZA_SYU")) = "1" Then
                            drCSVRow.Item("口座種別") = "当座"
                        ElseIf CStr(m_SeiqInfo.drDen(0)("KOZA_SYU")) = "2" Then
                            drCSVRow.Item("口座種別") = "普通"
                        Else
                            drCSVRow.Item("口座種別") = ""
                        End If
                        drCSVRow.Item("口座番号") = CStr(m_SeiqInfo.drDen(0)("KOZA_NO")).Trim
                        drCSVRow.Item("預金者名カナ") = CStr(m_SeiqInfo.drDen(0)("KANAMEIGI")).Trim


                        drCSVRow.Item("前回請求残高") = m_SeiqDen.drDen(0)("ZENZAN")
                        drCSVRow.Item("今回入金額") = CDec(m_SeiqDen.drDen(0)("NYU_KIN"))

                        drCSVRow.Item("入金調整額") = m_SeiqDen.drDen(0)("NYU_TYOSEI")
                        drCSVRow.Item("繰越金額") = m_SeiqDen.drDen(0)("KURIKOSI")
                        ' The pre-tax sales figure is derived. For example, URI_KIN 11000 with
                        ' IKKATUZEI 1000 gives 10000, while the tax-included column takes URI_KIN
                        ' 11000 unchanged.
                        drCSVRow.Item("今回売上額(税抜)") = CDec(m_SeiqDen.drDen(0)("URI_KIN")) - CDec(m_SeiqDen.drDen(0)("IKKATUZEI"))
                        drCSVRow.Item("消費税") = m_SeiqDen.drDen(0)("IKKATUZEI")
                        drCSVRow.Item("今回売上額(税込)") = CDec(m_SeiqDen.drDen(0)("URI_KIN"))
                        drCSVRow.Item("今回請求残高") = m_SeiqDen.drDen(0)("KONZAN")
                        drCSVRow.Item("請求締日") = Com06_99toDD(m_SeiqDen.drDen(0)("SEIQ_SIM_YMD"))

                        ' Each rate total fills its own column group. A rate with no total leaves
                        ' that group DBNull, and so does any rate other than 0, 8 or 10.
                        If m_TotalByZeirit.Count > 0 Then
                            For intLP4 = 0 To m_TotalByZeirit.Count - 1 Step 1

                                ' The rate is converted to Integer before matching, so the Select
                                ' Case branches on whole-number rates only.
                                intZeirit = CInt(m_TotalByZeirit(intLP4).ZEIRIT)
                                Select Case intZeirit

                                    Case 8

                                        ' Within 8%, tax code "A3" selects the reduced-rate
                                        ' columns and every other code selects the standard 8%
                                        ' columns. For example, ZEIOFF 1000 with IKKATUZEI 80
                                        ' gives a tax-included amount of 1080.
                                        If m_TotalByZeirit(intLP4).KAZEI_CD.Trim = "A3" Then
                                            drCSVRow.Item("軽減8%請求金額（税抜）") = m_TotalByZeirit(intLP4).ZEIOFF
                                            drCSVRow.Item("軽減8%消費税額") = m_TotalByZeirit(intLP4).IKKATUZEI
                                            drCSVRow.Item("軽減8%請求金額（税込）") = m_TotalByZeirit(intLP4).ZEIOFF + m_TotalByZeirit(intLP4).IKKATUZEI
                                        Else
                                            drCSVRow.Item("8%請求金額（税抜）") = m_TotalByZeirit(intLP4).ZEIOFF
                                            drCSVRow.Item("8%消費税額") = m_TotalByZeirit(intLP4).IKKATUZEI
                                            drCSVRow.Item("8%請求金額（税込）") = m_TotalByZeirit(intLP4).ZEIOFF + m_TotalByZeirit(intLP4).IKKATUZEI
                                        End If
                                    Case 0

                                        ' A zero rate fills the tax-exempt group, and the
                                        ' tax-included figure is still computed as ZEIOFF +
                                        ' IKKATUZEI.
                                        drCSVRow.Item("非課税請求金額（税抜）") = m_TotalByZeirit(intLP4).ZEIOFF
                                        drCSVRow.Item("非課税消費税額") = m_TotalByZeirit(intLP4).IKKATUZEI
                                        drCSVRow.Item("非課税請求金額（税込）") = m_TotalByZeirit(intLP4).ZEIOFF + m_TotalByZeirit(intLP4).IKKATUZEI

                                    Case 10

                                        ' For example, ZEIOFF 5000 with IKKATUZEI 500 at 10%
                                        ' writes 5000, 500 and 5500.
                                        drCSVRow.Item("10%請求金額（税抜）") = m_TotalByZeirit(intLP4).ZEIOFF
                                        drCSVRow.Item("10%消費税額") = m_TotalByZeirit(intLP4).IKKATUZEI
                                        drCSVRow.Item("10%請求金額（税込）") = m_TotalByZeirit(intLP4).ZEIOFF + m_TotalByZeirit(intLP4).IKKATUZEI
                                End Select

                            Next
                        End If

                        With drCSVRow
                            ' These fields are filled for every detail row. The item, quantity and
                            ' tax fields below are filled only on the intCount1 = 0 pass.
                            .Item("伝票日付") = Com06_99toDD(m_SeiqDenMei.drDen(intLP3)("DEN_YMD"))
                            .Item("伝票No") = m_SeiqDenMei.drDen(intLP3)("DEN_NO")
                            .Item("行No") = m_SeiqDenMei.drDen(intLP3)("LINE_NO")
                            .Item("税抜金額") = m_SeiqDenMei.drDen(intLP3)("ZEIOFF")
                            .Item("入力金額") = m_SeiqDenMei.drDen(intLP3)("KIN")
                            .Item("備考") = m_SeiqDenMei.drDen(intLP3)("BIKOU")
                            .Item("伝区略名") = m_SeiqDenMei.drDen(intLP3)("DENKU_RM")

                            If intCount1 = 0 Then
                                .Item("商品コード") = CStr(m_SeiqDenMei.drDen(intLP3)("HIN_CD")).Trim
                                .Item("品名1+2") = CStr(m_SeiqDenMei.drDen(intLP3)("HIN_NM1")) & " " & CStr(m_SeiqDenMei.drDen(intLP3)("KIKAKU"))
                                .Item("数量") = m_SeiqDenMei.drDen(intLP3)("SUR")
                                .Item("単位") = m_SeiqDenMei.drDen(intLP3)("TANI_NM")
                                .Item("単価") = m_SeiqDenMei.drDen(intLP3)("TANKA")

                                .Item("明細消費税") = m_SeiqDenMei.drDen(intLP3)("ZEI")
                                .Item("一括税") = m_SeiqDenMei.drDen(intLP3)("IKKATUZEI")
                                ' The billed amount adds the line's pre-tax amount and its
                                ' lump-sum tax, so 3000 + 300 gives 3300.
                                .Item("請求金額") = CDec(m_SeiqDenMei.drDen(intLP3)("ZEIOFF")) + CDec(m_SeiqDenMei.drDen(intLP3)("IKKATUZEI"))

                                .Item("課税略名") = m_SeiqDenMei.drDen(intLP3)("KAZEI_RM")
                                .Item("消費税率") = m_SeiqDenMei.drDen(intLP3)("ZEIRIT")

                                ' "A3" marks the row as reduced-rate and "A9" marks it as
                                ' tax-exempt. Any other code leaves both columns DBNull.
                                If CStr(m_SeiqDenMei.drDen(intLP3)("KAZEI_CD")).Trim = "A3" Then
                                    .Item("軽減税率") = "軽減"
                                ElseIf CStr(m_SeiqDenMei.drDen(intLP3)("KAZEI_CD")).Trim = "A9" Then
                                    .Item("税区分") = "非課税"
                                End If

                            End If

                        End With
                        dtCsvRecord.Rows.Add(drCSVRow)

                    Next

                Next

            Next

            ' The progress form is closed before the save dialog opens. Setting it to Nothing
            ' stops the Finally block from closing it a second time.
            Dim hWnd As IntPtr = Me.Handle
            Dim strErrMsg As String = ""
            FK01_FncToTopGamen(hWnd, strErrMsg)

            m_frmSyori.Close()
            m_frmSyori = Nothing

            strFilePath = ""
            ' The dialog starts on the desktop with a default file name. A negative result ends
            ' the run without writing, and mstrMsg is left as the dialog call set it.
            If Com08.COM08_ShowOpenFileDialog_CSV("保存先のファイルを指定してください", "請求書.csv", Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), strFilePath, mstrMsg) < 0 Then Exit Try

            ' The file is written only after every customer has been processed, so a failure
            ' earlier in the loop writes nothing.
            ConvertDataTableToCsv(dtCsvRecord, strFilePath, True)

            MessageBox.Show("CSV出力完了しました。", "請求書", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' method rather than the place the exception was thrown.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            mstrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally

            ' Restored even on this export path, which never changes the printer, so every exit
            ' leaves the system default printer in place.
            FK01_SetDefaultPrinter(gstrDefaultPrinterNm)

            ' Closes the progress form only if an early exit left it open. Errors during the close
            ' are swallowed so the form is still re-enabled below.
            Try
                If m_frmSyori IsNot Nothing Then
                    Dim hWnd As IntPtr = Me.Handle
                    Dim strErrMsg As String = ""
                    FK01_FncToTopGamen(hWnd, strErrMsg)
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' Shows the message from whichever step ended the run: the validation text, a helper's
            ' message, or the exception text.
            If mstrMsg <> "" Then
                MessageBox.Show(mstrMsg, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    Protected Overrides Sub SubF10Syori()

        Dim mstrMsg As String = ""
        ' One printer slot per output. Index 0 is the original (請求書) and index 1 is the copy (請求書
        ' 控). A slot left empty is skipped in the print loop.
        Dim arrInsatuKbn() As String = {"", ""}
        Dim arrInsatuNm() As String = {"請求書", "請求書 控"}
        Dim spdRange() As FarPoint.Win.Spread.Model.CellRange
        Dim intLP1 As Integer
        Dim intLP2 As Integer
        Dim intLP3 As Integer
        Dim intRow As Integer
        Dim hsRow As New HashSet(Of Integer)
        Dim frmTmpPreview As FRM_COM01_Preview
        Dim hWnd As IntPtr
        Dim strErrMsg As String

        Try

            '******************************
            'スプレッドのデータ判定チェック
            '******************************
            spdRange = spdBody_Sheet1.GetSelections
            If spdRange.Length = 0 Then
                mstrMsg = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Try
            End If

            '***************************************
            '出力するかチェック
            '***************************************
            If m_chkInsatuOn(0).Checked = False AndAlso m_chkInsatuOn(1).Checked = False Then
                mstrMsg = "出力で「正」か「控」のどちらかをチェックONにしてください"
                Exit Try
            End If

            '*********************
            'デザインファイルチェック
            '*********************
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            ' A non-zero result means the template workbook is missing, and the message shows the
            ' full path that was checked.
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                mstrMsg = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If

            '*****************************************
            '印刷前処理
            '*****************************************
            If CheckZenkaiPritner(arrInsatuKbn, mstrMsg) < 0 Then Exit Try


            '*************************************************
            'プレビュー及び印刷処理
            '*************************************************
            m_dtPrintOn = gdtFK26_Seqsk.Clone
            For intLP1 = 0 To spdRange.Length - 1 Step 1
                For intLP2 = 0 To spdRange(intLP1).RowCount - 1 Step 1
                    intRow = spdRange(intLP1).Row + intLP2
                    If hsRow.Add(intRow) Then m_dtPrintOn.ImportRow(gdtFK26_Seqsk.Rows(intRow))
                Next
            Next
            m_dtPrintOn.Columns.Add("Sumi", System.Type.GetType("System.Int32"))

            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中"})

            ' On failure the progress form stays open. The Finally block closes it.
            If GetData_Seiqsyo(mstrMsg) < 0 Then
                Exit Try
            End If

            FK01_WriteOpeLog("発行", "締切日: " & txtSimeDate.Text & ", 1行目の請求先コード: " & CStr(m_dtPrintOn.Rows(0).Item("SEQSK_CD")) & ", 指定伝票件数: " & m_dtPrintOn.Rows.Count)

            ' The progress form is closed before printing starts, so that it is gone before the
            ' preview dialog can be shown. Errors during the close are ignored.
            Try
                hWnd = Me.Handle
                strErrMsg = ""
                FK01_FncToTopGamen(hWnd, strErrMsg)

                m_frmSyori.Close()
                m_frmSyori = Nothing

            Catch ex As Exception

            End Try

            ' Runs up to two passes, the original first and then the copy, each on its own
            ' printer.
            For intLP2 = 0 To 1 Step 1

                ' Every row's Sumi value is reset to 0 before each pass, so each PrintData call
                ' starts with all rows set to the same value.
                For intLP3 = 0 To m_dtPrintOn.Rows.Count - 1 Step 1
                    m_dtPrintOn.Rows(intLP3).Item("Sumi") = 0
                Next

                If arrInsatuKbn(intLP2) <> "" Then

                    m_nowDocNm = arrInsatuNm(intLP2)

                    ' Switches the system default printer for this pass. The Finally block
                    ' switches it back to gstrDefaultPrinterNm.
                    FK01_SetDefaultPrinter(arrInsatuKbn(intLP2))

                    ' A failed render stops both passes, so the copy is not produced when the
                    ' original fails.
                    If PrintData(mstrMsg) < 0 Then Exit Try

                    frmTmpPreview = New FRM_COM01_Preview(m_nowDocNm, gstrMyTmpDirNm & "\" & m_nowDocNm, arrInsatuKbn(intLP2))

                    Try
                        ' Loads the report document that PrintData produced under the current
                        ' document name, which is m_nowDocNm set above.
                        frmTmpPreview.SetDocument(XlsxReport1.GetDocument(m_nowDocNm))

                        ' With preview checked the user sees a modal preview. Otherwise the
                        ' document is sent straight to the printer.
                        If chkPreview.Checked Then
                            frmTmpPreview.ShowDialog(Me)
                        Else
                            frmTmpPreview.PrintDirect()
                        End If
                    Finally
                        ' Disposed even when the preview or the print throws, so no preview form
                        ' is left behind.
                        frmTmpPreview.Dispose()
                        frmTmpPreview = Nothing
                    End Try

                    ' The flag update runs only after the original pass. The copy pass never calls
                    ' it, and when the original is unchecked the update is skipped entirely.
                    If intLP2 = 0 Then
                        If UpdateFl_SEIQ_FL(mstrMsg) < 0 Then Exit Try
                    End If

                End If

            Next

        Catch ex As Exception
            ' Formats the exception the same way as the CSV export, naming this method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            mstrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally

            FK01_SetDefaultPrinter(gstrDefaultPrinterNm)

            ' Closes the progress form again on every exit. When it was already released the
            ' failure is swallowed, so the form is still re-enabled.
            Try
                hWnd = Me.Handle
                strErrMsg = ""
                FK01_FncToTopGamen(hWnd, strErrMsg)

                m_frmSyori.Close()
                m_frmSyori = Nothing

            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If mstrMsg <> "" Then
                MessageBox.Show(mstrMsg, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The body is empty and there is no call to MyBase, so F11 does nothing on this form.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()

    End Sub

End Class
