Imports NUnit.Framework

Partial Public Class SalesInputTests

    ''' <summary>
    ''' Finds the title menu item whose text is exactly "その他(&amp;O)" and clicks the child whose
    ''' text, mnemonic included, equals PI_Text. First throws if either text is not found, so a
    ''' renamed menu fails the test at this call. DoEvents lets queued window messages run before
    ''' the caller continues.
    ''' </summary>
    Private Sub ClickTitleMenu(ByVal PI_Text As String)
        Dim other As ToolStripMenuItem = m_frm.titleMenu.Items.OfType(Of ToolStripMenuItem).First(Function(i) i.Text = "その他(&O)")
        other.DropDownItems.OfType(Of ToolStripItem).First(Function(i) i.Text = PI_Text).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Reads the public TAX_PROC_FL field through reflection on the runtime type of the object
    ''' returned for "m_Target", so the test sees the slip's current tax handling without naming
    ''' that type.
    ''' </summary>
    Private Function TargetTaxProcFl() As FKDef.genmTaxProcFl
        Return CType(Fld("m_Target").GetType().GetField("TAX_PROC_FL").GetValue(Fld("m_Target")), FKDef.genmTaxProcFl)
    End Function

    <Test>
    Public Sub TaxHandlingDialog_ChangesTheSlipsTaxHandling_ButNotToBillingTaxForACustomerBilledAtEachSale()
        Dim denNo As String = ""
        ' The form that saved the slip is disposed and a new one started, so the slip is opened by
        ' number in edit mode (F8) from a freshly started form.
        SaveNewSlip("4102", denNo)
        m_frm.Dispose()
        Start()
        Ctl(Of Button)("btnF8").PerformClick()
        Application.DoEvents()
        TypeEnter("txtDenNo", denNo)
        Assert.That(TargetTaxProcFl, [Is].EqualTo(FKDef.genmTaxProcFl.DenSoto))
        Dim refused As Boolean = False
        ' The step runs twice on purpose. On the first tick, refused is False: it picks radio 0
        ' (請求時外税), presses OK and returns False, so the timer hands the same dialog over again. On
        ' a later tick with the dialog still visible, it picks radio 3 (伝票毎内税), presses OK and
        ' returns True. The first OK must be refused for customer 4102, so the dialog is still
        ' there for the second pass.
        WithDialog(Of FRM_D11_009)(Function(dlg)
                                       Dim rad As RadioButton() = CType(Priv(dlg, "radTaxProcFl"), RadioButton())
                                       If Not refused Then
                                           refused = True
                                           rad(0).Checked = True      '請求時外税
                                           CType(Priv(dlg, "btnOk"), Button).PerformClick()
                                           Return False
                                       End If
                                       If Not dlg.Visible Then Return False
                                       rad(3).Checked = True          '伝票毎内税
                                       CType(Priv(dlg, "btnOk"), Button).PerformClick()
                                       Return True
                                   End Function, Sub() ClickTitleMenu("税処理区分変更(&Z)"))
        ' The refusal is checked through the recorded messages, and the final tax handling must be
        ' the second choice, DenUti.
        Assert.That(m_msg.Messages, Has.Member("指定された得意先は締切形式が都度請求のため、税処理区分を請求時外税にすることはできません。"))
        Assert.That(TargetTaxProcFl, [Is].EqualTo(FKDef.genmTaxProcFl.DenUti))
    End Sub

    <Test>
    Public Sub SlipSettingsDialog_HidesTheItemAndKeepsTheSetting()
        ' The Finally removes every D11 row of C15_UNYO except FormFontSize, so the hidden 件名
        ' setting does not carry over into later tests. The font-size rows are left alone.
        Try
            Start()
            WithDialog(Of FRM_D11_011)(Function(dlg)
                                           ' The dialog keeps its display checkboxes in a List(Of
                                           ' CheckBox) field. The box is picked by its caption, so
                                           ' a caption change makes First throw.
                                           CType(Priv(dlg, "chkHyoji"), List(Of CheckBox)).First(Function(c) c.Text = "件名").Checked = False
                                           CType(Priv(dlg, "btnOk"), Button).PerformClick()
                                           Return True
                                       End Function, Sub() ClickTitleMenu("伝票設定(&D)"))
            Assert.That(Ctl(Of Control)("txtKenmei").Visible, [Is].False)
            ' The setting must be saved under UNYO_KEY 件名 with the value "0", not just applied to
            ' the open form.
            Assert.That(Scalar("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = @P1 AND PG_ID = 'D11' AND UNYO_KEY = '件名'", gstrKaiCd), [Is].EqualTo("0"))
        Finally
            m_cn.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = @P1 AND PG_ID = 'D11' AND UNYO_KEY <> 'FormFontSize'", 0, gstrKaiCd)
        End Try
    End Sub

    <Test>
    Public Sub LookupDialogs_ReturnTheShipViaAndTheSlipTax()
        Start()
        TypeEnter("txtTokskCd", "4102")
        TypeCell(0, 5, "100001")
        TypeCell(0, 12, "1")
        WithDialog(Of ShipViaSearchForm)(Function(dlg)
                                             ' The ship-via value holds a line break. The stored
                                             ' field keeps "AIR" CRLF "NRT", while the label shows
                                             ' it on one line with a space, as "AIR NRT".
                                             CType(Priv(dlg, "txtValue"), TextBox).Text = "AIR" & vbCrLf & "NRT"
                                             CType(Priv(dlg, "btnOk"), Button).PerformClick()
                                             Return True
                                         End Function, Sub() CallForm("btnShipVia_Click", Nothing, EventArgs.Empty))
        Assert.That(Fld("m_Target").GetType().GetField("SHIP_VIA").GetValue(Fld("m_Target")), [Is].EqualTo("AIR" & vbCrLf & "NRT"))
        Assert.That(Ctl(Of Label)("lblShipVia").Text, [Is].EqualTo("AIR NRT"))

        ' 伝票の消費税 (2500 の 10%) を 1 円上げる
        Dim listed As String = ""
        ' The tax dialog is opened with F4 on the tax total box. The first row's IKKATUZEI value
        ' is read inside the step, because the dialog is closed by the time the assertions run.
        ' 10% of 2500 gives "250", and editing it to "251" must raise the slip's tax total to 251.
        WithDialog(Of TaxProcSelectForm)(Function(dlg)
                                             Dim dgv As DataGridView = CType(Priv(dlg, "dgvZei"), DataGridView)
                                             listed = CStr(dgv.Rows(0).Cells("IKKATUZEI").Value)
                                             dgv.Rows(0).Cells("IKKATUZEI").Value = "251"
                                             CType(Priv(dlg, "btnOk"), Button).PerformClick()
                                             Return True
                                         End Function, Sub() CallForm("txtZeiSum_KeyDown", Nothing, New KeyEventArgs(Keys.F4)))
        Assert.That(listed, [Is].EqualTo("250"))
        Assert.That(CDec(Ctl(Of GrapeCity.Win.Editors.GcNumber)("txtZeiSum").Value), [Is].EqualTo(251D))
    End Sub

    <Test>
    Public Sub ReceivablesDialog_ShowsTheBillingPartysBalance()
        ' The 請求先 item shows the billing party's code and name joined by a space.
        Assert.That(ShownReceivable("3001", "請求先"), [Is].EqualTo("3001 みらい工業"))
    End Sub

    ''' <summary>The 売掛金残高 that 得意先債権情報 shows on a new slip of 4102 dated PI_Ymd.</summary>
    Private Function ShownBalance(ByVal PI_Ymd As Date) As Decimal
        Return CDec(ShownReceivable("4102", "売掛金残高", PI_Ymd))
    End Function

    ''' <summary>The item PI_Item that 得意先債権情報 shows on a new slip of customer PI_Cd (dated PI_Ymd, typed as the user does, when given), or in 修正 of slip PI_DenNo.</summary>
    Private Function ShownReceivable(ByVal PI_Cd As String, ByVal PI_Item As String, Optional ByVal PI_Ymd As Date? = Nothing, Optional ByVal PI_DenNo As String = "") As String
        ' Each call starts its own form and disposes it before returning. A caller that needs
        ' m_frm afterwards must call Start again.
        Start()
        ' When a slip number is given, PI_Cd is not typed: the slip is opened in edit mode and its
        ' own customer is used.
        If PI_DenNo <> "" Then
            Ctl(Of Button)("btnF8").PerformClick()
            TypeEnter("txtDenNo", PI_DenNo)
        Else
            TypeEnter("txtTokskCd", PI_Cd)
        End If
        ' The date is set only after the customer or slip is in place, in the order a user would
        ' enter them.
        If PI_Ymd.HasValue Then SetDenYmd(PI_Ymd.Value)
        Dim shown As String = Nothing
        WithDialog(Of FRM_FK20_URI)(Function(dlg)
                                        ' lblValue is a dictionary of labels keyed by item
                                        ' caption. The dialog is closed inside the step so that
                                        ' the modal call in the menu click returns.
                                        shown = CType(Priv(dlg, "lblValue"), Dictionary(Of String, Label))(PI_Item).Text
                                        dlg.Close()
                                        Return True
                                    End Function, Sub() ClickTitleMenu("得意先債権情報を表示(&U)"))
        m_frm.Dispose()
        Return shown
    End Function

    ''' <summary>
    ''' Sets the date box's text in yyyy/MM/dd form, marks it Modified as a user edit would, then
    ''' calls the form's Validated handler directly. In a .NET format string, "/" is the current
    ''' culture's date separator.
    ''' </summary>
    Private Sub SetDenYmd(ByVal PI_Ymd As Date)
        Dim box As Ctl_GcColorDate = Ctl(Of Ctl_GcColorDate)("txtDenYmd")
        box.Text = PI_Ymd.ToString("yyyy/MM/dd")
        box.Modified = True
        CallForm("txtDenYmd_Validated", box, EventArgs.Empty)
    End Sub

    <Test>
    Public Sub ReceivablesDialog_ShowsTheCustomersOtherSlipsUpToTheSlipDate()
        ' Both balances are read before the slip exists, so each assertion compares against its
        ' own date's baseline.
        Dim tomorrow As Date = Date.Today.AddDays(1)
        Dim beforeToday As Decimal = ShownBalance(Date.Today)
        Dim beforeTomorrow As Decimal = ShownBalance(tomorrow)
        Dim denNo As String = ""
        SaveNewSlip("4102", denNo, Sub() SetDenYmd(tomorrow))     ' 3 x 2,500 + 2 x 8,000 and 10% tax
        m_frm.Dispose()
        ' 3 x 2,500 + 2 x 8,000 = 23,500, and 10% tax adds 2,350, giving 25,850 on the balance as
        ' of the slip's own date.
        Assert.That(ShownBalance(tomorrow), [Is].EqualTo(beforeTomorrow + 25850D))
        Assert.That(ShownBalance(Date.Today), [Is].EqualTo(beforeToday), "a slip after the slip date is not in the balance")
    End Sub

    <Test>
    Public Sub ReceivablesDialog_InEditMode_CountsTheSlipAndItsTaxLineOnce()
        Try
            ' URI_APPROVAL_DENPYO is set to "0" only for this test, and the Finally sets it back
            ' to "1" whether or not the test passes.
            SetUnyo("URI_APPROVAL_DENPYO", "0")
            Dim before As Decimal = ShownBalance(Date.Today)
            Dim denNo As String = ""
            SaveNewSlip("4102", denNo)                              ' 23,500 and its tax line of 2,350
            m_frm.Dispose()
            ' Opening the saved slip in edit mode must show before + 25,850 (23,500 + 2,350). That
            ' is the stored slip counted once, not again for the slip open on screen.
            Assert.That(CDec(ShownReceivable("4102", "売掛金残高", PI_DenNo:=denNo)), [Is].EqualTo(before + 25850D))
        Finally
            SetUnyo("URI_APPROVAL_DENPYO", "1")
        End Try
    End Sub

    <Test>
    Public Sub MasterStartedWithF3_ItsWorkerWaitsForTheMasterToRegisterWithoutAnError()
        ' KickMstExe_NoWait has started M32 and its worker; M32 registers itself in C14_ACTIVE_PG as it starts.
        Start()
        ' A C14_ACTIVE_PG row for M32 is inserted for this terminal, as the comment above says M32
        ' does itself, so the worker finds it registered.
        m_cn.RunSql("INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND) VALUES (@P1, @P2, 'M32', 1)", 0, gstrKaiCd, gstrTanmatu)
        Dim f As Reflection.FieldInfo = GetType(SalesInputForm).GetField("m_BgKick_NoWait", BF)
        Dim kick As ValueType = CType(f.GetValue(m_frm), ValueType)     ' not Object: VB would copy the box
        kick.GetType().GetField("TargetPgId").SetValue(kick, "M32")
        kick.GetType().GetField("TaskType").SetValue(kick, [Enum].Parse(kick.GetType().GetField("TaskType").FieldType, "Mst_NoWait"))
        f.SetValue(m_frm, kick)
        ' The form is disabled before the worker runs. The loop waits until the form is enabled
        ' again and the worker is idle, or at most 10,000 ms. On a timeout, the Enabled assertion
        ' reports the failure.
        m_frm.Enabled = False
        Dim bgw As ComponentModel.BackgroundWorker = Ctl(Of ComponentModel.BackgroundWorker)("bgwKick_NoWait")
        bgw.RunWorkerAsync()
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop Until (m_frm.Enabled AndAlso Not bgw.IsBusy) OrElse sw.ElapsedMilliseconds > 10000
        ' One more DoEvents so that messages queued when the worker finished are handled before
        ' the assertions.
        Application.DoEvents()
        Assert.That(m_msg.Messages, [Is].Empty)
        Assert.That(m_frm.Enabled, [Is].True)
    End Sub

End Class
