Imports System.IO
Imports ClosedXML.Excel
Imports NUnit.Framework
Imports AdvanceSoftware.VBReport8
Imports AdvanceSoftware.VBReport8.Shared

''' <summary>出荷するデザインファイルを帳票の手順で埋め、Excel出力を読み戻す</summary>
<TestFixture>
Public Class ReportTemplateTests

    Private m_Dir As String

    <SetUp>
    Public Sub SetUp()
        m_Dir = Path.Combine(Path.GetTempPath(), "reports_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(m_Dir)
    End Sub

    <TearDown>
    Public Sub TearDown()
        Directory.Delete(m_Dir, True)
    End Sub

    Private Shared ReadOnly Property XlsDir As String
        Get
            Return Path.Combine(TestContext.CurrentContext.TestDirectory, "Xls")
        End Get
    End Property

    ' 商品在庫一覧表（LZ11）と同じ手順：1ページ47行、明細は9行目から、ページを越えたら Page.Next
    Private Function FillStockList(sheetNm As String, rowsPerItem As Integer, items As Integer) As String
        ' With 47 rows per page and details starting at row 9, a page holds details in rows 9 to
        ' 46.
        Const PageRow As Integer = 47, StartRow As Integer = 9
        Dim rep As New CellReport()
        ' Design errors go to Com02_JudgeVBReportError. The two Missing tests below expect a
        ' ReportException to come out of the failing call.
        AddHandler rep.Error, Sub(s, e) Com02_JudgeVBReportError(rep, e)
        ' The design workbook is read straight from the shipped Xls folder, and the output is
        ' written to m_Dir.
        rep.FileName = Path.Combine(XlsDir, "FkHb_ListFmtLZ11_商品在庫一覧表.xlsx")
        rep.Report.Start("商品在庫一覧表")
        rep.Report.File()
        rep.Page.Start(sheetNm, "1")
        ' Rows 1 to 47 of the design sheet form the page block. The stock list test expects page
        ' 2's heading at row 47 + 2 on the same sheet, so later pages are stacked below page 1.
        rep.Page.Repeat(1, PageRow)
        rep.Cell("**会社コード", 0, 0).Value = "001"
        rep.Cell("**グループコード", 0, 0).Value = "G1"
        Dim count As Integer = 0
        For i As Integer = 1 To items
            ' For one row per item, the break comes when count reaches 38 (38 + 9 >= 47). Items 1
            ' to 38 fill rows 9 to 46, and item 39 starts page 2 at row 47 + 9. For two rows per
            ' item, the second test breaks as soon as the item's last row would pass row 47.
            If count + StartRow >= PageRow OrElse count + StartRow + rowsPerItem - 1 > PageRow Then
                rep.Page.Next(True)
                rep.Page.Repeat(1, PageRow)
                ' Only the company code is written again on a new page, so the group code cell on
                ' page 2 stays empty, as the first test checks.
                rep.Cell("**会社コード", 0, 0).Value = "001"
                count = 0
            End If
            ' The number format is set on the same tag cell and offset as the value written two
            ' lines below. The test reads the result back as "1,234,567".
            rep.Cell("**残高金額", 0, count).Attr.Format = "#,##0"
            rep.Cell("**商品コード", 0, count).Value = "H" & i.ToString("000")
            rep.Cell("**残高金額", 0, count).Value = 1234567D
            ' On the plain sheet this tag does not exist. The first test still expects the report
            ' to finish with no "**" tag text left anywhere.
            rep.Cell("**ケース残高数量", 0, count).Value = i        'ケース使用のシートだけにある
            ' This puts a thin black bottom border on columns 1 to 13 across all of the item's
            ' rows, from StartRow + count to its last row.
            rep.Pos(1, StartRow + count, 13, StartRow + count + rowsPerItem - 1).Attr.LineBottom(AdvanceSoftware.VBReport8.BorderStyle.Thin, AdvanceSoftware.VBReport8.xlColor.Black)
            count += rowsPerItem
        Next
        ' The page and then the report are ended before GetDocument takes the finished document.
        rep.Page.End()
        rep.Report.End()

        Dim outPath As String = Path.Combine(m_Dir, "商品在庫一覧表.xlsx")
        ' The preview form writes the document straight to outPath as Excel. Using disposes of the
        ' form once the file is written.
        Using prev As New FRM_COM01_Preview("商品在庫一覧表", outPath, "")
            prev.SetDocument(rep.GetDocument("商品在庫一覧表"))
            prev.ExcelOutDirect()
        End Using
        Return outPath
    End Function

    <Test>
    Public Sub StockList_FillsPagesAndLeavesNoTags_CaseCellsSkippedOnPlainSheet()
        ' Forty one-row items make two pages: H001 to H038 on page 1 and H039 onward on page 2.
        Dim outPath As String = FillStockList("商品在庫一覧表", 1, 40)
        Using wb As New XLWorkbook(outPath)
            ' Both pages sit on a single worksheet, so the workbook still has only one sheet.
            Assert.That(wb.Worksheets.Count, [Is].EqualTo(1))
            Dim ws As IXLWorksheet = wb.Worksheet("商品在庫一覧表")
            Assert.That(ws.Cell("A2").GetString(), [Is].EqualTo("001"))
            Assert.That(ws.Cell("A5").GetString(), [Is].EqualTo("G1"))
            Assert.That(ws.Cell("A9").GetString(), [Is].EqualTo("H001"))
            Assert.That(ws.Cell("A46").GetString(), [Is].EqualTo("H038"))     '1ページ目の最後の明細
            Assert.That(ws.Cell(47 + 2, 1).GetString(), [Is].EqualTo("001"))  '2ページ目の見出し
            Assert.That(ws.Cell(47 + 9, 1).GetString(), [Is].EqualTo("H039"))
            Assert.That(ws.Cell(47 + 5, 1).GetString(), [Is].Empty)            '2ページ目は書かなかったグループ
            Assert.That(ws.Cell("K9").GetDouble(), [Is].EqualTo(1234567))
            Assert.That(ws.Cell("K9").GetFormattedString(), [Is].EqualTo("1,234,567"))
            Assert.That(ws.Cell("A9").Style.Border.BottomBorder, [Is].EqualTo(XLBorderStyleValues.Thin))
            Assert.That(ws.CellsUsed().Where(Function(c) c.GetString().StartsWith("**")), [Is].Empty)
        End Using
    End Sub

    <Test>
    Public Sub StockList_CaseSheetTakesTheSecondRowOfEachItem()
        ' Each item takes two rows, so the items start at rows 9, 11 and 13. The case quantity tag
        ' is on each item's second row, so items 1 and 2 put 1 and 2 into J10 and J12.
        Dim outPath As String = FillStockList("商品在庫一覧表_ケース使用", 2, 3)
        Using wb As New XLWorkbook(outPath)
            Dim ws As IXLWorksheet = wb.Worksheet("商品在庫一覧表_ケース使用")
            Assert.That(ws.Cell("A11").GetString(), [Is].EqualTo("H002"))
            Assert.That(ws.Cell("J10").GetDouble(), [Is].EqualTo(1))
            Assert.That(ws.Cell("J12").GetDouble(), [Is].EqualTo(2))
        End Using
    End Sub

    <Test>
    Public Sub MissingDesignSheet_StopsTheReport()
        Dim rep As New CellReport()
        AddHandler rep.Error, Sub(s, e) Com02_JudgeVBReportError(rep, e)
        rep.FileName = Path.Combine(XlsDir, "FkHb_ListFmtLZ11_商品在庫一覧表.xlsx")
        rep.Report.Start("商品在庫一覧表")
        rep.Report.File()
        ' A missing sheet surfaces as a ReportException with ErrorCode SheetNotFound, raised by
        ' Page.Start.
        Dim ex = Assert.Throws(Of ReportException)(Sub() rep.Page.Start("無いシート", "1"))
        Assert.That(ex.ErrorCode, [Is].EqualTo(ReportErrorCode.SheetNotFound))
    End Sub

    <Test>
    Public Sub MissingDesignFile_StopsTheReport()
        Dim rep As New CellReport()
        AddHandler rep.Error, Sub(s, e) Com02_JudgeVBReportError(rep, e)
        rep.FileName = Path.Combine(m_Dir, "FkHb_ListFmtXX_無い.xlsx")
        rep.Report.Start("x")
        ' A missing design file already fails at Report.File, before any page is started.
        Assert.Throws(Of ReportException)(Sub() rep.Report.File())
    End Sub

    <Test>
    Public Sub ProfitList_EveryLayoutSheetIsInTheTemplate()
        ' The loops check 2 kinds × 2 營業 variants × 3 layouts, which is 12 sheet names such as
        ' "商品損益一覧表_分類別(営業)2行". Each one must exist and carry the "**ｺｰﾄﾞ" tag in A9.
        Using wb As New XLWorkbook(Path.Combine(XlsDir, "FkHb_ListFmtLZ21_商品損益一覧表.xlsx"))
            For Each kind As String In {"商品別", "分類別"}
                For Each eigyo As String In {"", "(営業)"}
                    For Each layout As String In {"", "在庫以外", "2行"}
                        Dim nm As String = "商品損益一覧表_" & kind & eigyo & layout
                        Dim ws As IXLWorksheet = Nothing
                        Assert.That(wb.TryGetWorksheet(nm, ws), [Is].True, nm)
                        Assert.That(ws.Cell("A9").GetString(), [Is].EqualTo("**ｺｰﾄﾞ"), nm)
                    Next
                Next
            Next
        End Using
    End Sub

End Class
