Imports System.IO
Imports System.Threading
Imports ClosedXML.Excel
Imports NUnit.Framework
Imports Printers

''' <summary>F10 印刷、F11 Excel 出力、閉じるときの ini。</summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class OutputTests
    Inherits LZ21TestBase

    ''' <summary>
    ''' PrinterSpool.SettingFile as it was before each test, so TearDown can put it back and later
    ''' fixtures don't read this fixture's temporary ini.
    ''' </summary>
    Private m_SavedSetting As String

    <SetUp>
    Public Sub SetUp()
        ' Writes an ini with one printer whose value is "out". The tests below expect each printed
        ' workbook to appear as an .xlsx file in the "out" folder under m_Dir.
        File.WriteAllLines(Path.Combine(m_Dir, "Printers.ini"), {"[Printers]", "事務所=out"})
        m_SavedSetting = PrinterSpool.SettingFile
        PrinterSpool.SettingFile = Path.Combine(m_Dir, "Printers.ini")
        ' Reload runs after SettingFile is switched, so the printer list comes from the file just
        ' written.
        PrinterSpool.Reload()
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' Restores the saved path, then reloads, so the spool's printer list matches the original
        ' file again.
        PrinterSpool.SettingFile = m_SavedSetting
        PrinterSpool.Reload()
    End Sub

    <Test>
    Public Sub F10_PrintsTheFilledTemplate_OnTheDefaultPrinter()
        OpenForm()
        ' With preview off, F10 goes straight to the printer.
        ' F10_WithPreview_OpensThePreviewOnTheScreen covers the preview path.
        Ctl(Of Ctl_ColorCheck)(m_Form, "chkPreview").Checked = False
        Search("2024/07/01", "2024/07/31")
        PressKey(Keys.F10)
        Dim printed() As String = Directory.GetFiles(Path.Combine(m_Dir, "out"), "*.xlsx")
        ' One F10 press is expected to leave exactly one workbook in the out folder.
        Assert.That(printed.Length, [Is].EqualTo(1))
        Using wb As New XLWorkbook(printed(0))
            Dim ws As IXLWorksheet = wb.Worksheet("商品損益一覧表_商品別")
            Assert.That(ws.Cell("A2").GetString(), [Is].EqualTo("会社：[T21] サンプル商事"))
            Assert.That(ws.Cell("G3").GetString(), [Is].EqualTo("2024年07月01日 ～ 2024年07月31日"))
            ' The opening-stock heading is the day before the period start: 07/01 gives 06/30.
            Assert.That(ws.Cell("D8").GetString(), [Is].EqualTo("2024年06月30日在庫"))
            ' Products take one row each from row 9, in code order.
            Assert.That({ws.Cell("A9").GetString(), ws.Cell("A10").GetString(), ws.Cell("A11").GetString()}, [Is].EqualTo({"TP001", "TP002", "TP003"}))
            Assert.That(ws.Cell("O9").GetDouble(), [Is].EqualTo(1600))
            ' 計の行は会社名と合計
            Assert.That(ws.Cell("B12").GetString(), [Is].EqualTo("サンプル商事"))
            ' O12 is the company total of sales: TP001 1600 + TP002 900 + TP003 1000 = 3500.
            Assert.That(ws.Cell("O12").GetDouble(), [Is].EqualTo(3500))
        End Using
    End Sub

    <Test>
    Public Sub F10_ByTheSixthCategory_TitlesTheColumnsWithItsName()
        OpenForm()
        Ctl(Of Ctl_ColorCheck)(m_Form, "chkPreview").Checked = False
        ' With the extra argument 5, the column headings carry the name held in gstrHIN_BNR6, as
        ' asserted below.
        Search("2024/07/01", "2024/07/31", 5)
        PressKey(Keys.F10)
        ' Single() fails the test when the print left zero files or more than one.
        Using wb As New XLWorkbook(Directory.GetFiles(Path.Combine(m_Dir, "out"), "*.xlsx").Single())
            Dim ws As IXLWorksheet = wb.Worksheet(1)
            Assert.That({ws.Cell("A8").GetString(), ws.Cell("B8").GetString()}, [Is].EqualTo({gstrHIN_BNR6 & "ｺｰﾄﾞ", gstrHIN_BNR6 & "名"}))
        End Using
    End Sub

    <Test>
    Public Sub F10_ByTheSixthCategoryInTwoLines_TitlesTheColumnsOfEveryPageWithItsName()
        ' 分類6 が 24 個 (各 1 品、7/15 に売上) あれば 2行の印刷は 2 ページ (2 ページめの見出しは 56 + 8 行目)
        Dim nums As IEnumerable(Of Integer) = Enumerable.Range(1, 24)
        ' Inserts the 24 category-6 masters C1 to C24 in one multi-row statement.
        Sql("INSERT INTO M51_HIN_BNR (KAISYA_CD, HIN_BNR_KBN, HIN_BNR_CD, HIN_BNR_NM) VALUES " & String.Join(",", nums.Select(Function(i) "('T21','6','C" & i & "','分類" & i & "')")))
        ' Adds one product TQi per category Ci, with ZAIKO_YOUHI 0.
        Sql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, HIN_BNR_CD6, ZAIKO_YOUHI) VALUES " & String.Join(",", nums.Select(Function(i) "('T21','TQ" & i & "','品','品','C" & i & "',0)")))
        ' All sale lines go on slip 9002. MEI_SEQ and LINE_NO run from 2 to 25, so each product
        ' has its own line, and each line sells 1 piece for 100.
        Sql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, SOUKO_CD, DENKU_CD, SUR, KIN) VALUES " & String.Join(",", nums.Select(Function(i) "('T21',9002," & (i + 1) & "," & (i + 1) & ",'TQ" & i & "','','510',1,100)")))
        OpenForm()
        Ctl(Of Ctl_ColorCheck)(m_Form, "chkPreview").Checked = False
        ' The fourth argument 3, with 5, asks for the two-line layout grouped by category 6.
        Search("2024/07/01", "2024/07/31", 5, 3)
        PressKey(Keys.F10)
        Using wb As New XLWorkbook(Directory.GetFiles(Path.Combine(m_Dir, "out"), "*.xlsx").Single())
            Dim ws As IXLWorksheet = wb.Worksheet(1)
            ' A64 and B64 prove the category heading is repeated on page two, not only printed on
            ' the first page.
            Assert.That({ws.Cell("A8").GetString(), ws.Cell("B8").GetString(), ws.Cell("A64").GetString(), ws.Cell("B64").GetString()},
                        [Is].EqualTo({gstrHIN_BNR6 & "ｺｰﾄﾞ", gstrHIN_BNR6 & "名", gstrHIN_BNR6 & "ｺｰﾄﾞ", gstrHIN_BNR6 & "名"}))
        End Using
    End Sub

    <Test>
    Public Sub F10_PrintsTheTotalRowsRates_AsTheScreenComputesThem()
        OpenForm()
        Ctl(Of Ctl_ColorCheck)(m_Form, "chkPreview").Checked = False
        ' 合算: 会社計 (12 行目、R 列) は 損益計 / 売上計 (1800 / 3500) を各行と同じく小数 1 桁に丸めたもの、各行の率の和 (50 + 33.3 + 70) ではない
        Search("2024/07/01", "2024/07/31")
        ' 1800 / 3500 × 100 = 51.43, which prints as 51.4. The tolerance absorbs the double stored
        ' in the cell.
        Assert.That(PrintedRates("R", 12, 1), [Is].EqualTo({51.4}).Within(0.000001))
        ' 2行: 在庫分・在庫分以外・会社計 (15～17 行目、S 列) も小数 1 桁。2 品目め (11・12 行目) も雛形の区分を持ち、
        ' 在庫分の合計 (15 行目) の仕入金額 (L 列) は品目と同じく桁区切り
        Search("2024/07/01", "2024/07/31", 6, 3)
        ' Stock rate: profit (800 + 700) / sales (1600 + 1000) = 57.69, printed as 57.7. The rest
        ' is TP002's 300 / 900 = 33.3. The check lambda runs before PrintedRates deletes the file.
        Assert.That(PrintedRates("S", 15, 3, Sub(ws) Assert.That({ws.Cell("D11").GetString(), ws.Cell("D12").GetString(), ws.Cell("L15").GetFormattedString()},
                                                                 [Is].EqualTo({"在庫分", "在庫以外", "3,200"}))),
                    [Is].EqualTo({57.7, 33.3, 51.4}).Within(0.000001))
    End Sub

    ''' <summary>F10 で印刷し、PI_Check があれば印刷したシートを見せ、PI_Col 列の PI_Row 行から PI_Count 行の値を読む。</summary>
    Private Function PrintedRates(ByVal PI_Col As String, ByVal PI_Row As Integer, ByVal PI_Count As Integer,
                                  Optional ByVal PI_Check As Action(Of IXLWorksheet) = Nothing) As Double()
        ' PrintedRates presses F10 itself, so callers only run Search first.
        PressKey(Keys.F10)
        ' Single() requires exactly one printed workbook. The deletion below keeps the folder
        ' empty, so a second call in the same test again finds only its own file.
        Dim printed As String = Directory.GetFiles(Path.Combine(m_Dir, "out"), "*.xlsx").Single()
        Try
            Using wb As New XLWorkbook(printed)
                If PI_Check IsNot Nothing Then PI_Check(wb.Worksheet(1))
                ' Reads PI_Count rows in a row from PI_Row in column PI_Col. For example, ("S",
                ' 15, 3) reads S15, S16 and S17.
                Return Enumerable.Range(PI_Row, PI_Count).Select(Function(r) wb.Worksheet(1).Cell(PI_Col & r).GetDouble()).ToArray()
            End Using
        Finally
            ' Deleting in Finally empties the folder even when PI_Check or GetDouble throws.
            File.Delete(printed)
        End Try
    End Function

    <Test>
    Public Sub F10_WithPreview_OpensThePreviewOnTheScreen()
        OpenForm()
        Ctl(Of Ctl_ColorCheck)(m_Form, "chkPreview").Checked = True
        Search("2024/07/01", "2024/07/31")
        ' プレビュー (900x640) は画面より小さい持ち主の中央に出るが、Windows と同じく画面の作業領域に収まる
        Dim shown As Point, area As Rectangle
        ' A forms timer ticks on the UI thread while F10 is being handled. It polls every 100 ms
        ' for a visible preview, records its location and the working area, and closes it so
        ' PressKey can return.
        Dim t As New System.Windows.Forms.Timer() With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim prev As Form = Application.OpenForms.OfType(Of FRM_COM01_Preview)().FirstOrDefault(Function(f) f.Visible)
                               If prev Is Nothing Then Exit Sub
                               ' The timer is stopped first, so later ticks do nothing after the
                               ' preview is found.
                               t.Stop()
                               shown = prev.Location
                               area = Screen.FromControl(m_Form).WorkingArea
                               prev.Close()
                           End Sub
        t.Start()
        PressKey(Keys.F10)
        ' If no preview ever appeared, area stays Rectangle.Empty, which contains no point, so the
        ' assertion fails.
        t.Dispose()
        Assert.That(area.Contains(shown), [Is].True, shown.ToString())
    End Sub

    <Test>
    Public Sub F11_SavesTheWorkbookWhereTheUserChose_AndRunsTheMacroStep()
        OpenForm()
        Search("2024/07/01", "2024/07/31", 6, 3)
        ' 保存ダイアログは既定の名前 (一時フォルダの 商品損益一覧表.xlsx) のまま保存
        Dim t As New System.Windows.Forms.Timer() With {.Interval = 100}
        ' The save dialog is found as any visible form other than m_Form that has an AcceptButton.
        ' Clicking that button accepts the default name.
        AddHandler t.Tick, Sub()
                               Dim dlg As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.AcceptButton IsNot Nothing AndAlso f IsNot m_Form)
                               If dlg Is Nothing Then Exit Sub
                               t.Stop()
                               dlg.AcceptButton.PerformClick()
                           End Sub
        t.Start()
        ' 保存とマクロの後、ブックはシステムに渡す (Mono 6.8 の Process.Start は文書を開けず "Access denied" を出す)
        Using mb As New ModalCatcher()
            PressKey(Keys.F11)
            Assert.That(mb.Messages, Has.None.Contains("マクロ").And.None.Contains("デザインファイル"))
        End Using
        t.Dispose()
        ' The default name is expected directly under m_Dir, so the dialog starts in that folder.
        Dim saved As String = Path.Combine(m_Dir, "商品損益一覧表.xlsx")
        Assert.That(File.Exists(saved), [Is].True)
        Using wb As New XLWorkbook(saved)
            Dim ws As IXLWorksheet = wb.Worksheet("商品損益一覧表_商品別2行")
            ' 2行: 在庫分 (9 行目) と在庫分以外 (10 行目)
            Assert.That(ws.Cell("A9").GetString(), [Is].EqualTo("TP001"))
            ' P9 is TP001's sales on its stock row (1600). P12 is the lower row of the second
            ' product, TP002's non-stock sales (900).
            Assert.That(ws.Cell("P9").GetDouble(), [Is].EqualTo(1600))
            Assert.That(ws.Cell("P12").GetDouble(), [Is].EqualTo(900))
        End Using
    End Sub

    <Test>
    Public Sub F10_WithNoPrinterAndNoPreview_Stops()
        ' An empty [Printers] section, reloaded, leaves no usable printer. With preview off, F10
        ' then has nowhere to send the output.
        File.WriteAllLines(Path.Combine(m_Dir, "Printers.ini"), {"[Printers]"})
        PrinterSpool.Reload()
        OpenForm()
        Ctl(Of Ctl_ColorCheck)(m_Form, "chkPreview").Checked = False
        Search("2024/07/01", "2024/07/31")
        Using mb As New ModalCatcher()
            PressKey(Keys.F10)
            ' Single() requires exactly one message during F10.
            Assert.That(mb.Messages.Single(), Does.StartWith("使えるプリンタがありませんでした"))
        End Using
    End Sub

    <Test>
    Public Sub Closing_SavesTheWindowAndConditions_AndTheNextStartReadsThem()
        OpenForm()
        Search("2024/07/01", "2024/07/31", 2)
        ' The width is set before Close, so the closing code writes 900 to the ini.
        m_Form.Width = 900
        m_Form.Close()
        Assert.That(IniValue("TyohyoSyu"), [Is].EqualTo("2"))
        Assert.That(IniValue("GamenWidth"), [Is].EqualTo("900"))
        ' Preview stays "1" because this test never unchecks the preview box.
        Assert.That(IniValue("Preview"), [Is].EqualTo("1"))
        ' The form is disposed first, so OpenForm builds a new form that reads the ini on load.
        m_Form.Dispose()
        OpenForm()
        Assert.That(Ctl(Of Ctl_GcColorCombo)(m_Form, "AggregationCombo").SelectedIndex, [Is].EqualTo(2))
        Assert.That(m_Form.Width, [Is].EqualTo(900))
    End Sub

    Private Function IniValue(ByVal PI_Key As String) As String
        Dim v As String = ""
        ' v is handed to Com05_IniGet and returned as whatever it holds after the call, read from
        ' section FRM_LZ21_001 of the program's ini.
        Com05_IniGet(gstrMyPgIniFullPath, "FRM_LZ21_001", PI_Key, v)
        Return v
    End Function

End Class
