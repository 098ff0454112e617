Imports NUnit.Framework

Partial Public Class SalesInputTests

    ''' <summary>F5 as the user presses it; waits until the save has run and the form is given back.</summary>
    Private Sub PressF5()
        Ctl(Of Button)("btnF5").PerformClick()
        Dim bgw As ComponentModel.BackgroundWorker = Ctl(Of ComponentModel.BackgroundWorker)("bgwKousin")
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop Until (m_frm.Enabled AndAlso Not bgw.IsBusy) OrElse sw.ElapsedMilliseconds > 30000
        For i As Integer = 0 To 4
            Application.DoEvents()
        Next
    End Sub

    Private Function Scalar(ByVal PI_Sql As String, ByVal ParamArray PI_Params() As Object) As Object
        Dim ds As New DataSet
        Dim ret = m_cn.ExecuteAdapter(PI_Sql, ds, "", PI_Params)
        If ret = Com01Def.Com01Err.Inv Then Return Nothing
        Assert.That(ret, [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Sql)
        Return ds.Tables(0).Rows(0)(0)
    End Function

    <Test>
    Public Sub F5_SavesANewSlipWithItsLines()
        Dim before As Integer = CInt(Scalar("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = @P1", gstrKaiCd))
        Start()
        TypeEnter("txtTokskCd", "4001")
        TypeCell(0, 5, "100001")
        TypeCell(0, 12, "3")
        TypeCell(2, 5, "100002")
        TypeCell(2, 12, "2")
        Dim denNo As String = Ctl(Of Control)("txtDenNo").Text
        PressF5()
        Assert.That(String.Join("/", m_msg.Messages), [Is].Empty)
        Assert.That(CInt(Scalar("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = @P1", gstrKaiCd)), [Is].EqualTo(before + 1))
        Dim dataNo As Integer = CInt(Scalar("SELECT DATA_NO FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DEN_NO = @P2", gstrKaiCd, CInt(denNo)))
        Assert.That(CInt(Scalar("SELECT COUNT(*) FROM D12_URI_BD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", gstrKaiCd, dataNo)), [Is].GreaterThanOrEqualTo(2))
        Assert.That(Mode, [Is].EqualTo("AddNew"))
    End Sub

End Class
