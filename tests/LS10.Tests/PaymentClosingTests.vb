Imports FarPoint.Win.Spread
Imports NUnit.Framework

''' <summary>
''' LS10 支払締切処理 through FRM_LS10_001 as its program starts it: the search (F1), the detail conditions (F8), select
''' all / none, 支払額参考 (FRM_LS10_002) and the closing (F5), in a company of its own ("LS").
''' Payees: P1, P2, P4 close at month end (P2 has an unapproved slip, P4 no payment method), P3 weekly on Friday (95).
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class PaymentClosingTests

    ''' <summary>
    ''' Every seeded row uses company LS, and Clean deletes by that code, so other data in the
    ''' shared database is left alone.
    ''' </summary>
    Private Const C_KAI As String = "LS"
    ''' <summary>
    ''' These tables are cleared before and after each test. They include R23_KESAI_YOTEI and
    ''' LS10_SIHA, which the closing writes.
    ''' </summary>
    Private Shared ReadOnly C_TABLES As String() = {"C05_SAIBAN", "C06_DENKU", "C14_ACTIVE_PG", "C16_OPERATION_LOG", "M23_KAISYU", "M42_SIRSK", "M64_SIHSK_ZAN",
                                                   "D31_SIR_HD", "D32_SIR_BD", "D81_SHA_HD", "D82_SHA_BD", "R23_KESAI_YOTEI", "LS10_SIHA"}
    Private ReadOnly m_dir As String = TestContext.CurrentContext.TestDirectory
    Private m_cn As Com01

    <SetUp>
    Public Sub SetUp()
        m_cn = New Com01
        ' The connection comes from the UDL file in the test output directory, and every helper
        ' below runs its SQL through it.
        Assert.That(m_cn.OpenUdl(IO.Path.Combine(m_dir, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        ' These globals stand in for what the program's startup sets. The form reads them for the
        ' connection, company, user, program ID and settings.
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        gstrInpMan = "0001"
        gstrPgID = "LS10"
        gintKyokaKbn = 63
        ' The form's ini path points into the test directory, and TearDown deletes the file after
        ' each test.
        gstrMyPgIniFullPath = IO.Path.Combine(m_dir, "FkHb_LS10_test.ini")
        ' With slip approval turned on, P2's slip (APPROVAL_FL 1, while the others have 4) is
        ' reported as unapproved in the list and blocks the closing.
        gunySIR_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn
        gunyTAX_LAST_LINE_NO = 999
        gunyKESSAN_MD = "0331"
        gunyZEI_CD = "ZEI"
        gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.All
        gunyINP_MIN_YMD = ""
        gunyINP_MAX_YMD = ""
        ' Clean runs before seeding as well, so rows left by an interrupted run cannot break the
        ' inserts.
        Clean()
        Exec("INSERT INTO C05_SAIBAN (KAISYA_CD, DEN_BNR, SAIBANHOU, KIKAN, DATA_NO, DEN_NO, MIN_NO, MAX_NO) VALUES ('LS', '1', 2, '', 100, 0, 1, 0)")
        Exec("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, KNG_FUGO, GENKAKE_FL) VALUES ('LS', '110', '仕入', 1, 1), ('LS', '810', '支払', 1, 1)")
        ' K1 has a single line covering any amount. The closing tests expect a May closing under
        ' K1 to be paid on 20240699, the following month.
        Exec("INSERT INTO M23_KAISYU (KAISYA_CD, KAISYU_CD, LINE_NO, KAISYU_NM, TAISYO_KIN_FR, TAISYO_KIN_TO, KAISYU_SYU_FL_1, KAISYU_MON_1, KAISYU_DAY_1) " &
             "VALUES ('LS', 'K1', 1, '翌月末振込', -999999999, 999999999, 1, 1, 99)")
        ' P4 has no KAISYU_CD1, and the rollback test depends on that. P3 has SIME_TYPE 1 with day
        ' 95, so it only appears in a weekly search.
        Exec("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM, SIHSK_CD, GENKAKE_FL, SIME_TYPE, SIME_YMD1, KAISYU_CD1, SIYO_KBN, SHA_SIM_YMD) VALUES " &
             "('LS', 'P1', '一号商事', '一号', 'P1', 1, 0, 99, 'K1', 1, '20240499'), ('LS', 'P2', '二号商事', '二号', 'P2', 1, 0, 99, 'K1', 1, '20240499'), " &
             "('LS', 'P3', '三号商事', '三号', 'P3', 1, 1, 95, 'K1', 1, ''), ('LS', 'P4', '四号商事', '四号', 'P4', 1, 0, 99, '', 1, '')")
        ' P1's opening balance: the reference dialog shows 30,000 as of 2024/04/30.
        Exec("INSERT INTO M64_SIHSK_ZAN (KAISYA_CD, SIHSK_CD, ST_SHZN_YMD, ST_SHZN_KIN) VALUES ('LS', 'P1', '20240430', 30000)")
        ' P1 has two slips with SIME_YMD 20240599 and one in June, so its count for the May
        ' closing is 2. P3's slip closes on 20240524, and P2 and P4 each have one May slip.
        Exec("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, SIHSK_CD, GENKAKE_FL, TAX_PROC_FL, KEIJO_FL, APPROVAL_FL, SIME_YMD) VALUES " &
             "('LS', 1, 1, '2024/05/10', 'P1', 'P1', 1, 0, 1, 4, '20240599'), ('LS', 2, 2, '2024/05/20', 'P1', 'P1', 1, 0, 1, 4, '20240599'), " &
             "('LS', 3, 3, '2024/06/03', 'P1', 'P1', 1, 0, 1, 4, '20240699'), ('LS', 4, 4, '2024/05/15', 'P2', 'P2', 1, 0, 1, 1, '20240599'), " &
             "('LS', 5, 5, '2024/05/22', 'P3', 'P3', 1, 0, 1, 4, '20240524'), ('LS', 6, 6, '2024/05/16', 'P4', 'P4', 1, 0, 1, 4, '20240599')")
        ' P1's May lines are 10,000 + 5,005 at 10 % and 3,000 at 8 %, giving 18,005 before tax.
        ' P3's single line is 4,000 at 10 %.
        Exec("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, KAZEI_CD, ZEIRIT, KIN, ZEIOFF) VALUES " &
             "('LS', 1, 1, 1, '110', '10', 10, 10000, 10000), ('LS', 2, 1, 1, '110', '10', 10, 5005, 5005), ('LS', 2, 2, 2, '110', '10', 8, 3000, 3000), " &
             "('LS', 3, 1, 1, '110', '10', 10, 7000, 7000), ('LS', 4, 1, 1, '110', '10', 10, 2000, 2000), ('LS', 5, 1, 1, '110', '10', 10, 4000, 4000), " &
             "('LS', 6, 1, 1, '110', '10', 10, 1000, 1000)")
        ' A 20,000 payment to P1 on 2024/05/25. The reference subtracts it: 30,000 + 18,005 −
        ' 20,000 = 28,005.
        Exec("INSERT INTO D81_SHA_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, SIHSK_CD) VALUES ('LS', 1, 1, '2024/05/25', 'P1', 'P1')")
        Exec("INSERT INTO D82_SHA_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, KIN) VALUES ('LS', 1, 1, 1, '810', 20000)")
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' OpenForms is copied with ToList first, because closing a form removes it from the
        ' collection being enumerated. Forms left open by a failed test are closed here too.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        Clean()
        m_cn.Close()
        IO.File.Delete(gstrMyPgIniFullPath)
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            ' The company code is bound as @P1 and is never concatenated into the SQL.
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, C_KAI)
        Next
    End Sub

    Private Sub Exec(ByVal PI_Sql As String)
        ' The failing statement is given as the assertion message, so a seed error shows which
        ' insert failed.
        Assert.That(m_cn.RunSql(PI_Sql), [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Sql)
    End Sub

    Private Function Rows(ByVal PI_Sql As String) As String()
        Dim ds As New DataSet
        ' A failed query returns an empty array, so the test fails on a mismatch instead of
        ' throwing here.
        If m_cn.ExecuteAdapter(PI_Sql, ds, "", C_KAI) <> Com01Def.Com01Err.Ok Then Return {}
        ' Each row becomes its values joined by "|". Decimals are formatted with "0.##", so
        ' 19745.00 becomes "19745", and other values are trimmed to drop padding.
        Return ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) If(TypeOf v Is Decimal, CDec(v).ToString("0.##"), CStr(v).Trim)))).ToArray
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal PI_Form As Form, ByVal PI_Name As String) As T
        ' Find searches nested containers too and takes the first match. A missing name throws
        ' IndexOutOfRangeException.
        Return DirectCast(PI_Form.Controls.Find(PI_Name, True)(0), T)
    End Function

    Private Shared Function Sheet(ByVal PI_Form As Form) As SheetView
        Return Ctl(Of FpSpread)(PI_Form, "spd1").Sheets(0)
    End Function

    Private Shared Function Open() As FRM_LS10_001
        Dim f As New FRM_LS10_001
        ' Show runs the form's Load, and DoEvents lets queued messages finish before the test
        ' touches the controls.
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Sub Click(ByVal PI_Form As Form, ByVal PI_Name As String)
        Ctl(Of Button)(PI_Form, PI_Name).PerformClick()
        ' PerformClick runs the handler, and DoEvents then processes what the handler posted
        ' before the assertions.
        Application.DoEvents()
    End Sub

    ''' <summary>Types the closing date (weekly when asked) and presses 検索(F1).</summary>
    Private Shared Sub Search(ByVal PI_Form As Form, ByVal PI_Ymd As String, Optional ByVal PI_Weekly As Boolean = False)
        ' The weekly radio button is clicked before the date is typed, so the search runs with the
        ' weekly closing type.
        If PI_Weekly Then Ctl(Of RadioButton)(PI_Form, "radSimeType_Syuu").PerformClick()
        Ctl(Of Control)(PI_Form, "txtSimeYmd").Text = PI_Ymd
        Click(PI_Form, "btnSearch")
    End Sub

    ''' <summary>Selects only the payee's row, as a click on its row header does.</summary>
    Private Shared Sub SelectOnly(ByVal PI_Form As Form, ByVal PI_Cd As String)
        Dim sh As SheetView = Sheet(PI_Form)
        ' Column 0 holds the payee code. First throws if the payee was not listed.
        Dim r As Integer = Enumerable.Range(0, sh.RowCount).First(Function(i) sh.Cells(i, 0).Text = PI_Cd)
        sh.ClearSelection()
        ' One range covering every column of the single row, just as a row-header click makes.
        sh.AddSelection(r, 0, 1, sh.ColumnCount)
    End Sub

    Private Shared Function Listed(ByVal PI_Form As Form) As String()
        Dim sh As SheetView = Sheet(PI_Form)
        ' Takes the first six cells of each row. The expectations show the slip count in the
        ' fourth column and あり or なし for unapproved slips in the sixth.
        Return Enumerable.Range(0, sh.RowCount).Select(Function(i) String.Join("|", Enumerable.Range(0, 6).Select(Function(c) sh.Cells(i, c).Text))).ToArray
    End Function

    Private Function Closed() As String()
        ' The inner joins return a payee only when the closing has written both its schedule row
        ' and its LS10_SIHA work row. M42's closing date and CNTER show what the closing updated.
        Return Rows("SELECT R.SIHSK_CD, R.SIME_YMD, R.KESAI_YMD, R.KESAI_KIN, R.UTI_KAIK_KIN, R.UTI_MIHA_KIN, W.ST_SHZN_KIN2, M.SHA_SIM_YMD, M.CNTER " &
                    "FROM R23_KESAI_YOTEI AS R INNER JOIN LS10_SIHA AS W ON W.KAISYA_CD = R.KAISYA_CD AND W.SIHSK_CD = R.SIHSK_CD " &
                    "INNER JOIN M42_SIRSK AS M ON M.KAISYA_CD = R.KAISYA_CD AND M.SIRSK_CD = R.SIHSK_CD WHERE R.KAISYA_CD = @P1 ORDER BY R.SIHSK_CD")
    End Function

    Private Function TaxSlipLines() As String()
        ' The lump tax slip is picked out by DEN_NO 999999999. Its lines come back ordered by
        ' LINE_NO, which the tests expect to be 999 and 1000.
        Return Rows("SELECT SH.SIHSK_CD, SH.SIME_YMD, SH.DEN_YMD, SH.TEKI_NM1, SB.LINE_NO, SB.DENKU_CD, SB.ZEIRIT, SB.ZEI, SB.IKKATUZEI " &
                    "FROM D31_SIR_HD AS SH INNER JOIN D32_SIR_BD AS SB ON SB.KAISYA_CD = SH.KAISYA_CD AND SB.DATA_NO = SH.DATA_NO " &
                    "WHERE SH.KAISYA_CD = @P1 AND SH.DEN_NO = 999999999 ORDER BY SB.LINE_NO")
    End Function

    <Test>
    Public Sub Search_ListsThePayeesDueOnTheDate_WithSlipCountsAndUnapprovedSlips()
        Using f = Open(), dlg As New ModalCatcher
            Search(f, "2024/05/31")
            Assert.That(dlg.Messages, [Is].Empty)
            ' P3 closes weekly, so it is missing from this month-end search. P2 is listed with あり
            ' because of its unapproved slip, and P4 has no date in the fifth column.
            Assert.That(Listed(f), [Is].EqualTo({"P1|一号商事||2|2024/04/30|なし", "P2|二号商事||1|2024/04/30|あり", "P4|四号商事||1||なし"}))
            ' A single selection range covering all the rows, not one selection per row.
            Assert.That(Sheet(f).SelectionCount, [Is].EqualTo(1), "all rows selected")
            Assert.That(Ctl(Of Button)(f, "btnF5").Enabled, [Is].True)
            Assert.That(Ctl(Of Button)(f, "btnSankou").Enabled, [Is].False, "the reference is for one payee")
        End Using
    End Sub

    <Test>
    Public Sub Search_WithoutDate_OrWithoutPayees_SaysSo()
        Using f = Open(), dlg As New ModalCatcher
            Search(f, "")
            ' No payee closes on the 15th, so the second message is about an empty result, and F5
            ' stays disabled.
            Search(f, "2024/05/15")
            Assert.That(dlg.Messages, [Is].EqualTo({"支払締切日を入力して下さい。", "この条件に合う支払先がありません。"}))
            Assert.That(Ctl(Of Button)(f, "btnF5").Enabled, [Is].False)
        End Using
    End Sub

    <Test>
    Public Sub DetailConditions_F8_PayeeRange_AndSelectAllOrNone()
        Using f = Open(), dlg As New ModalCatcher
            Assert.That(Ctl(Of Panel)(f, "pnlJoken2").Visible, [Is].False)
            Click(f, "btnSyousai")
            Assert.That(Ctl(Of Panel)(f, "pnlJoken2").Visible, [Is].True)
            Ctl(Of Control)(f, "txtSihskCd_Fr").Text = "P2"
            Ctl(Of Control)(f, "txtSihskCd_To").Text = "P4"
            Search(f, "2024/05/31")
            ' The range P2 to P4 includes both ends, and P3 is left out only because it closes
            ' weekly.
            Assert.That(Listed(f).Select(Function(s) s.Split("|"c)(0)), [Is].EqualTo({"P2", "P4"}))
            Click(f, "btnNone")
            Assert.That(Sheet(f).SelectionCount, [Is].EqualTo(0))
            SelectOnly(f, "P4")
            Click(f, "btnAll")
            ' Select all replaces the single P4 row with one range spanning both listed rows.
            Assert.That(Sheet(f).GetSelections.Single.RowCount, [Is].EqualTo(2))
            Assert.That(dlg.Messages, [Is].Empty)
        End Using
    End Sub

    <Test>
    Public Sub Reference_ShowsTheOpeningBalance_PurchasesAndPaymentsToTheClosing()
        Dim shown As String() = Nothing
        ' btnSankou opens FRM_LS10_002 modally, so Click does not return until it closes. The
        ' timer runs inside the modal loop to read the labels and then press 閉じる.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim dlg As FRM_LS10_002 = Application.OpenForms.OfType(Of FRM_LS10_002)().FirstOrDefault()
                               ' Ticks that come before the dialog is visible are skipped, and the
                               ' timer keeps polling.
                               If dlg Is Nothing OrElse Not dlg.Visible Then Exit Sub
                               ' Stopped first, so a later tick cannot read or click a dialog that
                               ' is already closing.
                               t.Stop()
                               shown = {"lblSihsk", "lblKaisiYmd", "lblKaisiKin", "lblSimeYmd", "lblSirKin", "lblZei", "lblShaKin", "lblKonKin"}.
                                   Select(Function(n) Ctl(Of Label)(dlg, n).Text).ToArray
                               Ctl(Of Button)(dlg, "btnClose").PerformClick()
                           End Sub
        Using f = Open(), dlg As New ModalCatcher
            Search(f, "2024/05/31")
            SelectOnly(f, "P1")
            t.Start()
            Click(f, "btnSankou")
            t.Dispose()
            Assert.That(dlg.Messages, [Is].Empty)
        End Using
        ' Expected values: opening 30,000 on 2024/04/30, purchases 18,005, tax 0 (no tax slip
        ' exists before closing), payments 20,000, and balance 30,000 + 18,005 − 20,000 = 28,005.
        Assert.That(shown, [Is].EqualTo({"P1  一号", "2024/04/30", "30,000", "2024/05/31", "18,005", "0", "20,000", "28,005"}))
    End Sub

    <Test>
    Public Sub Close_SelectedPayee_MakesTheLumpTaxSlip_PaymentSchedule_WorkRow_AndClosingDate_AndAgainTheSame()
        ' Two lump tax lines for P1 on 2024/05/31 with DENKU 995: 240 at 8 % and 1,500 at 10 %.
        Dim expectLines = {"P1|20240599|2024/05/31|消費税支払時自動計算|999|995|8|240|240", "P1|20240599|2024/05/31|消費税支払時自動計算|1000|995|10|1500|1500"}
        Using f = Open(), dlg As New ModalCatcher
            Search(f, "2024/05/31")
            SelectOnly(f, "P1")
            Click(f, "btnF5")
            Assert.That(dlg.Messages, [Is].Empty)
            Assert.That(Ctl(Of Control)(f, "grpKekka").Visible, [Is].False, "back to the conditions")
            ' 10 %: 15,005 → 1,500 (rounded down); 8 %: 3,000 → 240. To pay: 18,005 + 1,740 at the end of June.
            Assert.That(TaxSlipLines(), [Is].EqualTo(expectLines))
            ' The schedule amount is 18,005 + 1,740 = 19,745, due 20240699. Opening balance 30000
            ' sits on the work row, SHA_SIM_YMD moves to 20240599, and CNTER becomes 1.
            Assert.That(Closed(), [Is].EqualTo({"P1|20240599|20240699|19745|19745|0|30000|20240599|1"}))

            ' Closed again: the tax slip and the schedule are made anew, not added to.
            Search(f, "2024/05/31")
            SelectOnly(f, "P1")
            Click(f, "btnF5")
            Assert.That(dlg.Messages, [Is].Empty)
            Assert.That(TaxSlipLines(), [Is].EqualTo(expectLines))
            ' The tax lines and schedule are the same as after the first closing, while CNTER goes
            ' up to 2.
            Assert.That(Closed(), [Is].EqualTo({"P1|20240599|20240699|19745|19745|0|30000|20240599|2"}))
        End Using
        ' Closing only P1 leaves every other payee's closing date and counter unchanged.
        Assert.That(Rows("SELECT SIRSK_CD, SHA_SIM_YMD, CNTER FROM M42_SIRSK WHERE KAISYA_CD = @P1 AND SIRSK_CD <> 'P1' ORDER BY SIRSK_CD"),
                    [Is].EqualTo({"P2|20240499|0", "P3||0", "P4||0"}))
    End Sub

    <Test>
    Public Sub Close_Weekly_OnTheMastersWeekday()
        Using f = Open(), dlg As New ModalCatcher
            ' No row is chosen, so F5 closes all the rows the search selected, which here is only
            ' P3.
            Search(f, "2024/05/24", True)
            Assert.That(Listed(f).Select(Function(s) s.Split("|"c)(0)), [Is].EqualTo({"P3"}))
            Click(f, "btnF5")
            Assert.That(dlg.Messages, [Is].Empty)
            ' 4,000 + 10 % tax of 400 = 4,400, due 20240699. P3 has no M64 row, so the opening
            ' amount is 0.
            Assert.That(Closed(), [Is].EqualTo({"P3|20240524|20240699|4400|4400|0|0|20240524|1"}))
        End Using
    End Sub

    <Test>
    Public Sub Close_WithUnapprovedSlips_IsRefused()
        Using f = Open(), dlg As New ModalCatcher
            Search(f, "2024/05/31")
            ' Search selects all rows, including P2. Its unapproved slip refuses the whole
            ' closing, and the message names P2.
            Click(f, "btnF5")
            Assert.That(dlg.Messages, [Is].EqualTo({"未承認の仕入伝票が存在するため、締切処理を実行できません。" & vbCrLf & "(仕入先コード[ P2 ])"}))
        End Using
        ' The refusal writes nothing: no tax slip, no work rows, and every CNTER stays 0.
        Assert.That(TaxSlipLines(), [Is].Empty)
        Assert.That(Rows("SELECT SIHSK_CD FROM LS10_SIHA WHERE KAISYA_CD = @P1"), [Is].Empty)
        Assert.That(Rows("SELECT SUM(CNTER) FROM M42_SIRSK WHERE KAISYA_CD = @P1"), [Is].EqualTo({"0"}))
    End Sub

    <Test>
    Public Sub Close_PayeeWithoutPaymentMethod_RollsEverythingBack()
        Using f = Open(), dlg As New ModalCatcher
            Search(f, "2024/05/31")
            SelectOnly(f, "P4")
            Click(f, "btnF5")
            ' Only one message is expected. It names P4, which has no payment method.
            Assert.That(dlg.Messages.Single, Does.StartWith("この締日に対応する回収方法が設定されていないため、"))
            Assert.That(dlg.Messages.Single, Does.Contain("[P4]"))
        End Using
        ' Nothing from the failed closing remains: no tax slip, no work row, and P4's closing date
        ' is still empty.
        Assert.That(TaxSlipLines(), [Is].Empty)
        Assert.That(Rows("SELECT SIHSK_CD FROM LS10_SIHA WHERE KAISYA_CD = @P1"), [Is].Empty)
        Assert.That(Rows("SELECT SHA_SIM_YMD FROM M42_SIRSK WHERE KAISYA_CD = @P1 AND SIRSK_CD = 'P4'"), [Is].EqualTo({""}))
    End Sub

End Class
