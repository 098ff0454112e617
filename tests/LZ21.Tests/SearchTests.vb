Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports NUnit.Framework
Imports FarPoint.Win.Spread

''' <summary>F1 / 検索: 作業表を作り直して一覧を出す、詳細条件、入力の誤り。</summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class SearchTests
    Inherits LZ21TestBase

    ' 経理様式の列: 0 ｺｰﾄﾞ 1 名 2 棚卸評価法 3/4 前月在庫 5/6 仕入 7/8 入出庫 9/10 生産 11/12 売上 13/14 当月在庫 15 原価 16 損益 17 利益率

    <Test>
    Public Sub F1_ListsEachProductWithItsPeriodFigures_AndTheCompanyTotal()
        OpenForm()
        Search("2024/07/01", "2024/07/31")
        ' ResultRows gives each displayed row as a string array. The company total comes last,
        ' with an empty code.
        Dim rows As List(Of String()) = ResultRows()
        Assert.That(rows.Select(Function(r) r(0)), [Is].EqualTo({"TP001", "TP002", "TP003", ""}))
        ' TP001 標準原価 100: 前月末 10+5 = 15 → 1500、当月末 15+20-8 = 27 → 2700、原価 1500+2000-2700 = 800
        Assert.That(rows(0)(2), [Is].EqualTo("標準原価"))
        ' Profit 1600 − 800 = 800, and the rate is 800 / 1600 = 50%.
        Assert.That({Num(rows(0)(3)), Num(rows(0)(4)), Num(rows(0)(5)), Num(rows(0)(6)), Num(rows(0)(11)), Num(rows(0)(12)),
                     Num(rows(0)(13)), Num(rows(0)(14)), Num(rows(0)(15)), Num(rows(0)(16)), Num(rows(0)(17))},
                    [Is].EqualTo({15D, 1500D, 20D, 2000D, 8D, 1600D, 27D, 2700D, 800D, 800D, 50D}))
        ' TP002 在庫外: 仕入 600、売上 900、在庫なし
        Assert.That({Num(rows(1)(4)), Num(rows(1)(6)), Num(rows(1)(12)), Num(rows(1)(14)), Num(rows(1)(15)), Num(rows(1)(16))},
                    [Is].EqualTo({0D, 600D, 900D, 0D, 600D, 300D}))
        ' 会社計
        Assert.That(rows(3)(1), [Is].EqualTo("＊ サンプル商事 計"))
        ' The screen rate is compared with the unrounded quotient 51.428…, unlike the printed
        ' total, which is 51.4.
        Assert.That({Num(rows(3)(6)), Num(rows(3)(12)), Num(rows(3)(16)), Num(rows(3)(17))}, [Is].EqualTo({3800D, 3500D, 1800D, 1800D / 3500D * 100D}))
        ' F10 and F11 are enabled after a successful list.
        ' WrongPeriodOrRange_GivesTheMessage_AndShowsNoList checks they stay off when no list is
        ' shown.
        Assert.That(m_Form.btnF10.Enabled AndAlso m_Form.btnF11.Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub LastPurchaseValuation_TakesThePriceOfTheLastPurchaseUpToEachDate()
        OpenForm()
        Search("2024/07/01", "2024/07/31")
        Dim tp003 As String() = ResultRows()(2)
        ' 前月末 10 個は 6/20 の 90 円、当月末 15 個は 7/20 の 120 円
        Assert.That(tp003(2), [Is].EqualTo("最終仕入"))
        ' Cost 300 = 900 + purchases − 1800, so the month's purchases come to 1200. Profit is
        ' sales 1000 − 300 = 700.
        Assert.That({Num(tp003(3)), Num(tp003(4)), Num(tp003(13)), Num(tp003(14)), Num(tp003(15)), Num(tp003(16))},
                    [Is].EqualTo({10D, 900D, 15D, 1800D, 300D, 700D}))
    End Sub

    <Test>
    Public Sub Category_SumsItsProducts_AndLocksTheProductRange()
        OpenForm()
        Ctl(Of Ctl_GcColorCombo)(m_Form, "AggregationCombo").SelectedIndex = 6
        ' A product code is typed in before the category search, so the test can see the search
        ' clear it and make the box read-only.
        Ctl(Of Ctl_GcCdBox)(m_Form, "txtHinCdFr").Text = "TP001"
        Search("2024/07/01", "2024/07/31", 0)
        Assert.That(Ctl(Of Ctl_GcCdBox)(m_Form, "txtHinCdFr").ReadOnly, [Is].True)
        Assert.That(Ctl(Of Ctl_GcCdBox)(m_Form, "txtHinCdFr").Text, [Is].EqualTo(""))
        Dim rows As List(Of String()) = ResultRows()
        ' Categories are listed by code. The total row has an empty code, hence the leading space.
        Assert.That(rows.Select(Function(r) r(0) & " " & r(1)), [Is].EqualTo({"TB1 果物", "TB2 雑貨", " ＊ サンプル商事 計"}))
        ' 果物 = TP001 + TP003: 売上 1600 + 1000、原価 800 + 300
        Assert.That({Num(rows(0)(12)), Num(rows(0)(15)), Num(rows(0)(16))}, [Is].EqualTo({2600D, 1100D, 1500D}))
    End Sub

    <Test>
    Public Sub TwoLines_PutStockAboveAndTheRestBelow()
        ' 詳細設定の保存: 全て0の行を除外、利益率 30% 以上 (計の利益率で抜粋)
        File.WriteAllLines(gstrMyPgIniFullPath, {"[FRM_LZ21_001]", "JogaiZero=1", "chkRitu=1", "txtRitu=30", "RituSwitch=0"})
        ' The ini is written before OpenForm, so the form loads these detail settings at start.
        OpenForm()
        ' The catcher absorbs any message box the search raises, so the test does not block.
        Using New ModalCatcher()
            Search("2024/07/01", "2024/07/31", 6, 3)
        End Using
        Dim rows As List(Of String()) = ResultRows()
        ' 商品ごとに 2 行 (在庫分、在庫分以外)、最後に 3 行の計
        Assert.That(rows.Count, [Is].EqualTo(3 * 2 + 3))
        Assert.That({Num(rows(0)(12)), Num(rows(1)(12))}, [Is].EqualTo({1600D, 0D}))
        Assert.That({Num(rows(2)(12)), Num(rows(3)(12))}, [Is].EqualTo({0D, 900D}))
        Assert.That({rows(6)(0), rows(7)(0), rows(8)(1)}, [Is].EqualTo({"（在庫分）", "（在庫分以外）", "＊ サンプル商事 計"}))
        ' Stock total 2600 = TP001 1600 + TP003 1000. The rest is TP002's 900, and the company
        ' total is 3500.
        Assert.That({Num(rows(6)(12)), Num(rows(7)(12)), Num(rows(8)(12))}, [Is].EqualTo({2600D, 900D, 3500D}))
        ' 計の原価・損益・利益率 (18～20 列) は片側だけの品も両側の和: 在庫分だけの TP001、在庫分以外だけの TP002
        Assert.That({Num(rows(0)(19)), Num(rows(0)(20)), Num(rows(2)(18)), Num(rows(2)(19))}, [Is].EqualTo({800D, 50D, 600D, 300D}))
    End Sub

    <Test>
    Public Sub TwoLines_TheProductQueryReadsStockRowsFirst()
        OpenForm()
        Using New ModalCatcher()
            Search("2024/07/01", "2024/07/31", 6, 3)
        End Using
        ' 2行の条件で商品別の読み込み (GetData_Hin) を呼ぶと、在庫分 (TP001, TP003) が在庫分以外 (TP002) の前に来る
        Dim getData As MethodInfo = GetType(ProductProfitLossForm).Assembly.GetType("MiteRio.ProductProfitSql").GetMethod("GetData_Hin")
        Dim args() As Object = {New DataSet, ""}
        ' Invoke copies ByRef parameters back into args, so args(1) carries the message text shown
        ' if the return value isn't 0.
        Assert.That(getData.Invoke(Nothing, args), [Is].EqualTo(0), CStr(args(1)))
        Assert.That(DirectCast(args(0), DataSet).Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("CD"))), [Is].EqualTo({"TP001", "TP003", "TP002"}))
    End Sub

    <Test>
    Public Sub StockOnlyOrTheRestOnly_ListTheirOwnProducts_TheRestWithoutStockColumns()
        OpenForm()
        ' Fourth argument 1 lists the stock-kept products only, TP001 and TP003.
        Search("2024/07/01", "2024/07/31", 6, 1)
        Assert.That(ResultRows().Select(Function(r) r(0)), [Is].EqualTo({"TP001", "TP003", ""}))
        ' 在庫分以外のみ: 残高の作業表は作らず、在庫と生産の列を隠す
        Search("2024/07/01", "2024/07/31", 6, 2)
        Dim rows As List(Of String()) = ResultRows()
        Assert.That(rows.Select(Function(r) r(0)), [Is].EqualTo({"TP002", ""}))
        Assert.That({Num(rows(0)(6)), Num(rows(0)(12)), Num(rows(0)(16))}, [Is].EqualTo({600D, 900D, 300D}))
        ' The last sheet is the one showing the list. Stock columns 3 and 14 and production column
        ' 9 are hidden, while sales column 12 stays visible.
        Dim sv As SheetView = Grid.Sheets(Grid.Sheets.Count - 1)
        Assert.That({sv.Columns(3).Visible, sv.Columns(14).Visible, sv.Columns(9).Visible, sv.Columns(12).Visible}, [Is].EqualTo({False, False, False, True}))
    End Sub

    <Test>
    Public Sub Search_RebuildsOnlyThisTerminalsWorkRows()
        ' この端末の別会社 (0001) の行は残り、この会社の集計を妨げない
        Sql("INSERT INTO WLZ21_SONEKI (TANID, KAISYA_CD, HIN_CD) VALUES ('PC01','T21','OLD'), ('PC99','T21','OTHER'), ('PC01','0001','ELSE')")
        ' PC01 is the terminal under test. Its T21 row OLD is the only one the search should
        ' clear, in both work tables.
        Sql("INSERT INTO WLZ21_SONEKI_2 (TANID, KAISYA_CD, HIN_CD, URI_KIN) VALUES ('PC01','T21','OLD',1), ('PC99','T21','OTHER',1), ('PC01','0001','ELSE',1)")
        OpenForm()
        Using New ModalCatcher()
            Search("2024/07/01", "2024/07/31")
        End Using
        Dim ds As New DataSet
        gcnnMain.ExecuteAdapter("SELECT TANID, HIN_CD FROM WLZ21_SONEKI_2 WHERE HIN_CD IN ('OLD','OTHER') " &
                                "UNION ALL SELECT TANID, HIN_CD FROM WLZ21_SONEKI WHERE HIN_CD IN ('OLD','OTHER')", ds, "")
        ' One PC99 row is expected from each table. Trim removes any padding from TANID before the
        ' comparison.
        Assert.That(ds.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("TANID")).Trim & " " & CStr(r("HIN_CD"))),
                    [Is].EqualTo({"PC99 OTHER", "PC99 OTHER"}))
        ' The stale OLD work row must not show up as a listed product.
        Assert.That(ResultRows().Select(Function(r) r(0)), Has.No.Member("OLD"))
    End Sub

    <Test>
    Public Sub Search_LeavesTheFiguresOfOtherTerminalsAndCompanies()
        ' 別端末 (PC99) とこの端末の別会社 (0001) の作業行の残高・原価は、この会社の集計で書き換わらない
        Sql("INSERT INTO WLZ21_SONEKI (TANID, KAISYA_CD, HIN_CD, ZEN_ZAN_SUR_KEI, KON_ZAN_SUR_KEI, HGEN_TNK_NUKI, KON_ZAN_KIN_IDOU) VALUES " &
            "('PC99','T21','OTHER',5,6,70,80), ('PC01','0001','ELSE',5,6,70,80)")
        OpenForm()
        Search("2024/07/01", "2024/07/31")
        Dim ds As New DataSet
        ' Ordered by HIN_CD, ELSE comes before OTHER. Both rows must keep their inserted 5, 6, 70
        ' and 80.
        gcnnMain.ExecuteAdapter("SELECT ZEN_ZAN_SUR_KEI, KON_ZAN_SUR_KEI, HGEN_TNK_NUKI, KON_ZAN_KIN_IDOU FROM WLZ21_SONEKI WHERE HIN_CD IN ('OTHER','ELSE') ORDER BY HIN_CD", ds, "")
        ' NULLs are spelled out, so a cleared column fails with a readable value instead of an
        ' exception.
        Assert.That(ds.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) If(IsDBNull(v), "NULL", CDec(v).ToString("0"))))),
                    [Is].EqualTo({"5 6 70 80", "5 6 70 80"}))
    End Sub

    <Test>
    Public Sub Search_CountsOnlyThisCompanysSlips_OfAProductCodeAnotherCompanyUsesToo()
        ' 別会社 (0001) の同じ商品コード TP001 の 7 月の仕入 4 (300)・売上 2 (400) は、この会社の TP001 に入らない
        Sql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, ZAIKO_YOUHI, TANA_HOU, HGEN_TNK_NUKI) VALUES ('0001','TP001','りんご','りんご',1,0,100)")
        Sql("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_YMD, KEIJO_FL, CHG_YMD) VALUES ('0001',9901,'2024/07/05',1,'2024-07-05 10:00')")
        Sql("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, SOUKO_CD, DENKU_CD, SUR, TANKA, KIN) VALUES ('0001',9901,1,1,'TP001','S1','110',4,75,300)")
        Sql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_YMD, KEIJO_FL) VALUES ('0001',9901,'2024/07/10',1)")
        Sql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, SOUKO_CD, DENKU_CD, SUR, KIN) VALUES ('0001',9901,1,1,'TP001','S1','510',2,400)")
        OpenForm()
        Search("2024/07/01", "2024/07/31")
        Dim tp001 As String() = ResultRows()(0)
        ' These are the same TP001 figures as in the first test: purchases 20 / 2000 and sales 8 /
        ' 1600, without 0001's 4 / 300 and 2 / 400.
        Assert.That({Num(tp001(5)), Num(tp001(6)), Num(tp001(11)), Num(tp001(12))}, [Is].EqualTo({20D, 2000D, 8D, 1600D}))
    End Sub

    <Test>
    Public Sub WrongPeriodOrRange_GivesTheMessage_AndShowsNoList()
        OpenForm()
        Using mb As New ModalCatcher()
            ' A From date later than the To date gives the period message.
            Search("2024/07/31", "2024/07/01")
            Ctl(Of Ctl_GcCdBox)(m_Form, "txtHinCdFr").Text = "TP003"
            Ctl(Of Ctl_GcCdBox)(m_Form, "txtHinCdTo").Text = "TP001"
            Search("2024/07/01", "2024/07/31")
            ' A valid range with no matching products reaches the query and gives the "no data"
            ' message.
            Ctl(Of Ctl_GcCdBox)(m_Form, "txtHinCdFr").Text = "ZZ001"
            Ctl(Of Ctl_GcCdBox)(m_Form, "txtHinCdTo").Text = "ZZ999"
            Search("2024/07/01", "2024/07/31")
            ' One message per failed search, in the order they were run.
            Assert.That(mb.Messages, [Is].EqualTo({"期間の範囲指定が不正です", "商品の範囲指定が不正です", "該当するデータはありませんでした"}))
        End Using
        Assert.That(Grid.Visible, [Is].False)
        Assert.That(m_Form.btnF10.Enabled, [Is].False)
    End Sub

    <Test>
    Public Sub Detail_OK_KeepsTheConditions_AndSearchesAgain()
        OpenForm()
        Search("2024/07/01", "2024/07/31")
        ' 詳細: 利益率 60% 以上、損益金額順
        Dim t As New System.Windows.Forms.Timer() With {.Interval = 50}
        ' The detail dialog FRM_LZ21_002 is found by polling every 50 ms. The handler sets a
        ' 60%-or-over rate filter with profit-amount order, then presses OK.
        AddHandler t.Tick, Sub()
                               Dim dlg As FRM_LZ21_002 = Application.OpenForms.OfType(Of FRM_LZ21_002)().FirstOrDefault()
                               If dlg Is Nothing OrElse Not dlg.Visible Then Exit Sub
                               t.Stop()
                               Ctl(Of Ctl_ColorCheck)(dlg, "chkRitu").Checked = True
                               Ctl(Of Ctl_GcColorNum)(dlg, "txtRitu").Value = 60
                               Ctl(Of Ctl_ColorRadio)(dlg, "rdoOver").Checked = True
                               Ctl(Of Ctl_ColorRadio)(dlg, "rdoSortKin").Checked = True
                               Ctl(Of Button)(dlg, "btnOk").PerformClick()
                           End Sub
        t.Start()
        ' After OK the form searches again by itself, so ResultRows shows the filtered list with
        ' no Search call.
        Ctl(Of Button)(m_Form, "btnSyosai").PerformClick()
        t.Dispose()
        ' 利益率 50% の TP001 と 33.3% の TP002 は外れる
        Assert.That(ResultRows().Select(Function(r) r(0)), [Is].EqualTo({"TP003", ""}))
    End Sub

    <Test>
    Public Sub Detail_Cancel_ChangesNothing()
        OpenForm()
        Search("2024/07/01", "2024/07/31")
        Dim t As New System.Windows.Forms.Timer() With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim dlg As FRM_LZ21_002 = Application.OpenForms.OfType(Of FRM_LZ21_002)().FirstOrDefault()
                               If dlg Is Nothing OrElse Not dlg.Visible Then Exit Sub
                               t.Stop()
                               ' Changes are made in the dialog and then cancelled. The list below
                               ' matches the unfiltered first search.
                               Ctl(Of Ctl_ColorCheck)(dlg, "chkJogaiZero").Checked = True
                               Ctl(Of Ctl_ColorRadio)(dlg, "rdoSortRitu").Checked = True
                               Ctl(Of Button)(dlg, "btnCancel").PerformClick()
                           End Sub
        t.Start()
        Ctl(Of Button)(m_Form, "btnSyosai").PerformClick()
        t.Dispose()
        Assert.That(ResultRows().Select(Function(r) r(0)), [Is].EqualTo({"TP001", "TP002", "TP003", ""}))
    End Sub

End Class
