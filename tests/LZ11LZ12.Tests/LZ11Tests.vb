Imports System.IO
Imports System.Threading
Imports ClosedXML.Excel
Imports NUnit.Framework
Imports FarPoint.Win.Spread
Imports Printers

''' <summary>LZ11 商品在庫一覧表: F1 / 検索、詳細条件、F10 印刷、F11 Excel 出力、入力の誤り。</summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class LZ11Tests
    Inherits TestBase

    Private m_Form As FRM_LZ11_001
    Private m_SavedPrinters As String

    ' 一覧の列: 2 商品(非表示) 3/4 グループ 5 ｺｰﾄﾞ 6 名 8 棚卸評価法 9 単価 10 繰越 11 仕入 12 売上 13 入庫 14 出庫 15 残高 16 残高金額 25/26 最終仕入日/売上日

    Protected Overrides ReadOnly Property PgId As String
        Get
            Return "LZ11"
        End Get
    End Property

    Protected Overrides Sub CloseForm()
        If m_Form IsNot Nothing Then m_Form.Dispose()
        m_Form = Nothing
        If m_SavedPrinters IsNot Nothing Then
            PrinterSpool.SettingFile = m_SavedPrinters
            PrinterSpool.Reload()
        End If
    End Sub

    Private Sub OpenForm()
        m_Form = New FRM_LZ11_001()
        Assert.That(m_Form.DialogResult, [Is].Not.EqualTo(DialogResult.Abort))
        m_Form.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>帳票種類 (0 商品順 1 倉庫別商品順 2 商品別倉庫順 3～8 分類別)・期間を入れて F1 を押す。</summary>
    Private Sub Search(ByVal PI_Fr As String, ByVal PI_To As String, Optional ByVal PI_Tyohyo As Integer = 0)
        ' F1 is sent through PressKey, so the form's own key handling checks the inputs and
        ' searches the same way a key press would.
        Ctl(Of Ctl_GcColorCombo)(m_Form, "cboTyohyo").SelectedIndex = PI_Tyohyo
        Ctl(Of Ctl_GcColorDate)(m_Form, "txtKikanFr").Text = PI_Fr
        Ctl(Of Ctl_GcColorDate)(m_Form, "txtKikanTo").Text = PI_To
        PressKey(m_Form, Keys.F1)
    End Sub

    ''' <summary>
    ''' The grid is looked up again on each access, so after a search it returns the grid the form
    ''' holds at that moment.
    ''' </summary>
    Private ReadOnly Property Grid As FpSpread
        Get
            Return Ctl(Of FpSpread)(m_Form, "spdMain")
        End Get
    End Property

    ''' <summary>
    ''' These tests never read index 0; results start at sheet 1, and layout 1 gives one sheet per
    ''' warehouse.
    ''' </summary>
    Private Function Sheet(ByVal PI_Idx As Integer) As List(Of String())
        Return Rows(Grid.Sheets(PI_Idx))
    End Function

    ''' <summary>詳細設定の画面を開き、PI_Set で入れて OK (PI_Ok = False ならキャンセル) を押す。</summary>
    Private Sub Detail(ByVal PI_Set As Action(Of FRM_LZ11_002), Optional ByVal PI_Ok As Boolean = True)
        ' The timer starts before the button click so that its ticks, pumped while the detail
        ' dialog is open, can find, fill and close the dialog. If the dialog is modal, the click
        ' does not return until a tick has closed it.
        Dim t As New System.Windows.Forms.Timer() With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim dlg As FRM_LZ11_002 = Application.OpenForms.OfType(Of FRM_LZ11_002)().FirstOrDefault()
                               ' Ticks that come before the dialog is visible do nothing, and the
                               ' timer keeps polling every 50 ms.
                               If dlg Is Nothing OrElse Not dlg.Visible Then Exit Sub
                               ' Stopping the timer first makes the fill-and-close run only once,
                               ' even if another tick comes while PI_Set or the click is still
                               ' running.
                               t.Stop()
                               PI_Set(dlg)
                               Ctl(Of Button)(dlg, If(PI_Ok, "btnOk", "btnCancel")).PerformClick()
                           End Sub
        t.Start()
        Ctl(Of Button)(m_Form, "btnSyosai").PerformClick()
        ' Disposing the timer right after the click also stops one that never found a dialog, so
        ' it cannot fire during a later test.
        t.Dispose()
    End Sub

    <Test>
    Public Sub F1_ListsEachStockedProduct_WithItsPeriodAndTheCompanyTotal()
        OpenForm()
        ' ModalCatcher collects any message boxes raised during the search; an empty list means F1
        ' ran without a warning or an error.
        Using mb As New ModalCatcher()
            Search("2024/07/01", "2024/07/31")
            Assert.That(mb.Messages, [Is].Empty)
        End Using
        ' Columns are read by the indices listed at the top of the class. The last row is the
        ' company total, and its code cell is empty.
        Dim rows As List(Of String()) = Sheet(1)
        ' TP003 は在庫も動きもない休止品なので出ない
        Assert.That(rows.Select(Function(r) r(5)), [Is].EqualTo({"TP001", "TP002", ""}))
        ' TP001: 繰越 = 5/31 の 5+4 と 6/10 の仕入 5、仕入 20、売上 8、残高 26 を最後の仕入単価 120 で
        Assert.That({rows(0)(8), Num(rows(0)(9)), Num(rows(0)(10)), Num(rows(0)(11)), Num(rows(0)(12)), Num(rows(0)(15)), Num(rows(0)(16)), rows(0)(25), rows(0)(26)},
                    [Is].EqualTo({"最終仕入", 120D, 14D, 20D, 8D, 26D, 3120D, "2024/07/05", "2024/07/10"}))
        ' TP002: 標準原価 50 で 4 個
        Assert.That({rows(1)(8), Num(rows(1)(9)), Num(rows(1)(15)), Num(rows(1)(16))}, [Is].EqualTo({"標準原価", 50D, 4D, 200D}))
        ' 会社計: 単価は金額 ÷ 数量 (切捨て)
        Assert.That({rows(2)(6), Num(rows(2)(9)), Num(rows(2)(15)), Num(rows(2)(16))}, [Is].EqualTo({"＊　サンプル商事計　＊", 110.66D, 30D, 3320D}))
        ' A successful search shows the grid and enables both print and Excel output; the error
        ' test checks the opposite.
        Assert.That(Grid.Visible AndAlso m_Form.btnF10.Enabled AndAlso m_Form.btnF11.Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub WarehouseLayout_GivesASheetPerWarehouse_WithItsTotal()
        OpenForm()
        ' Layout 1 splits the results by warehouse, and each sheet is named with the warehouse's
        ' short name.
        Search("2024/07/01", "2024/07/31", 1)
        Assert.That(Enumerable.Range(1, Grid.Sheets.Count - 1).Select(Function(i) Grid.Sheets(i).SheetName), [Is].EqualTo({"第一", "第二"}))
        Dim s1 As List(Of String()) = Sheet(1)
        ' Worked for the first warehouse: TP001 carries 10 and ends at 10 + 20 - 8 = 22. The total
        ' row has purchases 20 + 6 = 26, balance 22 + 4 = 26 and amount 22 × 120 + 4 × 50 = 2840.
        Assert.That(s1.Select(Function(r) r(6)), [Is].EqualTo({"ボールペン", "ノート", "＊　第一計　＊"}))
        Assert.That({Num(s1(0)(10)), Num(s1(0)(15)), Num(s1(2)(11)), Num(s1(2)(15)), Num(s1(2)(16))}, [Is].EqualTo({10D, 22D, 26D, 26D, 2840D}))
        ' 最後のシートは倉庫の計と会社計
        Dim s2 As List(Of String()) = Sheet(2)
        Assert.That(s2.Select(Function(r) r(6)), [Is].EqualTo({"ボールペン", "＊　第二計　＊", "＊　サンプル商事計　＊"}))
        ' Both trailing total rows are frozen on the last sheet, the warehouse total and the
        ' company total.
        Assert.That(Grid.Sheets(2).FrozenTrailingRowCount, [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub Detail_OK_KeepsTheConditions_AndSearchesAgain()
        OpenForm()
        ' This first search sets the period that the detail dialog's OK reuses when it searches
        ' again; no F1 follows the dialogs.
        Search("2024/07/01", "2024/07/31")
        ' 倉庫 S2 だけ
        Detail(Sub(dlg) Ctl(Of Ctl_GcCdBox)(dlg, "txtSoukoCd").Text = "S2")
        Dim rows As List(Of String()) = Sheet(1)
        ' With only S2 selected, TP001 stays with its 4 units there. TP002 has no stock in S2 and
        ' drops out.
        Assert.That(rows.Select(Function(r) r(5)), [Is].EqualTo({"TP001", ""}))
        Assert.That(Num(rows(0)(15)), [Is].EqualTo(4D))
        ' 倉庫を戻し、最低在庫 (S1 の TP001 は 30) を割るものだけ
        Detail(Sub(dlg)
                   Ctl(Of Ctl_GcCdBox)(dlg, "txtSoukoCd").Text = ""
                   Ctl(Of Ctl_ColorRadio)(dlg, "rdoWareOnly").Checked = True
               End Sub)
        Assert.That(Sheet(1).Select(Function(r) r(5)), [Is].EqualTo({"TP001", ""}))
        ' キャンセルは何も変えない
        Detail(Sub(dlg) Ctl(Of Ctl_ColorRadio)(dlg, "rdoNoCheck").Checked = True, False)
        ' Cancel must leave the grid exactly as the last OK produced it, even though a radio
        ' button was changed inside the dialog.
        Assert.That(Sheet(1).Select(Function(r) r(5)), [Is].EqualTo({"TP001", ""}))
    End Sub

    <Test>
    Public Sub CodePrefix_SumsTheProductsThatShareIt()
        OpenForm()
        ' The code length is set before any search and is kept for the F1 that follows.
        Detail(Sub(dlg) Ctl(Of Ctl_GcColorNum)(dlg, "txtKeta").Value = 3)
        Search("2024/07/01", "2024/07/31")
        Dim rows As List(Of String()) = Sheet(1)
        ' Worked: both codes start with TP0 and merge into one row. Purchases are 20 + 6 = 26,
        ' sales 8 + 2 = 10, balance 26 + 4 = 30, and the amount is 3320, so the unit price is 3320
        ' / 30 truncated to 110.66.
        Assert.That(rows.Select(Function(r) r(5)), [Is].EqualTo({"TP0", ""}))
        Assert.That({Num(rows(0)(11)), Num(rows(0)(12)), Num(rows(0)(15)), Num(rows(0)(16)), Num(rows(0)(9))}, [Is].EqualTo({26D, 10D, 30D, 3320D, 110.66D}))
    End Sub

    <Test>
    Public Sub WrongPeriodOrRange_OrNothingFound_GivesTheMessage()
        OpenForm()
        Using mb As New ModalCatcher()
            ' Three failing searches share one catcher: a reversed period, reversed product codes,
            ' then a code range with no products. Each adds one message, in that order.
            Search("2024/07/31", "2024/07/01")
            Ctl(Of Ctl_GcCdBox)(m_Form, "txtHinCdFr").Text = "TP002"
            Ctl(Of Ctl_GcCdBox)(m_Form, "txtHinCdTo").Text = "TP001"
            Search("2024/07/01", "2024/07/31")
            Ctl(Of Ctl_GcCdBox)(m_Form, "txtHinCdFr").Text = "ZZ001"
            Ctl(Of Ctl_GcCdBox)(m_Form, "txtHinCdTo").Text = "ZZ999"
            Search("2024/07/01", "2024/07/31")
            Assert.That(mb.Messages, [Is].EqualTo({"期間の範囲指定が不正です", "商品の範囲指定が不正です", "集計結果は０件でした。"}))
        End Using
        ' After the failures, neither the grid nor F10 may be available.
        Assert.That(Grid.Visible OrElse m_Form.btnF10.Enabled, [Is].False)
    End Sub

    <Test>
    Public Sub F10_PrintsTheFilledTemplate_OnTheDefaultPrinter()
        ' The spool settings map one printer to the folder named out, and the printed workbook is
        ' expected under m_Dir/out.
        File.WriteAllLines(Path.Combine(m_Dir, "Printers.ini"), {"[Printers]", "事務所=out"})
        ' The old path is saved before redirecting so that CloseForm restores the shared spool
        ' settings even if a later assertion fails.
        m_SavedPrinters = PrinterSpool.SettingFile
        PrinterSpool.SettingFile = Path.Combine(m_Dir, "Printers.ini")
        PrinterSpool.Reload()
        OpenForm()
        ' With preview turned off, F10 is expected to leave exactly one workbook in the output
        ' folder.
        Ctl(Of Ctl_ColorCheck)(m_Form, "chkPreview").Checked = False
        Search("2024/07/01", "2024/07/31", 1)
        PressKey(m_Form, Keys.F10)
        Dim printed() As String = Directory.GetFiles(Path.Combine(m_Dir, "out"), "*.xlsx")
        Assert.That(printed.Length, [Is].EqualTo(1))
        Using wb As New XLWorkbook(printed(0))
            Dim ws As IXLWorksheet = wb.Worksheet("商品在庫一覧表")
            ' 倉庫ごとに改ページ (47 行)、明細は 9 行目から
            Assert.That({ws.Cell("A9").GetString(), ws.Cell("A10").GetString(), ws.Cell("B11").GetString()}, [Is].EqualTo({"TP001", "TP002", "＊　第一計　＊"}))
            ' Worked: a page is 47 rows, so the second warehouse starts at row 9 + 47 = 56.
            Assert.That(ws.Cell("A56").GetString(), [Is].EqualTo("TP001"))
            ' 明細ごとの罫線はその行に、グループ計の行は太字
            Assert.That({ws.Cell("A9").Style.Border.TopBorder, ws.Cell("A11").Style.Border.BottomBorder}, [Is].EqualTo({XLBorderStyleValues.Thin, XLBorderStyleValues.Thin}))
            ' Only the group-total row is bold; the detail row just above it is not.
            Assert.That({ws.Cell("B11").Style.Font.Bold, ws.Cell("B10").Style.Font.Bold}, [Is].EqualTo({True, False}))
        End Using
    End Sub

    <Test>
    Public Sub F10_InKanaOrder_TitlesEverySheetsCodeColumnWithKana()
        File.WriteAllLines(Path.Combine(m_Dir, "Printers.ini"), {"[Printers]", "事務所=out"})
        m_SavedPrinters = PrinterSpool.SettingFile
        PrinterSpool.SettingFile = Path.Combine(m_Dir, "Printers.ini")
        PrinterSpool.Reload()
        OpenForm()
        Ctl(Of Ctl_ColorCheck)(m_Form, "chkPreview").Checked = False
        ' Index 1 of the product-order combo is the kana order, which changes the heading of the
        ' code column.
        Ctl(Of Ctl_GcColorCombo)(m_Form, "cboHinNarabi").SelectedIndex = 1
        Search("2024/07/01", "2024/07/31", 1)
        PressKey(m_Form, Keys.F10)
        Using wb As New XLWorkbook(Directory.GetFiles(Path.Combine(m_Dir, "out"), "*.xlsx").Single())
            ' 倉庫ごとの改ページ (47 行) の後の見出しも商品カナ
            Dim ws As IXLWorksheet = wb.Worksheet("商品在庫一覧表")
            ' Worked: the first heading sits in row 8, and the next page's heading in row 8 + 47 =
            ' 55.
            Assert.That({ws.Cell("A8").GetString(), ws.Cell("A55").GetString()}, [Is].EqualTo({"商品カナ", "商品カナ"}))
        End Using
    End Sub

    <Test>
    Public Sub F11_SavesTheWorkbookWhereTheUserChose()
        OpenForm()
        Search("2024/07/01", "2024/07/31")
        ' Every 100 ms the timer looks for a visible form other than the list that has an
        ' AcceptButton, takes it to be the save dialog, and accepts it with its default name and
        ' folder.
        Dim t As New System.Windows.Forms.Timer() With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim dlg As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.AcceptButton IsNot Nothing AndAlso f IsNot m_Form)
                               If dlg Is Nothing Then Exit Sub
                               t.Stop()
                               dlg.AcceptButton.PerformClick()
                           End Sub
        t.Start()
        ' 保存とマクロの後、ブックはシステムに渡す (Mono 6.8 の Process.Start は文書を開けない)
        Using mb As New ModalCatcher()
            PressKey(m_Form, Keys.F11)
            ' The export may raise messages, but none may mention macros or the design file.
            Assert.That(mb.Messages, Has.None.Contains("マクロ").And.None.Contains("デザインファイル"))
        End Using
        t.Dispose()
        ' The accepted dialog is expected to save into m_Dir, which the base setup made the
        ' program's temp folder, under the report name.
        Dim saved As String = Path.Combine(m_Dir, "商品在庫一覧表.xlsx")
        Assert.That(File.Exists(saved), [Is].True)
        Using wb As New XLWorkbook(saved)
            Dim ws As IXLWorksheet = wb.Worksheet("商品在庫一覧表")
            Assert.That({ws.Cell("A9").GetString(), ws.Cell("A10").GetString()}, [Is].EqualTo({"TP001", "TP002"}))
            Assert.That(ws.Cell("A3").GetString(), Does.Contain("期間: 2024/07/01～2024/07/31"))
        End Using
    End Sub

End Class
