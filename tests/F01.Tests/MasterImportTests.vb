Imports System.IO
Imports System.Text
Imports NUnit.Framework

''' <summary>F01 マスタインポート: FRM_F01_001 の F5 から Import_Hin / Import_Sirsk / Import_Toksk まで、会社 "F01T" で。</summary>
<TestFixture>
Public Class MasterImportTests

    Private Const C_KAI As String = "F01T"
    ''' <summary>
    ''' Company code under which every row in these tests is written; Clean deletes only rows with
    ''' this KAISYA_CD, so other companies' rows in the same database are left alone.
    ''' </summary>
    Private Shared ReadOnly C_TABLES As String() = {"M52_HIN", "MR52_HIN_LOG", "M42_SIRSK", "MR42_SIRSK_LOG", "M32_TOKSK", "MR32_TOKSK_LOG",
        "M01_KAZEI_HD", "M23_KAISYU", "M29_TANTO", "M65_TUKA", "M50_SOUKO", "C14_ACTIVE_PG"}

    ''' <summary>
    ''' Opened in SetUp and also assigned to gcnnMain, so the form under test and this fixture's own
    ''' checks work through the same connection object.
    ''' </summary>
    Private m_cn As Com01
    ''' <summary>
    ''' Path of the import file, unique to each test through a GUID in the temp folder; TearDown
    ''' deletes it if a test created it.
    ''' </summary>
    Private m_File As String
    Private m_frm As FRM_F01_001

    <SetUp>
    Public Sub SetUp()
        ' The UDL file beside the test assembly supplies the connection; the assertion stops the
        ' test at once if it cannot be opened.
        m_cn = New Com01
        Assert.That(m_cn.OpenUdl(Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        ' These globals are set before the form is created at the end of SetUp, so the form starts
        ' with this company, operator and these settings; the supplier test expects EIG_TNT_CD to
        ' come out as the operator T01.
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        gstrInpMan = "T01"
        gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi
        gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Nasi
        gunyGAIKOKU_RIYO = 0
        gunyTANA_HOU = FKDef.genmTanaHou.Saisyuu_Sire
        gunyGENKA_HOU = FKDef.genmGenkaHou.Saisyuu_Sire
        ' Clean runs before seeding, so rows left by an interrupted earlier run cannot turn an
        ' expected add into an update or break the inserts below.
        Clean()
        ' The seeded lookup rows are what the tests expect to find as defaults or valid codes: A2
        ' for KAZEI_URICD, 01 for KAISYU_CD1, T01, JPY for TUKA_CD, and S1 as the one known
        ' warehouse.
        Ins("M01_KAZEI_HD", "KAZEI", "A2", "KAZEI_RM", "課税売上", "ZEIBUN", 1)
        Ins("M01_KAZEI_HD", "KAZEI", "Q2", "KAZEI_RM", "課税仕入", "ZEIBUN", 2)
        Ins("M23_KAISYU", "KAISYU_CD", "01", "LINE_NO", 1, "KAISYU_NM", "振込")
        Ins("M29_TANTO", "TAN_CD", "T01", "TAN_NM", "試験 一郎", "TAN_RM", "試験", "SIYO_KBN", 1, "TRK_YMD", New Date(2024, 4, 1), "MNT_YMD", New Date(2024, 4, 1))
        Ins("M65_TUKA", "TUKA_CD", "JPY", "TUKA_NM", "円")
        Ins("M50_SOUKO", "SOUKO_CD", "S1", "SOUKO_NM", "本社倉庫", "SOUKO_RM", "本社")
        ' The "N" format gives the GUID as 32 hex digits with no hyphens, so the name holds only
        ' letters, digits and the underscore.
        m_File = Path.Combine(Path.GetTempPath(), "F01_" & Guid.NewGuid.ToString("N") & ".txt")
        m_frm = New FRM_F01_001()
        ' The form is shown, not just constructed, before any test sets its controls or presses
        ' its buttons.
        m_frm.Show()
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' The form is closed before Clean, and the connection is closed last because Clean still
        ' needs it.
        m_frm.Close()
        m_frm.Dispose()
        Clean()
        m_cn.Close()
        If File.Exists(m_File) Then File.Delete(m_File)
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, C_KAI)
        Next
    End Sub

    Private Sub Ins(ByVal PI_Table As String, ByVal ParamArray PI_NameVal() As Object)
        Dim cols As New List(Of String) From {"KAISYA_CD"}
        Dim vals As New List(Of Object) From {C_KAI}
        For i As Integer = 0 To PI_NameVal.Length - 1 Step 2
            cols.Add(CStr(PI_NameVal(i)))
            vals.Add(PI_NameVal(i + 1))
        Next
        Dim ps As New List(Of String)
        ' Placeholders run from @P1 to @Pn, one for each column, so the nth column receives vals(n
        ' - 1).
        For i As Integer = 1 To cols.Count
            ps.Add("@P" & i)
        Next
        ' The table name is the assertion message, so a failed insert points to the table it was
        ' seeding.
        Assert.That(m_cn.RunSql("INSERT INTO " & PI_Table & " (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", ps) & ")", 0, vals.ToArray),
                    [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Table)
    End Sub

    ''' <summary>One value of the row WHERE KAISYA_CD = C_KAI AND PI_KeyCol = PI_Key (Nothing when there is no row).</summary>
    Private Function Val(ByVal PI_Table As String, ByVal PI_KeyCol As String, ByVal PI_Key As String, ByVal PI_Col As String) As Object
        Dim ds As New DataSet
        ' A failed query returns Nothing rather than failing an assertion, so the caller's EqualTo
        ' check reports the mismatch instead.
        If m_cn.ExecuteAdapter("SELECT " & PI_Col & " FROM " & PI_Table & " WHERE KAISYA_CD = @P1 AND " & PI_KeyCol & " = @P2", ds, "", C_KAI, PI_Key) <> Com01Def.Com01Err.Ok Then Return Nothing
        Return ds.Tables(0).Rows(0)(0)
    End Function

    Private Function Count(ByVal PI_Table As String) As Integer
        Dim ds As New DataSet
        ' Only rows of C_KAI are counted, which is why tests can expect zero after a rollback even
        ' if the database holds other companies' data.
        m_cn.ExecuteAdapter("SELECT COUNT(*) FROM " & PI_Table & " WHERE KAISYA_CD = @P1", ds, "", C_KAI)
        Return CInt(ds.Tables(0).Rows(0)(0))
    End Function

    ''' <summary>Writes the lines as the tab-separated Shift_JIS file of the import.</summary>
    Private Sub WriteFile(ByVal ParamArray PI_Lines() As String)
        ' Code page 932 is Shift_JIS. WriteAllLines ends every line with a line break, the last
        ' one included.
        File.WriteAllLines(m_File, PI_Lines, Encoding.GetEncoding(932))
    End Sub

    ''' <summary>Chooses the master, the file and, in this order, the listed columns (by their text), as the user does.</summary>
    Private Sub Choose(ByVal PI_Mst As RadioButton, ByVal PI_Midasi As Boolean, ByVal ParamArray PI_Items() As String)
        ' The master is chosen first; lvwItem is searched only afterwards, so it must already hold
        ' that master's column names.
        PI_Mst.Checked = True
        m_frm.txtFilePath.Text = m_File
        m_frm.chkMidasi.Checked = PI_Midasi
        For pos As Integer = 0 To PI_Items.Length - 1
            Dim strText As String = PI_Items(pos)
            ' First throws if no item has exactly this text, so a misspelled column name fails the
            ' test here.
            Dim lvi As ListViewItem = m_frm.lvwItem.Items.Cast(Of ListViewItem).First(Function(x) x.Text = strText)
            lvi.Checked = True
            ' Selecting the item makes btnUp act on it. The loop clicks until the item sits at
            ' index pos, and the items placed earlier already fill 0 to pos - 1. Each click must
            ' lower the index by one for the loop to end.
            lvi.Selected = True
            While lvi.Index > pos
                m_frm.btnUp.PerformClick()
            End While
        Next
    End Sub

    ''' <summary>Presses F5, answering each message box in turn (Yes unless PI_Answers says otherwise); returns the messages shown.</summary>
    Private Function RunF5(ByVal ParamArray PI_Answers() As DialogResult) As List(Of String)
        ' The answerer's timer starts before the click because PerformClick does not return while
        ' a modal message box is open; the timer's ticks answer each box in turn.
        Using dlg As New MessageAnswerer(PI_Answers)
            m_frm.btnF5.PerformClick()
            ' Messages is read before Using disposes the timer, so it holds every box shown during
            ' the run.
            Return dlg.Messages
        End Using
    End Function

    <Test>
    Public Sub ProductFile_AddsNewAndUpdatesKnownCodes()
        ' P002 already exists with the short name 旧略名. HIN_RM is not among the chosen columns, so
        ' the update is expected to keep it.
        Ins("M52_HIN", "HIN_CD", "P002", "HIN_NM", "旧品名", "HIN_RM", "旧略名", "TANI_NM", "個", "SIYO_KBN", 1)
        ' The first line is a header, skipped because Choose passes True for chkMidasi. In each
        ' data line the first column is the code, and the chosen items map to the following
        ' columns in the order given.
        WriteFile("コード" & vbTab & "品名" & vbTab & "単位" & vbTab & "標準売上単価(税抜)" & vbTab & "商品区分1",
                  "P001" & vbTab & "ボールペン 赤" & vbTab & "本" & vbTab & "120" & vbTab & "A",
                  "P002" & vbTab & "ノート B5" & vbTab & "冊" & vbTab & "250.5" & vbTab & "B")
        Choose(m_frm.radHin, True, "品名", "単位", "標準売上単価(税抜)", "商品区分1")

        Dim msgs As List(Of String) = RunF5()

        Assert.That(msgs.Last, Does.Contain("新規登録 1 件　更新 1 件"), String.Join(vbLf, msgs))
        Assert.That(m_frm.lblInsCnt.Text, [Is].EqualTo("1"))
        Assert.That(m_frm.lblUpdCnt.Text, [Is].EqualTo("1"))
        ' A new product is expected to take its short name from the name and its KAZEI_URICD from
        ' the seeded A2 row.
        Assert.That(Val("M52_HIN", "HIN_CD", "P001", "HIN_NM"), [Is].EqualTo("ボールペン 赤"))
        Assert.That(Val("M52_HIN", "HIN_CD", "P001", "HIN_RM"), [Is].EqualTo("ボールペン 赤"))
        Assert.That(Val("M52_HIN", "HIN_CD", "P001", "KAZEI_URICD"), [Is].EqualTo("A2"))
        Assert.That(Val("M52_HIN", "HIN_CD", "P001", "HIN_KBN1"), [Is].EqualTo("A"))
        Assert.That(Val("M52_HIN", "HIN_CD", "P001", "SIYO_KBN"), [Is].EqualTo(1), "a new master is in use")
        ' "250.5" from the file is compared as the Decimal 250.5D, so the value must be stored
        ' without rounding.
        Assert.That(Val("M52_HIN", "HIN_CD", "P002", "HURI_TNK_NUKI"), [Is].EqualTo(250.5D))
        Assert.That(Val("M52_HIN", "HIN_CD", "P002", "HIN_RM"), [Is].EqualTo("旧略名"))
        Assert.That(Val("M52_HIN", "HIN_CD", "P002", "TANI_NM"), [Is].EqualTo("冊"))
    End Sub

    <Test>
    Public Sub SupplierFile_AddsNewAndUpdatesKnownCodes()
        ' S002 has a TELNO and a SIRSK_RM that the file does not carry; the update must leave both
        ' as they are.
        Ins("M42_SIRSK", "SIRSK_CD", "S002", "SIRSK_NM1", "旧名称", "SIRSK_RM", "旧略名", "SIHSK_CD", "S002", "TELNO", "06-1111-1111", "SIYO_KBN", 1)
        ' There is no header here (False in Choose), so both lines are data. S002's fourth column
        ' is empty.
        WriteFile("S001" & vbTab & "北浜資材株式会社" & vbTab & "大阪市中央区北浜1-1" & vbTab & "K",
                  "S002" & vbTab & "南港工業株式会社" & vbTab & "大阪市住之江区南港2-2" & vbTab & "")
        Choose(m_frm.radSirsk, False, "仕入先名１", "住所１", "仕入先区分1")

        Dim msgs As List(Of String) = RunF5()

        Assert.That(msgs.Last, Does.Contain("新規登録 1 件　更新 1 件"), String.Join(vbLf, msgs))
        Assert.That(Val("M42_SIRSK", "SIRSK_CD", "S001", "SIRSK_NM1"), [Is].EqualTo("北浜資材株式会社"))
        ' Defaults for a new supplier: it pays itself (SIHSK_CD = own code), YAYOI_HJO is its
        ' name, KAISYU_CD1 is the seeded 01 and EIG_TNT_CD is the operator T01.
        Assert.That(Val("M42_SIRSK", "SIRSK_CD", "S001", "SIHSK_CD"), [Is].EqualTo("S001"))
        Assert.That(Val("M42_SIRSK", "SIRSK_CD", "S001", "YAYOI_HJO"), [Is].EqualTo("北浜資材株式会社"))
        Assert.That(Val("M42_SIRSK", "SIRSK_CD", "S001", "KAISYU_CD1"), [Is].EqualTo("01"))
        Assert.That(Val("M42_SIRSK", "SIRSK_CD", "S001", "EIG_TNT_CD"), [Is].EqualTo("T01"))
        Assert.That(Val("M42_SIRSK", "SIRSK_CD", "S001", "SIRSK_KBN1"), [Is].EqualTo("K"))
        Assert.That(Val("M42_SIRSK", "SIRSK_CD", "S001", "SIYO_KBN"), [Is].EqualTo(1), "a new master is in use")
        Assert.That(Val("M42_SIRSK", "SIRSK_CD", "S002", "ADR1"), [Is].EqualTo("大阪市住之江区南港2-2"))
        Assert.That(Val("M42_SIRSK", "SIRSK_CD", "S002", "SIRSK_RM"), [Is].EqualTo("旧略名"))
        Assert.That(Val("M42_SIRSK", "SIRSK_CD", "S002", "TELNO"), [Is].EqualTo("06-1111-1111"))
        ' Three log rows: one for the add of S001 and two, before and after, for the update of
        ' S002.
        Assert.That(Count("MR42_SIRSK_LOG"), [Is].EqualTo(3), "an add, and the update's before and after")
    End Sub

    <Test>
    Public Sub CustomerFile_AddsNewAndUpdatesKnownCodes()
        Ins("M32_TOKSK", "TOKSK_CD", "C002", "TOKSK_NM1", "旧名称", "TOKSK_RM", "旧略名", "SEQSK_CD", "C002", "SIYO_KBN", 1)
        ' C001's code and name are wrapped in double quotes in the file; the asserts expect them
        ' stored without the quotes.
        WriteFile("得意先コード" & vbTab & "得意先名" & vbTab & "略名" & vbTab & "電話",
                  """C001""" & vbTab & """青葉商店""" & vbTab & "青葉" & vbTab & "03-1234-5678",
                  "C002" & vbTab & "若葉商事株式会社" & vbTab & "若葉" & vbTab & "03-8765-4321")
        Choose(m_frm.radToksk, True, "得意先名１", "得意先略名", "電話番号")

        Dim msgs As List(Of String) = RunF5()

        Assert.That(msgs.Last, Does.Contain("新規登録 1 件　更新 1 件"), String.Join(vbLf, msgs))
        Assert.That(Val("M32_TOKSK", "TOKSK_CD", "C001", "TOKSK_NM1"), [Is].EqualTo("青葉商店"))
        ' A new customer is expected to bill itself (SEQSK_CD = own code) and to take the seeded
        ' JPY currency.
        Assert.That(Val("M32_TOKSK", "TOKSK_CD", "C001", "SEQSK_CD"), [Is].EqualTo("C001"))
        Assert.That(Val("M32_TOKSK", "TOKSK_CD", "C001", "TUKA_CD"), [Is].EqualTo("JPY"))
        Assert.That(Val("M32_TOKSK", "TOKSK_CD", "C001", "SIYO_KBN"), [Is].EqualTo(1), "a new master is in use")
        Assert.That(Val("M32_TOKSK", "TOKSK_CD", "C002", "TOKSK_RM"), [Is].EqualTo("若葉"))
        Assert.That(Val("M32_TOKSK", "TOKSK_CD", "C002", "TELNO"), [Is].EqualTo("03-8765-4321"))
    End Sub

    ''' <summary>
    ''' The cases, in order: too few columns, warehouse X9 that is not seeded, a 15-character code
    ''' over the 14-byte limit, and a full-width digit in the code.
    ''' </summary>
    <TestCase("P001" & vbTab & "鉛筆" & vbTab & "本", "ファイルの項目数が足りません")>
    <TestCase("P001" & vbTab & "鉛筆" & vbTab & "本" & vbTab & "X9", "倉庫コード  (4列目)  に未登録のコードが指定されています")>
    <TestCase("P00123456789012" & vbTab & "鉛筆" & vbTab & "本" & vbTab & "", "14ﾊﾞｲﾄを超えています")>
    <TestCase("P00１" & vbTab & "鉛筆" & vbTab & "本" & vbTab & "", "に全角文字が入っています")>
    Public Sub BadProductLine_StopsWithItsMessageAndWritesNothing(ByVal PI_BadLine As String, ByVal PI_Msg As String)
        ' The first line is valid (S1 is seeded), so finding no rows afterwards shows that the
        ' whole import runs as one unit and a bad second line undoes the first.
        WriteFile("P000" & vbTab & "消しゴム" & vbTab & "個" & vbTab & "S1",
                  PI_BadLine)
        Choose(m_frm.radHin, False, "品名", "単位", "倉庫コード")

        Dim msgs As List(Of String) = RunF5()

        Assert.That(msgs.Last, Does.StartWith("2行目"))
        Assert.That(msgs.Last, Does.Contain(PI_Msg))
        Assert.That(Count("M52_HIN"), [Is].EqualTo(0), "the first line is rolled back")
        Assert.That(Count("MR52_HIN_LOG"), [Is].EqualTo(0))
        Assert.That(m_frm.lblInsCnt.Text, [Is].EqualTo("0"))
    End Sub

    <Test>
    Public Sub StockControlWithoutWarehouse_IsRefused()
        ' 必要 asks for stock control, but no warehouse column is chosen, so the row has no
        ' warehouse.
        WriteFile("P001" & vbTab & "鉛筆" & vbTab & "必要")
        Choose(m_frm.radHin, False, "品名", "在庫管理要否")

        Dim msgs As List(Of String) = RunF5()

        Assert.That(msgs.Last, Does.Contain("在庫管理が必要な場合は倉庫コードを必ず指定してください"))
        Assert.That(Count("M52_HIN"), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub UnknownPaymentMethod_StopsTheSupplierImport()
        WriteFile("S001" & vbTab & "北浜資材" & vbTab & "01",
                  "S002" & vbTab & "南港工業" & vbTab & "99")
        Choose(m_frm.radSirsk, False, "仕入先名１", "決済方法コード1")

        Dim msgs As List(Of String) = RunF5()

        Assert.That(msgs.Last, Does.StartWith("2行目"))
        Assert.That(msgs.Last, Does.Contain("決済方法コード１ (3列目) に未登録のコードが指定されています"))
        Assert.That(Count("M42_SIRSK"), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub FbAccountNumberWithASeparator_StopsTheSupplierImport()
        ' With this option set to Ari the FB account column is checked; "1,234" fails because of
        ' its comma.
        gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari
        WriteFile("S001" & vbTab & "北浜資材" & vbTab & "1,234")
        Choose(m_frm.radSirsk, False, "仕入先名１", "FB口座番号")

        Dim msgs As List(Of String) = RunF5()

        Assert.That(msgs.Last, Does.Contain("FB口座番号 (3列目) に数字以外の値が指定されています"))
        Assert.That(Count("M42_SIRSK"), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub AColumnOfALoneQuote_IsImportedBlank()
        ' The third column is one double-quote character, which is expected to come out as an
        ' empty ADR1.
        WriteFile("S001" & vbTab & "北浜資材" & vbTab & """")
        Choose(m_frm.radSirsk, False, "仕入先名１", "住所１")

        Dim msgs As List(Of String) = RunF5()

        Assert.That(msgs.Last, Does.Contain("新規登録 1 件　更新 0 件"), String.Join(vbLf, msgs))
        Assert.That(Val("M42_SIRSK", "SIRSK_CD", "S001", "ADR1"), [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub UnknownBillingParty_StopsTheCustomerImport()
        ' C999 does not exist in M32_TOKSK, so the first and only line is refused.
        WriteFile("C001" & vbTab & "青葉商店" & vbTab & "C999")
        Choose(m_frm.radToksk, False, "得意先名１", "請求先コード")

        Dim msgs As List(Of String) = RunF5()

        Assert.That(msgs.Last, Does.StartWith("1行目"))
        Assert.That(msgs.Last, Does.Contain("請求先コード"))
        Assert.That(Count("M32_TOKSK"), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub CancelOnTheProgressForm_RollsBackTheRowsWritten()
        ' Thirty lines give the timer time to cancel partway through the run.
        Dim lines As New List(Of String)
        For i As Integer = 1 To 30
            lines.Add("P" & i.ToString("000") & vbTab & "商品" & i)
        Next
        WriteFile(lines.ToArray)
        Choose(m_frm.radHin, False, "品名")
        ' -1 stays only if the timer never fires its cancel, which the GreaterThanOrEqualTo(3)
        ' check then catches.
        Dim cnt As Integer = -1
        Dim tmr As New Timer With {.Interval = 10}
        ' The tick waits until the progress form exists and at least 3 rows are counted as
        ' inserted, counts M52_HIN, then asks the form to cancel. Count goes through m_cn, the
        ' same object as gcnnMain, so it sees the rows the import has written but not yet
        ' committed.
        AddHandler tmr.Tick, Sub()
                                 If m_frmSyori IsNot Nothing AndAlso m_insCnt >= 3 Then
                                     cnt = Count("M52_HIN")
                                     m_frmSyori.CancelClicked = True
                                     tmr.Stop()
                                 End If
                             End Sub
        tmr.Start()

        Dim msgs As List(Of String) = RunF5()
        tmr.Dispose()

        Assert.That(msgs.Last, [Is].EqualTo("処理を中止しました。"))
        ' cnt of 3 or more proves that rows were written before the cancel; the count of 0 below
        ' proves that they were undone.
        Assert.That(cnt, [Is].GreaterThanOrEqualTo(3), "rows were written before the cancel")
        Assert.That(Count("M52_HIN"), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub YayoiCodeOfAnotherSupplier_No_StopsTheImport()
        ' S009 already uses 北浜 as YAYOI_HJO, so importing S001 with the same value triggers the
        ' question.
        Ins("M42_SIRSK", "SIRSK_CD", "S009", "SIRSK_NM1", "既存資材", "YAYOI_HJO", "北浜", "SIYO_KBN", 1)
        WriteFile("S001" & vbTab & "北浜資材" & vbTab & "北浜")
        Choose(m_frm.radSirsk, False, "仕入先名１", "弥生補助")

        ' The first box is answered Yes; the second, the duplicate warning at msgs(1), is answered
        ' No, which stops the import. Only S009 remains.
        Dim msgs As List(Of String) = RunF5(DialogResult.Yes, DialogResult.No)

        Assert.That(msgs(1), Does.Contain("弥生補助「北浜」は他の仕入先「S009 」で既に使用されています"))
        Assert.That(msgs.Last, [Is].EqualTo("インポートを中止しました。"))
        Assert.That(Count("M42_SIRSK"), [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub YayoiCodeOfAnotherCustomer_Yes_ImportsBoth()
        WriteFile("C001" & vbTab & "青葉商店" & vbTab & "青葉",
                  "C002" & vbTab & "青葉商店 支店" & vbTab & "青葉")
        Choose(m_frm.radToksk, False, "得意先名１", "弥生補助")

        Dim msgs As List(Of String) = RunF5(DialogResult.Yes, DialogResult.Yes)

        Assert.That(msgs(1), Does.StartWith("2行目"))
        Assert.That(msgs(1), Does.Contain("弥生補助「青葉」は他の得意先「C001 青葉商店」で既に使用されています"))
        Assert.That(msgs.Last, Does.Contain("新規登録 2 件　更新 0 件"))
        Assert.That(Val("M32_TOKSK", "TOKSK_CD", "C002", "YAYOI_HJO"), [Is].EqualTo("青葉"))
    End Sub

    <Test>
    Public Sub Load_RegistersItsWindowForTheMenu()
        ' A fresh form is passed here, separate from the m_frm shown in SetUp.
        AssertShownFormRegistersItsWindow("F01", New FRM_F01_001)
    End Sub

End Class

''' <summary>
''' Answers the message boxes that the code shows (Mono's MessageBox is a modal form that a WinForms timer reaches)
''' with the given answers in turn, then Yes; keeps their texts.
''' </summary>
Public Class MessageAnswerer
    Implements IDisposable

    ''' <summary>
    ''' Texts of the boxes answered, in the order they appeared.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly m_Answers As Queue(Of DialogResult)
    ''' <summary>
    ''' WithEvents lets m_timer_Tick be wired with Handles. The box is looked for every 100 ms.
    ''' </summary>
    Private WithEvents m_timer As New Timer With {.Interval = 100}

    ''' <summary>
    ''' Answers are used in the order given; once the queue is empty every further box gets Yes.
    ''' </summary>
    Public Sub New(ByVal PI_Answers() As DialogResult)
        m_Answers = New Queue(Of DialogResult)(PI_Answers)
        m_timer.Start()
    End Sub

    Private Sub m_timer_Tick(sender As Object, e As EventArgs) Handles m_timer.Tick
        ' OpenForms is copied first because closing a form changes that collection during the
        ' loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                ' The message text is read from a non-public field by reflection; if the field is
                ' not found, the form's title is recorded instead.
                Dim fld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Messages.Add(If(fld Is Nothing, f.Text, CStr(fld.GetValue(f))))
                ' DialogResult is set before Close so that the code waiting on the box receives
                ' this answer.
                f.DialogResult = If(m_Answers.Count > 0, m_Answers.Dequeue(), DialogResult.Yes)
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' After disposal the timer no longer ticks, so later boxes are neither answered nor
        ' recorded.
        m_timer.Dispose()
    End Sub

End Class
