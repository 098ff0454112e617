Imports NUnit.Framework

Partial Public Class SalesInputTests

    ''' <summary>F5 as the user presses it; waits until the save has run and the form is given back.</summary>
    Private Sub PressF5()
        ' Clicking the button only starts the save. The update runs on the bgwKousin
        ' BackgroundWorker, so callers must not read the database or the mode until the wait below
        ' has ended.
        Ctl(Of Button)("btnF5").PerformClick()
        Dim bgw As ComponentModel.BackgroundWorker = Ctl(Of ComponentModel.BackgroundWorker)("bgwKousin")
        Dim sw As Stopwatch = Stopwatch.StartNew
        ' Pumps the message loop every 10 ms until the form is enabled again and the worker is
        ' idle, or until 30 000 ms have passed. A timeout ends the wait without failing, so the
        ' assertions after the call report what went wrong.
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop Until (m_frm.Enabled AndAlso Not bgw.IsBusy) OrElse sw.ElapsedMilliseconds > 30000
        ' Five more passes let work posted at the end of the save run before the test reads the
        ' form.
        For i As Integer = 0 To 4
            Application.DoEvents()
        Next
    End Sub

    Private Function Scalar(ByVal PI_Sql As String, ByVal ParamArray PI_Params() As Object) As Object
        Dim ds As New DataSet
        Dim ret = m_cn.ExecuteAdapter(PI_Sql, ds, "", PI_Params)
        If ret = Com01Def.Com01Err.Inv Then Return Nothing
        Assert.That(ret, [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Sql)
        Return ds.Tables(0).Rows(0)(0)
    End Function

    ''' <summary>A new slip of customer PI_Toksk with a line of 3 of 100001 and one of 2 of 100002, saved with F5; its DATA_NO.</summary>
    Private Function SaveNewSlip(ByVal PI_Toksk As String, ByRef PO_DenNo As String, Optional ByVal PI_BeforeF5 As Action = Nothing) As Integer
        ' Lines go to top rows 0 and 2 because each slip line takes two grid rows. Field 5 is the
        ' product code and field 12 the quantity.
        Start()
        TypeEnter("txtTokskCd", PI_Toksk)
        TypeCell(0, 5, "100001")
        TypeCell(0, 12, "3")
        TypeCell(2, 5, "100002")
        TypeCell(2, 12, "2")
        ' The optional hook runs after the lines are entered and before the number is read and F5
        ' is pressed, so it can set header options such as the posted check box.
        If PI_BeforeF5 IsNot Nothing Then PI_BeforeF5()
        ' The number is read before F5 because after a save the box moves on to the next number.
        PO_DenNo = Ctl(Of Control)("txtDenNo").Text
        PressF5()
        ' The header is found by company and slip number, with the number passed as an Integer.
        ' When no header was written, the form's messages become the failure text.
        Dim dataNo As Object = Scalar("SELECT DATA_NO FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DEN_NO = @P2", gstrKaiCd, CInt(PO_DenNo))
        Assert.That(dataNo, [Is].Not.Null, String.Join("/", m_msg.Messages))
        Return CInt(dataNo)
    End Function

    <Test>
    Public Sub F5_SavesANewSlipWithItsLines_TheNextNumberIsShown()
        Dim denNo As String = ""
        Dim dataNo As Integer = SaveNewSlip("4101", denNo)
        Assert.That(String.Join("/", m_msg.Messages), [Is].Empty)
        Assert.That(Scalar("SELECT TOKSK_CD FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo), [Is].EqualTo("4101"))
        ' Worked total: 3 × 2500 = 7500 for product 100001, the unit price the grid test shows.
        ' The 2 units of 100002 account for the remaining 16 000 of 23 500.
        Assert.That(CDec(Scalar("SELECT TOTAL_KIN FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo)), [Is].EqualTo(23500D))
        ' There is one body row per entered line, and a single R11_URINYUKN row for the slip.
        Assert.That(CInt(Scalar("SELECT COUNT(*) FROM D12_URI_BD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo)), [Is].EqualTo(2))
        Assert.That(CInt(Scalar("SELECT COUNT(*) FROM R11_URINYUKN WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo)), [Is].EqualTo(1))
        Assert.That(Mode, [Is].EqualTo("AddNew"))
        ' After the save the form is back in AddNew and shows the number one past the slip just
        ' saved, e.g. "57" becomes "58".
        Assert.That(Ctl(Of Control)("txtDenNo").Text, [Is].EqualTo(CStr(CInt(denNo) + 1)))
    End Sub

    <Test>
    Public Sub SeededMonthlyCustomer_SavesASaleOfASeededProduct()
        ' 2001 closes at each month end (99), 000001 has the standard sales tax class (10)
        Start()
        ' Uses only seeded master data: this test creates neither customer 2001 nor product
        ' 000001.
        TypeEnter("txtTokskCd", "2001")
        TypeCell(0, 5, "000001")
        TypeCell(0, 12, "2")
        Dim denNo As String = Ctl(Of Control)("txtDenNo").Text
        PressF5()
        Dim dataNo As Object = Scalar("SELECT DATA_NO FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DEN_NO = @P2", gstrKaiCd, CInt(denNo))
        Assert.That(dataNo, [Is].Not.Null, String.Join("/", m_msg.Messages))
        ' SIME_YMD must be the current year and month followed by "99", the month-end closing that
        ' the comment above gives for 2001.
        Assert.That(Scalar("SELECT SIME_YMD FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo), [Is].EqualTo(Today.ToString("yyyyMM") & "99"))
        Assert.That(Scalar("SELECT KAZEI_CD FROM D12_URI_BD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo), [Is].EqualTo("10"))
    End Sub

    <Test>
    Public Sub F8_ChangedSlipIsSaved()
        Dim denNo As String = ""
        Dim dataNo As Integer = SaveNewSlip("4101", denNo)
        ' The first form is disposed before Start makes a new one, because TearDown disposes only
        ' the form held in m_frm.
        m_frm.Dispose()
        Start()
        ' F8 switches to edit mode and waits for a slip number; entering the number loads the
        ' saved slip.
        Ctl(Of Button)("btnF8").PerformClick()
        Application.DoEvents()
        TypeEnter("txtDenNo", denNo)
        Assert.That(Mode, [Is].EqualTo("EditCancelToSlipSearch"), String.Join("/", m_msg.Messages))
        TypeCell(0, 12, "5")
        ' Column 0 of grid row 2 is the delete box (field 0) of the second line. Ticking it
        ' removes the 100002 line on save.
        Ctl(Of FarPoint.Win.Spread.SheetView)("spd1_Main").Cells(2, 0).Value = True
        PressF5()
        Assert.That(String.Join("/", m_msg.Messages), [Is].Empty)
        ' CNTER reads 1 after this single edit of the slip.
        Assert.That(CInt(Scalar("SELECT CNTER FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo)), [Is].EqualTo(1))
        ' 5 × 2500 = 12 500, because the deleted line no longer counts.
        Assert.That(CDec(Scalar("SELECT TOTAL_KIN FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo)), [Is].EqualTo(12500D))
        Assert.That(CDec(Scalar("SELECT SUR FROM D12_URI_BD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2 AND HIN_CD = '100001'", gstrKaiCd, dataNo)), [Is].EqualTo(5D))
        ' Scalar gives Nothing here because the 100002 row was removed.
        Assert.That(Scalar("SELECT SUR FROM D12_URI_BD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2 AND HIN_CD = '100002'", gstrKaiCd, dataNo), [Is].Null)
        Assert.That(Mode, [Is].EqualTo("EditingSlip"))
    End Sub

    <Test>
    Public Sub F9ThenF5_DeletesTheSlip()
        Dim denNo As String = ""
        Dim dataNo As Integer = SaveNewSlip("4101", denNo)
        m_frm.Dispose()
        Start()
        ' F9 opens delete mode. The slip is then loaded by number, and F5 asks for confirmation
        ' before deleting.
        Ctl(Of Button)("btnF9").PerformClick()
        Application.DoEvents()
        TypeEnter("txtDenNo", denNo)
        Assert.That(Mode, [Is].EqualTo("DeleteCancelToSlipSearch"), String.Join("/", m_msg.Messages))
        PressF5()
        ' The ModalCatcher records the confirmation. No Answer is set in this test.
        Assert.That(m_msg.Messages, Has.Member("この伝票を削除してもよろしいですか？"))
        ' The slip's header, body and R11_URINYUKN rows must all be gone.
        Assert.That(Scalar("SELECT DATA_NO FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo), [Is].Null)
        Assert.That(Scalar("SELECT DATA_NO FROM D12_URI_BD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo), [Is].Null)
        Assert.That(Scalar("SELECT DATA_NO FROM R11_URINYUKN WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo), [Is].Null)
        Assert.That(Mode, [Is].EqualTo("DeletingSlip"))
    End Sub

    <Test>
    Public Sub WrongEntries_AreRefusedWithTheCodesMessage()
        Start()
        ' 無い得意先コードは得意先の検索に: 選ばなければ得意先指定のまま
        WithDialog(Of FRM_FK02)(Function(dlg)
                                    ' An unknown customer code opens the FRM_FK02 search. The
                                    ' handler cancels it and returns True, so the form stays at
                                    ' customer entry.
                                    dlg.DialogResult = DialogResult.Cancel
                                    Return True
                                End Function, Sub() TypeEnter("txtTokskCd", "9999"))
        Assert.That(Mode, [Is].EqualTo("AddNew"))
        TypeEnter("txtTokskCd", "4101")
        ' The header count is taken first, so the refused save can be shown to add no row.
        Dim before As Object = Scalar("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = @P1", gstrKaiCd)
        PressF5()
        Assert.That(m_msg.Messages, Has.Member("明細を1行以上入力して下さい。"))
        Assert.That(Scalar("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = @P1", gstrKaiCd), [Is].EqualTo(before))
        Assert.That(Mode, [Is].EqualTo("AddCancelToCustomer"), "the entry stays")
    End Sub

    <Test>
    Public Sub ConfirmedBilling_RefusesSlipsClosingOnOrBeforeIt()
        ' Last day of the current month: the first of this month, one month on, then one day back.
        Dim monthEnd As Date = New Date(Today.Year, Today.Month, 1).AddMonths(1).AddDays(-1)
        ' The Finally writes SEIQ_KAKUTEI_YMD of 4101 back to '' even when an assertion fails,
        ' because other tests in this class save slips for 4101.
        Try
            ' 先月末まで確定: 今月末締めの伝票は登録できる
            m_cn.RunSql("UPDATE M32_TOKSK SET SEIQ_KAKUTEI_YMD = @P2 WHERE KAISYA_CD = @P1 AND TOKSK_CD = '4101'", 0, gstrKaiCd,
                        Com06.Com06_DDto99(New Date(Today.Year, Today.Month, 1).AddDays(-1).ToString("yyyyMMdd")))
            Dim denNo As String = ""
            SaveNewSlip("4101", denNo)
            Assert.That(String.Join("/", m_msg.Messages), [Is].Empty)
            m_frm.Dispose()

            ' 今月末まで確定: 登録できない
            m_cn.RunSql("UPDATE M32_TOKSK SET SEIQ_KAKUTEI_YMD = @P2 WHERE KAISYA_CD = @P1 AND TOKSK_CD = '4101'", 0, gstrKaiCd,
                        Com06.Com06_DDto99(monthEnd.ToString("yyyyMMdd")))
            ' With billing confirmed through the end of this month, a slip closing within it is
            ' refused. The message carries that date, and the form stays in customer mode.
            Start()
            TypeEnter("txtTokskCd", "4101")
            TypeCell(0, 5, "100001")
            PressF5()
            Assert.That(m_msg.Messages, Has.Member(monthEnd.ToString("yyyy/MM/dd") & "の請求確定済みのため、登録できません。"))
            Assert.That(Mode, [Is].EqualTo("AddCancelToCustomer"))
        Finally
            m_cn.RunSql("UPDATE M32_TOKSK SET SEIQ_KAKUTEI_YMD = '' WHERE KAISYA_CD = @P1 AND TOKSK_CD = '4101'", 0, gstrKaiCd)
        End Try
    End Sub

    <Test>
    Public Sub F10_CopiesTheSlipToANewOneForAnotherCustomer_ThenOffersToDeleteTheSource()
        Dim denNo As String = ""
        Dim dataNo As Integer = SaveNewSlip("4101", denNo)
        m_frm.Dispose()
        Start()
        ' F10 is pressed while the saved slip is loaded in edit mode.
        Ctl(Of Button)("btnF8").PerformClick()
        Application.DoEvents()
        TypeEnter("txtDenNo", denNo)
        WithDialog(Of FRM_D11_004)(Function(dlg)
                                       ' Priv reaches the dialog's private controls. Modified is
                                       ' set as typing would set it, and then OK confirms the copy
                                       ' to customer 4102.
                                       Dim cd As TextBox = CType(Priv(dlg, "txtTokskCd"), TextBox)
                                       cd.Text = "4102"
                                       cd.Modified = True
                                       CType(Priv(dlg, "btnOk"), Button).PerformClick()
                                       Return True
                                   End Function, Sub() Ctl(Of Button)("btnF10").PerformClick())
        Assert.That(Mode, [Is].EqualTo("AddCancelToCustomer"), String.Join("/", m_msg.Messages))
        Assert.That(Ctl(Of Control)("txtTokskCd").Text, [Is].EqualTo("4102"))
        ' m_Target is read by reflection, and its TAX_PROC_FL field must hold DenSoto.
        Assert.That(Fld("m_Target").GetType().GetField("TAX_PROC_FL").GetValue(Fld("m_Target")), [Is].EqualTo(FKDef.genmTaxProcFl.DenSoto), "target")
        Dim newDenNo As String = Ctl(Of Control)("txtDenNo").Text
        PressF5()
        Dim newDataNo As Object = Scalar("SELECT DATA_NO FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND TOKSK_CD = '4102' AND DEN_NO = @P2", gstrKaiCd, CInt(newDenNo))
        Assert.That(newDataNo, [Is].Not.Null, String.Join("/", m_msg.Messages))
        ' Only lines below 256 are counted: the two product lines of the source.
        Assert.That(CInt(Scalar("SELECT COUNT(*) FROM D12_URI_BD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2 AND LINE_NO < 256", gstrKaiCd, CInt(newDataNo))), [Is].EqualTo(2))
        ' The prompt is matched by its start only, so text after it does not matter.
        Assert.That(m_msg.Messages, Has.Some.StartsWith("複写元の伝票を削除しますか？"))
        ' After the copy is saved, the form turns to deleting the source: delete mode with the
        ' source number back in the box.
        Assert.That(Mode, [Is].EqualTo("DeleteCancelToSlipSearch"))
        Assert.That(Ctl(Of Control)("txtDenNo").Text, [Is].EqualTo(denNo))
    End Sub

    ''' <summary>A dollar slip of 2004 (伝票毎外税 for the test) with a 10% line of USD 10.50 and an 8% line, so two tax lines (256, 257), copied with F10 in the copy dialog's PI_Change.</summary>
    Private Sub CopyForeignSlip(ByVal PI_Change As Action(Of FRM_D11_004))
        ' Sets TAX_PROC_FL of 2004 to 1 and does not restore it; each caller puts 9 back in its
        ' own Finally.
        m_cn.RunSql("UPDATE M32_TOKSK SET TAX_PROC_FL = 1 WHERE KAISYA_CD = @P1 AND TOKSK_CD = '2004'", 0, gstrKaiCd)
        Start()
        TypeEnter("txtTokskCd", "2004")
        TypeCell(0, 5, "100001")
        TypeCell(0, 12, "1")
        TypeCell(0, 19, "10.5")
        TypeCell(2, 5, "F001")
        TypeCell(2, 12, "1")
        Dim denNo As String = Ctl(Of Control)("txtDenNo").Text
        PressF5()
        Dim dataNo As Object = Scalar("SELECT DATA_NO FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DEN_NO = @P2", gstrKaiCd, CInt(denNo))
        ' Before it is copied, the source must have two lines numbered 256 or above.
        Assert.That(CInt(Scalar("SELECT COUNT(*) FROM D12_URI_BD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2 AND LINE_NO >= 256", gstrKaiCd, dataNo)), [Is].EqualTo(2))
        m_frm.Dispose()
        Start()
        Ctl(Of Button)("btnF8").PerformClick()
        Application.DoEvents()
        TypeEnter("txtDenNo", denNo)
        ' F10 opens the copy dialog; PI_Change alters the dialog before OK is pressed.
        WithDialog(Of FRM_D11_004)(Function(dlg)
                                       PI_Change(dlg)
                                       CType(Priv(dlg, "btnOk"), Button).PerformClick()
                                       Return True
                                   End Function, Sub() Ctl(Of Button)("btnF10").PerformClick())
        Assert.That(Mode, [Is].EqualTo("AddCancelToCustomer"), String.Join("/", m_msg.Messages))
    End Sub

    <Test>
    Public Sub F10_ForeignSlipCopiedToAnotherTaxProc_LeavesOutEveryTaxLine_AndSavesOnePerRate()
        Try
            CopyForeignSlip(Sub(dlg) CType(Priv(dlg, "cboTaxProcFl"), ComboBox).SelectedIndex = 2)
            Assert.That(Ctl(Of CLS_D11_Uri.gtypUriHd)("m_UriNew").Bd.Select(Function(b) b.LINE_NO), [Is].EqualTo({1, 2}))
            Dim newDenNo As String = Ctl(Of Control)("txtDenNo").Text
            PressF5()
            Dim newDataNo As Object = Scalar("SELECT DATA_NO FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DEN_NO = @P2", gstrKaiCd, CInt(newDenNo))
            Assert.That(newDataNo, [Is].Not.Null, String.Join("/", m_msg.Messages))
            ' Saving creates two lines from 256 up again.
            Assert.That(CInt(Scalar("SELECT COUNT(*) FROM D12_URI_BD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2 AND LINE_NO >= 256", gstrKaiCd, newDataNo)), [Is].EqualTo(2))
        Finally
            m_cn.RunSql("UPDATE M32_TOKSK SET TAX_PROC_FL = 9 WHERE KAISYA_CD = @P1 AND TOKSK_CD = '2004'", 0, gstrKaiCd)
        End Try
    End Sub

    <Test>
    Public Sub F10_ForeignSlipCopiedAtAnotherRate_TakesTheYenAmountInWholeYen()
        Try
            ' 2024/05/10 のレートは 150.25: USD 10.50 は 1577.625 円、得意先の端数処理 (切捨て) で 1577 円 (複写は登録しない)
            CopyForeignSlip(Sub(dlg) CType(Priv(dlg, "txtDenYmd"), TextBox).Text = "2024/05/10")
            Assert.That(CDec(Cell(0, 18)), [Is].EqualTo(1577D))
        Finally
            m_cn.RunSql("UPDATE M32_TOKSK SET TAX_PROC_FL = 9 WHERE KAISYA_CD = @P1 AND TOKSK_CD = '2004'", 0, gstrKaiCd)
        End Try
    End Sub

    <Test>
    Public Sub F10_ForeignSlipCopiedToTaxIncluded_KeepsTheCentsOfTheForeignAmount()
        Try
            ' 伝票毎内税へ: USD 10.50 に税 1 (10%、ドル未満切捨て) で 11.50、円は 11.50 x 142.5 = 1638.75 の切捨て
            CopyForeignSlip(Sub(dlg) CType(Priv(dlg, "cboTaxProcFl"), ComboBox).SelectedIndex = 3)
            Assert.That(CDec(Cell(0, 20)), [Is].EqualTo(11.5D))
            Assert.That(CDec(Cell(0, 18)), [Is].EqualTo(1638D))
        Finally
            m_cn.RunSql("UPDATE M32_TOKSK SET TAX_PROC_FL = 9 WHERE KAISYA_CD = @P1 AND TOKSK_CD = '2004'", 0, gstrKaiCd)
        End Try
    End Sub

    ''' <summary>A company-wide setting (C15_UNYO) with another value; Nothing removes it.</summary>
    Private Sub SetUnyo(ByVal PI_Key As String, ByVal PI_Val As String)
        ' Deleting first means the insert never meets an existing row, so a key can be set again
        ' and again. Only the row with PG_ID and TAN_CD '' is replaced.
        m_cn.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = @P1 AND PG_ID = '' AND TAN_CD = '' AND UNYO_KEY = @P2", 0, gstrKaiCd, PI_Key)
        ' Nothing stops after the delete, which leaves the key unset.
        If PI_Val IsNot Nothing Then
            ' The key fills both UNYO_KEY and KEY_NM through @P2.
            m_cn.RunSql("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, KEY_NM, UNYO_VAL, INPMAN, CNTER) VALUES (@P1, '', '', @P2, @P2, @P3, '0001', 0)", 0, gstrKaiCd, PI_Key, PI_Val)
        End If
    End Sub

    <Test>
    Public Sub PostedSlip_OfACustomerBilledAtEachSale_GetsItsTaxLineCollectionScheduleAndLog()
        Try
            ' 承認を使わず、履歴を残す会社の、計上する伝票
            SetUnyo("URI_APPROVAL_DENPYO", "0")
            SetUnyo("RIREKI_KBN", "1")
            Dim denNo As String = ""
            ' The hook ticks the posted check box before F5.
            Dim dataNo As Integer = SaveNewSlip("4102", denNo, Sub() Ctl(Of CheckBox)("PostedCheckBox").Checked = True)
            Assert.That(String.Join("/", m_msg.Messages), [Is].Empty)
            ' 伝票毎外税: 消費税行 (10%) と、税込の回収予定 (回収方法 01: 翌月末)
            Assert.That(CDec(Scalar("SELECT IKKATUZEI FROM D12_URI_BD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2 AND LINE_NO = 256", gstrKaiCd, dataNo)), [Is].EqualTo(2350D))
            Assert.That(CDec(Scalar("SELECT TOTAL_KIN FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo)), [Is].EqualTo(25850D))
            Assert.That(CDec(Scalar("SELECT SUM(KAISYU_KIN) FROM R13_KAISYU_YOTEI WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo)), [Is].EqualTo(25850D))
            ' Expected collection day is the last day of the month after the current one; a sale
            ' in March gives the last day of April.
            Dim kaisyuYmd As Date = New Date(Today.Year, Today.Month, 1).AddMonths(2).AddDays(-1)
            Assert.That(Com06.Com06_DayFmt(Scalar("SELECT KAISYU_YMD FROM R13_KAISYU_YOTEI WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo)), [Is].EqualTo(kaisyuYmd.ToString("yyyy/MM/dd")))
            Assert.That(CInt(Scalar("SELECT COUNT(*) FROM DR11_URI_HD_LOG WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo)), [Is].EqualTo(1))
            ' There are three body log rows: the two product lines and the tax line.
            Assert.That(CInt(Scalar("SELECT COUNT(*) FROM DR12_URI_BD_LOG WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo)), [Is].EqualTo(3))
        Finally
            ' URI_APPROVAL_DENPYO is set back to "1" and RIREKI_KBN is removed, whatever the
            ' outcome.
            SetUnyo("URI_APPROVAL_DENPYO", "1")
            SetUnyo("RIREKI_KBN", Nothing)
        End Try
    End Sub

    <Test>
    Public Sub LumpTaxSlip_ItsTaxIsChangedThroughTheLumpTaxUpdate()
        Try
            ' Slip 999999999 must exist in the seeded data for this test to load it.
            SetUnyo("USE_ZEIDENPYU", "1")
            Start()
            Ctl(Of Button)("btnF8").PerformClick()
            Application.DoEvents()
            TypeEnter("txtDenNo", "999999999")
            Assert.That(Mode, [Is].EqualTo("EditCancelToSlipSearch"), String.Join("/", m_msg.Messages))
            ' The line amount reads 1000 before the edit and is raised to 1100.
            Assert.That(CDec(Cell(0, 18)), [Is].EqualTo(1000D))
            TypeCell(0, 18, "1100")
            PressF5()
            Assert.That(String.Join("/", m_msg.Messages), [Is].Empty)
            ' After the save, DATA_NO 90102 must carry IKKATUZEI 1100 and ZEI 100.
            Assert.That(CDec(Scalar("SELECT IKKATUZEI FROM D12_URI_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 90102", gstrKaiCd)), [Is].EqualTo(1100D))
            Assert.That(CDec(Scalar("SELECT ZEI FROM D12_URI_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 90102", gstrKaiCd)), [Is].EqualTo(100D))
            Assert.That(Mode, [Is].EqualTo("EditingSlip"))
        Finally
            SetUnyo("USE_ZEIDENPYU", "0")
            ' Puts back the IKKATUZEI 1000 and ZEI 0 that the test expects at its start, so it can
            ' run again.
            m_cn.RunSql("UPDATE D12_URI_BD SET IKKATUZEI = 1000, ZEI = 0 WHERE KAISYA_CD = @P1 AND DATA_NO = 90102", 0, gstrKaiCd)
        End Try
    End Sub

    <Test>
    Public Sub InspectedSlipOfACustomerWithoutCreditDays_Edited_IsAskedWhetherToResetTheInspection()
        Try
            ' 出荷検品を使う会社。4101 は与信日なし (与信チェックは行わない)。000001 は倉庫 S01 の商品なので出荷データができる
            SetUnyo("MOBILE_SYUKKA_OPTION", "1")
            Start()
            TypeEnter("txtTokskCd", "4101")
            TypeCell(0, 5, "000001")
            TypeCell(0, 12, "2")
            Dim denNo As String = Ctl(Of Control)("txtDenNo").Text
            PressF5()
            Dim dataNo As Object = Scalar("SELECT DATA_NO FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DEN_NO = @P2", gstrKaiCd, CInt(denNo))
            Assert.That(dataNo, [Is].Not.Null, String.Join("/", m_msg.Messages))
            m_frm.Dispose()
            ' 全数を検品済み、出荷検品リストも発行済み
            m_cn.RunSql("UPDATE DM13_SYUKKA SET KENPIN_SUMI_SUR = SUR, KENPIN_SUMI_FL = 1, SYU_FL = 1 WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", 0, gstrKaiCd, dataNo)
            ' The shipping rows are marked as fully inspected and listed, and the slip as having
            ' its inspection list printed, as if this happened after the save.
            m_cn.RunSql("UPDATE D11_URI_HD SET SYU_LIST_FL = 1 WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", 0, gstrKaiCd, dataNo)

            ' 単価を直して更新: 未検品に戻すかを問い、「はい」で出荷検品リストは未発行に
            Start()
            Ctl(Of Button)("btnF8").PerformClick()
            Application.DoEvents()
            TypeEnter("txtDenNo", denNo)
            Assert.That(Mode, [Is].EqualTo("EditCancelToSlipSearch"), String.Join("/", m_msg.Messages))
            ' Field 17 is the unit price; 2 × 1300 = 2600 is the new total.
            TypeCell(0, 17, "1300")
            ' Yes answers the question of whether to reset the inspection.
            m_msg.Answer = DialogResult.Yes
            PressF5()
            Assert.That(m_msg.Messages, Has.Member("修正前は出荷検品済でしたがが、未検品に戻しますか？"))
            Assert.That(CInt(Scalar("SELECT CNTER FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo)), [Is].EqualTo(1), String.Join("/", m_msg.Messages))
            Assert.That(CDec(Scalar("SELECT TOTAL_KIN FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo)), [Is].EqualTo(2600D))
            ' After Yes, SYU_LIST_FL goes back to 0.
            Assert.That(CInt(Scalar("SELECT SYU_LIST_FL FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo)), [Is].EqualTo(0))
        Finally
            SetUnyo("MOBILE_SYUKKA_OPTION", Nothing)
        End Try
    End Sub

    <Test>
    Public Sub DeletedSalesLines_DeleteTheirLinkedPurchaseLines_InTheSameSave()
        Try
            ' The setting is on only for this test and is set back to "0" in the Finally.
            SetUnyo("URI_USE_DOJISIR", "1")
            Dim denNo As String = ""
            Dim dataNo As Integer = SaveNewSlip("4101", denNo)
            m_frm.Dispose()
            ' 売上の 2 明細から作った仕入 (売上中継の仕入明細)
            m_cn.RunSql("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, SIHSK_CD, SIME_YMD, KEIJO_FL, GENKAKE_FL, TOTAL_KIN, LINE_CNT) VALUES (@P1, 99950, 99950, @P2, '1001', '1001', '', 0, 1, 6000, 2)", 0, gstrKaiCd, Today.ToString("yyyy/MM/dd"))
            For Each seq As Integer In {1, 2}
                m_cn.RunSql("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, SUR, TANKA, KIN, ZEIOFF, UDATA_NO, UMEI_SEQ) VALUES (@P1, 99950, @P2, @P2, '110', '100001', 1, 3000, 3000, 3000, @P3, @P2)", 0, gstrKaiCd, seq, dataNo)
            Next

            ' 2 行目を消して更新: その行の仕入明細だけが消える。残る行の仕入は仕入入力で直すかを問う
            Start()
            Ctl(Of Button)("btnF8").PerformClick()
            Application.DoEvents()
            TypeEnter("txtDenNo", denNo)
            Assert.That(Mode, [Is].EqualTo("EditCancelToSlipSearch"), String.Join("/", m_msg.Messages))
            TypeCell(0, 12, "4")
            Ctl(Of FarPoint.Win.Spread.SheetView)("spd1_Main").Cells(2, 0).Value = True
            ' No declines the offer to go on to purchase input.
            m_msg.Answer = DialogResult.No
            PressF5()
            Assert.That(m_msg.Messages, Has.Member("この売上伝票にひもづく仕入があります。続けて仕入入力を行いますか？"))
            Assert.That(CInt(Scalar("SELECT COUNT(*) FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 99950", gstrKaiCd)), [Is].EqualTo(1))
            Assert.That(CInt(Scalar("SELECT UMEI_SEQ FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 99950", gstrKaiCd)), [Is].EqualTo(1))
            m_frm.Dispose()

            ' 伝票を削除: 残りの仕入明細も消え、明細のなくなった仕入伝票も消える
            Start()
            Ctl(Of Button)("btnF9").PerformClick()
            Application.DoEvents()
            TypeEnter("txtDenNo", denNo)
            ' Yes confirms the delete.
            m_msg.Answer = DialogResult.Yes
            PressF5()
            Assert.That(Scalar("SELECT DATA_NO FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo), [Is].Null)
            ' The purchase header goes too, since none of its lines remain.
            Assert.That(Scalar("SELECT DATA_NO FROM D31_SIR_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 99950", gstrKaiCd), [Is].Null)
            Assert.That(Scalar("SELECT DATA_NO FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 99950", gstrKaiCd), [Is].Null)
        Finally
            SetUnyo("URI_USE_DOJISIR", "0")
            ' Removes what the test inserted even after a failure, deleting lines before the
            ' header.
            m_cn.RunSql("DELETE FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 99950", 0, gstrKaiCd)
            m_cn.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 99950", 0, gstrKaiCd)
        End Try
    End Sub

End Class
