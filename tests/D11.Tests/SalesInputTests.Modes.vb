Imports System.IO
Imports NUnit.Framework

Partial Public Class SalesInputTests

    <Test>
    Public Sub NoRights_SaysSoAndOpensNoMode()
        ' gintKyokaKbn is set to 0 before Start so the form opens with no operating rights.
        gintKyokaKbn = 0
        Start()
        Assert.That(m_msg.Messages, Has.Member("この画面の操作権限がありません。"))
        ' m_Mode stays 0, and "InitErr" is the failure text.
        Assert.That(CInt(Fld("m_Mode")), [Is].EqualTo(0), "InitErr")
    End Sub

    <Test>
    Public Sub OrderNumber_TurnsTheOrdersLinesIntoSalesLines()
        Start()
        ' Typing order number 90011 fills the customer from the order and turns the order's two
        ' lines into sales lines.
        TypeEnter("OrderNoBox", "90011")
        Assert.That(Mode, [Is].EqualTo("AddCancelToCustomer"), String.Join("/", m_msg.Messages))
        Assert.That(Ctl(Of Control)("txtTokskCd").Text, [Is].EqualTo("000001"))
        Assert.That(Lines, [Is].EqualTo(3), "two order lines and the new-line row")
        ' Column 1 shows the order number. Trim drops the padding around it.
        Assert.That(CStr(Cell(0, 1)).Trim, [Is].EqualTo("90011"))
        Assert.That(Cell(0, 5), [Is].EqualTo("100001"))
        Assert.That(CDec(Cell(0, 12)), [Is].EqualTo(10D))
        Assert.That(CDec(Cell(0, 18)), [Is].EqualTo(25000D))
        Assert.That(Cell(2, 4), [Is].EqualTo("全数"))
        Assert.That(Ctl(Of FarPoint.Win.Spread.SheetView)("spd1_Main").Columns(1).Visible, [Is].True, "受注No column")
    End Sub

    <Test>
    Public Sub EditMode_SlipNumberLoadsItsLines_ReadSpdToListMarksChangedAddedAndDeletedLines()
        Start()
        Ctl(Of Button)("btnF8").PerformClick()
        Application.DoEvents()
        Assert.That(Mode, [Is].EqualTo("EditingSlip"))
        TypeEnter("txtDenNo", "1001")
        Assert.That(Mode, [Is].EqualTo("EditCancelToSlipSearch"), String.Join("/", m_msg.Messages))
        Assert.That(Cell(0, 5), [Is].EqualTo("000001"))
        Assert.That(CDec(Cell(2, 18)), [Is].EqualTo(7500D))

        ' 2行目に削除チェック、新しい行に商品
        Ctl(Of FarPoint.Win.Spread.SheetView)("spd1_Main").Cells(2, 0).Value = True
        TypeCell(4, 5, "100002")
        Dim msg As String = ""
        ' The method writes its message back into args(0), not into msg, because reflection copies
        ' ByRef results into the array. A return value of 0 means success.
        Dim args() As Object = {msg}
        Assert.That(CInt(GetType(SalesInputForm).GetMethod("ReadSpdToList", BF).Invoke(m_frm, args)), [Is].EqualTo(0), CStr(args(0)))
        Dim bd As List(Of CLS_D11_Uri.gtypUriBd) = Ctl(Of CLS_D11_Uri.gtypUriHd)("m_UriNew").Bd
        ' Three entries: the loaded first line updated, the ticked second line deleted, and the
        ' new item added.
        Assert.That(bd.Count, [Is].EqualTo(3))
        Assert.That(bd(0).KousinSiji, [Is].EqualTo(CLS_D11_Uri.enmKouSiji.Upd))
        Assert.That(bd(0).MEI_SEQ, [Is].EqualTo(1))
        Assert.That(bd(0).SUR, [Is].EqualTo(10D))
        Assert.That(bd(1).KousinSiji, [Is].EqualTo(CLS_D11_Uri.enmKouSiji.Del))
        Assert.That(bd(2).KousinSiji, [Is].EqualTo(CLS_D11_Uri.enmKouSiji.Add))
        Assert.That(bd(2).HIN_CD, [Is].EqualTo("100002"))
        ' The added line gets line number 2 because the deleted line is not counted. CNTER -1
        ' marks a line that has not been stored yet.
        Assert.That(bd(2).LINE_NO, [Is].EqualTo(2), "lines numbered without the deleted one")
        Assert.That(bd(2).CNTER, [Is].EqualTo(-1))
    End Sub

    <Test>
    Public Sub ApprovalRadios_BackAndApproveStoreTheirOwnState()
        Start()
        Ctl(Of Button)("btnF8").PerformClick()
        Application.DoEvents()
        TypeEnter("txtDenNo", "1101")
        Assert.That(Mode, [Is].EqualTo("EditCancelToSlipSearch"), String.Join("/", m_msg.Messages))
        ' Re-reads ApprovalFl through reflection on each call, so every assertion sees the value
        ' after the last click.
        Dim state = Function() Fld("m_ApploverInfo").GetType().GetField("ApprovalFl").GetValue(Fld("m_ApploverInfo"))
        Assert.That(state(), [Is].EqualTo(FKDef.genmApprovalFl.EndApprove))
        ' Both radios use the same handler, so the sender passed in decides the action.
        CallForm("radApproval_Save_Click", Ctl(Of Control)("radApproval_Approve"), EventArgs.Empty)
        Assert.That(state(), [Is].EqualTo(FKDef.genmApprovalFl.EndApprove), "承認 stays approved")
        CallForm("radApproval_Save_Click", Ctl(Of Control)("radApproval_Back"), EventArgs.Empty)
        Assert.That(state(), [Is].EqualTo(FKDef.genmApprovalFl.Back), "差戻")
    End Sub

    <Test>
    Public Sub FromPart032_ReferenceShowsTheSlipWithoutUpdate_QuickEditOpensItForEditing()
        ' The third parameter selects how the slip opens and the fourth gives its number. The form
        ' is disposed in between so the second Start uses the new parameters.
        gstrAddParam = New String() {"", "0", "参照", "90001"}
        Start()
        Assert.That(Cell(0, 5), [Is].EqualTo("000001"))
        ' 参照 loads the slip but leaves F5 disabled, so it cannot be updated.
        Assert.That(Ctl(Of Button)("btnF5").Enabled, [Is].False, "no update")
        m_frm.Dispose()

        gstrAddParam = New String() {"", "0", "即時修正", "90002"}
        Start()
        Assert.That(Mode, [Is].EqualTo("EditCancelToSlipSearch"), String.Join("/", m_msg.Messages))
        Assert.That(Cell(0, 6), [Is].EqualTo("お茶 500ml"))
    End Sub

    <Test>
    Public Sub FromPart032_ReferenceShowsTheSlipNoBesideItsDropDownButton()
        gstrAddParam = New String() {"", "0", "参照", "81001"}
        Start()
        Dim box As TextBoxBase = Ctl(Of TextBoxBase)("txtDenNo")
        Assert.That(box.Text, [Is].EqualTo("81001"))
        ' The caret position after the last character must not pass the left edge of the box's
        ' only child Button. Single throws unless there is exactly one.
        Assert.That(box.GetPositionFromCharIndex(box.TextLength).X, [Is].LessThanOrEqualTo(box.Controls.OfType(Of Button).Single().Left), "the text ends where ▼ begins")
    End Sub

    <Test>
    Public Sub F6_ReturnsToCustomerEntryOnlyWhenTheUserAgrees()
        Start()
        TypeEnter("txtTokskCd", "000001")
        TypeCell(0, 5, "100001")
        ' m_msg.Answer sets the answer given to the confirmation. No keeps the entered data and
        ' the mode, and Yes returns to AddNew.
        m_msg.Answer = DialogResult.No
        Ctl(Of Button)("btnF6").PerformClick()
        Application.DoEvents()
        Assert.That(Mode, [Is].EqualTo("AddCancelToCustomer"))
        Assert.That(m_msg.Messages, Has.Member("入力内容を破棄し、得意先指定へ戻ります。よろしいですか？"))
        m_msg.Answer = DialogResult.Yes
        Ctl(Of Button)("btnF6").PerformClick()
        Application.DoEvents()
        Assert.That(Mode, [Is].EqualTo("AddNew"))
    End Sub

    <Test>
    Public Sub F11_HidesAndShowsTheHeader()
        Start()
        TypeEnter("txtTokskCd", "000001")
        Dim hd As Control = Ctl(Of Control)("HeaderGroup")
        Assert.That(hd.Visible, [Is].True)
        Ctl(Of Button)("btnF11").PerformClick()
        Application.DoEvents()
        Assert.That(hd.Visible, [Is].False)
        Ctl(Of Button)("btnF11").PerformClick()
        Application.DoEvents()
        Assert.That(hd.Visible, [Is].True)
    End Sub

    <Test>
    Public Sub Closing_SavesTheWindowToTheIni()
        ' The INI file is deleted first, so the value read back can only come from this close.
        File.Delete(gstrMyPgIniFullPath)
        Start()
        m_frm.Close()
        Application.DoEvents()
        Dim v As String = ""
        ' Com05_IniGet returns 0 on success. FormWindowState.Normal is stored as its integer text,
        ' "0".
        Assert.That(Com05.Com05_IniGet(gstrMyPgIniFullPath, "SalesInputForm", "WindowState", v), [Is].EqualTo(0))
        Assert.That(v, [Is].EqualTo(CStr(CInt(FormWindowState.Normal))))
    End Sub

End Class
