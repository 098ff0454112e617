Imports System.Threading
Imports NUnit.Framework
Imports FarPoint.Win.Spread

''' <summary>LZ12 商品台帳: LZ11 の明細行から渡される条件で、商品の入出庫と前期繰越・残高・期末残高を出す。</summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class LZ12Tests
    Inherits TestBase

    ''' <summary>
    ''' The ledger form. Open creates it; CloseForm or a test disposes it before it is reopened.
    ''' </summary>
    Private m_Form As FRM_LZ12_001

    ' 台帳の列: 0 倉庫 1 日付 2 伝区 3 伝票No 5 相手先 6 単価 7 仕入 8 売上 9 入庫・生産 10 出庫・部品 11 残高

    Protected Overrides ReadOnly Property PgId As String
        Get
            Return "LZ12"
        End Get
    End Property

    ''' <summary>
    ''' These tests change no printer settings, so only the form needs closing before the rollback.
    ''' </summary>
    Protected Overrides Sub CloseForm()
        If m_Form IsNot Nothing Then m_Form.Dispose()
        m_Form = Nothing
    End Sub

    ''' <summary>LZ11 が渡す追加パラメータ (0, 倉庫, 商品, 期間From, 期間To, 品名順, 倉庫の事業所) で開く。</summary>
    Private Function Open(ByVal PI_Souko As String, ByVal PI_Hin As String, Optional ByVal PI_Jigyou As String = "Blank") As List(Of String())
        Dim msg As String = ""
        ' The conditions are set first and the form is built after, in the same order as a launch.
        ' Any result other than C_OK fails the test with msg as its text.
        Assert.That(MDL_LZ12_Main.SetJoken({"", "0", PI_Souko, PI_Hin, "2024/07/01", "2024/07/31", "0", PI_Jigyou}, msg), [Is].EqualTo(C_OK), msg)
        m_Form = New FRM_LZ12_001()
        m_Form.Show()
        Application.DoEvents()
        ' The rows are read right after the first DoEvents, so the form must have filled sheet 0
        ' during Show and Load.
        Return Rows(Ctl(Of FpSpread)(m_Form, "spdMain").Sheets(0))
    End Function

    <Test>
    Public Sub Ledger_ShowsTheItemsMovementsPerWarehouse_FromOpeningToClosingStock()
        Dim rows As List(Of String()) = Open("", "TP001")
        Assert.That(Ctl(Of Label)(m_Form, "lblHin").Text, [Is].EqualTo("TP001  ボールペン"))
        ' 第一: 5/31 の 5 と 6/10 の仕入 5 が前期繰越、7/05 仕入 20、7/10 売上 8。第二: 動きなし
        Assert.That(rows.Select(Function(r) r(0) & "|" & r(1) & "|" & r(2) & "|" & r(3) & "|" & r(5)),
                    [Is].EqualTo({"第一||前期繰越||", "|2024/07/05|仕入|9002|仕入先一", "|2024/07/10|掛売上|9001|得意先一", "||期末残高||",
                                  "第二||前期繰越||", "||期末残高||"}))
        ' Worked balances: the first warehouse starts at 5 + 5 = 10, then goes to 10 + 20 = 30 and
        ' 30 - 8 = 22, which is also its closing row. The second warehouse stays at 4.
        Assert.That(rows.Select(Function(r) Num(r(11))), [Is].EqualTo({10D, 30D, 22D, 22D, 4D, 4D}))
        Assert.That({Num(rows(1)(6)), Num(rows(1)(7)), Num(rows(2)(8))}, [Is].EqualTo({120D, 20D, 8D}))
        ' 起動の登録にこの画面のウィンドウを記録する (LZ11 はこれを待つ)
        Dim ds As New DataSet
        ' The query requires a non-zero HWND for this company, terminal and program, so a
        ' registration without a window handle fails.
        Assert.That(gcnnMain.ExecuteAdapter("SELECT HWND FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'T11' AND TANID = 'PC01' AND PG_ID = 'LZ12' AND HWND <> 0", ds, ""),
                    [Is].EqualTo(Com01Def.Com01Err.Ok))
    End Sub

    <Test>
    Public Sub WarehouseOrOffice_FromTheWarehouseLayouts_LimitTheLedger()
        ' S2 limits the ledger to the second warehouse, which has only opening and closing rows;
        ' office J1 keeps only S1's rows.
        Assert.That(Open("S2", "TP001").Select(Function(r) r(0) & r(2)), [Is].EqualTo({"第二前期繰越", "期末残高"}))
        ' The first form is disposed before reopening, because Open replaces m_Form with a new
        ' one.
        m_Form.Dispose()
        Assert.That(Open("", "TP001", "J1").Select(Function(r) r(0) & r(2)), [Is].EqualTo({"第一前期繰越", "仕入", "掛売上", "期末残高"}))
    End Sub

    <Test>
    Public Sub TransfersAndProduction_MoveTheBalance()
        ' 7/15 第一→第二へ 3 移動、7/20 TP001 を 2 使って TP002 を 5 完成 (第一)
        Sql("UPDATE C06_DENKU SET DENKU_RM = '移動', ZAIK_FUGO = 1 WHERE KAISYA_CD = 'T11' AND DENKU_CD = '710'")
        Sql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, ZAIK_FUGO) VALUES ('T11','A10','完成',1)")
        Sql("INSERT INTO D41_NYUSYU_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, NYUSOUKO_CD, SYUSOUKO_CD) VALUES ('T11',9101,9101,'2024/07/15','S2','S1')")
        Sql("INSERT INTO D42_NYUSYU_BD (KAISYA_CD, DATA_NO, LINE_NO, HIN_CD, DENKU_CD, SUR) VALUES ('T11',9101,1,'TP001','710',3)")
        Sql("INSERT INTO D61_PRD_HD (KAISYA_CD, DATA_NO, DEN_NO, PRD_STATE, START_YMD, END_YMD, KANSEIHIN_CD, SOUKO_CD, SUR, TANKA) VALUES ('T11',9201,9201,2,'2024/07/20','2024/07/20','TP002','S1',5,60)")
        Sql("INSERT INTO D62_PRD_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, SOUKO_CD, DENKU_CD, SUR) VALUES ('T11',9201,1,1,'TP001','S1','A11',2)")
        ' These movement rows carry the quantities the ledger adds up: -3 and +3 between the
        ' warehouses for the transfer, and in S1 -2 of TP001 used and +5 of TP002 made.
        Sql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_YMD, INOUT_YMD, DENKU_CD, DATA_NO, SUR) VALUES " &
            "('T11','S1','TP001','2024/07/15','2024/07/15','710',9101,-3), ('T11','S2','TP001','2024/07/15','2024/07/15','710',9101,3), " &
            "('T11','S1','TP001','2024/07/20','2024/07/20','A11',9201,-2), ('T11','S1','TP002','2024/07/20','2024/07/20','A10',9201,5)")
        Dim rows As List(Of String()) = Open("", "TP001")
        ' Worked: the first warehouse goes 22 - 3 = 19, then 19 - 2 = 17; the second goes 4 + 3 =
        ' 7. For a transfer the counterpart column names the other warehouse, and for parts it
        ' names the warehouse itself.
        Assert.That(rows.Select(Function(r) r(2) & " " & r(5) & " " & CInt(Num(r(11)))),
                    [Is].EqualTo({"前期繰越  10", "仕入 仕入先一 30", "掛売上 得意先一 22", "移動 （第二へ出庫） 19", "部品 第一 17", "期末残高  17",
                                  "前期繰越  4", "移動 （第一から入庫） 7", "期末残高  7"}))
        m_Form.Dispose()
        rows = Open("S1", "TP002")
        ' Worked for TP002 in S1: 0 + 6 = 6, the completion adds 5 in column 9 to reach 11, and
        ' the sale of 2 leaves 9.
        Assert.That(rows.Select(Function(r) r(2) & " " & CInt(Num(r(9))) & " " & CInt(Num(r(11)))), [Is].EqualTo({"前期繰越 0 0", "仕入 0 6", "完成 5 11", "掛売上 0 9", "期末残高 0 9"}))
    End Sub

    <Test>
    Public Sub StartedWithoutTheLineOfLZ11_SaysSo()
        Dim msg As String = ""
        ' Only three of the eight parameters are passed, so SetJoken returns a negative value
        ' along with a message.
        Assert.That(MDL_LZ12_Main.SetJoken({"", "0", "TP001"}, msg), [Is].LessThan(0))
        Assert.That(msg, Does.StartWith("起動パラメータが不足しています"))
    End Sub

End Class
