Imports NUnit.Framework

''' <summary>
''' F09 与信額自動更新: the run from FRM_F09_001 (F5) and from the batch start (MDL_F09_001.JikkoYosinGendoUpdate with
''' the conditions left empty), in a company of its own ("T9").
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class CreditLimitUpdateTests

    ''' <summary>
    ''' Company of its own for this fixture; Clean and every query are limited to it.
    ''' </summary>
    Private Const C_KAI As String = "T9"
    Private Shared ReadOnly C_TABLES As String() = {"M32_TOKSK", "MR32_TOKSK_LOG", "C16_OPERATION_LOG"}
    Private m_cn As Com01

    <SetUp>
    Public Sub SetUp()
        m_cn = New Com01
        Assert.That(m_cn.OpenUdl(IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        ' Rows the run updates are expected to end with this INPMAN; untouched rows keep the
        ' '0001' written by Toksk.
        gstrInpMan = "0009"
        ' The operation-log check in the first test filters on PG_ID = 'F09'.
        gstrPgID = "F09"
        Clean()
        ' The conditions are reset so each batch test starts with them empty; with no base date
        ' set, the batch is expected to use the server date.
        m_Joken.Initialize()
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' Any form a test left open is closed; the collection is copied because closing a form
        ' changes it.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        Clean()
        m_cn.Close()
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, C_KAI)
        Next
    End Sub

    ''' <summary>A billing customer with its standing (常備) and temporary (臨時) limits.</summary>
    Private Sub Toksk(ByVal PI_Cd As String, ByVal PI_TDay As String, ByVal PI_TGak As Decimal, ByVal PI_RDay As String, ByVal PI_RGak As Decimal)
        ' @P2 fills the code, short name and billing code, so every customer bills itself. Rows
        ' start with CNTER 0, INPMAN '0001' and SIYO_KBN 1.
        Assert.That(m_cn.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM, SEQSK_CD, YSN_T_DAY, YSN_T_GAK, YSN_R_DAY, YSN_R_GAK, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) " &
                                "VALUES (@P1, @P2, @P2, @P2, @P3, @P4, @P5, @P6, 1, @P7, @P7, '0001', 0)", 0,
                                C_KAI, PI_Cd, PI_TDay, PI_TGak, PI_RDay, PI_RGak, New Date(2024, 4, 1)), [Is].EqualTo(Com01Def.Com01Err.Ok))
    End Sub

    ''' <summary>"T_DAY T_GAK R_DAY R_GAK CNTER INPMAN" of the customer.</summary>
    Private Function Limits(ByVal PI_Cd As String) As String
        Dim ds As New DataSet
        Assert.That(m_cn.ExecuteAdapter("SELECT YSN_T_DAY, YSN_T_GAK, YSN_R_DAY, YSN_R_GAK, CNTER, INPMAN FROM M32_TOKSK WHERE KAISYA_CD = @P1 AND TOKSK_CD = @P2",
                                        ds, "", C_KAI, PI_Cd), [Is].EqualTo(Com01Def.Com01Err.Ok))
        With ds.Tables(0).Rows(0)
            ' Amounts are formatted with "0", so 5000000 prints without decimals. An empty date
            ' leaves an empty piece, hence the double spaces: " 0  0 1 0009" means both dates
            ' empty, both amounts 0, CNTER 1 and INPMAN 0009.
            Return String.Join(" ", CStr(.Item(0)).Trim, CDec(.Item(1)).ToString("0"), CStr(.Item(2)).Trim, CDec(.Item(3)).ToString("0"), .Item(4), CStr(.Item(5)).Trim)
        End With
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal PI_Form As Form, ByVal PI_Name As String) As T
        ' The search covers nested controls; indexing (0) throws if no control has that name.
        Return DirectCast(PI_Form.Controls.Find(PI_Name, True)(0), T)
    End Function

    Private Shared Function Open() As FRM_F09_001
        Dim f As New FRM_F09_001
        f.Show()
        ' Pending window messages are processed after Show, before the caller reads or sets the
        ' controls.
        Application.DoEvents()
        Return f
    End Function

    <Test>
    Public Sub Screen_F5_EndsTheLimitsWhoseEndDateIsBeforeTheBaseDate()
        ' Base date 2024/07/01: A's temporary end 20240630 falls before it, so it is cleared; B's
        ' standing end 2024/03/31 falls before it too; C's temporary end equals the base date and
        ' is kept; D has no dates. That gives the 2 customers in the message.
        Toksk("A", "20991231", 5000000, "20240630", 8000000)       '臨時が終了、常備は残る
        Toksk("B", "2024/03/31", 1000000, "", 0)                   '常備が終了 (スラッシュ付きの日付)
        Toksk("C", "20241231", 3000000, "20240701", 4000000)       '臨時は基準日当日まで
        Toksk("D", "", 0, "", 0)
        Using f = Open(), dlg As New ModalCatcher
            ' The base date field is expected to start at the server's date.
            Assert.That(Ctl(Of Ctl_GcColorDate)(f, "txtKijunYmd").Value, [Is].EqualTo(Com06_ToDate(m_cn.GetSvrTime(True))))
            Ctl(Of Ctl_GcColorDate)(f, "txtKijunYmd").Value = New Date(2024, 7, 1)
            Ctl(Of Button)(f, "btnF5").PerformClick()
            Application.DoEvents()
            Assert.That(dlg.Messages, [Is].EqualTo({"基準日 2024/07/01 で与信限度額を更新します。よろしいですか？", "2件の得意先の与信限度額を更新しました。"}))
        End Using
        ' Cleared limits are expected to become an empty date with amount 0, with CNTER raised to
        ' 1 and INPMAN set to 0009. C and D keep CNTER 0 and INPMAN 0001, so they were not
        ' rewritten.
        Assert.That(Limits("A"), [Is].EqualTo("20991231 5000000  0 1 0009"))
        Assert.That(Limits("B"), [Is].EqualTo(" 0  0 1 0009"))
        Assert.That(Limits("C"), [Is].EqualTo("20241231 3000000 20240701 4000000 0 0001"))
        Assert.That(Limits("D"), [Is].EqualTo(" 0  0 0 0001"))
        Dim cnt As Integer
        ' An UPDATE that sets NAIYOU to itself changes nothing but returns the matched row count
        ' in cnt; exactly one log row must record this run and its base date.
        m_cn.RunSql("UPDATE C16_OPERATION_LOG SET NAIYOU = NAIYOU WHERE KAISYA_CD = @P1 AND PG_ID = 'F09' AND SYORI = '実行' AND NAIYOU = '基準日 2024/07/01'", cnt, C_KAI)
        Assert.That(cnt, [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub Screen_F5_WithoutABaseDate_AsksForItAndChangesNothing()
        Toksk("A", "", 0, "20240630", 8000000)
        Using f = Open(), dlg As New ModalCatcher
            Ctl(Of Ctl_GcColorDate)(f, "txtKijunYmd").Value = Nothing
            Ctl(Of Button)(f, "btnF5").PerformClick()
            Application.DoEvents()
            Assert.That(dlg.Messages, [Is].EqualTo({"基準日を入力してください"}))
        End Using
        Assert.That(Limits("A"), [Is].EqualTo(" 0 20240630 8000000 0 0001"))
    End Sub

    <Test>
    Public Sub Batch_WithNoConditions_TakesTheServerDate()
        ' The standing limit ends today and is kept, since its end is not before the base date.
        ' The temporary limit ended yesterday and is cleared.
        Dim today As Date = Com06_ToDate(m_cn.GetSvrTime(True))
        Dim yesterday As String = today.AddDays(-1).ToString("yyyyMMdd")
        Toksk("A", today.ToString("yyyyMMdd"), 5000000, yesterday, 8000000)
        Dim msg As String = ""
        Assert.That(MDL_F09_001.JikkoYosinGendoUpdate(msg), [Is].EqualTo(C_OK), msg)
        Assert.That(Limits("A"), [Is].EqualTo(today.ToString("yyyyMMdd") & " 5000000  0 1 0009"))
    End Sub

    <Test>
    Public Sub NoLimitPastItsEnd_Returns15WithoutAnErrorText_TheScreenSaysSo()
        Toksk("A", "20991231", 5000000, "", 0)
        m_Joken.KijunYmd = "2024/07/01"
        Dim msg As String = ""
        Dim n As Integer = -1
        ' The batch start shows whatever text is left: none, or it stops on a message box.
        Assert.That(MDL_F09_001.JikkoYosinGendoUpdate(msg, n), [Is].EqualTo(15))
        Assert.That(msg, [Is].Empty)
        Assert.That(n, [Is].EqualTo(0))
        Using f = Open(), dlg As New ModalCatcher
            Ctl(Of Ctl_GcColorDate)(f, "txtKijunYmd").Value = New Date(2024, 7, 1)
            Ctl(Of Button)(f, "btnF5").PerformClick()
            Application.DoEvents()
            Assert.That(dlg.Messages.Last, [Is].EqualTo("与信限度額を更新する得意先はありません。"))
        End Using
        ' CNTER 0 and INPMAN 0001 show that A was not rewritten.
        Assert.That(Limits("A"), [Is].EqualTo("20991231 5000000  0 0 0001"))
    End Sub

    <Test>
    Public Sub ACustomerLockedElsewhere_FailsAndUndoesTheOthers()
        Toksk("A", "", 0, "20240630", 8000000)
        Toksk("B", "", 0, "20240630", 8000000)
        ' A second connection holds an update lock on B inside an open transaction, so this run
        ' cannot update B while the lock is held.
        Dim other As New Com01
        Assert.That(other.OpenUdl(IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Try
            other.BeginTrans()
            Dim ds As New DataSet
            Assert.That(other.ExecuteAdapter("SELECT CNTER FROM M32_TOKSK WITH (UPDLOCK) WHERE KAISYA_CD = @P1 AND TOKSK_CD = 'B'", ds, "", C_KAI), [Is].EqualTo(Com01Def.Com01Err.Ok))
            m_Joken.KijunYmd = "2024/07/01"
            Dim msg As String = ""
            Assert.That(MDL_F09_001.JikkoYosinGendoUpdate(msg), [Is].LessThan(C_OK))
            ' The error text names the failing customer by code.
            Assert.That(msg, Does.Contain("コード[B]"))
        Finally
            ' Rolling back in Finally releases the lock even if an assertion above fails.
            other.RollBack()
            other.Close()
        End Try
        ' A's unchanged limits and CNTER show that its update in the same run was undone when B
        ' failed.
        Assert.That(Limits("A"), [Is].EqualTo(" 0 20240630 8000000 0 0001"))
    End Sub

End Class
