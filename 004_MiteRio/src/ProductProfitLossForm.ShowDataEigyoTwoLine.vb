' Fills a profit-and-loss list sheet in the spread control with two lines per record of the first
' table in _dataSet, and adds each record's figures into the shared _groupTotals. Header labels
' are set on template sheet 1 by report kind, that sheet is cloned through FarPoint XML
' serialization, and the clone is appended as the visible output sheet. The first line of a record
' carries code, name and Z_ figures; the second carries the C_ figures. After the last record,
' three rows are added and filled by WriteCompanyTotals, then frozen at the bottom. Failures and
' cancellation are reported in one message box.
Imports MiteRio.ProductProfitSql

Partial Public Class ProductProfitLossForm
    Inherits FRM_COM01_001

    ''-------------------------------------------------------------------------------
    ''　機能：商品帳票共通合計の計算と印字実行(２行)
    ''　引数：
    ''　戻値：成否(0=成功)
    ''-------------------------------------------------------------------------------
    Private Function ShowDataEigyo_2Line _
      (
      ) _
    As Integer

        Dim strMsg As String = ""

        ' Stays -255 unless every record is written and the run is not cancelled. The only
        ' assignment of 0 comes after the cancel check, so any Exit Try or exception returns -255.
        Dim intRet As Integer = -255
        Dim sheet As FarPoint.Win.Spread.SheetView

        Dim flg As Boolean = False

        Dim y As Integer

        ' Counts spreadsheet lines written, two per record, and is compared with twice the table's
        ' row count to detect the final record.
        Dim cnt As Integer = 0

        Try

            '■雛形シートの非表示
            spdMain.Sheets(0).Visible = False

            'シートの設定
            Dim w_sheet001 As FarPoint.Win.Spread.SheetView = spdMain.Sheets(1)
            ' Sheet 1 is the pattern that receives the header labels and sheet name, and it is
            ' hidden so only its copy shows. The labels must be set before the copy below, or the
            ' copy would not carry them.
            w_sheet001.Visible = False

            w_sheet001.SheetName = "損益一覧表"

            Dim v_Tyohyo As ReportKind = MDL_LZ21_Main.m_Joken.VoucherKind
            ' Only the first two header cells change. Banner kinds take the FK01 banner caption
            ' plus "コード"/"名", and Product takes fixed labels; any other kind keeps the template
            ' text.
            Select Case v_Tyohyo
                Case ReportKind.Banner1
                    w_sheet001.ColumnHeader.Cells(0, 0).Text = FK01.gstrHIN_BNR1 & "コード"
                    w_sheet001.ColumnHeader.Cells(0, 1).Text = FK01.gstrHIN_BNR1 & "名"
                Case ReportKind.Banner2
                    w_sheet001.ColumnHeader.Cells(0, 0).Text = FK01.gstrHIN_BNR2 & "コード"
                    w_sheet001.ColumnHeader.Cells(0, 1).Text = FK01.gstrHIN_BNR2 & "名"

                Case ReportKind.Banner3
                    w_sheet001.ColumnHeader.Cells(0, 0).Text = FK01.gstrHIN_BNR3 & "コード"
                    w_sheet001.ColumnHeader.Cells(0, 1).Text = FK01.gstrHIN_BNR3 & "名"

                Case ReportKind.Banner4
                    w_sheet001.ColumnHeader.Cells(0, 0).Text = FK01.gstrHIN_BNR4 & "コード"
                    w_sheet001.ColumnHeader.Cells(0, 1).Text = FK01.gstrHIN_BNR4 & "名"

                Case ReportKind.Banner5
                    w_sheet001.ColumnHeader.Cells(0, 0).Text = FK01.gstrHIN_BNR5 & "コード"
                    w_sheet001.ColumnHeader.Cells(0, 1).Text = FK01.gstrHIN_BNR5 & "名"

                Case ReportKind.Banner6
                    w_sheet001.ColumnHeader.Cells(0, 0).Text = FK01.gstrHIN_BNR6 & "コード"
                    w_sheet001.ColumnHeader.Cells(0, 1).Text = FK01.gstrHIN_BNR6 & "名"

                Case ReportKind.Product
                    w_sheet001.ColumnHeader.Cells(0, 0).Text = "商品コード"
                    w_sheet001.ColumnHeader.Cells(0, 1).Text = "商品略名"
            End Select

            w_sheet001 = Nothing

            ''雛形シートをコピーする
            y = 1
            ' y ends at 2, the index the copy takes when it is added after sheets 0 and 1.
            ' Sheets(y) below relies on this, so the spread must hold just those two sheets on
            ' entry.
            y = y + 1

            sheet = Nothing
            ' Serializing sheet 1 to XML and loading it back yields a separate SheetView, so rows
            ' added to the copy leave the template untouched.
            sheet = CType(FarPoint.Win.Serializer.LoadObjectXml(GetType(FarPoint.Win.Spread.SheetView), _
                                                       FarPoint.Win.Serializer.GetObjectXml(spdMain.Sheets(1), _
                                                       "CopySheet"), _
                                                       "CopySheet"), FarPoint.Win.Spread.SheetView)

            ' If the copy cannot be built, nothing is added and the Else branch reports the
            ' failure, returning -255.
            If Not (sheet Is Nothing) Then         'コピー成功？

                'シート名の変更
                sheet.SheetName = SpdComm.CheckSameSheetNm(spdMain, "損益一覧表", False, 0)

                sheet.Visible = True
                spdMain.Sheets.Add(sheet)

                ''■データ部のTBL抽出行繰り返し
                Dim w_dt As DataTable = _dataSet.Tables(0)
                ' Each record is read for CD, NM, KAISYA_RYK, TANA_HOU_NM (Product only) and the
                ' Z_/C_ figure columns used below.
                Dim gyo As Integer = 0
                ' With an empty table the loop body never runs, so no totals rows are added and
                ' the copy stays as cloned. The method still returns 0 if not cancelled.
                For i As Integer = 0 To w_dt.Rows.Count - 1
                    Dim w_sheet As FarPoint.Win.Spread.SheetView

                    If i <> 0 Then
                        If flg = True Then
                            y = y + 1

                            sheet = CType(FarPoint.Win.Serializer.LoadObjectXml(GetType(FarPoint.Win.Spread.SheetView), _
                                                                       FarPoint.Win.Serializer.GetObjectXml(spdMain.Sheets(0), _
                                                                       "CopySheet"), _
                                                                       "CopySheet"), FarPoint.Win.Spread.SheetView)

                            If Not (sheet Is Nothing) Then         'コピー成功？

                                'シート名の変更
                                sheet.SheetName = SpdComm.CheckSameSheetNm(spdMain, "損益一覧表", False, 0)

                                sheet.Visible = True
                                spdMain.Sheets.Add(sheet)

                                flg = False
                            Else
                                strMsg = "シートのコピーに失敗しました"
                                Exit Try
                            End If
                        End If
                    End If

                    w_sheet = spdMain.Sheets(y)

                    Dim x = 0

                    ' Runs twice per record: x = 0 writes the first line and x = 1 writes the
                    ' second.
                    Do Until x > 1

                        'データを設定する行を追加
                        w_sheet.AddRows(w_sheet.RowCount, 1) '次の行にデータを設定
                        ' gyo is the zero-based index of the row just appended at the end of the
                        ' sheet.
                        gyo = w_sheet.RowCount - 1
                        'セルのスタイル

                        ''''''-----------------------------------------------------
                        w_sheet.Cells(gyo, 0).StyleName = C_STYLENAME_TEXT
                        ' Columns 0–2 are text. Odd columns 3–13 hold quantities in the SUR style,
                        ' each paired with an amount in the next even column: 3/4 URI, 5/6
                        ' ZEN_ZAN, 7/8 SIR, 9/10 NYUSYU, 11/12 PRD and 13/14 KON_ZAN. Columns 15,
                        ' 16, 18 and 19 are currency, and 17 and 20 are ratios.
                        w_sheet.Cells(gyo, 1).StyleName = C_STYLENAME_TEXT
                        w_sheet.Cells(gyo, 2).StyleName = C_STYLENAME_TEXT
                        w_sheet.Cells(gyo, 5).StyleName = C_STYLENAME_SUR
                        w_sheet.Cells(gyo, 7).StyleName = C_STYLENAME_SUR
                        w_sheet.Cells(gyo, 3).StyleName = C_STYLENAME_SUR
                        w_sheet.Cells(gyo, 9).StyleName = C_STYLENAME_SUR
                        w_sheet.Cells(gyo, 11).StyleName = C_STYLENAME_SUR
                        w_sheet.Cells(gyo, 13).StyleName = C_STYLENAME_SUR
                        w_sheet.Cells(gyo, 6).StyleName = C_STYLENAME_CURRENCY
                        w_sheet.Cells(gyo, 8).StyleName = C_STYLENAME_CURRENCY
                        w_sheet.Cells(gyo, 4).StyleName = C_STYLENAME_CURRENCY
                        w_sheet.Cells(gyo, 10).StyleName = C_STYLENAME_CURRENCY
                        w_sheet.Cells(gyo, 12).StyleName = C_STYLENAME_CURRENCY
                        w_sheet.Cells(gyo, 14).StyleName = C_STYLENAME_CURRENCY
                        w_sheet.Cells(gyo, 15).StyleName = C_STYLENAME_CURRENCY
                        w_sheet.Cells(gyo, 16).StyleName = C_STYLENAME_CURRENCY
                        w_sheet.Cells(gyo, 18).StyleName = C_STYLENAME_CURRENCY
                        w_sheet.Cells(gyo, 19).StyleName = C_STYLENAME_CURRENCY
                        w_sheet.Cells(gyo, 17).StyleName = C_STYLENAME_RITU
                        w_sheet.Cells(gyo, 20).StyleName = C_STYLENAME_RITU

                        ''''''-----------------------------------------------------

                        If i Mod 2 = 1 Then '偶数
                            ' Shading follows the record index, not the sheet row, so both lines
                            ' of each odd-indexed record are light blue. For example, records 0,
                            ' 1, 2 give sheet lines white, white, blue, blue, white, white.
                            w_sheet.Cells(gyo, 0, gyo, w_sheet.ColumnCount - 1).BackColor = FK01.gcolorLightBlue
                        End If

                        If x = 0 Then
                            ' Non-product kinds hide column 2, while Product fills it with
                            ' TANA_HOU_NM. The hiding repeats for every record but has the same
                            ' effect each time.
                            If MDL_LZ21_Main.m_Joken.VoucherKind <> ReportKind.Product Then

                                w_sheet.Cells(gyo, 0).Text = w_dt.Rows(i)("CD").ToString()
                                w_sheet.Cells(gyo, 1).Text = w_dt.Rows(i)("NM").ToString()
                                w_sheet.Columns(2).Visible = False

                            Else
                                w_sheet.Cells(gyo, 0).Text = w_dt.Rows(i)("CD").ToString()
                                w_sheet.Cells(gyo, 1).Text = w_dt.Rows(i)("NM").ToString()
                                w_sheet.Cells(gyo, 2).Text = w_dt.Rows(i)("TANA_HOU_NM").ToString()


                            End If

                            ' The first line puts the Z_ figures into columns 3–17 and the
                            ' unprefixed GENKA, SONEKI and RITU into 18–20, which the second line
                            ' leaves empty.
                            w_sheet.Cells(gyo, 5).Value = w_dt.Rows(i)("Z_ZEN_ZAN_SUR")
                            w_sheet.Cells(gyo, 6).Value = w_dt.Rows(i)("Z_ZEN_ZAN_KIN")
                            w_sheet.Cells(gyo, 7).Value = w_dt.Rows(i)("Z_SIR_SUR")
                            w_sheet.Cells(gyo, 9).Value = w_dt.Rows(i)("Z_NYUSYU_SUR")
                            w_sheet.Cells(gyo, 10).Value = w_dt.Rows(i)("Z_NYUSYU_KIN")
                            w_sheet.Cells(gyo, 11).Value = w_dt.Rows(i)("Z_PRD_SUR")
                            w_sheet.Cells(gyo, 12).Value = w_dt.Rows(i)("Z_PRD_KIN")
                            w_sheet.Cells(gyo, 8).Value = w_dt.Rows(i)("Z_SIR_KIN")
                            w_sheet.Cells(gyo, 3).Value = w_dt.Rows(i)("Z_URI_SUR")
                            w_sheet.Cells(gyo, 4).Value = w_dt.Rows(i)("Z_URI_KIN")
                            w_sheet.Cells(gyo, 13).Value = w_dt.Rows(i)("Z_KON_ZAN_SUR")
                            w_sheet.Cells(gyo, 14).Value = w_dt.Rows(i)("Z_KON_ZAN_KIN")
                            w_sheet.Cells(gyo, 15).Value = w_dt.Rows(i)("Z_GENKA")
                            w_sheet.Cells(gyo, 16).Value = w_dt.Rows(i)("Z_SONEKI")
                            w_sheet.Cells(gyo, 17).Value = w_dt.Rows(i)("Z_RITU")
                            w_sheet.Cells(gyo, 18).Value = w_dt.Rows(i)("GENKA")
                            w_sheet.Cells(gyo, 19).Value = w_dt.Rows(i)("SONEKI")
                            w_sheet.Cells(gyo, 20).Value = w_dt.Rows(i)("RITU")

                            ''2行目合計計算
                            With _groupTotals
                                ' CDec throws on a DBNull or non-numeric field; the Catch then
                                ' reports it and the method returns -255, with rows written so far
                                ' left on the sheet. _groupTotals is only added to here and never
                                ' cleared, so whatever it holds on entry carries into the totals.
                                .Z_Zen_Zan_Sur_Kei += CDec(w_dt.Rows(i)("Z_ZEN_ZAN_SUR"))
                                .Z_Zen_Zan_Kin_Kei += CDec(w_dt.Rows(i)("Z_ZEN_ZAN_KIN"))
                                .Z_Sir_Sur_Kei += CDec(w_dt.Rows(i)("Z_SIR_SUR"))
                                .Z_Sir_Kin_Kei += CDec(w_dt.Rows(i)("Z_SIR_KIN"))
                                .Z_NyuSyu_Sur_Kei += CDec(w_dt.Rows(i)("Z_NYUSYU_SUR"))
                                .Z_NyuSyu_Kin_Kei += CDec(w_dt.Rows(i)("Z_NYUSYU_KIN"))
                                .Z_Prd_Sur_Kei += CDec(w_dt.Rows(i)("Z_PRD_SUR"))
                                .Z_Prd_Kin_Kei += CDec(w_dt.Rows(i)("Z_PRD_KIN"))
                                .Z_Uri_Sur_Kei += CDec(w_dt.Rows(i)("Z_URI_SUR"))
                                .Z_Uri_Kin_Kei += CDec(w_dt.Rows(i)("Z_URI_KIN"))
                                .Z_Kon_Zan_Sur_Kei += CDec(w_dt.Rows(i)("Z_KON_ZAN_SUR"))
                                .Z_Kon_Zan_Kin_Kei += CDec(w_dt.Rows(i)("Z_KON_ZAN_KIN"))
                                .Z_Genka_Kei += CDec(w_dt.Rows(i)("Z_GENKA"))

                                .Z_Soneki_Kei += CDec(w_dt.Rows(i)("Z_SONEKI"))
                                .Z_Ritu_Kei += CDec(w_dt.Rows(i)("Z_RITU"))
                            End With

                        Else


                            ' The second line fills the same columns 3–17 from the C_ fields,
                            ' leaving code, name and columns 18–20 blank.
                            w_sheet.Cells(gyo, 5).Value = w_dt.Rows(i)("C_ZEN_ZAN_SUR")
                            w_sheet.Cells(gyo, 6).Value = w_dt.Rows(i)("C_ZEN_ZAN_KIN")
                            w_sheet.Cells(gyo, 7).Value = w_dt.Rows(i)("C_SIR_SUR")
                            w_sheet.Cells(gyo, 9).Value = w_dt.Rows(i)("C_NYUSYU_SUR")
                            w_sheet.Cells(gyo, 10).Value = w_dt.Rows(i)("C_NYUSYU_KIN")
                            w_sheet.Cells(gyo, 11).Value = w_dt.Rows(i)("C_PRD_SUR")
                            w_sheet.Cells(gyo, 12).Value = w_dt.Rows(i)("C_PRD_KIN")
                            w_sheet.Cells(gyo, 8).Value = w_dt.Rows(i)("C_SIR_KIN")
                            w_sheet.Cells(gyo, 3).Value = w_dt.Rows(i)("C_URI_SUR")
                            w_sheet.Cells(gyo, 4).Value = w_dt.Rows(i)("C_URI_KIN")
                            w_sheet.Cells(gyo, 13).Value = w_dt.Rows(i)("C_KON_ZAN_SUR")
                            w_sheet.Cells(gyo, 14).Value = w_dt.Rows(i)("C_KON_ZAN_KIN")
                            w_sheet.Cells(gyo, 15).Value = w_dt.Rows(i)("C_GENKA")
                            w_sheet.Cells(gyo, 16).Value = w_dt.Rows(i)("C_SONEKI")
                            w_sheet.Cells(gyo, 17).Value = w_dt.Rows(i)("C_RITU")

                            ''2行目合計計算
                            With _groupTotals
                                ' Only the C_ SIR, PRD, URI, GENKA, SONEKI and RITU figures are
                                ' summed. The C_ ZEN_ZAN, NYUSYU and KON_ZAN values are shown but
                                ' not added to _groupTotals.
                                .C_Sir_Sur_Kei += CDec(w_dt.Rows(i)("C_SIR_SUR"))
                                .C_Sir_Kin_Kei += CDec(w_dt.Rows(i)("C_SIR_KIN"))

                                .C_Prd_Sur_Kei += CDec(w_dt.Rows(i)("C_PRD_SUR"))
                                .C_Prd_Kin_Kei += CDec(w_dt.Rows(i)("C_PRD_KIN"))
                                .C_Uri_Sur_Kei += CDec(w_dt.Rows(i)("C_URI_SUR"))
                                .C_Uri_Kin_Kei += CDec(w_dt.Rows(i)("C_URI_KIN"))
                                .C_Genka_Kei += CDec(w_dt.Rows(i)("C_GENKA"))

                                .C_Soneki_Kei += CDec(w_dt.Rows(i)("C_SONEKI"))
                                .C_Ritu_Kei += CDec(w_dt.Rows(i)("C_RITU"))
                            End With

                        End If

                        cnt = cnt + 1

                        x += 1
                    Loop
                    ' cnt reaches twice the record count only after the second line of the last
                    ' record, so the totals block is added once. For example, 3 records give cnt =
                    ' 6 at i = 2.
                    If cnt = (w_dt.Rows.Count * 2) Then
                        '合計行追加
                        w_sheet.AddRows(w_sheet.RowCount, 3) '次の行にデータを設定
                        ' gyo points to the first of the three new rows. It is passed, with the
                        ' sheet index and the last record's KAISYA_RYK, to WriteCompanyTotals,
                        ' which fills them.
                        gyo = w_sheet.RowCount - 3
                        WriteCompanyTotals(y, gyo, w_dt.Rows(i)("KAISYA_RYK").ToString)

                        ' Freezing the three trailing rows keeps the totals visible at the bottom
                        ' while the data rows scroll.
                        w_sheet.FrozenTrailingRowCount = 3   ''３行フリーズ

                        ' Colors the full width of the three totals rows, RowCount - 3 through
                        ' RowCount - 1.
                        w_sheet.Cells(w_sheet.RowCount - 3, 0, w_sheet.RowCount - 1, w_sheet.ColumnCount - 1).BackColor = FK01.gcolorGokeiBack
                        w_sheet.Cells(w_sheet.RowCount - 3, 0, w_sheet.RowCount - 1, w_sheet.ColumnCount - 1).ForeColor = FK01.gcolorGokeiFore
                    End If
                    w_sheet = Nothing
                Next

                ' Progress advances, and DoEvents lets the form process a cancel click. The check
                ' comes only after all rows are written, so cancelling keeps them on the sheet but
                ' makes the method return -255.
                MDL_LZ21_Main.m_frmSyori.CountUp(2)
                Application.DoEvents()

                ''処理中止確認
                If MDL_LZ21_Main.m_frmSyori.CancelClicked Then
                    strMsg = "処理を中止しました。"
                    Exit Try
                End If

                intRet = 0

            Else                                   'コピー失敗？
                strMsg = "シートのコピーに失敗しました"
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message adds its class and method
            ' name after the exception text.
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod.Name
        Finally

            ' One message box covers copy failure, cancellation and exceptions; success leaves
            ' strMsg empty and shows nothing.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRet
    End Function

End Class
