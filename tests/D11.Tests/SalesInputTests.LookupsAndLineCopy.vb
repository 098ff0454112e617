Imports System.Reflection
Imports NUnit.Framework

Partial Public Class SalesInputTests

    ''' <summary>Runs PI_Action while a timer hands the dialog of type T, once it is open, to PI_Step until PI_Step says it is done.</summary>
    Private Sub WithDialog(Of T As Form)(ByVal PI_Step As Func(Of T, Boolean), ByVal PI_Action As Action)
        ' A WinForms Timer ticks on the UI thread, so it keeps firing while PI_Action is blocked
        ' in a modal ShowDialog, whose message loop keeps pumping. Each tick looks for the first
        ' visible form of type T and stores what PI_Step returns. A step that returns False gets
        ' the same dialog again 50 ms later, so it can work across several ticks. After True,
        ' later ticks do nothing. The timer is started before PI_Action, since the action does not
        ' return until the dialog closes.
        Dim done As Boolean = False
        Using tm As New Timer With {.Interval = 50}
            AddHandler tm.Tick, Sub()
                                    If done Then Exit Sub
                                    ' OpenForms is copied with ToList because a step may close or
                                    ' open forms, which would change the collection while it is
                                    ' being enumerated.
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If TypeOf f Is T AndAlso f.Visible Then
                                            done = PI_Step(CType(f, T))
                                            Exit For
                                        End If
                                    Next
                                End Sub
            tm.Start()
            PI_Action()
        End Using
        ' Disposing the timer at End Using stops further ticks. If the action returned before any
        ' step returned True, this assertion fails and names the dialog type.
        Assert.That(done, [Is].True, GetType(T).Name & " was handled")
    End Sub

    Private Shared Function Priv(ByVal PI_Obj As Object, ByVal PI_Name As String) As Object
        ' Looks for a field first and falls back to a property of the same name, using the BF
        ' flags for both. If neither exists, GetProperty returns Nothing and the call on it
        ' throws.
        Dim f As FieldInfo = PI_Obj.GetType().GetField(PI_Name, BF)
        If f IsNot Nothing Then Return f.GetValue(PI_Obj)
        Return PI_Obj.GetType().GetProperty(PI_Name, BF).GetValue(PI_Obj)
    End Function

    Private Shared Sub Invoke(ByVal PI_Obj As Object, ByVal PI_Name As String, ByVal ParamArray PI_Args() As Object)
        ' Calls a method by name through reflection. An exception raised inside the method arrives
        ' wrapped in a TargetInvocationException, and a name with several overloads makes
        ' GetMethod throw.
        PI_Obj.GetType().GetMethod(PI_Name, BF).Invoke(PI_Obj, PI_Args)
    End Sub

    ''' <summary>In the copy dialog: a slip number typed into the box PI_Box, searched, and (once listed) every line copied.</summary>
    Private Function CopyStep(ByVal PI_Box As String, ByVal PI_No As String) As Func(Of FRM_FK28_MEISAICOPY, Boolean)
        ' searched is captured by the returned function, so each CopyStep call gives a fresh
        ' two-phase step. Reusing one across dialogs would skip the search.
        Dim searched As Boolean = False
        Return Function(dlg)
                   If Not searched Then
                       Dim box As Control = CType(Priv(dlg, PI_Box), Control)
                       box.Text = PI_No
                       box.GetType().GetProperty("Modified").SetValue(box, True)
                       ' The handler name comes from the box name. "txtUriNo" gives
                       ' "txtUriNo_Validating" and "txtSirNo" gives "txtSirNo_Validating", but
                       ' "OrderNoBox" maps to "txtJyuNo_Validating". Modified is set first, as a
                       ' user edit would set it.
                       Invoke(dlg, PI_Box.Replace("OrderNoBox", "txtJyuNo") & "_Validating", box, EventArgs.Empty)
                       Invoke(dlg, "SearchData")
                       searched = True
                       ' Returning False keeps the dialog coming back, so the lines can be
                       ' selected on a later tick once the search has finished.
                       Return False
                   End If
                   ' The step waits while the dialog is disabled or its sheet is still empty, then
                   ' copies with SelectData and reports done.
                   If Not dlg.Enabled OrElse CType(Priv(dlg, "spd1_Main"), FarPoint.Win.Spread.SheetView).RowCount = 0 Then Return False
                   Invoke(dlg, "SelectData")
                   Return True
               End Function
    End Function

    <Test>
    Public Sub CopyLinesFromAnotherSlip_AddsTheChosenSlipsLines()
        Start()
        TypeEnter("txtTokskCd", "000001")
        WithDialog(CopyStep("txtUriNo", "1001"), Sub() CallForm("mnuAnotherDenMeisaiCopy_Click", Nothing, EventArgs.Empty))
        Assert.That(String.Join("/", m_msg.Messages), [Is].Empty)
        ' Two copied lines plus the new-line row give 3. The second copied item lands on row 2,
        ' following the two-rows-per-line layout.
        Assert.That(Lines, [Is].EqualTo(3))
        Assert.That(Cell(0, 5), [Is].EqualTo("000001"))
        Assert.That(CDec(Cell(0, 12)), [Is].EqualTo(10D))
        Assert.That(CDec(Cell(0, 18)), [Is].EqualTo(12000D))
        Assert.That(Cell(2, 5), [Is].EqualTo("000002"))
        Assert.That(Cell(0, 31), [Is].EqualTo("510"), "a credit sale line for the credit customer")
    End Sub

    <Test>
    Public Sub CopyLines_TakesTheLinesChosenWithAClickAndCtrlClick()
        Start()
        TypeEnter("txtTokskCd", "000001")
        Dim chosen As Func(Of FRM_FK28_MEISAICOPY, Boolean) = CopyStep("txtUriNo", "1001")
        WithDialog(Of FRM_FK28_MEISAICOPY)(Function(dlg)
                                               Dim sh = CType(Priv(dlg, "spd1_Main"), FarPoint.Win.Spread.SheetView)
                                               ' Rows are picked only once the search has filled
                                               ' the sheet. On the tick before that, the wrapped
                                               ' step runs the search, and on the next one the
                                               ' picks are made just before SelectData takes them.
                                               If dlg.Enabled AndAlso sh.RowCount > 0 Then ClickRow(sh, 0, 0) : ClickRow(sh, 1, 8)
                                               Return chosen(dlg)
                                           End Function, Sub() CallForm("mnuAnotherDenMeisaiCopy_Click", Nothing, EventArgs.Empty))
        Assert.That(String.Join("/", m_msg.Messages), [Is].Empty)
        Assert.That(Lines, [Is].EqualTo(3), "both lines and the new-line row")
        Assert.That(Cell(2, 5), [Is].EqualTo("000002"))
    End Sub

    <Test>
    Public Sub CopyDialog_ListsPurchaseSlipLinesBelowTheTaxLine()
        ' The copy dialog returns its result through g_FK28MeisaiCopy, which is reset so nothing
        ' left by an earlier test is read back.
        MDL_FK28_MEISAICOPY.g_FK28MeisaiCopy.Initialize()
        Using dlg As New FRM_FK28_MEISAICOPY
            ' The dialog is shown on its own, without the sales form, and searched by purchase
            ' slip number.
            WithDialog(CopyStep("txtSirNo", "90001"), Sub() dlg.ShowDialog())
            Assert.That(dlg.DialogResult, [Is].EqualTo(DialogResult.OK))
        End Using
        With MDL_FK28_MEISAICOPY.g_FK28MeisaiCopy
            Assert.That(.ReturnDenpyoType, [Is].EqualTo(MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Sir))
            ' Exactly one line must come back: item 000002, of the Main line type.
            Assert.That(.CopyLst.Count, [Is].EqualTo(1))
            Assert.That(.CopyLst(0).HIN_CD, [Is].EqualTo("000002"))
            Assert.That(.CopyLst(0).DenkuType, [Is].EqualTo(MDL_FK28_MEISAICOPY.genmFK28DenkuType.Main))
        End With
    End Sub

    <Test>
    Public Sub OrderLineLookup_ListsTheCustomersUnshippedLinesAndReturnsTheChosenOne()
        ' listed starts at -1 so a step that never ran cannot pass as an empty list.
        Dim listed As Integer = -1
        Dim sel As OrderDetailLookup.OrderDetailRef = Nothing
        Dim ret As Integer
        Using owner As New Form
            WithDialog(Of FRM_FK03_JYU_MEI)(Function(dlg)
                                                listed = dlg.dgvList.Rows.Count
                                                ' The second row of the list is made current before
                                                ' OK. Its order number, sequence and line number
                                                ' come back in sel.
                                                dlg.dgvList.CurrentCell = dlg.dgvList.Rows(1).Cells(0)
                                                dlg.btnOK.PerformClick()
                                                Return True
                                            End Function,
                                            Sub() ret = OrderDetailLookup.ShowSansyo(owner, "000001", True, OrderDetailLookup.genmFK03JyuMei_SyukkaFlBit.Mbc7,
                                                                                     OrderDetailLookup.genmFK03JyuMei_KanseiOnlyBit.CheckOff, sel))
            ' EndSansyo is called after ShowSansyo has returned and before the owner form is
            ' disposed.
            OrderDetailLookup.EndSansyo()
        End Using
        Assert.That(ret, [Is].EqualTo(0))
        Assert.That(listed, [Is].EqualTo(2), "order 90011's two lines, none of another customer's")
        Assert.That(sel.JDATA_NO, [Is].EqualTo(90011))
        Assert.That(sel.JMEI_SEQ, [Is].EqualTo(2))
        Assert.That(sel.LINE_NO, [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub PriceHistory_ReturnsTheChosenSalesUnitPriceOfTheCustomersItem()
        Dim price As Decimal
        Dim ret As Integer
        Using owner As New Form
            WithDialog(Of FRM_FK02)(Function(dlg)
                                        ' The step waits until the list has rows, then presses OK
                                        ' with the row that is current by default. The chosen
                                        ' price comes back through the price argument.
                                        If dlg.dgvList.Rows.Count = 0 Then Return False
                                        dlg.btnOK.PerformClick()
                                        Return True
                                    End Function,
                                    Sub() ret = FK18Uri.ShowSansyo(owner, "3001", "000001", price))
        End Using
        Assert.That(ret, [Is].EqualTo(0))
        Assert.That(price, [Is].EqualTo(1200D))
    End Sub

    <Test>
    Public Sub UnitPriceLookup_OnAnEmptyPrice_SetsThePickedPrice()
        Start()
        TypeEnter("txtTokskCd", "000001")
        TypeCell(0, 5, "100001")
        Dim info As SpdComm2.gtypSpdInfo = Ctl(Of SpdComm2.gtypSpdInfo)("m_SpdInfo")
        ' The editor is opened at the position the spread info gives for item 17, the same cell
        ' that Cell(0, 17) reads afterwards.
        CallForm("ShowEditor", info.Fld(17).Dan, info.Fld(17).Retu, True, False)
        Dim ed As Object = Fld("txtEditorNum")
        ' The editor is held As Object and used late-bound. Clearing its Value gives the empty
        ' price that this test needs before F4.
        ed.Value = Nothing
        WithDialog(Of FRM_FK08)(Function(dlg)
                                    ' The row is found by its first cell's text 標準売上単価. A missing
                                    ' row makes First throw inside the step.
                                    dlg.dgvTnk.CurrentCell = dlg.dgvTnk.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = "標準売上単価").Cells(0)
                                    dlg.btnOK.PerformClick()
                                    Return True
                                End Function, Sub() CallForm("txtEditorNum_KeyDown", ed, New KeyEventArgs(Keys.F4)))
        Assert.That(m_msg.Messages, [Is].Empty)
        Assert.That(CDec(Cell(0, 17)), [Is].EqualTo(2500D))
    End Sub

    <Test>
    Public Sub LastPurchasePrice_IsTheLatestPriceUpdatingPurchaseUpToTheCostDate()
        Try
            ' 同じ年の原価基準日の前 (100) と後 (300) の仕入、単価を更新しない値引 (200)
            For Each p In {New Object() {99901, "2026/03/01", "110", 100D}, New Object() {99902, "2026/09/01", "110", 300D}, New Object() {99903, "2026/05/01", "112", 200D}}
                m_cn.RunSql("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD) VALUES (@P1, @P2, @P2, @P3, '000001')", 0, gstrKaiCd, p(0), p(1))
                m_cn.RunSql("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, DENKU_CD, TANKA_FL, TANKA_ZEIOFF) VALUES (@P1, @P2, 1, 1, 'T11H', @P3, 0, @P4)", 0, gstrKaiCd, p(0), p(2), p(3))
            Next
            Start()
            ' Reflection copies ByRef results back into the args array, so args(5) holds the price
            ' found and args(6) a message used as the failure text. The cost date 2026/06/30
            ' excludes the 2026/09/01 purchase at 300. The code-112 row at 200 does not update the
            ' price, so the 2026/03/01 price of 100 is expected.
            Dim args() As Object = {"T11H", FKDef.genmTaxProcFl.SeiqSoto, 10, FKDef.genmTankaFl.parSur, "2026/06/30", 0D, ""}
            Assert.That(CInt(GetType(SalesInputForm).GetMethod("GetLastSirTnk", BF).Invoke(m_frm, args)), [Is].EqualTo(0), CStr(args(6)))
            Assert.That(CDec(args(5)), [Is].EqualTo(100D))
        Finally
            ' The Finally removes the rows inserted above by item code and by DATA_NO 99901 to
            ' 99903, so a failed assertion leaves no test data behind.
            m_cn.RunSql("DELETE FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND HIN_CD = 'T11H'", 0, gstrKaiCd)
            m_cn.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = @P1 AND DATA_NO BETWEEN 99901 AND 99903", 0, gstrKaiCd)
        End Try
    End Sub

    <Test>
    Public Sub SlipDateChanged_RecostsTheLastPurchasePriceLine_KeepsTheCostTypedOnTheNextLine()
        ' 000002 は最終仕入単価 (2024/06/01 には 90)、100001 は標準原価で原価を手で 5000 に
        Start()
        TypeEnter("txtTokskCd", "000001")
        TypeCell(0, 5, "000002")
        TypeCell(0, 12, "1")
        TypeCell(2, 5, "100001")
        TypeCell(2, 12, "3")
        TypeCell(2, 16, "5000")
        ' Same steps as SetDenYmd: the text is set, Modified is marked, and Validated is called
        ' with the box as sender.
        Dim box As Control = Ctl(Of Control)("txtDenYmd")
        box.Text = "2024/06/01"
        box.GetType().GetProperty("Modified").SetValue(box, True)
        CallForm("txtDenYmd_Validated", box, EventArgs.Empty)
        Application.DoEvents()
        Assert.That(CDec(Cell(0, 15)), [Is].EqualTo(90D))
        Assert.That(CDec(Cell(0, 16)), [Is].EqualTo(90D))
        ' The line whose cost was typed by hand keeps 5000 after the date change.
        Assert.That(CDec(Cell(2, 16)), [Is].EqualTo(5000D))
    End Sub

    <Test>
    Public Sub Memo_KeptOnOkOnly()
        Start()
        TypeEnter("txtTokskCd", "000001")
        WithDialog(Of FRM_D11_002)(Function(dlg)
                                       CType(Priv(dlg, "txtMemo"), Control).Text = "午後納品"
                                       CType(Priv(dlg, "btnOk"), Button).PerformClick()
                                       Return True
                                   End Function, Sub() Ctl(Of Button)("btnMemo").PerformClick())
        Assert.That(Fld("m_Target").GetType().GetField("MEMO").GetValue(Fld("m_Target")), [Is].EqualTo("午後納品"))
        ' Cancel must leave the memo saved by OK unchanged, even though other text was typed into
        ' the dialog.
        WithDialog(Of FRM_D11_002)(Function(dlg)
                                       CType(Priv(dlg, "txtMemo"), Control).Text = "取消す"
                                       CType(Priv(dlg, "btnCancel"), Button).PerformClick()
                                       Return True
                                   End Function, Sub() Ctl(Of Button)("btnMemo").PerformClick())
        Assert.That(Fld("m_Target").GetType().GetField("MEMO").GetValue(Fld("m_Target")), [Is].EqualTo("午後納品"))
    End Sub

End Class
