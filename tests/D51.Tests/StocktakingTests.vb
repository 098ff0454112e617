Imports System.IO
Imports NUnit.Framework

''' <summary>D51 棚卸入力: FRM_D51_001 and StocktakingQueries as FkHb_D51.exe joins them, in company "TD", terminal "TD51".</summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class StocktakingTests

    Private Const C_KAI As String = "TD"
    ''' <summary>
    ''' Every table the tests touch for company TD. Clean empties each one before and after a test.
    ''' </summary>
    Private Shared ReadOnly C_TABLES As String() = {"M50_SOUKO", "M51_HIN_BNR", "M52_HIN", "M53_SOUKO_HIN", "R31_SOUKO_HIN", "C06_DENKU", "M42_SIRSK",
        "D31_SIR_HD", "D32_SIR_BD", "WD15_TANA", "C14_ACTIVE_PG"}

    Private m_cn As Com01
    Private m_frm As FRM_D51_001

    <SetUp>
    Public Sub SetUp()
        m_cn = New Com01
        Assert.That(m_cn.OpenUdl(Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        gcnnMain = m_cn
        ' The global company code must equal C_KAI, because every seed row is written with it.
        gstrKaiCd = C_KAI
        gstrTanmatu = "TD51"
        gunyZAIKO_KJN = genmZaikoKjn.DenYmd
        gKetaTANKA_SYOSU_CALC = 2
        ' Cleaning first removes rows that a run which stopped early may have left, so they do not
        ' upset the seed.
        Clean()

        Ins("M50_SOUKO", "SOUKO_CD", "S1", "SOUKO_NM", "本社倉庫")
        Ins("M50_SOUKO", "SOUKO_CD", "S2", "SOUKO_NM", "空き倉庫")
        Ins("M51_HIN_BNR", "HIN_BNR_KBN", "1", "HIN_BNR_CD", "B1", "HIN_BNR_NM", "文具")
        Ins("M42_SIRSK", "SIRSK_CD", "SR1")
        ' Slip kind 110 has TANKA_UPD_FL 1 and 120 has 0. The H1 test shows that the purchase of
        ' kind 120, at 70, does not set the last purchase price.
        Ins("C06_DENKU", "DENKU_CD", "110", "TANKA_UPD_FL", 1)
        Ins("C06_DENKU", "DENKU_CD", "120", "TANKA_UPD_FL", 0)
        ' H1: 最終仕入、H2: 倉庫別移動平均 (四捨五入)、H3: 標準原価のケース単価 (入数 12、切上)
        Ins("M52_HIN", "HIN_CD", "H1", "HIN_NM", "ノート", "HIN_BNR_CD1", "B1", "TANA_HOU", 1, "HGEN_TNK_NUKI", 80, "KNG_HSU_FL", 0, "ZAIKO_YOUHI", 1, "SIYO_KBN", 1)
        Ins("M52_HIN", "HIN_CD", "H2", "HIN_NM", "消しゴム", "HIN_BNR_CD1", "B1", "TANA_HOU", 12, "HGEN_TNK_NUKI", 40, "KNG_HSU_FL", 2, "ZAIKO_YOUHI", 1, "SIYO_KBN", 1)
        Ins("M52_HIN", "HIN_CD", "H3", "HIN_NM", "鉛筆", "TANA_HOU", 0, "TANKA_FL", 1, "HIRI_SUR", 12, "HGEN_CASE_TNK_NUKI", 310, "KNG_HSU_FL", 1, "ZAIKO_YOUHI", 1, "SIYO_KBN", 1)
        ' Opening stock in warehouse S1: H1 has 100 units at 8000, H2 has 50 at 2000, and H3 has
        ' 24 at 600.
        Ins("M53_SOUKO_HIN", "SOUKO_CD", "S1", "HIN_CD", "H1", "ST_KAZN_YMD", "2024/03/31", "ST_KAZN_SUR", 100, "ST_KAZN_KIN_NUKI", 8000)
        Ins("M53_SOUKO_HIN", "SOUKO_CD", "S1", "HIN_CD", "H2", "ST_KAZN_YMD", "2024/03/31", "ST_KAZN_SUR", 50, "ST_KAZN_KIN_NUKI", 2000)
        Ins("M53_SOUKO_HIN", "SOUKO_CD", "S1", "HIN_CD", "H3", "ST_KAZN_YMD", "2024/03/31", "ST_KAZN_SUR", 24, "ST_KAZN_KIN_NUKI", 600)
        ' Movements into S1: H1 gets 50 for 4500 and later 10 for 950, and H2 gets 20 for 1000.
        Mov("H1", "2024/05/10", "2024/05/10", 50, 4500)
        Mov("H2", "2024/06/05", "2024/06/05", 20, 1000)
        Mov("H1", "2024/07/10", "2024/07/10", 10, 950)
        ' Purchases of H1 at 90, 70 and 95, in date order.
        Sir(1, "2024/05/10", "H1", "110", 90)
        Sir(2, "2024/06/20", "H1", "120", 70)
        Sir(3, "2024/07/10", "H1", "110", 95)

        m_frm = New FRM_D51_001
        m_frm.Show()
        Application.DoEvents()
    End Sub

    <TearDown>
    Public Sub TearDown()
        m_frm.Dispose()
        Clean()
        m_cn.Close()
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, C_KAI)
        Next
    End Sub

    ''' <summary>INSERT INTO PI_Table (KAISYA_CD, name1, name2 ...) of the company with the values that follow each name.</summary>
    Private Sub Ins(ByVal PI_Table As String, ByVal ParamArray PI_NameVal() As Object)
        ' Names and values come in pairs after the table, and KAISYA_CD with C_KAI always leads.
        ' Each value gets the next parameter number, so Ins("M50_SOUKO", "SOUKO_CD", "S1") gives
        ' (KAISYA_CD, SOUKO_CD) VALUES (@P1, @P2). An odd argument count leaves a name without a
        ' value and fails on PI_NameVal(i + 1).
        Dim cols As New List(Of String) From {"KAISYA_CD"}
        Dim vals As New List(Of Object) From {C_KAI}
        Dim ps As New List(Of String) From {"@P1"}
        For i As Integer = 0 To PI_NameVal.Length - 1 Step 2
            cols.Add(CStr(PI_NameVal(i)))
            vals.Add(PI_NameVal(i + 1))
            ' vals.Count, taken after the Add, is the number of the value just added.
            ps.Add("@P" & vals.Count)
        Next
        ' A failing insert fails the test with the table name as its message.
        Assert.That(m_cn.RunSql("INSERT INTO " & PI_Table & " (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", ps) & ")", 0, vals.ToArray),
                    [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Table)
    End Sub

    Private Sub Mov(ByVal PI_Hin As String, ByVal PI_DenYmd As String, ByVal PI_InoutYmd As String, ByVal PI_Sur As Decimal, ByVal PI_Zeioff As Decimal)
        ' Both dates are taken so a test can set them apart; the warehouse is always S1.
        Ins("R31_SOUKO_HIN", "SOUKO_CD", "S1", "HIN_CD", PI_Hin, "DEN_YMD", PI_DenYmd, "INOUT_YMD", PI_InoutYmd, "SUR", PI_Sur, "ZEIOFF", PI_Zeioff)
    End Sub

    ''' <summary>A purchase slip of one line at the unit price PI_Tanka (without tax).</summary>
    Private Sub Sir(ByVal PI_DataNo As Integer, ByVal PI_Ymd As String, ByVal PI_Hin As String, ByVal PI_Denku As String, ByVal PI_Tanka As Decimal)
        Ins("D31_SIR_HD", "DATA_NO", PI_DataNo, "DEN_YMD", PI_Ymd, "SIRSK_CD", "SR1")
        Ins("D32_SIR_BD", "DATA_NO", PI_DataNo, "MEI_SEQ", 1, "LINE_NO", 1, "HIN_CD", PI_Hin, "DENKU_CD", PI_Denku, "TANKA_ZEIOFF", PI_Tanka)
    End Sub

    Private Function Rows(ByVal PI_Sql As String) As DataRowCollection
        Dim ds As New DataSet
        ' C_KAI is passed as @P1, and the return code is not checked.
        m_cn.ExecuteAdapter(PI_Sql, ds, "", C_KAI)
        Return ds.Tables(0).Rows
    End Function

    ''' <summary>The list as text: one line a row, the named columns joined by "|".</summary>
    Private Function Grid(ByVal ParamArray PI_Cols() As FRM_D51_001.enmCol) As String()
        Dim lst As New List(Of String)
        With m_frm.spdMain_Sheet1
            For r As Integer = 0 To .RowCount - 1
                Dim vals As New List(Of String)
                For Each c As FRM_D51_001.enmCol In PI_Cols
                    Dim v As Object = .Cells(r, c).Value
                    ' Nothing shows as empty, strings as they are, and numbers in invariant
                    ' culture with at most two decimals, so 50.330 shows as 50.33 and 9.00 as 9.
                    vals.Add(If(v Is Nothing, "", If(TypeOf v Is String, CStr(v), CDec(v).ToString("0.##", Globalization.CultureInfo.InvariantCulture))))
                Next
                lst.Add(String.Join("|", vals))
            Next
        End With
        Return lst.ToArray
    End Function

    ''' <summary>表示 with the warehouse and date typed in; the messages that it shows.</summary>
    Private Function Hyoji(ByVal PI_Souko As String, ByVal PI_Ymd As String) As List(Of String)
        m_frm.txtSoukoCd.Text = PI_Souko
        m_frm.txtDenYmd.Text = PI_Ymd
        ' The catcher collects the texts of the message boxes shown during the click.
        Using c As New ModalCatcher
            m_frm.btnHyoji.PerformClick()
            Return c.Messages
        End Using
    End Function

    ''' <summary>Counted quantities typed into the list (by item code), then F5.</summary>
    Private Function Touroku(ByVal ParamArray PI_HinSur() As Object) As List(Of String)
        With m_frm.spdMain_Sheet1
            For i As Integer = 0 To PI_HinSur.Length - 1 Step 2
                For r As Integer = 0 To .RowCount - 1
                    ' Every row whose item code matches gets the quantity; codes not in the list
                    ' change nothing.
                    If CStr(.Cells(r, FRM_D51_001.enmCol.HinCd).Value) = CStr(PI_HinSur(i)) Then .Cells(r, FRM_D51_001.enmCol.InpSur).Value = PI_HinSur(i + 1)
                Next
            Next
        End With
        Using c As New ModalCatcher
            m_frm.btnF5.PerformClick()
            Return c.Messages
        End Using
    End Function

    <Test>
    Public Sub Hyoji_ListsTheBookStockWithLastPurchaseAndWarehouseAverage_AndMakesTheTerminalsWork()
        ' A row of another terminal is seeded to show that showing the list leaves it alone.
        Ins("WD15_TANA", "TANID", "OTHER", "DATA_FL", 1, "SOUKO_CD", "S1", "HIN_CD", "H1", "TANA_SUR", 5)
        ' In the list checked below, H2 has 50 + 20 = 70 units with an average of (2000 + 1000) /
        ' 70 = 42.857, shown as 42.86.
        Assert.That(Hyoji("S1", "2024/06/30"), [Is].Empty)
        Assert.That(m_frm.lblSoukoNm.Text, [Is].EqualTo("本社倉庫"))
        ' H1: 100 + 50 (the purchase of 07/10 lies after the date); last price 90 (the later 95 and the return at 70 do not count);
        ' average (8000 + 4500) / 150. H3 is priced by the case: average 600 / 24 = 25 × 12.
        Assert.That(Grid(FRM_D51_001.enmCol.HinCd, FRM_D51_001.enmCol.ChoboSur, FRM_D51_001.enmCol.LastSirTnk, FRM_D51_001.enmCol.SoukoAvgTnk,
                         FRM_D51_001.enmCol.TanaHouNm, FRM_D51_001.enmCol.HyokaTnk, FRM_D51_001.enmCol.TanaSur),
                    [Is].EqualTo({"H1|150|90|83.33|最終仕入|90|0", "H2|70|0|42.86|倉庫別移動平均|42.86|0", "H3|24|0|300|標準原価|310|0"}))
        Assert.That(m_frm.btnF5.Enabled, [Is].True)
        Dim wk = Rows("SELECT TANID, DATA_FL, SOUKO_CD, HIN_CD FROM WD15_TANA WHERE KAISYA_CD = @P1 ORDER BY TANID, HIN_CD")
        ' This terminal's rows are written anew with DATA_FL 0, while the row of OTHER is kept.
        Assert.That(wk.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)),
                    [Is].EqualTo({"OTHER|1|S1|H1", "TD51|0|S1|H1", "TD51|0|S1|H2", "TD51|0|S1|H3"}), "this terminal's rows anew, another's kept")
    End Sub

    <Test>
    Public Sub F5_AddsTheCountedQuantities_AndShowsTheSumsPerItem()
        Hyoji("S1", "2024/06/30")
        ' Counts add up per item across F5 presses, e.g. H1 gets 30 + 20.33 = 50.33.
        Assert.That(Touroku("H1", 30, "H2", 9, "H3", 7), [Is].Empty)
        Assert.That(Touroku("H1", 20.33D), [Is].Empty)
        ' H1 at the last price 90, cut: 2700 + 1829.7 → 1829; H2 at the average 42.86, rounded: 385.74 → 386; H3 at the case price 310 / 12, up: 180.83 → 181.
        Assert.That(Grid(FRM_D51_001.enmCol.HinCd, FRM_D51_001.enmCol.TanaSur, FRM_D51_001.enmCol.TanaKin, FRM_D51_001.enmCol.InpSur),
                    [Is].EqualTo({"H1|50.33|4529|", "H2|9|386|", "H3|7|181|"}))
        ' Each F5 leaves its own DATA_FL 1 rows. CALC_FL equals the item's seeded TANA_HOU: 1, 12
        ' and 0 for H1, H2 and H3.
        Dim wk = Rows("SELECT HIN_CD, CALC_FL, TANA_SUR FROM WD15_TANA WHERE KAISYA_CD = @P1 AND DATA_FL = 1 ORDER BY HIN_CD, TANA_SUR")
        Assert.That(wk.Cast(Of DataRow).Select(Function(r) r(0).ToString & "|" & r(1).ToString & "|" & CDec(r(2)).ToString("0.##")),
                    [Is].EqualTo({"H1|1|20.33", "H1|1|30", "H2|12|9", "H3|0|7"}))

        ' Showing the list again resets every counted total to 0.
        Hyoji("S1", "2024/06/30")
        Assert.That(Grid(FRM_D51_001.enmCol.TanaSur), [Is].EqualTo({"0", "0", "0"}), "表示 starts the count anew")
    End Sub

    <Test>
    Public Sub Hyoji_WrongConditions_GiveTheirMessage()
        Assert.That(Hyoji("S1", "2024/06/30"), [Is].Empty)
        ' Each wrong condition gives exactly one message.
        Assert.That(Hyoji("", "2024/06/30"), [Is].EqualTo({"倉庫コードを入力して下さい。"}))
        Assert.That(Hyoji("S9", "2024/06/30"), [Is].EqualTo({"倉庫コードが倉庫マスタに登録されていません。"}))
        Assert.That(Hyoji("S1", "2024/02/30"), [Is].EqualTo({"棚卸日が正しい日付ではありません。"}))
        Assert.That(Hyoji("S1", ""), [Is].EqualTo({"棚卸日を入力して下さい。"}))
        ' A range whose From code is greater than its To code is refused.
        m_frm.txtHinCdFr.Text = "H3" : m_frm.txtHinCdTo.Text = "H1"
        Assert.That(Hyoji("S1", "2024/06/30"), [Is].EqualTo({"商品コードの範囲指定が不正です。"}))
        m_frm.txtHinCdFr.Text = "" : m_frm.txtHinCdTo.Text = ""
        ' S2 has no stock, so the list is emptied and F5 is disabled.
        Assert.That(Hyoji("S2", "2024/06/30"), [Is].EqualTo({"該当するデータはありませんでした"}))
        Assert.That(m_frm.btnF5.Enabled, [Is].False)
        Assert.That(m_frm.spdMain_Sheet1.RowCount, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub Hyoji_NarrowsByItemRangeAndClass_AndDatesByTheStockBasis()
        ' Dated 06/25 on the slip, moved in on 07/02.
        Mov("H2", "2024/06/25", "2024/07/02", 5, 200)
        ' The new H2 movement is dated on the slip before the stocktaking date and moved in after
        ' it, so the slip-date basis counts it: 70 + 5 = 75. H2 is the only item from H2 up with
        ' class B1, since H3 has no class.
        m_frm.txtHinCdFr.Text = "H2"
        m_frm.txtHinBnrCd.Text = "B1"
        Hyoji("S1", "2024/06/30")
        Assert.That(Grid(FRM_D51_001.enmCol.HinCd, FRM_D51_001.enmCol.ChoboSur), [Is].EqualTo({"H2|75"}))
        ' With the HaitYmd basis the movement counts on its in date, which falls after the
        ' stocktaking date, so it drops out and 70 remains.
        gunyZAIKO_KJN = genmZaikoKjn.HaitYmd
        Hyoji("S1", "2024/06/30")
        Assert.That(Grid(FRM_D51_001.enmCol.HinCd, FRM_D51_001.enmCol.ChoboSur), [Is].EqualTo({"H2|70"}))
        m_frm.txtHinCdFr.Text = ""
        ' A range up to H1 with no class filter leaves only H1.
        m_frm.txtHinCdTo.Text = "H1"
        m_frm.txtHinBnrCd.Text = ""
        Hyoji("S1", "2024/06/30")
        Assert.That(Grid(FRM_D51_001.enmCol.HinCd), [Is].EqualTo({"H1"}))
    End Sub

    <Test>
    Public Sub Load_RegistersItsWindowForTheMenu()
        AssertShownFormRegistersItsWindow("D51", New FRM_D51_001)
    End Sub

End Class
