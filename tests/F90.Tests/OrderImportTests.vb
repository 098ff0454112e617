Imports System.IO
Imports System.Reflection
Imports NUnit.Framework
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

''' <summary>
''' F90 BtoB受注インポート: OrderImportForm as the program starts it, on carts (App_CartList) of company "T90", logged in as
''' staff S1: the search, the choice and reply date per quote in the grid, F5 and closing.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class OrderImportTests

    ''' <summary>
    ''' Company code of every row the tests seed and Clean removes.
    ''' </summary>
    Private Const C_KAI As String = "T90"
    Private Const C_PRE As String = "T90WEBSHOP"       ' the 10 characters of RECORD_NO and MIT_NO that the list leaves out
    ''' <summary>
    ''' Positions in the 処理 combo (cboItiranCombo) that Choose selects: import, hold, cancel,
    ''' delete.
    ''' </summary>
    Private Const C_TORIKOMI As Integer = 0, C_HORYU As Integer = 1, C_CANCEL As Integer = 2, C_SAKUJO As Integer = 3

    Private ReadOnly m_dir As String = TestContext.CurrentContext.TestDirectory
    ''' <summary>
    ''' Every form opened by Open, so that Clean can dispose of them even when a test fails partway.
    ''' </summary>
    Private m_Forms As New List(Of Form)

    <OneTimeSetUp>
    Public Sub Connect()
        Dim msg As String = ""
        gstrPgID = "F90"
        ' Sets company T90, staff S1, the terminal and the host as the program would get them from
        ' its command line, then the folders, then the database. Each call puts its failure text
        ' in msg, which is shown if the open fails.
        FK01_SetCommandLine({C_KAI, "S1", "PC01", "host1"}, msg)
        FK01_SetDirectories(m_dir, msg)
        Assert.That(FK01_OpenDb(msg), [Is].EqualTo(0), msg)
    End Sub

    <SetUp>
    Public Sub Init()
        ' Clean also runs at TearDown. Running it here first clears rows that a stopped run left
        ' behind.
        Clean()
        Masters()
    End Sub

    <TearDown>
    Public Sub Clean()
        For Each f As Form In m_Forms
            If Not f.IsDisposed Then f.Dispose()
        Next
        m_Forms.Clear()
        Dim ds As New DataSet
        ' Lists every user table (xtype 'U') that has a KAISYA_CD column from SQL Server's
        ' sysobjects and syscolumns, so new tables get cleaned without a list to maintain.
        gcnnMain.ExecuteAdapter("SELECT O.name AS T FROM sysobjects AS O, syscolumns AS C WHERE O.xtype = 'U' AND C.id = O.id AND C.name = 'KAISYA_CD'", ds, "")
        For Each r As DataRow In ds.Tables(0).Rows
            ' Deletes only this company's rows; other companies' data stays.
            Sql("DELETE FROM " & CStr(r("T")) & " WHERE KAISYA_CD = @P1", C_KAI)
        Next
        ' The ini file holds the saved window that the Close test reads. Deleting it starts each
        ' test with no saved window.
        If File.Exists(gstrMyPgIniFullPath) Then File.Delete(gstrMyPgIniFullPath)
    End Sub

#Region "data"
    Private Shared Sub Sql(ByVal PI_Sql As String, ParamArray PI_Params() As Object)
        ' RunSql must return 0 or more; a negative result fails the test with the SQL as its
        ' message.
        Assert.That(gcnnMain.RunSql(PI_Sql, 0, PI_Params), [Is].GreaterThanOrEqualTo(0), PI_Sql)
    End Sub

    ''' <summary>INSERT INTO PI_Table (KAISYA_CD, name1, name2 ...) of company T90 with the values that follow each name.</summary>
    Private Shared Sub Ins(ByVal PI_Table As String, ByVal ParamArray PI_NameVal() As Object)
        Dim cols As New List(Of String) From {"KAISYA_CD"}
        Dim vals As New List(Of Object) From {C_KAI}
        ' Arguments come in name/value pairs: the step of 2 reads the name at i and its value at
        ' i+1. An odd count leaves a name without a value, and i+1 then throws.
        For i As Integer = 0 To PI_NameVal.Length - 1 Step 2
            cols.Add(CStr(PI_NameVal(i)))
            vals.Add(PI_NameVal(i + 1))
        Next
        Dim ps As New List(Of String)
        ' One parameter per column. For example, Ins("M28_BUKA", "BUKA_CD", "B1", "BUKA_NM",
        ' "営業部") gives INSERT INTO M28_BUKA (KAISYA_CD, BUKA_CD, BUKA_NM) VALUES (@P1, @P2, @P3)
        ' with T90, B1 and 営業部.
        For i As Integer = 1 To cols.Count
            ps.Add("@P" & i)
        Next
        Sql("INSERT INTO " & PI_Table & " (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", ps) & ")", vals.ToArray)
    End Sub

    Private Shared Function Rows(ByVal PI_Sql As String, ParamArray PI_Params() As Object) As DataRowCollection
        Dim ds As New DataSet
        Assert.That(gcnnMain.ExecuteAdapter(PI_Sql, ds, "", PI_Params), [Is].GreaterThanOrEqualTo(0), PI_Sql)
        Return ds.Tables(0).Rows
    End Function

    ''' <summary>
    ''' Settings (closing 03/31, tax item ZEI with tax lines from 999, staff from the customer, approval off unless set), order
    ''' numbering, order kinds, tax class 10 at 10%, staff S1 (department B1) and S2, customers C1 (credit, tax per slip
    ''' rounded up, staff S1) and C2 (tax on the bill, staff S2), products H1 (standard cost 600, lead time 5 days) and H2
    ''' (last purchase price, no lead time).
    ''' </summary>
    Private Shared Sub Masters(Optional ByVal PI_Approval As String = "0")
        ' Key/value pairs for C15_UNYO; PI_Approval becomes the JYU_APPROVAL_DENPYO value, "0" by
        ' default.
        Dim unyo As String() = {"KESSAN_MD", "0331", "ZEI_CD", "ZEI", "TAX_LAST_LINE_NO", "999", "INP_TAN_KBN", "1",
                                "JYU_APPROVAL_DENPYO", PI_Approval, "USE_SOUKO", "0"}
        For i As Integer = 0 To unyo.Length - 1 Step 2
            Ins("C15_UNYO", "UNYO_KEY", unyo(i), "UNYO_VAL", unyo(i + 1))
        Next
        Dim msg As String = ""
        ' Reads the inserted settings back into the program, which must happen before any form
        ' opens.
        Assert.That(FK01_GetUnyoInfoComm(msg), [Is].EqualTo(0), msg)
        ' Order numbering for DEN_BNR 4, with DATA_NO and DEN_NO at 0. The first import then gives
        ' order No 1, and a failed import must leave DATA_NO at 0.
        Ins("C05_SAIBAN", "DEN_BNR", "4", "DEN_BNR_NM", "受注", "SAIBANHOU", 2, "KIKAN", "", "DATA_NO", 0, "DEN_NO", 0, "MIN_NO", 1, "MAX_NO", 0)
        For Each d As Object() In {New Object() {"410", "掛売"}, New Object() {"420", "現売"}, New Object() {"961", "消費税"}, New Object() {"110", "仕入"}}
            Ins("C06_DENKU", "DENKU_CD", d(0), "DENKU_RM", d(1), "TANKA_UPD_FL", 1)
        Next
        Ins("M01_KAZEI_HD", "KAZEI", "10", "KAZEI_RM", "課税", "ZEIBUN", 0, "SIYO_KBN", 1)
        Ins("M01_KAZEI_BD", "KAZEI", "10", "SEKOU_YMD", "20191001", "ZEIRIT", 10)
        Ins("M28_BUKA", "BUKA_CD", "B1", "BUKA_NM", "営業部", "JIGYOU_CD", "J1")
        ' Both staff name S9 as end approver of orders. Only S2 has a not-approval limit (5,000),
        ' which the approval test relies on.
        Ins("M29_TANTO", "TAN_CD", "S1", "TAN_NM", "営業 一郎", "BUKA_CD", "B1", "JYU_END_APPROVER_MAIN", "S9")
        Ins("M29_TANTO", "TAN_CD", "S2", "TAN_NM", "営業 二郎", "BUKA_CD", "B1", "JYU_END_APPROVER_MAIN", "S9",
            "JYU_NOT_APPROVAL_FL", 1, "JYU_NOT_APPROVAL_KIN", 5000)
        ' Each customer's EIG_TNT_CD sets the order's staff: orders of C1 go to S1 and orders of
        ' C2 go to S2, as the import tests expect.
        Ins("M32_TOKSK", "TOKSK_CD", "C1", "TOKSK_NM1", "青葉商事", "TOKSK_RM", "青葉", "SEQSK_CD", "C1", "EIG_TNT_CD", "S1",
            "GENKAKE_FL", 1, "TAX_PROC_FL", 1, "TAX_HSU_FL", 1, "SIYO_KBN", 1)
        Ins("M32_TOKSK", "TOKSK_CD", "C2", "TOKSK_NM1", "若葉工業", "TOKSK_RM", "若葉", "SEQSK_CD", "C2", "EIG_TNT_CD", "S2",
            "GENKAKE_FL", 1, "TAX_PROC_FL", 0, "SIYO_KBN", 1)
        ' For 3 pieces, H1's standard cost of 600 gives a cost of 1,800, and its lead time of 5
        ' puts the reply date 5 days after the order. H2 takes its cost from purchases, and its
        ' reply date is the order day.
        Ins("M52_HIN", "HIN_CD", "H1", "HIN_NM", "用紙", "HIN_SYU_CD_JYU", "01", "KAZEI_URICD", "10", "GENKA_HOU", 0, "HGEN_TNK_NUKI", 600,
            "LEAD_TIME", 5, "SIYO_KBN", 1)
        Ins("M52_HIN", "HIN_CD", "H2", "HIN_NM", "トナー", "HIN_SYU_CD_JYU", "01", "KAZEI_URICD", "10", "GENKA_HOU", 1, "HGEN_TNK_NUKI", 0,
            "LEAD_TIME", 0, "SIYO_KBN", 1)
    End Sub

    ''' <summary>A cart line RECORD_NO C_PRE+PI_Rec of quote C_PRE+PI_Mit ordered on PI_HtuYmd (yyyyMMdd).</summary>
    Private Shared Sub Cart(ByVal PI_Rec As String, ByVal PI_Mit As String, ByVal PI_Toksk As String, ByVal PI_HtuYmd As String,
                            ByVal PI_Hin As String, ByVal PI_Sur As Decimal, ByVal PI_Tanka As Decimal, Optional ByVal PI_State As Integer = 2,
                            Optional ByVal PI_Kibou As String = "2099/12/31")
        ' KIN is quantity times price, for example 3 × 1005 = 3015. MIT_YMD and HTU_YMD both take
        ' the order day.
        Ins("App_CartList", "RECORD_NO", C_PRE & PI_Rec, "MIT_NO", C_PRE & PI_Mit, "STATE", PI_State, "TOKSK_CD", PI_Toksk,
            "MIT_YMD", PI_HtuYmd, "HTU_YMD", PI_HtuYmd, "USER_NAME", "web", "USER_MAIL", "web@example.jp", "HIN_CD", PI_Hin,
            "OUTHIN_NM", PI_Hin & "品", "OUTHIN_NM2", "", "SUR", PI_Sur, "TANI_NM", "個", "TANKA", PI_Tanka, "KIN", PI_Sur * PI_Tanka,
            "TANI_JUR", 0, "KIBOU_NOUKI_YMD", PI_Kibou)
    End Sub

    ''' <summary>RECORD_NO (without the prefix) = STATE of the company's carts.</summary>
    Private Shared Function Carts() As List(Of String)
        Dim res As New List(Of String)
        For Each r As DataRow In Rows("SELECT RECORD_NO, STATE FROM App_CartList WHERE KAISYA_CD = @P1 ORDER BY RECORD_NO", C_KAI)
            ' Substring(10) strips C_PRE, which is 10 characters long, so "T90WEBSHOPR1" with
            ' STATE 2 gives "R1=2".
            res.Add(CStr(r("RECORD_NO")).Substring(10) & "=" & CInt(r("STATE")))
        Next
        Return res
    End Function

    Private Shared Function Ymd(ByVal PI_Date As Date) As String
        ' The invariant culture keeps "/" as the separator; in a custom format, "/" otherwise
        ' becomes the current culture's date separator.
        Return PI_Date.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
    End Function
#End Region

#Region "the form"
    Private Shared Function Ctl(Of T As Control)(ByVal PI_Form As Form, ByVal PI_Name As String) As T
        Return DirectCast(PI_Form.Controls.Find(PI_Name, True)(0), T)
    End Function

    Private Shared Sub Invoke(ByVal PI_Form As Form, ByVal PI_Method As String, ParamArray PI_Args() As Object)
        ' The form's editor methods are private, so they are reached through reflection. A wrong
        ' name makes GetMethod return Nothing, and the call then throws.
        PI_Form.GetType().GetMethod(PI_Method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(PI_Form, PI_Args)
    End Sub

    Private Function Open() As OrderImportForm
        Dim f As New OrderImportForm
        ' The form is recorded before Show, so Clean disposes of it even if showing fails.
        m_Forms.Add(f)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Sheet(ByVal PI_Form As Form) As SheetView
        Return Ctl(Of FpSpread)(PI_Form, "spdMain").ActiveSheet
    End Function

    ''' <summary>Sets the conditions and presses 検索; gives the messages shown.</summary>
    Private Shared Function Search(ByVal PI_Form As Form, Optional ByVal PI_Toksk As String = "", Optional ByVal PI_HtuFrom As Date? = Nothing,
                                   Optional ByVal PI_HtuTo As Date? = Nothing, Optional ByVal PI_MitNo As String = "") As List(Of String)
        ' The same customer code goes into both ends of the range, so a code searches one
        ' customer. The default "" leaves the range open, as Search(f) listing every customer
        ' shows.
        Ctl(Of Ctl_GcCdBox)(PI_Form, "txtTokskCdFrom").Text = PI_Toksk
        Ctl(Of Ctl_GcCdBox)(PI_Form, "txtTokskCdTo").Text = PI_Toksk
        Ctl(Of Ctl_GcColorDate)(PI_Form, "txtHtuYmdFrom").Value = PI_HtuFrom
        Ctl(Of Ctl_GcColorDate)(PI_Form, "txtHtuYmdTo").Value = PI_HtuTo
        Ctl(Of Ctl_GcColorText)(PI_Form, "txtMitNoAimai").Text = PI_MitNo
        ' Messages are caught only while the button is being clicked.
        Using dlg As New ModalCatcher
            Ctl(Of Button)(PI_Form, "btnSearch").PerformClick()
            Application.DoEvents()
            Return dlg.Messages
        End Using
    End Function

    ''' <summary>The grid's column of every row.</summary>
    Private Shared Function Col(ByVal PI_Form As Form, ByVal PI_Col As OrderImportForm.enmCol) As List(Of String)
        Dim res As New List(Of String)
        With Sheet(PI_Form)
            For i As Integer = 0 To .RowCount - 1
                ' Text is the displayed value, so dates come back formatted, for example
                ' "2024/06/08".
                res.Add(.Cells(i, PI_Col).Text)
            Next
        End With
        Return res
    End Function

    ''' <summary>Chooses 処理 (C_TORIKOMI ... C_SAKUJO) in the row's editor, then leaves the cell.</summary>
    Private Shared Sub Choose(ByVal PI_Form As Form, ByVal PI_Row As Integer, ByVal PI_Item As Integer)
        ' The editor must first be opened on the row's 処理 cell. HideEditor(True) then writes the
        ' choice back, and the form applies it to every row of the same quote, as the choice test
        ' shows.
        Invoke(PI_Form, "ShowEditor", PI_Row, OrderImportForm.enmCol.Syori)
        Ctl(Of GcComboBox)(PI_Form, "cboItiranCombo").SelectedIndex = PI_Item
        Invoke(PI_Form, "HideEditor", True)
    End Sub

    ''' <summary>Types the reply date into the row's editor, then leaves the cell.</summary>
    Private Shared Sub Reply(ByVal PI_Form As Form, ByVal PI_Row As Integer, ByVal PI_Date As Date)
        Invoke(PI_Form, "ShowEditor", PI_Row, OrderImportForm.enmCol.KaitoNouki)
        ' The value is set directly on the date editor rather than typed in.
        Ctl(Of GcDateTime)(PI_Form, "txtItiranDate").Value = PI_Date
        Invoke(PI_Form, "HideEditor", True)
    End Sub

    Private Shared Function Import(ByVal PI_Form As OrderImportForm) As List(Of String)
        Using dlg As New ModalCatcher
            ' btnF5 is reached as a member of the form, not through Ctl.
            PI_Form.btnF5.PerformClick()
            Application.DoEvents()
            Return dlg.Messages
        End Using
    End Function
#End Region

    <Test>
    Public Sub Search_ListsTheWaitingCartsOfTheConditions_WithTheReplyDateAfterTheLeadTime()
        ' Four waiting carts (STATE 2 by default) and R6 with STATE 9, which the list leaves out.
        Cart("R1", "Q1", "C1", "20240603", "H1", 3, 1005)
        Cart("R2", "Q1", "C1", "20240603", "H2", 2, 500)
        Cart("R3", "Q2", "C2", "20240610", "H1", 1, 1000)
        Cart("R4", "Q3", "C2", "20240620", "H1", 1, 1000)
        Cart("R6", "Q2", "C2", "20240610", "H1", 1, 1000, 9)
        Dim f As OrderImportForm = Open()

        ' A search that finds rows shows no message.
        Assert.That(Search(f), [Is].Empty)
        Assert.That(Col(f, OrderImportForm.enmCol.RecNo), [Is].EqualTo({"R1", "R2", "R3", "R4"}))
        Assert.That(Col(f, OrderImportForm.enmCol.MitNo), [Is].EqualTo({"Q1", "Q1", "Q2", "Q3"}))
        Assert.That(Col(f, OrderImportForm.enmCol.HtuYmd)(0), [Is].EqualTo("2024/06/03"))
        ' H1 has a lead time of 5, so 2024/06/03 gives 2024/06/08. H2 has none, so R2 keeps
        ' 2024/06/03.
        Assert.That(Col(f, OrderImportForm.enmCol.KaitoNouki), [Is].EqualTo({"2024/06/08", "2024/06/03", "2024/06/15", "2024/06/25"}))
        Assert.That(f.btnF5.Enabled, [Is].True)

        ' A customer and one order day, both ends included; a part of the quote number.
        Search(f, "C2", New Date(2024, 6, 10), New Date(2024, 6, 10))
        Assert.That(Col(f, OrderImportForm.enmCol.RecNo), [Is].EqualTo({"R3"}))
        Search(f, PI_MitNo:="Q3")
        Assert.That(Col(f, OrderImportForm.enmCol.RecNo), [Is].EqualTo({"R4"}))

        ' An unknown customer empties the list, shows one message and disables F5.
        Assert.That(Search(f, "C9"), [Is].EqualTo({"対象のデータはありません"}))
        Assert.That(Sheet(f).RowCount, [Is].EqualTo(0))
        Assert.That(f.btnF5.Enabled, [Is].False)
    End Sub

    <Test>
    Public Sub Search_ACartTheListCannotShow_ClosesTheProgressWindow()
        Cart("R1", "Q1", "C1", "20240603", "H1", 1, 1000)
        ' No order day, so no reply date can be worked out for this line and filling the list stops there.
        Cart("R2", "Q2", "C2", "", "H1", 1, 1000)
        Dim f As OrderImportForm = Open()

        ' The failed fill shows exactly one message, and the progress window FRM_COM09_001 is not
        ' left open.
        Assert.That(Search(f), Has.Count.EqualTo(1))
        Assert.That(Application.OpenForms.OfType(Of FRM_COM09_001)(), [Is].Empty)
    End Sub

    <Test>
    Public Sub Choice_AppliesToEveryLineOfTheQuote_AndTheReplyDateToItsLine()
        Cart("R1", "Q1", "C1", "20240603", "H1", 3, 1005)
        Cart("R2", "Q1", "C1", "20240603", "H2", 2, 500)
        Cart("R3", "Q2", "C2", "20240610", "H1", 1, 1000)
        Dim f As OrderImportForm = Open()
        Search(f)

        ' Cancelling row 0 marks both lines of quote Q1 with SyoriFL 9 and ｷｬﾝｾﾙ. R3 of Q2 keeps 2
        ' and 取込.
        Choose(f, 0, C_CANCEL)
        Assert.That(Col(f, OrderImportForm.enmCol.SyoriFL), [Is].EqualTo({"9", "9", "2"}))
        Assert.That(Col(f, OrderImportForm.enmCol.Syori), [Is].EqualTo({"ｷｬﾝｾﾙ", "ｷｬﾝｾﾙ", "取込"}))
        ' Holding Q2 sets its only line to 3.
        Choose(f, 2, C_HORYU)
        Assert.That(Col(f, OrderImportForm.enmCol.SyoriFL), [Is].EqualTo({"9", "9", "3"}))

        ' The reply date belongs to one line: only row 1 (R2) changes.
        Reply(f, 1, New Date(2099, 1, 31))
        Assert.That(Col(f, OrderImportForm.enmCol.KaitoNouki), [Is].EqualTo({"2024/06/08", "2099/01/31", "2024/06/15"}))
    End Sub

    <Test>
    Public Sub Import_MakesOrdersOfTheImportedQuotes_CancelsDeletesAndKeepsTheOtherCarts()
        ' Carts are dated today so that H2's reply date, with no lead time, is not before the
        ' system date; the error test shows such a date is refused.
        Dim today As Date = Date.Today
        Dim t As String = today.ToString("yyyyMMdd")
        Cart("R1", "Q1", "C1", t, "H1", 3, 1005)
        Cart("R2", "Q1", "C1", t, "H2", 2, 500)
        Cart("R5", "Q4", "C1", t, "H1", 1, 1000)
        Cart("R3", "Q2", "C2", t, "H1", 1, 1000)
        Cart("R4", "Q3", "C2", t, "H1", 1, 1000)
        Dim f As OrderImportForm = Open()
        Search(f)
        ' Rows 2, 3 and 4 are held, cancelled and deleted. The cart states afterwards show that
        ' these are R5, R3 and R4.
        Choose(f, 2, C_HORYU)
        Choose(f, 3, C_CANCEL)
        Choose(f, 4, C_SAKUJO)

        ' One summary message, with one line per kind of action.
        Assert.That(Import(f), [Is].EqualTo({"1件の受注伝票を作成しました" & vbCrLf & "1件のｶｰﾄﾘｽﾄをｷｬﾝｾﾙしました" & vbCrLf & "1件のｶｰﾄﾘｽﾄを削除しました"}))

        ' Imported R1 and R2 and deleted R4 are gone from App_CartList. Cancelled R3 has STATE 9,
        ' held R5 keeps STATE 2, and the grid is emptied.
        Assert.That(Carts(), [Is].EqualTo({"R3=9", "R5=2"}))
        Assert.That(Sheet(f).RowCount, [Is].EqualTo(0))
        ' One order header for Q1: No 1, staff S1 from customer C1, department B1, today's date,
        ' and end-approved by S1, since approval is off.
        Dim hd As DataRowCollection = Rows("SELECT * FROM D06_JYU_HD WHERE KAISYA_CD = @P1", C_KAI)
        Assert.That(hd.Count, [Is].EqualTo(1))
        Assert.That({CStr(hd(0)("JYU_NO")).Trim, CStr(hd(0)("TOKSK_CD")), CStr(hd(0)("TAN_CD")), CStr(hd(0)("BUKA_CD")), CStr(hd(0)("DEN_YMD")),
                     CStr(CInt(hd(0)("APPROVAL_FL"))), CStr(hd(0)("APPROVER_CD"))},
                    [Is].EqualTo({"1", "C1", "S1", "B1", Ymd(today), CStr(CInt(FKDef.genmApprovalFl.EndApprove)), "S1"}))
        ' Credit lines of the quote; its tax per slip (10% of 4,015 = 401.5) and the line taxes rounded up as the customer says.
        Dim bd As New List(Of String)
        For Each r As DataRow In Rows("SELECT * FROM D07_JYU_BD WHERE KAISYA_CD = @P1 ORDER BY JMEI_SEQ", C_KAI)
            bd.Add(String.Join("|", CInt(r("JMEI_SEQ")), CInt(r("LINE_NO")), r("DENKU_CD"), r("HIN_CD"), CDec(r("KIN")).ToString("0"),
                               CDec(r("ZEI")).ToString("0"), CDec(r("IKKATUZEI")).ToString("0"), CDec(r("GENKA")).ToString("0"), r("NOUKI_YMD"),
                               CStr(r("B_RECORD_NO")).Replace(C_PRE, "")))
        Next
        ' R1's 3,015 gives tax 302, cost 3 × 600 = 1,800 and delivery 5 days on. R2's 1,000 gives
        ' tax 100 and cost 0, since H2 has no purchases here. The third row, LINE_NO 999 with
        ' denku 961 and item ZEI, carries the slip tax 402 in IKKATUZEI.
        Assert.That(bd, [Is].EqualTo({"1|1|410|H1|3015|302|0|1800|" & Ymd(today.AddDays(5)) & "|R1",
                                      "2|2|410|H2|1000|100|0|0|" & Ymd(today) & "|R2",
                                      "3|999|961|ZEI|0|0|402|0||"}))
    End Sub

    <Test>
    Public Sub Import_WithErrors_WritesTheLogAndNothingElse()
        ' R1 (H2, no lead time) is dated yesterday, so its reply date is before today. R2 names
        ' customer ZZ, which is not in M32_TOKSK.
        Dim yesterday As String = Date.Today.AddDays(-1).ToString("yyyyMMdd")
        Cart("R1", "Q1", "C1", yesterday, "H2", 1, 500)
        Cart("R2", "Q2", "ZZ", Date.Today.ToString("yyyyMMdd"), "H1", 1, 1000)
        Dim f As OrderImportForm = Open()
        Search(f)

        Dim msgs As List(Of String) = Import(f)

        Assert.That(msgs.Count, [Is].EqualTo(1))
        Assert.That(msgs(0), Does.StartWith("取込データにエラーがありました。"))
        ' The log path is the text between "詳細は " and " を参照" in the message.
        Dim log As String = msgs(0).Split({"詳細は "}, StringSplitOptions.None)(1).Split({" を参照"}, StringSplitOptions.None)(0)
        ' The log is deleted in Finally so that a failed assertion does not leave the file behind.
        Try
            Assert.That(File.ReadAllLines(log).Where(Function(s) s <> ""),
                        [Is].EqualTo({"<1行目>", "・回答納期はシステム日付以降の日付を入力してください", "<2行目>", "・ふくろう販売に登録されていない得意先です"}))
        Finally
            File.Delete(log)
        End Try
        ' Nothing was written: no header, the numbering is still 0, both carts are still STATE 2,
        ' and both rows stay in the grid.
        Assert.That(Rows("SELECT * FROM D06_JYU_HD WHERE KAISYA_CD = @P1", C_KAI).Count, [Is].EqualTo(0))
        Assert.That(CInt(Rows("SELECT DATA_NO FROM C05_SAIBAN WHERE KAISYA_CD = @P1", C_KAI)(0)(0)), [Is].EqualTo(0))
        Assert.That(Carts(), [Is].EqualTo({"R1=2", "R2=2"}))
        Assert.That(Sheet(f).RowCount, [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub Import_NothingToImportAfterAFailedRun_SaysOnlyThat()
        Cart("R1", "Q1", "C1", Date.Today.AddDays(-1).ToString("yyyyMMdd"), "H2", 1, 500)
        Dim f As OrderImportForm = Open()
        Search(f)

        ' A run with an error in its data, then nothing chosen to import.
        Dim msg As String = Import(f)(0)
        Assert.That(msg, Does.StartWith("取込データにエラーがありました。"))
        ' The log of this run is removed at once.
        File.Delete(msg.Split({"詳細は "}, StringSplitOptions.None)(1).Split({" を参照"}, StringSplitOptions.None)(0))
        ' With the only row held, nothing is left to import, and only that message appears, not
        ' the earlier error.
        Choose(f, 0, C_HORYU)
        Assert.That(Import(f), [Is].EqualTo({"取込、更新対象のデータはありません"}))

        ' A run that fails (no order numbering), then nothing chosen to import.
        Sql("DELETE FROM C05_SAIBAN WHERE KAISYA_CD = @P1", C_KAI)
        ' Without the numbering row, the import fails with a message naming slip class 4.
        Choose(f, 0, C_TORIKOMI)
        Assert.That(Import(f), [Is].EqualTo({"採番管理マスタに伝票分類[4]が登録されていません。"}))
        Choose(f, 0, C_HORYU)
        Assert.That(Import(f), [Is].EqualTo({"取込、更新対象のデータはありません"}))
    End Sub

    <Test>
    Public Sub Import_CartWithoutADeliveryWish_MakesTheOrder()
        Cart("R1", "Q1", "C1", Date.Today.ToString("yyyyMMdd"), "H1", 1, 1000, PI_Kibou:="")
        Dim f As OrderImportForm = Open()
        Search(f)

        Assert.That(Import(f)(0), Does.StartWith("1件の受注伝票を作成しました"))
        ' The empty wish is kept as an empty B_KIBOU_NOUKI_YMD rather than refused.
        Assert.That(CStr(Rows("SELECT B_KIBOU_NOUKI_YMD FROM D07_JYU_BD WHERE KAISYA_CD = @P1 AND JMEI_SEQ = 1", C_KAI)(0)(0)), [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub Import_ApprovalFlag_NeededOnlyBeyondTheStaffsOwnLimit()
        ' Switches order approval on: the row from Masters is replaced and the settings are read
        ' again before the form opens.
        Sql("DELETE FROM C15_UNYO WHERE KAISYA_CD = @P1 AND UNYO_KEY = 'JYU_APPROVAL_DENPYO'", C_KAI)
        Ins("C15_UNYO", "UNYO_KEY", "JYU_APPROVAL_DENPYO", "UNYO_VAL", "1")
        Dim msg As String = ""
        FK01_GetUnyoInfoComm(msg)
        Dim t As String = Date.Today.ToString("yyyyMMdd")
        Cart("R1", "Q1", "C1", t, "H1", 1, 1000)
        Cart("R2", "Q2", "C2", t, "H1", 1, 1000)
        Dim f As OrderImportForm = Open()
        Search(f)
        Import(f)

        Dim res As New List(Of String)
        For Each r As DataRow In Rows("SELECT TOKSK_CD, APPROVAL_FL, APPROVER_CD FROM D06_JYU_HD WHERE KAISYA_CD = @P1 ORDER BY TOKSK_CD", C_KAI)
            res.Add(r("TOKSK_CD") & "|" & CInt(r("APPROVAL_FL")) & "|" & r("APPROVER_CD"))
        Next
        ' C1's order (staff S1, no not-approval limit) stays Save with no approver. C2's order of
        ' 1,000 is under S2's limit of 5,000, so it goes in end-approved with S2 as approver.
        Assert.That(res, [Is].EqualTo({"C1|" & CInt(FKDef.genmApprovalFl.Save) & "|", "C2|" & CInt(FKDef.genmApprovalFl.EndApprove) & "|S2"}))
    End Sub

    <Test>
    Public Sub Import_LastPurchasePriceCost_TakesThePurchasesUpToTheReplyDate()
        Ins("M42_SIRSK", "SIRSK_CD", "V1", "SIRSK_NM1", "仕入先")
        ' Purchases of H2 at 70 on 2099/06/01 and at 90 on 2099/06/20.
        For Each p As Object() In {New Object() {1, "2099/06/01", 70D}, New Object() {2, "2099/06/20", 90D}}
            Ins("D31_SIR_HD", "DATA_NO", p(0), "DEN_YMD", p(1), "SIRSK_CD", "V1")
            Ins("D32_SIR_BD", "DATA_NO", p(0), "MEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "110", "HIN_CD", "H2", "TANKA_FL", 0, "TANKA_ZEIOFF", p(2))
        Next
        ' Ordered on 2099/06/10. H2 has no lead time, so the reply date is that day, and only the
        ' 06/01 purchase lies on or before it.
        Cart("R1", "Q1", "C2", "20990610", "H2", 3, 500)
        Dim f As OrderImportForm = Open()
        Search(f)
        Import(f)

        Dim bd As DataRow = Rows("SELECT GENTANKA, GENKA FROM D07_JYU_BD WHERE KAISYA_CD = @P1", C_KAI)(0)
        ' Cost price 70, so cost is 3 × 70 = 210.
        Assert.That({CDec(bd("GENTANKA")), CDec(bd("GENKA"))}, [Is].EqualTo({70D, 210D}))
    End Sub

    <Test>
    Public Sub Close_AsksWhileTheListIsShown_AndKeepsTheWindowForTheNextStart()
        Cart("R1", "Q1", "C1", "20240603", "H1", 1, 1000)
        Dim f As OrderImportForm = Open()
        ' Position 40,30 and size 900 × 640 are what closing should save.
        f.SetBounds(40, 30, 900, 640)
        Search(f)
        Using dlg As New ModalCatcher
            ' Closing while rows are listed asks for confirmation, and the window settings are
            ' saved in the ini under the form's name.
            f.Close()
            Application.DoEvents()
            Assert.That(dlg.Messages, [Is].EqualTo({"終了してよろしいですか？"}))
        End Using

        Dim saved As New List(Of String)
        For Each key As String In {"WindowState", "GamenLeft", "GamenTop"}
            Dim v As String = ""
            Com05_IniGet(gstrMyPgIniFullPath, f.Name, key, v)
            saved.Add(v)
        Next
        ' WindowState, left and top are read back as written, and the next form opens at the saved
        ' size of 900 × 640.
        Assert.That(saved, [Is].EqualTo({"0", "40", "30"}))
        Dim f2 As OrderImportForm = Open()
        Assert.That({f2.Width, f2.Height}, [Is].EqualTo({900, 640}))
    End Sub

End Class
