Imports System.ComponentModel
Imports System.Reflection
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports NUnit.Framework

''' <summary>
''' C15 運用設定: FRM_C15_001 as the program starts it, in a company of its own ("T5") that holds a copy of the seeded
''' company-wide settings, the programs and the input items that the settings switch.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class SettingsTests

    ''' <summary>
    ''' Every row these tests add, change or delete is scoped by this company code. Company "0001"
    ''' only supplies the seed rows, except for the accounting-software rows that Clean puts back.
    ''' </summary>
    Private Const C_KAI As String = "T5"
    Private ReadOnly m_dir As String = TestContext.CurrentContext.TestDirectory
    ''' <summary>Every company's KAIKEI_SOFT row before the test (a company-wide save rewrites them all).</summary>
    Private m_kaikeiRows As DataTable

    <OneTimeSetUp>
    Public Sub Connect()
        Dim msg As String = ""
        ' The company code goes first on the command line, and the form later saves under it: the
        ' tests read their results back with Unyo(C_KAI, …). A failed open fails the whole
        ' fixture, with msg as the reason.
        FK01_SetCommandLine({C_KAI, "0001", "PC01", "host1"}, msg)
        FK01_SetDirectories(m_dir, msg)
        Assert.That(FK01_OpenDb(msg), [Is].EqualTo(0), msg)
        gstrPgID = "C15"
    End Sub

    <SetUp>
    Public Sub Init()
        ' Clean runs first so that rows left by an aborted run do not clash with the inserts
        ' below.
        Clean()
        ' Copies company 0001's company-wide settings (empty PG_ID and TAN_CD) into the test
        ' company, with CNTER reset to 0. Expectations such as KESSAN_MD "0331" or the ZEI_KEISAN
        ' name come from these seeded rows.
        Sql("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, KEY_NM, CAPTION, UNYO_VAL, HENKO_OK, HYOJI_OK, TRK_YMD, MNT_YMD, INPMAN, CNTER) " &
            "SELECT @P1, PG_ID, TAN_CD, UNYO_KEY, KEY_NM, CAPTION, UNYO_VAL, HENKO_OK, HYOJI_OK, TRK_YMD, MNT_YMD, INPMAN, 0 FROM C15_UNYO " &
            "WHERE KAISYA_CD = '0001' AND PG_ID = '' AND TAN_CD = ''", C_KAI)
        ' C81 and F21 start switched on and every other program off. Choosing list entry 3 in the
        ' accounting-software test flips this to C83 and F23, so each of those five assertions
        ' tests a real change. @P2 fills both PG_ID and PG_NM.
        For Each pg As String In {"M54", "M55", "M56", "C81", "F21", "C83", "F23", "C84", "F24"}
            Sql("INSERT INTO C12_PROGRAM (KAISYA_CD, PG_ID, PG_NM, SIYO_KBN) VALUES (@P1, @P2, @P2, @P3)", C_KAI, pg, If(pg = "C81" OrElse pg = "F21", 1, 0))
        Next
        ' Only SOUKO_CD starts on. IRI_SUR and CASE_SUR start at 0, so the "1" values read after
        ' saving USE_IRISU_CASE come from the save.
        For Each it As String In {"SOUKO_CD", "IRI_SUR", "CASE_SUR"}
            Sql("INSERT INTO C11_KOUMOKU (KAISYA_CD, KOUMOKU, SIYO_KBN) VALUES (@P1, @P2, @P3)", C_KAI, it, If(it = "SOUKO_CD", 1, 0))
        Next
        Dim ds As New DataSet
        ' Snapshot of every other company's KAIKEI_SOFT row. Saving the accounting software
        ' rewrites that key for all companies (the test expects 0001 to read "3"), so Clean writes
        ' these values back.
        gcnnMain.ExecuteAdapter("SELECT KAISYA_CD, UNYO_VAL, MNT_YMD, INPMAN, CNTER FROM C15_UNYO WHERE UNYO_KEY = 'KAIKEI_SOFT' AND PG_ID = '' AND TAN_CD = '' AND KAISYA_CD <> @P1", ds, "", C_KAI)
        m_kaikeiRows = ds.Tables(0)
        ' These globals are reset before each test because NoRunRight and LogKeepingMonths change
        ' them, and the form reads them when it opens.
        gstrInpMan = "0001"
        gintKyokaKbn = 63
    End Sub

    <TearDown>
    Public Sub Clean()
        ' Also clears the operation log and C14_ACTIVE_PG for the test company, so each test's
        ' OpeLog only sees its own entries.
        For Each t As String In {"C15_UNYO", "C12_PROGRAM", "C11_KOUMOKU", "C16_OPERATION_LOG", "C14_ACTIVE_PG"}
            Sql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", C_KAI)
        Next
        If m_kaikeiRows IsNot Nothing Then
            For Each r As DataRow In m_kaikeiRows.Rows
                Sql("UPDATE C15_UNYO SET UNYO_VAL = @P2, MNT_YMD = @P3, INPMAN = @P4, CNTER = @P5 WHERE KAISYA_CD = @P1 AND UNYO_KEY = 'KAIKEI_SOFT' AND PG_ID = '' AND TAN_CD = ''",
                    r("KAISYA_CD"), r("UNYO_VAL"), r("MNT_YMD"), r("INPMAN"), r("CNTER"))
            Next
            ' Cleared after restoring. Clean also runs at the start of the next Init, and without
            ' this it would write back this run's stale snapshot a second time.
            m_kaikeiRows = Nothing
        End If
    End Sub

    Private Shared Sub Sql(ByVal PI_Sql As String, ParamArray PI_Params() As Object)
        ' A negative result fails the test and shows the SQL. Zero affected rows passes, so
        ' deleting rows that do not exist is fine. Parameters bind to @P1, @P2… in the order they
        ' are passed.
        Assert.That(gcnnMain.RunSql(PI_Sql, 0, PI_Params), [Is].GreaterThanOrEqualTo(0), PI_Sql)
    End Sub

    ''' <summary>
    ''' Gives the first column of the first row, trimmed, or Nothing when the query fails. The query
    ''' must return a row whose value is not null: with no rows, Rows(0) throws, and CStr of DBNull
    ''' throws as well.
    ''' </summary>
    Private Shared Function Scalar(ByVal PI_Sql As String, ParamArray PI_Params() As Object) As String
        Dim ds As New DataSet
        If gcnnMain.ExecuteAdapter(PI_Sql, ds, "", PI_Params) <> Com01Def.Com01Err.Ok Then Return Nothing
        Return CStr(ds.Tables(0).Rows(0)(0)).Trim
    End Function

    Private Shared Function Unyo(ByVal PI_Kai As String, ByVal PI_Key As String) As String
        ' Reads a company-wide value (empty PG_ID and TAN_CD) of any company. The tests use it for
        ' the test company and for 0001.
        Return Scalar("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = @P1 AND PG_ID = '' AND TAN_CD = '' AND UNYO_KEY = @P2", PI_Kai, PI_Key)
    End Function

    Private Shared Function SiyoKbn(ByVal PI_Table As String, ByVal PI_Col As String, ByVal PI_Cd As String) As String
        ' The table and column names are pasted into the SQL text. Only the values go in as
        ' parameters, scoped to the test company.
        Return Scalar("SELECT SIYO_KBN FROM " & PI_Table & " WHERE KAISYA_CD = @P1 AND " & PI_Col & " = @P2", C_KAI, PI_Cd)
    End Function

    Private Shared Function OpeLog() As List(Of String)
        Dim ds As New DataSet
        Dim res As New List(Of String)
        ' Leaves out rows whose SYORI is 起動, so opening the form adds nothing to the expected
        ' list. Rows come in OPE_DATE order as "SYORI|NAIYOU". A failed query gives an empty list.
        If gcnnMain.ExecuteAdapter("SELECT SYORI, NAIYOU FROM C16_OPERATION_LOG WHERE KAISYA_CD = @P1 AND SYORI <> '起動' ORDER BY OPE_DATE", ds, "", C_KAI) = Com01Def.Com01Err.Ok Then
            For Each r As DataRow In ds.Tables(0).Rows
                res.Add(CStr(r(0)).Trim & "|" & CStr(r(1)).Trim)
            Next
        End If
        Return res
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal PI_Form As Form, ByVal PI_Name As String) As T
        ' Searches nested containers as well and takes the first match. A name with no match
        ' throws, because index 0 of an empty array does not exist.
        Return DirectCast(PI_Form.Controls.Find(PI_Name, True)(0), T)
    End Function

    Private Shared Function Worker(ByVal PI_Form As Form, ByVal PI_Name As String) As BackgroundWorker
        ' The property is read by reflection, public or not. The two names used here are the
        ' form's display worker and update worker.
        Return DirectCast(PI_Form.GetType().GetProperty(PI_Name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(PI_Form), BackgroundWorker)
    End Function

    ''' <summary>Lets the workers run and their results reach the screen.</summary>
    Private Shared Sub WaitIdle(ByVal PI_Form As Form)
        ' Pumps messages every 10 ms. The idle count restarts whenever a worker is busy or the
        ' form is disabled, so it returns only after 10 idle checks in a row (about 100 ms). After
        ' 60 s it returns without failing, and the assertions that follow report what did not
        ' finish.
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Dim idle As Integer = 0
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
            If Worker(PI_Form, "bgWorkerHyoji").IsBusy OrElse Worker(PI_Form, "bgWorkerKousin").IsBusy OrElse Not PI_Form.Enabled Then idle = 0 Else idle += 1
        Loop Until idle >= 10 OrElse sw.Elapsed.TotalSeconds > 60
    End Sub

    Private Shared Function Open() As FRM_C15_001
        ' Shown modeless so that the test keeps control. The wait lets the loading workers fill
        ' the grid before anything is read.
        Dim f As New FRM_C15_001
        f.Show()
        WaitIdle(f)
        Return f
    End Function

    Private Shared Function Sheet(ByVal PI_Form As Form) As SheetView
        Return Ctl(Of FpSpread)(PI_Form, "spdMain").ActiveSheet
    End Function

    Private Shared Function RowOf(ByVal PI_Form As Form, ByVal PI_Key As String) As Integer
        Dim sh As SheetView = Sheet(PI_Form)
        For i As Integer = 0 To sh.RowCount - 1
            ' Column 0 holds the setting key. A key that is not there raises an
            ' AssertionException, so NUnit reports it as a failed test.
            If sh.Cells(i, 0).Text = PI_Key Then Return i
        Next
        Throw New AssertionException("no row " & PI_Key)
    End Function

    ''' <summary>The shown value of the setting (column 3).</summary>
    Private Shared Function Shown(ByVal PI_Form As Form, ByVal PI_Key As String) As String
        Return Sheet(PI_Form).Cells(RowOf(PI_Form, PI_Key), 3).Text
    End Function

    Private Shared Sub Press(ByVal PI_Ctl As Control, ByVal PI_Key As Keys)
        ' Calls the protected Control.OnKeyDown, so the control's KeyDown handling runs as if the
        ' key had been pressed, even without focus. No KeyPress or KeyUp is raised.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(PI_Ctl, New Object() {New KeyEventArgs(PI_Key)})
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks the setting's value cell, as the grid moves there; gives the editor that opens (Nothing: none).</summary>
    Private Shared Function Enter(ByVal PI_Form As Form, ByVal PI_Key As String) As Control
        Dim spd As FpSpread = Ctl(Of FpSpread)(PI_Form, "spdMain")
        ' Uses the spread's non-public MoveActive on column 3, as a click would. If the cell opens
        ' no editor, the spread stays the active control, and that is reported as Nothing.
        ' StartDatePassed relies on this to detect locked settings.
        GetType(FpSpread).GetMethod("MoveActive", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(spd, New Object() {RowOf(PI_Form, PI_Key), 3})
        Application.DoEvents()
        Dim ed As Control = PI_Form.ActiveControl
        Return If(ed Is spd, Nothing, ed)
    End Function

    ''' <summary>Types the value into the setting's editor (a list: chooses the item of that text) and presses Enter.</summary>
    Private Shared Sub Edit(ByVal PI_Form As Form, ByVal PI_Key As String, ByVal PI_Value As String)
        Dim ed As Control = Enter(PI_Form, PI_Key)
        ' Fails with the key's name rather than a null reference when the cell is locked.
        Assert.That(ed, [Is].Not.Null, PI_Key & " has no editor")
        If TypeOf ed Is GcComboBox Then
            Dim cbo As GcComboBox = DirectCast(ed, GcComboBox)
            Dim idx As Integer = -1
            For i As Integer = 0 To cbo.Items.Count - 1
                ' The loop does not stop at a match, so with duplicate texts the last matching
                ' item is chosen.
                If cbo.Items(i).Text = PI_Value Then idx = i
            Next
            Assert.That(idx, [Is].GreaterThanOrEqualTo(0), PI_Value & " is not offered for " & PI_Key)
            cbo.SelectedIndex = idx
        Else
            ed.Text = PI_Value
        End If
        ' Enter commits the value. F5 tests that skip this step (BlankTaxLineNumber) check that
        ' the save also takes a value left in an open editor.
        Press(ed, Keys.Enter)
    End Sub

    Private Shared Sub F5(ByVal PI_Form As FRM_C15_001)
        ' Waits afterwards because saving and the reload run on the form's workers.
        PI_Form.btnF5.PerformClick()
        WaitIdle(PI_Form)
    End Sub

    <Test>
    Public Sub Open_ShowsTheCompanySettings_AccountingSoftwareAndOptions()
        ' The form is disposed before the catcher, since the Using list nests in order. Any dialog
        ' raised while the form closes is therefore still caught.
        Using dlg As New ModalCatcher, f = Open()
            Assert.That(dlg.Messages, [Is].Empty)
            Assert.That(Shown(f, "KAISI_YMD"), [Is].EqualTo("2024/04/01"))
            Assert.That(Shown(f, "KESSAN_MD"), [Is].EqualTo("0331"))
            ' Column 3 shows a listed value by its name, not by the stored code.
            Assert.That(Shown(f, "ZEI_KEISAN"), [Is].EqualTo("伝票毎外税"), "a listed value shows by its name")
            Assert.That(Sheet(f).Cells(RowOf(f, "KESSAN_MD"), 1).Text, [Is].EqualTo("決算月日"))
            Assert.That(Ctl(Of Label)(f, "lblSetumei").Text, [Is].EqualTo("【運用開始日】導入を始めた日（過ぎると変更できない）"))
            Assert.That(Ctl(Of Ctl_GcColorCombo)(f, "cboKAIKEI_SOFT").SelectedItem.Text, [Is].EqualTo("弥生"))
            ' Tag holds the stored value "1", while Text would give the name.
            Assert.That(Ctl(Of Ctl_GcColorCombo)(f, "cboSYOUNIN_OPTION").SelectedItem.Tag, [Is].EqualTo("1"))
            Assert.That(Ctl(Of Ctl_GcColorNum)(f, "txtBUGYO_I_KETA_DENNO").Text, [Is].EqualTo("8"))
            Assert.That(f.btnF5.Enabled, [Is].True)
            Assert.That(Ctl(Of Panel)(f, "pnlDefault").Visible, [Is].True)
        End Using
    End Sub

    <Test>
    Public Sub F5_SavesTheEditedSettings_SwitchesProgramsAndItems_AndLogsThem()
        Using dlg As New ModalCatcher, f = Open()
            ' Dates are typed as 8 digits. The stored form is checked after F5: "20240401" becomes
            ' "2024/04/01".
            Edit(f, "KESSAN_MD", "0915")
            Edit(f, "INP_MIN_YMD", "20240401")
            Edit(f, "INP_MAX_YMD", "20301231")
            Edit(f, "TOKHIN_TANKA_KBN", "数量別売上単価を使用する")
            Edit(f, "USE_IRISU_CASE", "する")
            Assert.That(Shown(f, "KESSAN_MD"), [Is].EqualTo("0915"))
            ' The row header takes gcolorChangeRow as soon as a value is edited, before any save.
            Assert.That(Sheet(f).RowHeader.Rows(RowOf(f, "KESSAN_MD")).BackColor, [Is].EqualTo(gcolorChangeRow))
            F5(f)
            Assert.That(dlg.Messages, [Is].Empty)
            ' List choices are stored by code. "数量別売上単価を使用する" saves as "2" and "する" saves as "1".
            Assert.That({Unyo(C_KAI, "KESSAN_MD"), Unyo(C_KAI, "INP_MIN_YMD"), Unyo(C_KAI, "INP_MAX_YMD"), Unyo(C_KAI, "TOKHIN_TANKA_KBN"), Unyo(C_KAI, "USE_IRISU_CASE")}, [Is].EqualTo({"0915", "2024/04/01", "2030/12/31", "2", "1"}), "dates as the slips hold theirs")
            Assert.That(Unyo("0001", "KESSAN_MD"), [Is].EqualTo("0331"), "another company's setting stays")
            ' All three programs started at 0, so M54 and M56 were switched on by the save, while
            ' M55 stays off.
            Assert.That({SiyoKbn("C12_PROGRAM", "PG_ID", "M54"), SiyoKbn("C12_PROGRAM", "PG_ID", "M56"), SiyoKbn("C12_PROGRAM", "PG_ID", "M55")}, [Is].EqualTo({"1", "1", "0"}))
            Assert.That({SiyoKbn("C11_KOUMOKU", "KOUMOKU", "IRI_SUR"), SiyoKbn("C11_KOUMOKU", "KOUMOKU", "CASE_SUR"), SiyoKbn("C11_KOUMOKU", "KOUMOKU", "SOUKO_CD")}, [Is].EqualTo({"1", "1", "1"}))
            ' One log entry lists the captions of all five changed settings, in the order they
            ' were edited.
            Assert.That(OpeLog(), [Is].EqualTo({"更新|導入/規定値設定: 決算月日, 入力可能年月日自, 入力可能年月日至, 得意先別商品単価, 入数・ケース利用"}))
            Assert.That(Shown(f, "TOKHIN_TANKA_KBN"), [Is].EqualTo("数量別売上単価を使用する"), "reloaded after saving")
            ' Column 2 shows the stored value, which matches the edit only after the reload.
            Assert.That(Sheet(f).Cells(RowOf(f, "KESSAN_MD"), 2).Text, [Is].EqualTo("0915"))
        End Using
    End Sub

    <Test>
    Public Sub Pages_AndTheAccountingSoftware_SavedForEveryCompany_SwitchTheAccountingPrograms()
        Using dlg As New ModalCatcher, f = Open()
            Ctl(Of RadioButton)(f, "RadioButton2").PerformClick()
            Application.DoEvents()
            Assert.That({Ctl(Of Panel)(f, "pnlDefault").Visible, Ctl(Of Panel)(f, "pnlKaikei").Visible}, [Is].EqualTo({False, True}))
            Dim cbo As Ctl_GcColorCombo = Ctl(Of Ctl_GcColorCombo)(f, "cboKAIKEI_SOFT")
            ' The accounting-software list is read-only until Oemtilde is pressed on it.
            Assert.That(cbo.ReadOnly, [Is].True)
            Press(cbo, Keys.Oemtilde)
            Assert.That(cbo.ReadOnly, [Is].False)
            Assert.That(Ctl(Of RadioButton)(f, "RadioButton3").Visible, [Is].True, "the options page button shows")
            ' Index 3 is stored as "3" (checked below). Leaving it at 3 after trying 4 keeps the
            ' group shown.
            cbo.SelectedIndex = 3
            Assert.That(Ctl(Of GroupBox)(f, "grpBugyo").Visible, [Is].True, "奉行i shows its settings")
            cbo.SelectedIndex = 4
            Assert.That(Ctl(Of GroupBox)(f, "grpBugyo").Visible, [Is].False)
            cbo.SelectedIndex = 3
            Ctl(Of RadioButton)(f, "RadioButton3").PerformClick()
            Application.DoEvents()
            Assert.That({Ctl(Of Panel)(f, "pnlKaikei").Visible, Ctl(Of Panel)(f, "pnlHyoji").Visible}, [Is].EqualTo({False, True}))
            F5(f)
            ' Changing the accounting software asks for a restart, which is the only dialog
            ' expected.
            Assert.That(dlg.Messages, [Is].EqualTo({"会計ソフトを変更しました。メインメニューを一旦閉じて再起動してください"}))
            Assert.That({Unyo(C_KAI, "KAIKEI_SOFT"), Unyo("0001", "KAIKEI_SOFT")}, [Is].EqualTo({"3", "3"}), "a company-wide setting")
            Assert.That({SiyoKbn("C12_PROGRAM", "PG_ID", "C81"), SiyoKbn("C12_PROGRAM", "PG_ID", "F21"), SiyoKbn("C12_PROGRAM", "PG_ID", "C83"),
                         SiyoKbn("C12_PROGRAM", "PG_ID", "F23"), SiyoKbn("C12_PROGRAM", "PG_ID", "C84")}, [Is].EqualTo({"0", "0", "1", "1", "0"}))
            ' Program switches reach company 0001 too. The seed rows of C12_PROGRAM for that
            ' company are not restored by Clean.
            Assert.That(Scalar("SELECT SIYO_KBN FROM C12_PROGRAM WHERE KAISYA_CD = '0001' AND PG_ID = 'F21'"), [Is].EqualTo("0"), "programs switch in every company")
            Assert.That(OpeLog(), [Is].EqualTo({"更新|会計ソフト: 奉行i"}))
            Assert.That(Ctl(Of Panel)(f, "pnlDefault").Visible, [Is].True, "reloaded on the first page")
            Assert.That(cbo.SelectedItem.Text, [Is].EqualTo("奉行i"))
        End Using
    End Sub

    <Test>
    Public Sub F6_AfterAsking_DropsTheEditsAndReloads()
        Using dlg As New ModalCatcher, f = Open()
            Edit(f, "KESSAN_MD", "0915")
            f.btnF6.PerformClick()
            WaitIdle(f)
            ' The question was shown and the screen then reloaded with "0331", so the catcher's
            ' answer let the reload go ahead. The database was never written.
            Assert.That(dlg.Messages, [Is].EqualTo({"表示内容を破棄して再読み込みを行います。よろしいですか？"}))
            Assert.That(Shown(f, "KESSAN_MD"), [Is].EqualTo("0331"))
            Assert.That(Unyo(C_KAI, "KESSAN_MD"), [Is].EqualTo("0331"))
        End Using
    End Sub

    <Test>
    Public Sub FaqLink_IsBuiltFromTheIniAddress_VersionAndUser()
        Dim url As String = ""
        ' The ini's FAQ address is saved first and written back in Finally, even when an assertion
        ' fails.
        Com05_IniGet(gstrMyIniFullPath, "FAQ", "URL", url)
        Com05_IniSet(gstrMyIniFullPath, "FAQ", "URL", "http://localhost/faq")
        Try
            Using dlg As New ModalCatcher, f = Open()
                Ctl(Of Ctl_GcColorText)(f, "txtFAQ_VerNo").Text = "3.1"
                Ctl(Of Ctl_GcColorText)(f, "txtFAQ_UserId").Text = "U01"
                ' The link text is rebuilt from the address, version and user as the fields
                ' change, before any save.
                Assert.That(Ctl(Of LinkLabel)(f, "lblFAQ_Url").Text, [Is].EqualTo("http://localhost/faq?ver=3.1&user=U01"))
                F5(f)
                Assert.That({Unyo(C_KAI, "FAQ_VerNo"), Unyo(C_KAI, "FAQ_UserId")}, [Is].EqualTo({"3.1", "U01"}))
            End Using
        Finally
            Com05_IniSet(gstrMyIniFullPath, "FAQ", "URL", url)
        End Try
    End Sub

    <Test>
    Public Sub NoRunRight_LeavesF5Off()
        ' With this permission value, saving (F5) is off but reloading (F6) stays available. Init
        ' sets 63 again for the next test.
        gintKyokaKbn = 1
        Using dlg As New ModalCatcher, f = Open()
            Assert.That(f.btnF5.Enabled, [Is].False)
            Assert.That(f.btnF6.Enabled, [Is].True)
        End Using
    End Sub

    <Test>
    Public Sub StartDatePassed_LocksTheSettingsNotMarkedChangeable_AndHiddenOnesStayHidden()
        ' All three rows are changed before Open, because the form reads HENKO_OK, HYOJI_OK and
        ' the options when it loads.
        Sql("UPDATE C15_UNYO SET HENKO_OK = 0 WHERE KAISYA_CD = @P1 AND UNYO_KEY = 'ZEI_SANSYUTU'", C_KAI)
        Sql("UPDATE C15_UNYO SET HYOJI_OK = 0 WHERE KAISYA_CD = @P1 AND UNYO_KEY = 'ZEI_KEISAN'", C_KAI)
        Sql("UPDATE C15_UNYO SET UNYO_VAL = '0' WHERE KAISYA_CD = @P1 AND UNYO_KEY = 'SYOUNIN_OPTION'", C_KAI)
        Using dlg As New ModalCatcher, f = Open()
            ' The seeded start date 2024/04/01 must be before today for this to hold.
            Assert.That(Enter(f, "KAISI_YMD"), [Is].Null, "the start date is past and not changeable")
            Assert.That(Enter(f, "ZEI_SANSYUTU"), [Is].Null)
            ' A hidden row still opens an editor when moved to, so hiding a row does not lock it.
            Assert.That(Enter(f, "ZEI_KEISAN"), [Is].Not.Null)
            Assert.That(Sheet(f).Rows(RowOf(f, "ZEI_KEISAN")).Visible, [Is].False)
            Assert.That(Sheet(f).Rows(RowOf(f, "MIT_APPROVAL_DENPYO")).Visible, [Is].False, "no approval option, no approval rows")
            ' FB_NYUKIN_FORMAT is hidden by the seeded option value, not by a change made here.
            Assert.That(Sheet(f).Rows(RowOf(f, "FB_NYUKIN_FORMAT")).Visible, [Is].False, "no FB option, no FB rows")
        End Using
    End Sub

    <Test>
    Public Sub WrongClosingMonth_IsRefused_AndNothingSaved()
        Using dlg As New ModalCatcher, f = Open()
            ' Month 13 is refused. The valid title edit made with it is not saved either, so one
            ' bad value stops the whole save.
            Edit(f, "KESSAN_MD", "1331")
            Edit(f, "KIKAKU_TITLE", "型式")
            F5(f)
            Assert.That(dlg.Messages, [Is].EqualTo({"決算月日はmmddの形式で指定してください。月部分は01～12が指定できます(例：1月15日の場合0115、3月末の場合0399）"}))
            Assert.That({Unyo(C_KAI, "KESSAN_MD"), Unyo(C_KAI, "KIKAKU_TITLE")}, [Is].EqualTo({"0331", "規格"}))
            Assert.That(Shown(f, "KESSAN_MD"), [Is].EqualTo("1331"), "the edit stays on screen")
        End Using
    End Sub

    <Test>
    Public Sub InputDateRange_FromAfterTo_IsRefused()
        Using dlg As New ModalCatcher, f = Open()
            Edit(f, "INP_MIN_YMD", "20250401")
            Edit(f, "INP_MAX_YMD", "20250331")
            F5(f)
            Assert.That(dlg.Messages, [Is].EqualTo({"入力可能年月日の範囲が正しくありません"}))
            ' The seeded value is empty, and it stays empty because neither date of the refused
            ' range is written.
            Assert.That(Unyo(C_KAI, "INP_MIN_YMD"), [Is].EqualTo(""))
        End Using
    End Sub

    <Test>
    Public Sub BlankTaxLineNumber_IsSavedAsTheDefault256()
        Using dlg As New ModalCatcher, f = Open()
            ' blanked, then F5 with the editor still open
            Enter(f, "TAX_LAST_LINE_NO").Text = ""
            F5(f)
            Assert.That(dlg.Messages, [Is].Empty)
            Assert.That(Unyo(C_KAI, "TAX_LAST_LINE_NO"), [Is].EqualTo("256"))
        End Using
    End Sub

    <Test>
    Public Sub TaxLineNumberOutOfRange_IsCleared_AndTheCellOpensAgainForAValue()
        Using dlg As New ModalCatcher, f = Open()
            Dim ed As TextBox = DirectCast(Enter(f, "TAX_LAST_LINE_NO"), TextBox)
            ed.SelectAll()
            ' SelectedText stands in for typing over the value. Moving to another cell then checks
            ' it, and 300 is cleared.
            ed.SelectedText = "300"
            Enter(f, "KESSAN_MD")
            Assert.That(Shown(f, "TAX_LAST_LINE_NO"), [Is].EqualTo(""), "typed out of range, refused")
            ' 255 is accepted, so the check refuses 300 but not 255.
            Enter(f, "TAX_LAST_LINE_NO").Text = "255"
            F5(f)
            Assert.That(dlg.Messages, [Is].Empty)
            Assert.That(Unyo(C_KAI, "TAX_LAST_LINE_NO"), [Is].EqualTo("255"))
        End Using
    End Sub

    <Test>
    Public Sub LogKeepingMonths_ForTheSystemManager_OutsideOneToTwelve_IsRefused()
        ' Set before Open so that the form loads with this user. The log-months box then starts at
        ' "12".
        gstrInpMan = "9999"
        Using dlg As New ModalCatcher, f = Open()
            Dim txt As Ctl_GcColorText = Ctl(Of Ctl_GcColorText)(f, "txtOpelogSaveMo")
            Assert.That(txt.Text, [Is].EqualTo("12"))
            txt.Text = "13"
            F5(f)
            ' Only the accepted save is logged. The refused "13" leaves no log entry.
            Assert.That(dlg.Messages, [Is].EqualTo({"ログ保持期間月数は1～12の範囲で入力してください"}))
            txt.Text = "6"
            F5(f)
            Assert.That(Unyo(C_KAI, "LOGSAVE_MONTH"), [Is].EqualTo("6"))
            Assert.That(OpeLog(), [Is].EqualTo({"設定|設定後のログ保持期間: 6ヶ月"}))
        End Using
    End Sub

    <Test>
    Public Sub ASettingWhoseRowIsGone_FailsTheSave_AndTheOtherChangesAreRolledBack()
        Using dlg As New ModalCatcher, f = Open()
            Edit(f, "KIKAKU_TITLE", "型式")
            Edit(f, "KESSAN_MD", "0915")
            ' The row is deleted behind the form's back after both edits, so the save fails on
            ' KESSAN_MD.
            Sql("DELETE FROM C15_UNYO WHERE KAISYA_CD = @P1 AND UNYO_KEY = 'KESSAN_MD'", C_KAI)
            F5(f)
            ' KIKAKU_TITLE was edited first, yet it keeps "規格": the failed save undoes every write
            ' it made.
            Assert.That(Unyo(C_KAI, "KIKAKU_TITLE"), [Is].EqualTo("規格"))
            ' Has.Some is used because other dialogs may come along with the failure message.
            Assert.That(dlg.Messages, Has.Some.Contains("運用設定マスタの更新に失敗しました"))
        End Using
    End Sub

End Class
