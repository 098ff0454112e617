Imports NUnit.Framework

''' <summary>The menu's jobs, through frmSysMenu and MDL_Menu_001 as FkHb_Menu.exe joins them.</summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class MenuTests

    ''' <summary>
    ''' The test directory is passed to FK01_SetDirectories, and the tests also write FkHb_D11.exe,
    ''' args.txt and Info.txt into it. The tests that start a program or show notices depend on the
    ''' menu finding those files here.
    ''' </summary>
    Private ReadOnly m_dir As String = TestContext.CurrentContext.TestDirectory

    ''' <summary>
    ''' Runs once for the fixture, before any form opens. Each FK01 call reports through msg, and
    ''' that text becomes the failure reason when a return code is not 0.
    ''' </summary>
    <OneTimeSetUp>
    Public Sub Connect()
        Dim msg As String = ""
        ' These four values come back, joined by spaces, as the started program's arguments ("0001
        ' 0001 PC01 host1"). PC01 is also the TANID that the start records are checked by, and
        ' host1 appears in the status bar.
        FK01_SetCommandLine({"0001", "0001", "PC01", "host1"}, msg)
        FK01_SetDirectories(m_dir, msg)
        Assert.That(FK01_OpenDb(msg), [Is].EqualTo(0), msg)
        Assert.That(FK01_GetUnyoInfoComm(msg), [Is].EqualTo(0), msg)
        ' Fills the login globals. The company-select test changes them and then restores them in
        ' this same way.
        SetLoginInfo()
    End Sub

    ''' <summary>
    ''' Runs before each test, so every test starts with no start records, without estimate 990001,
    ''' with KYOKA_KBN 63 on D01, and with no fake D11 exe or Info.txt. File.Delete does nothing for
    ''' an absent file.
    ''' </summary>
    <SetUp>
    Public Sub Clean()
        Sql("DELETE FROM C14_ACTIVE_PG")
        Sql("DELETE FROM D01_MIT_HD WHERE MDATA_NO = 990001")
        Sql("UPDATE M30_KENGEN SET KYOKA_KBN = 63 WHERE PG_ID = 'D01'")
        ' Several tests depend on FkHb_D11.exe being absent. In the not-built test the start
        ' fails, and in the already-shown test any start attempt would show a message.
        IO.File.Delete(IO.Path.Combine(m_dir, "FkHb_D11.exe"))
        IO.File.Delete(IO.Path.Combine(m_dir, "Info.txt"))
    End Sub

    Private Shared Sub Sql(ByVal PI_Sql As String, ParamArray PI_Params() As Object)
        Assert.That(gcnnMain.RunSql(PI_Sql, 0, PI_Params), [Is].GreaterThanOrEqualTo(0), PI_Sql)
    End Sub

    ''' <summary>
    ''' Reads only the first cell of the first row, so it suits single-value queries such as
    ''' COUNT(*). A query with no rows would throw on Rows(0).
    ''' </summary>
    Private Shared Function Count(ByVal PI_Sql As String) As Integer
        Dim ds As New DataSet
        gcnnMain.ExecuteAdapter(PI_Sql, ds, "")
        Return CInt(ds.Tables(0).Rows(0)(0))
    End Function

    ''' <summary>
    ''' Shows the menu modelessly, then pumps events once so that work queued by showing it is
    ''' handled before the test looks at it.
    ''' </summary>
    Private Shared Function OpenMenu() As frmSysMenu
        Dim f As New frmSysMenu
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Searches nested containers too. A name that isn't found throws on (0) instead of returning
    ''' Nothing, which fails the test at once.
    ''' </summary>
    Private Shared Function Ctl(ByVal PI_Form As Form, ByVal PI_Name As String) As Control
        Return PI_Form.Controls.Find(PI_Name, True)(0)
    End Function

    ''' <summary>Pumps events until PI_Done holds or about 10 s pass.</summary>
    Private Shared Sub WaitFor(ByVal PI_Done As Func(Of Boolean))
        ' The condition is checked before each pump, so one that already holds returns at once.
        ' Otherwise 200 tries with 50 ms sleeps take about 10 s plus event time. On timeout the
        ' sub just returns, and the caller's next assertion reports the failure.
        For i As Integer = 1 To 200
            If PI_Done() Then Exit Sub
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    <Test>
    Public Sub Opens_WithTheCompanysProgramsAndTheUsersRights()
        ' With KYOKA_KBN 0, D01's button shows but is disabled. Clean sets 63 back for the next
        ' test.
        Sql("UPDATE M30_KENGEN SET KYOKA_KBN = 0 WHERE PG_ID = 'D01'")
        Using f = OpenMenu(), dlg As New ModalCatcher
            Assert.That(Ctl(f, "Button2").Visible And Ctl(f, "Button2").Enabled, "D11: in C12 with every right")
            Assert.That(Ctl(f, "btnD01").Visible And Not Ctl(f, "btnD01").Enabled, "D01: in C12, no right")
            Assert.That(Ctl(f, "btnD71").Visible, [Is].False, "D71: no C12 row")
            Dim strStatus As String = DirectCast(Ctl(f, "stsBottom"), StatusStrip).Items("stlblTanmatu").Text
            Assert.That(strStatus, Does.Contain("host1").And.Contain("Connection : LAN").And.Contain("0001 販売 太郎"))
            Assert.That(dlg.Messages, [Is].Empty)
        End Using
    End Sub

    <Test>
    Public Sub ProgramButton_RegistersAndStartsItsExe_WithTheMenusCommandLine()
        Dim strArgs As String = IO.Path.Combine(m_dir, "args.txt")
        IO.File.Delete(strArgs)
        ' The fake exe is a shell script that writes its arguments to args.txt, which lets the
        ' test see the menu's command line. Running chmod makes the script executable, so this
        ' test needs sh and chmod on the host.
        IO.File.WriteAllText(IO.Path.Combine(m_dir, "FkHb_D11.exe"), "#!/bin/sh" & vbLf & "echo ""$@"" > '" & strArgs & "'" & vbLf)
        Process.Start("chmod", "+x " & IO.Path.Combine(m_dir, "FkHb_D11.exe")).WaitForExit()
        Using f = OpenMenu(), dlg As New ModalCatcher
            DirectCast(Ctl(f, "Button2"), Button).PerformClick()
            ' Straight after the click, the start record exists and the menu is disabled, even
            ' though the program has no window yet.
            Assert.That(Count("SELECT COUNT(*) FROM C14_ACTIVE_PG WHERE PG_ID = 'D11' AND TANID = 'PC01'"), [Is].EqualTo(1))
            Assert.That(f.Enabled, [Is].False, "the menu waits for the program's window")
            WaitFor(Function() IO.File.Exists(strArgs))
            Assert.That(IO.File.ReadAllText(strArgs).Trim, [Is].EqualTo("0001 0001 PC01 host1"))
            ' Writing HWND 1 into D11's record is what the menu waits for. Once it sees the value,
            ' it enables itself again, and WaitFor polls for that.
            Sql("UPDATE C14_ACTIVE_PG SET HWND = 1 WHERE PG_ID = 'D11'")
            WaitFor(Function() f.Enabled)
            Assert.That(f.Enabled, [Is].True, "the program's window registered")
            Assert.That(dlg.Messages, [Is].Empty)
        End Using
    End Sub

    <Test>
    Public Sub ProgramButton_ProgramNotBuilt_GivesAMessage_AndUndoesTheRegistration()
        ' With no exe, the start fails. One message appears, the record the click made is deleted
        ' again, and the menu stays enabled.
        Using f = OpenMenu(), dlg As New ModalCatcher
            DirectCast(Ctl(f, "Button2"), Button).PerformClick()
            Assert.That(dlg.Messages.Count, [Is].EqualTo(1))
            Assert.That(Count("SELECT COUNT(*) FROM C14_ACTIVE_PG"), [Is].EqualTo(0))
            Assert.That(f.Enabled, [Is].True)
        End Using
    End Sub

    <Test>
    Public Sub OperationLog_ProgramNotBuilt_GivesAMessage_AndUndoesTheRegistration()
        ' Adds a C12 row for C16 and removes it in Finally, so every other test sees the seed's
        ' program list unchanged.
        Sql("INSERT INTO C12_PROGRAM (KAISYA_CD, PG_ID, PG_NM, SIYO_KBN) VALUES ('0001', 'C16', '操作ログ', 1)")
        Try
            Using f = OpenMenu(), dlg As New ModalCatcher
                ' The item sits inside a top-level menu's drop-down, so it is reached through the
                ' MenuStrip's item collections rather than Ctl.
                DirectCast(DirectCast(Ctl(f, "menuMain"), MenuStrip).Items("その他SToolStripMenuItem"), ToolStripMenuItem).DropDownItems("menuItemOpelog").PerformClick()
                Assert.That(dlg.Messages.Count, [Is].EqualTo(1))
                Assert.That(Count("SELECT COUNT(*) FROM C14_ACTIVE_PG"), [Is].EqualTo(0))
                Assert.That(Ctl(f, "Ani_ProgressRev1").Visible, [Is].False, "the progress stops")
            End Using
        Finally
            Sql("DELETE FROM C12_PROGRAM WHERE PG_ID = 'C16'")
        End Try
    End Sub

    <Test>
    Public Sub ReportPanel_OpensOnTheFirstClick_AndKeepsTheNoticesInView()
        Using f = OpenMenu(), dlg As New ModalCatcher
            Dim pnlInfo = Ctl(f, "pnlInfo")
            Assert.That(pnlInfo.Visible, "お知らせ shown")
            ' The first click opens pnlDoc (True) and the second closes it (False). After each
            ' click, the notices panel's right edge must stay inside the client width.
            For Each blnOpen As Boolean In {True, False}
                DirectCast(Ctl(f, "btnUriDoc"), Button).PerformClick()
                Application.DoEvents()
                Assert.That(Ctl(f, "pnlDoc").Visible, [Is].EqualTo(blnOpen))
                Assert.That(pnlInfo.Right, [Is].LessThanOrEqualTo(f.ClientSize.Width), "お知らせ in view")
            Next
        End Using
    End Sub

    <Test>
    Public Sub ProgramButton_ProgramShown_IsBroughtForward_NotStartedAgain()
        ' The handle of the visible form named shown is put into HWND. The menu therefore finds a
        ' live window for D11, and an empty Messages proves that no start was attempted.
        Using f = OpenMenu(), shown As New Form, dlg As New ModalCatcher
            shown.Show()
            Sql("INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND) VALUES ('0001', 'PC01', 'D11', @P1)", shown.Handle.ToInt64())
            f.Activate()
            DirectCast(Ctl(f, "Button2"), Button).PerformClick()
            Assert.That(dlg.Messages, [Is].Empty, "no start was tried: FkHb_D11.exe is absent")
            Assert.That(f.Enabled, [Is].True)
            Assert.That(Count("SELECT COUNT(*) FROM C14_ACTIVE_PG"), [Is].EqualTo(1))
        End Using
    End Sub

    <Test>
    Public Sub Closing_IsRefusedWhileAProgramIsShown_ThenDeletesTheOldOperationLog()
        Sql("DELETE FROM C16_OPERATION_LOG")
        ' The log is cleared first, so the counts below depend only on these two rows and whatever
        ' closing writes.
        Sql("INSERT INTO C16_OPERATION_LOG (OPE_DATE, KAISYA_CD, SYORI) VALUES (@P1, '0001', 'old'), (@P2, '0001', 'new')", Now.AddYears(-2), Now.AddDays(-1))
        Using f = OpenMenu(), dlg As New ModalCatcher
            ' HWND 1 marks D11 as shown. The first Close is therefore refused with one message,
            ' and the form stays undisposed.
            Sql("INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND) VALUES ('0001', 'PC01', 'D11', 1)")
            f.Close()
            Assert.That(f.IsDisposed, [Is].False)
            Assert.That(dlg.Messages.Single, Does.StartWith("表示中の画面があります。"))
            Sql("DELETE FROM C14_ACTIVE_PG")
            f.Close()
            Assert.That(f.IsDisposed, [Is].True)
        End Using
        ' Closing deletes the row that is two years old and keeps the one from yesterday. The
        ' count of 2 is the 'new' row plus the one '終了' row that closing writes.
        Assert.That(Count("SELECT COUNT(*) FROM C16_OPERATION_LOG WHERE SYORI = 'old'"), [Is].EqualTo(0))
        Assert.That(Count("SELECT COUNT(*) FROM C16_OPERATION_LOG WHERE SYORI IN ('new', '終了')"), [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub Notices_ShowTheCurrentInfoLines_AndTheSlipsWaitingForApproval()
        ' The lines are tab-separated and written in code page 932. The first has a date 7 days
        ' ahead and must appear with ■ before its title. The second has a date 7 days back and
        ' must be left out.
        IO.File.WriteAllLines(IO.Path.Combine(m_dir, "Info.txt"), {
            "1" & vbTab & "新機能" & vbTab & Now.AddDays(7).ToString("yyyy/MM/dd") & vbTab & "一行目" & vbTab & "二行目" & vbTab & "http://localhost/",
            "2" & vbTab & "終了済み" & vbTab & Now.AddDays(-7).ToString("yyyy/MM/dd") & vbTab & "x" & vbTab & "y" & vbTab & ""},
            Text.Encoding.GetEncoding(932))
        ' This estimate with APPROVAL_FL 1 adds one to the seed's two waiting slips, which gives
        ' the "3件" text.
        Sql("INSERT INTO D01_MIT_HD (KAISYA_CD, MDATA_NO, TAN_CD, APPROVAL_FL) VALUES ('0001', 990001, '0001', 1)")
        Using f = OpenMenu(), dlg As New ModalCatcher
            Dim texts = Ctl(f, "pnlInfoMain").Controls.Cast(Of Control).Select(Function(c) c.Text).ToList()
            Assert.That(texts, Has.Some.StartsWith("■新機能"))
            Assert.That(texts, Has.None.Contains("終了済み"))
            Assert.That(texts, Has.Some.EqualTo("3件の見積伝票が承認待ちです。")) ' the seed's two and this one
        End Using
    End Sub

    <Test>
    Public Sub Notices_HourlyRefresh_DisposesTheApprovalLabelsItReplaces()
        Using f = OpenMenu(), dlg As New ModalCatcher
            ' Timer1_Tick is private, so reflection is used to call it twice, as two hourly
            ' refreshes.
            Dim tick = GetType(frmSysMenu).GetMethod("Timer1_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim pnl = Ctl(f, "pnlInfoMain")
            tick.Invoke(f, {f, EventArgs.Empty})
            Dim first = pnl.Controls.Cast(Of Control).ToList()
            Assert.That(first, Has.Some.Property("Text").EndsWith("件の見積伝票が承認待ちです。"))
            tick.Invoke(f, {f, EventArgs.Empty})
            ' Fails for any control from the first refresh that is still undisposed or still in
            ' the panel. Every such control must be both disposed and removed.
            Assert.That(first.Where(Function(c) Not c.IsDisposed Or pnl.Controls.Contains(c)), [Is].Empty, "the first refresh's labels are gone")
            Assert.That(pnl.Controls.Cast(Of Control).Select(Function(c) c.Text), Has.Some.EndsWith("件の見積伝票が承認待ちです。"))
            Assert.That(dlg.Messages, [Is].Empty)
        End Using
    End Sub

    <Test>
    Public Sub TerminalState_ClearsOneOtherTerminal_WithItsPrograms()
        ' Any old PC02 row is deleted first so the insert can't collide. The inserted terminal is
        ' active (ACTKBN 1) and has one start record, for M32.
        Sql("DELETE FROM C01_TANMATU WHERE RISID = 'PC02'")
        Sql("INSERT INTO C01_TANMATU (RISID, ACTKBN, TANID, KAISYA_CD, INPMAN) VALUES ('PC02', 1, 'PC02', '0001', '0002')")
        Sql("INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND) VALUES ('0001', 'PC02', 'M32', 7)")
        Using f As New frmTanmatuState, dlg As New ModalCatcher
            f.Show()
            Application.DoEvents()
            Dim grd = DirectCast(Ctl(f, "grdTanmatu"), DataGridView)
            ' The RISID value is trimmed before it is compared. Selecting PC02's row fills cboPg
            ' with its programs, each ending in the id in parentheses.
            grd.CurrentCell = grd.Rows.Cast(Of DataGridViewRow).Single(Function(r) Trim(CStr(r.Cells("RISID").Value)) = "PC02").Cells(0)
            Assert.That(DirectCast(Ctl(f, "cboPg"), ComboBox).Items.Cast(Of String), Has.Some.EndsWith("(M32)"))
            DirectCast(Ctl(f, "btnClearOne"), Button).PerformClick()
            Assert.That(dlg.Messages, [Is].Empty)
        End Using
        ' Clearing one terminal sets its ACTKBN to 0 and deletes its start records. Since PC02's
        ' was the only record, no C14 rows remain.
        Assert.That(Count("SELECT COUNT(*) FROM C01_TANMATU WHERE RISID = 'PC02' AND ACTKBN = 0"), [Is].EqualTo(1))
        Assert.That(Count("SELECT COUNT(*) FROM C14_ACTIVE_PG"), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub CompanySelect_MakesTheChosenCompanyTheMenus_AndDeleteRefusesIt()
        ' Old 0002 rows are removed first. The staff member added for 0002 has code 0001, the same
        ' as the login, so the login can be read again under 0002.
        Sql("DELETE FROM M02_KAISYA WHERE KAISYA_CD = '0002'")
        Sql("DELETE FROM C12_PROGRAM WHERE KAISYA_CD = '0002'")
        Sql("DELETE FROM M29_TANTO WHERE KAISYA_CD = '0002'")
        Sql("INSERT INTO M02_KAISYA (KAISYA_CD, KAISYA_NM, KAISYA_RYK) VALUES ('0002', '第二商事', '第二')")
        Sql("INSERT INTO C12_PROGRAM (KAISYA_CD, PG_ID, PG_NM) VALUES ('0002', 'D11', '売上入力')")
        Sql("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, BUKA_CD) VALUES ('0002', '0001', '二社 太郎', '0002')")
        Try
            Using f As New frmKaisyaSet, dlg As New ModalCatcher
                f.Show()
                Application.DoEvents()
                Dim lst = DirectCast(Ctl(f, "lstKaisya"), ListBox)
                ' Each list entry starts with its company code, so the index of the one beginning
                ' "0002" is selected.
                lst.SelectedIndex = lst.Items.Cast(Of String).ToList().FindIndex(Function(s) s.StartsWith("0002"))
                DirectCast(Ctl(f, "btnOk"), Button).PerformClick()
            End Using
            Assert.That(gstrKaiCd, [Is].EqualTo("0002"))
            Assert.That(gstrFormCaption, [Is].EqualTo("第二商事"))
            Assert.That({gstrKaiRyk, m_InpManNm, gstrInpBuka}, [Is].EqualTo({"第二", "二社 太郎", "0002"}), "read again as the start reads them")
            Using f As New frmDelKaisyaData, dlg As New ModalCatcher
                f.Show()
                Application.DoEvents()
                ' While 0002 is the current company, deleting it is refused with exactly one
                ' message.
                DirectCast(Ctl(f, "lstKaisya"), ListBox).SelectedItem = "0002"
                DirectCast(Ctl(f, "btnDel"), Button).PerformClick()
                Assert.That(dlg.Messages.Single, [Is].EqualTo("処理中の会社のデータは削除できません。"))
            End Using
        Finally
            ' Puts company 0001 back and reads the login again even if an assertion failed, so the
            ' rest of this test and later tests run as 0001.
            gstrKaiCd = "0001"
            FK01_ReadLoginInfo("")
            SetLoginInfo()
        End Try
        Using f As New frmDelKaisyaData, dlg As New ModalCatcher
            f.Show()
            Application.DoEvents()
            DirectCast(Ctl(f, "lstKaisya"), ListBox).SelectedItem = "0002"
            DirectCast(Ctl(f, "btnDel"), Button).PerformClick()
            ' Last is used because more than one message can appear. The final message reports the
            ' deletion.
            Assert.That(dlg.Messages.Last, [Is].EqualTo("削除しました。"))
        End Using
        ' Deleting 0002 removes both its C12 and M02 rows, so the sum is 0, while 0001's programs
        ' stay.
        Assert.That(Count("SELECT COUNT(*) FROM C12_PROGRAM WHERE KAISYA_CD = '0002'") + Count("SELECT COUNT(*) FROM M02_KAISYA WHERE KAISYA_CD = '0002'"), [Is].EqualTo(0))
        Assert.That(Count("SELECT COUNT(*) FROM C12_PROGRAM WHERE KAISYA_CD = '0001'"), [Is].GreaterThan(0))
    End Sub

End Class
