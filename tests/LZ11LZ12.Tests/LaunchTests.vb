Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports NUnit.Framework
Imports FarPoint.Win.Spread

''' <summary>
''' LZ11 の明細行のダブルクリックが商品台帳 FkHb_LZ12.exe をその商品・期間で起動する (本物のプロセス)。
''' 起動された LZ12 は別の接続なので、seed の会社 0001 の行で、この試験だけの端末 PT36 として動かす。
''' </summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class LaunchTests

    ''' <summary>
    ''' All cleanup and process killing is keyed on this terminal code, because this fixture runs
    ''' outside any rolled-back transaction.
    ''' </summary>
    Private Const C_TAN As String = "PT36"
    Private m_Dir As String
    Private m_Form As FRM_LZ11_001

    <SetUp>
    Public Sub SetUp()
        Dim msg As String = ""
        ' Setup follows TestBase but uses company 0001 and no transaction, because the launched
        ' process uses its own connection and must see the rows.
        m_Dir = Path.Combine(Path.GetTempPath(), "lz11run_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(m_Dir)
        gstrPgID = "LZ11"
        Assert.That(FK01_SetCommandLine({"0001", "0001", C_TAN, "テスト端末"}, msg), [Is].EqualTo(0), msg)
        Assert.That(FK01_SetDirectories(TestContext.CurrentContext.TestDirectory, msg), [Is].EqualTo(0), msg)
        gstrMyPgIniFullPath = Path.Combine(m_Dir, "FkHb_LZ11.ini")
        gstrMyTmpDirNm = m_Dir
        Assert.That(FK01_OpenDb(msg), [Is].EqualTo(0), msg)
        Assert.That(FK01_GetUnyoInfoComm(msg), [Is].GreaterThanOrEqualTo(0), msg)
        ' Cleaning before the test removes rows left for this terminal by an earlier run.
        Clean()
    End Sub

    <TearDown>
    Public Sub TearDown()
        If m_Form IsNot Nothing Then m_Form.Dispose()
        ' 起動した台帳を閉じる (このプロセスが起こした、端末 PT36 のもの)
        For Each p As Process In Process.GetProcesses()
            Try
                Dim cmd As String = File.ReadAllText("/proc/" & p.Id & "/cmdline")
                ' Matching both the exe name and the terminal limits the kill to ledgers started
                ' for this test.
                If cmd.Contains("FkHb_LZ12.exe") AndAlso cmd.Contains(C_TAN) Then p.Kill()
            Catch ex As Exception
            End Try
        Next
        Clean()
        gcnnMain.Close()
        Directory.Delete(m_Dir, True)
    End Sub

    Private Sub Clean()
        For Each t As String In {"C14_ACTIVE_PG", "C16_OPERATION_LOG", "WLZ11_ZAIKO_1"}
            ' Rows are deleted by terminal only, so rows of other terminals in these tables stay.
            gcnnMain.RunSql("DELETE FROM " & t & " WHERE TANID = @P1", 0, C_TAN)
        Next
    End Sub

    Private Function Scalar(ByVal PI_Sql As String) As Object
        Dim ds As New DataSet
        ' Returns Nothing on an adapter error, which the wait loop treats as "not there yet".
        If gcnnMain.ExecuteAdapter(PI_Sql, ds, "", C_TAN) <> Com01Def.Com01Err.Ok Then Return Nothing
        Return ds.Tables(0).Rows(0)(0)
    End Function

    Private Sub DoubleClickRow(ByVal PI_Spd As FpSpread, ByVal PI_Row As Integer)
        ' Takes the cell at the given row and column 5 of viewport (0,0), and double-clicks its
        ' centre so the grid resolves that row under the pointer.
        Dim r As Rectangle = PI_Spd.GetCellRectangle(0, 0, PI_Row, 5)
        Dim e As New MouseEventArgs(MouseButtons.Left, 2, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
        ' OnMouseDoubleClick is protected, so reflection invokes it to run the grid's handlers as
        ' a real double-click would.
        GetType(Control).GetMethod("OnMouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(PI_Spd, {e})
        Application.DoEvents()
    End Sub

    <Test>
    Public Sub DoubleClick_StartsTheLedgerForThatItemAndPeriod_Once()
        m_Form = New FRM_LZ11_001()
        m_Form.Show()
        Application.DoEvents()
        DirectCast(m_Form.Controls.Find("txtKikanFr", True)(0), Ctl_GcColorDate).Text = "2024/04/01"
        DirectCast(m_Form.Controls.Find("txtKikanTo", True)(0), Ctl_GcColorDate).Text = "2024/07/31"
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(m_Form, {New KeyEventArgs(Keys.F1)})
        Application.DoEvents()
        Dim spd As FpSpread = DirectCast(m_Form.Controls.Find("spdMain", True)(0), FpSpread)
        ' Finds the row whose code column is 000002; First throws if the search listed no such
        ' product.
        Dim row As Integer = Enumerable.Range(0, spd.ActiveSheet.RowCount).First(Function(i) spd.ActiveSheet.Cells(i, 5).Text = "000002")

        DoubleClickRow(spd, row)
        ' 台帳はこの端末の起動登録に自分のウィンドウを記録し、受け取った商品と期間を操作ログに書く
        Dim until As Date = Now.AddSeconds(40)
        ' Polls every 200 ms for up to 40 seconds, since the process has to start, connect and
        ' register its window before the query returns a row.
        While Scalar("SELECT HWND FROM C14_ACTIVE_PG WHERE KAISYA_CD = '0001' AND TANID = @P1 AND PG_ID = 'LZ12' AND HWND <> 0") Is Nothing AndAlso Now < until
            Thread.Sleep(200)
        End While
        Assert.That(Scalar("SELECT NAIYOU FROM C16_OPERATION_LOG WHERE TANID = @P1 AND PG_ID = 'LZ12' AND SYORI = '起動'"),
                    [Is].EqualTo("商品: 000002, 期間: 2024/04/01 ～ 2024/07/31"))

        ' 表示中の台帳は二つ目を起動しない
        Using mb As New ModalCatcher()
            ' Double-clicking the same row while the first ledger is still registered must raise
            ' exactly this one message.
            DoubleClickRow(spd, row)
            Assert.That(mb.Messages, [Is].EqualTo({"商品台帳は表示中です。先に閉じてください"}))
        End Using
    End Sub

End Class
