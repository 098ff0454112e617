Imports System.IO
Imports System.Reflection
Imports NUnit.Framework

''' <summary>
''' M42 仕入先登録: FRM_M42_001 as FkHb_M42.exe joins it, on the seeded company 0001 (office 01, staff 0001, payment
''' method 01), with suppliers of the tests' own (codes T4...) at terminal "T42".
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class SupplierMasterTests

    ''' <summary>
    ''' Lets the reflection helpers reach the form's private handlers and fields as well as its
    ''' public ones.
    ''' </summary>
    Private Const BF As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    ''' <summary>
    ''' Also stored in gcnnMain in SetUp, so the helpers' SQL and the form's global connection are
    ''' one object.
    ''' </summary>
    Private m_cn As Com01
    Private m_frm As FRM_M42_001
    ''' <summary>
    ''' Each test compares the message texts read from m_msg.Messages, so the tests need no real
    ''' message box answers.
    ''' </summary>
    Private m_msg As ModalCatcher
    ''' <summary>
    ''' Answers the form's own modal dialogs only for form types a test has put into its Actions.
    ''' </summary>
    Private m_dlg As DialogDriver

    <SetUp>
    Public Sub SetUp()
        m_cn = New Com01
        ' A connection failure stops the test here, before any global is set or any form is made.
        Assert.That(m_cn.OpenUdl(Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        ' The globals below are set before Start constructs the form, so the form sees this
        ' company, terminal and program from its first line.
        gcnnMain = m_cn
        gstrKaiCd = "0001"
        gstrInpMan = "0001"
        gstrTanmatu = "T42"
        gstrPgID = "M42"
        gstrAddParam = New String() {""}
        ' Full rights, so adding, changing and deleting are all allowed in these tests.
        gintKyokaKbn = KENGEN_ALL
        gstrMyPgIniFullPath = Path.Combine(TestContext.CurrentContext.WorkDirectory, "M42Test.ini")
        ' With the ini file deleted, nothing saved by an earlier test can change the view the form
        ' opens in.
        File.Delete(gstrMyPgIniFullPath)
        gstrXlsDirNm = Path.Combine(TestContext.CurrentContext.TestDirectory, "Xls")
        gstrMyTmpDirNm = TestContext.CurrentContext.WorkDirectory
        Dim msg As String = ""
        ' A non-zero result fails the test, with the routine's own text as the failure message.
        Assert.That(FK01_GetUnyoInfoComm(msg), [Is].EqualTo(0), msg)
        ' These lists live outside the test fixture and keep their entries between tests in one
        ' process; clearing them stops one test's entries from carrying into the next.
        For Each l As List(Of MstDef.gtypValList) In {m_listGaikokuFl, m_listSirskSyubetu, m_listTaxProcFl, m_listGenkakeFl, m_listTaxHsuFl, m_listKngHsuFL,
                                                      m_listTkaSyurui, m_listChuPrnFl, m_listTesuuryoFl, m_listSihSiyoKbn, m_listSiyoKbn}
            l.Clear()
        Next
        ' Cleaning before the test as well as after it removes rows left by a run that stopped
        ' halfway, so the inserts below cannot hit an existing key.
        Clean()
        m_msg = New ModalCatcher
        m_dlg = New DialogDriver
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' The form is disposed first, while the dialog driver and the message catcher still exist.
        If m_frm IsNot Nothing Then m_frm.Dispose()
        m_frm = Nothing
        m_dlg.Dispose()
        m_msg.Dispose()
        Clean()
        ' Clears this company's and terminal's rows in C14_ACTIVE_PG before the connection closes.
        m_cn.RunSql("DELETE FROM C14_ACTIVE_PG WHERE KAISYA_CD = @P1 AND TANID = @P2", 0, gstrKaiCd, gstrTanmatu)
        m_cn.Close()
    End Sub

#Region "helpers"
    Private Sub Clean()
        ' Every supplier a test makes has a code starting with T4, so one prefix match removes all
        ' of them and leaves the seeded data alone.
        m_cn.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD LIKE 'T4%'", 0)
        m_cn.RunSql("DELETE FROM MR42_SIRSK_LOG WHERE KAISYA_CD = '0001' AND SIRSK_CD LIKE 'T4%'", 0)
        m_cn.RunSql("DELETE FROM R23_KESAI_YOTEI WHERE KAISYA_CD = '0001' AND SIHSK_CD LIKE 'T4%'", 0)
        ' The log is matched by terminal rather than by code, so every OpeLog check sees only
        ' lines written during this test.
        m_cn.RunSql("DELETE FROM C16_OPERATION_LOG WHERE KAISYA_CD = '0001' AND TANID = 'T42'", 0)
    End Sub

    ''' <summary>A supplier that is its own payee, closing at month end with payment method 01, in office 01.</summary>
    Private Sub Sup(ByVal PI_Cd As String, ByVal PI_Nm As String)
        ' @P1 is used for both the supplier and the payee code, which makes the row its own payee.
        ' @P2 is used for both the name and the short name. CNTER starts at 0, so one save is
        ' expected to leave it at 1.
        Assert.That(m_cn.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM, SIHSK_CD, OYA_FL, EIG_TNT_CD, JIGYOU_CD, TUKA_CD, " &
                                "GENKAKE_FL, TAX_PROC_FL, SIME_TYPE, SIME_YMD1, KAISYU_CD1, TKA_KAKE_RATE, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) " &
                                "VALUES ('0001', @P1, @P2, @P2, @P1, 1, '0001', '01', 'JPY', 1, 1, 0, 99, '01', 100, 1, @P3, @P3, '0001', 0)", 0,
                                PI_Cd, PI_Nm, New Date(2024, 4, 1)), [Is].EqualTo(Com01Def.Com01Err.Ok))
    End Sub

    ''' <summary>A column of the supplier, or Nothing when there is no such supplier.</summary>
    Private Function Col(ByVal PI_Cd As String, ByVal PI_Col As String) As Object
        Dim ds As New DataSet
        ' The column name is joined into the SQL text, so callers pass only column names written
        ' in these tests. The tests expect Nothing for a code with no row, and they depend on the
        ' adapter call not returning Ok in that case.
        If m_cn.ExecuteAdapter("SELECT " & PI_Col & " FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = @P1", ds, "", PI_Cd) <> Com01Def.Com01Err.Ok Then Return Nothing
        Dim v As Object = ds.Tables(0).Rows(0)(0)
        ' Strings are trimmed so that trailing blanks from the column cannot break an equality
        ' check. Other values are returned unchanged, which is why tests compare CNTER with an
        ' Integer.
        Return If(TypeOf v Is String, CStr(v).Trim, v)
    End Function

    ''' <summary>The terminal's operation log, "処理 内容" a line.</summary>
    Private Function OpeLog() As String()
        Dim ds As New DataSet
        ' The result is ordered by time, but the tests only use Does.Contain, so they do not
        ' depend on the order.
        m_cn.ExecuteAdapter("SELECT SYORI, NAIYOU FROM C16_OPERATION_LOG WHERE KAISYA_CD = '0001' AND TANID = 'T42' ORDER BY OPE_DATE", ds, "")
        ' Each line is SYORI and NAIYOU, both trimmed, joined by one space. For example, 修正 and
        ' 仕入先コード: T4001 become "修正 仕入先コード: T4001".
        Return ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)).Trim & " " & CStr(r(1)).Trim).ToArray
    End Function

    ''' <summary>The form as the program starts it: made, shown, its Load run (no ini: the detail view).</summary>
    Private Function Start() As FRM_M42_001
        m_frm = New FRM_M42_001
        ' Checked right after construction, so a form that sets Abort while it is being made fails
        ' here rather than being shown.
        Assert.That(m_frm.DialogResult, [Is].Not.EqualTo(DialogResult.Abort))
        m_frm.Show()
        ' Show only queues Load and the first paint, and Pump lets them run before the test
        ' touches any control.
        Pump()
        Return m_frm
    End Function

    ''' <summary>
    ''' Runs a fixed five passes of the message queue, so that follow-up work posted by a handler
    ''' (for example with BeginInvoke) also runs. It does not wait for any condition.
    ''' </summary>
    Private Shared Sub Pump()
        For i As Integer = 0 To 4
            Application.DoEvents()
        Next
    End Sub

    Private Function CallForm(ByVal PI_Method As String, ByVal ParamArray PI_Args() As Object) As Object
        ' The method is looked up by name only, so an overloaded name would throw here. An
        ' exception inside the handler reaches the test wrapped in a TargetInvocationException.
        Return GetType(FRM_M42_001).GetMethod(PI_Method, BF).Invoke(m_frm, PI_Args)
    End Function

    Private Function Sheet() As FarPoint.Win.Spread.SheetView
        ' Searches every nested control and takes the first match; the index throws if no control
        ' has that name.
        Return CType(m_frm.Controls.Find("spdMaster", True)(0), FarPoint.Win.Spread.FpSpread).ActiveSheet
    End Function

    ''' <summary>Types a supplier code in the detail view and leaves the box, as the user does.</summary>
    Private Sub OpenCode(ByVal PI_Cd As String)
        ' Setting Text from code does not raise Validated, so the handler is called directly, as
        ' leaving the box would call it.
        m_frm.txtCd.Text = PI_Cd
        CallForm("txtCd_Validated", m_frm.txtCd, EventArgs.Empty)
        Pump()
    End Sub

    ''' <summary>Types into a detail box: the text and the user-edit flag.</summary>
    Private Shared Sub Type(ByVal PI_Box As GrapeCity.Win.Editors.GcTextBox, ByVal PI_Text As String)
        PI_Box.Text = PI_Text
        ' The form's change detection is expected to read this flag (F5 starts disabled and is
        ' enabled after a change), so text set from code alone may not count as a user edit.
        PI_Box.Modified = True
    End Sub

    ''' <summary>Enters a value into a list cell through its editor, as the grid does on leaving the cell.</summary>
    Private Sub TypeCell(ByVal PI_Row As Integer, ByVal PI_Col As Integer, ByVal PI_Text As String)
        ' ShowEditor places the form's own editor on the cell. The test then writes into that
        ' editor, so the value goes through the same path as typing.
        CallForm("ShowEditor", PI_Row, PI_Col)
        ' The editor is read from the form's private m_curEditor field. Null means ShowEditor
        ' opened no editor for that column, which the next line reports with the column number.
        Dim ed As Control = CType(GetType(FRM_M42_001).GetField("m_curEditor", BF).GetValue(m_frm), Control)
        Assert.That(ed, [Is].Not.Null, "editor of column " & PI_Col)
        ed.Text = PI_Text
        ' HideEditor is called with True, which is the path these tests use to get the editor's
        ' value taken into the cell.
        CallForm("HideEditor", True)
        Pump()
    End Sub

    ''' <summary>Presses a function key button and waits for its background work and the form's answer.</summary>
    Private Shared Sub Press(ByVal PI_Btn As Button, Optional ByVal PI_Worker As ComponentModel.BackgroundWorker = Nothing)
        ' PerformClick does nothing on a disabled button, so this check turns a silent no-op into
        ' a failed test.
        Assert.That(PI_Btn.Enabled, [Is].True, PI_Btn.Name & " enabled")
        PI_Btn.PerformClick()
        Pump()
        ' Waits at most 30 seconds. On timeout the loop just ends, and the assertions that follow
        ' catch the unfinished work.
        Dim t As Date = Now.AddSeconds(30)
        While PI_Worker IsNot Nothing AndAlso PI_Worker.IsBusy AndAlso Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        ' The worker's completion is handled on the UI thread, so one more pump lets its
        ' completion handler and any message it shows run.
        Pump()
    End Sub

    ''' <summary>List view, listing the suppliers whose code holds "T4".</summary>
    Private Sub ListT4()
        ' F8 switches to the list view. Searching by code with T4 then limits the list to these
        ' tests' suppliers.
        Press(m_frm.btnF8)
        m_frm.radSearchCd.Checked = True
        m_frm.txtJoken.Text = "T4"
        ' The list is filled by bgWorkerHyoji, so Press is given that worker to wait for.
        Press(m_frm.btnHyoji, m_frm.bgWorkerHyoji)
    End Sub

    ''' <summary>
    ''' Works the program's own modal dialogs while a test waits on them: the action given for a form's type runs once
    ''' when that form shows.
    ''' </summary>
    Private Class DialogDriver
        Implements IDisposable
        ''' <summary>
        ''' Keyed by the form type's short name, for example FRM_M42_004, not by the full name.
        ''' </summary>
        Public ReadOnly Actions As New Dictionary(Of String, Action(Of Form))
        ''' <summary>
        ''' The timer ticks every 100 ms while a dialog stays open, so this set makes each form
        ''' instance get its action only once.
        ''' </summary>
        Private ReadOnly m_done As New HashSet(Of Form)
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread, so it fires only while that thread pumps
        ''' messages, for example inside a modal dialog's loop or DoEvents.
        ''' </summary>
        Private WithEvents m_timer As New Timer With {.Interval = 100}

        Public Sub New()
            m_timer.Start()
        End Sub

        Private Sub m_timer_Tick(sender As Object, e As EventArgs) Handles m_timer.Tick
            ' Works on a copy of OpenForms, so forms that open or close while the loop runs cannot
            ' change the collection being enumerated.
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                ' Because AndAlso stops early, a form is added to m_done only once it is visible
                ' and has an action; a hidden or unhandled form is checked again on later ticks.
                If f.Visible AndAlso Actions.ContainsKey(f.GetType().Name) AndAlso m_done.Add(f) Then
                    '後で (この Tick を抜けてから) 動かす: その中で開く画面にもこのタイマーが効くように
                    Dim act As Action(Of Form) = Actions(f.GetType().Name)
                    f.BeginInvoke(Sub() act(f))
                End If
            Next
        End Sub

        Public Shared Sub Click(ByVal PI_Form As Form, ByVal PI_Button As String)
            ' The button is found by name anywhere inside the form, and PerformClick raises its
            ' Click as a user click would.
            CType(PI_Form.Controls.Find(PI_Button, True)(0), Button).PerformClick()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Stopping the timer ends all further dialog handling; actions still registered are
            ' not run after this.
            m_timer.Dispose()
        End Sub
    End Class
#End Region

    <Test>
    Public Sub Detail_ACodeOfTheMasterOpensIt_F5SavesTheChangeWithItsLogLine()
        Sup("T4001", "既存仕入先")
        ' Sup does not set SHA_SIM_YMD. It is written here so the save can be checked for leaving
        ' it as it was.
        m_cn.RunSql("UPDATE M42_SIRSK SET SHA_SIM_YMD = '20240599' WHERE SIRSK_CD = 'T4001'", 0)
        Start()
        OpenCode("T4001")
        Assert.That(m_frm.lblMode.Text, [Is].EqualTo("修正"))
        Assert.That(m_frm.txtNm1.Text, [Is].EqualTo("既存仕入先"))
        Assert.That(m_frm.chkOyaFl.Checked, [Is].True, "its own payee")
        ' The save button stays disabled until a box is edited, so F5 right after opening saves
        ' nothing.
        Assert.That(m_frm.btnF5.Enabled, [Is].False, "nothing changed yet")
        ' The FB columns are read before the save, so the check after it compares them with
        ' whatever the insert left, not with fixed values.
        Dim fb As Object() = {Col("T4001", "FB_KOZA_SYU"), Col("T4001", "FB_FURI_HOU_FL")}
        Type(m_frm.txtNm2, "営業部")
        ' The save runs on bgWorkerKousin, so Press waits for it before the database is read.
        Press(m_frm.btnF5, m_frm.bgWorkerKousin)
        Assert.That(m_msg.Messages, [Is].Empty)
        Assert.That(Col("T4001", "SIRSK_NM2"), [Is].EqualTo("営業部"))
        Assert.That({Col("T4001", "FB_KOZA_SYU"), Col("T4001", "FB_FURI_HOU_FL")}, [Is].EqualTo(fb), "the row's FB choices (the schema's defaults) kept")
        ' One save raises the counter from the 0 Sup wrote to 1.
        Assert.That(Col("T4001", "CNTER"), [Is].EqualTo(1))
        Assert.That(Col("T4001", "SHA_SIM_YMD"), [Is].EqualTo("20240599"), "the last payment closing kept")
        Assert.That(OpeLog(), Does.Contain("修正 仕入先コード: T4001"))
        ' After a successful save the code box is empty again, ready for the next supplier.
        Assert.That(m_frm.txtCd.Text, [Is].Empty, "the detail view starts again")
    End Sub

    <Test>
    Public Sub Detail_AnUnknownCodeStartsANewSupplier_F5AddsItAsItsOwnPayee()
        Start()
        OpenCode("T4009")
        Assert.That(m_frm.lblMode.Text, [Is].EqualTo("新規"))
        ' For a new code, the payee box is filled with the code itself.
        Assert.That(m_frm.txtSihskCd.Text, [Is].EqualTo("T4009"))
        Type(m_frm.txtNm1, "新しい仕入先")
        ' The name box is validated through txtKobetuNm1_Validated. The short name is never typed
        ' in this test, so the saved SIRSK_RM comes from this step.
        CallForm("txtKobetuNm1_Validated", m_frm.txtNm1, EventArgs.Empty)
        Type(m_frm.txtEigTntCd, "0001")
        ' The office staff and the first payment method are typed because both are needed to save;
        ' the next test shows the save is refused without a payment method.
        Type(m_frm.txtKaisyuCd1, "01")
        Press(m_frm.btnF5, m_frm.bgWorkerKousin)
        Assert.That(m_msg.Messages, [Is].Empty)
        Assert.That(Col("T4009", "SIRSK_RM"), [Is].EqualTo("新しい仕入先"), "the short name taken from the name")
        Assert.That(Col("T4009", "SIHSK_CD"), [Is].EqualTo("T4009"))
        Assert.That(Col("T4009", "OYA_FL"), [Is].EqualTo(CInt(FKDef.genmOyaFl.Oya)))
        ' The office code is never typed, so the 01 saved here comes from the form.
        Assert.That(Col("T4009", "JIGYOU_CD"), [Is].EqualTo("01"))
        Assert.That(OpeLog(), Does.Contain("追加 仕入先コード: T4009"))
    End Sub

    <Test>
    Public Sub Detail_TheSystemCodeAndACodeDifferingOnlyInCaseAreRefused_AMissingPaymentMethodStopsF5()
        Sup("T4001", "既存仕入先")
        Start()
        ' Both codes are refused when the code box is left; no supplier view opens for either.
        OpenCode("99999999999999")
        OpenCode("t4001")
        ' The messages come in the order the codes were entered: first the code reserved for the
        ' system, then t4001, which differs from the existing T4001 only in case.
        Assert.That(m_msg.Messages, [Is].EqualTo({"99999999999999 はシステムで使用するため登録できません",
                                                  "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"}))
        ' After a refused code the box stays editable, so another code can be typed.
        Assert.That(m_frm.txtCd.ReadOnly, [Is].False)
        OpenCode("T4008")
        Type(m_frm.txtNm1, "支払方法なし")
        Type(m_frm.txtRm, "支払方法なし")
        Type(m_frm.txtEigTntCd, "0001")
        Press(m_frm.btnF5, m_frm.bgWorkerKousin)
        ' The last message is checked, because other messages may come before it during the save.
        Assert.That(m_msg.Messages.Last, [Is].EqualTo("締日１の支払方法を指定してください"))
        ' A null here means no row was inserted for T4008.
        Assert.That(Col("T4008", "SIRSK_CD"), [Is].Null)
    End Sub

    <Test>
    Public Sub Detail_F9DeletesTheSupplier_F6ClearsTheView()
        Sup("T4001", "既存仕入先")
        Sup("T4002", "別の仕入先")
        Start()
        OpenCode("T4001")
        ' No dialog is registered, yet the delete goes ahead after the confirmation shown in
        ' m_msg, so the confirmation is answered yes without a dialog driver.
        Press(m_frm.btnF9)
        Assert.That(m_msg.Messages, [Is].EqualTo({"表示中の仕入先を削除してもよろしいですか？"}))
        Assert.That(Col("T4001", "SIRSK_CD"), [Is].Null)
        Assert.That(OpeLog(), Does.Contain("削除 仕入先コード: T4001"))
        OpenCode("T4002")
        Type(m_frm.txtNm2, "取り消す")
        ' F6 discards the unsaved edit after its confirmation, and the code box becomes empty and
        ' editable again.
        Press(m_frm.btnF6)
        Assert.That(m_msg.Messages.Last, [Is].EqualTo("表示内容を破棄してよろしいですか？"))
        Assert.That(m_frm.txtCd.Text, [Is].Empty)
        Assert.That(m_frm.txtCd.ReadOnly, [Is].False)
        ' The stored second name is still the empty value it had, which shows that F6 wrote
        ' nothing.
        Assert.That(Col("T4002", "SIRSK_NM2"), [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub Detail_F11CopiesTheSupplierUnderTheNewCode()
        Sup("T4001", "既存仕入先")
        Start()
        OpenCode("T4001")
        ' The action must be registered before F11, because the copy dialog is modal and Press
        ' does not return until it closes.
        m_dlg.Actions("FRM_M42_004") = Sub(f)
                                            CType(f, FRM_M42_004).txtNewSirskCd.Text = "T4005"
                                            DialogDriver.Click(f, "btnOK")
                                        End Sub
        Press(m_frm.btnF11)
        ' The copy opens in new mode under T4005; nothing is stored until F5.
        Assert.That(m_frm.lblMode.Text, [Is].EqualTo("新規"))
        Press(m_frm.btnF5, m_frm.bgWorkerKousin)
        Assert.That(m_msg.Messages, [Is].Empty)
        Assert.That(Col("T4005", "SIRSK_NM1"), [Is].EqualTo("既存仕入先"))
        Assert.That(Col("T4005", "SIHSK_CD"), [Is].EqualTo("T4005"), "its own payee under the new code")
        ' The source's counter stays at 0, so saving the copy did not write the source row.
        Assert.That(Col("T4001", "CNTER"), [Is].EqualTo(0), "the original is left as it was")
    End Sub

    <Test>
    Public Sub CopyDialog_RefusesAnEmptyCodeTheSystemCodeAndAUsedCode()
        Sup("T4001", "既存仕入先")
        Using f As New FRM_M42_004
            ' The dialog is shown without a modal loop, so each OK click returns at once and
            ' DialogResult can be read right after it.
            f.Show()
            ' The codes tried are empty, the system code, an existing code, and the same code in
            ' lower case. Each must leave DialogResult at None.
            For Each cd As String In {"", "99999999999999", "T4001", "t4001"}
                f.txtNewSirskCd.Text = cd
                DialogDriver.Click(f, "btnOK")
                Pump()
                Assert.That(f.DialogResult, [Is].EqualTo(DialogResult.None), cd)
            Next
            ' Spaces around the code are removed: " T4006 " is accepted and the box then holds
            ' T4006.
            f.txtNewSirskCd.Text = " T4006 "
            DialogDriver.Click(f, "btnOK")
            Assert.That(f.DialogResult, [Is].EqualTo(DialogResult.OK))
            Assert.That(f.txtNewSirskCd.Text, [Is].EqualTo("T4006"))
        End Using
        ' One message for each refused code, in loop order.
        Assert.That(m_msg.Messages, [Is].EqualTo({"仕入先ｺｰﾄﾞを入力して下さい。", "99999999999999 はシステムで使用するため登録できません",
                                                  "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。",
                                                  "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"}))
    End Sub

    <Test>
    Public Sub List_F1ListsTheSuppliers_F5SavesTheChangedAndNewRows_WithTheClosingFromTheClosingDialog()
        Sup("T4001", "一番目")
        Sup("T4002", "二番目")
        Start()
        ListT4()
        ' Two T4 suppliers plus the empty entry row at the end.
        Assert.That(Sheet().RowCount, [Is].EqualTo(3), "two suppliers and the entry row")
        ' Rows come in code order: T4001 in row 0 and T4002 in row 1.
        Assert.That(Sheet().Cells(1, FRM_M42_001.enmCol.Cd).Text, [Is].EqualTo("T4002"))
        ' The closing text is built from the SIME_TYPE, SIME_YMD1 and KAISYU_CD1 values that Sup
        ' wrote.
        Assert.That(Sheet().Cells(1, FRM_M42_001.enmCol.SimeTypeNm).Text, [Is].EqualTo("月締 締１=99日締め 支払方法:01"))
        Assert.That(OpeLog(), Does.Contain("一覧表示 事業所コード:"))

        ' Row 1 is an existing supplier with a changed name, and row 2, the entry row, is filled
        ' as a new supplier.
        TypeCell(1, FRM_M42_001.enmCol.Nm2, "変更後")
        TypeCell(2, FRM_M42_001.enmCol.Cd, "T4003")
        TypeCell(2, FRM_M42_001.enmCol.Nm1, "三番目")
        TypeCell(2, FRM_M42_001.enmCol.EigTntCd, "0001")
        '締切形式: リストの「変更、確認」で締切形式の画面を開き、週締の月曜・支払方法 01 にする
        m_dlg.Actions("FRM_M42_003") = Sub(f)
                                            Dim d As FRM_M42_003 = CType(f, FRM_M42_003)
                                            d.radSimeSyu.Checked = True
                                            d.txtKaisyuCd(0).Text = "01"
                                            DialogDriver.Click(f, "btnOK")
                                        End Sub
        ' The editor is opened on the closing column of the new row. Picking the combo's second
        ' item and calling DropDownClose opens FRM_M42_003, which the action above fills and
        ' accepts.
        CallForm("ShowEditor", 2, CInt(FRM_M42_001.enmCol.SimeTypeNm))
        m_frm.cboItiranCombo.SelectedIndex = 1
        CallForm("cboItiranCombo_DropDownClose", m_frm.cboItiranCombo, EventArgs.Empty)
        Pump()
        ' The cell text now reflects the dialog's choices.
        Assert.That(Sheet().Cells(2, FRM_M42_001.enmCol.SimeTypeNm).Text, [Is].EqualTo("週締 91月曜締め 支払方法:01"))

        Press(m_frm.btnF5, m_frm.bgWorkerKousin)
        Assert.That(m_msg.Messages, [Is].Empty)
        Assert.That(Col("T4002", "SIRSK_NM2"), [Is].EqualTo("変更後"))
        Assert.That(Col("T4002", "CNTER"), [Is].EqualTo(1))
        Assert.That(Col("T4003", "SIRSK_RM"), [Is].EqualTo("三番目"))
        ' The week closing chosen in the dialog is saved as SIME_TYPE, together with the day and
        ' payment method shown in the cell.
        Assert.That(Col("T4003", "SIME_TYPE"), [Is].EqualTo(CInt(FKDef.genmSimeType.Syu)))
        Assert.That(Col("T4003", "SIME_YMD1"), [Is].EqualTo(91))
        Assert.That(Col("T4003", "KAISYU_CD1"), [Is].EqualTo("01"))
        Assert.That(Col("T4003", "SIHSK_CD"), [Is].EqualTo("T4003"))
        ' The log line records whether each row was an update or an add, with its office and code.
        Assert.That(OpeLog(), Does.Contain("登録 更新, 事業所コード: 01, 仕入先コード: T4002"))
        Assert.That(OpeLog(), Does.Contain("登録 追加, 事業所コード: 01, 仕入先コード: T4003"))
        ' Only changed or new rows are written; the untouched row's counter stays at 0.
        Assert.That(Col("T4001", "CNTER"), [Is].EqualTo(0), "an untouched row is not written")
    End Sub

    <Test>
    Public Sub List_F5WritesAllRowsOrNone_ALockedRowUndoesTheRowsBeforeIt()
        Sup("T4001", "一番目")
        Sup("T4002", "二番目")
        Start()
        ListT4()
        ' Rows 0 and 1 are both changed, so the save must write T4001 before it reaches the locked
        ' T4002.
        TypeCell(0, FRM_M42_001.enmCol.Nm2, "変更後")
        TypeCell(1, FRM_M42_001.enmCol.Nm2, "変更後")
        ' A second connection is opened so the lock it takes belongs to another session than the
        ' form's.
        Dim other As New Com01
        Assert.That(other.OpenUdl(Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Try
            other.BeginTrans()
            Dim ds As New DataSet
            ' UPDLOCK inside an open transaction holds T4002 until the rollback below, so the
            ' form's update of that row cannot go through.
            Assert.That(other.ExecuteAdapter("SELECT CNTER FROM M42_SIRSK WITH (UPDLOCK) WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'T4002'", ds, ""), [Is].EqualTo(Com01Def.Com01Err.Ok))
            Press(m_frm.btnF5, m_frm.bgWorkerKousin)
        Finally
            ' The rollback in Finally releases the lock even when Press fails, so TearDown's
            ' deletes are not blocked.
            other.RollBack()
            other.Close()
        End Try
        ' A single message naming T4002, and no write for either row: the update of T4001 is
        ' undone along with the failed one.
        Assert.That(m_msg.Messages.Count, [Is].EqualTo(1))
        Assert.That(m_msg.Messages(0), Does.Contain("T4002"))
        Assert.That(Col("T4001", "SIRSK_NM2"), [Is].EqualTo(""), "the first row's update is rolled back")
        Assert.That(Col("T4002", "SIRSK_NM2"), [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub List_F5KeepsTheFormDisabledUntilTheUpdateIsDone()
        Sup("T4001", "一番目")
        Start()
        ListT4()
        TypeCell(0, FRM_M42_001.enmCol.Nm2, "変更後")
        ' Clicked without Press so that Enabled can be read while the worker is still running.
        ' This needs the form to disable itself before the click handler returns.
        m_frm.btnF5.PerformClick()
        Assert.That(m_frm.Enabled, [Is].False, "no second F5 while the update runs")
        Dim t As Date = Now.AddSeconds(30)
        While m_frm.bgWorkerKousin.IsBusy AndAlso Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Pump()
        ' The form is enabled again only once the worker has finished and its completion has been
        ' pumped.
        Assert.That(m_frm.Enabled, [Is].True)
        Assert.That(Col("T4001", "SIRSK_NM2"), [Is].EqualTo("変更後"))
    End Sub

    <Test>
    Public Sub List_ANewNameGivesTheRowItsReading_ANameWithoutOneKeepsTheOldReading()
        Sup("T4001", "一番目")
        Sup("T4002", "二番目")
        ' Readings are written straight to the table so the test can see which ones the save
        ' replaces.
        m_cn.RunSql("UPDATE M42_SIRSK SET SIRSK_KM = 'ｲﾁﾊﾞﾝﾒ' WHERE SIRSK_CD = 'T4001'", 0)
        m_cn.RunSql("UPDATE M42_SIRSK SET SIRSK_KM = 'ﾆﾊﾞﾝﾒ' WHERE SIRSK_CD = 'T4002'", 0)
        Start()
        ListT4()
        ' Alpha becomes T4001's reading, but 弐番目 leaves T4002's old reading in place; the
        ' assertions below check both outcomes.
        TypeCell(0, FRM_M42_001.enmCol.Nm1, "Alpha")
        TypeCell(1, FRM_M42_001.enmCol.Nm1, "弐番目")
        Press(m_frm.btnF5, m_frm.bgWorkerKousin)
        Assert.That(m_msg.Messages, [Is].Empty)
        Assert.That(Col("T4001", "SIRSK_KM"), [Is].EqualTo("Alpha"), "the new name's reading, not the old one's with it")
        Assert.That(Col("T4002", "SIRSK_KM"), [Is].EqualTo("ﾆﾊﾞﾝﾒ"))
    End Sub

    <Test>
    Public Sub List_AForeignRowWithoutPerPaymentClosingAsksFirst_ANewRowWithAUsedCodeIsRefused()
        Sup("T4001", "一番目")
        Start()
        ListT4()
        '海外にしても、締切形式・税処理はそのまま
        CallForm("ShowEditor", 0, CInt(FRM_M42_001.enmCol.GaikokuFlNm))
        ' The second combo item marks row 0 as foreign. The closing and tax columns are left as
        ' they were, which brings up the confirmation during F5.
        m_frm.cboItiranCombo.SelectedIndex = 1
        CallForm("HideEditor", True)
        ' t4001 differs from the existing T4001 only in case, so the new row must be refused.
        TypeCell(1, FRM_M42_001.enmCol.Cd, "t4001")
        TypeCell(1, FRM_M42_001.enmCol.Nm1, "重複")
        TypeCell(1, FRM_M42_001.enmCol.EigTntCd, "0001")
        ' Messages from the list display are cleared, so the comparison holds only what F5 showed.
        m_msg.Messages.Clear()
        Press(m_frm.btnF5, m_frm.bgWorkerKousin)
        '一行目の確認に「はい」と答え、二行目のコードで止まる
        Assert.That(m_msg.Messages, [Is].EqualTo({"仕入先 一番目 は海外の設定ですが「税処理区分＝税計算なし」「締切形式＝都度」になっていません。よろしいですか？",
                                                  "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"}))
        Assert.That(Col("t4001", "SIRSK_CD"), [Is].Null)
        ' GAIKOKU_FL is still 0 after row 1 was refused, so the confirmed change to row 0 was not
        ' saved either.
        Assert.That(Col("T4001", "GAIKOKU_FL"), [Is].EqualTo(0), "nothing written")
    End Sub

    <Test>
    Public Sub ClosingDialog_KeepsTheDetailViewsRules()
        ' The dialog starts with a month closing on day 20 and payment method 01, as the fields
        ' are set before Show.
        Using d As New FRM_M42_003 With {.m_SIME_TYPE = FKDef.genmSimeType.Tuki, .m_SIME_YMD1 = 20, .m_KAISYU_CD1 = "01"}
            d.Show()
            Pump()
            ' The method's name is filled during load from the payment method master.
            Assert.That(d.txtKaisyuCd(0).m_Rm, [Is].EqualTo("翌月末振込"), "the method's name from the master")
            ' The second closing day is set to 10, which is lower than the first day of 20, so OK
            ' gives the order message.
            d.cboSimeYmd(1).SelectedIndex = d.cboSimeYmd(1).Items.Cast(Of Object).ToList.FindIndex(Function(i) CType(i, GrapeCity.Win.Editors.ListItem).Text = "10")
            DialogDriver.Click(d, "btnOK")
            ' The second day is then set to the last item, which passes the order check but has no
            ' payment method, so OK gives the second message.
            d.cboSimeYmd(1).SelectedIndex = d.cboSimeYmd(1).Items.Count - 1
            DialogDriver.Click(d, "btnOK")
            d.txtKaisyuCd(1).Text = "01"
            ' Switching to 都度 with its own payment box empty gives the third message, and the
            ' dialog stays open.
            d.radSimeTudo.Checked = True
            DialogDriver.Click(d, "btnOK")
            Assert.That(d.DialogResult, [Is].EqualTo(DialogResult.None))
            ' A payment method code that is not in the master gives the fourth message.
            d.txtKaisyuCdTudo.Text = "99"
            DialogDriver.Click(d, "btnOK")
            d.txtKaisyuCdTudo.Text = "01"
            DialogDriver.Click(d, "btnOK")
            Assert.That(d.DialogResult, [Is].EqualTo(DialogResult.OK))
            ' After OK in 都度 mode, all three closing days come back as 0 and the per-closing
            ' method is empty; only the 都度 method is kept.
            Assert.That({d.m_SIME_TYPE, d.m_SIME_YMD1, d.m_SIME_YMD2, d.m_SIME_YMD3}, [Is].EqualTo({CInt(FKDef.genmSimeType.Tudo), 0, 0, 0}))
            Assert.That({d.m_KAISYU_CD_TUDO, d.m_KAISYU_NM_TUDO, d.m_KAISYU_CD1}, [Is].EqualTo({"01", "翌月末振込", ""}))
        End Using
        ' Exactly one message for each refused OK, in click order.
        Assert.That(m_msg.Messages, [Is].EqualTo({"締日は　締日1＜締日2＜締日3　でなければいけません", "締日２の支払方法を指定してください",
                                                  "支払方法を指定してください", "支払方法[99]が登録されていません"}))
    End Sub

    <Test>
    Public Sub F10PrintsTheSupplierListThroughItsPreview()
        Sup("T4001", "一番目")
        Start()
        ' The print dialog is filled with a one-code range, prints and closes itself. The preview
        ' it opens is closed as soon as it shows.
        m_dlg.Actions("FRM_M42_002") = Sub(f)
                                            CType(f.Controls.Find("txtCdFr", True)(0), Control).Text = "T4001"
                                            CType(f.Controls.Find("txtCdTo", True)(0), Control).Text = "T4001"
                                            DialogDriver.Click(f, "btnPrint")
                                            DialogDriver.Click(f, "btnClose")
                                        End Sub
        m_dlg.Actions("FRM_COM01_Preview") = Sub(f) f.Close()
        ' No worker is passed, so Press waits only for the fixed pumps while the modal dialogs are
        ' answered by the timer.
        Press(m_frm.btnF10)
        Assert.That(m_msg.Messages, [Is].Empty)
        Assert.That(OpeLog(), Does.Contain("印刷 仕入先コード: T4001 ～ T4001"))
        ' F10 is enabled again after printing, so it can be pressed a second time.
        Assert.That(m_frm.btnF10.Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub PaymentScheduleButton_ShowsThePayeesSchedule()
        Sup("T4001", "一番目")
        ' One schedule row for payee T4001, which the schedule dialog's grid should list.
        m_cn.RunSql("INSERT INTO R23_KESAI_YOTEI (KAISYA_CD, SIHSK_CD, DATA_NO, SIME_YMD, KESAI_YMD, KESAI_SYU_FL, KESAI_KIN) " &
                    "VALUES ('0001', 'T4001', 0, '2024/04/99', '2024/05/99', 2, 55000)", 0)
        Start()
        OpenCode("T4001")
        ' -1 means the dialog never showed, which is different from a dialog that showed an empty
        ' grid.
        Dim rows As Integer = -1
        m_dlg.Actions("FRM_FK17") = Sub(f)
                                         rows = CType(f.Controls.Find("grdYotei", True)(0), DataGridView).Rows.Count
                                         f.Close()
                                     End Sub
        m_frm.btnYoteiKakunin.PerformClick()
        Pump()
        Assert.That(rows, [Is].EqualTo(1))
        ' With the payee box emptied, the button shows a message instead of opening the dialog.
        m_frm.txtSihskCd.Text = ""
        m_frm.btnYoteiKakunin.PerformClick()
        Assert.That(m_msg.Messages, [Is].EqualTo({"支払先コードを指定してください"}))
    End Sub

End Class
