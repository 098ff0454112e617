Imports System.IO
Imports System.Reflection
Imports NUnit.Framework
Imports FarPoint.Win.Spread

''' <summary>
''' LZ21 の画面を、プログラムの起動と同じ globals で、テスト用の会社 T21 (運用設定と伝区は seed の 0001 の写し)・
''' 端末 PC01 で開く。商品と伝票の行は取引の中で入れ、終わりに戻す。期間は 2024/07/01～2024/07/31、前月末は 2024/06/30。
''' </summary>
Public MustInherit Class LZ21TestBase

    ''' <summary>
    ''' Every row this base inserts uses this company code, which keeps it apart from the seed
    ''' company.
    ''' </summary>
    Protected Const C_KAI As String = "T21"
    Protected m_Dir As String
    ''' <summary>
    ''' OpenForm sets this field, and teardown disposes it before the rollback.
    ''' </summary>
    Protected m_Form As ProductProfitLossForm

    <SetUp>
    Public Sub BaseSetUp()
        Dim msg As String = ""
        m_Dir = Path.Combine(Path.GetTempPath(), "lz21_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(m_Dir)
        ' The program id is fixed to LZ21 before the command line and directories are read.
        gstrPgID = "LZ21"
        Assert.That(FK01_SetCommandLine({C_KAI, "0001", "PC01", "テスト端末"}, msg), [Is].EqualTo(0), msg)
        Assert.That(FK01_SetDirectories(TestContext.CurrentContext.TestDirectory, msg), [Is].EqualTo(0), msg)
        gstrMyPgIniFullPath = Path.Combine(m_Dir, "FkHb_LZ21.ini")
        gstrMyTmpDirNm = m_Dir
        Assert.That(FK01_OpenDb(msg), [Is].EqualTo(0), msg)
        ' Everything inserted from here on is undone by RollBack in teardown.
        gcnnMain.BeginTrans()
        ' The settings are copied before FK01_GetUnyoInfoComm reads them, so that T21 has settings
        ' to read.
        Sql("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, KEY_NM, CAPTION, UNYO_VAL) " &
            "SELECT '" & C_KAI & "', PG_ID, TAN_CD, UNYO_KEY, KEY_NM, CAPTION, UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = '0001'")
        Sql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, SUR_FUGO, ZAIK_FUGO, URIK_FUGO, MUKE_FUGO, TANKA_UPD_FL) " &
            "SELECT '" & C_KAI & "', DENKU_CD, DENKU_RM, SUR_FUGO, ZAIK_FUGO, URIK_FUGO, MUKE_FUGO, TANKA_UPD_FL FROM C06_DENKU WHERE KAISYA_CD = '0001'")
        Assert.That(FK01_GetUnyoInfoComm(msg), [Is].GreaterThanOrEqualTo(0), msg)
        gstrPgNm = "商品損益一覧表"
        gstrKaiRyk = "サンプル商事"
        InsertRows()
    End Sub

    <TearDown>
    Public Sub BaseTearDown()
        ' The form is disposed before the rollback and the closing of the connection.
        If m_Form IsNot Nothing Then m_Form.Dispose()
        m_Form = Nothing
        gcnnMain.RollBack()
        gcnnMain.Close()
        Directory.Delete(m_Dir, True)
    End Sub

    Protected Sub Sql(ByVal PI_Sql As String)
        Assert.That(gcnnMain.RunSql(PI_Sql, 0), [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Sql)
    End Sub

    ''' <summary>
    ''' TP001 在庫品・標準原価 100: 5/31 在庫 10、6/10 仕入 5、7/05 仕入 20 (2000)、7/10 売上 8 (1600)。
    ''' TP002 在庫外: 7/12 仕入 3 (600)、7/15 売上 3 (900)。
    ''' TP003 在庫品・最終仕入: 6/20 仕入 10 @90、7/20 仕入 10 @120、7/25 売上 5 (1000)。
    ''' </summary>
    Private Sub InsertRows()
        Sql("INSERT INTO M51_HIN_BNR (KAISYA_CD, HIN_BNR_KBN, HIN_BNR_CD, HIN_BNR_NM) VALUES ('T21','1','TB1','果物'), ('T21','1','TB2','雑貨')")
        ' ZAIKO_YOUHI 0 makes TP002 the non-stock item. TANA_HOU is 1 only for TP003 (last
        ' purchase), and HGEN_TNK_NUKI 100 is TP001's standard cost.
        Sql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, HIN_BNR_CD1, HIN_KBN1, ZAIKO_YOUHI, TANA_HOU, HGEN_TNK_NUKI) VALUES " &
            "('T21','TP001','りんご','りんご','TB1',1,1,0,100), ('T21','TP002','かご','かご','TB2',2,0,0,150), ('T21','TP003','ぶどう','ぶどう','TB1',1,1,1,50)")
        Sql("INSERT INTO M53_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, ST_KAZN_YMD, ST_KAZN_SUR, ST_KAZN_KIN_NUKI) VALUES " &
            "('T21','S1','TP001','2024/05/31',10,1000), ('T21','S1','TP003','2024/05/31',0,0)")
        Sql("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_YMD, KEIJO_FL, CHG_YMD) VALUES " &
            "('T21',9001,'2024/06/10',1,'2024-06-10 10:00'), ('T21',9002,'2024/07/05',1,'2024-07-05 10:00'), ('T21',9003,'2024/07/12',1,'2024-07-12 10:00'), " &
            "('T21',9004,'2024/06/20',1,'2024-06-20 10:00'), ('T21',9005,'2024/07/20',1,'2024-07-20 10:00')")
        ' TP002's lines carry an empty warehouse code, and TP002 has no movement rows below.
        Sql("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, SOUKO_CD, DENKU_CD, SUR, TANKA, KIN) VALUES " &
            "('T21',9001,1,1,'TP001','S1','110',5,100,500), ('T21',9002,1,1,'TP001','S1','110',20,100,2000), ('T21',9003,1,1,'TP002','','110',3,200,600), " &
            "('T21',9004,1,1,'TP003','S1','110',10,90,900), ('T21',9005,1,1,'TP003','S1','110',10,120,1200)")
        Sql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_YMD, KEIJO_FL) VALUES ('T21',9001,'2024/07/10',1), ('T21',9002,'2024/07/15',1), ('T21',9003,'2024/07/25',1)")
        Sql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, SOUKO_CD, DENKU_CD, SUR, KIN) VALUES " &
            "('T21',9001,1,1,'TP001','S1','510',8,1600), ('T21',9002,1,1,'TP002','','510',3,900), ('T21',9003,1,1,'TP003','S1','510',5,1000)")
        ' Worked: TP001's sale of 8 carries -800 = 8 × 100 at its standard cost. TP003's sale of 5
        ' carries -600 = 5 × 120 at its last purchase price.
        Sql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_YMD, INOUT_YMD, DENKU_CD, DATA_NO, SUR, ZEIOFF) VALUES " &
            "('T21','S1','TP001','2024/06/10','2024/06/10','110',9001,5,500), ('T21','S1','TP001','2024/07/05','2024/07/05','110',9002,20,2000), " &
            "('T21','S1','TP001','2024/07/10','2024/07/10','510',9001,-8,-800), ('T21','S1','TP003','2024/06/20','2024/06/20','110',9004,10,900), " &
            "('T21','S1','TP003','2024/07/20','2024/07/20','110',9005,10,1200), ('T21','S1','TP003','2024/07/25','2024/07/25','510',9003,-5,-600)")
    End Sub

    '---------------------------------------------------------------- 画面

    ''' <summary>起動と同じく画面を作って表示する (コンストラクタ、Load)。</summary>
    Protected Function OpenForm() As ProductProfitLossForm
        m_Form = New ProductProfitLossForm()
        ' A DialogResult of Abort after construction fails the test before the form is shown.
        Assert.That(m_Form.DialogResult, [Is].Not.EqualTo(DialogResult.Abort))
        m_Form.Show()
        Application.DoEvents()
        ' The form is also returned, so a test can use it directly.
        Return m_Form
    End Function

    Protected Function Ctl(Of T As Control)(ByVal PI_Form As Form, ByVal PI_Name As String) As T
        Dim found() As Control = PI_Form.Controls.Find(PI_Name, True)
        Assert.That(found.Length, [Is].EqualTo(1), PI_Name)
        Return DirectCast(found(0), T)
    End Function

    ''' <summary>
    ''' The grid is looked up again on each access, so it reflects the form's current grid.
    ''' </summary>
    Protected ReadOnly Property Grid As FpSpread
        Get
            Return Ctl(Of FpSpread)(m_Form, "spdMain")
        End Get
    End Property

    ''' <summary>期間・集計の単位 (0～5 分類、6 商品) ・表示 (0 合算、1 在庫分、2 在庫以外、3 2行) を入れて F1 を押す。</summary>
    Protected Sub Search(ByVal PI_Fr As String, ByVal PI_To As String, Optional ByVal PI_Tyohyo As Integer = 6, Optional ByVal PI_Hyoji As Integer = 0)
        ' Both combos are set before the period, and F1 goes through PressKey so that the form's
        ' own handler validates and searches.
        Ctl(Of Ctl_GcColorCombo)(m_Form, "AggregationCombo").SelectedIndex = PI_Tyohyo
        Ctl(Of Ctl_GcColorCombo)(m_Form, "DisplayCombo").SelectedIndex = PI_Hyoji
        Ctl(Of Ctl_GcColorDate)(m_Form, "txtKikanFr").Text = PI_Fr
        Ctl(Of Ctl_GcColorDate)(m_Form, "txtKikanTo").Text = PI_To
        PressKey(Keys.F1)
    End Sub

    Protected Sub PressKey(ByVal PI_Key As Keys)
        Dim onKeyDown As MethodInfo = GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic)
        onKeyDown.Invoke(m_Form, New Object() {New KeyEventArgs(PI_Key)})
        Application.DoEvents()
    End Sub

    ''' <summary>集計結果のシート (雛形の 2 枚の後ろ) の行を、列の文字で返す。</summary>
    Protected Function ResultRows() As List(Of String())
        Dim rows As New List(Of String())
        ' Fails with "no result sheet" when the search produced none; sheets 0 and 1 are never
        ' read.
        Assert.That(Grid.Sheets.Count, [Is].GreaterThan(2), "no result sheet")
        ' The rows of every result sheet go into one list in sheet order, so row indices run
        ' across sheet boundaries.
        For s As Integer = 2 To Grid.Sheets.Count - 1
            Dim sv As SheetView = Grid.Sheets(s)
            For r As Integer = 0 To sv.RowCount - 1
                Dim cells(sv.ColumnCount - 1) As String
                For c As Integer = 0 To sv.ColumnCount - 1
                    ' Empty cells become "" instead of Nothing.
                    cells(c) = If(sv.Cells(r, c).Value Is Nothing, "", Convert.ToString(sv.Cells(r, c).Value))
                Next
                rows.Add(cells)
            Next
        Next
        Return rows
    End Function

    ''' <summary>数の文字を比べやすい形 (末尾の 0 を除く) にする。</summary>
    Protected Shared Function Num(ByVal PI_Text As String) As Decimal
        ' Decimal equality ignores scale, so "110.660" equals 110.66D. Unlike TestBase.Num, empty
        ' text throws here.
        Return Decimal.Parse(PI_Text)
    End Function

    '---------------------------------------------------------------- メッセージボックス

End Class
