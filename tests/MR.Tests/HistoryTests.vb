Imports FarPoint.Win.Spread
Imports NUnit.Framework

''' <summary>
''' The history inquiries MR32, MR42, MR52: history that the masters' classes write when a master is saved, shown
''' through FRM_MR32_001, FRM_MR42_001 and FRM_MR52_001 as their programs start them.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class HistoryTests

    ''' <summary>
    ''' Folder the test assembly runs from, handed to FK01_SetDirectories in Connect so that the
    ''' setup calls work from the test output folder.
    ''' </summary>
    Private ReadOnly m_dir As String = TestContext.CurrentContext.TestDirectory

    ''' <summary>
    ''' Runs once before any test, in the order command line, directories, database, then the common
    ''' settings. Each call returns 0 on success and fills msg otherwise, and every test reaches the
    ''' database through gcnnMain, so all four must pass first.
    ''' </summary>
    <OneTimeSetUp>
    Public Sub Connect()
        Dim msg As String = ""
        ' Supplies a fixed four-item argument array as if the program had been started with it.
        FK01_SetCommandLine({"0001", "0001", "PC01", "host1"}, msg)
        FK01_SetDirectories(m_dir, msg)
        Assert.That(FK01_OpenDb(msg), [Is].EqualTo(0), msg)
        Assert.That(FK01_GetUnyoInfoComm(msg), [Is].EqualTo(0), msg)
    End Sub

    ''' <summary>
    ''' Runs both before and after each test, so a test neither sees rows left by another nor leaves
    ''' its own behind.
    ''' </summary>
    <SetUp, TearDown>
    Public Sub Clean()
        For Each t As String In {"M32_TOKSK WHERE TOKSK_CD", "MR32_TOKSK_LOG WHERE TOKSK_CD", "M42_SIRSK WHERE SIRSK_CD", "MR42_SIRSK_LOG WHERE SIRSK_CD",
                                 "M52_HIN WHERE HIN_CD", "MR52_HIN_LOG WHERE HIN_CD", "M50_SOUKO WHERE SOUKO_CD"}
            Sql("DELETE FROM " & t & " LIKE 'MRT%'")
        Next
        ' Clears the C14_ACTIVE_PG rows of the three program IDs the tests open.
        Sql("DELETE FROM C14_ACTIVE_PG WHERE PG_ID IN ('MR32', 'MR42', 'MR52')")
    End Sub

    ''' <summary>
    ''' Any non-negative result passes, so a DELETE that finds nothing to remove is not a failure; a
    ''' negative result fails the test and reports the SQL text.
    ''' </summary>
    Private Shared Sub Sql(ByVal PI_Sql As String, ParamArray PI_Params() As Object)
        Assert.That(gcnnMain.RunSql(PI_Sql, 0, PI_Params), [Is].GreaterThanOrEqualTo(0), PI_Sql)
    End Sub

    ''' <summary>
    ''' Find with True also searches nested containers and the first match is taken; no match makes
    ''' the (0) index throw, and a control of another type makes DirectCast throw.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(ByVal PI_Form As Form, ByVal PI_Name As String) As T
        Return DirectCast(PI_Form.Controls.Find(PI_Name, True)(0), T)
    End Function

    ''' <summary>
    ''' gstrPgID is set before Show so the form already has its program ID while it loads.
    ''' </summary>
    Private Shared Function Open(ByVal PI_Form As Form, ByVal PI_PgId As String) As Form
        gstrPgID = PI_PgId
        PI_Form.Show()
        ' Lets the messages queued by Show run, so the form has finished loading before the caller
        ' uses it.
        Application.DoEvents()
        Return PI_Form
    End Function

    ''' <summary>Types the code and presses 表示.</summary>
    Private Shared Sub Hyoji(ByVal PI_Form As Form, ByVal PI_Cd As String)
        ' Only Text is needed here, so the base Control type is enough for whatever control
        ' carries that name.
        Ctl(Of Control)(PI_Form, "txtCd").Text = PI_Cd
        Ctl(Of Button)(PI_Form, "btnHyoji").PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' All grid reads go through the first sheet of spd1.
    ''' </summary>
    Private Shared Function Sheet(ByVal PI_Form As Form) As SheetView
        Return Ctl(Of FpSpread)(PI_Form, "spd1").Sheets(0)
    End Function

    ''' <summary>The cell of the field's row in column PI_Col (2 変更前, 3 変更後).</summary>
    Private Shared Function CellOf(ByVal PI_Form As Form, ByVal PI_Field As String, ByVal PI_Col As Integer) As Cell
        ' Finds the first row whose column 0 holds the field name, so checks do not depend on row
        ' order.
        Dim sh As SheetView = Sheet(PI_Form)
        For i As Integer = 0 To sh.RowCount - 1
            If sh.Cells(i, 0).Text = PI_Field Then Return sh.Cells(i, PI_Col)
        Next
        ' An AssertionException makes a missing field an ordinary test failure.
        Throw New AssertionException("no row " & PI_Field)
    End Function

    ''' <summary>
    ''' The tests expect current and total each right-aligned in three characters, as in "  2/  3".
    ''' </summary>
    Private Shared Function Counter(ByVal PI_Form As Form) As String
        Return Ctl(Of Label)(PI_Form, "lblCounter").Text
    End Function

    ''' <summary>Customer MRT1 added, its phone changed, closed outside the master screen, then its address changed.</summary>
    Private Shared Function SaveCustomer() As CLS_M32_Toksk
        ' Builds three history entries: the insert (1), the phone change (2) and the address
        ' change (3). The raw SQL change between them bumps the counter but adds no entry.
        Dim cls As New CLS_M32_Toksk(gcnnMain)
        Dim msg As String = ""
        Dim r As New CLS_M32_Toksk.gtypToksk
        r.Initialize()
        r.CD = "MRT1" : r.NM1 = "履歴商事" : r.RM = "履歴" : r.TELNO = "03-1111-1111" : r.ADR1 = "千代田区" : r.INPMAN = "0001"
        Assert.That(cls.FncInsert(r, True, msg), [Is].EqualTo(0), msg)
        ' CNTER must equal the stored counter, which is 0 after the insert; a mismatch returns
        ' -100, as StaleUpdate_WritesNoHistory shows.
        r.CNTER = 0 : r.TELNO = "03-2222-2222"
        Assert.That(cls.FncUpdate(r, True, msg), [Is].EqualTo(0), msg)
        ' Edits the row directly rather than through the class, so it leaves no log row while
        ' still raising the counter from 1 to 2.
        Sql("UPDATE M32_TOKSK SET SEIQ_SIM_YMD = '2024/05/31', CNTER = CNTER + 1 WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'MRT1'")
        ' 2 is the counter after the first update (1) plus the raw SQL increment; passing the
        ' stored date keeps this entry's change to the address alone.
        r.CNTER = 2 : r.ADR1 = "港区" : r.SEIQ_SIM_YMD = "2024/05/31"
        Assert.That(cls.FncUpdate(r, True, msg), [Is].EqualTo(0), msg)
        Return cls
    End Function

    ''' <summary>
    ''' With nothing else changed, entry 3 is expected to show the address change in red. The bill
    ''' date's before value is expected in blue, because it differs from entry 2's after value. The
    ''' phone, the same in both, stays black.
    ''' </summary>
    <Test>
    Public Sub MR32_Code_LoadsTheHistory_AtTheLastEntry()
        SaveCustomer()
        Using f = Open(New FRM_MR32_001, "MR32"), dlg As New ModalCatcher
            Hyoji(f, "MRT1")
            Assert.That(dlg.Messages, [Is].Empty)
            Assert.That(Counter(f), [Is].EqualTo("  3/  3"))
            Assert.That(Ctl(Of Label)(f, "lblLogFl").Text, [Is].EqualTo("変更"))
            Assert.That(Ctl(Of Label)(f, "lblInpman").Text, [Is].EqualTo("販売 太郎"))
            Assert.That(CellOf(f, "ADR1", 2).Text, [Is].EqualTo("千代田区"))
            Assert.That(CellOf(f, "ADR1", 3).Text, [Is].EqualTo("港区"))
            Assert.That(CellOf(f, "ADR1", 3).ForeColor, [Is].EqualTo(Color.Red), "changed on the master screen")
            Assert.That(CellOf(f, "SEIQ_SIM_YMD", 2).ForeColor, [Is].EqualTo(Color.Blue), "changed outside the master screen")
            Assert.That(CellOf(f, "TELNO", 2).ForeColor, [Is].EqualTo(Color.Black))
            Assert.That(CellOf(f, "TELNO", 3).ForeColor, [Is].EqualTo(Color.Black))
        End Using
    End Sub

    <Test>
    Public Sub MR32_PrevAndNext_StepThroughTheEntries()
        SaveCustomer()
        Using f = Open(New FRM_MR32_001, "MR32"), dlg As New ModalCatcher
            Hyoji(f, "MRT1")
            ' Entry 2 is the phone change, so the after phone is red while the address, unchanged
            ' in that entry, is black.
            Ctl(Of Button)(f, "btnPrev").PerformClick()
            Assert.That(Counter(f), [Is].EqualTo("  2/  3"))
            Assert.That(CellOf(f, "TELNO", 2).Text, [Is].EqualTo("03-1111-1111"))
            Assert.That(CellOf(f, "TELNO", 3).ForeColor, [Is].EqualTo(Color.Red))
            Assert.That(CellOf(f, "ADR1", 3).ForeColor, [Is].EqualTo(Color.Black))
            Ctl(Of Button)(f, "btnPrev").PerformClick()
            Assert.That(Counter(f), [Is].EqualTo("  1/  3"))
            Assert.That(Ctl(Of Label)(f, "lblLogFl").Text, [Is].EqualTo("新規"))
            ' At entry 1 the after column is hidden and Prev is disabled, because there is no
            ' earlier entry.
            Assert.That(Sheet(f).Columns(3).Visible, [Is].False, "a new entry has no after values")
            Assert.That(Ctl(Of Button)(f, "btnPrev").Enabled, [Is].False)
            Ctl(Of Button)(f, "btnAfter").PerformClick()
            Assert.That(Counter(f), [Is].EqualTo("  2/  3"))
            Assert.That(Ctl(Of Button)(f, "btnAfter").Enabled, [Is].True)
        End Using
    End Sub

    ''' <summary>
    ''' An empty code is expected to open the FRM_FK02 lookup modally, and the chosen code then
    ''' loads like a typed one.
    ''' </summary>
    <Test>
    Public Sub MR32_EmptyCode_OpensTheLookup_AndShowsTheChosenCustomer()
        SaveCustomer()
        ' The Windows Forms timer ticks on the UI thread while the modal lookup runs its own
        ' message loop, so the handler can drive the dialog that Hyoji is blocked on.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim dlg As FRM_FK02 = Application.OpenForms.OfType(Of FRM_FK02)().FirstOrDefault()
                               If dlg Is Nothing OrElse Not dlg.Visible Then Exit Sub
                               ' Stopping first means the lookup is filled and confirmed only
                               ' once, even if another tick arrives while it is being handled.
                               t.Stop()
                               dlg.txtJoken.Text = "MRT1"
                               dlg.ShowList()
                               dlg.btnOK.PerformClick()
                           End Sub
        Using f = Open(New FRM_MR32_001, "MR32"), dlg As New ModalCatcher
            t.Start()
            Hyoji(f, "")
            ' Runs after Hyoji returns, which is after the lookup has closed.
            t.Dispose()
            Assert.That(Ctl(Of Control)(f, "txtCd").Text, [Is].EqualTo("MRT1"))
            Assert.That(Counter(f), [Is].EqualTo("  3/  3"))
        End Using
    End Sub

    <Test>
    Public Sub MR32_Delete_ShowsTheDeletedValues_ByWhomAndWhen()
        Dim cls As CLS_M32_Toksk = SaveCustomer()
        Dim msg As String = ""
        ' Sets the inputter before the delete so the delete entry records who made it.
        gstrInpMan = "0001"
        Assert.That(cls.FncDelete("MRT1", True, msg), [Is].EqualTo(0), msg)
        Using f = Open(New FRM_MR32_001, "MR32"), dlg As New ModalCatcher
            Hyoji(f, "MRT1")
            ' The delete adds a fourth entry after the three from SaveCustomer, and column 2 then
            ' holds the last values the master had.
            Assert.That(Counter(f), [Is].EqualTo("  4/  4"))
            Assert.That(Ctl(Of Label)(f, "lblLogFl").Text, [Is].EqualTo("削除"))
            Assert.That(Sheet(f).Columns(2).Label, [Is].EqualTo("削除内容"))
            Assert.That(CellOf(f, "ADR1", 2).Text, [Is].EqualTo("港区"))
            Assert.That(Ctl(Of Label)(f, "lblInpman").Text, [Is].EqualTo("販売 太郎"))
            ' Only the prefix that GetSvrTime(True) returns is compared, so the check holds
            ' whatever precision the label shows.
            Assert.That(Ctl(Of Label)(f, "txtUpdTime").Text, Does.StartWith(gcnnMain.GetSvrTime(True)))
        End Using
    End Sub

    <Test>
    Public Sub MR32_NoHistory_SaysSo_AndHidesTheGrid()
        Using f = Open(New FRM_MR32_001, "MR32"), dlg As New ModalCatcher
            Hyoji(f, "MRT9")
            ' An unknown code is expected to give exactly this one message and to hide the grid
            ' instead of showing an empty one.
            Assert.That(dlg.Messages, [Is].EqualTo({"変更履歴はありませんでした"}))
            Assert.That(Ctl(Of FpSpread)(f, "spd1").Visible, [Is].False)
        End Using
    End Sub

    <Test>
    Public Sub StaleUpdate_WritesNoHistory()
        Dim cls As CLS_M32_Toksk = SaveCustomer()
        Dim msg As String = ""
        Dim r As New CLS_M32_Toksk.gtypToksk
        r.Initialize()
        r.CD = "MRT1" : r.CNTER = 1
        ' Counter 1 is stale, because SaveCustomer leaves 3, so the update is refused with -100.
        Assert.That(cls.FncUpdate(r, True, msg), [Is].EqualTo(-100))
        Dim ds As New DataSet
        gcnnMain.ExecuteAdapter("SELECT COUNT(*) FROM MR32_TOKSK_LOG WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'MRT1'", ds, "")
        ' 5 is the 1 insert row plus 2 rows for each of the two updates, so the refused update
        ' added none.
        Assert.That(CInt(ds.Tables(0).Rows(0)(0)), [Is].EqualTo(5))
    End Sub

    <Test>
    Public Sub MR42_Supplier_ShowsStaffAndOffsetCustomerByName()
        SaveCustomer()
        Dim cls As New CLS_M42_Sirsk(gcnnMain)
        Dim msg As String = ""
        Dim r As New CLS_M42_Sirsk.gtypSirsk
        r.Initialize()
        r.CD = "MRT2" : r.NM1 = "履歴工業" : r.TELNO = "06-1111-1111" : r.EIG_TNT_CD = "0001" : r.INPMAN = "0001"
        Assert.That(cls.FncInsert(r, True, msg), [Is].EqualTo(0), msg)
        r.CNTER = 0 : r.SOUSAI_TOKSK_CD = "MRT1"
        Assert.That(cls.FncUpdate(r, True, msg), [Is].EqualTo(0), msg)
        Using f = Open(New FRM_MR42_001, "MR42"), dlg As New ModalCatcher
            Hyoji(f, "MRT2")
            Assert.That(Counter(f), [Is].EqualTo("  2/  2"))
            ' Codes that refer to other masters are shown as the code followed by a name in
            ' parentheses; the offset customer uses its RM value, not NM1.
            Assert.That(CellOf(f, "EIG_TNT_CD", 2).Text, [Is].EqualTo("0001 (販売 太郎)"))
            Assert.That(CellOf(f, "SOUSAI_TOKSK_CD", 3).Text, [Is].EqualTo("MRT1 (履歴)"))
            Assert.That(CellOf(f, "SOUSAI_TOKSK_CD", 3).ForeColor, [Is].EqualTo(Color.Red))
        End Using
    End Sub

    <Test>
    Public Sub MR52_Product_ShowsItsPriceChange_AndWarehouseByName()
        ' The warehouse is inserted directly so the product has a warehouse whose RM the grid can
        ' show.
        Sql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM) VALUES ('0001', 'MRT5', '履歴倉庫', '履歴倉')")
        Dim cls As New CLS_M52_Hin(gcnnMain)
        Dim msg As String = ""
        Dim r As New CLS_M52_Hin.gtypHin
        r.Initialize()
        r.CD = "MRT3" : r.NM1 = "履歴ペン" : r.SOUKO_CD = "MRT5" : r.HURI_TNK_NUKI = 100D : r.INPMAN = "0001"
        Assert.That(cls.FncInsert(r, True, msg), [Is].EqualTo(0), msg)
        r.CNTER = 0 : r.HURI_TNK_NUKI = 120D
        Assert.That(cls.FncUpdate(r, True, msg), [Is].EqualTo(0), msg)
        Using f = Open(New FRM_MR52_001, "MR52"), dlg As New ModalCatcher
            Hyoji(f, "MRT3")
            Assert.That(Counter(f), [Is].EqualTo("  2/  2"))
            Assert.That(CellOf(f, "SOUKO_CD", 2).Text, [Is].EqualTo("MRT5 (履歴倉)"))
            ' CDec compares the numbers themselves, whatever format the cell text has.
            Assert.That(CDec(CellOf(f, "HURI_TNK_NUKI", 2).Text), [Is].EqualTo(100D))
            Assert.That(CDec(CellOf(f, "HURI_TNK_NUKI", 3).Text), [Is].EqualTo(120D))
            Assert.That(CellOf(f, "HURI_TNK_NUKI", 3).ForeColor, [Is].EqualTo(Color.Red))
        End Using
    End Sub

    ''' <summary>
    ''' The first update's after row is removed, yet the entry must still count, raise no message
    ''' and show a blank after column.
    ''' </summary>
    <Test>
    Public Sub MR32_UpdateWithoutItsAfterRow_ShowsTheAfterColumnBlank()
        SaveCustomer()
        ' LOG_FL 2 with counter 1 matches only the after row of the first update, because the
        ' later update writes counter 3.
        Sql("DELETE FROM MR32_TOKSK_LOG WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'MRT1' AND LOG_FL = 2 AND CNTER = 1")
        Using f = Open(New FRM_MR32_001, "MR32"), dlg As New ModalCatcher
            Hyoji(f, "MRT1")
            Ctl(Of Button)(f, "btnPrev").PerformClick()
            Assert.That(dlg.Messages, [Is].Empty)
            Assert.That(Counter(f), [Is].EqualTo("  2/  3"))
            Assert.That(CellOf(f, "TELNO", 3).Text, [Is].Empty)
            Assert.That(Ctl(Of Label)(f, "lblInpman").Text, [Is].EqualTo("販売 太郎"))
        End Using
    End Sub

    ''' <summary>
    ''' Same case for suppliers; the second update passes counter 1, the value left by the first.
    ''' </summary>
    <Test>
    Public Sub MR42_UpdateWithoutItsAfterRow_ShowsTheAfterColumnBlank()
        Dim cls As New CLS_M42_Sirsk(gcnnMain)
        Dim msg As String = ""
        Dim r As New CLS_M42_Sirsk.gtypSirsk
        r.Initialize()
        r.CD = "MRT2" : r.NM1 = "履歴工業" : r.TELNO = "06-1111-1111" : r.INPMAN = "0001"
        Assert.That(cls.FncInsert(r, True, msg), [Is].EqualTo(0), msg)
        r.CNTER = 0 : r.TELNO = "06-2222-2222"
        Assert.That(cls.FncUpdate(r, True, msg), [Is].EqualTo(0), msg)
        r.CNTER = 1 : r.TELNO = "06-3333-3333"
        Assert.That(cls.FncUpdate(r, True, msg), [Is].EqualTo(0), msg)
        ' Removes only the first update's after row; the second update's rows have higher
        ' counters.
        Sql("DELETE FROM MR42_SIRSK_LOG WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'MRT2' AND LOG_FL = 2 AND CNTER = 1")
        Using f = Open(New FRM_MR42_001, "MR42"), dlg As New ModalCatcher
            Hyoji(f, "MRT2")
            Ctl(Of Button)(f, "btnPrev").PerformClick()
            Assert.That(dlg.Messages, [Is].Empty)
            Assert.That(Counter(f), [Is].EqualTo("  2/  3"))
            Assert.That(CellOf(f, "TELNO", 3).Text, [Is].Empty)
            Assert.That(Ctl(Of Label)(f, "lblInpman").Text, [Is].EqualTo("販売 太郎"))
        End Using
    End Sub

    <Test>
    Public Sub MR52_UpdateWithoutItsAfterRow_ShowsTheAfterColumnBlank()
        Dim cls As New CLS_M52_Hin(gcnnMain)
        Dim msg As String = ""
        Dim r As New CLS_M52_Hin.gtypHin
        r.Initialize()
        r.CD = "MRT3" : r.NM1 = "履歴ペン" : r.HURI_TNK_NUKI = 100D : r.INPMAN = "0001"
        Assert.That(cls.FncInsert(r, True, msg), [Is].EqualTo(0), msg)
        r.CNTER = 0 : r.HURI_TNK_NUKI = 120D
        Assert.That(cls.FncUpdate(r, True, msg), [Is].EqualTo(0), msg)
        r.CNTER = 1 : r.HURI_TNK_NUKI = 150D
        Assert.That(cls.FncUpdate(r, True, msg), [Is].EqualTo(0), msg)
        ' Same deletion for products, leaving entry 2 with its before row only.
        Sql("DELETE FROM MR52_HIN_LOG WHERE KAISYA_CD = '0001' AND HIN_CD = 'MRT3' AND LOG_FL = 2 AND CNTER = 1")
        Using f = Open(New FRM_MR52_001, "MR52"), dlg As New ModalCatcher
            Hyoji(f, "MRT3")
            Ctl(Of Button)(f, "btnPrev").PerformClick()
            Assert.That(dlg.Messages, [Is].Empty)
            Assert.That(Counter(f), [Is].EqualTo("  2/  3"))
            Assert.That(CellOf(f, "HURI_TNK_NUKI", 3).Text, [Is].Empty)
            Assert.That(Ctl(Of Label)(f, "lblInpman").Text, [Is].EqualTo("販売 太郎"))
        End Using
    End Sub

End Class
