Imports System.IO
Imports System.Reflection
Imports NUnit.Framework
Imports FarPoint.Win.Spread

''' <summary>
''' LZ62 の画面を、プログラムの起動と同じ globals で、テスト用の会社 T37 (運用設定と伝区は seed の 0001 の写し)・
''' 端末 PC01 で開く。品目・倉庫・生産伝票の行は取引の中で入れ、終わりに戻す。
''' </summary>
Public MustInherit Class LZ62TestBase

    Protected Const C_KAI As String = "T37"
    Protected m_Dir As String
    Protected m_Form As FRM_LZ62_001

    <SetUp>
    Public Sub BaseSetUp()
        Dim msg As String = ""
        ' Each test gets its own directory under a fresh GUID, so runs cannot share files;
        ' BaseTearDown deletes it again.
        m_Dir = Path.Combine(Path.GetTempPath(), "lz62_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(m_Dir)
        gstrPgID = "LZ62"
        ' The argument array is read in its given order and msg comes back as the reason, so any
        ' nonzero return fails the test with that text; the next two calls follow the same
        ' pattern.
        Assert.That(FK01_SetCommandLine({C_KAI, "0001", "PC01", "テスト端末"}, msg), [Is].EqualTo(0), msg)
        Assert.That(FK01_SetDirectories(TestContext.CurrentContext.TestDirectory, msg), [Is].EqualTo(0), msg)
        ' Assigned after FK01_SetDirectories, so this per-test directory is the value in force
        ' whatever that call left in the global.
        gstrMyTmpDirNm = m_Dir
        Assert.That(FK01_OpenDb(msg), [Is].EqualTo(0), msg)
        ' Every row written from here on, including the copied settings, lives in this
        ' transaction; BaseTearDown rolls it back, so no test data stays behind.
        gcnnMain.BeginTrans()
        ' Copies company 0001's operation settings under T37 but leaves out the rows whose PG_ID
        ' is LZ62, so the screen under test finds no LZ62 rows of its own for T37.
        Sql("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, KEY_NM, CAPTION, UNYO_VAL) " &
            "SELECT '" & C_KAI & "', PG_ID, TAN_CD, UNYO_KEY, KEY_NM, CAPTION, UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID <> 'LZ62'")
        ' Slip categories are copied whole, with no filter on program or category.
        Sql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM) SELECT '" & C_KAI & "', DENKU_CD, DENKU_RM FROM C06_DENKU WHERE KAISYA_CD = '0001'")
        ' Runs after both copies so it reads the T37 rows; any non-negative return passes here,
        ' unlike the exact 0 required above.
        Assert.That(FK01_GetUnyoInfoComm(msg), [Is].GreaterThanOrEqualTo(0), msg)
        ' Set after the settings read; this short name is the one shown in the grand total label
        ' that ReportTests expects (＊テスト工業計＊).
        gstrKaiRyk = "テスト工業"
        ' Seed rows go in last, inside the same transaction as the copied settings.
        InsertRows()
    End Sub

    <TearDown>
    Public Sub BaseTearDown()
        ' m_Form is Nothing when a test failed before OpenForm or never opened the screen.
        If m_Form IsNot Nothing Then m_Form.Dispose()
        m_Form = Nothing
        ' The transaction opened in BaseSetUp is ended on its own connection before that
        ' connection closes.
        gcnnMain.RollBack()
        gcnnMain.Close()
        Directory.Delete(m_Dir, True)
    End Sub

    Protected Sub Sql(ByVal PI_Sql As String)
        ' Any result other than Ok fails the test, with the SQL text as the message.
        Assert.That(gcnnMain.RunSql(PI_Sql, 0), [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Sql)
    End Sub

    Protected Function SqlRows(ByVal PI_Sql As String) As DataRowCollection
        Dim ds As New DataSet
        ' The return code is cast to Integer so a negative code fails; only the first table of the
        ' DataSet is handed back.
        Assert.That(CInt(gcnnMain.ExecuteAdapter(PI_Sql, ds, "")), [Is].GreaterThanOrEqualTo(0), PI_Sql)
        Return ds.Tables(0).Rows
    End Function

    ''' <summary>
    ''' 完成品 P1・P2 (倉庫 W1)、部品 M1・M2 (倉庫 W2)。6 月の完了 101 (P1 10 個: M1 20, M2 3, メモ行, 記事行)、
    ''' 102 (P2 5 個: M1 10)、103 (P1 4 個: M2 8)、生産中 104 (P1 7 個: M1 14)、7 月の完了 105 (P2: M1 1)。
    ''' </summary>
    Private Sub InsertRows()
        Sql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM) VALUES " &
            "('T37','P1','完成品A','完A'), ('T37','P2','完成品B','完B'), ('T37','M1','部材1','部1'), ('T37','M2','部材2','部2')")
        Sql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM) VALUES ('T37','W1','第一倉庫','第一'), ('T37','W2','第二倉庫','第二')")
        ' Worked seed: finished (state 2) June slips are 101, 102 and 103; 104 is state 1 with an
        ' empty END_YMD; 105 is dated in July. A finished June search gives P1 10+4=14 units for
        ' 1,000+400=1,400, and P2 5 units for 500.
        Sql("INSERT INTO D61_PRD_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, PRD_STATE, YOTEI_YMD, END_YMD, KANSEIHIN_CD, SOUKO_CD, SUR, KIN) VALUES " &
            "('T37',101,101,'2024/06/03',2,'2024/06/05','2024/06/05','P1','W1',10,1000), " &
            "('T37',102,102,'2024/06/10',2,'2024/06/12','2024/06/12','P2','W1',5,500), " &
            "('T37',103,103,'2024/06/20',2,'2024/06/21','2024/06/21','P1','W1',4,400), " &
            "('T37',104,104,'2024/06/25',1,'2024/06/28','','P1','W1',7,0), " &
            "('T37',105,105,'2024/07/02',2,'2024/07/03','2024/07/03','P2','W1',1,100)")
        Sql("INSERT INTO D62_PRD_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, SOUKO_CD, HIN_CD, HIN_NM1, SUR, KIN) VALUES " &
            "('T37',101,1,1,'A11','W2','M1','部材1',20,200), ('T37',101,2,2,'A11','W2','M2','部材2',3,90), " &
            "('T37',101,3,3,'A91','','','メモ行',0,0), ('T37',101,4,4,'A90','','','記事行',0,0), " &
            "('T37',102,1,1,'A11','W2','M1','部材1',10,100), ('T37',103,1,1,'A11','W2','M2','部材2',8,240), " &
            "('T37',104,1,1,'A11','W2','M1','部材1',14,140), ('T37',105,1,1,'A11','W2','M1','部材1',1,10)")
    End Sub

    '---------------------------------------------------------------- 画面

    ''' <summary>起動と同じく画面を作って表示する (コンストラクタ、Load)。</summary>
    Protected Function OpenForm() As FRM_LZ62_001
        m_Form = New FRM_LZ62_001()
        ' Checked before Show: a DialogResult of Abort after construction fails the test rather
        ' than showing the form.
        Assert.That(m_Form.DialogResult, [Is].Not.EqualTo(DialogResult.Abort))
        m_Form.Show()
        ' Lets Load and the queued messages run before the caller touches any control.
        Application.DoEvents()
        Return m_Form
    End Function

    Protected Function Ctl(Of T As Control)(ByVal PI_Name As String) As T
        ' Searches nested containers too; exactly one match is required, so a misspelt or repeated
        ' name fails instead of returning the wrong control.
        Dim found() As Control = m_Form.Controls.Find(PI_Name, True)
        Assert.That(found.Length, [Is].EqualTo(1), PI_Name)
        Return DirectCast(found(0), T)
    End Function

    ''' <summary>条件の一覧から名前で選ぶ。</summary>
    Protected Sub ChooseJoken(ByVal PI_Nm As String)
        Dim cbo As Ctl_GcColorCombo = Ctl(Of Ctl_GcColorCombo)("cboJoken")
        Dim idx As Integer = -1
        For ii As Integer = 0 To cbo.Items.Count - 1
            ' Matched on Tag, not on the shown text; the loop does not stop, so with repeated tags
            ' the last match wins.
            If CStr(cbo.Items(ii).Tag) = PI_Nm Then idx = ii
        Next
        Assert.That(idx, [Is].GreaterThanOrEqualTo(0), PI_Nm)
        cbo.SelectedIndex = idx
        ' Lets the selection-change handlers lay out the screen before the test goes on.
        Application.DoEvents()
    End Sub

    ''' <summary>伝票日付の期間。</summary>
    Protected Sub SetPeriod(ByVal PI_Fr As Date, ByVal PI_To As Date)
        Ctl(Of Ctl_GcColorDate)("txtDenYmdFr").Value = PI_Fr
        Ctl(Of Ctl_GcColorDate)("txtDenYmdTo").Value = PI_To
    End Sub

    ''' <summary>検索条件の行 (見出しで探す) の値 (PI_Col 1 開始、2 終了)。</summary>
    Protected Function JokenCell(ByVal PI_Label As String, Optional ByVal PI_Col As Integer = 1) As DataGridViewCell
        For Each row As DataGridViewRow In Ctl(Of DataGridView)("dgvJoken").Rows
            ' The label sits in column 0 and PI_Col picks the range start (1) or range end (2)
            ' cell.
            If CStr(row.Cells(0).Value) = PI_Label Then Return row.Cells(PI_Col)
        Next
        Assert.Fail("no condition " & PI_Label)
        ' Assert.Fail throws, so this line is never reached.
        Return Nothing
    End Function

    ''' <summary>出力項目の行 (見出しで探す)。</summary>
    Protected Function ExportRow(ByVal PI_Label As String) As DataGridViewRow
        For Each row As DataGridViewRow In Ctl(Of DataGridView)("dgvExport").Rows
            ' Export items are matched on column 1, unlike the condition grid, which is matched on
            ' column 0.
            If CStr(row.Cells(1).Value) = PI_Label Then Return row
        Next
        Assert.Fail("no export item " & PI_Label)
        Return Nothing
    End Function

    ''' <summary>キーを押し、その間に出たメッセージボックスの本文を返す (閉じて続ける)。</summary>
    Protected Function PressKey(ByVal PI_Key As Keys) As List(Of String)
        ' OnKeyDown is protected, so it is reached by reflection and called on the form itself,
        ' driving the form's own key handling (F5 search) without a real keystroke.
        Dim onKeyDown As MethodInfo = GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic)
        Using dlg As New ModalCatcher
            ' The key is sent while the catcher is alive, so dialogs raised during the handling
            ' are recorded and closed.
            onKeyDown.Invoke(m_Form, New Object() {New KeyEventArgs(PI_Key)})
            Application.DoEvents()
            Return dlg.Messages
        End Using
    End Function

    Protected ReadOnly Property Sheet As SheetView
        Get
            ' Looked up again on every access, so a sheet rebuilt by a new search is the one read.
            Return Ctl(Of FpSpread)("spdList").Sheets(0)
        End Get
    End Property

    ''' <summary>一覧の列 PI_Col の文字 (上から)。</summary>
    Protected Function Column(ByVal PI_Col As Integer) As String()
        Dim lst As New List(Of String)
        For r As Integer = 0 To Sheet.RowCount - 1
            ' Reads the shown Text, so values compare as formatted, e.g. "1,000" rather than 1000.
            lst.Add(Sheet.Cells(r, PI_Col).Text)
        Next
        Return lst.ToArray()
    End Function

    ''' <summary>一覧の行の文字。</summary>
    Protected Function Row(ByVal PI_Row As Integer) As String()
        Dim lst As New List(Of String)
        For c As Integer = 0 To Sheet.ColumnCount - 1
            lst.Add(Sheet.Cells(PI_Row, c).Text)
        Next
        Return lst.ToArray()
    End Function

End Class
