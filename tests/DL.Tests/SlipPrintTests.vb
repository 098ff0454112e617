Imports System.IO
Imports ClosedXML.Excel
Imports NUnit.Framework
Imports Printers

''' <summary>
''' DL02 出荷指示書, DL21 注文書・見積依頼書 and DL01 見積書 as their programs join them: the main forms list, print
''' to the printer stand-in and mark the slips; the settings dialogs save to the ini and the operating settings.
''' Company "DL"; the ini, the printer's folder and the work folder are a temporary folder.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class SlipPrintTests

    ''' <summary>
    ''' Every row the fixture inserts carries this company code and Clean deletes by it, so the
    ''' tests touch only this company's rows in the shared database.
    ''' </summary>
    Private Const C_KAI As String = "DL"
    ''' <summary>
    ''' Clean empties each of these tables for the company before seeding and after each test; a
    ''' table that the setup or the forms write to has to be listed here, or its rows carry over
    ''' into the next test.
    ''' </summary>
    Private Shared ReadOnly C_TABLES As String() = {"M02_KAISYA", "M29_TANTO", "M32_TOKSK", "M42_SIRSK", "D06_JYU_HD", "D07_JYU_BD",
        "D21_HTU_HD", "D22_HTU_BD", "C14_ACTIVE_PG", "C15_UNYO", "C16_OPERATION_LOG"}

    ''' <summary>
    ''' The connection is opened from the udl file beside the test assembly and also put in
    ''' gcnnMain, so the forms under test and the helpers here work through the same connection.
    ''' </summary>
    Private m_cn As Com01
    ''' <summary>
    ''' This is a fresh temporary folder for each test. It holds the program ini, Printers.ini and
    ''' the "out" folder that Printed searches.
    ''' </summary>
    Private m_dir As String
    ''' <summary>
    ''' This keeps the printer settings file that was in force before SetUp, so TearDown can restore
    ''' it and later fixtures see their own printers.
    ''' </summary>
    Private m_savedPrinters As String

    <SetUp>
    Public Sub SetUp()
        m_cn = New Com01
        ' OpenUdl has to return Ok. Otherwise the test stops here, before any global is changed or
        ' any row is written.
        Assert.That(m_cn.OpenUdl(Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        gstrInpMan = "T1"
        gunyTAX_LAST_LINE_NO = 999
        ' Quantities show no decimals and unit prices show two. The DL02 print checks E17 = "3"
        ' and the padded H17 depend on these two settings.
        gKetaSUR_SYOSU_DISP = 0
        gKetaTANKA_SYOSU_DISP = 2
        ' The "N" format gives 32 hex digits with no hyphens, so each run gets its own folder and
        ' a folder left by an aborted run cannot clash with it.
        m_dir = Path.Combine(Path.GetTempPath(), "dl_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(m_dir)
        gstrMyPgIniFullPath = Path.Combine(m_dir, "FkHb_DL.ini")
        gstrMyTmpDirNm = m_dir
        gstrXlsDirNm = Path.Combine(TestContext.CurrentContext.TestDirectory, "Xls")
        ' P1 is the only printer listed. That is why the settings tests expect "P1" as the saved
        ' printer name, and Printed reads the output from m_dir\out.
        File.WriteAllLines(Path.Combine(m_dir, "Printers.ini"), {"[Printers]", "P1=out"})
        m_savedPrinters = PrinterSpool.SettingFile
        PrinterSpool.SettingFile = Path.Combine(m_dir, "Printers.ini")
        ' Reload comes after SettingFile changes, so the printer list is read from the new file.
        PrinterSpool.Reload()
        ' Cleaning before seeding removes rows that a failed earlier run may have left. Ins
        ' asserts that each insert succeeds, so a leftover key would stop the setup.
        Clean()

        Ins("M02_KAISYA", "KAISYA_NM", "テスト商事")
        Ins("M29_TANTO", "TAN_CD", "T1", "TAN_NM", "担当 一郎", "TAN_RM", "担当")
        Ins("M32_TOKSK", "TOKSK_CD", "C1", "TOKSK_NM1", "得意一", "KEISYO_NM", "様")
        Ins("M42_SIRSK", "SIRSK_CD", "S1", "SIRSK_NM1", "仕入一", "KEISYO_NM", "御中")
        ' 受注 1 と 2（2 の方が新しい）
        For Each n As Integer In {1, 2}
            ' PadLeft(9) gives JYU_NO eight spaces then the digit. DEN_YMD ends in day 01 or 02,
            ' so order 2 is the newer one.
            Ins("D06_JYU_HD", "JDATA_NO", n, "JYU_NO", CStr(n).PadLeft(9), "DEN_YMD", "2024/07/0" & n, "TOKSK_CD", "C1", "TOKSK_NM1", "得意一", "TAN_CD", "T1")
            ' Each order has one line of 3 × 100 = 300. The DL02 print test expects this total in
            ' I27.
            Ins("D07_JYU_BD", "JDATA_NO", n, "JMEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "410", "HIN_CD", "H" & n, "HIN_NM1", "品" & n, "SUR", 3, "TANKA", 100, "KIN", 300)
        Next
        ' 発注 1（注文書）と 2（見積依頼書、値引行つき）
        Ins("D21_HTU_HD", "HDATA_NO", 1, "HTU_NO", "1".PadLeft(9), "DEN_YMD", "2024/07/03", "SIRSK_CD", "S1", "SIRSK_NM1", "仕入一", "APPROVAL_FL", 4, "HTU_STATE", 2)
        Ins("D21_HTU_HD", "HDATA_NO", 2, "HTU_NO", "2".PadLeft(9), "DEN_YMD", "2024/07/04", "SIRSK_CD", "S1", "SIRSK_NM1", "仕入一", "APPROVAL_FL", 0, "HTU_STATE", 1)
        For Each n As Integer In {1, 2}
            Ins("D22_HTU_BD", "HDATA_NO", n, "HMEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "010", "HIN_CD", "H" & n, "HIN_NM1", "品" & n, "SUR", 10, "TANKA", 50, "KIN", 500)
        Next
        ' Order 2 gets a second line with a negative amount and no item code. The DL21 test
        ' expects row 18 of its sheet to stay blank when the discount lines are switched off.
        Ins("D22_HTU_BD", "HDATA_NO", 2, "HMEI_SEQ", 2, "LINE_NO", 2, "DENKU_CD", "012", "HIN_NM1", "値引", "KIN", -50)
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' Clean runs before Close because it deletes through m_cn.
        Clean()
        m_cn.Close()
        PrinterSpool.SettingFile = m_savedPrinters
        PrinterSpool.Reload()
        ' The recursive delete also removes the printed workbooks and the ini that the test wrote.
        Directory.Delete(m_dir, True)
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            ' The company code is bound as @P1. Only the table name, which comes from the constant
            ' list, is concatenated into the SQL.
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, C_KAI)
        Next
    End Sub

    ''' <summary>INSERT INTO PI_Table (KAISYA_CD, name1, name2 ...) of the company with the values that follow each name.</summary>
    Private Sub Ins(ByVal PI_Table As String, ByVal ParamArray PI_NameVal() As Object)
        ' These three parallel lists grow together: column names, values, and @Pn placeholders,
        ' with KAISYA_CD always first as @P1.
        Dim cols As New List(Of String) From {"KAISYA_CD"}
        Dim vals As New List(Of Object) From {C_KAI}
        Dim ps As New List(Of String) From {"@P1"}
        ' Arguments are read in name/value pairs, so PI_NameVal must have an even length. For
        ' example, Ins("M29_TANTO","TAN_CD","T1","TAN_NM",…,"TAN_RM",…) inserts into KAISYA_CD,
        ' TAN_CD, TAN_NM, TAN_RM with @P1…@P4.
        For i As Integer = 0 To PI_NameVal.Length - 1 Step 2
            cols.Add(CStr(PI_NameVal(i)))
            vals.Add(PI_NameVal(i + 1))
            ' The placeholder number is taken from vals.Count after the value is added, so @Pn
            ' always matches the value's 1-based position in the array.
            ps.Add("@P" & vals.Count)
        Next
        Assert.That(m_cn.RunSql("INSERT INTO " & PI_Table & " (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", ps) & ")", 0, vals.ToArray),
                    [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Table)
    End Sub

    Private Function Val(ByVal PI_Sql As String) As String
        Dim ds As New DataSet
        m_cn.ExecuteAdapter(PI_Sql, ds, "", C_KAI)
        ' This returns the first column of the first row, trimmed. The SQL must use @P1 for the
        ' company and must return at least one row, or Rows(0) throws.
        Return CStr(ds.Tables(0).Rows(0)(0)).Trim
    End Function

    Private Function Ini(ByVal PI_Key As String, ByVal PI_Section As String) As String
        Dim v As String = ""
        ' v starts out empty and is passed for Com05_IniGet to fill from the given section and key
        ' of this test's ini.
        Com05_IniGet(gstrMyPgIniFullPath, PI_Section, PI_Key, v)
        Return v
    End Function

    ''' <summary>The one document the printer stand-in wrote for PI_Title.</summary>
    Private Function Printed(ByVal PI_Title As String) As XLWorkbook
        ' The file name must be the title, an underscore, then anything. Exactly one is required,
        ' so printing the same title twice in one test fails here.
        Dim files() As String = Directory.GetFiles(Path.Combine(m_dir, "out"), PI_Title & "_*.xlsx")
        Assert.That(files.Length, [Is].EqualTo(1), PI_Title)
        ' The caller owns the workbook and disposes it with Using.
        Return New XLWorkbook(files(0))
    End Function

    ''' <summary>Ticks the issue check of the grid row whose column PI_Col reads PI_Text.</summary>
    Private Shared Sub CheckRow(ByVal PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Col As Integer, ByVal PI_Text As String)
        For r As Integer = 0 To PI_Sheet.RowCount - 1
            ' Only the first matching row is ticked. Column 0 holds the issue check box.
            If CStr(PI_Sheet.Cells(r, PI_Col).Value) = PI_Text Then PI_Sheet.Cells(r, 0).Value = True : Exit Sub
        Next
        ' If no row has that text, the test fails and the message names the text.
        Assert.Fail("row " & PI_Text)
    End Sub

    <Test>
    Public Sub DL02_ChosenOrderPrinted_MarkedIssued_AndLeavesTheList()
        ' The program id and name are set before the form is built, since the form is created
        ' after these lines.
        gstrPgID = "DL02"
        gstrPgNm = "出荷指示書"
        Using frm As New FRM_DL02_001, dlg As New ModalCatcher
            frm.Show()
            ' DoEvents lets the form's load and shown handlers run before any button is clicked.
            Application.DoEvents()
            frm.btnF5.PerformClick()
            Dim sht = frm.spdBody.ActiveSheet
            Assert.That(sht.RowCount, [Is].EqualTo(2))
            CheckRow(sht, 2, "1")
            ' With preview off, F10 sends the slip straight to the printer instead of opening a
            ' preview.
            frm.chkPreview.Checked = False
            frm.btnF10.PerformClick()

            Assert.That(dlg.Messages, [Is].Empty)
            ' Only the ticked order 1 gets DENHA_FL 1, and the unticked order 2 stays at 0.
            Assert.That(Val("SELECT DENHA_FL FROM D06_JYU_HD WHERE KAISYA_CD = @P1 AND JDATA_NO = 1"), [Is].EqualTo("1"))
            Assert.That(Val("SELECT DENHA_FL FROM D06_JYU_HD WHERE KAISYA_CD = @P1 AND JDATA_NO = 2"), [Is].EqualTo("0"))
            Assert.That(sht.RowCount, [Is].EqualTo(1), "未発行 only")
        End Using
        ' The workbook is opened after the form is disposed, once printing is over.
        Using wb = Printed("出荷指示書")
            Dim ws = wb.Worksheet("出荷指示書")
            Assert.That(ws.Cell("J1").GetString(), [Is].EqualTo("1"))
            Assert.That(ws.Cell("A5").GetString(), [Is].EqualTo("様"))
            Assert.That(ws.Cell("A17").GetString(), [Is].EqualTo("H1"))
            Assert.That(ws.Cell("E17").GetString(), [Is].EqualTo("3"))
            ' 単価は小数2桁、小数以下が0なのでｽﾍﾟｰｽ埋め（初期値）
            Assert.That(ws.Cell("H17").GetString(), [Is].EqualTo("100   "))
            Assert.That(ws.Cell("I27").GetString(), [Is].EqualTo("300"))
        End Using
    End Sub

    <Test>
    Public Sub DL02_NothingChecked_SaysSo_AndMarksNothing()
        gstrPgID = "DL02"
        gstrPgNm = "出荷指示書"
        Using frm As New FRM_DL02_001, dlg As New ModalCatcher
            frm.Show()
            Application.DoEvents()
            frm.btnF5.PerformClick()
            frm.btnF10.PerformClick()
            Assert.That(dlg.Messages, Has.Some.StartsWith("出力対象データが選択されていません"))
        End Using
        ' The sum over both orders is 0 only if no order was marked.
        Assert.That(Val("SELECT SUM(DENHA_FL) FROM D06_JYU_HD WHERE KAISYA_CD = @P1"), [Is].EqualTo("0"))
    End Sub

    <Test>
    Public Sub DL02_Mark_AnOrderDeletedMeanwhile_UndoesTheWholeBatch()
        ' Update_DENHA_FL is called directly with a print list of order 1 and order 99. Order 99
        ' has no header row.
        MDL_DL02_Main.m_dtPrintOn = New DataTable
        MDL_DL02_Main.m_dtPrintOn.Columns.Add("JDATA_NO", GetType(Integer))
        MDL_DL02_Main.m_dtPrintOn.Rows.Add(1)
        MDL_DL02_Main.m_dtPrintOn.Rows.Add(99)
        Dim msg As String = ""
        ' A nonzero return means the update failed, and msg names the missing number 99.
        Assert.That(MDL_DL02_001.Update_DENHA_FL(msg), [Is].Not.EqualTo(0))
        Assert.That(msg, Does.Contain("削除されています").And.Contain("99"))
        ' Order 1 is still 0, so its mark did not stay when order 99 failed.
        Assert.That(Val("SELECT DENHA_FL FROM D06_JYU_HD WHERE KAISYA_CD = @P1 AND JDATA_NO = 1"), [Is].EqualTo("0"))
    End Sub

    <Test>
    Public Sub DL02_Settings_SavePrinterAndPrintFlagToTheIni_SharedToTheOperatingSettings()
        ' m_Joken is reset before the dialog and again after OK. The second reset shows what was
        ' saved rather than what stayed in memory.
        MDL_DL02_Main.m_Joken.Initialize()
        Using dlg As New FRM_DL02_002
            dlg.Show()
            dlg.chkInsatuOn_Syukko.Checked = False
            dlg.radSurDecInjiZero.Checked = True
            dlg.txtKenmei.Text = "件名A"
            dlg.btnOk.PerformClick()
            Assert.That(dlg.DialogResult, [Is].EqualTo(DialogResult.OK))
        End Using
        Assert.That(Ini("PrinterNm_Syukko", "FRM_DL02_001"), [Is].EqualTo("P1"))
        Assert.That(Ini("InsatuOn_Syukko", "FRM_DL02_001"), [Is].EqualTo("0"))
        ' Kenmei_Like is checked before the reset, so this check covers the in-memory condition.
        Assert.That(MDL_DL02_Main.m_Joken.Kenmei_Like, [Is].EqualTo("件名A"))
        MDL_DL02_Main.m_Joken.Initialize()
        Assert.That(MDL_DL02_Main.m_Joken.SurInjiDecZero, [Is].EqualTo(MDL_DL02_001.enmInjiDecimalZero.Zero))
        Using dlg As New FRM_DL02_002
            ' A newly built dialog shows the saved InsatuOn_Syukko value "0" as unchecked.
            Assert.That(dlg.chkInsatuOn_Syukko.Checked, [Is].False)
        End Using
    End Sub

    <Test>
    Public Sub DL21_OrderAndRequest_PrintedOnTheirSheets_MarkedByTheirFlags_SharedSettingsKept()
        gstrPgID = "DL21"
        gstrPgNm = "注文書"
        Using frm As New FRM_DL21_001, dlg As New ModalCatcher
            frm.Show()
            Application.DoEvents()
            frm.chkPreview.Checked = False
            frm.txtComment.Text = "至急"
            frm.btnF5.PerformClick()
            Dim sht = frm.spdBody.ActiveSheet
            Assert.That(sht.RowCount, [Is].EqualTo(1))
            CheckRow(sht, 2, "1")
            frm.btnF10.PerformClick()
            ' DENHA_FL + 10 × CHECK_FL puts both flags in one number. "1" means DENHA_FL 1 and
            ' CHECK_FL 0, and the later "10" means CHECK_FL 1 and DENHA_FL 0.
            Assert.That(Val("SELECT DENHA_FL + 10 * CHECK_FL FROM D21_HTU_HD WHERE KAISYA_CD = @P1 AND HDATA_NO = 1"), [Is].EqualTo("1"))

            ' The enum value is used directly as the combo index to switch the report to the
            ' request form.
            frm.cboTyohyo.SelectedIndex = MDL_DL21_001.enmTyohyo.Irai
            frm.chkIraiNotPrintNebiki.Checked = True
            frm.btnF5.PerformClick()
            ' The same sheet object is used again after the second search.
            CheckRow(sht, 2, "2")
            frm.btnF10.PerformClick()
            Assert.That(Val("SELECT DENHA_FL + 10 * CHECK_FL FROM D21_HTU_HD WHERE KAISYA_CD = @P1 AND HDATA_NO = 2"), [Is].EqualTo("10"))
            Assert.That(dlg.Messages, [Is].Empty)
        End Using
        Using wb = Printed("注文書")
            Assert.That(wb.Worksheet("注文書").Cell("A8").GetString(), [Is].EqualTo("至急"))
            Assert.That(wb.Worksheet("注文書").Cell("A17").GetString(), [Is].EqualTo("H1"))
        End Using
        Using wb = Printed("見積依頼書")
            Dim ws = wb.Worksheet("見積依頼書")
            Assert.That(ws.Cell("A17").GetString(), [Is].EqualTo("H2"))
            Assert.That(ws.Cell("B18").GetString(), [Is].Empty, "値引行")
            Assert.That(ws.Cell("A8").GetString(), [Is].Empty, "コメントは注文書だけ")
        End Using
        ' 次に起動した画面は保存した共有設定で始まる
        Using frm As New FRM_DL21_001
            frm.Show()
            Application.DoEvents()
            Assert.That(frm.txtComment.Text, [Is].EqualTo("至急"))
            Assert.That(frm.chkIraiNotPrintNebiki.Checked, [Is].True)
        End Using
    End Sub

    <Test>
    Public Sub DL01_Settings_SavePrintersAndFlagsToTheIni_SharedToTheOperatingSettings()
        MDL_DL01_Main.m_Joken.Initialize()
        Using dlg As New FRM_DL01_002
            dlg.Show()
            dlg.chkInsatuOn_Hikae.Checked = False
            dlg.txtAnnai.Text = "毎度ありがとうございます"
            dlg.radTankaDecInjiNasi.Checked = True
            dlg.btnOk.PerformClick()
            Assert.That(dlg.DialogResult, [Is].EqualTo(DialogResult.OK))
        End Using
        Assert.That(Ini("PrinterNm_Hikae", "FRM_DL01_001"), [Is].EqualTo("P1"))
        Assert.That(Ini("InsatuOn_Hikae", "FRM_DL01_001"), [Is].EqualTo("0"))
        Assert.That(Ini("InsatuOn_Sei", "FRM_DL01_001"), [Is].EqualTo("1"))
        MDL_DL01_Main.m_Joken.Initialize()
        Assert.That(MDL_DL01_Main.m_Joken.Annai, [Is].EqualTo("毎度ありがとうございます"))
        Assert.That(MDL_DL01_Main.m_Joken.TankaInjiDecZero, [Is].EqualTo(MDL_DL01_001.enmInjiDecimalZero.Nasi))
    End Sub

    <Test>
    Public Sub DL01_Load_RegistersItsWindowForTheMenu()
        ' Each load test hands a newly created, not yet shown form to the shared helper with its
        ' program id.
        AssertShownFormRegistersItsWindow("DL01", New FRM_DL01_001)
    End Sub

    <Test>
    Public Sub DL02_Load_RegistersItsWindowForTheMenu()
        AssertShownFormRegistersItsWindow("DL02", New FRM_DL02_001)
    End Sub

    <Test>
    Public Sub DL21_Load_RegistersItsWindowForTheMenu()
        AssertShownFormRegistersItsWindow("DL21", New FRM_DL21_001)
    End Sub

End Class
