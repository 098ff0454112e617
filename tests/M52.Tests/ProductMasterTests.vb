Imports System.IO
Imports System.Reflection
Imports ClosedXML.Excel
Imports NUnit.Framework

''' <summary>
''' M52 商品登録: FRM_M52_001 as FkHb_M52.exe joins it (the form makes MDL_M52_Main's data classes and lists), on the
''' seeded company 0001 at terminal "T52". Products the tests make have codes TM52*, and are removed after each test.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ProductMasterTests

    ''' <summary>
    ''' Lets Fld, CallForm and ClickOK reach private members of the forms and dialogs.
    ''' </summary>
    Private Const BF As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    Private m_cn As Com01
    Private m_frm As FRM_M52_001
    Private m_msg As ModalCatcher
    ''' <summary>
    ''' A fixed folder under the system temp path, reused across runs, holding the ini file, test
    ''' images and exported files.
    ''' </summary>
    Private m_tmp As String

    <SetUp>
    Public Sub SetUp()
        m_cn = New Com01
        Assert.That(m_cn.OpenUdl(Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        gcnnMain = m_cn
        gstrKaiCd = "0001"
        gstrInpMan = "0001"
        gstrTanmatu = "T52"
        gstrPgID = "M52"
        gstrAddParam = New String() {""}
        gintKyokaKbn = KENGEN_ALL
        Dim msg As String = ""
        ' Sets the program's directories from the test directory; a non-zero result fails with its
        ' message.
        Assert.That(FK01_SetDirectories(TestContext.CurrentContext.TestDirectory, msg), [Is].EqualTo(0), msg)
        m_tmp = Path.Combine(Path.GetTempPath(), "M52Tests")
        ' CreateDirectory does nothing if the folder already exists, so repeated runs share it.
        Directory.CreateDirectory(m_tmp)
        gstrMyTmpDirNm = m_tmp
        gstrMyPgIniFullPath = Path.Combine(m_tmp, "M52Test.ini")
        File.Delete(gstrMyPgIniFullPath)
        ' Called after the directories and the ini path are set.
        Assert.That(FK01_GetUnyoInfoComm(msg), [Is].EqualTo(0), msg)
        CleanUp()
        m_msg = New ModalCatcher
    End Sub

    <TearDown>
    Public Sub TearDown()
        If m_frm IsNot Nothing Then m_frm.Dispose()
        m_frm = Nothing
        m_msg.Dispose()
        CleanUp()
        m_cn.RunSql("DELETE FROM C14_ACTIVE_PG WHERE KAISYA_CD = @P1 AND TANID = @P2", 0, gstrKaiCd, gstrTanmatu)
        m_cn.Close()
    End Sub

    Private Sub CleanUp()
        For Each t As String In {"M52_HIN", "MR52_HIN_LOG", "M53_SOUKO_HIN"}
            ' Both upper and lower case prefixes are matched, so codes typed in either case are
            ' removed whatever collation the column uses.
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1 AND (HIN_CD LIKE 'TM52%' OR HIN_CD LIKE 'tm52%')", 0, gstrKaiCd)
        Next
        ' Removes the test warehouse TM5 and everything registered under it, including seeded
        ' products the warehouse test registered.
        m_cn.RunSql("DELETE FROM M53_SOUKO_HIN WHERE KAISYA_CD = @P1 AND SOUKO_CD = 'TM5'", 0, gstrKaiCd)
        m_cn.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = @P1 AND SOUKO_CD = 'TM5'", 0, gstrKaiCd)
    End Sub

#Region "helpers"
    ''' <summary>The form as Sub Main starts it: made, shown, its Load run.</summary>
    Private Function Start(ParamArray PI_Args() As String) As FRM_M52_001
        ' The first argument is empty, followed by the test's values: Start("0", "000001") gives
        ' {"", "0", "000001"}.
        gstrAddParam = New String() {""}.Concat(PI_Args).ToArray
        m_frm = New FRM_M52_001
        ' If construction set Abort, the messages shown so far become the failure text.
        Assert.That(m_frm.DialogResult, [Is].Not.EqualTo(DialogResult.Abort), String.Join(" / ", m_msg.Messages))
        m_frm.Show()
        Pump()
        Return m_frm
    End Function

    Private Sub Pump()
        For i As Integer = 0 To 4
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>Runs until the form's background work (list display, saving) is over.</summary>
    Private Sub WaitIdle()
        ' The loop runs at least once. It then keeps going while either worker is busy or the form
        ' is still disabled, for up to 30 seconds, and returns quietly on timeout.
        Dim limit As Date = Now.AddSeconds(30)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While (m_frm.bgWorkerKousin.IsBusy OrElse m_frm.bgWorkerHyoji.IsBusy OrElse Not m_frm.Enabled) AndAlso Now < limit
        Pump()
    End Sub

    Private Function CallForm(ByVal PI_Method As String, ByVal ParamArray PI_Args() As Object) As Object
        Return GetType(FRM_M52_001).GetMethod(PI_Method, BF).Invoke(m_frm, PI_Args)
    End Function

    Private Function Fld(ByVal PI_Name As String) As Object
        Return GetType(FRM_M52_001).GetField(PI_Name, BF).GetValue(m_frm)
    End Function

    ''' <summary>A function key as the user presses it (F5 save, F9 delete ...); background work is waited for.</summary>
    Private Sub Press(ByVal PI_Key As Integer)
        ' Calls the key's routine directly instead of a button, for example Press(11) calls
        ' SubF11Syori, then waits for any work it started.
        CallForm("SubF" & PI_Key & "Syori")
        WaitIdle()
    End Sub

    ''' <summary>Types a product code into the detail view's code box and leaves it.</summary>
    Private Sub EnterCode(ByVal PI_Cd As String)
        m_frm.txtCd.Text = PI_Cd
        CallForm("txtCd_Validated", m_frm.txtCd, EventArgs.Empty)
        Pump()
    End Sub

    ''' <summary>Types into a detail box as the user does (it counts as a change).</summary>
    Private Sub TypeBox(ByVal PI_Box As GrapeCity.Win.Editors.GcTextBox, ByVal PI_Text As String)
        PI_Box.Text = PI_Text
        PI_Box.Modified = True
        ' Pumping after the edit lets any handler the edit triggers run before the next step.
        Pump()
    End Sub

    ''' <summary>Picks the item of a choice list combo by its value.</summary>
    Private Sub Choose(ByVal PI_Cbo As Ctl_GcColorCombo, ByVal PI_List As List(Of MstDef.gtypValList), ByVal PI_Value As Integer)
        ' The value is turned into a string to find its index in the list; an unknown value gives
        ' whatever index GetValListIdx returns for it.
        PI_Cbo.SelectedIndex = MstDef.GetValListIdx(PI_List, CStr(PI_Value))
        PI_Cbo.Modified = True
        Pump()
    End Sub

    ''' <summary>Enters a value into a list cell through its editor, as leaving the cell does.</summary>
    Private Sub TypeCell(ByVal PI_Row As Integer, ByVal PI_Col As Integer, ByVal PI_Text As String)
        CallForm("ShowEditor", PI_Row, PI_Col)
        Dim ed As Control = CType(Fld("m_curEditor"), Control)
        Assert.That(ed, [Is].Not.Null, "editor of column " & PI_Col)
        ' A combo editor is set by matching the item Tag against the text, for example "0" picks
        ' the item tagged 0. If no tag matches, the selection is left as it was.
        If TypeOf ed Is GrapeCity.Win.Editors.GcComboBox Then
            Dim cbo As GrapeCity.Win.Editors.GcComboBox = CType(ed, GrapeCity.Win.Editors.GcComboBox)
            For i As Integer = 0 To cbo.Items.Count - 1
                If CStr(cbo.Items(i).Tag) = PI_Text Then cbo.SelectedIndex = i
            Next
        Else
            ed.Text = PI_Text
        End If
        CallForm("HideEditor", True)
        Pump()
    End Sub

    ''' <summary>The dialog's OK (登録) button as the user clicks it.</summary>
    Private Shared Sub ClickOK(ByVal PI_Dlg As Form)
        ' Invoked by reflection with a null sender, because the handler is not public.
        PI_Dlg.GetType().GetMethod("btnOK_Click", BF).Invoke(PI_Dlg, New Object() {Nothing, EventArgs.Empty})
    End Sub

    Private Function Sheet() As FarPoint.Win.Spread.SheetView
        Return m_frm.spdMaster.ActiveSheet
    End Function

    ''' <summary>Shows the list of the products whose code holds PI_Cd (表示).</summary>
    Private Sub ShowList(ByVal PI_Cd As String)
        ' F8 is pressed only when the form is not already in list mode, so calling this twice does
        ' not toggle the view back.
        If CInt(Fld("m_curTaisyo")) <> FRM_M52_001.enmTaisyo.Itiran Then Press(8)
        m_frm.radSearchCd.Checked = True
        m_frm.txtJoken.Text = PI_Cd
        ' The display handler is called directly; the wait below covers the list work it starts.
        CallForm("btnHyoji_Click", Nothing, EventArgs.Empty)
        WaitIdle()
    End Sub

    Private Function ListRow(ByVal PI_Cd As String) As Integer
        For r As Integer = 0 To Sheet.RowCount - 1
            ' Column 3 holds the product code. Returns -1 when no row has that code.
            If Sheet.Cells(r, 3).Text = PI_Cd Then Return r
        Next
        Return -1
    End Function

    Private Sub AddProduct(ByVal PI_Cd As String, ByVal PI_Nm As String, Optional ByVal PI_ZaikoYouhi As Integer = 0,
                           Optional ByVal PI_SoukoCd As String = "", Optional ByVal PI_GazoPath As String = "")
        ' ZAIKO_YOUHI defaults to 0 and the warehouse to empty, so a plain AddProduct makes a
        ' product that needs no warehouse. CNTER 0 is the base the save checks compare against.
        Assert.That(m_cn.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, TANI_NM, ZAIKO_YOUHI, SOUKO_CD, GAZO_PATH, TUKA_CD, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER)" &
                                " VALUES (@P1, @P2, @P3, @P3, '個', @P4, @P5, @P6, 'JPY', 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0)",
                                0, gstrKaiCd, PI_Cd, PI_Nm, PI_ZaikoYouhi, PI_SoukoCd, PI_GazoPath), [Is].EqualTo(Com01Def.Com01Err.Ok))
    End Sub

    Private Function Hin(ByVal PI_Cd As String, ByVal PI_Col As String) As Object
        Dim ds As New DataSet
        ' Returns Nothing when the adapter call is not Ok; tests read a missing product as a null.
        If m_cn.ExecuteAdapter("SELECT " & PI_Col & " FROM M52_HIN WHERE KAISYA_CD = @P1 AND HIN_CD = @P2", ds, "T", gstrKaiCd, PI_Cd) <> Com01Def.Com01Err.Ok Then Return Nothing
        Return ds.Tables(0).Rows(0)(0)
    End Function

    Private Function Count(ByVal PI_Sql As String, ByVal ParamArray PI_Vals() As Object) As Integer
        Dim ds As New DataSet
        m_cn.ExecuteAdapter(PI_Sql, ds, "T", PI_Vals)
        ' Reads the first column of the first row, so queries passed in must return one row, such
        ' as a COUNT.
        Return CInt(ds.Tables(0).Rows(0)(0))
    End Function

    Private Function Messages() As String
        ' Joined into one string, so Is.Empty means no message was shown at all.
        Return String.Join(" / ", m_msg.Messages)
    End Function

    Private Function Png(ByVal PI_Name As String) As String
        Dim p As String = Path.Combine(m_tmp, PI_Name)
        ' A 40 by 30 bitmap, so a test can recognise the loaded image by its width of 40.
        Using bmp As New Bitmap(40, 30)
            bmp.Save(p, Imaging.ImageFormat.Png)
        End Using
        Return p
    End Function

    ''' <summary>Saves Mono's save dialog (a form with an accept button) under PI_Path when it opens.</summary>
    Private Class SaveDialogDriver
        Implements IDisposable
        Private ReadOnly m_path As String
        Private WithEvents m_timer As New Timer With {.Interval = 100}

        Public Sub New(ByVal PI_Path As String)
            m_path = PI_Path
            m_timer.Start()
        End Sub

        Private Sub m_timer_Tick(sender As Object, e As EventArgs) Handles m_timer.Tick
            ' The save dialog is taken to be any visible form with an accept button other than the
            ' main form.
            Dim dlg As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.AcceptButton IsNot Nothing AndAlso Not TypeOf f Is FRM_M52_001)
            If dlg Is Nothing Then Exit Sub
            ' Waits until a combo box inside the dialog shows a name ending in the wanted
            ' extension, for example .csv, which marks the file name box.
            Dim box As ComboBox = Boxes(dlg).FirstOrDefault(Function(c) c.Text.EndsWith(Path.GetExtension(m_path)))
            If box Is Nothing Then Exit Sub
            ' The timer is stopped before clicking, so the dialog is answered only once.
            m_timer.Stop()
            box.Text = m_path
            dlg.AcceptButton.PerformClick()
        End Sub

        Private Shared Function Boxes(ByVal PI_Ctl As Control) As IEnumerable(Of ComboBox)
            ' Collects combo boxes at every depth: this control's own, then those of each child,
            ' recursively.
            Return PI_Ctl.Controls.OfType(Of ComboBox).Concat(PI_Ctl.Controls.Cast(Of Control).SelectMany(Function(c) Boxes(c)))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            m_timer.Dispose()
        End Sub
    End Class

#End Region

#Region "jobs"
    <Test>
    Public Sub StartedWithACode_OpensThatProduct()
        ' D11's F3 starts "FkHb_M52.exe 0001 0001 PC01 name 0 <code>".
        Start("0", "000001")
        ' A code passed on the command line opens the product view directly, in edit mode with the
        ' code box locked.
        Assert.That(CInt(Fld("m_curTaisyo")), [Is].EqualTo(CInt(FRM_M52_001.enmTaisyo.Kobetu)))
        Assert.That(m_frm.txtCd.Text, [Is].EqualTo("000001"))
        Assert.That(m_frm.txtCd.ReadOnly, [Is].True)
        Assert.That(m_frm.lblMode.Text, [Is].EqualTo("修正"))
        Assert.That(m_frm.txtNm1.Text, [Is].EqualTo("見本ボールペン 黒"))
        Assert.That(m_frm.cboZaikoYouhi.Text, [Is].EqualTo("必要"))
    End Sub

    <Test>
    Public Sub NewCode_F5AddsTheProduct()
        Start()
        EnterCode("TM52A")
        Assert.That(m_frm.lblMode.Text, [Is].EqualTo("新規"))
        TypeBox(m_frm.txtNm1, "テスト商品")
        TypeBox(m_frm.txtRm, "テスト")
        ' Set to not needed so the product can be saved without a warehouse; the next rule test
        ' shows a new product otherwise starts as needing stock.
        Choose(m_frm.cboZaikoYouhi, MDL_M52_Main.m_listZaikoYouhi, FKDef.genmZaikoYouhi.NotNeed)
        Press(5)
        Assert.That(Messages, [Is].Empty)
        Assert.That(Hin("TM52A", "HIN_NM"), [Is].EqualTo("テスト商品"))
        Assert.That(Hin("TM52A", "ZAIKO_YOUHI"), [Is].EqualTo(0))
        Assert.That(Hin("TM52A", "TUKA_CD"), [Is].EqualTo("JPY"))
        ' The stocktaking method is never chosen here, so the saved value must equal the global
        ' setting gunyTANA_HOU.
        Assert.That(Hin("TM52A", "TANA_HOU"), [Is].EqualTo(CInt(gunyTANA_HOU)))
        ' Exactly one history row for the new product.
        Assert.That(Count("SELECT COUNT(*) FROM MR52_HIN_LOG WHERE KAISYA_CD = @P1 AND HIN_CD = 'TM52A'", gstrKaiCd), [Is].EqualTo(1))
        ' The view is ready for the next code.
        Assert.That(m_frm.txtCd.Text, [Is].Empty)
    End Sub

    <Test>
    Public Sub ExistingCode_ChangedAndSaved()
        AddProduct("TM52B", "変更前")
        ' KOUSEI_FL is written straight to the table, and the save must leave it unchanged.
        m_cn.RunSql("UPDATE M52_HIN SET KOUSEI_FL = 2 WHERE KAISYA_CD = @P1 AND HIN_CD = 'TM52B'", 0, gstrKaiCd)
        Start()
        EnterCode("TM52B")
        Assert.That(m_frm.lblMode.Text, [Is].EqualTo("修正"))
        Assert.That(m_frm.txtNm1.Text, [Is].EqualTo("変更前"))
        TypeBox(m_frm.txtNm2, "A4")
        Press(5)
        Assert.That(Messages, [Is].Empty)
        Assert.That(Hin("TM52B", "HIN_NM2"), [Is].EqualTo("A4"))
        Assert.That(Hin("TM52B", "CNTER"), [Is].EqualTo(1))
        Assert.That(Hin("TM52B", "KOUSEI_FL"), [Is].EqualTo(2), "完成品 stays (the screen only shows it)")
    End Sub

    <Test>
    Public Sub List_ShowsTheProductsAndTheirChoiceNames()
        Start()
        ' "00000" matches the seeded 000001 and 000003. 100001 has only four zeros in a row, so it
        ' is not listed, as the final check confirms.
        ShowList("00000")
        Assert.That(Messages, [Is].Empty)
        Assert.That(ListRow("000001"), [Is].EqualTo(0))
        Dim r As Integer = ListRow("000003")
        Assert.That(r, [Is].GreaterThan(0))
        ' The seed values 000003 at the warehouse moving average (12), the third item of .13's lists.
        Assert.That(Sheet.Cells(r, 63).Text, [Is].EqualTo("倉庫別移動平均"))
        Assert.That(Sheet.Cells(r, 65).Text, [Is].EqualTo("倉庫別移動平均"))
        Assert.That(Sheet.Cells(r, 13).Text, [Is].EqualTo("必要"))
        Assert.That(ListRow("100001"), [Is].EqualTo(-1))
        ' The last row takes a new product.
        Assert.That(Sheet.Cells(Sheet.RowCount - 1, 3).Text, [Is].Empty)
    End Sub

    <Test>
    Public Sub List_F5SavesAddedAndDeletedRowsTogether()
        AddProduct("TM52C", "消す")
        AddProduct("TM52D", "残す")
        Start()
        ShowList("TM52")
        Dim r As Integer = ListRow("TM52C")
        ' The delete check box is set straight on the cell, without an editor.
        Sheet.Cells(r, 2).Value = True          ' 削除 checked
        Dim n As Integer = Sheet.RowCount - 1
        ' The last row is the entry row; filling the code, name and stock columns makes it a new
        ' product.
        TypeCell(n, 3, "TM52E")
        TypeCell(n, 4, "一覧で追加")
        TypeCell(n, 13, "0")
        Press(5)
        Assert.That(Messages, [Is].Empty)
        Assert.That(Hin("TM52C", "HIN_NM"), [Is].Null)
        Assert.That(Hin("TM52D", "HIN_NM"), [Is].EqualTo("残す"))
        Assert.That(Hin("TM52E", "HIN_RM"), [Is].EqualTo("一覧で追加"), "the short name follows name 1")
        Assert.That(Hin("TM52E", "ZAIKO_YOUHI"), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub List_ADeletedRowIsLoggedWithItsOffice()
        AddProduct("TM52W", "消す")
        m_cn.RunSql("UPDATE M52_HIN SET JIGYOU_CD = '01' WHERE KAISYA_CD = @P1 AND HIN_CD = 'TM52W'", 0, gstrKaiCd)
        ' Old log lines for this code are removed, so the count below sees only this save's line.
        m_cn.RunSql("DELETE FROM C16_OPERATION_LOG WHERE KAISYA_CD = @P1 AND TANID = 'T52' AND NAIYOU LIKE '%TM52W'", 0, gstrKaiCd)
        Start()
        ShowList("TM52")
        Sheet.Cells(ListRow("TM52W"), 2).Value = True          ' 削除 checked
        Press(5)
        Assert.That(Messages, [Is].Empty)
        Assert.That(Hin("TM52W", "HIN_NM"), [Is].Null)
        Assert.That(Count("SELECT COUNT(*) FROM C16_OPERATION_LOG WHERE KAISYA_CD = @P1 AND TANID = 'T52' AND NAIYOU = @P2",
                          gstrKaiCd, "削除, 事業所コード: 01, 商品コード: TM52W"), [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub F9_DeletesTheShownProduct()
        AddProduct("TM52F", "削除する")
        Start()
        EnterCode("TM52F")
        Press(9)
        Assert.That(Hin("TM52F", "HIN_NM"), [Is].Null)
        ' Exactly one history row with LOG_FL 3 is written by this delete.
        Assert.That(Count("SELECT COUNT(*) FROM MR52_HIN_LOG WHERE KAISYA_CD = @P1 AND HIN_CD = 'TM52F' AND LOG_FL = 3", gstrKaiCd), [Is].EqualTo(1))
        Assert.That(m_frm.txtCd.Text, [Is].Empty)
    End Sub

    <Test>
    Public Sub F11_CopiesTheProductToANewCode()
        ' The source has stock required and warehouse S01, so the copy can be saved without typing
        ' a warehouse.
        AddProduct("TM52G", "複写元", 1, "S01")
        Start()
        EnterCode("TM52G")
        ' The action sets the new code in the copy dialog and accepts it. It must be in place
        ' before Press(11) opens the dialog.
        Using New DialogDriver(Of FRM_M52_004)(Sub(d)
                                                   d.txtNewHinCd.Text = "TM52H"
                                                   ClickOK(d)
                                               End Sub)
            Press(11)
        End Using
        Assert.That(m_frm.lblMode.Text, [Is].EqualTo("新規"))
        Assert.That(m_frm.txtCd.Text, [Is].EqualTo("TM52H"))
        Press(5)
        Assert.That(Messages, [Is].Empty)
        Assert.That(Hin("TM52H", "HIN_NM"), [Is].EqualTo("複写元"))
        Assert.That(Hin("TM52H", "SOUKO_CD"), [Is].EqualTo("S01"))
        ' The source product is still there after the copy is saved.
        Assert.That(Hin("TM52G", "HIN_NM"), [Is].EqualTo("複写元"))
    End Sub

    <Test>
    Public Sub F10_WritesTheProductListAsTextAndExcel()
        Start()
        Dim csv As String = Path.Combine(m_tmp, "商品一覧.csv")
        Dim xlsx As String = Path.Combine(m_tmp, "商品一覧.xlsx")
        ' Old files are deleted so the checks below can only pass on this run's output.
        File.Delete(csv)
        File.Delete(xlsx)
        Using dlg As New FRM_M52_002
            dlg.txtCdFr.Text = "000001"
            dlg.txtCdTo.Text = "000012"
            Using New SaveDialogDriver(csv)
                ' The driver is disposed when the export returns, so its timer cannot answer a
                ' later dialog.
                dlg.GetType().GetMethod("btnText_Click", BF).Invoke(dlg, New Object() {Nothing, EventArgs.Empty})
            End Using
            ' Read with code page 932 (Shift_JIS); lines(0) is the header and each line after it
            ' is one product.
            Dim lines() As String = File.ReadAllLines(csv, System.Text.Encoding.GetEncoding(932))
            Assert.That(lines(0), Does.StartWith("""コード"",""品名"",""規格"""))
            ' The range 000001 to 000012 holds five seeded products, listed in code order.
            Assert.That(lines.Skip(1).Select(Function(l) l.Split(","c)(0)), [Is].EqualTo({"""000001""", """000002""", """000003""", """000011""", """000012"""}))
            Dim l3 As String = lines(3)
            Assert.That(l3, Does.Contain("""必要"",""本社"""), "stock management by name and the warehouse's name")
            ' The expected price is 40 with as many decimals as gKetaTANKA_SYOSU_DISP. For
            ' example, 2 gives "40.00" and 0 gives "40".
            Assert.That(l3, Does.Contain("""" & 40D.ToString("#,##0" & If(gKetaTANKA_SYOSU_DISP > 0, "." & New String("0"c, gKetaTANKA_SYOSU_DISP), "")) & """"))

            Using New SaveDialogDriver(xlsx)
                dlg.GetType().GetMethod("btnExcel_Click", BF).Invoke(dlg, New Object() {Nothing, EventArgs.Empty})
            End Using
            Assert.That(File.Exists(xlsx), [Is].True, Messages)
            Using wb As New XLWorkbook(xlsx)
                Dim ws As IXLWorksheet = wb.Worksheet("商品一覧")
                Assert.That(ws.Cell("A3").GetString, [Is].EqualTo("コード"))
                ' Row 3 holds the headers and products start at row 4, so A8 is the fifth product,
                ' 000012.
                Assert.That({ws.Cell("A4").GetString, ws.Cell("B4").GetString, ws.Cell("A8").GetString}, [Is].EqualTo({"000001", "見本ボールペン 黒", "000012"}))
                Assert.That(ws.Cell("A2").GetString, Does.Contain("000001 ～ 000012"))
            End Using
        End Using
        Assert.That(Messages, Does.Contain("出力しました" & vbCrLf & csv))
    End Sub

    <Test>
    Public Sub WarehouseButton_RegistersTheStockProductsNotYetThere()
        ' A fresh warehouse with no products, so every stock product is new to it.
        m_cn.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM) VALUES (@P1, 'TM5', 'テスト倉庫', 'テスト倉庫')", 0, gstrKaiCd)
        AddProduct("TM52J", "在庫品", 1, "S01")
        AddProduct("TM52K", "在庫なし", 0)
        Start()
        ' Counted before the registration. Since TM5 starts empty, the message must report every
        ' stock product of the company, seeded ones included.
        Dim stock As Integer = Count("SELECT COUNT(*) FROM M52_HIN WHERE KAISYA_CD = @P1 AND ZAIKO_YOUHI = 1", gstrKaiCd)
        Using New DialogDriver(Of FRM_FK19)(Sub(d)
                                                d.txtSoukoCd.Text = "TM5"
                                                ClickOK(d)
                                                d.Close()
                                            End Sub)
            ' The warehouse button opens FRM_FK19, which the action above fills and accepts.
            CallForm("btnSoukoTouroku_Click", Nothing, EventArgs.Empty)
        End Using
        Assert.That(Messages, Does.Contain(stock & " 件の商品を倉庫に登録しました"))
        Assert.That(Count("SELECT COUNT(*) FROM M53_SOUKO_HIN WHERE KAISYA_CD = @P1 AND SOUKO_CD = 'TM5' AND HIN_CD = 'TM52J'", gstrKaiCd), [Is].EqualTo(1))
        Assert.That(Count("SELECT COUNT(*) FROM M53_SOUKO_HIN WHERE KAISYA_CD = @P1 AND SOUKO_CD = 'TM5' AND HIN_CD = 'TM52K'", gstrKaiCd), [Is].EqualTo(0))

        ' A second registration finds them all there.
        Using dlg As New FRM_FK19
            dlg.txtSoukoCd.Text = "TM5"
            ClickOK(dlg)
            ' Nothing is added the second time, because every stock product is already registered.
            Assert.That(dlg.m_AddCount, [Is].EqualTo(0))
        End Using
    End Sub

    <Test>
    Public Sub Image_StoredOrTypedPathShows_MissingFileIsCleared()
        Dim img As String = Png("tm52l.png")
        AddProduct("TM52L", "画像あり", 0, "", img)
        Start()
        EnterCode("TM52L")
        Assert.That(m_frm.txtGazoPath.Text, [Is].EqualTo(img))
        Assert.That(m_frm.picHinGazo.Image, [Is].Not.Null)
        ' A width of 40 shows that the bitmap written by Png was loaded.
        Assert.That(m_frm.picHinGazo.Image.Width, [Is].EqualTo(40))

        m_frm.txtGazoPath.Text = Path.Combine(m_tmp, "nofile.png")
        ' A path to a file that does not exist clears the box and shows the error image.
        CallForm("txtGazoPath_Validated", m_frm.txtGazoPath, EventArgs.Empty)
        Assert.That(m_frm.txtGazoPath.Text, [Is].Empty)
        Assert.That(m_frm.picHinGazo.Image, [Is].SameAs(m_frm.picHinGazo.ErrorImage))

        Dim img2 As String = Png("tm52l2.png")
        TypeBox(m_frm.txtGazoPath, img2)
        CallForm("txtGazoPath_Validated", m_frm.txtGazoPath, EventArgs.Empty)
        ' A real file replaces the error image. The typed path is then saved by F5.
        Assert.That(m_frm.picHinGazo.Image, [Is].Not.SameAs(m_frm.picHinGazo.ErrorImage))
        Press(5)
        Assert.That(Hin("TM52L", "GAZO_PATH"), [Is].EqualTo(img2))
    End Sub

    <Test>
    Public Sub Image_AFileThatIsNoImage_TheProductStillOpens()
        Dim txt As String = Path.Combine(m_tmp, "tm52v.png")
        ' A text file with a .png name, so loading the image fails.
        File.WriteAllText(txt, "no image")
        AddProduct("TM52V", "画像でない", 0, "", txt)
        m_cn.RunSql("UPDATE M52_HIN SET HGEN_TNK_NUKI = 45 WHERE KAISYA_CD = @P1 AND HIN_CD = 'TM52V'", 0, gstrKaiCd)
        Start()
        EnterCode("TM52V")
        Assert.That(m_frm.lblMode.Text, [Is].EqualTo("修正"))
        ' The price is still loaded, which shows that loading continues after the failed image.
        Assert.That(m_frm.txtHgenTnkNuki.Value, [Is].EqualTo(45D), "the prices after the image are loaded")
    End Sub
#End Region

#Region "rules and error paths"
    <Test>
    Public Sub StockProductWithoutWarehouse_IsNotSaved()
        Start()
        EnterCode("TM52M")
        TypeBox(m_frm.txtNm1, "倉庫なし")
        TypeBox(m_frm.txtRm, "倉庫なし")
        ' A new product starts as needing stock, so saving without a warehouse must be refused.
        Assert.That(m_frm.cboZaikoYouhi.Text, [Is].EqualTo("必要"), "a new product starts as a stock product")
        Press(5)
        Assert.That(Messages, Does.Contain("在庫管理が必要な場合は倉庫コードは必須入力です。倉庫コードを入力して下さい。"))
        Assert.That(Hin("TM52M", "HIN_NM"), [Is].Null)
        ' After the refused save the form is enabled again for correction.
        Assert.That(m_frm.Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub Codes_ThatDifferOnlyInCase_OrExist_AreRefused()
        AddProduct("TM52N", "大文字")
        Start()
        ' A code that differs from TM52N only in case is refused and the box is emptied.
        EnterCode("tm52n")
        Assert.That(Messages, Does.Contain("大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"))
        Assert.That(m_frm.txtCd.Text, [Is].Empty)

        ' The copy's new code: taken or differing only in case.
        m_msg.Messages.Clear()
        Using dlg As New FRM_M52_004
            dlg.txtNewHinCd.Text = "TM52N"
            ClickOK(dlg)
            Assert.That(dlg.DialogResult, [Is].Not.EqualTo(DialogResult.OK))
            dlg.txtNewHinCd.Text = "tm52n"
            ClickOK(dlg)
            Assert.That(dlg.DialogResult, [Is].Not.EqualTo(DialogResult.OK))
            dlg.txtNewHinCd.Text = "TM52P"
            ClickOK(dlg)
            Assert.That(dlg.DialogResult, [Is].EqualTo(DialogResult.OK))
        End Using
        Assert.That(m_msg.Messages, [Is].EqualTo({"指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。",
                                                  "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"}))
    End Sub

    <Test>
    Public Sub WithoutTheAddRight_ANewCodeIsRefused()
        ' All rights except adding, so an existing code could still be opened but a new one
        ' cannot.
        gintKyokaKbn = KENGEN_USE Or KENGEN_SYOKAI Or KENGEN_EDIT
        Start()
        EnterCode("TM52Q")
        Assert.That(Messages, Does.Contain("追加権限がないので新しい商品は登録できません"))
        Assert.That(m_frm.txtCd.Text, [Is].Empty)
        Assert.That(m_frm.pnlKobetuBody.Visible, [Is].False)
    End Sub

    <Test>
    Public Sub ExpenseFlag_IsLockedForAProductOnSlips()
        ' With these two options set, a product used on slips has its expense flag locked.
        gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari
        gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi
        AddProduct("TM52R", "伝票なし")
        Start()
        ' 100001 is on a seeded order, so the flag must be locked.
        EnterCode("100001")          ' on the seeded order 90011
        Assert.That(m_frm.chkSyokeihiFl.Enabled, [Is].False)
        ' F6 clears the view before a product with no slips is opened.
        Press(6)
        EnterCode("TM52R")
        Assert.That(m_frm.chkSyokeihiFl.Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub List_AFailedRowUndoesTheWholeSave()
        AddProduct("TM52S", "更新")
        Start()
        ShowList("TM52")
        TypeCell(ListRow("TM52S"), 4, "一覧で変更")
        Dim n As Integer = Sheet.RowCount - 1
        TypeCell(n, 3, "TM52T")
        TypeCell(n, 4, "追加")
        TypeCell(n, 13, "0")
        ' Another terminal saves TM52S meanwhile.
        m_cn.RunSql("UPDATE M52_HIN SET CNTER = CNTER + 1 WHERE KAISYA_CD = @P1 AND HIN_CD = 'TM52S'", 0, gstrKaiCd)
        Press(5)
        Assert.That(Messages, Does.Contain("他"))
        Assert.That(Hin("TM52S", "HIN_NM"), [Is].EqualTo("更新"))
        ' The added row is not stored either, because the whole save is undone.
        Assert.That(Hin("TM52T", "HIN_NM"), [Is].Null, "the added row is rolled back with the failed one")
    End Sub

    <Test>
    Public Sub List_ANewNameGivesTheRowItsReading_ANameWithoutOneKeepsTheOldReading()
        AddProduct("TM52K", "読み")
        AddProduct("TM52L", "読み")
        m_cn.RunSql("UPDATE M52_HIN SET HIN_KM = 'ﾖﾐ' WHERE KAISYA_CD = @P1 AND HIN_CD IN ('TM52K', 'TM52L')", 0, gstrKaiCd)
        Start()
        ShowList("TM52")
        ' As in the supplier test, a Latin name becomes the reading, while 帳面 leaves the old
        ' reading in place.
        TypeCell(ListRow("TM52K"), 4, "Note A5")
        TypeCell(ListRow("TM52L"), 4, "帳面")
        Press(5)
        Assert.That(Messages, [Is].Empty)
        Assert.That(Hin("TM52K", "HIN_KM"), [Is].EqualTo("Note A5"), "the new name's reading, not the old one's with it")
        Assert.That(Hin("TM52L", "HIN_KM"), [Is].EqualTo("ﾖﾐ"))
    End Sub

    <Test>
    Public Sub List_AVisitedNumberCellMarksTheRowOnlyWhenChanged()
        AddProduct("TM52U", "価格")
        Start()
        ShowList("TM52")
        Dim r As Integer = ListRow("TM52U")
        ' Opening and closing the editor without a change must not mark the row as changed.
        For Each c As Integer In {77, 80}       ' 標準入数 0 and 標準原価単価(抜) 0.00, left as they are
            CallForm("ShowEditor", r, c)
            CallForm("HideEditor", True)
        Next
        ' Column 0 does not hold the change mark "1" after cells were only visited.
        Assert.That(Sheet.Cells(r, 0).Text, [Is].Not.EqualTo("1"))
        ' A real edit in the same column is saved.
        TypeCell(r, 80, "45")
        Press(5)
        Assert.That(Hin("TM52U", "HGEN_TNK_NUKI"), [Is].EqualTo(45D))
    End Sub
#End Region

End Class
