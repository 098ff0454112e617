Imports NUnit.Framework

''' <summary>
''' LS32 前払残高一覧表 and LU32 前受残高一覧表 as their forms run them (FncMakeWkTbl_1, FncMakeWkTbl_2, GetData
''' with the progress form), against the database of db/setup.sh in a company of their own ("TL").
''' </summary>
<TestFixture>
Public Class BalanceListTests

    ''' <summary>
    ''' Every seeded row uses company TL, and Clean deletes by it.
    ''' </summary>
    Private Const C_KAI As String = "TL"
    ''' <summary>
    ''' Includes the four work tables, so rows from the lists' own runs are removed for this company
    ''' after each test.
    ''' </summary>
    Private Shared ReadOnly C_TABLES As String() = {"C06_DENKU", "M29_TANTO", "M31_TOKSK_BNR", "M32_TOKSK", "M42_SIRSK", "M63_SEQSK_ZAN", "M64_SIHSK_ZAN",
                                                   "R14_URINYUKNMAE", "R24_SIRSHAMAE", "C14_ACTIVE_PG", "WLS32_MAESHA_1", "WLS32_MAESHA_2", "WLU32_MAEURI_1", "WLU32_MAEURI_2"}
    Private m_cn As Com01

    <SetUp>
    Public Sub SetUp()
        m_cn = New Com01
        Assert.That(m_cn.OpenUdl(IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        gstrKaiRyk = "テスト"
        ' This process runs as terminal T1. The two Unused tests seed a T2 row and expect it to
        ' survive.
        gstrTanmatu = "T1"
        gstrInpMan = "0001"
        gunyZEI_SANSYUTU = FKDef.genmZeiSansyutu.Denpyo
        Clean()
        ' Going by the expected totals, the 130 and 530 slips count as purchases or sales with
        ' tax, while 380 and 680 count as payments or receipts.
        Exec("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, MUKE_FUGO, MHAR_FUGO, GENKAKE_FL) VALUES " &
             "('TL', '130', 0, -1, 3), ('TL', '380', 0, 1, 0), ('TL', '530', -1, 0, 3), ('TL', '680', 1, 0, 0)")
        ' Both modules share one progress form. The cancel test sets CancelClicked on it, and
        ' TearDown closes it.
        MDL_LS32_Main.m_frmSyori = New FRM_COM09_001(Nothing, True, "1", "2")
        MDL_LU32_Main.m_frmSyori = MDL_LS32_Main.m_frmSyori
    End Sub

    <TearDown>
    Public Sub TearDown()
        If MDL_LS32_Main.m_frmSyori IsNot Nothing Then MDL_LS32_Main.m_frmSyori.Close()
        Clean()
        m_cn.Close()
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            ' The company code is written into the SQL as a literal, and every listed table is
            ' cleared for it.
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '" & C_KAI & "'")
        Next
    End Sub

    Private Sub Exec(ByVal PI_Sql As String)
        Assert.That(m_cn.RunSql(PI_Sql), [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Sql)
    End Sub

    ''' <summary>Suppliers S1, S2 (staff A1) and S3 (staff A2) with prepaid balances; S3 has no slips.</summary>
    Private Sub SeedSuppliers()
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_RM) VALUES ('TL', 'A1', '営業一'), ('TL', 'A2', '営業二')")
        Exec("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM, SIHSK_CD, EIG_TNT_CD, SIYO_KBN) VALUES " &
             "('TL', 'S1', '仕入一', 'S1', 'A1', 1), ('TL', 'S2', '仕入二', 'S2', 'A1', 1), ('TL', 'S3', '仕入三', 'S3', 'A2', 1)")
        ' S1's balance date, 2024/02/29, is earlier than the others', so a payment between that
        ' date and the period start is carried into its opening balance.
        Exec("INSERT INTO M64_SIHSK_ZAN (KAISYA_CD, SIHSK_CD, ST_KAZN_YMD, ST_MAZN_KIN) VALUES " &
             "('TL', 'S1', '2024/02/29', 100000), ('TL', 'S2', '2024/03/31', 50000), ('TL', 'S3', '2024/03/31', 30000)")
        ' S1: one payment before its balance date (left out), one after it and before the period (carried in), two in the period.
        Exec("INSERT INTO R24_SIRSHAMAE (KAISYA_CD, SIHSK_CD, DEN_YMD, DENKU_CD, ZEIOFF, ZEI, IKKATUZEI, KEIJO_FL) VALUES " &
             "('TL', 'S1', '2024/02/20', '380', 99999, 0, 0, 1), ('TL', 'S1', '2024/03/15', '380', 20000, 0, 0, 1), " &
             "('TL', 'S1', '2024/04/05', '380', 200000, 0, 0, 1), ('TL', 'S1', '2024/04/10', '130', -150000, -15000, -15000, 1), " &
             "('TL', 'S2', '2024/04/15', '130', -30000, -3000, -3000, 1)")
    End Sub

    ''' <summary>Customers C1 (class 01), C2 (class 02) and C3 (class 01, the company's own) with advance receipts.</summary>
    Private Sub SeedCustomers()
        Exec("INSERT INTO M31_TOKSK_BNR (KAISYA_CD, TOKSK_BNR_KBN, TOKSK_BNR_CD, TOKSK_BNR_NM) VALUES ('TL', '1', '01', '小売'), ('TL', '1', '02', '卸')")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM, SEQSK_CD, TOKSK_BNR_CD1, TOKSK_SYUBETU, SIYO_KBN) VALUES " &
             "('TL', 'C1', '得意一', 'C1', '01', 0, 1), ('TL', 'C2', '得意二', 'C2', '02', 0, 1), ('TL', 'C3', '自社', 'C3', '01', 1, 1)")
        Exec("INSERT INTO M63_SEQSK_ZAN (KAISYA_CD, SEQSK_CD, ST_URZN_YMD, ST_MAZN_KIN) VALUES " &
             "('TL', 'C1', '2024/03/31', 80000), ('TL', 'C2', '2024/03/31', 0), ('TL', 'C3', '2024/03/31', 20000)")
        Exec("INSERT INTO R14_URINYUKNMAE (KAISYA_CD, SEQSK_CD, TOKSK_CD, DEN_YMD, DENKU_CD, ZEIOFF, ZEI, IKKATUZEI, KEIJO_FL) VALUES " &
             "('TL', 'C1', 'C1', '2024/04/03', '680', 100000, 0, 0, 1), ('TL', 'C1', 'C1', '2024/04/12', '530', -120000, -12000, -12000, 1), " &
             "('TL', 'C2', 'C2', '2024/04/18', '680', 50000, 0, 0, 1), ('TL', 'C3', 'C3', '2024/04/25', '530', -10000, -1000, -1000, 1)")
    End Sub

    Private Function RunLS32(ByRef PO_Dt As DataTable, ByRef PO_Msg As String) As Integer
        Dim ds As New DataSet
        ' The three steps must run in this order, because GetData reads what the two work-table
        ' steps wrote. Returns of -1, -2 and -3 tell which step failed, and the message comes back
        ' through PO_Msg.
        If MDL_LS32_001.FncMakeWkTbl_1(PO_Msg) <> 0 Then Return -1
        If MDL_LS32_001.FncMakeWkTbl_2(PO_Msg) <> 0 Then Return -2
        If MDL_LS32_001.GetData(ds, PO_Msg) <> 0 Then Return -3
        PO_Dt = ds.Tables(0)
        Return 0
    End Function

    Private Function RunLU32(ByRef PO_Dt As DataTable, ByRef PO_Msg As String) As Integer
        Dim ds As New DataSet
        ' Same three-step order and the same return codes as RunLS32, using the LU32 module.
        If MDL_LU32_001.FncMakeWkTbl_1(PO_Msg) <> 0 Then Return -1
        If MDL_LU32_001.FncMakeWkTbl_2(PO_Msg) <> 0 Then Return -2
        If MDL_LU32_001.GetData(ds, PO_Msg) <> 0 Then Return -3
        PO_Dt = ds.Tables(0)
        Return 0
    End Function

    ''' <summary>Code, name, opening balance, purchases or sales with tax, payments or receipts, closing balance of each row.</summary>
    Private Shared Function Rows(ByVal PI_Dt As DataTable, ByVal PI_Side As String, ByVal PI_Pay As String) As String()
        Dim lst As New List(Of String)
        For Each r As DataRow In PI_Dt.Rows
            ' Columns 4 and 5 are read by position as code and name. Total rows have an empty
            ' code. Amounts use the "0" format, so decimals show as whole numbers.
            lst.Add(String.Join("|", Trim(CStr(r(4))), Trim(CStr(r(5))), CDec(r("ZEN_ZAN")).ToString("0"), CDec(r(PI_Side & "_GOKEI")).ToString("0"),
                                CDec(r(PI_Pay & "_GOKEI")).ToString("0"), CDec(r("KON_ZAN")).ToString("0")))
        Next
        Return lst.ToArray()
    End Function

    <Test>
    Public Sub LS32_SupplierBalancesWithStaffAndCompanyTotals()
        SeedSuppliers()
        With MDL_LS32_Main.m_Joken
            .Initialize()
            ' Tanto adds a subtotal per staff member before the company total.
            .Tyohyo = MDL_LS32_001.TyohyoSyu.Tanto
            .KikanFr = "2024/04/01"
            .KikanTo = "2024/04/30"
        End With
        Dim dt As DataTable = Nothing
        Dim msg As String = ""
        ' The step's message is shown on failure.
        Assert.That(RunLS32(dt, msg), [Is].EqualTo(0), msg)
        ' S1 opens at 100000 + 20000 carried in; S3, without movement in the period, is left out.
        Assert.That(Rows(dt, "SIR", "SHA"), [Is].EqualTo(New String() {
            "S1|仕入一|120000|-165000|200000|155000",
            "S2|仕入二|50000|-33000|0|17000",
            "|＊　営業一計　＊|170000|-198000|200000|172000",
            "|＊　テスト計　＊|170000|-198000|200000|172000"}))
    End Sub

    <Test>
    Public Sub LS32_NoMovement_ListedWhenNotExcluded()
        SeedSuppliers()
        With MDL_LS32_Main.m_Joken
            .Initialize()
            .KikanFr = "2024/04/01"
            .KikanTo = "2024/04/30"
            .Jogai_Hassei0 = False
            .Jogai_All0 = False
            ' Only the lower payee bound is set, so S1 and S2 sort below it and only S3 is listed.
            .SihskCdFr = "S3"
        End With
        Dim dt As DataTable = Nothing
        Dim msg As String = ""
        Assert.That(RunLS32(dt, msg), [Is].EqualTo(0), msg)
        ' With both exclusions off, S3 is listed even though it has no movement. Its opening
        ' balance of 30,000 is carried to the close.
        Assert.That(Rows(dt, "SIR", "SHA"), [Is].EqualTo(New String() {"S3|仕入三|30000|0|0|30000", "|＊　テスト計　＊|30000|0|0|30000"}))
    End Sub

    <Test>
    Public Sub LS32_UnusedSupplierAllZero_KeepsAnotherTerminalsRowsForIt()
        SeedSuppliers()
        ' S4 is unused (SIYO_KBN 0) and has a zero balance, while another terminal, T2, already
        ' has a work row for it.
        Exec("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM, SIHSK_CD, EIG_TNT_CD, SIYO_KBN) VALUES ('TL', 'S4', '仕入四', 'S4', 'A2', 0)")
        Exec("INSERT INTO M64_SIHSK_ZAN (KAISYA_CD, SIHSK_CD, ST_KAZN_YMD, ST_MAZN_KIN) VALUES ('TL', 'S4', '2024/03/31', 0)")
        Exec("INSERT INTO WLS32_MAESHA_2 (TANID, KAISYA_CD, SIRSK_CD, ZEN_ZAN, KON_ZAN) VALUES ('T2', 'TL', 'S4', 5000, 5000)")
        With MDL_LS32_Main.m_Joken
            .Initialize()
            .KikanFr = "2024/04/01"
            .KikanTo = "2024/04/30"
            .Jogai_Hassei0 = False
            .Jogai_All0 = False
        End With
        Dim dt As DataTable = Nothing
        Dim msg As String = ""
        Assert.That(RunLS32(dt, msg), [Is].EqualTo(0), msg)
        Dim ds As New DataSet
        m_cn.ExecuteAdapter("SELECT COUNT(*) FROM WLS32_MAESHA_2 WHERE TANID = 'T2' AND KAISYA_CD = 'TL'", ds, "")
        ' The run must leave T2's row for S4 in place.
        Assert.That(CInt(ds.Tables(0).Rows(0)(0)), [Is].EqualTo(1))
    End Sub

    <Test, Apartment(Threading.ApartmentState.STA)>
    Public Sub LS32_ReversedPeriod_GivesTheFormsMessage()
        Using f As New FRM_LS32_001, dlg As New ModalCatcher
            f.Show()
            Application.DoEvents()
            ' From later than To must be refused by the form itself, with its own message.
            f.dtpKikanFr.Value = #4/30/2024#
            f.dtpKikanTo.Value = #4/1/2024#
            f.btnF5.PerformClick()
            Assert.That(dlg.Messages, [Is].EqualTo({"期間の範囲指定が不正です"}))
        End Using
    End Sub

    <Test>
    Public Sub LS32_Cancel_StopsWithItsMessage()
        SeedSuppliers()
        MDL_LS32_Main.m_Joken.Initialize()
        ' Cancel is set before the first step runs. The step is expected to return -255 with the
        ' stop message.
        MDL_LS32_Main.m_frmSyori.CancelClicked = True
        Dim msg As String = ""
        Assert.That(MDL_LS32_001.FncMakeWkTbl_1(msg), [Is].EqualTo(-255))
        Assert.That(msg, [Is].EqualTo("処理を中止しました。"))
    End Sub

    <Test>
    Public Sub LU32_CustomerBalancesWithClassAndCompanyTotals()
        SeedCustomers()
        With MDL_LU32_Main.m_Joken
            .Initialize()
            ' Bnr1 subtotals by customer class 1. Ari includes the company's own customer C3.
            .Tyohyo = MDL_LU32_001.TyohyoSyu.Bnr1
            .Jisya = MDL_LU32_001.JisyaSyuturyoku.Ari
            .KikanFr = "2024/04/01"
            .KikanTo = "2024/04/30"
        End With
        Dim dt As DataTable = Nothing
        Dim msg As String = ""
        Assert.That(RunLU32(dt, msg), [Is].EqualTo(0), msg)
        ' C1: 80,000 − 132,000 + 100,000 = 48,000. C3: 20,000 − 11,000 = 9,000. 小売 adds the two,
        ' and the company total adds 卸's 50,000, giving 107,000.
        Assert.That(Rows(dt, "URI", "NYK"), [Is].EqualTo(New String() {
            "C1|得意一|80000|-132000|100000|48000",
            "C3|自社|20000|-11000|0|9000",
            "|＊　小売計　＊|100000|-143000|100000|57000",
            "C2|得意二|0|0|50000|50000",
            "|＊　卸計　＊|0|0|50000|50000",
            "|＊　テスト計　＊|100000|-143000|150000|107000"}))
    End Sub

    <Test>
    Public Sub LU32_ByDefault_OnlyTheCompanysOwnCustomers()
        SeedCustomers()
        With MDL_LU32_Main.m_Joken
            .Initialize()
            .KikanFr = "2024/04/01"
            .KikanTo = "2024/04/30"
        End With
        Dim dt As DataTable = Nothing
        Dim msg As String = ""
        Assert.That(RunLU32(dt, msg), [Is].EqualTo(0), msg)
        ' Without Jisya set, only C3, the customer with TOKSK_SYUBETU 1, is expected.
        Assert.That(Rows(dt, "URI", "NYK"), [Is].EqualTo(New String() {"C3|自社|20000|-11000|0|9000", "|＊　テスト計　＊|20000|-11000|0|9000"}))
    End Sub

    <Test>
    Public Sub LU32_UnusedCustomerAllZero_KeepsAnotherTerminalsRowsForIt()
        SeedCustomers()
        ' C4 is unused (SIYO_KBN 0) and has a zero balance. A T2 work row for it is seeded in
        ' WLU32_MAEURI_2.
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM, SEQSK_CD, TOKSK_BNR_CD1, TOKSK_SYUBETU, SIYO_KBN) VALUES ('TL', 'C4', '得意四', 'C4', '01', 0, 0)")
        Exec("INSERT INTO M63_SEQSK_ZAN (KAISYA_CD, SEQSK_CD, ST_URZN_YMD, ST_MAZN_KIN) VALUES ('TL', 'C4', '2024/03/31', 0)")
        Exec("INSERT INTO WLU32_MAEURI_2 (TANID, KAISYA_CD, TOKSK_CD, ZEN_ZAN, KON_ZAN) VALUES ('T2', 'TL', 'C4', 5000, 5000)")
        With MDL_LU32_Main.m_Joken
            .Initialize()
            .Jisya = MDL_LU32_001.JisyaSyuturyoku.Ari
            .KikanFr = "2024/04/01"
            .KikanTo = "2024/04/30"
            .Jogai_Hassei0 = False
            .Jogai_All0 = False
        End With
        Dim dt As DataTable = Nothing
        Dim msg As String = ""
        Assert.That(RunLU32(dt, msg), [Is].EqualTo(0), msg)
        Dim ds As New DataSet
        m_cn.ExecuteAdapter("SELECT COUNT(*) FROM WLU32_MAEURI_2 WHERE TANID = 'T2' AND KAISYA_CD = 'TL'", ds, "")
        ' The run must leave T2's row for C4 in place.
        Assert.That(CInt(ds.Tables(0).Rows(0)(0)), [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub LS32_Load_RegistersItsWindowForTheMenu()
        ' Passes the program ID and a new, unshown form to the shared check.
        AssertShownFormRegistersItsWindow("LS32", New FRM_LS32_001)
    End Sub

    <Test>
    Public Sub LU32_Load_RegistersItsWindowForTheMenu()
        AssertShownFormRegistersItsWindow("LU32", New FRM_LU32_001)
    End Sub

End Class
