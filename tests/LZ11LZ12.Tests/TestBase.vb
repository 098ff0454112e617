Imports System.IO
Imports System.Reflection
Imports NUnit.Framework
Imports FarPoint.Win.Spread

''' <summary>
''' LZ11 / LZ12 の画面を、起動と同じ globals で、テスト用の会社 T11 (運用設定と伝区は seed の 0001 の写し)・端末 PC01 で
''' 開く。商品・在庫・伝票の行は取引の中で入れ、終わりに戻す。期間は 2024/07/01～2024/07/31。
''' </summary>
Public MustInherit Class TestBase

    ''' <summary>
    ''' Every row the setup inserts uses this company code, which keeps the test data apart from the
    ''' seed company.
    ''' </summary>
    Protected Const C_KAI As String = "T11"
    ''' <summary>
    ''' A temp folder for each test. It also becomes gstrMyTmpDirNm, holds the ini file, and is
    ''' deleted with its contents in teardown.
    ''' </summary>
    Protected m_Dir As String

    <SetUp>
    Public Sub BaseSetUp()
        Dim msg As String = ""
        m_Dir = Path.Combine(Path.GetTempPath(), "lz11_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(m_Dir)
        ' gstrPgID comes from the derived class's PgId and is set before the command line and
        ' directories are read.
        gstrPgID = PgId
        Assert.That(FK01_SetCommandLine(CommandLine(), msg), [Is].EqualTo(0), msg)
        Assert.That(FK01_SetDirectories(TestContext.CurrentContext.TestDirectory, msg), [Is].EqualTo(0), msg)
        gstrMyPgIniFullPath = Path.Combine(m_Dir, "FkHb_" & PgId & ".ini")
        gstrMyTmpDirNm = m_Dir
        Assert.That(FK01_OpenDb(msg), [Is].EqualTo(0), msg)
        ' Everything inserted from here on is inside this transaction and is undone by RollBack in
        ' teardown.
        gcnnMain.BeginTrans()
        ' The seed company's settings are copied to T11 before FK01_GetUnyoInfoComm reads them; in
        ' the reverse order it would read a company with no settings.
        Sql("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, KEY_NM, CAPTION, UNYO_VAL) " &
            "SELECT '" & C_KAI & "', PG_ID, TAN_CD, UNYO_KEY, KEY_NM, CAPTION, UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = '0001'")
        Sql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, SUR_FUGO, ZAIK_FUGO, URIK_FUGO, MUKE_FUGO, TANKA_UPD_FL) " &
            "SELECT '" & C_KAI & "', DENKU_CD, DENKU_RM, SUR_FUGO, ZAIK_FUGO, URIK_FUGO, MUKE_FUGO, TANKA_UPD_FL FROM C06_DENKU WHERE KAISYA_CD = '0001'")
        ' Grants both programs to TAN_CD 0001, the second command-line value, with KYOKA_KBN 63.
        Sql("INSERT INTO M30_KENGEN (KAISYA_CD, TAN_CD, PG_ID, KYOKA_KBN) VALUES ('" & C_KAI & "', '0001', 'LZ11', 63), ('" & C_KAI & "', '0001', 'LZ12', 63)")
        Assert.That(FK01_GetUnyoInfoComm(msg), [Is].GreaterThanOrEqualTo(0), msg)
        ' The LZ11 tests expect gstrKaiRyk inside the label of the company-total row.
        gstrPgNm = If(PgId = "LZ11", "商品在庫一覧表", "商品台帳")
        gstrKaiRyk = "サンプル商事"
        InsertRows()
    End Sub

    <TearDown>
    Public Sub BaseTearDown()
        ' CloseForm runs first, so no form is still open when the transaction rolls back and the
        ' connection closes.
        CloseForm()
        gcnnMain.RollBack()
        gcnnMain.Close()
        Directory.Delete(m_Dir, True)
    End Sub

    Protected MustOverride ReadOnly Property PgId As String

    ''' <summary>
    ''' Company, user, terminal code and terminal name, in the order the program receives them.
    ''' </summary>
    Protected Overridable Function CommandLine() As String()
        Return {C_KAI, "0001", "PC01", "テスト端末"}
    End Function

    Protected MustOverride Sub CloseForm()

    Protected Sub Sql(ByVal PI_Sql As String)
        ' RunSql must return Ok, and the SQL text becomes the failure message.
        Assert.That(gcnnMain.RunSql(PI_Sql, 0), [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Sql)
    End Sub

    ''' <summary>
    ''' 倉庫 S1 (事業所 J1)・S2 (事業所 J2)、分類 B1 (文具)・B2 (紙)。
    ''' TP001 最終仕入 (B1): S1 に 6/30 在庫 10。6/10 仕入 5 @100 (繰越前)、7/05 仕入 20 @120、7/10 売上 8。S2 に在庫 4、動きなし。
    ''' TP002 標準原価 50 (B2): S1 に在庫 0、7/20 仕入 6、7/25 売上 2。
    ''' TP003 標準原価 30 (B1): S1 に在庫 0、動きなし、休止品 (使用区分 0)。
    ''' </summary>
    Private Sub InsertRows()
        Sql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM, JIGYOU_CD) VALUES ('T11','S1','第一倉庫','第一','J1'), ('T11','S2','第二倉庫','第二','J2')")
        Sql("INSERT INTO M51_HIN_BNR (KAISYA_CD, HIN_BNR_KBN, HIN_BNR_CD, HIN_BNR_NM) VALUES ('T11','1','B1','文具'), ('T11','1','B2','紙')")
        ' TANA_HOU is 1 only for TP001, which the list shows as last-purchase valuation; SIYO_KBN
        ' 0 marks TP003 as the inactive item.
        Sql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, HIN_KM, HIN_BNR_CD1, HIN_KBN1, ZAIKO_YOUHI, SIYO_KBN, TANA_HOU, HGEN_TNK_NUKI) VALUES " &
            "('T11','TP001','ボールペン','ボールペン','ﾎﾞｰﾙﾍﾟﾝ','B1','1',1,1,1,90), ('T11','TP002','ノート','ノート','ﾉｰﾄ','B2','2',1,1,0,50), " &
            "('T11','TP003','消しゴム','消しゴム','ｹｼｺﾞﾑ','B1','1',1,0,0,30)")
        ' SAITEI_ZAI 30 for TP001 in S1 is the minimum that the detail dialog's below-minimum
        ' filter is tested against.
        Sql("INSERT INTO M53_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, ST_KAZN_YMD, ST_KAZN_SUR, ST_KAZN_KIN_NUKI, SAITEI_ZAI, SAIDAI_ZAI) VALUES " &
            "('T11','S1','TP001','2024/05/31',5,500,30,100), ('T11','S2','TP001','2024/05/31',4,400,0,0), " &
            "('T11','S1','TP002','2024/05/31',0,0,0,3), ('T11','S1','TP003','2024/05/31',0,0,0,0)")
        Sql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM) VALUES ('T11','SR1','仕入先一')")
        Sql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('T11','TK1','得意先一')")
        Sql("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, APPROVAL_FL, CHG_YMD) VALUES " &
            "('T11',9001,9001,'2024/06/10','SR1',4,'2024-06-10 10:00'), ('T11',9002,9002,'2024/07/05','SR1',4,'2024-07-05 10:00'), " &
            "('T11',9003,9003,'2024/07/20','SR1',4,'2024-07-20 10:00')")
        Sql("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, SOUKO_CD, DENKU_CD, SUR, TANKA, TANKA_ZEIOFF, KIN, ZEIOFF) VALUES " &
            "('T11',9001,1,1,'TP001','S1','110',5,100,100,500,500), ('T11',9002,1,1,'TP001','S1','110',20,120,120,2400,2400), " &
            "('T11',9003,1,1,'TP002','S1','110',6,50,50,300,300)")
        Sql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, TOKSK_CD, APPROVAL_FL) VALUES ('T11',9001,9001,'2024/07/10','TK1',4), ('T11',9002,9002,'2024/07/25','TK1',4)")
        Sql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, SOUKO_CD, DENKU_CD, SUR, TANKA, GENTANKA, KIN) VALUES " &
            "('T11',9001,1,1,'TP001','S1','510',8,200,120,1600), ('T11',9002,1,1,'TP002','S1','510',2,80,50,160)")
        ' Purchases are stored with positive quantities and sales with negative ones; TP001's sale
        ' of 8 carries -960 = 8 × 120.
        Sql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DENKU_CD, DATA_NO, SUR, ZEIOFF) VALUES " &
            "('T11','S1','TP001','2024/06/10','2024/06/10','1','110',9001,5,500), ('T11','S1','TP001','2024/07/05','2024/07/05','1','110',9002,20,2400), " &
            "('T11','S1','TP001','2024/07/10','2024/07/10','5','510',9001,-8,-960), ('T11','S1','TP002','2024/07/20','2024/07/20','1','110',9003,6,300), " &
            "('T11','S1','TP002','2024/07/25','2024/07/25','5','510',9002,-2,-100)")
    End Sub

    '---------------------------------------------------------------- 画面

    Protected Function Ctl(Of T As Control)(ByVal PI_Form As Form, ByVal PI_Name As String) As T
        ' Nested controls are searched too. Exactly one match is required, so a renamed or
        ' duplicated control fails with its name.
        Dim found() As Control = PI_Form.Controls.Find(PI_Name, True)
        Assert.That(found.Length, [Is].EqualTo(1), PI_Name)
        ' DirectCast throws if the control found is not of type T.
        Return DirectCast(found(0), T)
    End Function

    Protected Sub PressKey(ByVal PI_Form As Form, ByVal PI_Key As Keys)
        ' OnKeyDown is protected, so reflection calls it to run the form's key handling as a real
        ' key press would; DoEvents then processes whatever it posted.
        Dim onKeyDown As MethodInfo = GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic)
        onKeyDown.Invoke(PI_Form, New Object() {New KeyEventArgs(PI_Key)})
        Application.DoEvents()
    End Sub

    ''' <summary>シートの行を列の文字で返す。</summary>
    Protected Shared Function Rows(ByVal PI_Sheet As SheetView) As List(Of String())
        Dim lst As New List(Of String())
        For r As Integer = 0 To PI_Sheet.RowCount - 1
            ' Each row array is sized to the column count, so column indices match the grid's.
            Dim cells(PI_Sheet.ColumnCount - 1) As String
            For c As Integer = 0 To PI_Sheet.ColumnCount - 1
                ' Empty cells become "" instead of Nothing, so the comparisons in the tests never
                ' meet null.
                cells(c) = If(PI_Sheet.Cells(r, c).Value Is Nothing, "", Convert.ToString(PI_Sheet.Cells(r, c).Value))
            Next
            lst.Add(cells)
        Next
        Return lst
    End Function

    Protected Shared Function Num(ByVal PI_Text As String) As Decimal
        ' Empty text counts as 0; any other text is parsed with the current culture.
        Return If(PI_Text = "", 0D, Decimal.Parse(PI_Text))
    End Function

    '---------------------------------------------------------------- メッセージボックス

End Class
