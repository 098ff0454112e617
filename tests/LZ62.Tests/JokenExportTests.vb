Imports System.IO
Imports System.Text
Imports NUnit.Framework

''' <summary>条件の保存と読み戻し (C15_UNYO の Joken{n}_*)、選んだ列のファイル出力。</summary>
<TestFixture>
Public Class JokenExportTests
    Inherits LZ62TestBase

    ''' <summary>
    ''' Types the name, clicks save inside a ModalCatcher and lets DoEvents run pending messages.
    ''' The captured texts are then appended to the caller's list, so one list can gather several
    ''' saves.
    ''' </summary>
    Private Sub SaveAs(ByVal PI_Nm As String, ByVal PI_Messages As List(Of String))
        Ctl(Of TextBox)("txtJokenNm").Text = PI_Nm
        Using dlg As New ModalCatcher
            Ctl(Of Button)("btnJokenSave").PerformClick()
            Application.DoEvents()
            PI_Messages.AddRange(dlg.Messages)
        End Using
    End Sub

    <Test>
    Public Sub SavedConditionsComeBackUnderTheirName()
        OpenForm()
        ChooseJoken("部品別生産明細表　(２行形式)")
        Ctl(Of CheckBox)("chkPrdStateStart").Checked = True
        JokenCell("完成品コード").Value = "P1"
        ' Index 2 of the third sort key is 伝票No.
        Ctl(Of Ctl_GcColorCombo)("cboKey3").SelectedIndex = 2          '伝票No
        Dim msgs As New List(Of String)
        SaveAs("P1の部品", msgs)
        Assert.That(msgs, [Is].EqualTo({"条件「P1の部品」を保存しました"}))
        ' The first name saved takes slot 1, stored as Joken1_JokenNm in C15_UNYO.
        Assert.That(SqlRows("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = 'T37' AND PG_ID = 'LZ62' AND UNYO_KEY = 'Joken1_JokenNm'")(0)(0), [Is].EqualTo("P1の部品"))

        '別の条件を選ぶと戻り、保存した条件を選ぶと読み戻す
        ChooseJoken("伝票別生産明細表　(１行形式)")
        ' Choosing a built-in condition resets the check box and the cell, so the later reload
        ' proves the saved values come back.
        Assert.That(Ctl(Of CheckBox)("chkPrdStateStart").Checked, [Is].False)
        Assert.That(JokenCell("完成品コード").Value, [Is].EqualTo(""))
        ChooseJoken("P1の部品")
        Assert.That(Ctl(Of CheckBox)("chkPrdStateStart").Checked, [Is].True)
        Assert.That(JokenCell("完成品コード").Value, [Is].EqualTo("P1"))
        Assert.That({Ctl(Of Ctl_GcColorCombo)("cboKey1").Text, Ctl(Of Ctl_GcColorCombo)("cboKey2").Text, Ctl(Of Ctl_GcColorCombo)("cboKey3").Text},
                    [Is].EqualTo({"部品", "完成予定日", "伝票No"}))
        Assert.That(Ctl(Of TextBox)("txtJokenNm").Text, [Is].EqualTo("P1の部品"))

        '読み戻した条件で検索: P1 の完了と生産中の行、2 行形式 (2 行目は状況・伝票日付)、部品・完成予定日の順
        SetPeriod(#2024-06-01#, #2024-06-30#)
        ' An empty result means the search raised no message box.
        Assert.That(PressKey(Keys.F5), [Is].Empty)
        ' In the two-line format each record takes two rows: the part code, then its status.
        Assert.That(Column(0), [Is].EqualTo({"M1", "完了", "M1", "生産中", "M2", "完了", "M2", "完了"}))
        Assert.That(Column(4), [Is].EqualTo({"101", "2024/06/03", "104", "2024/06/25", "101", "2024/06/03", "103", "2024/06/20"}))
    End Sub

    <Test>
    Public Sub ANameKeepsItsNumberAndNewNamesTakeTheFirstFreeUpToTwenty()
        OpenForm()
        Dim msgs As New List(Of String)
        SaveAs("甲", msgs)
        SaveAs("乙", msgs)
        Ctl(Of CheckBox)("chkMeisaiMemo").Checked = True
        ' Saving 甲 again overwrites slot 1. Its MeisaiMemo becomes 1 while slot 2 keeps 0.
        SaveAs("甲", msgs)
        Assert.That(msgs.Count, [Is].EqualTo(3))
        Dim rows As DataRowCollection = SqlRows("SELECT UNYO_KEY, UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = 'T37' AND PG_ID = 'LZ62' AND UNYO_KEY IN ('Joken1_JokenNm', 'Joken2_JokenNm', 'Joken1_MeisaiMemo', 'Joken2_MeisaiMemo') ORDER BY UNYO_KEY")
        Assert.That(rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)) & "=" & CStr(r(1))),
                    [Is].EqualTo({"Joken1_JokenNm=甲", "Joken1_MeisaiMemo=1", "Joken2_JokenNm=乙", "Joken2_MeisaiMemo=0"}))

        '3～20 が埋まると 21 件目は保存しない
        For ii As Integer = 3 To 20
            ' Fills slots 3 to 20 directly, so together with 甲 and 乙 all twenty are taken.
            Sql("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('T37', 'LZ62', '', 'Joken" & ii & "_JokenNm', '条件" & ii & "')")
        Next
        msgs.Clear()
        SaveAs("丙", msgs)
        ' With every slot used, a new name is refused with this message.
        Assert.That(msgs, [Is].EqualTo({"保存できる条件は20件までです。"}))
    End Sub

    <Test>
    Public Sub ExportWritesTheChosenColumnsInTheChosenOrder()
        OpenForm()
        ChooseJoken("伝票別生産明細表　(１行形式)")
        SetPeriod(#2024-06-01#, #2024-06-30#)
        ' Every export row is unchecked first, so only the five chosen below are written.
        For Each row As DataGridViewRow In Ctl(Of DataGridView)("dgvExport").Rows
            row.Cells(0).Value = False
        Next
        For Each nm As String In {"伝票No", "完成品倉庫", "部品ｺｰﾄﾞ", "部品倉庫", "所要数量"}
            ExportRow(nm).Cells(0).Value = True
        Next
        ' Part code is the first sort key, and column 3 set to True orders it descending. Slip No
        ' is the second key, ascending: M2 rows (101, 103) come before M1 rows (101, 102).
        ExportRow("部品ｺｰﾄﾞ").Cells(2).Value = "1"
        ExportRow("部品ｺｰﾄﾞ").Cells(3).Value = True
        ExportRow("伝票No").Cells(2).Value = "2"
        Dim strFile As String = Path.Combine(m_Dir, "out.csv")
        Ctl(Of TextBox)("txtOutFile").Text = strFile
        ' F9 reports the row count and the path. Four component lines fall in June.
        Assert.That(PressKey(Keys.F9), [Is].EqualTo({"4件を出力しました" & vbCrLf & strFile}))

        '完成品倉庫はヘッダの倉庫 (第一)、部品倉庫は明細の倉庫 (第二)
        Assert.That(File.ReadAllLines(strFile, Encoding.GetEncoding(932)), [Is].EqualTo({
            """伝票No"",""完成品倉庫"",""部品ｺｰﾄﾞ"",""部品倉庫"",""所要数量""",
            """101"",""第一"",""M2"",""第二"",""3""",
            """103"",""第一"",""M2"",""第二"",""8""",
            """101"",""第一"",""M1"",""第二"",""20""",
            """102"",""第一"",""M1"",""第二"",""10"""}))
    End Sub

    <Test>
    Public Sub ASortColumnMustBeExported()
        OpenForm()
        ' The part name is made a sort key while left unexported. F9 must refuse and write no
        ' file.
        ExportRow("部品名").Cells(0).Value = False
        ExportRow("部品名").Cells(2).Value = "1"
        Dim strFile As String = Path.Combine(m_Dir, "out.csv")
        Ctl(Of TextBox)("txtOutFile").Text = strFile
        Assert.That(PressKey(Keys.F9), [Is].EqualTo({"部品名は並べ替えに使うので、出力する項目にしてください"}))
        Assert.That(File.Exists(strFile), [Is].False)
    End Sub

End Class
