Imports FarPoint.Win.Spread
Imports NUnit.Framework

''' <summary>
''' F81 承認確認 through FRM_F81_001 as its program starts it, in a company of its own ("T81"): approver A1 approves
''' or sends back the slips of S1 (A1 its end approver) and S2 (orders: A1 first approver up to 100,000, B1 above,
''' none under 10,000), and mails go through MailKit to the SMTP stand-in (stubs/Smtp) on a port of its own.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ApprovalTests

    ''' <summary>
    ''' Company code of every seeded row; Clean and Rows filter on it, so rows of other companies in
    ''' the same database are left alone.
    ''' </summary>
    Private Const C_KAI As String = "T81"
    ''' <summary>
    ''' Tables Clean empties for company T81 before and after each test; a table the test seeds or
    ''' the screen writes to that is not listed here would keep its rows into the next test.
    ''' </summary>
    Private Shared ReadOnly C_TABLES As String() = {"M29_TANTO", "M30_KENGEN", "C14_ACTIVE_PG", "C16_OPERATION_LOG", "D01_MIT_HD", "D02_MIT_BD",
                                                   "D06_JYU_HD", "D07_JYU_BD", "M32_TOKSK", "D11_URI_HD", "D12_URI_BD", "M42_SIRSK", "D31_SIR_HD", "D32_SIR_BD"}
    ''' <summary>
    ''' Folder of the test assembly. The UDL file, the ini file, the certificate folder and the mail
    ''' folder all sit under it.
    ''' </summary>
    Private ReadOnly m_dir As String = TestContext.CurrentContext.TestDirectory
    Private m_cn As Com01
    Private Shared s_smtp As SmtpStandIn.SmtpServer
    Private Shared s_mailDir As String

    <OneTimeSetUp>
    Public Sub StartSmtp()
        s_mailDir = IO.Path.Combine(m_dir, "F81Mail")
        ' The server knows only account t81a1 with password a1-pass. These match A1's MAIL_ACCOUNT
        ' and MAIL_PASS in M29_TANTO, so mail sent as A1 can log in.
        Dim accounts As New Dictionary(Of String, String) From {{"t81a1", "a1-pass"}}
        ' Port 0 is passed here, and SetUp reads the port in use from s_smtp.Port after Start has
        ' run.
        s_smtp = New SmtpStandIn.SmtpServer(0, s_mailDir, accounts, SmtpStandIn.LocalCertificate.Ensure(IO.Path.Combine(m_dir, "Smtp")))
        s_smtp.Start()
    End Sub

    <OneTimeTearDown>
    Public Sub StopSmtp()
        s_smtp.Dispose()
    End Sub

    <SetUp>
    Public Sub SetUp()
        m_cn = New Com01
        ' Every test needs the database, so a failed open stops the test here rather than inside
        ' the screen.
        Assert.That(m_cn.OpenUdl(IO.Path.Combine(m_dir, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        ' The screen reads these globals in place of a command line: the connection, company T81,
        ' logged-in staff A1, the terminal, program ID F81 and the ini file it writes to.
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        gstrInpMan = "A1"
        gstrTanmatu = "T81PC"
        gstrTanmatuName = "t81"
        gstrPgID = "F81"
        gintKyokaKbn = 63
        gstrExeDirNm = m_dir
        gstrMyPgIniFullPath = IO.Path.Combine(m_dir, "FkHb_F81_test.ini")
        ' Cleared here; OpenAndSearch and the tests set the slip type before they create the form.
        gstrTsutiDenpyo = ""
        ' Approval is on for every slip type, so each slip type of the screen has slips to list.
        gunyMIT_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn
        gunyJYU_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn
        gunyURI_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn
        gunyHTU_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn
        gunySIR_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn
        ' Empty here; Sale_ApproveAll_OneSlipBeforeTheInputDate sets an earliest input date of its
        ' own.
        gunyINP_MIN_YMD = ""
        gunySMTP_SERVER = "localhost"
        gunyMAIL_PORT = s_smtp.Port
        gunyMAIL_SECURITY = genmMailSecurity.TLS
        MDL_F81_001.m_Mail.Initialize()      ' as MDL_F81_Main.Main does
        ' Clean runs first to remove rows left by a run that stopped before TearDown, so the
        ' inserts below cannot collide with them.
        Clean()
        ' Mails from earlier tests are deleted so that Mails() returns only this test's messages;
        ' the Single and Empty checks rely on that.
        If IO.Directory.Exists(s_mailDir) Then
            For Each f As String In IO.Directory.GetFiles(s_mailDir) : IO.File.Delete(f) : Next
        End If
        ' A1 is the approver, with a mail login. B1 has only an address and no account. The screen
        ' runs as A1 unless a test changes gstrInpMan.
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, MAIL, MAIL_ACCOUNT, MAIL_PASS) VALUES " &
             "('T81', 'A1', '承認 一郎', 'a1@t81.localhost', 't81a1', 'a1-pass'), ('T81', 'B1', '部長 二郎', 'b1@t81.localhost', '', '')")
        ' S1 names A1 as end approver for quotes, orders, sales and purchases, so every slip of S1
        ' is A1's to approve.
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, MAIL, MIT_END_APPROVER_MAIN, JYU_END_APPROVER_MAIN, URI_END_APPROVER_MAIN, SIR_END_APPROVER_MAIN) VALUES " &
             "('T81', 'S1', '営業 三郎', 's1@t81.localhost', 'A1', 'A1', 'A1', 'A1')")
        ' Orders of S2 under 10,000 need no approval, those up to 100,000 go to first approver A1,
        ' and those above go to end approver B1. Orders 1 (80,000), 2 (120,000) and 3 (5,000)
        ' below fall one in each band.
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, MAIL, JYU_NOT_APPROVAL_FL, JYU_NOT_APPROVAL_KIN, JYU_FIRST_APPROVAL_FL, JYU_FIRST_APPROVAL_KIN, " &
             "JYU_FIRST_APPROVER_MAIN, JYU_END_APPROVER_MAIN) VALUES ('T81', 'S2', '営業 四郎', 's2@t81.localhost', 1, 10000, 1, 100000, 'A1', 'B1')")
        ' One fixed timestamp for CHG_YMD, TRK_YMD and MNT_YMD of every seeded row.
        Const T As String = "'2024-07-05 09:00:00'"
        ' Quote 1 of S1 with APPROVAL_FL 1, which the list shows as 申請中.
        Exec("INSERT INTO D01_MIT_HD (KAISYA_CD, MDATA_NO, MIT_NO, DEN_YMD, TOKSK_CD, TOKSK_NM1, TAN_CD, APPROVAL_FL, DENHA_FL, CHG_YMD, TRK_YMD, MNT_YMD) VALUES " &
             "('T81', 1, '        1', '2024/07/01', 'C1', '一号商店', 'S1', 1, 0, " & T & ", " & T & ", " & T & ")")
        Exec("INSERT INTO D02_MIT_BD (KAISYA_CD, MDATA_NO, MMEI_SEQ, LINE_NO, ZEIOFF, GEN_ZEIOFF, CHG_YMD, TRK_YMD, MNT_YMD) VALUES ('T81', 1, 1, 1, 50000, 30000, " & T & ", " & T & ", " & T & ")")
        ' Three orders of S2. Their bodies below carry 80,000, 120,000 and 5,000, one per approval
        ' band.
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, TOKSK_CD, TOKSK_NM1, TAN_CD, APPROVAL_FL, DENHA_FL, CHG_YMD, TRK_YMD, MNT_YMD) VALUES " &
             "('T81', 1, '        1', '2024/07/02', 'C1', '一号商店', 'S2', 1, 0, " & T & ", " & T & ", " & T & "), " &
             "('T81', 2, '        2', '2024/07/02', 'C1', '一号商店', 'S2', 1, 0, " & T & ", " & T & ", " & T & "), " &
             "('T81', 3, '        3', '2024/07/02', 'C1', '一号商店', 'S2', 1, 0, " & T & ", " & T & ", " & T & ")")
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, LINE_NO, ZEIOFF, GEN_ZEIOFF, CHG_YMD, TRK_YMD, MNT_YMD) VALUES " &
             "('T81', 1, 1, 1, 80000, 60000, " & T & ", " & T & ", " & T & "), ('T81', 2, 1, 1, 120000, 90000, " & T & ", " & T & ", " & T & "), " &
             "('T81', 3, 1, 1, 5000, 4000, " & T & ", " & T & ", " & T & ")")
        ' Customer C1 and supplier V1 are the masters that the sale and purchase slips refer to.
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, SEQSK_CD) VALUES ('T81', 'C1', '一号商店', 'C1')")
        ' Sale 1 of S1 with KEIJO_FL 0. The sale test expects 1 after approval.
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, TOKSK_CD, TOKSK_NM1, TAN_CD, APPROVAL_FL, KEIJO_FL, GENKAKE_FL, DEN_FL, CHG_YMD, TRK_YMD, MNT_YMD) VALUES " &
             "('T81', 1, 1, '2024/07/03', 'C1', '一号商店', 'S1', 1, 0, 2, 0, " & T & ", " & T & ", " & T & ")")
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, KIN, ZEIOFF, GEN_ZEIOFF, CHG_YMD, TRK_YMD, MNT_YMD) VALUES ('T81', 1, 1, 1, 30000, 30000, 20000, " & T & ", " & T & ", " & T & ")")
        Exec("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIHSK_CD) VALUES ('T81', 'V1', '一号物産', 'V1')")
        ' Purchase 1 of S1, unposted. The send-back test checks that KEIJO_FL stays 0.
        Exec("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, SIHSK_CD, SIRSK_NM1, TAN_CD, APPROVAL_FL, KEIJO_FL, GENKAKE_FL, CHG_YMD, TRK_YMD, MNT_YMD) VALUES " &
             "('T81', 1, 1, '2024/07/04', 'V1', 'V1', '一号物産', 'S1', 1, 0, 2, " & T & ", " & T & ", " & T & ")")
        Exec("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, KIN, ZEIOFF, CHG_YMD, TRK_YMD, MNT_YMD) VALUES ('T81', 1, 1, 1, '110', 6000, 6000, " & T & ", " & T & ", " & T & ")")
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' OpenForms is copied to a list first, because closing a form removes it from that
        ' collection and enumerating it directly would then fail.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        Clean()
        m_cn.Close()
        ' The screen writes its ini file during a test; deleting it keeps one test's saved state
        ' out of the next.
        IO.File.Delete(gstrMyPgIniFullPath)
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, C_KAI)
        Next
    End Sub

    Private Sub Exec(ByVal PI_Sql As String)
        ' The SQL text is the failure message, so a bad seed statement shows which one failed.
        Assert.That(m_cn.RunSql(PI_Sql), [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Sql)
    End Sub

    Private Function Rows(ByVal PI_Sql As String) As String()
        Dim ds As New DataSet
        ' The company code fills @P1, and a failed query gives an empty array that then fails the
        ' caller's equality check. Each row becomes its values joined by "|" and trimmed, so a
        ' padded number such as '        1' compares as "1".
        If m_cn.ExecuteAdapter(PI_Sql, ds, "", C_KAI) <> Com01Def.Com01Err.Ok Then Return {}
        Return ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) CStr(v).Trim))).ToArray
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal PI_Form As Form, ByVal PI_Name As String) As T
        ' The True argument makes Find search nested containers too. The first match is taken, and
        ' a name with no match throws.
        Return DirectCast(PI_Form.Controls.Find(PI_Name, True)(0), T)
    End Function

    Private Shared Function Sheet(ByVal PI_Form As Form) As SheetView
        Return Ctl(Of FpSpread)(PI_Form, "spd1").Sheets(0)
    End Function

    ''' <summary>Starts the screen for the slip type the menu passes (mit/jyu/uri/htu/sir) and searches (F1).</summary>
    Private Shared Function OpenAndSearch(ByVal PI_Denpyo As String) As FRM_F81_001
        ' The form reads the slip type from this global while it starts, so the global is set
        ' before New.
        gstrTsutiDenpyo = PI_Denpyo
        Dim f As New FRM_F81_001
        f.Show()
        ' Lets the messages queued by Show run before the search button is clicked.
        Application.DoEvents()
        Click(f, "btnKensaku")
        Return f
    End Function

    Private Shared Sub Click(ByVal PI_Form As Form, ByVal PI_Name As String)
        Ctl(Of Button)(PI_Form, PI_Name).PerformClick()
        ' Runs pending messages so that whatever the click posts is handled before the test checks
        ' the result.
        Application.DoEvents()
    End Sub

    ''' <summary>Per row: approval code, 承認 column, mail column, staff, status, slip No, to-set code (column 14).</summary>
    Private Shared Function Listed(ByVal PI_Form As Form) As String()
        Dim sh As SheetView = Sheet(PI_Form)
        ' For example, an approved quote row reads "4|承認|宛先 有|営業 三郎|申請中|1|4": approval code 4, 承認
        ' chosen, a recipient present, the staff, the status, slip No 1 and 4 in column 14. Blank
        ' cells give empty fields, as in "0|||…".
        Return Enumerable.Range(0, sh.RowCount).Select(Function(i) String.Join("|", {0, 1, 2, 4, 5, 6, 14}.Select(Function(c) sh.Cells(i, c).Text.Trim))).ToArray
    End Function

    ''' <summary>A key pressed on a control, as its KeyDown handlers receive it.</summary>
    Private Shared Sub Key(ByVal PI_Ctl As Control, ByVal PI_Key As Keys)
        ' OnKeyDown is protected, so it is reached through reflection. Calling it raises KeyDown
        ' the way a real key press would, without needing focus.
        PI_Ctl.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(PI_Ctl, {New KeyEventArgs(PI_Key)})
        Application.DoEvents()
    End Sub

    Private Shared Function Mails() As MimeKit.MimeMessage()
        If Not IO.Directory.Exists(s_mailDir) Then Return {}
        ' Files are sorted by path so that several mails come back in a stable order.
        Return IO.Directory.GetFiles(s_mailDir, "*.eml").OrderBy(Function(p) p).Select(Function(p) MimeKit.MimeMessage.Load(p)).ToArray
    End Function

    <Test>
    Public Sub Start_RefusesAStaffMemberWhoApprovesNothing()
        ' S1 has approvers of its own but is set as approver for nothing.
        gstrInpMan = "S1"
        Using dlg As New ModalCatcher
            ' The form is only constructed, never shown. The refusal happens while it is built,
            ' leaving DialogResult Abort and exactly one message.
            Dim f As New FRM_F81_001
            Application.DoEvents()
            Assert.That(f.DialogResult, [Is].EqualTo(DialogResult.Abort))
            Assert.That(dlg.Messages, [Is].EqualTo({"承認者に設定されていないため" & vbCrLf & "起動できません"}))
            f.Dispose()
        End Using
    End Sub

    <Test>
    Public Sub Quote_ApproveAll_F5_WritesTheApproval_AndMailsTheSlipsStaff()
        ' ModalCatcher is opened after OpenAndSearch, so it holds only the messages of the steps
        ' that follow.
        Using f = OpenAndSearch("mit"), dlg As New ModalCatcher
            Assert.That(Ctl(Of Control)(f, "cboDenpyo").Text, [Is].EqualTo("見積"))
            Assert.That(Listed(f), [Is].EqualTo({"0|||営業 三郎|申請中|1|4"}))
            ' Approve-all followed by clear-all must bring the row back to its searched state.
            Click(f, "btnAllApproval")
            Click(f, "btnAllNotApproval")
            Assert.That(Listed(f), [Is].EqualTo({"0|||営業 三郎|申請中|1|4"}), "全て承認解除 clears the choices")
            Click(f, "btnAllApproval")
            ' Ticking the mail box puts 宛先 有 in the mail column, because S1 has a mail address.
            Ctl(Of CheckBox)(f, "chkApproveMail").Checked = True
            Assert.That(Listed(f), [Is].EqualTo({"4|承認|宛先 有|営業 三郎|申請中|1|4"}))
            Click(f, "btnF5")
            ' F5 asks for confirmation, then updates the slip and reports one mail sent to S1.
            Assert.That(dlg.Messages, [Is].EqualTo({"設定した内容で承認状況を更新しますがよろしいですか？", "メールを1件送信しました"}))
        End Using
        ' The approval is stamped with approver A1, today's date and CNTER 1.
        Assert.That(Rows("SELECT APPROVAL_FL, APPROVER_CD, APPROVAL_YMD, CNTER FROM D01_MIT_HD WHERE KAISYA_CD = @P1"),
                    [Is].EqualTo({"4|A1|" & Now.ToString("yyyy/MM/dd") & "|1"}))
        ' One 更新 row in the operation log names the action, the quote No and the slip date.
        Assert.That(Rows("SELECT SYORI, NAIYOU FROM C16_OPERATION_LOG WHERE KAISYA_CD = @P1 AND SYORI = '更新'"), [Is].EqualTo({"更新|承認, 見積No: 1, 伝票日付: 2024/07/01"}))
        Dim m = Mails().Single
        ' The mail goes from the approver's address to the address of the slip's staff.
        Assert.That(m.From.Mailboxes.Single.Address, [Is].EqualTo("a1@t81.localhost"))
        Assert.That(m.To.Mailboxes.Single.Address, [Is].EqualTo("s1@t81.localhost"))
        Assert.That(m.Subject, [Is].EqualTo("伝票承認メール"))
        Assert.That(m.TextBody, Does.Contain("得意先名：一号商店").And.Contain("上記の見積伝票が、承認者：承認 一郎によって承認されました。"))
    End Sub

    <Test>
    Public Sub Order_AmountRules_GiveEachSlipToItsApprover()
        Using f = OpenAndSearch("jyu"), dlg As New ModalCatcher
            Assert.That(Listed(f), [Is].EqualTo({"0|||営業 四郎|申請中|1|4"}), "80,000: first approver A1; 5,000: needs no approval")
        End Using
        ' The same search run as B1, the end approver, who sees only order 2.
        gstrInpMan = "B1"
        Using f = OpenAndSearch("jyu"), dlg As New ModalCatcher
            Assert.That(Listed(f), [Is].EqualTo({"0|||営業 四郎|申請中|2|4"}), "120,000: above A1's limit, to end approver B1")
        End Using
    End Sub

    <Test>
    Public Sub Purchase_SendBackWithTheCombo_LeavesItUnposted_AndTheApproverSeesItUnderSentBack()
        Using f = OpenAndSearch("sir"), dlg As New ModalCatcher
            ' The in-cell editor of the 承認 column; right after the search it already stands over
            ' row 0.
            Dim cbo = Ctl(Of GrapeCity.Win.Editors.GcComboBox)(f, "cboApproval")
            Assert.That(cbo.Visible, [Is].True, "the editor stands on the first row's 承認 cell")
            ' The item is found by its text, so the test does not depend on the order of the
            ' combo's items.
            cbo.SelectedIndex = cbo.Items.Cast(Of GrapeCity.Win.Editors.ListItem).ToList().FindIndex(Function(it) it.Text = "差戻")
            ' Enter commits the editor's choice to the row, which sets approval code 2 for 差戻.
            Key(cbo, Keys.Enter)
            ' The row shows 宛先 無 because the mail box is not ticked, so F5 sends nothing.
            Assert.That(Listed(f), [Is].EqualTo({"2|差戻|宛先 無|営業 三郎|申請中|1|4"}))
            Click(f, "btnF5")
            ' Only the confirmation appears; with no mail there is no sent-count message.
            Assert.That(dlg.Messages, [Is].EqualTo({"設定した内容で承認状況を更新しますがよろしいですか？"}))
        End Using
        ' Sent back by A1 and not posted: KEIJO_FL stays 0.
        Assert.That(Rows("SELECT APPROVAL_FL, APPROVER_CD, KEIJO_FL FROM D31_SIR_HD WHERE KAISYA_CD = @P1"), [Is].EqualTo({"2|A1|0"}))
        Assert.That(Mails(), [Is].Empty)
        gstrTsutiDenpyo = "sir"
        ' A new form is used here instead of OpenAndSearch, because the status boxes must change
        ' before the search.
        Using f As New FRM_F81_001, dlg As New ModalCatcher
            f.Show()
            Application.DoEvents()
            ' Only 差戻 slips are searched. The same slip now shows status 差戻 with nothing chosen.
            Ctl(Of CheckBox)(f, "chkApplying").Checked = False
            Ctl(Of CheckBox)(f, "chkBack").Checked = True
            Click(f, "btnKensaku")
            Assert.That(Listed(f), [Is].EqualTo({"0|||営業 三郎|差戻|1|4"}))
        End Using
    End Sub

    <Test>
    Public Sub Sale_MailButtonOpensTheEditor_TheEditedMailGoesOut_AndTheApprovalPostsTheSlip()
        ' Set by the timer handler once the editor appears; it stays Nothing if the editor never
        ' shows.
        Dim shown As String = Nothing
        ' A WinForms Timer ticks on the UI thread, so its handler can work the editor while the
        ' click on the mail button is still running.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim ed As FRM_F81_002 = Application.OpenForms.OfType(Of FRM_F81_002)().FirstOrDefault()
                               ' The timer keeps ticking until the editor exists and is visible,
                               ' then stops, so the handler acts only once.
                               If ed Is Nothing OrElse Not ed.Visible Then Exit Sub
                               t.Stop()
                               ' Records the recipient and subject the editor opened with, then
                               ' replaces the subject and presses OK.
                               shown = Ctl(Of Control)(ed, "cboAtesaki").Text & "|" & Ctl(Of Control)(ed, "txtKenmei").Text
                               Ctl(Of Control)(ed, "txtKenmei").Text = "売上の承認"
                               Ctl(Of Button)(ed, "btnOk").PerformClick()
                           End Sub
        Using f = OpenAndSearch("uri"), dlg As New ModalCatcher
            Click(f, "btnAllApproval")
            Key(Ctl(Of Control)(f, "cboApproval"), Keys.Right)
            t.Start()
            Click(f, "btnEditor_MailText")
            t.Dispose()
            ' The editor opened with S1's address and the default subject.
            Assert.That(shown, [Is].EqualTo("s1@t81.localhost|伝票承認メール"))
            Assert.That(Listed(f), [Is].EqualTo({"4|承認|宛先 有|営業 三郎|申請中|1|4"}))
            Click(f, "btnF5")
            Assert.That(dlg.Messages, [Is].EqualTo({"設定した内容で承認状況を更新しますがよろしいですか？", "メールを1件送信しました"}))
        End Using
        ' The subject edited in the editor is the one sent.
        Assert.That(Mails().Single.Subject, [Is].EqualTo("売上の承認"))
        ' Approval posts the sale: KEIJO_FL goes from 0 to 1.
        Assert.That(Rows("SELECT APPROVAL_FL, APPROVER_CD, KEIJO_FL FROM D11_URI_HD WHERE KAISYA_CD = @P1"), [Is].EqualTo({"4|A1|1"}))
    End Sub

    <Test>
    Public Sub Sale_ApproveAll_OneSlipBeforeTheInputDate_SavesNone_AndSaysWhy()
        Const T As String = "'2024-07-05 09:00:00'"
        ' Sale 2 is dated 2024/06/28, before the earliest input date of 2024/07/01 set below.
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, TOKSK_CD, TOKSK_NM1, TAN_CD, APPROVAL_FL, KEIJO_FL, GENKAKE_FL, DEN_FL, CHG_YMD, TRK_YMD, MNT_YMD) VALUES " &
             "('T81', 2, 2, '2024/06/28', 'C1', '一号商店', 'S1', 1, 0, 2, 0, " & T & ", " & T & ", " & T & ")")
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, KIN, ZEIOFF, GEN_ZEIOFF, CHG_YMD, TRK_YMD, MNT_YMD) VALUES ('T81', 2, 1, 1, 40000, 40000, 20000, " & T & ", " & T & ", " & T & ")")
        gunyINP_MIN_YMD = "2024/07/01"
        Using f = OpenAndSearch("uri"), dlg As New ModalCatcher
            Click(f, "btnAllApproval")
            ' Both sales are listed and approved, with sale 2 first in the list.
            Assert.That(Listed(f), [Is].EqualTo({"4|承認|宛先 無|営業 三郎|申請中|2|4", "4|承認|宛先 無|営業 三郎|申請中|1|4"}))
            Click(f, "btnF5")
            ' One slip outside the date range stops the whole update, and the message names the
            ' earliest allowed date.
            Assert.That(dlg.Messages, [Is].EqualTo({"設定した内容で承認状況を更新しますがよろしいですか？", "伝票日付には、入力可能年月日自(2024/07/01)以降の日付のみ指定可能です。"}))
            Assert.That(Listed(f).Length, [Is].EqualTo(2), "the list stays for another try")
        End Using
        ' Neither sale changed. Both are still APPROVAL_FL 1 and KEIJO_FL 0, including sale 1,
        ' whose date is allowed.
        Assert.That(Rows("SELECT DATA_NO, APPROVAL_FL, KEIJO_FL FROM D11_URI_HD WHERE KAISYA_CD = @P1 ORDER BY DATA_NO"), [Is].EqualTo({"1|1|0", "2|1|0"}))
    End Sub

    <Test>
    Public Sub Order_SentBack_WithTheSubApproverOption_ItsFirstApproverMainOrSubGetsTheApproveAction()
        Const T As String = "'2024-07-05 09:00:00'"
        ' Order 1 (80,000) of S2 becomes a slip that A1 has sent back.
        Exec("UPDATE D06_JYU_HD SET APPROVAL_FL = 2, APPROVER_CD = 'A1' WHERE KAISYA_CD = 'T81' AND JDATA_NO = 1")
        ' S3's orders up to 100,000 go to first approver B1, with A1 as sub. S3's order 4 of
        ' 50,000 is also sent back by A1.
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, MAIL, JYU_FIRST_APPROVAL_FL, JYU_FIRST_APPROVAL_KIN, JYU_FIRST_APPROVER_MAIN, JYU_FIRST_APPROVER_SUB, " &
             "JYU_END_APPROVER_MAIN) VALUES ('T81', 'S3', '営業 五郎', 's3@t81.localhost', 1, 100000, 'B1', 'A1', 'B1')")
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, TOKSK_CD, TOKSK_NM1, TAN_CD, APPROVAL_FL, APPROVER_CD, DENHA_FL, CHG_YMD, TRK_YMD, MNT_YMD) VALUES " &
             "('T81', 4, '        4', '2024/07/02', 'C1', '一号商店', 'S3', 2, 'A1', 0, " & T & ", " & T & ", " & T & ")")
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, LINE_NO, ZEIOFF, GEN_ZEIOFF, CHG_YMD, TRK_YMD, MNT_YMD) VALUES ('T81', 4, 1, 1, 50000, 30000, " & T & ", " & T & ", " & T & ")")
        gstrTsutiDenpyo = "jyu"
        Using f As New FRM_F81_001, dlg As New ModalCatcher
            f.Show()
            Application.DoEvents()
            Ctl(Of CheckBox)(f, "chkApplying").Checked = False
            Ctl(Of CheckBox)(f, "chkBack").Checked = True
            ' With the sub-approver box ticked, A1 also sees S3's order, for which A1 is only the
            ' sub first approver.
            Ctl(Of CheckBox)(f, "chkApproverSub").Checked = True
            Click(f, "btnKensaku")
            Assert.That(Listed(f), [Is].EqualTo({"0|||営業 四郎|差戻|1|4", "0|||営業 五郎|差戻|4|4"}), "A1 is the first approver of S2's orders (main) and of S3's (sub)")
            ' Approve-all sets 承認 on both sent-back rows and raises no message.
            Click(f, "btnAllApproval")
            Assert.That(Listed(f), [Is].EqualTo({"4|承認|宛先 無|営業 四郎|差戻|1|4", "4|承認|宛先 無|営業 五郎|差戻|4|4"}))
            Assert.That(dlg.Messages, [Is].Empty)
        End Using
    End Sub

    <Test>
    Public Sub MailCheck_WithoutSmtpSettings_IsRefused()
        ' With an empty SMTP server, ticking the mail box must be refused.
        gunySMTP_SERVER = ""
        Using f = OpenAndSearch("jyu"), dlg As New ModalCatcher
            Click(f, "btnAllApproval")
            Dim chk = Ctl(Of CheckBox)(f, "chkApproveMail")
            chk.Checked = True
            ' The box unticks itself after the message is shown.
            Assert.That(chk.Checked, [Is].False)
            Assert.That(dlg.Messages, [Is].EqualTo({"運用設定でメール送信SMTPサーバ＆メール送信ポート番号を設定して下さい"}))
        End Using
    End Sub

    <Test>
    Public Sub DoubleClick_StartsTheSlipsProgram_AndSaysSoWhenItIsMissing()
        Using f = OpenAndSearch("jyu"), dlg As New ModalCatcher
            ' The handler is private, so it is called through reflection with a left click on row
            ' 0, column 1.
            Dim h = f.GetType().GetMethod("spd1_CellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            h.Invoke(f, {Ctl(Of FpSpread)(f, "spd1"), New CellClickEventArgs(0, 1, 0, 0, MouseButtons.Left, False, False)})
            ' The slip's program cannot be started from the test folder, and the text of that
            ' failure is what the screen shows.
            Assert.That(dlg.Messages.Single, Does.StartWith("Cannot find the specified file"))
            ' The form is enabled again after the failed start.
            Assert.That(f.Enabled, [Is].True)
        End Using
    End Sub

End Class
