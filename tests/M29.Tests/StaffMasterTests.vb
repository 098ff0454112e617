Imports System.ComponentModel
Imports System.Reflection
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports NUnit.Framework

''' <summary>
''' M29 担当者登録: StaffRegistrationForm as the program starts it, in a company of its own ("0938") with office 01,
''' departments B1 (営業部) and B2, staff 0001 (the user), 0002 (approved by 0001) and 0003.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class StaffMasterTests

    ''' <summary>
    ''' Every insert, lookup and delete is filtered on this company code, so rows of other companies
    ''' are left alone.
    ''' </summary>
    Private Const KAI As String = "0938"
    ''' <summary>
    ''' One fixed timestamp for the TRK_YMD and MNT_YMD columns of every seeded row.
    ''' </summary>
    Private Const TS As String = "2024-04-01 09:00:00"

    <OneTimeSetUp>
    Public Sub Connect()
        Dim msg As String = ""
        ' The returns of these two calls are not checked; only FK01_OpenDb is asserted.
        FK01_SetCommandLine({KAI, "0001", "T038", "host38"}, msg)
        FK01_SetDirectories(TestContext.CurrentContext.TestDirectory, msg)
        Assert.That(FK01_OpenDb(msg), [Is].EqualTo(0), msg)
        gstrPgID = "M29"
        ' A fresh ini path under the temp directory for this run; Disconnect deletes whatever was
        ' written there.
        gstrMyPgIniFullPath = IO.Path.Combine(IO.Path.GetTempPath(), "M29Tests_" & Guid.NewGuid().ToString("N") & ".ini")
    End Sub

    <OneTimeTearDown>
    Public Sub Disconnect()
        If IO.File.Exists(gstrMyPgIniFullPath) Then IO.File.Delete(gstrMyPgIniFullPath)
    End Sub

    <SetUp>
    Public Sub Seed()
        ' Clean runs first, so rows left by an aborted earlier run cannot make the inserts below
        ' fail on duplicate keys.
        Clean()
        ' These are process-wide globals, reset before every test; the password test changes
        ' gstrInpMan to 9999, and this line puts it back for the next one.
        gstrInpMan = "0001"
        gintKyokaKbn = KENGEN_ALL
        gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi
        gunyMIT_APPROVAL_DENPYO = FKDef.genmSiyoKbn.SiyoOn
        gunyJYU_APPROVAL_DENPYO = FKDef.genmSiyoKbn.SiyoOn
        gunyURI_APPROVAL_DENPYO = FKDef.genmSiyoKbn.SiyoOn
        gunyHTU_APPROVAL_DENPYO = FKDef.genmSiyoKbn.SiyoOn
        gunySIR_APPROVAL_DENPYO = FKDef.genmSiyoKbn.SiyoOn
        Ins("M20_JIGYOUSYO", "JIGYOU_CD", "01", "JIGYOU_NM", "本社", "JIGYOU_RM", "本社", "TRK_YMD", TS, "MNT_YMD", TS)
        Ins("M28_BUKA", "BUKA_CD", "B1", "BUKA_NM", "営業部", "BUKA_RM", "営業", "JIGYOU_CD", "01", "TRK_YMD", TS, "MNT_YMD", TS)
        Ins("M28_BUKA", "BUKA_CD", "B2", "BUKA_NM", "総務部", "BUKA_RM", "総務", "JIGYOU_CD", "01", "TRK_YMD", TS, "MNT_YMD", TS)
        Ins("M29_TANTO", "TAN_CD", "0001", "TAN_NM", "販売 太郎", "TAN_RM", "販売", "BUKA_CD", "B1", "PASS", "pw1", "TRK_YMD", TS, "MNT_YMD", TS)
        ' Staff 0002 names 0001 as final sales approver with flag 1 and amount 99999999999; this
        ' link is what blocks deleting 0001 and what the copy test moves to 0003.
        Ins("M29_TANTO", "TAN_CD", "0002", "TAN_NM", "営業 花子", "TAN_RM", "営業", "BUKA_CD", "B1", "PASS", "pw2",
            "URI_END_APPROVAL_FL", 1, "URI_END_APPROVAL_KIN", 99999999999D, "URI_END_APPROVER_MAIN", "0001", "TRK_YMD", TS, "MNT_YMD", TS)
        ' Staff 0003 has no password and belongs to B2, the department whose short name the
        ' new-staff test expects.
        Ins("M29_TANTO", "TAN_CD", "0003", "TAN_NM", "総務 次郎", "TAN_RM", "総務", "BUKA_CD", "B2", "TRK_YMD", TS, "MNT_YMD", TS)
    End Sub

    <TearDown>
    Public Sub Clean()
        ' No transaction wraps these tests, so the saves are really written and are removed here
        ' per table, including the slip, active-program and operation-log rows of the company.
        For Each t As String In {"M20_JIGYOUSYO", "M28_BUKA", "M29_TANTO", "D01_MIT_HD", "D11_URI_HD", "C14_ACTIVE_PG", "C16_OPERATION_LOG"}
            Assert.That(gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, KAI), [Is].GreaterThanOrEqualTo(0), t)
        Next
    End Sub

    ''' <summary>INSERT INTO PI_Table (KAISYA_CD, name1, name2 ...) of the test company with the values after each name.</summary>
    Private Shared Sub Ins(ByVal PI_Table As String, ByVal ParamArray PI_NameVal() As Object)
        ' KAISYA_CD is always @P1 bound to KAI; each name/value pair after it adds one column and
        ' @Pn, where n is the count of values so far. Ins("T","A",1,"B",2) gives INSERT INTO T
        ' (KAISYA_CD, A, B) VALUES (@P1, @P2, @P3) with {KAI, 1, 2}.
        Dim cols As New List(Of String) From {"KAISYA_CD"}
        Dim prm As New List(Of String) From {"@P1"}
        Dim vals As New List(Of Object) From {KAI}
        ' Arguments come in name/value pairs, so an odd count ends in an index error at
        ' PI_NameVal(i + 1).
        For i As Integer = 0 To PI_NameVal.Length - 1 Step 2
            cols.Add(CStr(PI_NameVal(i)))
            vals.Add(PI_NameVal(i + 1))
            prm.Add("@P" & vals.Count)
        Next
        Dim sql As String = "INSERT INTO " & PI_Table & " (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", prm) & ")"
        Assert.That(gcnnMain.RunSql(sql, 0, vals.ToArray), [Is].GreaterThanOrEqualTo(0), sql)
    End Sub

    Private Shared Function Rows(ByVal PI_Sql As String) As DataRowCollection
        Dim ds As New DataSet
        ' KAI is always bound to @P1, so every query passed in filters KAISYA_CD = @P1.
        Dim rc As Integer = gcnnMain.ExecuteAdapter(PI_Sql, ds, "", KAI)
        ' Inv is accepted as well as Ok; when no table comes back, an empty row collection is
        ' returned instead of failing.
        Assert.That(rc, [Is].EqualTo(CInt(Com01Def.Com01Err.Ok)).Or.EqualTo(CInt(Com01Def.Com01Err.Inv)), PI_Sql)
        If ds.Tables.Count = 0 Then Return New DataTable().Rows
        Return ds.Tables(0).Rows
    End Function

    Private Shared Function Scalar(ByVal PI_Sql As String) As String
        Dim r As DataRowCollection = Rows(PI_Sql)
        If r.Count = 0 Then Return Nothing
        ' First column of the first row, trimmed, since stored values can carry trailing spaces
        ' (the password reads "pw1     " in the editor).
        Return CStr(r(0)(0)).Trim
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal PI_Form As Form, ByVal PI_Name As String) As T
        ' Unlike the LZ62 base helper, the first match is taken without checking the count, and no
        ' match ends in an index error.
        Return DirectCast(PI_Form.Controls.Find(PI_Name, True)(0), T)
    End Function

    Private Shared Function Worker(ByVal PI_Form As Form, ByVal PI_Name As String) As BackgroundWorker
        ' The worker is read as a property through reflection, whether public or not.
        Return DirectCast(PI_Form.GetType().GetProperty(PI_Name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(PI_Form), BackgroundWorker)
    End Function

    ''' <summary>Lets the workers run and their results reach the screen.</summary>
    Private Shared Sub WaitIdle(ByVal PI_Form As Form)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Dim idle As Integer = 0
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
            ' Any running worker or a disabled form resets the count, so the loop needs ten quiet
            ' polls in a row (about 100 ms plus DoEvents time); after 60 seconds it returns
            ' without failing.
            If Worker(PI_Form, "bgWorkerHyoji").IsBusy OrElse Worker(PI_Form, "bgWorkerKousin").IsBusy OrElse Not PI_Form.Enabled Then idle = 0 Else idle += 1
        Loop Until idle >= 10 OrElse sw.Elapsed.TotalSeconds > 60
    End Sub

    Private Shared Function Open() As StaffRegistrationForm
        Dim f As New StaffRegistrationForm
        f.Show()
        ' Waits so the first load by the workers is on the sheet before the test reads it.
        WaitIdle(f)
        Return f
    End Function

    Private Shared Function Sheet(ByVal PI_Form As Form) As SheetView
        ' ActiveSheet, so which of the three sheets comes back follows the target chosen by the
        ' radio buttons or F8.
        Return Ctl(Of FpSpread)(PI_Form, "spdMaster").ActiveSheet
    End Function

    ''' <summary>The row whose code column holds PI_Code.</summary>
    Private Shared Function RowOf(ByVal PI_Form As Form, ByVal PI_Col As Integer, ByVal PI_Code As String) As Integer
        Dim sh As SheetView = Sheet(PI_Form)
        For i As Integer = 0 To sh.RowCount - 1
            ' Text is trimmed before comparing; the AssertionException makes a missing row fail as
            ' an assertion would.
            If sh.Cells(i, PI_Col).Text.Trim = PI_Code Then Return i
        Next
        Throw New AssertionException("no row " & PI_Code)
    End Function

    Private Shared Sub Press(ByVal PI_Ctl As Control, ByVal PI_Key As Keys)
        ' OnKeyDown is sent to the given control, not to the form, so Edit can commit a cell
        ' editor with Enter.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(PI_Ctl, New Object() {New KeyEventArgs(PI_Key)})
        Application.DoEvents()
    End Sub

    ''' <summary>Moves to the cell as a click does; gives the editor that opens (Nothing: none).</summary>
    Private Shared Function Enter(ByVal PI_Form As Form, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Control
        Dim spd As FpSpread = Ctl(Of FpSpread)(PI_Form, "spdMaster")
        ' MoveActive is non-public and takes row and column; the editor it opens becomes the
        ' form's ActiveControl.
        GetType(FpSpread).GetMethod("MoveActive", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(spd, New Object() {PI_Row, PI_Col})
        Application.DoEvents()
        Dim ed As Control = PI_Form.ActiveControl
        ' When focus stays on the spread no editor opened, as on a locked cell; the password test
        ' relies on this Nothing.
        Return If(ed Is spd, Nothing, ed)
    End Function

    ''' <summary>Clicks the check box (or button) cell, as the mouse does.</summary>
    Private Shared Sub ClickCell(ByVal PI_Form As Form, ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        Dim spd As FpSpread = Ctl(Of FpSpread)(PI_Form, "spdMaster")
        ' The non-public ClickButtonCell takes the sheet, row and column; the tests use it on
        ' column 1 to mark rows for deletion.
        GetType(FpSpread).GetMethod("ClickButtonCell", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(spd, New Object() {spd.ActiveSheet, PI_Row, PI_Col})
        Application.DoEvents()
    End Sub

    ''' <summary>Types the value into the cell's editor (a list: chooses the item of that text) and presses Enter.</summary>
    Private Shared Sub Edit(ByVal PI_Form As Form, ByVal PI_Row As Integer, ByVal PI_Col As Integer, ByVal PI_Value As String)
        Dim ed As Control = Enter(PI_Form, PI_Row, PI_Col)
        ' A locked cell opens no editor, so typing into it fails here rather than silently doing
        ' nothing.
        Assert.That(ed, [Is].Not.Null, "no editor at " & PI_Row & "," & PI_Col)
        If TypeOf ed Is GcComboBox Then
            Dim cbo As GcComboBox = DirectCast(ed, GcComboBox)
            Dim idx As Integer = -1
            For i As Integer = 0 To cbo.Items.Count - 1
                ' The loop does not stop, so the last item with that text wins; a text not in the
                ' list fails below.
                If cbo.Items(i).Text = PI_Value Then idx = i
            Next
            Assert.That(idx, [Is].GreaterThanOrEqualTo(0), PI_Value & " is not offered")
            cbo.SelectedIndex = idx
        Else
            ed.Text = PI_Value
        End If
        ' Enter goes through the editor's own key handling, which commits the value as a user
        ' would.
        Press(ed, Keys.Enter)
    End Sub

    ''' <summary>Opens the list of the approval column, as the drop-down button does, and picks the item.</summary>
    Private Shared Function PickApproval(ByVal PI_Form As Form, ByVal PI_Row As Integer, ByVal PI_Col As Integer, ByVal PI_Item As Integer) As GcComboBox
        Dim cbo As GcComboBox = DirectCast(Enter(PI_Form, PI_Row, PI_Col), GcComboBox)
        ' The open handler can enable or disable items; the closed event, which applies the choice
        ' and may open the settings dialog, is raised only when the item is enabled, otherwise the
        ' selection stays unchanged.
        Raise(cbo, "OnDropDownOpened")
        If cbo.Items(PI_Item).Enabled Then
            cbo.SelectedIndex = PI_Item
            Raise(cbo, "OnDropDownClosed")
        End If
        Return cbo
    End Function

    Private Shared Sub Raise(ByVal PI_Ctl As Control, ByVal PI_Method As String)
        PI_Ctl.GetType().GetMethod(PI_Method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(PI_Ctl, New Object() {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>Acts on the next dialog of type T once it shows (it is modal: the act closes it).</summary>
    Private Shared Sub OnDialog(Of T As Form)(ByVal PI_Act As Action(Of T))
        ' A WinForms Timer ticks on the UI thread and keeps ticking inside a modal dialog's
        ' message loop, so the action runs while the call that opened the dialog is still blocked;
        ' it polls every 50 ms.
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each fm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                    If TypeOf fm Is T AndAlso fm.Visible Then
                                        ' Stopped and disposed before acting, so the timer acts on
                                        ' one dialog only, once.
                                        tm.Stop()
                                        tm.Dispose()
                                        PI_Act(DirectCast(fm, T))
                                        ' Only the first visible form of type T is handled on a
                                        ' tick.
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
    End Sub

    Private Shared Sub FKey(ByVal PI_Form As StaffRegistrationForm, ByVal PI_Btn As Button)
        ' PerformClick runs the button's handler; WaitIdle then lets the background read or save
        ' finish and reach the sheet.
        PI_Btn.PerformClick()
        WaitIdle(PI_Form)
    End Sub

    Private Shared Function OpeLog() As List(Of String)
        Dim res As New List(Of String)
        ' Only rows whose SYORI is 登録, oldest first; each entry is "SYORI|NAIYOU", both trimmed.
        For Each r As DataRow In Rows("SELECT SYORI, NAIYOU FROM C16_OPERATION_LOG WHERE KAISYA_CD = @P1 AND SYORI = '登録' ORDER BY OPE_DATE")
            res.Add(CStr(r(0)).Trim & "|" & CStr(r(1)).Trim)
        Next
        Return res
    End Function

    <Test>
    Public Sub Open_ShowsTheStaff_RadioButtonsAndF8ChooseTheSheet()
        Using dlg As New ModalCatcher, f = Open()
            Dim sh As SheetView = Sheet(f)
            ' The screen opens on sheet 2, the staff sheet: three seeded staff plus one blank row.
            Assert.That(sh, [Is].SameAs(Ctl(Of FpSpread)(f, "spdMaster").Sheets(2)))
            Assert.That(sh.RowCount, [Is].EqualTo(4), "three staff and the blank row for a new one")
            Dim r As Integer = RowOf(f, 4, "0002")
            Assert.That({sh.Cells(r, 2).Text, sh.Cells(r, 3).Text, sh.Cells(r, 5).Text}, [Is].EqualTo({"B1", "営業", "営業 花子"}))
            ' One approver, from the seeded link to 0001 and no deputy.
            Assert.That(sh.Cells(r, 15).Text, [Is].EqualTo("承認者：1名　代理承認者：0名"))
            Assert.That(sh.Cells(r, 11).Text, [Is].EqualTo("承認設定しない"))
            ' Row 3 is the blank row, already given B1, the first department.
            Assert.That(sh.Cells(3, 2).Text, [Is].EqualTo("B1"), "a new staff row starts in the first department")

            ' radTaisyo1 switches to sheet 0, the offices: office 01 plus a blank row makes 2
            ' rows.
            Ctl(Of RadioButton)(f, "radTaisyo1").PerformClick()
            WaitIdle(f)
            sh = Sheet(f)
            Assert.That(sh, [Is].SameAs(Ctl(Of FpSpread)(f, "spdMaster").Sheets(0)))
            Assert.That({sh.Cells(0, 2).Text, sh.Cells(0, 3).Text, sh.RowCount}, [Is].EqualTo(New Object() {"01", "本社", 2}))

            ' Armed before F8 because the dialog is modal and F8 does not return until it closes.
            OnDialog(Of TargetSelectionForm)(Sub(d)
                                                 Assert.That(Ctl(Of RadioButton)(d, "radJigyou").Checked, [Is].True, "the dialog starts on the shown sheet")
                                                 Ctl(Of RadioButton)(d, "radBuka").Checked = True
                                                 Ctl(Of Button)(d, "btnOK").PerformClick()
                                             End Sub)
            ' Choosing radBuka in the dialog shows sheet 1 and checks radTaisyo2 on the form.
            FKey(f, f.btnF8)
            sh = Sheet(f)
            Assert.That(sh, [Is].SameAs(Ctl(Of FpSpread)(f, "spdMaster").Sheets(1)))
            Assert.That({sh.Cells(0, 3).Text, sh.Cells(0, 4).Text, sh.Cells(1, 4).Text}, [Is].EqualTo({"本社", "B1", "B2"}))
            Assert.That(Ctl(Of RadioButton)(f, "radTaisyo2").Checked, [Is].True)
            Assert.That(dlg.Messages, [Is].Empty)
        End Using
    End Sub

    <Test>
    Public Sub F5_SavesTheOfficeSheet_AddedAndChangedRows_AndLogsThem()
        Using dlg As New ModalCatcher, f = Open()
            Ctl(Of RadioButton)(f, "radTaisyo1").PerformClick()
            WaitIdle(f)
            ' Row 0 is office 01; per the query below, column 5 is PRINT_MOJI1.
            Edit(f, 0, 5, "株式会社テスト")
            Edit(f, 1, 2, "02")
            Edit(f, 1, 3, "大阪支店")
            ' The name fills the empty short name and is then overwritten with 大阪.
            Assert.That(Sheet(f).Cells(1, 4).Text, [Is].EqualTo("大阪支店"), "the name fills the empty short name")
            Edit(f, 1, 4, "大阪")
            Assert.That(Sheet(f).RowCount, [Is].EqualTo(3), "editing the last row adds a blank one")
            Assert.That(f.btnF5.Enabled, [Is].True)
            FKey(f, f.btnF5)
            Assert.That(dlg.Messages, [Is].Empty)
            Dim rs As DataRowCollection = Rows("SELECT JIGYOU_CD, JIGYOU_NM, JIGYOU_RM, PRINT_MOJI1, CNTER FROM M20_JIGYOUSYO WHERE KAISYA_CD = @P1 ORDER BY JIGYOU_CD")
            Assert.That(rs.Count, [Is].EqualTo(2))
            ' CNTER reads 1 after the seeded row's update.
            Assert.That({CStr(rs(0)(3)), CStr(rs(0)(4))}, [Is].EqualTo({"株式会社テスト", "1"}))
            Assert.That({CStr(rs(1)(0)), CStr(rs(1)(1)), CStr(rs(1)(2))}, [Is].EqualTo({"02", "大阪支店", "大阪"}))
            ' The update of 01 is logged before the addition of 02.
            Assert.That(OpeLog(), [Is].EqualTo({"登録|更新, 事業所：01 本社", "登録|追加, 事業所：02 大阪支店"}))
            Assert.That(f.btnF5.Enabled, [Is].False, "the sheet is read again")
            Assert.That(Sheet(f).Cells(1, 2).Text, [Is].EqualTo("02"))
            ' The department sheet's office list now holds both 01 and 02.
            Assert.That(Ctl(Of Ctl_GcColorCombo)(f, "DivisionCombo").Items.Count, [Is].EqualTo(2), "the office list of the department sheet")
        End Using
    End Sub

    <Test>
    Public Sub F5_SavesTheDepartmentSheet_WithTheOfficeFromTheList()
        ' Inserted before opening, so the department sheet's office list can offer 大阪.
        Ins("M20_JIGYOUSYO", "JIGYOU_CD", "02", "JIGYOU_NM", "大阪支店", "JIGYOU_RM", "大阪", "TRK_YMD", TS, "MNT_YMD", TS)
        Using dlg As New ModalCatcher, f = Open()
            Ctl(Of RadioButton)(f, "radTaisyo2").PerformClick()
            WaitIdle(f)
            Dim r As Integer = Sheet(f).RowCount - 1
            ' Column 3 is a list, so Edit picks the item by text; the office code saved for it is
            ' 02.
            Edit(f, r, 3, "大阪")
            Edit(f, r, 4, "B3")
            Edit(f, r, 5, "大阪営業部")
            ' Column 7 (YAYOI_BMN) copies the name until it is typed over.
            Assert.That(Sheet(f).Cells(r, 7).Text, [Is].EqualTo("大阪営業部"), "the name is the Yayoi department until it is given")
            Edit(f, r, 7, "大阪営業")
            FKey(f, f.btnF5)
            Assert.That(dlg.Messages, [Is].Empty)
            Dim rs As DataRowCollection = Rows("SELECT BUKA_NM, BUKA_RM, JIGYOU_CD, YAYOI_BMN FROM M28_BUKA WHERE KAISYA_CD = @P1 AND BUKA_CD = 'B3'")
            Assert.That(rs.Count, [Is].EqualTo(1))
            ' BUKA_RM is the name too, since the short name column was never edited.
            Assert.That(rs(0).ItemArray.Select(Function(o) CStr(o).Trim), [Is].EqualTo({"大阪営業部", "大阪営業部", "02", "大阪営業"}))
            Assert.That(Sheet(f).Cells(RowOf(f, 4, "B3"), 3).Text, [Is].EqualTo("大阪"))
            ' Marks every department row except the last, blank row for deletion.
            For i As Integer = 0 To Sheet(f).RowCount - 2
                ClickCell(f, i, 1)
            Next
            FKey(f, f.btnF5)
            ' The whole save is refused, so B1, B2 and B3 all remain: 3 rows.
            Assert.That(dlg.Messages, [Is].EqualTo({"部課は１つ以上登録されている必要があります。全て削除はできません" & vbCrLf}))
            Assert.That(Rows("SELECT BUKA_CD FROM M28_BUKA WHERE KAISYA_CD = @P1").Count, [Is].EqualTo(3))
        End Using
    End Sub

    <Test>
    Public Sub F5_SavesTheStaffSheet_NewStaffWithTheDepartmentLookup_AndDeletions()
        Using dlg As New ModalCatcher, f = Open()
            Dim r As Integer = Sheet(f).RowCount - 1
            ' Typing code B2 fills column 3 with that department's short name, 総務.
            Edit(f, r, 2, "B2")
            Assert.That(Sheet(f).Cells(r, 3).Text, [Is].EqualTo("総務"), "the department's short name from the code")
            Edit(f, r, 4, "0004")
            Edit(f, r, 5, "経理 三郎")
            Edit(f, r, 20, "keiri@example.jp")
            ' Column 1 marks the 0003 row for deletion.
            ClickCell(f, RowOf(f, 4, "0003"), 1)
            Assert.That(Sheet(f).Cells(RowOf(f, 4, "0003"), 5).Locked, [Is].True, "a row marked for deletion is closed")
            FKey(f, f.btnF5)
            Assert.That(dlg.Messages, [Is].Empty)
            Dim rs As DataRowCollection = Rows("SELECT TAN_CD, TAN_NM, TAN_RM, BUKA_CD, MAIL, SIYO_KBN, INPMAN FROM M29_TANTO WHERE KAISYA_CD = @P1 ORDER BY TAN_CD")
            Assert.That(rs.Cast(Of DataRow).Select(Function(x) CStr(x(0)).Trim), [Is].EqualTo({"0001", "0002", "0004"}))
            ' TAN_RM, SIYO_KBN and INPMAN were never typed: the short name repeats the name,
            ' SIYO_KBN is 1, and INPMAN is the user code set in Seed.
            Assert.That(rs(2).ItemArray.Select(Function(o) CStr(o).Trim), [Is].EqualTo({"0004", "経理 三郎", "経理 三郎", "B2", "keiri@example.jp", "1", "0001"}))
            Assert.That(OpeLog(), [Is].EqualTo({"登録|削除, 担当者：0003", "登録|追加, 担当者：0004 経理 三郎"}))
            For i As Integer = 0 To Sheet(f).RowCount - 1
                ' After saving, the sheet is read again, so no row header keeps the change colour.
                Assert.That(Sheet(f).RowHeader.Rows(i).BackColor, [Is].Not.EqualTo(gcolorChangeRow), "row " & i & " read again")
            Next
        End Using
    End Sub

    <Test>
    Public Sub F5_WritesTheSheetInOneTransaction_AFailedRowUndoesTheOthers()
        Using dlg As New ModalCatcher, f = Open()
            Edit(f, RowOf(f, 4, "0001"), 5, "販売 一郎")
            Edit(f, RowOf(f, 4, "0002"), 5, "営業 二子")
            ' Raising 0002's CNTER behind the form's back makes its save of that row fail as
            ' changed by another terminal.
            gcnnMain.RunSql("UPDATE M29_TANTO SET CNTER = CNTER + 1 WHERE KAISYA_CD = @P1 AND TAN_CD = '0002'", 0, KAI)
            FKey(f, f.btnF5)
            Assert.That(dlg.Messages.Count, [Is].EqualTo(1))
            Assert.That(dlg.Messages(0), Does.Contain("0002"), "the row another terminal changed")
            ' 0001's change, made in the same save, is rolled back too.
            Assert.That(Scalar("SELECT TAN_NM FROM M29_TANTO WHERE KAISYA_CD = @P1 AND TAN_CD = '0001'"), [Is].EqualTo("販売 太郎"), "rolled back")
            Assert.That(f.btnF5.Enabled, [Is].False, "nothing more can be saved from this screen")
        End Using
    End Sub

    <Test>
    Public Sub F5_RefusesNewCodesInUse_MissingDepartments_AndDeletingAnApprover()
        Using dlg As New ModalCatcher, f = Open()
            Dim r As Integer = Sheet(f).RowCount - 1
            ' Code 0002 already exists in the table, so the save is refused with the first
            ' message.
            Edit(f, r, 4, "0002")
            Edit(f, r, 5, "重複")
            FKey(f, f.btnF5)
            Assert.That(dlg.Messages, [Is].EqualTo({"指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf &
                                                   "画面に同じｺｰﾄﾞの担当者が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf & "一度、画面を閉じてから再度開いてください。"}))
            ' The first new row becomes 0005 and the next blank row is also given 0005, a
            ' duplicate inside the sheet.
            Edit(f, r, 4, "0005")
            Edit(f, Sheet(f).RowCount - 1, 4, "0005")
            Edit(f, Sheet(f).RowCount - 2, 5, "重複")
            dlg.Messages.Clear()
            FKey(f, f.btnF5)
            Assert.That(dlg.Messages, [Is].EqualTo({"指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。"}))
            ' Marks the second 0005 row for deletion, before the sheet is read again below.
            ClickCell(f, Sheet(f).RowCount - 2, 1)
            ' Changed in the table, then F6 reads the sheet again, dropping the edits above;
            ' editing 0003's name brings its empty department into the save check.
            gcnnMain.RunSql("UPDATE M29_TANTO SET BUKA_CD = '' WHERE KAISYA_CD = @P1 AND TAN_CD = '0003'", 0, KAI)
            FKey(f, f.btnF6)
            Edit(f, RowOf(f, 4, "0003"), 5, "総務 三郎")
            dlg.Messages.Clear()
            FKey(f, f.btnF5)
            Assert.That(dlg.Messages, [Is].EqualTo({"部課コードを指定してください"}))
            ' Reads again, then marks 0001 for deletion, refused because 0002 names 0001 as its
            ' final sales approver.
            FKey(f, f.btnF6)
            ClickCell(f, RowOf(f, 4, "0001"), 1)
            dlg.Messages.Clear()
            FKey(f, f.btnF5)
            Assert.That(dlg.Messages, [Is].EqualTo({"0001 : 販売は、" & vbCrLf & "0002 : 営業の売上最終承認者に設定されているため削除できません"}))
            ' Every save above was refused, so the three seeded staff remain and nothing was
            ' added.
            Assert.That(Rows("SELECT TAN_CD FROM M29_TANTO WHERE KAISYA_CD = @P1").Count, [Is].EqualTo(3), "nothing was written")
        End Using
    End Sub

    <Test>
    Public Sub F6_ReadsTheSheetAgain_DroppingTheEdits()
        Using dlg As New ModalCatcher, f = Open()
            Edit(f, RowOf(f, 4, "0002"), 5, "営業 二子")
            ' An edited row's header takes gcolorChangeRow until the sheet is read again.
            Assert.That(Sheet(f).RowHeader.Rows(RowOf(f, 4, "0002")).BackColor, [Is].EqualTo(gcolorChangeRow))
            FKey(f, f.btnF6)
            Assert.That(Sheet(f).Cells(RowOf(f, 4, "0002"), 5).Text, [Is].EqualTo("営業 花子"))
            Assert.That(Sheet(f).RowHeader.Rows(RowOf(f, 4, "0002")).BackColor, [Is].Not.EqualTo(gcolorChangeRow))
            Assert.That(f.btnF5.Enabled, [Is].False)
            ' F6 asks first; the row went back to its stored name, so the answer given lets the
            ' reload go on.
            Assert.That(dlg.Messages, [Is].EqualTo({"入力内容を破棄し、再読み込みを行います。よろしいですか？"}))
        End Using
    End Sub

    <Test>
    Public Sub ApprovalSetting_OkReturnsItsValuesToTheRow_SavedWithF5()
        Using dlg As New ModalCatcher, f = Open()
            Dim r As Integer = RowOf(f, 4, "0003")
            ' Armed before PickApproval, because choosing item 1 opens the dialog modally.
            OnDialog(Of ApproverSettingsForm)(Sub(d)
                                                   Assert.That(Ctl(Of Label)(d, "lblTanNm").Text, [Is].EqualTo("総務 次郎"))
                                                   Assert.That(Ctl(Of RadioButton)(d, "btnOK").Enabled, [Is].True, "no open sales slips")
                                                   Ctl(Of Ctl_ColorCheck)(d, "chkFirstApprovalFl").Checked = True
                                                   Ctl(Of Ctl_GcColorNum)(d, "txtFirstApprovalKin").Value = 50000D
                                                   Ctl(Of Ctl_GcCdBox)(d, "txtFirstApproverMain").Text = "0001"
                                                   Ctl(Of Ctl_GcCdBox)(d, "txtEndApproverMain").Text = "0002"
                                                   Ctl(Of RadioButton)(d, "btnOK").PerformClick()
                                               End Sub)
            PickApproval(f, r, 15, 1)
            Dim sh As SheetView = Sheet(f)
            ' Columns 49–58 hold the approval values; both text forms, with and without
            ' separators, are accepted. The final approval flag 1 and amount 99,999,999,999 appear
            ' although the dialog set only the final approver.
            Assert.That(Enumerable.Range(49, 10).Select(Function(c) sh.Cells(r, c).Text), [Is].EqualTo({"0", "0", "1", "50,000", "0001", "", "1", "99,999,999,999", "0002", ""}).Or.EqualTo({"0", "0", "1", "50000", "0001", "", "1", "99999999999", "0002", ""}))
            ' Column 14 counts the approvers: first 0001 and final 0002 make 2.
            Assert.That({sh.Cells(r, 14).Text, sh.Cells(r, 15).Text}, [Is].EqualTo({"2", "承認者：2名　代理承認者：0名"}))
            Assert.That(sh.RowHeader.Rows(r).BackColor, [Is].EqualTo(gcolorChangeRow))
            FKey(f, f.btnF5)
            Assert.That(dlg.Messages, [Is].Empty)
            Dim rs As DataRowCollection = Rows("SELECT URI_FIRST_APPROVAL_FL, URI_FIRST_APPROVAL_KIN, URI_FIRST_APPROVER_MAIN, URI_END_APPROVAL_FL, URI_END_APPROVAL_KIN, URI_END_APPROVER_MAIN, MIT_END_APPROVER_MAIN FROM M29_TANTO WHERE KAISYA_CD = @P1 AND TAN_CD = '0003'")
            ' MIT_END_APPROVER_MAIN stays empty: only the sales approval columns were written.
            Assert.That(rs(0).ItemArray.Select(Function(o) CStr(o).Trim), [Is].EqualTo({"1", "50000", "0001", "1", "99999999999", "0002", ""}))
        End Using
    End Sub

    <Test>
    Public Sub ApprovalSetting_RefusesWrongSettings_AndChangesWhileSlipsAwaitApproval()
        Using dlg As New ModalCatcher, f = Open()
            Dim r As Integer = RowOf(f, 4, "0003")
            OnDialog(Of ApproverSettingsForm)(Sub(d)
                                                   ' 0003 as its own approver is refused and the dialog
                                                   ' stays open.
                                                   Ctl(Of Ctl_GcCdBox)(d, "txtEndApproverMain").Text = "0003"
                                                   Ctl(Of RadioButton)(d, "btnOK").PerformClick()
                                                   Assert.That(d.Visible, [Is].True)
                                                   Ctl(Of Ctl_GcCdBox)(d, "txtEndApproverMain").Text = "0001"
                                                   ' 0001 at both levels is refused as well, then
                                                   ' btnClose leaves without applying anything.
                                                   Ctl(Of Ctl_ColorCheck)(d, "chkFirstApprovalFl").Checked = True
                                                   Ctl(Of Ctl_GcCdBox)(d, "txtFirstApproverMain").Text = "0001"
                                                   Ctl(Of RadioButton)(d, "btnOK").PerformClick()
                                                   Ctl(Of RadioButton)(d, "btnClose").PerformClick()
                                               End Sub)
            PickApproval(f, r, 11, 1)
            Assert.That(dlg.Messages, [Is].EqualTo({"自身を承認者へ設定することはできません", "承認レベル1と承認レベル2を同じ担当者にすることはできません"}))
            ' Column 37 is still empty, so the row keeps its settings.
            Assert.That(Sheet(f).Cells(r, 37).Text, [Is].Empty, "cancelled: the row keeps its settings")
            Assert.That(Sheet(f).Cells(r, 11).Text, [Is].EqualTo("承認設定しない"))

            ' A sales slip of 0003 with APPROVAL_FL 1 makes the dialog show its error label and
            ' disable OK.
            Ins("D11_URI_HD", "DATA_NO", 38001, "TAN_CD", "0003", "APPROVAL_FL", 1)
            dlg.Messages.Clear()
            OnDialog(Of ApproverSettingsForm)(Sub(d)
                                                   Assert.That(Ctl(Of RadioButton)(d, "btnOK").Enabled, [Is].False)
                                                   Assert.That(Ctl(Of Label)(d, "lblErrMsg").Visible, [Is].True)
                                                   Ctl(Of Ctl_GcCdBox)(d, "txtEndApproverMain").Text = "0001"
                                                   ' F5 sent to the dialog itself, as the form's key
                                                   ' test does; the dialog stays open.
                                                   GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(d, New Object() {New KeyEventArgs(Keys.F5)})
                                                   Assert.That(d.Visible, [Is].True, "F5 does not pass the open slip")
                                                   Ctl(Of RadioButton)(d, "btnClose").PerformClick()
                                               End Sub)
            Dim cbo As GcComboBox = DirectCast(Enter(f, r, 15), GcComboBox)
            Raise(cbo, "OnDropDownOpened")
            ' While the slip waits, item 0 is disabled and item 1 stays open.
            Assert.That({cbo.Items(0).Enabled, cbo.Items(1).Enabled}, [Is].EqualTo({False, True}), "承認設定しない is closed while a slip awaits approval")
            cbo.SelectedIndex = 1
            Raise(cbo, "OnDropDownClosed")
            ' The dialog was closed without OK, so column 57 stays empty and F5 stays disabled.
            Assert.That(Sheet(f).Cells(r, 57).Text, [Is].Empty)
            Assert.That(dlg.Messages, [Is].Empty)
            Assert.That(f.btnF5.Enabled, [Is].False)
        End Using
    End Sub

    <Test>
    Public Sub ApprovalSetting_OnANewRowWithoutCode_GoesToThatRow()
        Using dlg As New ModalCatcher, f = Open()
            Dim r As Integer = Sheet(f).RowCount - 1
            ' Two new rows without a staff code; the dialog chosen on the second must write to the
            ' second.
            Edit(f, r, 2, "B2")
            Edit(f, r + 1, 2, "B2")
            OnDialog(Of ApproverSettingsForm)(Sub(d)
                                                   Ctl(Of Ctl_GcCdBox)(d, "txtEndApproverMain").Text = "0001"
                                                   Ctl(Of RadioButton)(d, "btnOK").PerformClick()
                                               End Sub)
            PickApproval(f, r + 1, 15, 1)
            ' Column 57 holds the final sales approver: empty on the first new row and 0001 on the
            ' second.
            Assert.That({Sheet(f).Cells(r, 57).Text, Sheet(f).Cells(r + 1, 57).Text}, [Is].EqualTo({"", "0001"}), "the second new row, not the first")
        End Using
    End Sub

    <Test>
    Public Sub ApprovalCopy_EditsAnotherStaffsSettings_NotOneOfTheApprovers()
        Using dlg As New ModalCatcher, f = Open()
            OnDialog(Of ApproverSettingsForm)(Sub(d)
                                                   ' The copy dialog's handler is armed inside the
                                                   ' settings dialog's handler, so it waits for the
                                                   ' dialog btnFukusya opens below.
                                                   OnDialog(Of FRM_M29_004)(Sub(c)
                                                                                ' 0001 is tried first and refused as the level-2
                                                                                ' approver (the message checked below), and the
                                                                                ' dialog stays open; 0003 is then checked and
                                                                                ' accepted.
                                                                                Ctl(Of Ctl_GcCdBox)(c, "txtTanCd").Text = "0001"
                                                                                Ctl(Of Button)(c, "btnOK").PerformClick()
                                                                                Ctl(Of Ctl_GcCdBox)(c, "txtTanCd").Text = "0003"
                                                                                Ctl(Of Ctl_GcCdBox)(c, "txtTanCd").CdCheck()
                                                                                Ctl(Of Button)(c, "btnOK").PerformClick()
                                                                            End Sub)
                                                   Ctl(Of RadioButton)(d, "btnFukusya").PerformClick()
                                                   ' The label now shows the copy target's short name,
                                                   ' 総務.
                                                   Assert.That(Ctl(Of Label)(d, "lblTanNm").Text, [Is].EqualTo("総務"))
                                                   Ctl(Of RadioButton)(d, "btnOK").PerformClick()
                                               End Sub)
            PickApproval(f, RowOf(f, 4, "0002"), 15, 1)
            Assert.That(dlg.Messages, [Is].EqualTo({"この複写先の担当者は" & vbCrLf & "承認レベル2の承認者に設定されています"}))
            Dim sh As SheetView = Sheet(f)
            Dim r As Integer = RowOf(f, 4, "0003")
            ' Column 57 is the final approver, 55 its flag and 14 the approver count.
            Assert.That({sh.Cells(r, 57).Text, sh.Cells(r, 55).Text, sh.Cells(r, 14).Text}, [Is].EqualTo({"0001", "1", "2"}), "0002's sales approval copied to 0003")
            Assert.That(sh.RowHeader.Rows(r).BackColor, [Is].EqualTo(gcolorChangeRow))
            FKey(f, f.btnF5)
            Assert.That(Scalar("SELECT URI_END_APPROVER_MAIN FROM M29_TANTO WHERE KAISYA_CD = @P1 AND TAN_CD = '0003'"), [Is].EqualTo("0001"))
        End Using
    End Sub

    <Test>
    Public Sub Passwords_EditableByTheStaffThemselfOr9999Only()
        Using dlg As New ModalCatcher, f = Open()
            ' Logged in as 0001, another staff's password cell opens no editor.
            Assert.That(Enter(f, RowOf(f, 4, "0002"), 9), [Is].Null, "another's password")
            Dim ed As Control = Enter(f, RowOf(f, 4, "0001"), 9)
            Assert.That(ed, [Is].Not.Null, "the user's own")
            ' The stored value comes back padded with trailing spaces.
            Assert.That(ed.Text, [Is].EqualTo("pw1     "))
            Edit(f, RowOf(f, 4, "0001"), 9, "newpw")
            FKey(f, f.btnF5)
            Assert.That(Scalar("SELECT PASS FROM M29_TANTO WHERE KAISYA_CD = @P1 AND TAN_CD = '0001'"), [Is].EqualTo("newpw"))
        End Using
        ' Set after the first form is disposed; Seed puts 0001 back before the next test.
        gstrInpMan = "9999"
        Using dlg As New ModalCatcher, f = Open()
            Assert.That(Enter(f, RowOf(f, 4, "0002"), 9), [Is].Not.Null)
            ' With 9999, column 22 opens for another staff too.
            Assert.That(Enter(f, RowOf(f, 4, "0002"), 22), [Is].Not.Null, "the mail password too")
        End Using
    End Sub

End Class
