Imports System.IO
Imports NUnit.Framework
Imports Printers

''' <summary>印刷の前のプリンタの確認と既定のプリンタ、直接印刷</summary>
<TestFixture>
Public Class Com02Tests

    ''' <summary>
    ''' m_Dir is each test's temp folder with its own Printers.ini. m_SavedSetting keeps the
    ''' previous PrinterSpool.SettingFile so TearDown can restore it.
    ''' </summary>
    Private m_Dir As String
    Private m_SavedSetting As String

    <SetUp>
    Public Sub SetUp()
        m_Dir = Path.Combine(Path.GetTempPath(), "printers_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(m_Dir)
        ' Each printer name maps to an output folder, 事務所A to outA and the redirected 倉庫B to outB.
        File.WriteAllLines(Path.Combine(m_Dir, "Printers.ini"),
                           {"[Printers]", "事務所A=outA", "倉庫B (リダイレクト 3)=outB"})
        m_SavedSetting = PrinterSpool.SettingFile
        PrinterSpool.SettingFile = Path.Combine(m_Dir, "Printers.ini")
        ' Reload follows each change of SettingFile so that the printer list is read again, both
        ' here and in TearDown.
        PrinterSpool.Reload()
    End Sub

    <TearDown>
    Public Sub TearDown()
        PrinterSpool.SettingFile = m_SavedSetting
        PrinterSpool.Reload()
        Directory.Delete(m_Dir, True)
    End Sub

    <Test>
    Public Sub CheckWanPrinter_FindsTheSavedPrinter()
        Dim def As String = "", found As Boolean
        ' The matching name is returned, found is set, and def receives the default, which is
        ' 事務所A, the first entry.
        Assert.That(Com02_CheckWanPrinter("事務所A", def, found), [Is].EqualTo("事務所A"))
        Assert.That(found, [Is].True)
        Assert.That(def, [Is].EqualTo("事務所A"))
    End Sub

    <Test>
    Public Sub CheckWanPrinter_FindsARedirectedPrinterOfAnotherSession()
        Dim def As String = "", found As Boolean
        ' A redirected name matches despite a different session number in the parentheses, and the
        ' name as listed is returned.
        Assert.That(Com02_CheckWanPrinter("倉庫B (リダイレクト 12)", def, found), [Is].EqualTo("倉庫B (リダイレクト 3)"))
        Assert.That(found, [Is].True)
    End Sub

    <Test>
    Public Sub CheckWanPrinter_UnknownOrEmptyName_GivesEmptyAndTheDefault()
        ' found starts True so the check shows that it is set back to False.
        Dim def As String = "", found As Boolean = True
        Assert.That(Com02_CheckWanPrinter("無いプリンタ", def, found), [Is].EqualTo(""))
        Assert.That(found, [Is].False)
        Assert.That(def, [Is].EqualTo("事務所A"))
        Assert.That(Com02_CheckWanPrinter("", def, found), [Is].EqualTo(""))
        Assert.That(def, [Is].EqualTo("事務所A"))
    End Sub

    <Test>
    Public Sub PrintDirect_WithNoPrinterName_WritesTheWorkbookForTheDefaultPrinterSet()
        ' The second call names an absent printer and must leave 倉庫B as the default.
        FK01_SetDefaultPrinter("倉庫B (リダイレクト 3)")
        FK01_SetDefaultPrinter("無いプリンタ")          '無いプリンタには変えない
        Dim rep As New AdvanceSoftware.VBReport8.CellReport()
        rep.FileName = Path.Combine(TestContext.CurrentContext.TestDirectory, "Xls", "FkHb_ListFmtLZ11_商品在庫一覧表.xlsx")
        rep.Report.Start("商品在庫一覧表")
        rep.Report.File()
        rep.Page.Start("商品在庫一覧表", "1")
        rep.Cell("**商品コード", 0, 0).Value = "H001"
        rep.Report.End()
        Using prev As New FRM_COM01_Preview("商品在庫一覧表", Path.Combine(m_Dir, "商品在庫一覧表"), "")
            prev.SetDocument(rep.GetDocument("商品在庫一覧表"))
            prev.PrintDirect()
        End Using
        ' PrintDirect with an empty printer name writes one workbook into outB, the default's
        ' folder, and leaves outA uncreated. The value set for the **商品コード cell lands in A9.
        Dim printed() As String = Directory.GetFiles(Path.Combine(m_Dir, "outB"), "*.xlsx")
        Assert.That(printed.Length, [Is].EqualTo(1))
        Using wb As New ClosedXML.Excel.XLWorkbook(printed(0))
            Assert.That(wb.Worksheet(1).Cell("A9").GetString(), [Is].EqualTo("H001"))
        End Using
        Assert.That(Directory.Exists(Path.Combine(m_Dir, "outA")), [Is].False)
    End Sub

End Class
