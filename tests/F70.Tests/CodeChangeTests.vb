Imports System.IO
Imports System.Text
Imports NUnit.Framework

''' <summary>
''' F70 コード変更: FRM_F70_001 as the program starts it, with a file of old and new codes, F5 and its messages
''' answered Yes, in company "T7" (logged in as staff 0009).
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class CodeChangeTests

    ''' <summary>
    ''' Company whose rows the tests create and Clean deletes; T8 holds a row that a staff rename
    ''' must leave alone.
    ''' </summary>
    Private Const C_KAI As String = "T7"
    Private Const C_KAI_OTHER As String = "T8"
    ''' <summary>
    ''' Indexes into cboTaisyo for the code types the tests choose.
    ''' </summary>
    Private Const C_TOKSK As Integer = 0, C_HIN As Integer = 2, C_CHOKUSO As Integer = 4, C_TAN As Integer = 8, C_HIN_BNR2 As Integer = 21

    Private ReadOnly m_dir As String = TestContext.CurrentContext.TestDirectory
    Private m_File As String

    <OneTimeSetUp>
    Public Sub Connect()
        Dim msg As String = ""
        ' Starts as the program does: company T7, staff 0009, terminal and host, then directories
        ' and database; F70 is the PG_ID whose C15_UNYO rows hold the history.
        FK01_SetCommandLine({C_KAI, "0009", "PC01", "host1"}, msg)
        FK01_SetDirectories(m_dir, msg)
        Assert.That(FK01_OpenDb(msg), [Is].EqualTo(0), msg)
        gstrPgID = "F70"
        ' One file name for the fixture; each Run overwrites it and Clean deletes it.
        m_File = Path.Combine(Path.GetTempPath(), "F70_" & Guid.NewGuid.ToString("N") & ".txt")
    End Sub

    <SetUp>
    Public Sub Init()
        Clean()
        ' Staff 0009 is the logged-in user; its name appears in each history line, and renaming it
        ' is refused.
        Ins("M29_TANTO", "TAN_CD", "0009", "TAN_NM", "管理 花子")
    End Sub

    <TearDown>
    Public Sub Clean()
        Dim ds As New DataSet
        ' Lists every user table with a KAISYA_CD column from the SQL Server catalog, so rows of
        ' both companies go from any table a change may touch, not only those inserted here.
        gcnnMain.ExecuteAdapter("SELECT O.name AS T FROM sysobjects AS O, syscolumns AS C WHERE O.xtype = 'U' AND C.id = O.id AND C.name = 'KAISYA_CD'", ds, "")
        For Each r As DataRow In ds.Tables(0).Rows
            Sql("DELETE FROM " & CStr(r("T")) & " WHERE KAISYA_CD IN (@P1, @P2)", C_KAI, C_KAI_OTHER)
        Next
        ' ApplicationUsers keeps its company in UserKaisyaCd, so it is cleared on its own.
        Sql("DELETE FROM ApplicationUsers WHERE UserKaisyaCd = @P1", C_KAI)
        If File.Exists(m_File) Then File.Delete(m_File)
    End Sub

    Private Shared Sub Sql(ByVal PI_Sql As String, ParamArray PI_Params() As Object)
        ' A RunSql result below zero fails the test with the SQL as message.
        Assert.That(gcnnMain.RunSql(PI_Sql, 0, PI_Params), [Is].GreaterThanOrEqualTo(0), PI_Sql)
    End Sub

    ''' <summary>INSERT INTO PI_Table (KAISYA_CD, name1, name2 ...) of company T7 with the values that follow each name.</summary>
    Private Shared Sub Ins(ByVal PI_Table As String, ByVal ParamArray PI_NameVal() As Object)
        InsOf(C_KAI, PI_Table, PI_NameVal)
    End Sub

    Private Shared Sub InsOf(ByVal PI_Kai As String, ByVal PI_Table As String, ByVal ParamArray PI_NameVal() As Object)
        ' Same name, value pairs as Ins, with ApplicationUsers keyed by UserKaisyaCd.
        Dim cols As New List(Of String) From {If(PI_Table = "ApplicationUsers", "UserKaisyaCd", "KAISYA_CD")}
        Dim vals As New List(Of Object) From {PI_Kai}
        For i As Integer = 0 To PI_NameVal.Length - 1 Step 2
            cols.Add(CStr(PI_NameVal(i)))
            vals.Add(PI_NameVal(i + 1))
        Next
        Dim ps As New List(Of String)
        For i As Integer = 1 To cols.Count
            ps.Add("@P" & i)
        Next
        Sql("INSERT INTO " & PI_Table & " (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", ps) & ")", vals.ToArray)
    End Sub

    ''' <summary>"table.column" pairs (company column KAISYA_CD, or UserKaisyaCd) joined by "," with the rows of each that hold PI_Cd.</summary>
    Private Shared Function Where(ByVal PI_Cd As String, ByVal ParamArray PI_TableCol() As String) As String
        Dim res As New List(Of String)
        For Each tc As String In PI_TableCol
            Dim p() As String = tc.Split("."c)
            Dim ds As New DataSet
            Dim kai As String = If(p(0) = "ApplicationUsers", "UserKaisyaCd", "KAISYA_CD")
            ' Counts T7's rows holding the code in that column, giving e.g.
            ' "D11_URI_HD.TOKSK_CD=1"; tests then match "=[1-9]" or "=0" against the joined text.
            gcnnMain.ExecuteAdapter("SELECT COUNT(*) FROM " & p(0) & " WHERE " & kai & " = @P1 AND " & p(1) & " = @P2", ds, "", C_KAI, PI_Cd)
            res.Add(tc & "=" & CInt(ds.Tables(0).Rows(0)(0)))
        Next
        Return String.Join(",", res)
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal PI_Form As Form, ByVal PI_Name As String) As T
        ' Searches nested controls and takes the first match; a missing name throws.
        Return DirectCast(PI_Form.Controls.Find(PI_Name, True)(0), T)
    End Function

    ''' <summary>The history list's rows, "date and staff|change|name".</summary>
    Private Shared Function Rireki(ByVal PI_Form As Form) As List(Of String)
        Dim res As New List(Of String)
        For Each it As ListViewItem In Ctl(Of ListView)(PI_Form, "lvRireki").Items
            res.Add(it.SubItems(0).Text & "|" & it.SubItems(1).Text & "|" & it.SubItems(2).Text)
        Next
        Return res
    End Function

    Private Shared Function Open() As FRM_F70_001
        Dim f As New FRM_F70_001
        ' Show plus DoEvents lets Load run and fill the history list before the test reads it.
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Writes the lines into the file (Shift_JIS, tab between old and new), chooses the code type and presses F5,
    ''' answering Yes; gives the messages shown.</summary>
    Private Function Run(ByVal PI_Form As FRM_F70_001, ByVal PI_Taisyo As Integer, ByVal PI_Lines As String(), Optional ByVal PI_Skip1Line As Boolean = False) As List(Of String)
        ' Shift_JIS with CRLF after every line, the last included.
        File.WriteAllText(m_File, String.Join(vbCrLf, PI_Lines) & vbCrLf, Encoding.GetEncoding(932))
        Ctl(Of ComboBox)(PI_Form, "cboTaisyo").SelectedIndex = PI_Taisyo
        Ctl(Of TextBox)(PI_Form, "txtFilePath").Text = m_File
        ' When checked, the file's first line is skipped as a heading.
        Ctl(Of CheckBox)(PI_Form, "chkSkip1Line").Checked = PI_Skip1Line
        Using dlg As New ModalCatcher
            ' ModalCatcher gathers the messages shown while F5 runs; DoEvents lets queued work
            ' finish before Messages is read.
            PI_Form.btnF5.PerformClick()
            Application.DoEvents()
            Return dlg.Messages
        End Using
    End Function

    ''' <summary>A customer A01 (billing itself and A02) in the master, a sales slip and its history, a delivery place, the ledger,
    ''' the master's history and a web user.</summary>
    Private Shared Sub Customers()
        ' A02's billing code is A01, so renaming A01 changes two SEQSK_CD values.
        Ins("M32_TOKSK", "TOKSK_CD", "A01", "TOKSK_NM1", "青葉商事", "TOKSK_NM2", "本店", "SEQSK_CD", "A01", "EIG_TNT_CD", "S1", "INPMAN", "S1")
        Ins("M32_TOKSK", "TOKSK_CD", "A02", "TOKSK_NM1", "青葉商事", "TOKSK_NM2", "支店", "SEQSK_CD", "A01")
        Ins("D11_URI_HD", "DATA_NO", 1, "TOKSK_CD", "A01", "SEQSK_CD", "A01", "TAN_CD", "S1", "INPMAN", "S1")
        Ins("DR11_URI_HD_LOG", "DATA_NO", 1, "TOKSK_CD", "A01", "SEQSK_CD", "A01")
        Ins("M33_NOUNYUSAKI", "NOUNYU_CD", "N1", "TOKSK_CD", "A01")
        Ins("R12_SEIQ", "TOKSK_CD", "A01", "SEQSK_CD", "A01")
        Ins("MR32_TOKSK_LOG", "TOKSK_CD", "A01", "SEQSK_CD", "A01")
        Ins("ApplicationUsers", "UserTokskCd", "A01")
    End Sub

    ''' <summary>
    ''' Every column the customer rename is expected to reach.
    ''' </summary>
    Private Shared ReadOnly s_TokskCols As String() = {"M32_TOKSK.TOKSK_CD", "M32_TOKSK.SEQSK_CD", "D11_URI_HD.TOKSK_CD", "D11_URI_HD.SEQSK_CD",
        "DR11_URI_HD_LOG.TOKSK_CD", "M33_NOUNYUSAKI.TOKSK_CD", "R12_SEIQ.SEQSK_CD", "MR32_TOKSK_LOG.TOKSK_CD", "ApplicationUsers.UserTokskCd"}

    <Test>
    Public Sub Customer_RenamedInTheMasterSlipsAndLedgers_WithHistory()
        Customers()
        Using f = Open()
            ' The heading row is skipped, leaving one pair, A01 to B01.
            Dim msgs = Run(f, C_TOKSK, {"旧コード" & vbTab & "新コード", "A01" & vbTab & "B01"}, True)
            Assert.That(msgs, [Is].EqualTo({"得意先コードを 1 件変更します。よろしいですか？", "得意先コードを 1 件変更しました"}))
            ' No A01 is left, and B01 counts match what A01 had, SEQSK_CD 2 from A01 and A02.
            Assert.That(Where("A01", s_TokskCols), [Does].Not.Match("=[1-9]"))
            Assert.That(Where("B01", s_TokskCols), [Is].EqualTo("M32_TOKSK.TOKSK_CD=1,M32_TOKSK.SEQSK_CD=2,D11_URI_HD.TOKSK_CD=1,D11_URI_HD.SEQSK_CD=1," &
                                                            "DR11_URI_HD_LOG.TOKSK_CD=1,M33_NOUNYUSAKI.TOKSK_CD=1,R12_SEIQ.SEQSK_CD=1,MR32_TOKSK_LOG.TOKSK_CD=1,ApplicationUsers.UserTokskCd=1"))
            Dim h = Rireki(f)
            Assert.That(h.Count, [Is].EqualTo(1))
            ' Date and time, staff name, the change, then the two name parts joined by a space.
            Assert.That(h(0), [Does].Match("^\d{4}/\d\d/\d\d \d\d:\d\d:\d\d 管理 花子\|得意先コードを\[A01\]から\[B01\]に変更\|青葉商事 本店$"))
        End Using
    End Sub

    <Test>
    Public Sub Product_RenamedInTheMasterAndEverySlipsLines()
        Ins("M52_HIN", "HIN_CD", "P01", "HIN_NM", "ボールペン", "HIN_NM2", "黒")
        Ins("D11_URI_HD", "DATA_NO", 1) : Ins("D12_URI_BD", "DATA_NO", 1, "MEI_SEQ", 1, "HIN_CD", "P01")
        Ins("D06_JYU_HD", "JDATA_NO", 1) : Ins("D07_JYU_BD", "JDATA_NO", 1, "JMEI_SEQ", 1, "HIN_CD", "P01")
        Ins("D21_HTU_HD", "HDATA_NO", 1) : Ins("D22_HTU_BD", "HDATA_NO", 1, "HMEI_SEQ", 1, "HIN_CD", "P01")
        Ins("D31_SIR_HD", "DATA_NO", 1) : Ins("D32_SIR_BD", "DATA_NO", 1, "MEI_SEQ", 1, "HIN_CD", "P01")
        ' Two BOM rows, P01 as finished product in one and component in the other; both columns
        ' must change.
        Ins("M59_KOUSEI_BD", "KANSEIHIN_CD", "P01", "HIN_CD", "P09")
        Ins("M59_KOUSEI_BD", "KANSEIHIN_CD", "P09", "HIN_CD", "P01")
        Ins("MR52_HIN_LOG", "HIN_CD", "P01")
        Dim cols As String() = {"M52_HIN.HIN_CD", "D12_URI_BD.HIN_CD", "D07_JYU_BD.HIN_CD", "D22_HTU_BD.HIN_CD", "D32_SIR_BD.HIN_CD",
                                "M59_KOUSEI_BD.KANSEIHIN_CD", "M59_KOUSEI_BD.HIN_CD", "MR52_HIN_LOG.HIN_CD"}
        Using f = Open()
            Dim msgs = Run(f, C_HIN, {"P01" & vbTab & "P02"})
            Assert.That(msgs.Last, [Is].EqualTo("商品コードを 1 件変更しました"))
            ' No count other than one for P02 and none left for P01.
            Assert.That(Where("P02", cols), [Does].Not.Match("=[^1]"))
            Assert.That(Where("P01", cols), [Does].Not.Match("=[1-9]"))
            Assert.That(Rireki(f).Single, [Does].EndWith("|商品コードを[P01]から[P02]に変更|ボールペン 黒"))
        End Using
    End Sub

    <Test>
    Public Sub DirectDeliveryPlace_RenamedInTheMasterAndSlips_HistoryNamesBothParts()
        Ins("M34_CHOKUSOSAKI", "CHOKUSO_CD", "K01", "CHOKUSO_NM1", "若葉倉庫", "CHOKUSO_NM2", "東棟")
        Ins("D21_HTU_HD", "HDATA_NO", 1, "CHOKUSO_CD", "K01")
        Using f = Open()
            Assert.That(Run(f, C_CHOKUSO, {"K01" & vbTab & "K02"}).Last, [Is].EqualTo("直送先コードを 1 件変更しました"))
            Assert.That(Where("K02", "M34_CHOKUSOSAKI.CHOKUSO_CD", "D21_HTU_HD.CHOKUSO_CD"), [Is].EqualTo("M34_CHOKUSOSAKI.CHOKUSO_CD=1,D21_HTU_HD.CHOKUSO_CD=1"))
            Assert.That(Rireki(f).Single, [Does].EndWith("|直送先コードを[K01]から[K02]に変更|若葉倉庫 東棟"))
        End Using
    End Sub

    <Test>
    Public Sub Staff_RenamedInItsColumnsAndAsInputPersonInEveryTable_OfThisCompanyOnly()
        ' S1 appears as staff, permission holder, customer's sales staff, slip staff and input
        ' person across several tables.
        Ins("M29_TANTO", "TAN_CD", "S1", "TAN_NM", "営業 一郎")
        Ins("M30_KENGEN", "TAN_CD", "S1", "PG_ID", "D11", "KYOKA_KBN", 1)
        Customers()
        Ins("M52_HIN", "HIN_CD", "P01", "INPMAN", "S1")
        Ins("C15_UNYO", "PG_ID", "D11", "TAN_CD", "S1", "UNYO_KEY", "FormFontSize", "INPMAN", "S1")
        ' The same product row under T8 with INPMAN S1.
        InsOf(C_KAI_OTHER, "M52_HIN", "HIN_CD", "P01", "INPMAN", "S1")
        Dim cols As String() = {"M29_TANTO.TAN_CD", "M30_KENGEN.TAN_CD", "M32_TOKSK.EIG_TNT_CD", "M32_TOKSK.INPMAN", "D11_URI_HD.TAN_CD", "D11_URI_HD.INPMAN",
                                "M52_HIN.INPMAN", "C15_UNYO.TAN_CD", "C15_UNYO.INPMAN"}
        Using f = Open()
            Dim msgs = Run(f, C_TAN, {"S1" & vbTab & "S2"})
            Assert.That(msgs.Last, [Is].EqualTo("担当者コードを 1 件変更しました"))
            Assert.That(Where("S1", cols), [Does].Not.Match("=[1-9]"))
            ' Every listed column now holds S2 at least once.
            Assert.That(Where("S2", cols), [Does].Not.Match("=0"))
            Assert.That(Rireki(f).Single, [Does].EndWith("|担当者コードを[S1]から[S2]に変更|営業 一郎"))
        End Using
        Dim ds As New DataSet
        gcnnMain.ExecuteAdapter("SELECT INPMAN FROM M52_HIN WHERE KAISYA_CD = @P1", ds, "", C_KAI_OTHER)
        Assert.That(ds.Tables(0).Rows(0)(0), [Is].EqualTo("S1"), "another company's rows stay")
    End Sub

    <Test>
    Public Sub RefusedPairs_ShowTheirMessage_AndChangeNothing()
        Customers()
        ' Each case is a file's lines and the last message expected; all run on one open form, the
        ' last with a valid first pair before an unknown old code.
        Dim cases As New List(Of Object()) From {
            New Object() {C_TOKSK, New String() {"A01"}, "1行目の項目が２つではありません。１行に旧コードと新コードの２つを指定してください"},
            New Object() {C_TOKSK, New String() {"A01" & vbTab & "A01"}, "1行目の旧コードと新コードが同じです。"},
            New Object() {C_TOKSK, New String() {"A01" & vbTab & "Ｂ０１"}, "新コード [ Ｂ０１ ] に全角文字が入っています"},
            New Object() {C_TOKSK, New String() {"A01" & vbTab & "B'1"}, "新コード [ B'1 ] に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています"},
            New Object() {C_TOKSK, New String() {"A01" & vbTab & "123456789012345"}, "新コード [ 123456789012345 ] の桁数が14桁を超えています"},
            New Object() {C_TOKSK, New String() {"A01" & vbTab & "99999999999999"}, "新コード [ 99999999999999] はシステムで使用するため登録できません"},
            New Object() {C_TAN, New String() {"9999" & vbTab & "S9"}, "旧コードに管理者の担当者コード [ 9999] は指定できません"},
            New Object() {C_TAN, New String() {"0009" & vbTab & "S9"}, "ログイン担当者のコードを変更することはできません" & vbCrLf & "別の担当者でログインして担当者コードを変更してください"},
            New Object() {C_TOKSK, New String() {"A01" & vbTab & "A02"}, "新コード [ A02] は既に登録されているため指定できません"},
            New Object() {C_TOKSK, New String() {"A01" & vbTab & "a02"}, "[a02]は大文字・小文字違いの同じコードで登録済みのため、このコードは登録できません"},
            New Object() {C_TOKSK, New String() {"A01" & vbTab & "B01", "Z99" & vbTab & "C01"}, "旧コード [ Z99] は登録されていません"}}
        Using f = Open()
            For Each c As Object() In cases
                Dim msgs = Run(f, CInt(c(0)), CType(c(1), String()))
                Assert.That(msgs.Last, [Is].EqualTo(c(2)))
                ' After each refusal A01 is still in every column and no history row exists.
                Assert.That(Where("A01", s_TokskCols), [Does].Not.Match("=0"), c(2))
                Assert.That(Rireki(f), [Is].Empty, c(2))
            Next
        End Using
    End Sub

    <Test>
    Public Sub ProductOnASlipAnotherTerminalHolds_IsRefused()
        Ins("M52_HIN", "HIN_CD", "P01")
        Ins("D11_URI_HD", "DATA_NO", 1) : Ins("D12_URI_BD", "DATA_NO", 1, "MEI_SEQ", 1, "HIN_CD", "P01")
        Dim other As New Com01
        Assert.That(other.OpenUdl(Path.Combine(m_dir, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Try
            '売上伝票の更新中 (伝票クラスはヘッダをロックする)
            other.BeginTrans()
            ' The other connection holds an update lock on the sales header in an open
            ' transaction; the rename is refused naming the sales body.
            Assert.That(other.ExecuteAdapter("SELECT CNTER FROM D11_URI_HD WITH (UPDLOCK) WHERE KAISYA_CD = @P1 AND DATA_NO = 1", New DataSet, "", C_KAI), [Is].EqualTo(Com01Def.Com01Err.Ok))
            Using f = Open()
                Assert.That(Run(f, C_HIN, {"P01" & vbTab & "P02"}).Last, [Is].EqualTo("他の端末または他の処理で処理中のためロックできません。(売上ボディ)"))
            End Using
        Finally
            ' Rollback releases the lock even when an assertion fails; P01 is then still in the
            ' master and the line.
            other.RollBack()
            other.Close()
        End Try
        Assert.That(Where("P01", "M52_HIN.HIN_CD", "D12_URI_BD.HIN_CD"), [Is].EqualTo("M52_HIN.HIN_CD=1,D12_URI_BD.HIN_CD=1"))
    End Sub

    <Test>
    Public Sub Cancel_OnTheProgressForm_UndoesThePairsDone()
        Customers()
        ' A Windows Forms timer ticks while the run pumps messages and sets CancelClicked on each
        ' open progress form.
        Using f = Open(), t As New Timer With {.Interval = 1}
            AddHandler t.Tick, Sub()
                                   For Each p As FRM_COM09_001 In Application.OpenForms.OfType(Of FRM_COM09_001)()
                                       p.CancelClicked = True
                                   Next
                               End Sub
            t.Start()
            ' Cancelling during two pairs leaves no history and A01 still in master and slip, so
            ' pairs already done are undone.
            Assert.That(Run(f, C_TOKSK, {"A01" & vbTab & "B01", "A02" & vbTab & "B02"}).Last, [Is].EqualTo("処理を中止しました。"))
            Assert.That(Rireki(f), [Is].Empty)
        End Using
        Assert.That(Where("A01", "M32_TOKSK.TOKSK_CD", "D11_URI_HD.TOKSK_CD"), [Is].EqualTo("M32_TOKSK.TOKSK_CD=1,D11_URI_HD.TOKSK_CD=1"))
    End Sub

    <Test>
    Public Sub History_ShowsTheChosenCodeTypeOrAll_NewestFirst()
        For Each h As String() In {New String() {"2024/05/01 10:00:00:000", "得意先コードを[A01]から[B01]に変更", "2024/05/01 10:00:00 管理 花子", "青葉商事"},
                                    New String() {"2024/05/02 10:00:00:000", "商品コードを[P01]から[P02]に変更", "2024/05/02 10:00:00 管理 花子", "ボールペン"},
                                    New String() {"2024/05/03 10:00:00:000", "商品分類コード2を[01]から[11]に変更", "2024/05/03 10:00:00 管理 花子", "文具"}}
            ' History rows are C15_UNYO rows of F70 keyed by timestamp: UNYO_VAL the change,
            ' BIKOU_1 date and staff, BIKOU_2 the name.
            Ins("C15_UNYO", "PG_ID", "F70", "UNYO_KEY", "コード変更履歴(" & h(0) & ")", "UNYO_VAL", h(1), "BIKOU_1", h(2), "BIKOU_2", h(3))
        Next
        Using f = Open()
            ' On opening, the combo is at customer, so only that row shows.
            Assert.That(Rireki(f), [Is].EqualTo({"2024/05/01 10:00:00 管理 花子|得意先コードを[A01]から[B01]に変更|青葉商事"}))
            Ctl(Of ComboBox)(f, "cboTaisyo").SelectedIndex = C_HIN
            Assert.That(Rireki(f).Single, [Does].Contain("商品コードを[P01]"))
            Ctl(Of ComboBox)(f, "cboTaisyo").SelectedIndex = C_HIN_BNR2
            Assert.That(Rireki(f).Single, [Does].Contain("商品分類コード2を"))
            Ctl(Of CheckBox)(f, "chkRirekiAll").Checked = True
            ' Checking all shows every type, newest first.
            Assert.That(Rireki(f).Select(Function(s) s.Substring(0, 10)), [Is].EqualTo({"2024/05/03", "2024/05/02", "2024/05/01"}))
        End Using
    End Sub

    <Test>
    Public Sub Load_RegistersItsWindowForTheMenu()
        AssertShownFormRegistersItsWindow("F70", New FRM_F70_001)
    End Sub

End Class
