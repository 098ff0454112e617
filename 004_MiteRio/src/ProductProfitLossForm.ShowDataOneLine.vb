' Builds the product profit-and-loss list in spdMain from the first table of _dataSet, in two
' column layouts: ShowDataKeiri uses sheet 0 as its template and ShowDataEigyo uses sheet 1. Each
' method sets the template's first two header captions for the report kind, hides the templates
' and clones one through XML serialization into a new visible sheet. It then appends one styled
' row per data row, adds the numeric columns into _summaryTotals, and writes a frozen, colored
' totals row after the last one. Both then hide columns for Choku mode, advance the progress form
' and check cancellation.
Option Strict On

Imports System.Diagnostics
Imports GrapeCity.Win.Editors
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class ProductProfitLossForm


    Inherits FRM_COM01_001

#Region " 定数定義 "

#End Region

#Region " 変数定義 "

#End Region

#Region " データ表示 "

    ''' <summary>
    ''' Fills a copy of sheet 0 in the layout where sales sit at columns 11 and 12, after the
    ''' purchase, transfer and production pairs; returns 0 when all rows were written and the user
    ''' did not cancel, otherwise -255 after showing strErr.
    ''' </summary>
    Private Function ShowDataKeiri() As Integer

        Dim strErr As String = ""

        Dim iSheetIdx As Integer
        ' Stays -255 unless the Try block reaches its last statement, so copy failure,
        ' cancellation and any exception all return -255.
        Dim ret As Integer = -255

        ' When True at the start of a later data row, a fresh copy of the template is appended and
        ' iSheetIdx moves to it before that row is written; it goes back to False right after the
        ' copy.
        Dim SyohinAdd As Boolean = False

        Dim iGyoIdx As Integer
        ' Counts data rows written so far; when it equals the table's row count, the current row
        ' is the last one and the totals row follows.
        Dim KensaNo As Integer = 0

        Try

            Dim sheet1 As FarPoint.Win.Spread.SheetView = Me.spdMain.Sheets(0)
            ' The template sheets stay in spdMain but hidden, so only the cloned sheet is shown.
            sheet1.Visible = False

            ' Only the captions of header columns 0 and 1 on the template change, and a
            ' VoucherKind outside these seven cases keeps the template's existing captions. The
            ' clone made below inherits whatever is set here, so this must run before the copy.
            Select Case m_Joken.VoucherKind

                Case ProductProfitSql.ReportKind.Banner1

                    sheet1.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR1 & "コード"
                    sheet1.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR1 & "名"

                Case ProductProfitSql.ReportKind.Banner2

                    sheet1.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR2 & "コード"
                    sheet1.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR2 & "名"

                Case ProductProfitSql.ReportKind.Banner3

                    sheet1.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR3 & "コード"
                    sheet1.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR3 & "名"

                Case ProductProfitSql.ReportKind.Banner4

                    sheet1.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR4 & "コード"
                    sheet1.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR4 & "名"

                Case ProductProfitSql.ReportKind.Banner5

                    sheet1.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR5 & "コード"
                    sheet1.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR5 & "名"

                Case ProductProfitSql.ReportKind.Banner6

                    sheet1.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR6 & "コード"
                    sheet1.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR6 & "名"

                Case ProductProfitSql.ReportKind.Product

                    sheet1.ColumnHeader.Cells(0, 0).Text = "商品コード"
                    sheet1.ColumnHeader.Cells(0, 1).Text = "商品略名"

            End Select

            ' Clears only the local reference; the template sheet itself remains in
            ' spdMain.Sheets.
            sheet1 = Nothing

            ' Sheet 1 is the other layout's template and is hidden so it does not appear beside
            ' this report.
            spdMain.Sheets(1).Visible = False

            iSheetIdx = 0

            Dim iKensu As Integer = _dataSet.Tables.Count
            ' The first clone is addressed as index 2, so spdMain must hold exactly the two
            ' template sheets when this runs; any extra sheet would make iSheetIdx point at the
            ' wrong sheet.
            iSheetIdx += 2


            Dim sheet As SheetView = Nothing

#Region "シートコピー"

            ' Serializing sheet 0 to XML and loading it back yields a separate SheetView carrying
            ' the template's headers, styles and column setup, so filling the copy leaves the
            ' template unchanged for later copies.
            sheet = DirectCast(Serializer.LoadObjectXml(GetType(SheetView), _
                                            Serializer.GetObjectXml(Me.spdMain.Sheets(0), "CopySheet"), "CopySheet"), SheetView)
            ' A failed load keeps the error text and jumps out of the Try, so Finally shows the
            ' message and the method returns -255 without adding a sheet.
            If sheet Is Nothing Then
                strErr = "シートのコピーに失敗しました"
                Exit Try
            End If

            With sheet
                ' The name is derived from "損益一覧表" by SpdComm.CheckSameSheetNm, which is given
                ' spdMain and its current sheets.
                .SheetName = SpdComm.CheckSameSheetNm(Me.spdMain, "損益一覧表", False, 0)
            End With

            sheet.Visible = True
            spdMain.Sheets.Add(sheet)

#End Region

            ' Only the first table of _dataSet is read; each of its rows becomes one line of the
            ' sheet.
            Dim tblTmp As DataTable = Me._dataSet.Tables(0)

            Dim rowCnt As Integer = 0

            ' An empty table skips the loop entirely, so the clone gets no data rows and no totals
            ' row, and the method still returns 0 unless cancelled.
            For iDtIdx As Integer = 0 To tblTmp.Rows.Count - 1

                ' The first data row always goes to the sheet created before the loop, so a new
                ' copy can only start from the second row onward.
                If iDtIdx <> 0 Then
                    If SyohinAdd = True Then
                        iSheetIdx += 1

#Region "シートコピー"

                        sheet = DirectCast(Serializer.LoadObjectXml(GetType(SheetView), _
                                                        Serializer.GetObjectXml(Me.spdMain.Sheets(0), "CopySheet"), "CopySheet"), SheetView)

                        If sheet Is Nothing Then
                            strErr = "シートのコピーに失敗しました"
                            Exit Try
                        End If

                        With sheet
                            .SheetName = SpdComm.CheckSameSheetNm(Me.spdMain, "損益一覧表", False, 0)
                        End With

                        sheet.Visible = True

                        spdMain.Sheets.Add(sheet)

#End Region

                        SyohinAdd = False
                    End If
                End If

                With spdMain.Sheets(iSheetIdx)

                    ' Rows are appended after whatever rows the template already had, so iGyoIdx
                    ' is always the sheet's last row.
                    .AddRows(.RowCount, 1)

                    iGyoIdx = .RowCount - 1

                    .Cells(iGyoIdx, 0).StyleName = C_STYLENAME_TEXT '商品コード
                    .Cells(iGyoIdx, 1).StyleName = C_STYLENAME_TEXT '商品名
                    .Cells(iGyoIdx, 2).StyleName = C_STYLENAME_TEXT '棚方名

                    ' In this layout quantities take columns 3, 5, 7, 9, 11 and 13 and amounts
                    ' take 4, 6, 8, 10, 12 and 14. Cost, gross profit and rate follow at 15, 16
                    ' and 17.
                    .Cells(iGyoIdx, 3).StyleName = C_STYLENAME_SUR '前在庫数量
                    .Cells(iGyoIdx, 5).StyleName = C_STYLENAME_SUR '仕入数量
                    .Cells(iGyoIdx, 11).StyleName = C_STYLENAME_SUR '売上数量
                    .Cells(iGyoIdx, 7).StyleName = C_STYLENAME_SUR '入出庫数量
                    .Cells(iGyoIdx, 9).StyleName = C_STYLENAME_SUR '生産入庫数量
                    .Cells(iGyoIdx, 13).StyleName = C_STYLENAME_SUR '現在庫数量
                    .Cells(iGyoIdx, 17).StyleName = C_STYLENAME_SUR '利益率

                    .Cells(iGyoIdx, 4).StyleName = C_STYLENAME_CURRENCY '前在庫金額
                    .Cells(iGyoIdx, 6).StyleName = C_STYLENAME_CURRENCY '仕入金額
                    .Cells(iGyoIdx, 12).StyleName = C_STYLENAME_CURRENCY '売上金額
                    .Cells(iGyoIdx, 8).StyleName = C_STYLENAME_CURRENCY '入出庫金額
                    .Cells(iGyoIdx, 10).StyleName = C_STYLENAME_CURRENCY '生産入庫金額
                    .Cells(iGyoIdx, 14).StyleName = C_STYLENAME_CURRENCY '現在庫金額
                    .Cells(iGyoIdx, 15).StyleName = C_STYLENAME_CURRENCY '原価
                    .Cells(iGyoIdx, 16).StyleName = C_STYLENAME_CURRENCY '粗利益額

                    ' Columns 18 to 20 are hidden on every pass; after the first row, repeating
                    ' the setting changes nothing.
                    .Columns(18).Visible = False
                    .Columns(19).Visible = False
                    .Columns(20).Visible = False

                    ' データ挿入
                    .Cells(iGyoIdx, 0).Text = tblTmp.Rows(iDtIdx)("CD").ToString                                            'コード
                    .Cells(iGyoIdx, 1).Text = tblTmp.Rows(iDtIdx)("NM").ToString                                            '商品名
                    ' For every kind other than Product, column 2 is hidden and left empty, so
                    ' TANA_HOU_NM is read only for product reports.
                    If MDL_LZ21_Main.m_Joken.VoucherKind <> ProductProfitSql.ReportKind.Product Then
                        .Columns(2).Visible = False
                    Else
                        .Cells(iGyoIdx, 2).Text = tblTmp.Rows(iDtIdx)("TANA_HOU_NM").ToString          '棚方名
                    End If

                    ' Cells receive the raw objects from the data row, while the totals below
                    ' convert each of the same values to Decimal.
                    .Cells(iGyoIdx, 3).Value = tblTmp.Rows(iDtIdx)("ZEN_ZAN_SUR")                                          '前在庫数量
                    .Cells(iGyoIdx, 4).Value = tblTmp.Rows(iDtIdx)("ZEN_ZAN_KIN")                                          '前在庫金額
                    .Cells(iGyoIdx, 5).Value = tblTmp.Rows(iDtIdx)("SIR_SUR")                                          '仕入数量
                    .Cells(iGyoIdx, 7).Value = tblTmp.Rows(iDtIdx)("NYUSYU_SUR")                                      '入出庫数量
                    .Cells(iGyoIdx, 8).Value = tblTmp.Rows(iDtIdx)("NYUSYU_KIN")                                      '入出庫金額
                    .Cells(iGyoIdx, 9).Value = tblTmp.Rows(iDtIdx)("PRD_SUR")                                                '生産入庫数量
                    .Cells(iGyoIdx, 10).Value = tblTmp.Rows(iDtIdx)("PRD_KIN")                                                '生産入庫金額
                    .Cells(iGyoIdx, 6).Value = tblTmp.Rows(iDtIdx)("SIR_KIN")                                          '仕入金額
                    .Cells(iGyoIdx, 11).Value = tblTmp.Rows(iDtIdx)("URI_SUR")                                                '売上数量
                    .Cells(iGyoIdx, 12).Value = tblTmp.Rows(iDtIdx)("URI_KIN")                                                '売上金額
                    .Cells(iGyoIdx, 13).Value = tblTmp.Rows(iDtIdx)("KON_ZAN_SUR")                                                '現在庫数量
                    .Cells(iGyoIdx, 14).Value = tblTmp.Rows(iDtIdx)("KON_ZAN_KIN")                            '現在庫金額
                    .Cells(iGyoIdx, 15).Value = tblTmp.Rows(iDtIdx)("GENKA")                                          '原価
                    .Cells(iGyoIdx, 16).Value = tblTmp.Rows(iDtIdx)("SONEKI")                                                '損益額
                    .Cells(iGyoIdx, 17).Value = tblTmp.Rows(iDtIdx)("RITU")                                                  '利益率

                    ' Adds all fifteen numeric columns, RITU included, to _summaryTotals. Nothing
                    ' here resets it, so the caller must clear it before each run or sums carry
                    ' over. A DBNull or non-numeric value makes CType throw InvalidCastException,
                    ' which lands in the Catch and returns -255.
                    With Me._summaryTotals
                        .Zen_Zan_Sur_Kei += CType(tblTmp.Rows(iDtIdx)("ZEN_ZAN_SUR"), Decimal)
                        .Zen_Zan_Kin_Kei += CType(tblTmp.Rows(iDtIdx)("ZEN_ZAN_KIN"), Decimal)
                        .Sir_Sur_Kei += CType(tblTmp.Rows(iDtIdx)("SIR_SUR"), Decimal)
                        .Sir_Kin_Kei += CType(tblTmp.Rows(iDtIdx)("SIR_KIN"), Decimal)
                        .NyuSyu_Sur_Kei += CType(tblTmp.Rows(iDtIdx)("NYUSYU_SUR"), Decimal)
                        .NyuSyu_Kin_Kei += CType(tblTmp.Rows(iDtIdx)("NYUSYU_KIN"), Decimal)
                        .Prd_Sur_Kei += CType(tblTmp.Rows(iDtIdx)("PRD_SUR"), Decimal)
                        .Prd_Kin_Kei += CType(tblTmp.Rows(iDtIdx)("PRD_KIN"), Decimal)

                        .Uri_Sur_Kei += CType(tblTmp.Rows(iDtIdx)("URI_SUR"), Decimal)
                        .Uri_Kin_Kei += CType(tblTmp.Rows(iDtIdx)("URI_KIN"), Decimal)
                        .Kon_Zan_Sur_Kei += CType(tblTmp.Rows(iDtIdx)("KON_ZAN_SUR"), Decimal)
                        .Kon_Zan_Kin_Kei += CType(tblTmp.Rows(iDtIdx)("KON_ZAN_KIN"), Decimal)
                        .Genka_Kei += CType(tblTmp.Rows(iDtIdx)("GENKA"), Decimal)
                        .Soneki_Kei += CType(tblTmp.Rows(iDtIdx)("SONEKI"), Decimal)
                        .Ritu_Kei += CType(tblTmp.Rows(iDtIdx)("RITU"), Decimal)
                    End With

                    KensaNo += 1

                    ' Example: with 3 data rows, KensaNo reaches 3 on the third pass, so the
                    ' totals row is added once, directly after the third data row.
                    If KensaNo = tblTmp.Rows.Count Then

                        .AddRows(.RowCount, 1)
                        iGyoIdx = .RowCount - 1
                        ' The company short name comes from the last data row; WriteCompanyTotals
                        ' gets the sheet index and the index of the row just added.
                        WriteCompanyTotals(iSheetIdx, iGyoIdx, tblTmp.Rows(iDtIdx)("KAISYA_RYK").ToString)

                        ' Keeps the totals row fixed at the bottom of the view while data rows
                        ' scroll.
                        .FrozenTrailingRowCount = 1

                        ' The range spans every column of the last row, hidden ones included, so
                        ' the whole totals line takes the totals colors.
                        .Cells(.RowCount - 1, 0, .RowCount - 1, .ColumnCount - 1).BackColor = gcolorGokeiBack
                        .Cells(.RowCount - 1, 0, .RowCount - 1, .ColumnCount - 1).ForeColor = gcolorGokeiFore


                    End If

                End With

            Next
            ' Runs after the loop and affects only the sheet at iSheetIdx; in this layout columns
            ' 3/4, 13/14 and 9/10 hold previous stock, current stock and production receipts.
            If m_Joken.DisplayMode = DisplayMode.Choku Then
                '前在庫数量,前在庫金額
                spdMain.Sheets(iSheetIdx).Columns(3).Visible = False
                spdMain.Sheets(iSheetIdx).Columns(4).Visible = False
                '現在庫数量,現在庫金額
                spdMain.Sheets(iSheetIdx).Columns(13).Visible = False
                spdMain.Sheets(iSheetIdx).Columns(14).Visible = False
                '生産入庫数量,生産入庫金額
                spdMain.Sheets(iSheetIdx).Columns(9).Visible = False
                spdMain.Sheets(iSheetIdx).Columns(10).Visible = False
            End If

            ' DoEvents lets the progress form handle pending messages, such as a cancel click,
            ' before CancelClicked is read. The filled sheet stays in the spread even when
            ' cancellation makes the method return -255.
            MDL_LZ21_Main.m_frmSyori.CountUp(2)
            Application.DoEvents()

            '処理中止判定
            If MDL_LZ21_Main.m_frmSyori.CancelClicked Then
                strErr = "処理を中止しました。"
                Exit Try
            End If

            ' Reached only when no copy failed, no exception occurred and the user did not cancel.
            ret = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message shows the exception text
            ' followed by this method's type and name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & _
                          st.GetMethod.ReflectedType.ToString & vbCrLf & _
                          st.GetMethod.Name

        Finally

            ' Every failure path sets strErr, so one message box appears for a failed or cancelled
            ' run and none appears on success.
            If strErr <> "" Then
                MessageBox.Show(strErr, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Follows the same flow as ShowDataKeiri but uses sheet 1 as its template. In this layout
    ''' sales move to columns 3 and 4, and the previous stock, purchase, transfer and production
    ''' pairs start at column 5.
    ''' </summary>
    Private Function ShowDataEigyo() As Integer

        Dim strErr As String = ""

        Dim iSheetIdx As Integer

        Dim SyohinAdd As Boolean = False
        Dim ret As Integer = -255

        Dim iGyoIdx As Integer

        Dim KensaNo As Integer = 0
        Try

            ' Both templates are hidden; only the clone of sheet 1 is shown.
            spdMain.Sheets(0).Visible = False

            Dim sheet2 As FarPoint.Win.Spread.SheetView = Me.spdMain.Sheets(1)
            sheet2.Visible = False
            ' The template is renamed to the base name before copying, so the clone's name is
            ' checked against a spread that already has a sheet with that name.
            sheet2.SheetName = "損益一覧表"

            Select Case m_Joken.VoucherKind

                Case ProductProfitSql.ReportKind.Banner1

                    sheet2.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR1 & "コード"
                    sheet2.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR1 & "名"

                Case ProductProfitSql.ReportKind.Banner2

                    sheet2.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR2 & "コード"
                    sheet2.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR2 & "名"

                Case ProductProfitSql.ReportKind.Banner3

                    sheet2.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR3 & "コード"
                    sheet2.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR3 & "名"

                Case ProductProfitSql.ReportKind.Banner4

                    sheet2.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR4 & "コード"
                    sheet2.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR4 & "名"

                Case ProductProfitSql.ReportKind.Banner5

                    sheet2.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR5 & "コード"
                    sheet2.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR5 & "名"

                Case ProductProfitSql.ReportKind.Banner6

                    sheet2.ColumnHeader.Cells(0, 0).Text = gstrHIN_BNR6 & "コード"
                    sheet2.ColumnHeader.Cells(0, 1).Text = gstrHIN_BNR6 & "名"

                Case ProductProfitSql.ReportKind.Product

                    sheet2.ColumnHeader.Cells(0, 0).Text = "商品コード"
                    sheet2.ColumnHeader.Cells(0, 1).Text = "商品略名"


            End Select

            sheet2 = Nothing

            iSheetIdx = 1
            ' As in ShowDataKeiri, the first clone is expected at index 2, which requires the
            ' spread to hold only the two templates.
            iSheetIdx += 1


            Dim sheet As SheetView = Nothing

#Region "シートコピー"

            ' Copies sheet 1 rather than sheet 0, so this report gets the sales-first layout and
            ' the captions set just above.
            sheet = DirectCast(Serializer.LoadObjectXml(GetType(SheetView), _
                                            Serializer.GetObjectXml(Me.spdMain.Sheets(1), "CopySheet"), "CopySheet"), SheetView)
            If sheet Is Nothing Then
                strErr = "シートのコピーに失敗しました"
                Exit Try
            End If

            With sheet
                .SheetName = SpdComm.CheckSameSheetNm(Me.spdMain, "損益一覧表", False, 0)
            End With

            sheet.Visible = True
            spdMain.Sheets.Add(sheet)

#End Region

            ' Reads the same table and column names as ShowDataKeiri; only the target column
            ' indexes differ.
            Dim tblTmp As DataTable = Me._dataSet.Tables(0)

            Dim rowCnt As Integer = 0

            For iDtIdx As Integer = 0 To tblTmp.Rows.Count - 1

                If iDtIdx <> 0 Then
                    If SyohinAdd = True Then
                        iSheetIdx += 1

#Region "シートコピー"

                        sheet = DirectCast(Serializer.LoadObjectXml(GetType(SheetView), _
                                                        Serializer.GetObjectXml(Me.spdMain.Sheets(1), "CopySheet"), "CopySheet"), SheetView)

                        If sheet Is Nothing Then
                            strErr = "シートのコピーに失敗しました"
                            Exit Try
                        End If

                        With sheet
                            .SheetName = SpdComm.CheckSameSheetNm(Me.spdMain, "損益一覧表", False, 0)
                        End With

                        sheet.Visible = True
                        spdMain.Sheets.Add(sheet)

#End Region

                        SyohinAdd = False
                    End If
                End If

                With spdMain.Sheets(iSheetIdx)

                    .AddRows(.RowCount, 1)

                    iGyoIdx = .RowCount - 1

                    .Cells(iGyoIdx, 0).StyleName = C_STYLENAME_TEXT '商品コード
                    .Cells(iGyoIdx, 1).StyleName = C_STYLENAME_TEXT '商品名
                    .Cells(iGyoIdx, 2).StyleName = C_STYLENAME_TEXT '棚方名
                    ' Here sales quantity and amount sit at 3 and 4, the previous stock, purchase,
                    ' transfer and production pairs at 5 through 12, and current stock at 13 and
                    ' 14.
                    .Cells(iGyoIdx, 5).StyleName = C_STYLENAME_SUR '前在庫数量
                    .Cells(iGyoIdx, 7).StyleName = C_STYLENAME_SUR '仕入数量
                    .Cells(iGyoIdx, 9).StyleName = C_STYLENAME_SUR '入出庫数量
                    .Cells(iGyoIdx, 11).StyleName = C_STYLENAME_SUR '生産入庫数量
                    .Cells(iGyoIdx, 3).StyleName = C_STYLENAME_SUR '売上数量
                    .Cells(iGyoIdx, 13).StyleName = C_STYLENAME_SUR '現在庫数量
                    .Cells(iGyoIdx, 17).StyleName = C_STYLENAME_SUR '利益率

                    .Cells(iGyoIdx, 6).StyleName = C_STYLENAME_CURRENCY '前在庫金額
                    .Cells(iGyoIdx, 8).StyleName = C_STYLENAME_CURRENCY '仕入金額
                    .Cells(iGyoIdx, 10).StyleName = C_STYLENAME_CURRENCY '入出庫金額
                    .Cells(iGyoIdx, 12).StyleName = C_STYLENAME_CURRENCY '生産入庫金額
                    .Cells(iGyoIdx, 4).StyleName = C_STYLENAME_CURRENCY '売上金額
                    .Cells(iGyoIdx, 14).StyleName = C_STYLENAME_CURRENCY '現在庫金額
                    .Cells(iGyoIdx, 15).StyleName = C_STYLENAME_CURRENCY '原価
                    .Cells(iGyoIdx, 16).StyleName = C_STYLENAME_CURRENCY '粗利益額

                    .Columns(18).Visible = False
                    .Columns(19).Visible = False
                    .Columns(20).Visible = False

                    ' データ挿入
                    .Cells(iGyoIdx, 0).Text = tblTmp.Rows(iDtIdx)("CD").ToString
                    .Cells(iGyoIdx, 1).Text = tblTmp.Rows(iDtIdx)("NM").ToString
                    ' Column 2 is shown only for Product reports, as in the other layout.
                    If MDL_LZ21_Main.m_Joken.VoucherKind <> ProductProfitSql.ReportKind.Product Then
                        .Columns(2).Visible = False
                    Else
                        .Cells(iGyoIdx, 2).Text = tblTmp.Rows(iDtIdx)("TANA_HOU_NM").ToString                  '棚方名
                    End If

                    ' Each source column goes to its slot in this layout; keep these indexes in
                    ' step with the StyleName assignments above when moving a column.
                    .Cells(iGyoIdx, 5).Value = tblTmp.Rows(iDtIdx)("ZEN_ZAN_SUR")           '前在庫数量
                    .Cells(iGyoIdx, 6).Value = tblTmp.Rows(iDtIdx)("ZEN_ZAN_KIN")           '前在庫金額
                    .Cells(iGyoIdx, 7).Value = tblTmp.Rows(iDtIdx)("SIR_SUR")               '仕入数量
                    .Cells(iGyoIdx, 8).Value = tblTmp.Rows(iDtIdx)("SIR_KIN")               '仕入金額
                    .Cells(iGyoIdx, 9).Value = tblTmp.Rows(iDtIdx)("NYUSYU_SUR")            '入出庫数量
                    .Cells(iGyoIdx, 10).Value = tblTmp.Rows(iDtIdx)("NYUSYU_KIN")           '入出庫金額
                    .Cells(iGyoIdx, 11).Value = tblTmp.Rows(iDtIdx)("PRD_SUR")              '生産入庫数量
                    .Cells(iGyoIdx, 12).Value = tblTmp.Rows(iDtIdx)("PRD_KIN")              '生産入庫金額
                    .Cells(iGyoIdx, 3).Value = tblTmp.Rows(iDtIdx)("URI_SUR")               '売上数量
                    .Cells(iGyoIdx, 4).Value = tblTmp.Rows(iDtIdx)("URI_KIN")               '売上金額
                    .Cells(iGyoIdx, 13).Value = tblTmp.Rows(iDtIdx)("KON_ZAN_SUR")          '現在庫数量
                    .Cells(iGyoIdx, 14).Value = tblTmp.Rows(iDtIdx)("KON_ZAN_KIN")          '現在庫金額
                    .Cells(iGyoIdx, 15).Value = tblTmp.Rows(iDtIdx)("GENKA")                '原価
                    .Cells(iGyoIdx, 16).Value = tblTmp.Rows(iDtIdx)("SONEKI")               '損益額
                    .Cells(iGyoIdx, 17).Value = tblTmp.Rows(iDtIdx)("RITU")                 '利益率

                    ' Uses the same accumulation as ShowDataKeiri, so _summaryTotals must be
                    ' cleared between runs or the table's sums add up again.
                    With Me._summaryTotals
                        .Zen_Zan_Sur_Kei += CType(tblTmp.Rows(iDtIdx)("ZEN_ZAN_SUR"), Decimal)
                        .Zen_Zan_Kin_Kei += CType(tblTmp.Rows(iDtIdx)("ZEN_ZAN_KIN"), Decimal)
                        .Sir_Sur_Kei += CType(tblTmp.Rows(iDtIdx)("SIR_SUR"), Decimal)
                        .Sir_Kin_Kei += CType(tblTmp.Rows(iDtIdx)("SIR_KIN"), Decimal)
                        .NyuSyu_Sur_Kei += CType(tblTmp.Rows(iDtIdx)("NYUSYU_SUR"), Decimal)
                        .NyuSyu_Kin_Kei += CType(tblTmp.Rows(iDtIdx)("NYUSYU_KIN"), Decimal)
                        .Prd_Sur_Kei += CType(tblTmp.Rows(iDtIdx)("PRD_SUR"), Decimal)
                        .Prd_Kin_Kei += CType(tblTmp.Rows(iDtIdx)("PRD_KIN"), Decimal)

                        .Uri_Sur_Kei += CType(tblTmp.Rows(iDtIdx)("URI_SUR"), Decimal)
                        .Uri_Kin_Kei += CType(tblTmp.Rows(iDtIdx)("URI_KIN"), Decimal)
                        .Kon_Zan_Sur_Kei += CType(tblTmp.Rows(iDtIdx)("KON_ZAN_SUR"), Decimal)
                        .Kon_Zan_Kin_Kei += CType(tblTmp.Rows(iDtIdx)("KON_ZAN_KIN"), Decimal)
                        .Genka_Kei += CType(tblTmp.Rows(iDtIdx)("GENKA"), Decimal)
                        .Soneki_Kei += CType(tblTmp.Rows(iDtIdx)("SONEKI"), Decimal)
                        .Ritu_Kei += CType(tblTmp.Rows(iDtIdx)("RITU"), Decimal)
                    End With

                    KensaNo += 1

                    ' Fires once, after the last data row; an empty table produces no totals row.
                    If KensaNo = tblTmp.Rows.Count Then

                        .AddRows(.RowCount, 1)
                        iGyoIdx = .RowCount - 1
                        ' Handles the totals row as the other layout does, using KAISYA_RYK from
                        ' the last data row.
                        WriteCompanyTotals(iSheetIdx, iGyoIdx, tblTmp.Rows(iDtIdx)("KAISYA_RYK").ToString)

                        .FrozenTrailingRowCount = 1

                        .Cells(.RowCount - 1, 0, .RowCount - 1, .ColumnCount - 1).BackColor = gcolorGokeiBack
                        .Cells(.RowCount - 1, 0, .RowCount - 1, .ColumnCount - 1).ForeColor = gcolorGokeiFore

                    End If

                End With

            Next
            ' The hidden pairs differ from ShowDataKeiri. Here columns 9 and 10 hold transfer
            ' quantity and amount, while production at 11 and 12 stays visible.
            If m_Joken.DisplayMode = DisplayMode.Choku Then
                '前在庫数量,前在庫金額
                spdMain.Sheets(iSheetIdx).Columns(5).Visible = False
                spdMain.Sheets(iSheetIdx).Columns(6).Visible = False
                '現在庫数量,現在庫金額
                spdMain.Sheets(iSheetIdx).Columns(13).Visible = False
                spdMain.Sheets(iSheetIdx).Columns(14).Visible = False
                '入出庫数量,入出庫金額
                spdMain.Sheets(iSheetIdx).Columns(9).Visible = False
                spdMain.Sheets(iSheetIdx).Columns(10).Visible = False
            End If

            ' Advances the progress count by 2 and processes pending messages so that a cancel
            ' click is seen before the check below.
            MDL_LZ21_Main.m_frmSyori.CountUp(2)
            Application.DoEvents()

            If MDL_LZ21_Main.m_frmSyori.CancelClicked Then
                strErr = "処理を中止しました。"
                Exit Try
            End If

            ' Reached only when the copy succeeded, every row was written and the user did not
            ' cancel.
            ret = 0

        Catch ex As Exception
            ' The error text ends with this method's reflected type and name, taken from frame 0
            ' of a fresh stack trace.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & _
                          st.GetMethod.ReflectedType.ToString & vbCrLf & _
                          st.GetMethod.Name

        Finally

            ' Shown on copy failure, cancellation or exception, with the report title as the
            ' caption.
            If strErr <> "" Then
                MessageBox.Show(strErr, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        ' 0 means the sheet was filled and not cancelled; -255 covers every other outcome.
        Return ret
    End Function

#End Region

End Class
