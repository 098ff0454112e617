Imports System.IO
Imports NUnit.Framework

''' <summary>標準の条件で検索する: 明細 (1 行・2 行形式)、合計表、条件の誤り。</summary>
<TestFixture>
Public Class ReportTests
    Inherits LZ62TestBase

    <Test>
    Public Sub SlipLayoutShowsTheFinishedSlipLinesOfThePeriod()
        OpenForm()
        ChooseJoken("伝票別生産明細表　(１行形式)")
        SetPeriod(#2024-06-01#, #2024-06-30#)
        Assert.That(PressKey(Keys.F5), [Is].Empty)

        '完了だけ、メモ行・記事行なし、伝票No・行の順
        Assert.That(Sheet.ColumnHeader.Cells(0, 0).Text, [Is].EqualTo("伝票No"))
        ' Slip 104 (still in production) and slip 105 (July) fall out, and 101 keeps only its two
        ' part lines, so there are four rows: 101, 101, 102, 103.
        Assert.That(Column(0), [Is].EqualTo({"101", "101", "102", "103"}))
        Assert.That(Column(10), [Is].EqualTo({"M1", "M2", "M1", "M2"}))
        ' Quantities come from the body rows: 20 and 3 for slip 101, 10 for 102, 8 for 103.
        Assert.That(Column(12), [Is].EqualTo({"20", "3", "10", "8"}))
        Assert.That(Row(0)(1), [Is].EqualTo("2024/06/03"))
        Assert.That(Row(0)(3), [Is].EqualTo("完成品A"))
        Assert.That(Row(0)(8), [Is].EqualTo("完了"))
    End Sub

    <Test>
    Public Sub TwoLineLayoutPutsEachLineOnTwoRowsAndShowsMemoLinesOnlyWhenAsked()
        OpenForm()
        ChooseJoken("伝票別生産明細表　(２行形式)")
        ' The period ends on 06-05, so only slip 101 (dated 06-03) is inside it.
        SetPeriod(#2024-06-01#, #2024-06-05#)
        Assert.That(PressKey(Keys.F5), [Is].Empty)
        Assert.That(Sheet.ColumnHeader.RowCount, [Is].EqualTo(2))
        Assert.That(Sheet.ColumnHeader.Cells(1, 0).Text, [Is].EqualTo("伝票日付"))
        ' Each line takes two sheet rows and the second row is blank in column 8, so two part
        ' lines give four entries.
        Assert.That(Column(8), [Is].EqualTo({"部材1", "", "部材2", ""}))

        'メモ行を出す: 記事行 (A90) は出ない
        Ctl(Of CheckBox)("chkMeisaiMemo").Checked = True
        Assert.That(PressKey(Keys.F5), [Is].Empty)
        ' The A91 line adds a third pair of rows, while the A90 line stays out even with the box
        ' checked.
        Assert.That(Column(8), [Is].EqualTo({"部材1", "", "部材2", "", "メモ行", ""}))
        Assert.That(Column(0)(1), [Is].EqualTo("2024/06/03"))
    End Sub

    <Test>
    Public Sub ProductTotalsHaveSubtotalsPerProductAndACompanyTotal()
        OpenForm()
        ChooseJoken("完成品生産合計表")
        SetPeriod(#2024-06-01#, #2024-06-30#)
        Assert.That(PressKey(Keys.F5), [Is].Empty)

        Assert.That(Sheet.ColumnHeader.Cells(0, 0).Text, [Is].EqualTo("完成品"))
        Assert.That(Sheet.ColumnHeader.Cells(0, 2).Text, [Is].EqualTo("完成日"))
        ' P1 has two finished slips plus a subtotal and P2 one slip plus a subtotal, with a grand
        ' total last: 3+2+1 = 6 rows.
        Assert.That(Sheet.RowCount, [Is].EqualTo(6))
        Assert.That(Row(0), [Is].EqualTo({"P1", "完A", "2024/06/05", "", "10", "1,000"}))
        Assert.That(Row(1), [Is].EqualTo({"P1", "完A", "2024/06/21", "", "4", "400"}))
        ' 10+4 = 14 units and 1,000+400 = 1,400.
        Assert.That(Row(2), [Is].EqualTo({"P1", "計", "", "", "14", "1,400"}))
        Assert.That(Row(3), [Is].EqualTo({"P2", "完B", "2024/06/12", "", "5", "500"}))
        Assert.That(Row(4), [Is].EqualTo({"P2", "計", "", "", "5", "500"}))
        ' 14+5 = 19 units and 1,400+500 = 1,900.
        Assert.That(Row(5), [Is].EqualTo({"＊テスト工業計＊", "", "", "", "19", "1,900"}))
    End Sub

    <Test>
    Public Sub PartTotalsSumTheLinesOfEachPart()
        OpenForm()
        ChooseJoken("部品生産合計表")
        SetPeriod(#2024-06-01#, #2024-06-30#)
        ' Including started slips brings in slip 104, which is why M1 reaches 44 and 440 below
        ' rather than 30 and 300.
        Ctl(Of CheckBox)("chkPrdStateStart").Checked = True
        Ctl(Of Ctl_GcColorCombo)("cboKey2").SelectedIndex = 0     '2段目なし: 総合計だけ
        Assert.That(PressKey(Keys.F5), [Is].Empty)

        Assert.That(Column(0), [Is].EqualTo({"M1", "M2", "＊テスト工業計＊"}))
        Assert.That(Column(2), [Is].EqualTo({"44", "11", "55"}))
        Assert.That(Column(3), [Is].EqualTo({"440", "330", "770"}))
    End Sub

    <Test>
    Public Sub EveryBuiltInLayoutLoads()
        OpenForm()
        Using dlg As New ModalCatcher
            For Each nm As String In {"伝票別生産明細表　(２行形式)", "完成品別生産明細表(２行形式)", "部品別生産明細表　(２行形式)",
                                      "伝票別生産明細表　(１行形式)", "完成品別生産明細表　(１行形式)", "部品別生産明細表　(１行形式)",
                                      "完成品生産合計表", "部品生産合計表"}
                ' Every layout is chosen in turn inside one catcher, so a message raised by any of
                ' them fails the check below.
                ChooseJoken(nm)
            Next
            Assert.That(dlg.Messages, [Is].Empty)
        End Using
        ' The keys shown are the ones left by the last layout chosen, 部品生産合計表.
        Assert.That(Ctl(Of Ctl_GcColorCombo)("cboKey1").Text, [Is].EqualTo("部品"))
        Assert.That(Ctl(Of Ctl_GcColorCombo)("cboKey2").Text, [Is].EqualTo("開始日"))
    End Sub

    <Test>
    Public Sub ANumberConditionThatIsNotANumberStopsTheSearch()
        OpenForm()
        ChooseJoken("伝票別生産明細表　(１行形式)")
        JokenCell("伝票No").Value = "abc"
        ' The search stops at the one message and the list stays empty.
        Assert.That(PressKey(Keys.F5), [Is].EqualTo({"伝票Noは数値で入力してください"}))
        Assert.That(Sheet.RowCount, [Is].EqualTo(0))

        ' Drops the pending cell edit holding "abc" before new values are set.
        Ctl(Of DataGridView)("dgvJoken").CancelEdit()
        JokenCell("伝票No").Value = "102"
        ' Column 2 is the range end, so slips 102 through 103 are searched, both inclusive.
        JokenCell("伝票No", 2).Value = "103"
        Assert.That(PressKey(Keys.F5), [Is].Empty)
        Assert.That(Column(0), [Is].EqualTo({"102", "103"}))
    End Sub

    <Test>
    Public Sub Load_RegistersItsWindowForTheMenu()
        AssertShownFormRegistersItsWindow("LZ62", New FRM_LZ62_001)
    End Sub

End Class
