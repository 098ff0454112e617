Imports System.IO
Imports FarPoint.Win.Spread
Imports NUnit.Framework
Imports MiteRio.UserScript

''' <summary>
''' D06 受注入力's dialogs as the order form FRM_D06_001 opens them: the stock allocation FRM_D06_005 with its
''' production-slip and purchase-line lookups, and the order's purchase-order list FRM_D06_008. Order 27001 of company
''' 0927 has lines of product T27A (10 ordered), T27B and T27A again; production slip 27101 and purchase slip 27201
''' hold T27A, slips 27102 and 27202 hold T27B; purchase orders 27301 (ordered) and 27302 (lost) serve the first lines.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class OrderDialogTests

    ''' <summary>
    ''' Test company code. Ins puts it into KAISYA_CD of every seeded row, and Clean deletes only
    ''' rows that carry it.
    ''' </summary>
    Private Const KAI As String = "0927"
    ''' <summary>
    ''' The exe directory the program reported at connect time; Clean puts it back into gstrExeDirNm
    ''' after each test.
    ''' </summary>
    Private m_exeDir As String = ""
    ''' <summary>
    ''' Per-test scratch folder. It is empty between tests, so Clean has nothing to delete on the
    ''' first run.
    ''' </summary>
    Private m_tmpDir As String = ""

    ''' <summary>
    ''' Runs once for the fixture: command line, directories, database and operating info, each
    ''' asserted to return 0 with the returned message as failure text, then the program id and full
    ''' rights the forms check.
    ''' </summary>
    <OneTimeSetUp>
    Public Sub Connect()
        Dim msg As String = ""
        ' These four words come back as the first four arguments D21 is started with (see the
        ' expected "0927 0001 T027 host27 ..." below).
        FK01_SetCommandLine({KAI, "0001", "T027", "host27"}, msg)
        FK01_SetDirectories(TestContext.CurrentContext.TestDirectory, msg)
        Assert.That(FK01_OpenDb(msg), [Is].EqualTo(0), msg)
        Assert.That(FK01_GetUnyoInfoComm(msg), [Is].EqualTo(0), msg)
        gstrPgID = "D06"
        gintKyokaKbn = KENGEN_ALL
        ' Captured after FK01 has set the directories, so Seed can swap in a scratch folder and
        ' Clean can restore this one.
        m_exeDir = gstrExeDirNm
    End Sub

    ''' <summary>
    ''' Clean runs first so rows left by a test that died before its TearDown cannot collide with
    ''' the inserts.
    ''' </summary>
    <SetUp>
    Public Sub Seed()
        Clean()
        m_tmpDir = Path.Combine(Path.GetTempPath(), "D06Tests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(m_tmpDir)
        ' The exe directory now points at the scratch folder, so each test decides whether
        ' FkHb_D21.exe is there.
        gstrExeDirNm = m_tmpDir
        Const TS As String = "2024-07-01 09:00:00"
        ' Rights to D21, D31 and D61 for staff 0001; the rights test deletes the D21 row again.
        For Each pg As String In {"D21", "D31", "D61"}
            Ins("M30_KENGEN", "TAN_CD", "0001", "PG_ID", pg, "KYOKA_KBN", KENGEN_ALL)
        Next
        ' The customer's rounding setting; the first allocation test expects 3 × 70.25 = 210.75 to
        ' be costed as 211 under it.
        Ins("M32_TOKSK", "TOKSK_CD", "T27", "TOKSK_NM1", "試験商事", "KNG_HSU_FL", CInt(FKDef.genmKngHsuFl.Sisyagonyu))
        Ins("M52_HIN", "HIN_CD", "T27A", "HIN_NM", "試験品A")
        Ins("M52_HIN", "HIN_CD", "T27B", "HIN_NM", "試験品B")
        ' The order number is stored padded to nine characters, while OpenOrder types just
        ' "27001".
        Ins("D06_JYU_HD", "JDATA_NO", 27001, "JYU_NO", "    27001", "DEN_YMD", "2024/07/01", "TOKSK_CD", "T27", "TOKSK_NM1", "試験商事",
            "TOKSK_NM2", "本社", "TAN_CD", "0001", "APPROVAL_FL", 4, "CHG_YMD", TS, "TRK_YMD", TS, "MNT_YMD", TS)
        ' Each entry is seq (used as JMEI_SEQ and LINE_NO), product, name, quantity, price, amount
        ' and cost price; amount is quantity × price, e.g. 10 × 150 = 1500.
        Dim lines As Object()() = {New Object() {1, "T27A", "試験品A", 10D, 150D, 1500D, 70.25D},
                                   New Object() {2, "T27B", "試験品B", 5D, 100D, 500D, 60D},
                                   New Object() {3, "T27A", "試験品A", 3D, 150D, 450D, 70.25D}}
        For Each l As Object() In lines
            Ins("D07_JYU_BD", "JDATA_NO", 27001, "JYU_NO", "    27001", "JMEI_SEQ", l(0), "LINE_NO", l(0), "DENKU_CD", "410", "HIN_CD", l(1),
                "HIN_NM1", l(2), "SUR", l(3), "TANKA", l(4), "KIN", l(5), "GENTANKA", l(6), "CHG_YMD", TS, "TRK_YMD", TS, "MNT_YMD", TS)
        Next
        ' Production slips carry no unit price; the dialog shows 80 for slip 27101, which is 2400
        ' / 30.
        Ins("D61_PRD_HD", "DATA_NO", 27001, "DEN_NO", 27101, "DEN_YMD", "2024/06/20", "HIN_CD", "T27A", "PRD_STATE", 2, "SUR", 30D, "KIN", 2400D)
        Ins("D61_PRD_HD", "DATA_NO", 27002, "DEN_NO", 27102, "DEN_YMD", "2024/06/21", "HIN_CD", "T27B", "PRD_STATE", 2, "SUR", 8D, "KIN", 640D)
        Ins("D31_SIR_HD", "DATA_NO", 27001, "DEN_NO", 27201, "DEN_YMD", "2024/06/05", "SIRSK_CD", "S27")
        Ins("D31_SIR_HD", "DATA_NO", 27002, "DEN_NO", 27202, "DEN_YMD", "2024/06/06", "SIRSK_CD", "S27")
        Ins("D32_SIR_BD", "DATA_NO", 27001, "MEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "110", "SOUKO_CD", "S01", "HIN_CD", "T27A", "SUR", 50D, "TANKA", 90D, "KIN", 4500D)
        Ins("D32_SIR_BD", "DATA_NO", 27001, "MEI_SEQ", 2, "LINE_NO", 2, "DENKU_CD", "110", "SOUKO_CD", "S01", "HIN_CD", "T27B", "SUR", 5D, "TANKA", 55D, "KIN", 275D)
        Ins("D32_SIR_BD", "DATA_NO", 27002, "MEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "110", "SOUKO_CD", "S01", "HIN_CD", "T27B", "SUR", 7D, "TANKA", 56D, "KIN", 392D)
        ' HTU_STATE 2 is listed as 発注 and 0 as 失注; both headers point at order 27001 through
        ' JDATA_NO.
        Ins("D21_HTU_HD", "HDATA_NO", 27001, "HTU_NO", "    27301", "JDATA_NO", 27001, "HTU_STATE", 2, "SIRSK_CD", "S27", "SIRSK_NM1", "試験資材", "SIRSK_NM2", "東京")
        Ins("D21_HTU_HD", "HDATA_NO", 27002, "HTU_NO", "    27302", "JDATA_NO", 27001, "HTU_STATE", 0, "SIRSK_CD", "S28", "SIRSK_NM1", "失注資材", "SIRSK_NM2", "")
        Ins("D22_HTU_BD", "HDATA_NO", 27001, "HMEI_SEQ", 1, "LINE_NO", 1, "JDATA_NO", 27001, "JMEI_SEQ", 1, "HIN_CD", "T27A", "SUR", 10D, "TANKA", 80D, "KIN", 800D)
        Ins("D22_HTU_BD", "HDATA_NO", 27001, "HMEI_SEQ", 2, "LINE_NO", 2, "JDATA_NO", 27001, "JMEI_SEQ", 2, "HIN_CD", "T27B", "SUR", 5D, "TANKA", 60D, "KIN", 300D)
        Ins("D22_HTU_BD", "HDATA_NO", 27002, "HMEI_SEQ", 1, "LINE_NO", 1, "JDATA_NO", 27001, "JMEI_SEQ", 1, "HIN_CD", "T27A", "SUR", 10D, "TANKA", 85D, "KIN", 850D)
    End Sub

    ''' <summary>
    ''' Also runs as the first step of Seed. Deletes the test company's rows from every seeded table
    ''' and from tables the program writes during a test (allocations, active programs, operation
    ''' log), then removes the scratch folder and restores the exe directory.
    ''' </summary>
    <TearDown>
    Public Sub Clean()
        For Each t As String In {"D06_JYU_HD", "D07_JYU_BD", "D09_JYU_ZAIKO", "D21_HTU_HD", "D22_HTU_BD", "D31_SIR_HD", "D32_SIR_BD", "D61_PRD_HD",
                                 "M30_KENGEN", "M32_TOKSK", "M52_HIN", "C14_ACTIVE_PG", "C16_OPERATION_LOG"}
            ' A result below zero fails with the table name as message; deleting zero rows passes.
            Assert.That(gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, KAI), [Is].GreaterThanOrEqualTo(0), t)
        Next
        If m_tmpDir <> "" AndAlso Directory.Exists(m_tmpDir) Then Directory.Delete(m_tmpDir, True)
        m_tmpDir = ""
        gstrExeDirNm = m_exeDir
    End Sub

    ''' <summary>INSERT INTO PI_Table (KAISYA_CD, name1, name2 ...) of the test company with the values after each name.</summary>
    Private Shared Sub Ins(ByVal PI_Table As String, ByVal ParamArray PI_NameVal() As Object)
        ' KAISYA_CD always comes first, so @P1 is the company code and the caller's values start
        ' at @P2.
        Dim cols As New List(Of String) From {"KAISYA_CD"}
        Dim vals As New List(Of Object) From {KAI}
        ' Expects name/value pairs; with an odd count the last name's value index runs past the
        ' array and throws.
        For i As Integer = 0 To PI_NameVal.Length - 1 Step 2
            cols.Add(CStr(PI_NameVal(i)))
            vals.Add(PI_NameVal(i + 1))
        Next
        ' One placeholder per value, numbered by position from 1: KAISYA_CD plus two pairs gives
        ' "@P1, @P2, @P3".
        Dim ps As String = String.Join(", ", vals.Select(Function(v, i) "@P" & (i + 1)))
        Assert.That(gcnnMain.RunSql("INSERT INTO " & PI_Table & " (" & String.Join(", ", cols) & ") VALUES (" & ps & ")", 0, vals.ToArray()),
                    [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Table)
    End Sub

    '--- the order form ---------------------------------------------------------------------------------------

    ''' <summary>Starts the order form as the program does and shows order PI_JyuNo (typed, then 表示).</summary>
    Private Shared Function OpenOrder(Optional ByVal PI_JyuNo As String = "27001") As FRM_D06_001
        ' Shown non-modally so the test keeps running; DoEvents lets the form finish loading
        ' before its controls are used.
        Dim f As New FRM_D06_001()
        f.Show()
        Application.DoEvents()
        ' Typing the number and pressing 表示 loads the order through the form's own code, as a user
        ' would.
        Member(Of TextBox)(f, "txtJyuNo").Text = PI_JyuNo
        Member(Of Button)(f, "btnHyoji").PerformClick()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Line(ByVal PI_Form As FRM_D06_001, ByVal PI_Idx As Integer) As CLS_D06_Jyu.gtypJyuBd
        Return Member(Of CLS_D06_Jyu.gtypJyuHd)(PI_Form, "m_JyuHd").Bd(PI_Idx)
    End Function

    ''' <summary>Selects the order line PI_LineNo in the list and presses a function key button.</summary>
    Private Shared Sub Press(ByVal PI_Form As FRM_D06_001, ByVal PI_Button As String, Optional ByVal PI_LineNo As Integer = 1)
        ' Making a cell of the row current selects the line the button acts on; PI_LineNo is
        ' 1-based, hence the minus one.
        Dim dgv As DataGridView = Member(Of DataGridView)(PI_Form, "dgvMeisai")
        dgv.CurrentCell = dgv.Rows(PI_LineNo - 1).Cells(0)
        ' When the button opens a dialog, the click does not return until it closes; the
        ' UserScript steps queued beforehand drive the dialog meanwhile.
        Member(Of Button)(PI_Form, PI_Button).PerformClick()
        Application.DoEvents()
    End Sub

    '--- the dialogs --------------------------------------------------------------------------------------------

    Private Shared Function Grid(ByVal PI_Dlg As Form) As SheetView
        ' Both FRM_D06_005 and FRM_D06_008 keep their sheet in a member of this name.
        Return Member(Of SheetView)(PI_Dlg, "spd1_Main")
    End Function

    ''' <summary>The allocation dialog's slip-number editor (the current cell's editor on the slip columns).</summary>
    Private Shared Function SlipEditor(ByVal PI_Dlg As FRM_D06_005) As Control
        Return Member(Of Control)(PI_Dlg, "txtEditorStr_Cd")
    End Function

    Private Shared Function NumEditor(ByVal PI_Dlg As FRM_D06_005) As Ctl_GcColorNum
        Return Member(Of Ctl_GcColorNum)(PI_Dlg, "txtEditorNum")
    End Function

    ''' <summary>The allocation dialog's rows as "PDEN_NO SDEN_NO qty price cost" (slip numbers 0 when none).</summary>
    Private Shared Function AllocRow(ByVal PI_Dlg As FRM_D06_005, ByVal PI_Row As Integer) As String
        ' Columns 0 to 4 are production slip, purchase slip, quantity, price and amount; "0.##"
        ' drops trailing zeros, so 80.00 reads "80" and 70.25 stays.
        Dim sh As SheetView = Grid(PI_Dlg)
        Return String.Format("{0} {1} {2:0.##} {3:0.##} {4:0.##}", SpdComm.GetCellValue_Integer(sh, PI_Row, 0), SpdComm.GetCellValue_Integer(sh, PI_Row, 1),
                             SpdComm.GetCellValue_Decimal(sh, PI_Row, 2), SpdComm.GetCellValue_Decimal(sh, PI_Row, 3), SpdComm.GetCellValue_Decimal(sh, PI_Row, 4))
    End Function

    Private Shared Function Alloc(ByVal PI_Z As CLS_D06_Jyu.gtypJyuZaiko) As String
        Return String.Format("{0}: P{1}/{2} S{3}/{4}/{5} {6:0.##} {7:0.##} {8:0.##}", PI_Z.RENBAN, PI_Z.PDATA_NO, PI_Z.PDEN_NO, PI_Z.SDATA_NO, PI_Z.SDEN_NO,
                             PI_Z.SMEI_SEQ, PI_Z.WARI_SUR, PI_Z.TANKA, PI_Z.KIN)
    End Function

    Private Shared Function ListColumn(ByVal PI_Lookup As FRM_FK02, ByVal PI_Col As String) As List(Of String)
        Return PI_Lookup.dgvList.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(PI_Col).Value).Trim).ToList()
    End Function

    ''' <summary>The purchase-order list's rows as "col0|col1|col2|col5|HDataNo".</summary>
    Private Shared Function PoRows(ByVal PI_Dlg As FRM_D06_008) As List(Of String)
        Dim sh As SheetView = Grid(PI_Dlg)
        ' Column 0 is trimmed because purchase-order numbers are stored padded; columns 3, 4, 6
        ' and 7 are left out, and column 8 (HDATA_NO) is empty on heading rows.
        Return Enumerable.Range(0, sh.RowCount).Select(Function(r) String.Join("|", sh.Cells(r, 0).Text.Trim, sh.Cells(r, 1).Text, sh.Cells(r, 2).Text,
                                                                               sh.Cells(r, 5).Text, sh.Cells(r, 8).Text)).ToList()
    End Function

    Private Shared Function PoListReady() As Boolean
        Dim d As FRM_D06_008 = Shown(Of FRM_D06_008)()
        ' Ready only once visible, enabled and holding rows, so steps do not act on a list still
        ' loading.
        Return d IsNot Nothing AndAlso d.Enabled AndAlso Grid(d).RowCount > 0
    End Function

    '--- stock allocation ----------------------------------------------------------------------------------

    <Test>
    Public Sub StockAllocation_FromAProductionSlipAPurchaseLineAndATypedQuantity_GoesBackToTheLine()
        ' The script's timer starts with it; Press at the end opens the dialog, and the steps
        ' below run in order while it is up.
        Using f = OpenOrder(), s As New UserScript(f)
            Dim dlg As FRM_D06_005 = Nothing
            Dim prdSlips As List(Of String) = Nothing, sirSlips As List(Of String) = Nothing
            Dim rows As New List(Of String)
            s.When(Function() Shown(Of FRM_D06_005)() IsNot Nothing,
                   Sub()
                       dlg = Shown(Of FRM_D06_005)()
                       ' The current cell starts on row 1's production slip column, so F4 there
                       ' opens the production slip lookup.
                       Key(SlipEditor(dlg), Keys.F4)                 ' 生産伝票No: the production slip lookup
                   End Sub) _
             .When(Function() Shown(Of FRM_FK02)() IsNot Nothing,
                   Sub()
                       prdSlips = ListColumn(Shown(Of FRM_FK02)(), "DEN_NO")
                       PickRow(Shown(Of FRM_FK02)(), "DEN_NO", "27101")
                   End Sub) _
             .When(Function() SpdComm.GetCellValue_Integer(Grid(dlg), 0, 0) = 27101,
                   Sub()
                       ' Down then Right moves from row 1's production column to row 2's purchase
                       ' column.
                       Key(SlipEditor(dlg), Keys.Down)               ' row 2, then 仕入伝票No: the purchase line lookup
                       Key(SlipEditor(dlg), Keys.Right)
                       Key(SlipEditor(dlg), Keys.F4)
                   End Sub) _
             .When(Function() Shown(Of FRM_FK03_SIR_MEI)() IsNot Nothing,
                   Sub()
                       sirSlips = ListColumn(Shown(Of FRM_FK03_SIR_MEI)(), "DEN_NO")
                       PickRow(Shown(Of FRM_FK03_SIR_MEI)(), "DEN_NO", "27201")
                   End Sub) _
             .When(Function() SpdComm.GetCellValue_Integer(Grid(dlg), 1, 1) = 27201,
                   Sub()
                       Key(SlipEditor(dlg), Keys.Down)               ' row 3, 数量: 3 at the line's cost price
                       Key(SlipEditor(dlg), Keys.Right)
                       ' Modified is set as typing would leave it, so Enter commits the value.
                       NumEditor(dlg).Value = 3D
                       NumEditor(dlg).Modified = True
                       Key(NumEditor(dlg), Keys.Enter)
                       ' Four rows: the three filled ones and the empty row below, which already
                       ' shows the line's cost price.
                       For r As Integer = 0 To 3
                           rows.Add(AllocRow(dlg, r))
                       Next
                       ' 30 + 50 + 3 = 83 against 10 ordered raises the over-quantity question;
                       ' the script's default answer Yes accepts it.
                       Key(dlg, Keys.F5)                             ' OK; 83 is more than the 10 ordered: Yes
                   End Sub)
            Press(f, "btnF7")

            Assert.That(s.Errors, [Is].Empty)
            Assert.That(s.TimedOut, [Is].False)
            Assert.That(s.StepsLeft, [Is].EqualTo(0))
            ' Slip 27102 (T27B) and slip 27202, whose only line is T27B, are not offered for a
            ' T27A line.
            Assert.That(prdSlips, [Is].EqualTo({"27101"}), "the line's product only")
            Assert.That(sirSlips, [Is].EqualTo({"27201"}), "the line's product only")
            Assert.That(rows, [Is].EqualTo({"27101 0 30 80 2400", "0 27201 50 90 4500", "0 0 3 70.25 211", "0 0 0 70.25 0"}),
                        "slips as read; the typed quantity costed at the line's cost price, rounded half up as the customer's setting says")
            Assert.That(s.Messages.Count, [Is].EqualTo(1))
            Assert.That(s.Messages(0), Does.Contain("在庫割当数量が受注数量を超えています"))
            Dim bd As CLS_D06_Jyu.gtypJyuBd = Line(f, 0)
            ' Saved in row order with RENBAN from 1; the empty fourth row is not saved.
            Assert.That(bd.JyuZaikoLst.Select(AddressOf Alloc), [Is].EqualTo({"1: P27001/27101 S0/0/0 30 80 2400", "2: P0/0 S27001/27201/1 50 90 4500",
                                                                               "3: P0/0 S0/0/0 3 70.25 211"}))
            ' The sum of the three rows, 30 + 50 + 3.
            Assert.That(bd.WARI_SUR, [Is].EqualTo(83D))
            Assert.That(CStr(Member(Of DataGridView)(f, "dgvMeisai").Rows(0).Cells("WARI_SUR").Value), [Is].EqualTo("83"))
            Assert.That(Line(f, 1).JyuZaikoLst, [Is].Empty, "other lines keep theirs")
        End Using
    End Sub

    <Test>
    Public Sub StockAllocation_OverTheOrderedQuantity_AnsweredNo_StaysOpen_AndCancelKeepsTheLine()
        Using f = OpenOrder(), s As New UserScript(f)
            Dim dlg As FRM_D06_005 = Nothing
            Dim openAfterNo As Boolean = False
            ' No to the over-quantity question this time.
            s.Answer = DialogResult.No
            s.When(Function() Shown(Of FRM_D06_005)() IsNot Nothing,
                   Sub()
                       dlg = Shown(Of FRM_D06_005)()
                       ' Two Rights move from the production column across the purchase column to
                       ' quantity on row 1.
                       Key(SlipEditor(dlg), Keys.Right)
                       Key(SlipEditor(dlg), Keys.Right)
                       ' 12 against 10 ordered is over, so F5 asks the question.
                       NumEditor(dlg).Value = 12D
                       NumEditor(dlg).Modified = True
                       Key(NumEditor(dlg), Keys.Enter)
                       Key(dlg, Keys.F5)
                   End Sub) _
             .When(Function() s.Messages.Count = 1,
                   Sub()
                       ' Checked right after No: the dialog is still visible and IsOkClick has not
                       ' been set.
                       openAfterNo = dlg.Visible AndAlso Not g_ZaiWariBox.IsOkClick
                       ' Escape cancels, so the typed 12 never reaches the line.
                       Key(dlg, Keys.Escape)
                   End Sub)
            Press(f, "btnF7")

            Assert.That(s.Errors, [Is].Empty)
            Assert.That(s.TimedOut, [Is].False)
            Assert.That(s.StepsLeft, [Is].EqualTo(0))
            Assert.That(s.Messages(0), Does.Contain("在庫割当数量が受注数量を超えています"))
            Assert.That(openAfterNo, [Is].True, "No keeps the dialog open")
            Assert.That(Line(f, 0).JyuZaikoLst, [Is].Empty)
            Assert.That(Line(f, 0).WARI_SUR, [Is].EqualTo(0D))
        End Using
    End Sub

    <Test>
    Public Sub StockAllocation_APurchaseLineChangedMeanwhile_IsNotTaken()
        Using f = OpenOrder(), s As New UserScript(f)
            Dim dlg As FRM_D06_005 = Nothing
            Dim row1 As String = ""
            s.When(Function() Shown(Of FRM_D06_005)() IsNot Nothing,
                   Sub()
                       dlg = Shown(Of FRM_D06_005)()
                       ' Right moves to row 1's purchase slip column, where F4 opens the
                       ' purchase-line lookup.
                       Key(SlipEditor(dlg), Keys.Right)
                       Key(SlipEditor(dlg), Keys.F4)
                   End Sub) _
             .When(Function() Shown(Of FRM_FK03_SIR_MEI)() IsNot Nothing,
                   Sub()
                       ' another terminal moves the line to another product before it is picked
                       gcnnMain.RunSql("UPDATE D32_SIR_BD SET HIN_CD = 'T27B' WHERE KAISYA_CD = @P1 AND DATA_NO = 27001 AND MEI_SEQ = 1", 0, KAI)
                       ' The list still shows 27201, so the pick goes ahead; the dialog then meets
                       ' the changed line.
                       PickRow(Shown(Of FRM_FK03_SIR_MEI)(), "DEN_NO", "27201")
                   End Sub) _
             .When(Function() s.Messages.Count = 1,
                   Sub()
                       row1 = AllocRow(dlg, 0)
                       Key(dlg, Keys.Escape)
                   End Sub)
            Press(f, "btnF7")

            Assert.That(s.Errors, [Is].Empty)
            Assert.That(s.TimedOut, [Is].False)
            Assert.That(s.StepsLeft, [Is].EqualTo(0))
            Assert.That(s.Messages.Count, [Is].EqualTo(1), "shown once")
            Assert.That(s.Messages(0), Does.Contain("割り込み更新されたため"))
            ' Row 1 stays as it opened: no slips, no quantity, just the line's cost price 70.25.
            Assert.That(row1, [Is].EqualTo("0 0 0 70.25 0"))
        End Using
    End Sub

    <Test>
    Public Sub StockAllocation_TheLinesSavedAllocation_IsShown_AndDeleteClearsOnlyTheSlip()
        Ins("D09_JYU_ZAIKO", "JDATA_NO", 27001, "JYU_NO", "    27001", "JMEI_SEQ", 1, "RENBAN", 1, "SDATA_NO", 27001, "SMEI_SEQ", 1,
            "WARI_SUR", 5D, "TANKA", 90D, "KIN", 450D)
        Using f = OpenOrder(), s As New UserScript(f)
            Dim dlg As FRM_D06_005 = Nothing
            Dim loaded As String = "", cleared As String = ""
            s.When(Function() Shown(Of FRM_D06_005)() IsNot Nothing,
                   Sub()
                       dlg = Shown(Of FRM_D06_005)()
                       ' The saved SDATA_NO 27001 is shown as its slip number 27201.
                       loaded = AllocRow(dlg, 0)
                       Key(SlipEditor(dlg), Keys.Right)
                       ' Right moves to the purchase slip column, where Delete clears the slip
                       ' number while quantity, price and amount stay.
                       Key(SlipEditor(dlg), Keys.Delete)
                       cleared = AllocRow(dlg, 0)
                       Key(dlg, Keys.F5)
                   End Sub)
            ' Read when the order loaded, before the dialog is opened.
            Assert.That(Line(f, 0).WARI_SUR, [Is].EqualTo(5D), "read with the order")
            Press(f, "btnF7")

            Assert.That(s.Errors, [Is].Empty)
            Assert.That(s.TimedOut, [Is].False)
            Assert.That(s.StepsLeft, [Is].EqualTo(0))
            Assert.That(loaded, [Is].EqualTo("0 27201 5 90 450"))
            Assert.That(cleared, [Is].EqualTo("0 0 5 90 450"))
            ' 5 is within the 10 ordered, so F5 asks nothing.
            Assert.That(s.Messages, [Is].Empty, "5 of 10 ordered")
            ' Saved without any slip, keeping the 5 at 90.
            Assert.That(Line(f, 0).JyuZaikoLst.Select(AddressOf Alloc), [Is].EqualTo({"1: P0/0 S0/0/0 5 90 450"}))
        End Using
    End Sub

    '--- the order's purchase orders -------------------------------------------------------------------------

    <Test>
    Public Sub PurchaseOrderList_ShowsThePurchaseOrdersByOrderLine_AndADoubleClickStartsD21()
        ' a stand-in FkHb_D21.exe that notes the words it was started with
        Dim exe As String = Path.Combine(m_tmpDir, "FkHb_D21.exe")
        Dim argsFile As String = Path.Combine(m_tmpDir, "args.txt")
        ' A shell script under the expected name writes its arguments to args.txt in the same
        ' scratch folder.
        File.WriteAllText(exe, "#!/bin/sh" & vbLf & "echo ""$@"" > '" & argsFile & "'" & vbLf)
        ' Made executable, and waited for, before anything can start it.
        Process.Start("chmod", "+x """ & exe & """").WaitForExit()
        Using f = OpenOrder(), s As New UserScript(f)
            Dim rows As List(Of String) = Nothing
            s.When(AddressOf PoListReady,
                   Sub()
                       Dim d As FRM_D06_008 = Shown(Of FRM_D06_008)()
                       rows = PoRows(d)
                       DoubleClickCell(Member(Of FpSpread)(d, "spd1"), 1, 0)
                       ' Closing the list ends its modal loop, so Press returns.
                       Member(Of Button)(d, "btnCancel").PerformClick()
                   End Sub)
            Press(f, "btnF8")

            Assert.That(s.Errors, [Is].Empty)
            Assert.That(s.TimedOut, [Is].False)
            Assert.That(s.StepsLeft, [Is].EqualTo(0))
            Assert.That(s.Messages, [Is].Empty)
            ' Each order line with purchase orders gets a heading row (line, product, name,
            ' quantity in column 5), then one row per purchase order: number, state, supplier, its
            ' line's quantity and HDATA_NO. Lost 27302 is listed while chkFail is unchecked.
            Assert.That(rows, [Is].EqualTo({"受行No 1: T27A 試験品A|||10|", "27301|発注|S27|10|27001", "27302|失注|S28|10|27002",
                                            "受行No 2: T27B 試験品B|||5|", "27301|発注|S27|5|27001"}), "line 3 has no purchase order")
            ' The four command-line words from Connect, then 0, 即時修正 and the clicked row's
            ' HDATA_NO 27001.
            Assert.That(File.ReadAllText(argsFile).Trim, [Is].EqualTo("0927 0001 T027 host27 0 即時修正 27001"))
        End Using
    End Sub

    <Test>
    Public Sub PurchaseOrderList_HidesLostOrders_AndOnlyAPurchaseOrderRowOpensD21_WhichMustBeThere()
        Using f = OpenOrder(), s As New UserScript(f)
            Dim rows As List(Of String) = Nothing
            Dim afterHeading As Integer = -1
            s.When(AddressOf PoListReady,
                   Sub()
                       Dim d As FRM_D06_008 = Shown(Of FRM_D06_008)()
                       ' With chkFail checked, F1 searches again without lost orders.
                       Member(Of CheckBox)(d, "chkFail").Checked = True
                       Key(d, Keys.F1)
                   End Sub) _
             .When(Function() PoListReady() AndAlso Grid(Shown(Of FRM_D06_008)()).RowCount = 4,
                   Sub()
                       Dim d As FRM_D06_008 = Shown(Of FRM_D06_008)()
                       rows = PoRows(d)
                       DoubleClickCell(Member(Of FpSpread)(d, "spd1"), 0, 0)     ' a line's heading: nothing
                       afterHeading = s.Messages.Count
                       DoubleClickCell(Member(Of FpSpread)(d, "spd1"), 1, 0)     ' no FkHb_D21.exe here: the code's message
                   End Sub) _
             .When(Function() s.Messages.Count = 1,
                   Sub() Member(Of Button)(Shown(Of FRM_D06_008)(), "btnCancel").PerformClick())
            Press(f, "btnF8")

            Assert.That(s.Errors, [Is].Empty)
            Assert.That(s.TimedOut, [Is].False)
            Assert.That(s.StepsLeft, [Is].EqualTo(0))
            Assert.That(rows.Select(Function(r) r.Split("|"c)(0)), [Is].EqualTo({"受行No 1: T27A 試験品A", "27301", "受行No 2: T27B 試験品B", "27301"}))
            Assert.That(afterHeading, [Is].EqualTo(0))
            ' The message names the double-click handler, telling it apart from other messages.
            Assert.That(s.Messages(0), Does.Contain("spd1_CellDoubleClick"))
        End Using
    End Sub

    <Test>
    Public Sub PurchaseOrderList_WithoutRightsToD21_ADoubleClickOpensNothing()
        ' Removes the D21 right Seed granted, for this test only.
        gcnnMain.RunSql("DELETE FROM M30_KENGEN WHERE KAISYA_CD = @P1 AND PG_ID = 'D21'", 0, KAI)
        Using f = OpenOrder(), s As New UserScript(f)
            Dim entered As Object = Nothing
            s.When(AddressOf PoListReady,
                   Sub()
                       Dim d As FRM_D06_008 = Shown(Of FRM_D06_008)()
                       DoubleClickCell(Member(Of FpSpread)(d, "spd1"), 1, 0)
                       Dim ds As New DataSet
                       ' entered stays Nothing when the query does not return Ok.
                       If gcnnMain.ExecuteAdapter("SELECT PG_ID FROM C14_ACTIVE_PG WHERE KAISYA_CD = @P1 AND PG_ID = 'D21'", ds, "", KAI) = Com01Def.Com01Err.Ok Then
                           entered = ds.Tables(0).Rows(0)(0)
                       End If
                       Member(Of Button)(d, "btnCancel").PerformClick()
                   End Sub)
            Press(f, "btnF8")

            Assert.That(s.Errors, [Is].Empty)
            Assert.That(s.TimedOut, [Is].False)
            Assert.That(s.StepsLeft, [Is].EqualTo(0))
            ' Without rights the double-click shows no message either.
            Assert.That(s.Messages, [Is].Empty)
            Assert.That(entered, [Is].Null, "D21 not registered as started")
        End Using
    End Sub

    '--- the order form --------------------------------------------------------------------------------------

    <Test>
    Public Sub OrderForm_AnUnknownOrderNumber_SaysSo_AndOpensNoDialog()
        ' The owner form exists before OpenOrder because the message box appears while OpenOrder
        ' is still running; with no steps queued, the timer only answers and records it.
        Using owner As New Form(), s As New UserScript(owner), f = OpenOrder("99999")
            Assert.That(s.Messages, [Is].EqualTo({"受注データがありません"}))
            ' No lines are loaded, and F7 and F8 stay disabled, so neither dialog can open.
            Assert.That(Member(Of DataGridView)(f, "dgvMeisai").Rows.Count, [Is].EqualTo(0))
            Assert.That(Member(Of Button)(f, "btnF7").Enabled, [Is].False)
            Assert.That(Member(Of Button)(f, "btnF8").Enabled, [Is].False)
        End Using
    End Sub

End Class
