Imports System.IO
Imports System.Reflection
Imports FarPoint.Win.Spread
Imports NUnit.Framework

''' <summary>
''' M32 得意先登録: CustomerMasterForm as FkHb_M32.exe joins it, in a company of its own ("T32"): office 01, staff 0001,
''' carrier U1, collection method 01, billing party P001 (closes on the 20th, collected by 01), K001 billed to P001, A001 (domestic) and
''' B001 (foreign).
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class CustomerMasterTests

    ''' <summary>
    ''' Instance members of any visibility. Fld adds DeclaredOnly, so each type it searches yields
    ''' only its own members, and the form's private controls and state fields can be reached by
    ''' name.
    ''' </summary>
    Private Const BF As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    ''' <summary>
    ''' The company code. Every insert, select and delete below filters on it, so the tests read and
    ''' remove only their own rows.
    ''' </summary>
    Private Const C_KAI As String = "T32"
    ''' <summary>
    ''' These are the tables Clean empties for company T32. Some of them are never inserted into by
    ''' the tests, so whatever the form writes there is removed too.
    ''' </summary>
    Private Shared ReadOnly C_TABLES As String() = {"M32_TOKSK", "MR32_TOKSK_LOG", "M20_JIGYOUSYO", "M23_KAISYU", "M29_TANTO", "M35_UNSOU", "R13_KAISYU_YOTEI", "C14_ACTIVE_PG", "C16_OPERATION_LOG"}
    ''' <summary>
    ''' This connection is opened in SetUp, shared with the form through gcnnMain, and closed in
    ''' TearDown after the last Clean.
    ''' </summary>
    Private m_cn As Com01
    ''' <summary>
    ''' Start sets this field and TearDown disposes it. It stays Nothing in the closing-dialog test,
    ''' which never starts the form.
    ''' </summary>
    Private m_frm As CustomerMasterForm
    ''' <summary>
    ''' Its Messages list holds the message texts the form raised during the test. The tests compare
    ''' it whole, by count or by its last entry, and one clears it between two saves.
    ''' </summary>
    Private m_msg As ModalCatcher

    <SetUp>
    Public Sub SetUp()
        m_cn = New Com01
        ' The assertion makes an unreachable database fail in setup, before any global is set or
        ' any row is written.
        Assert.That(m_cn.OpenUdl(Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        gstrInpMan = "0001"
        gstrTanmatu = "T32"
        gstrPgID = "M32"
        ' A single empty element means the form starts with no customer code. StartedWithACode
        ' replaces it with {"", "0", "P001"} so that P001 opens at start.
        gstrAddParam = New String() {""}
        gintKyokaKbn = KENGEN_ALL
        gstrXlsDirNm = Path.Combine(TestContext.CurrentContext.TestDirectory, "Xls")
        gstrMyTmpDirNm = Path.GetTempPath()
        ' The ini file is deleted so that every Start finds no saved screen. The switch test
        ' relies on this to start in detail (m_curTaisyo 1), and StartedWithACode reads the file
        ' its Close writes.
        gstrMyPgIniFullPath = Path.Combine(TestContext.CurrentContext.WorkDirectory, "M32Test.ini")
        File.Delete(gstrMyPgIniFullPath)
        ' Cleaning before inserting keeps rows left by an aborted run from colliding with the
        ' inserts below.
        Clean()
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, JIGYOU_RM) VALUES (@P1, '01', '本社', '本社')")
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM) VALUES (@P1, '0001', '販売 太郎', '販売')")
        Exec("INSERT INTO M35_UNSOU (KAISYA_CD, UNSOU_CD, UNSOU_NM) VALUES (@P1, 'U1', '見本運輸')")
        Exec("INSERT INTO M23_KAISYU (KAISYA_CD, KAISYU_CD, LINE_NO, KAISYU_NM, TAISYO_KIN_FR, TAISYO_KIN_TO, KAISYU_SYU_FL_1, KAISYU_MON_1, KAISYU_DAY_1) " &
             "VALUES (@P1, '01', 1, '翌月末振込', -999999999, 999999999, 2, 1, 99)")
        ' P001 bills itself and is a billing party (OYA_FL 1). K001 is billed to P001 with OYA_FL
        ' 0. A001 and B001 bill themselves, and B001 is foreign in USD.
        Toksk("P001", "あおば商事", 1, "P001", 0)
        Toksk("K001", "あおば商事 横浜支店", 0, "P001", 0)
        Toksk("A001", "みどり商店", 1, "A001", 0)
        Toksk("B001", "Blue Trading", 1, "B001", 1)
        ' Created last, after every insert has succeeded.
        m_msg = New ModalCatcher
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' StartedWithACode closes its form itself, which disposes a shown form, so IsDisposed is
        ' checked before Dispose.
        If m_frm IsNot Nothing AndAlso Not m_frm.IsDisposed Then
            m_frm.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
            m_frm.Dispose()
        End If
        m_frm = Nothing
        m_msg.Dispose()
        ' Clean runs before Close because it needs the open connection.
        Clean()
        m_cn.Close()
    End Sub

#Region "helpers"
    Private Sub Exec(ByVal PI_Sql As String, ByVal ParamArray PI_Args() As Object)
        Dim args As New List(Of Object) From {C_KAI}
        args.AddRange(PI_Args)
        Assert.That(m_cn.RunSql(PI_Sql, 0, args.ToArray), [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Sql)
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            ' The result is not checked, so a table with no rows for T32 passes quietly.
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, C_KAI)
        Next
    End Sub

    ''' <summary>A customer with the settings the checks ask for: yen, staff 0001, office 01, monthly closing on the 20th collected by 01.</summary>
    Private Sub Toksk(ByVal PI_Cd As String, ByVal PI_Nm As String, ByVal PI_OyaFl As Integer, ByVal PI_SeqskCd As String, ByVal PI_Gaikoku As Integer)
        ' @P3 fills both name 1 and the short name. The currency is JPY when PI_Gaikoku is 0 and
        ' USD otherwise. @P8 gives both dates. CNTER starts at 0, and the tests raise it to 5 to
        ' make the form's copy stale. Every customer gets closing type 0, day 20 and collection
        ' code 01.
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, TUKA_CD, EIG_TNT_CD, JIGYOU_CD, TAX_PROC_FL, GENKAKE_FL, OYA_FL, SEQSK_CD, " &
             "GAIKOKU_FL, SIME_TYPE, SIME_YMD1, KAISYU_CD1, MIT_PRN_FL, NHN_PRN_FL, SEK_PRN_FL, TKA_KAKE_RATE, JIDO_HIKI_KOZA_FL, JIDO_KOZA_SYU, SIYO_KBN, " &
             "TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES (@P1, @P2, @P3, @P3, @P4, '0001', '01', 1, 1, @P5, @P6, @P7, 0, 20, '01', 1, 1, 1, 100, 1, 1, 1, " &
             "@P8, @P8, '0001', 0)", PI_Cd, PI_Nm, If(PI_Gaikoku = 0, "JPY", "USD"), PI_OyaFl, PI_SeqskCd, PI_Gaikoku, New Date(2024, 4, 1))
    End Sub

    ''' <summary>A column of a customer row ("" when there is no such customer).</summary>
    Private Function Val(ByVal PI_Cd As String, ByVal PI_Col As String) As String
        Dim ds As New DataSet
        ' The column text is spliced in, so any column can be read and comes back as V. An empty
        ' result depends on ExecuteAdapter returning other than Ok when nothing matches, because
        ' Rows(0) is read without a row check.
        If m_cn.ExecuteAdapter("SELECT " & PI_Col & " AS V FROM M32_TOKSK WHERE KAISYA_CD = @P1 AND TOKSK_CD = @P2", ds, "", C_KAI, PI_Cd) <> Com01Def.Com01Err.Ok Then Return ""
        ' Trim removes the padding of fixed-width columns, so "1" and "20240620" compare directly.
        Return CStr(ds.Tables(0).Rows(0)(0)).Trim
    End Function

    ''' <summary>The form as the program starts it: made, shown, its Load run.</summary>
    Private Function Start() As CustomerMasterForm
        m_frm = New CustomerMasterForm
        ' Show raises Load. The DoEvents passes let anything Load posts run before the test reads
        ' controls.
        m_frm.Show()
        For i As Integer = 0 To 4
            Application.DoEvents()
        Next
        Return m_frm
    End Function

    Private Function Fld(ByVal PI_Name As String) As Object
        ' The form's own type is searched before its base FRM_COM01_001, and a field is tried
        ' before a property. The first match wins.
        For Each t As Type In {GetType(CustomerMasterForm), GetType(FRM_COM01_001)}
            Dim f As FieldInfo = t.GetField(PI_Name, BF Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(m_frm)
            Dim p As PropertyInfo = t.GetProperty(PI_Name, BF Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(m_frm)
        Next
        ' A renamed control or field therefore fails the test with its name, rather than with a
        ' null reference.
        Throw New MissingMemberException("CustomerMasterForm", PI_Name)
    End Function

    Private Function Ctl(Of T)(ByVal PI_Name As String) As T
        ' CType unboxes value fields such as m_curTaisyo to Integer and casts controls to the
        ' asked type.
        Return CType(Fld(PI_Name), T)
    End Function

    Private Function CallForm(ByVal PI_Method As String, ByVal ParamArray PI_Args() As Object) As Object
        ' GetMethod without DeclaredOnly also sees members the form inherits, apart from the base
        ' class's private ones. Exceptions thrown by the called method arrive wrapped in
        ' TargetInvocationException.
        Return GetType(CustomerMasterForm).GetMethod(PI_Method, BF).Invoke(m_frm, PI_Args)
    End Function

    Private ReadOnly Property Sheet As SheetView
        Get
            ' ActiveSheet is read anew on each use, so a replaced sheet is always the one seen.
            Return Ctl(Of FpSpread)("spdMaster").ActiveSheet
        End Get
    End Property

    ''' <summary>Presses a function key button (F5-F12) as the footer does.</summary>
    Private Sub Press(ByVal PI_Button As String)
        Ctl(Of Button)(PI_Button).PerformClick()
        ' Searches and saves finish on background workers, so the press waits for them before the
        ' test looks at the result.
        WaitIdle()
    End Sub

    ''' <summary>Pumps the screen until the search or save worker has finished and the form is usable again.</summary>
    Private Sub WaitIdle()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        ' The loop pumps at least once, even when nothing is busy.
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While (Ctl(Of ComponentModel.BackgroundWorker)("bgWorkerHyoji").IsBusy OrElse Ctl(Of ComponentModel.BackgroundWorker)("bgWorkerKousin").IsBusy OrElse
                    Not m_frm.Enabled) AndAlso sw.ElapsedMilliseconds < 20000
        ' The extra passes let the messages posted by the workers' completion handlers run.
        For i As Integer = 0 To 4
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>The list of the search conditions (F1).</summary>
    Private Sub ShowList()
        ' m_curTaisyo is 0 in the list and 1 in detail. From detail, F8 switches to the list
        ' first.
        If Ctl(Of Integer)("m_curTaisyo") <> 0 Then Press("btnF8")
        ' F1 goes through the form's KeyDown handler, with the form as sender, as a key press on
        ' the form would.
        CallForm("FRM_M32_001_KeyDown", m_frm, New KeyEventArgs(Keys.F1))
        WaitIdle()
    End Sub

    Private Function ListedCodes() As String
        Dim codes As New List(Of String)
        ' Column 2 holds the code. Rows with no code, such as the blank new row at the end, are
        ' skipped, giving for example "A001 B001 K001 P001".
        For r As Integer = 0 To Sheet.RowCount - 1
            If Sheet.Cells(r, 2).Text <> "" Then codes.Add(Sheet.Cells(r, 2).Text)
        Next
        Return String.Join(" ", codes)
    End Function

    Private Function RowOf(ByVal PI_Cd As String) As Integer
        For r As Integer = 0 To Sheet.RowCount - 1
            ' The comparison is exact and case-sensitive, so "p001" never finds P001. The result
            ' is -1 when no row matches.
            If Sheet.Cells(r, 2).Text = PI_Cd Then Return r
        Next
        Return -1
    End Function

    ''' <summary>Types into a list cell through its editor, as the grid does on leaving the cell.</summary>
    Private Sub TypeCell(ByVal PI_Row As Integer, ByVal PI_Col As Integer, ByVal PI_Text As String)
        CallForm("ShowEditor", PI_Row, PI_Col)
        ' ShowEditor leaves the editor it placed in m_curEditor. Without it the cell cannot be
        ' typed, hence the assertion.
        Dim ed As Control = Ctl(Of Control)("m_curEditor")
        Assert.That(ed, [Is].Not.Null, "editor of column " & PI_Col)
        ed.Text = PI_Text
        ' The text reaches the cell only through HideEditor. Dependent columns such as the names
        ' in 25 and 117 are filled then.
        CallForm("HideEditor", True)
        Application.DoEvents()
    End Sub

    ''' <summary>Types a code into the detail's code box and leaves it.</summary>
    Private Sub TypeCode(ByVal PI_Cd As String)
        Dim box As Control = Ctl(Of Control)("txtCd")
        box.Text = PI_Cd
        ' Setting Text does not raise Validated, which needs a focus change, so the handler is
        ' called directly.
        CallForm("txtCd_Validated", box, EventArgs.Empty)
        Application.DoEvents()
    End Sub


    Private Shared Function Find(Of T As Control)(ByVal PI_Form As Form, ByVal PI_Name As String) As T
        ' The search reaches controls inside containers. It throws when no control has the name,
        ' and DirectCast throws when the control is not a T.
        Return DirectCast(PI_Form.Controls.Find(PI_Name, True)(0), T)
    End Function
#End Region

    <Test>
    Public Sub List_F1_ListsTheCustomersOfTheConditions_DetailedConditionsOpenAndClose()
        Start()
        ShowList()
        ' The four codes come back in code order.
        Assert.That(ListedCodes(), [Is].EqualTo("A001 B001 K001 P001"))
        ' Column 37 follows OYA_FL: 1 for P001 gives 使用する, and 0 for K001 gives 使用しない.
        Assert.That(Sheet.Cells(RowOf("P001"), 37).Text, [Is].EqualTo("使用する"), "a billing party is 請求先として使用する")
        Assert.That(Sheet.Cells(RowOf("K001"), 37).Text, [Is].EqualTo("使用しない"))
        ' Column 41 is built from the row's closing type 0, day 20 and collection code 01 as Toksk
        ' inserted them.
        Assert.That(Sheet.Cells(RowOf("P001"), 41).Text, [Is].EqualTo("月締 締１=20日締め 回収方法:01"))
        Assert.That(Sheet.Columns(4).Label, [Is].EqualTo("名称２"))

        Dim grp As Control = Ctl(Of Control)("grpJokenSyosai")
        ' A height of 20 is the closed state. The button toggles it both ways.
        Assert.That(grp.Height, [Is].EqualTo(20), "the detailed conditions start closed")
        Ctl(Of Button)("btnJokenSyosai").PerformClick()
        Assert.That(grp.Height, [Is].GreaterThan(20))
        ' With this box cleared, the search is expected to leave out foreign customers. With あおば
        ' in the name condition, K001 and P001 remain.
        Ctl(Of CheckBox)("chkFindGakikokuSoto").Checked = False
        Ctl(Of Control)("txtJoken").Text = "あおば"
        ' F1 is sent directly here, because the form is already in the list.
        CallForm("FRM_M32_001_KeyDown", m_frm, New KeyEventArgs(Keys.F1))
        WaitIdle()
        Assert.That(ListedCodes(), [Is].EqualTo("K001 P001"), "domestic customers whose name holds あおば")
        Ctl(Of Button)("btnJokenSyosai").PerformClick()
        Assert.That(grp.Height, [Is].EqualTo(20))
    End Sub

    <Test>
    Public Sub List_F5_SavesChangedDeletedAndNewRowsInOneGo()
        ' Closing state is given to A001 so the save can be checked for leaving SEIQ_FL and
        ' SEIQ_SIM_YMD untouched.
        Exec("UPDATE M32_TOKSK SET SEIQ_FL = 1, SEIQ_SIM_YMD = '20240620' WHERE KAISYA_CD = @P1 AND TOKSK_CD = 'A001'")
        Start()
        ShowList()
        TypeCell(RowOf("A001"), 4, "本店")
        Sheet.Cells(RowOf("B001"), 1).Value = True
        ' Ticking column 1 needs the ButtonClicked handler to run, as the grid would run it. B001
        ' is then missing after the save.
        CallForm("spdMaster_ButtonClicked", Ctl(Of FpSpread)("spdMaster"), New EditorNotifyEventArgs(Nothing, RowOf("B001"), 1))
        ' The last row is the blank row that new customers are typed into.
        Dim r As Integer = Sheet.RowCount - 1
        TypeCell(r, 2, "N001")
        TypeCell(r, 3, "新規商事")
        TypeCell(r, 24, "0001")
        TypeCell(r, 116, "U1")
        ' 販売 is the staff's short name TAN_RM and 見本運輸 the carrier's UNSOU_NM, both from SetUp's
        ' rows.
        Assert.That(Sheet.Cells(r, 25).Text & " " & Sheet.Cells(r, 117).Text, [Is].EqualTo("販売 見本運輸"), "the names of the staff and the carrier")
        '締切形式の「変更、確認」: 締日１の回収方法を 01 にする
        CallForm("ShowEditor", r, 41)
        Dim cbo As GrapeCity.Win.Editors.GcComboBox = Ctl(Of GrapeCity.Win.Editors.GcComboBox)("cboItiranCombo")
        ' Item 1 leads to the closing dialog when the drop-down closes. The driver fills
        ' collection code 01 for day 1 and presses OK while the handler waits for it.
        cbo.SelectedIndex = 1
        Using New DialogDriver(Of FRM_M32_003)(Sub(f)
                                                   Find(Of Ctl_GcCdBox)(f, "txtKaisyuCd1").Text = "01"
                                                   Find(Of Button)(f, "btnOK").PerformClick()
                                               End Sub)
            CallForm("cboItiranCombo_DropDownClosed", cbo, EventArgs.Empty)
        End Using
        Assert.That(Sheet.Cells(r, 45).Text, [Is].EqualTo("01"))
        ' Column 45 takes the dialog's collection code, and the summary in 41 is rebuilt from it.
        ' The new row's day 1 is 99.
        Assert.That(Sheet.Cells(r, 41).Text, [Is].EqualTo("月締 締１=99日締め 回収方法:01"))
        Assert.That(Ctl(Of Button)("btnF5").Enabled, [Is].True)

        Press("btnF5")
        Assert.That(m_msg.Messages, [Is].Empty)
        Assert.That(Val("A001", "TOKSK_NM2"), [Is].EqualTo("本店"))
        ' CNTER goes from 0 to 1 after one update, while A001's closing state keeps the values set
        ' above.
        Assert.That(Val("A001", "CNTER") & " " & Val("A001", "SEIQ_FL") & " " & Val("A001", "SEIQ_SIM_YMD"), [Is].EqualTo("1 1 20240620"), "the closing state stays the closing's")
        Assert.That(Val("B001", "TOKSK_CD"), [Is].Empty, "deleted")
        Assert.That(Val("N001", "TOKSK_RM") & " " & Val("N001", "SEQSK_CD") & " " & Val("N001", "OYA_FL") & " " & Val("N001", "SIME_YMD1") & " " & Val("N001", "KAISYU_CD1"),
                    [Is].EqualTo("新規商事 N001 1 99 01"), "the short name from name 1, billed to itself, closing of the dialog")
        Assert.That(Val("N001", "UNSOU_CD"), [Is].EqualTo("U1"))
    End Sub

    <Test>
    Public Sub List_ANewNameGivesTheRowItsReading_ANameWithoutOneKeepsTheOldReading()
        ' Both rows get an old reading, so it can be seen which rows replace it.
        Exec("UPDATE M32_TOKSK SET TOKSK_KM = 'ｴｲ' WHERE KAISYA_CD = @P1 AND TOKSK_CD = 'A001'")
        Exec("UPDATE M32_TOKSK SET TOKSK_KM = 'ｹｲ' WHERE KAISYA_CD = @P1 AND TOKSK_CD = 'K001'")
        Start()
        ShowList()
        TypeCell(RowOf("A001"), 3, "Alpha")
        TypeCell(RowOf("K001"), 3, "弐番目")
        Press("btnF5")
        Assert.That(m_msg.Messages, [Is].Empty)
        ' Typing Alpha replaces A001's reading with Alpha. Typing 弐番目 leaves K001's ｹｲ unchanged.
        Assert.That(Val("A001", "TOKSK_KM"), [Is].EqualTo("Alpha"), "the new name's reading, not the old one's with it")
        Assert.That(Val("K001", "TOKSK_KM"), [Is].EqualTo("ｹｲ"))
    End Sub

    <Test>
    Public Sub List_F5_ChecksEveryRowAndWritesNothingWhenOneFails()
        Start()
        ShowList()
        TypeCell(RowOf("A001"), 4, "本店")
        Dim r As Integer = Sheet.RowCount - 1
        ' p001 differs from P001 only in case, which is refused. The valid change to A001 is then
        ' not written either.
        TypeCell(r, 2, "p001")
        TypeCell(r, 3, "大文字違い")
        TypeCell(r, 24, "0001")
        Press("btnF5")
        Assert.That(m_msg.Messages, [Is].EqualTo({"大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"}))
        Assert.That(Val("A001", "TOKSK_NM2"), [Is].Empty, "nothing is written")

        '他で更新済みの行があれば、ほかの行も書かない
        Sheet.Cells(r, 1).Value = True
        ' The form read K001 with CNTER 0, so raising CNTER in the database makes the form's copy
        ' stale.
        Exec("UPDATE M32_TOKSK SET CNTER = 5 WHERE KAISYA_CD = @P1 AND TOKSK_CD = 'K001'")
        TypeCell(RowOf("K001"), 4, "横浜")
        m_msg.Messages.Clear()
        Press("btnF5")
        Assert.That(m_msg.Messages.Count, [Is].EqualTo(1))
        ' The single message names the stale row, and neither A001 nor K001 is written.
        StringAssert.Contains("K001", m_msg.Messages(0))
        Assert.That(Val("A001", "TOKSK_NM2"), [Is].Empty, "rolled back with the failing row")
        Assert.That(Val("K001", "TOKSK_NM2"), [Is].Empty)
    End Sub

    <Test>
    Public Sub List_BillingPartyInUseCannotStopBeingOne()
        Start()
        ShowList()
        Dim r As Integer = RowOf("P001")
        CallForm("ShowEditor", r, 37)
        ' P001 is still the billing party of K001.
        Ctl(Of GrapeCity.Win.Editors.GcComboBox)("cboItiranCombo").SelectedIndex = 1       '使用しない
        CallForm("HideEditor", True)
        ' Column 36 becomes 0 and the billing code in 38 is emptied at once, when the editor
        ' closes.
        Assert.That(Sheet.Cells(r, 36).Text, [Is].EqualTo("0"))
        Assert.That(Sheet.Cells(r, 38).Text, [Is].Empty, "the billing code is cleared to be typed")
        Press("btnF5")
        Assert.That(m_msg.Messages.Count, [Is].EqualTo(1))
        ' The save is refused with a message naming K001, the customer still billed to P001, and
        ' OYA_FL stays 1.
        StringAssert.Contains("K001", m_msg.Messages(0))
        Assert.That(Val("P001", "OYA_FL"), [Is].EqualTo("1"))
    End Sub

    <Test>
    Public Sub Switch_F8AndDoubleClick_OpenTheCustomerInDetailAndBack()
        Start()
        ' The ini file was deleted in SetUp, so no saved screen exists.
        Assert.That(Ctl(Of Integer)("m_curTaisyo"), [Is].EqualTo(1), "without a saved screen it starts in detail")
        ShowList()
        ' In list mode the F8 button is labelled 個別表示.
        Assert.That(Ctl(Of Button)("btnF8").Text, [Is].EqualTo("個別表示"))
        ' An editor is left open on the K001 row when the double click arrives.
        CallForm("ShowEditor", RowOf("K001"), 3)
        ' The event arguments give row K001, column 2, position 0,0 and the left button.
        CallForm("spdMaster_CellDoubleClick", Ctl(Of FpSpread)("spdMaster"), New CellClickEventArgs(RowOf("K001"), 2, 0, 0, MouseButtons.Left, False, False))
        WaitIdle()
        Assert.That(Ctl(Of Integer)("m_curTaisyo"), [Is].EqualTo(1))
        Assert.That(Ctl(Of Control)("txtCd").Text, [Is].EqualTo("K001"))
        Press("btnF8")
        Assert.That(Ctl(Of Integer)("m_curTaisyo"), [Is].EqualTo(0))
        ' After F8 returns to the list, the button label is 個別表示 again.
        Assert.That(Ctl(Of Button)("btnF8").Text, [Is].EqualTo("個別表示"))
    End Sub

    <Test>
    Public Sub Detail_CodeOpensTheCustomerOrStartsANewOne_RefusesCaseDuplicatesAndTheSystemCode()
        Start()
        TypeCode("A001")
        Assert.That(Ctl(Of Label)("lblMode").Text, [Is].EqualTo("修正"))
        Assert.That(Ctl(Of Control)("txtNm1").Text, [Is].EqualTo("みどり商店"))
        Assert.That(Ctl(Of CheckBox)("ParentAccountCheck").Checked, [Is].True)
        Assert.That(Ctl(Of Control)("txtKaisyuCd1").Text & " " & Ctl(Of Control)("cboSimeYmd1").Text, [Is].EqualTo("01 20"))

        ' F6 empties the detail, so the codes that follow are typed as new.
        Press("btnF6")
        TypeCode("a001")
        Assert.That(m_msg.Messages, [Is].EqualTo({"大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"}))
        ' The refused code is also emptied from the box.
        Assert.That(Ctl(Of Control)("txtCd").Text, [Is].Empty)
        TypeCode("99999999999999")
        ' Messages(1) is the second message. The first is the case refusal above.
        Assert.That(m_msg.Messages(1), [Is].EqualTo("99999999999999 はシステムで使用するため登録できません"))
        Assert.That(Ctl(Of Label)("lblMode").Text, [Is].EqualTo("新規"))
        Assert.That(DirectCast(Ctl(Of Control)("txtCd"), TextBoxBase).ReadOnly, [Is].False, "not taken as a new code")

        TypeCode("N002")
        Assert.That(Ctl(Of Label)("lblMode").Text, [Is].EqualTo("新規"))
        ' Only an accepted new code locks the box. The refused 99999999999999 left it editable.
        Assert.That(DirectCast(Ctl(Of Control)("txtCd"), TextBoxBase).ReadOnly, [Is].True)
        Assert.That(Ctl(Of Button)("btnF5").Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub Detail_BillingCodeCopiesTheBillingPartysSettings_F5SavesTheNewCustomer()
        Start()
        TypeCode("N003")
        Ctl(Of Control)("txtNm1").Text = "あおば商事 川崎支店"
        Ctl(Of Control)("txtRm").Text = "あおば川崎"
        Ctl(Of Control)("txtEigTntCd").Text = "0001"
        Ctl(Of Control)("txtUnsouCd").Text = "U1"
        ' OYA_FL 0 is saved for N003, with P001 as its billing code.
        Ctl(Of CheckBox)("ParentAccountCheck").Checked = False
        Dim box As Control = Ctl(Of Control)("BillingCustomerCodeBox")
        box.Text = "P001"
        ' Validating the billing code copies P001's closing day 20 and collection code 01, and
        ' shows P001's short name.
        CallForm("txtSeqskCd_Validated", box, EventArgs.Empty)
        Assert.That(Ctl(Of Control)("cboSimeYmd1").Text & " " & Ctl(Of Control)("txtKaisyuCd1").Text, [Is].EqualTo("20 01"), "closing and collection of P001")
        Assert.That(Ctl(Of Label)("lblSeqskRm").Text, [Is].EqualTo("あおば商事"))

        Press("btnF5")
        Assert.That(m_msg.Messages, [Is].Empty)
        Assert.That(String.Join(" ", Val("N003", "SEQSK_CD"), Val("N003", "OYA_FL"), Val("N003", "SIME_YMD1"), Val("N003", "KAISYU_CD1"), Val("N003", "UNSOU_CD")),
                    [Is].EqualTo("P001 0 20 01 U1"))
        ' The values read back show the billing party's copied closing was saved along with the
        ' carrier.
        Assert.That(Ctl(Of Control)("txtCd").Text, [Is].Empty, "the detail is cleared for the next customer")
    End Sub

    <Test>
    Public Sub Detail_ShowsMidTermAndFinalClosingOnThe28th()
        ' The dates are stored as month and day, four digits each: '0928' and '0328'.
        Exec("UPDATE M32_TOKSK SET CHUKET_MD = '0928', CHUKET_KAISYU_CD = '01', HONKET_MD = '0328', HONKET_KAISYU_CD = '01' WHERE KAISYA_CD = @P1 AND TOKSK_CD = 'P001'")
        Start()
        TypeCode("P001")
        ' Each date is split into a month box and a day box. Joined again they give the stored
        ' value.
        Assert.That(Ctl(Of Control)("cboChuketM").Text & Ctl(Of Control)("cboChuketD").Text & " " & Ctl(Of Control)("cboHonketM").Text & Ctl(Of Control)("cboHonketD").Text,
                    [Is].EqualTo("0928 0328"))
    End Sub

    <Test>
    Public Sub Detail_F11CopiesUnderANewCode_F9Deletes()
        Start()
        TypeCode("A001")
        ' The driver first offers the existing code A001, which is refused with the message
        ' checked below. It then offers A002, which is taken.
        Using New DialogDriver(Of FRM_M32_004)(Sub(f)
                                                   Find(Of Control)(f, "txtNewTokskCd").Text = "A001"
                                                   Find(Of Button)(f, "btnOK").PerformClick()
                                                   Find(Of Control)(f, "txtNewTokskCd").Text = "A002"
                                                   Find(Of Button)(f, "btnOK").PerformClick()
                                               End Sub)
            Press("btnF11")
        End Using
        Assert.That(m_msg.Messages, [Is].EqualTo({"指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。"}))
        ' The copy opens as new under A002 and keeps A001's name.
        Assert.That(Ctl(Of Label)("lblMode").Text & " " & Ctl(Of Control)("txtCd").Text & " " & Ctl(Of Control)("txtNm1").Text, [Is].EqualTo("新規 A002 みどり商店"))
        Press("btnF5")
        ' The copy's billing code is its own code A002, not A001's.
        Assert.That(Val("A002", "TOKSK_NM1") & " " & Val("A002", "SEQSK_CD"), [Is].EqualTo("みどり商店 A002"))

        TypeCode("A002")
        Press("btnF9")
        ' The confirmation text is the last message. The row is gone afterwards.
        Assert.That(m_msg.Messages.Last, [Is].EqualTo("表示中の得意先を削除してもよろしいですか？"))
        Assert.That(Val("A002", "TOKSK_CD"), [Is].Empty)
    End Sub

    <Test>
    Public Sub List_F11CopiesTheRowIntoTheNewRow_F6Clears()
        Start()
        ShowList()
        Dim n As Integer = Sheet.RowCount
        ' F11 copies the row of the active cell.
        Sheet.SetActiveCell(RowOf("A001"), 3)
        Press("btnF11")
        ' The copy fills the blank row at n - 1 and a new blank row is added, so the count grows
        ' by one.
        Assert.That(Sheet.RowCount, [Is].EqualTo(n + 1))
        Assert.That(Sheet.Cells(n - 1, 3).Text & " " & Sheet.Cells(n - 1, 41).Text, [Is].EqualTo("みどり商店 月締 締１=20日締め 回収方法:01"))
        Press("btnF6")
        ' F6 asks for confirmation, then leaves only the blank row.
        Assert.That(Sheet.RowCount, [Is].EqualTo(1), "only the blank row")
        Assert.That(m_msg.Messages, [Is].EqualTo({"表示内容を破棄してよろしいですか？"}))
    End Sub

    <Test>
    Public Sub F10_PrintsTheCustomersOfTheRange()
        Dim printDir As String = Path.Combine(TestContext.CurrentContext.TestDirectory, "Print")
        ' Files already in the print folder are counted, so the test expects exactly one more.
        Dim before As Integer = If(Directory.Exists(printDir), Directory.GetFiles(printDir).Length, 0)
        Start()
        ' The range dialog's print button opens the preview. The preview driver prints directly
        ' and closes it, and the range dialog is then closed.
        Dim preview As New DialogDriver(Of FRM_COM01_Preview)(Sub(p)
                                                                  p.PrintDirect()
                                                                  p.Close()
                                                              End Sub)
        Dim dialog As New DialogDriver(Of FRM_M32_002)(Sub(f)
                                                           Find(Of Control)(f, "txtCdFr").Text = "K001"
                                                           Find(Of Control)(f, "txtCdTo").Text = "P001"
                                                           Find(Of Button)(f, "btnPrint").PerformClick()
                                                           f.Close()
                                                       End Sub)
        ' Both drivers are disposed even when the press throws.
        Try
            Press("btnF10")
        Finally
            preview.Dispose()
            dialog.Dispose()
        End Try
        Dim printed As String() = Directory.GetFiles(printDir)
        Assert.That(printed.Length, [Is].EqualTo(before + 1))
        ' The newest file by write time is the one just printed.
        Using wb As New ClosedXML.Excel.XLWorkbook(printed.OrderBy(Function(p) File.GetLastWriteTime(p)).Last)
            Dim ws = wb.Worksheet(1)
            ' Rows 4 and 5 hold K001 and P001 and row 6 is empty, because A001 and B001 lie
            ' outside the range K001 to P001.
            Assert.That(ws.Cell(4, 1).GetString() & " " & ws.Cell(5, 1).GetString() & " " & ws.Cell(6, 1).GetString(), [Is].EqualTo("K001 P001 "))
            ' Column 11 holds the billing party. For K001 that is P001.
            Assert.That(ws.Cell(4, 11).GetString(), [Is].EqualTo("P001"), "K001's billing party")
        End Using
    End Sub

    <Test>
    Public Sub ScheduleButton_ShowsTheBillingPartysCollectionSchedule()
        ' The two schedule rows are inserted with the later closing date first. The dialog lists
        ' them by closing date.
        Exec("INSERT INTO R13_KAISYU_YOTEI (KAISYA_CD, SEQSK_CD, DATA_NO, SIME_YMD, KAISYU_YMD, KAISYU_SYU_FL, KAISYU_KIN) VALUES " &
             "(@P1, 'P001', 0, '20240620', '20240731', 2, 55000), (@P1, 'P001', 0, '20240520', '20240630', 2, 110000)")
        Start()
        ' K001 is billed to P001, so the schedule shown is P001's. Kind 2 reads 振込, and amounts
        ' carry thousands separators.
        TypeCode("K001")
        Dim rows As New List(Of String)
        Using New DialogDriver(Of FRM_FK17)(Sub(f)
                                                For Each r As DataGridViewRow In Find(Of DataGridView)(f, "grdYotei").Rows
                                                    ' The cells are read before the driver closes the
                                                    ' dialog, and the target label is added last.
                                                    rows.Add(String.Join(" ", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value))))
                                                Next
                                                rows.Add(Find(Of Label)(f, "lblTarget").Text)
                                                f.Close()
                                            End Sub)
            Ctl(Of Button)("btnYoteiKakunin").PerformClick()
        End Using
        Assert.That(rows, [Is].EqualTo({"2024/05/20 2024/06/30 振込 110,000", "2024/06/20 2024/07/31 振込 55,000", "請求先：P001  あおば商事"}))
    End Sub

    <Test>
    Public Sub StartedWithACode_OpensThatCustomer_ClosingSavesTheScreen()
        ' The third element is the code to open. The second is passed as "0".
        gstrAddParam = New String() {"", "0", "P001"}
        Start()
        Assert.That(Ctl(Of Control)("txtCd").Text & " " & Ctl(Of Label)("lblMode").Text, [Is].EqualTo("P001 修正"))
        m_frm.Close()
        Dim ini As String = File.ReadAllText(gstrMyPgIniFullPath)
        ' Closing saves the screen. SyokiGamen=1 records that the detail was showing, and the
        ' width is stored as well.
        StringAssert.Contains("SyokiGamen=1", ini)
        StringAssert.Contains("GamenWidth=" & m_frm.Width, ini)
    End Sub

    <Test>
    Public Sub ClosingDialog_RefusesDaysOutOfOrderAndMissingCollection()
        Using f As New FRM_M32_003
            ' The fields are set before Show, so the dialog opens with day 1 at 20 and collection
            ' code 01.
            f.m_SIME_TYPE = 0
            f.m_SIME_YMD1 = 20
            f.m_KAISYU_CD1 = "01"
            f.Show()
            Application.DoEvents()
            Dim days() As Ctl_GcColorCombo = {Find(Of Ctl_GcColorCombo)(f, "cboSimeYmd1"), Find(Of Ctl_GcColorCombo)(f, "cboSimeYmd2")}
            ' Day 2 of 10 is below day 1's 20, so the order check refuses it.
            days(1).SelectedIndex = 10                            '締日２ 10 (0～27, 99)
            Find(Of Button)(f, "btnOK").PerformClick()
            Assert.That(m_msg.Messages.Last, [Is].EqualTo("締日は　締日1＜締日2＜締日3　でなければいけません"))
            ' The last item is 99, which passes the order check but leaves day 2 without a
            ' collection code.
            days(1).SelectedIndex = days(1).Items.Count - 1       '99
            Find(Of Button)(f, "btnOK").PerformClick()
            Assert.That(m_msg.Messages.Last, [Is].EqualTo("締日２の回収方法を指定してください"))
            ' 09 is not in M23_KAISYU, so it is refused. 01 is accepted.
            Find(Of Ctl_GcCdBox)(f, "txtKaisyuCd2").Text = "09"
            Find(Of Button)(f, "btnOK").PerformClick()
            Assert.That(m_msg.Messages.Last, [Is].EqualTo("回収方法[09]が登録されていません"))
            Find(Of Ctl_GcCdBox)(f, "txtKaisyuCd2").Text = "01"
            Find(Of Button)(f, "btnOK").PerformClick()
            Assert.That(f.DialogResult, [Is].EqualTo(DialogResult.OK))
            ' After OK, the dialog's fields hold day 2 and the name of collection code 01 from
            ' M23_KAISYU.
            Assert.That(f.m_SIME_YMD2 & " " & f.m_KAISYU_NM2, [Is].EqualTo("99 翌月末振込"))
        End Using
    End Sub

End Class
