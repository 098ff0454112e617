''' <summary>
''' 受注明細の参照 (OrderDetailLookup.ShowSansyo が開く)。受注明細を一覧し、選んだ明細を
''' OrderDetailLookup.m_SansyoInfo.SelData に入れ IsSelected を立てる。条件欄の文字で受注No前方一致・
''' 得意先名/品名部分一致に絞る。開くたびに m_SansyoInfo.Default_JyuNo を条件欄に入れる。
''' </summary>
Public Class FRM_FK03_JYU_MEI
    Inherits FRM_FK02

    ''' <summary>
    ''' The lambda captures PI_Cond, so the initial conditions stay fixed for the form's life. Only
    ''' the condition text changes between loads.
    ''' </summary>
    Public Sub New(ByVal PI_Cond As OrderDetailLookup.gtypFK03JyuMeiInitialCond)
        MyBase.New("受注明細",
                   {New gtypCol("JYU_NO", "受注No", 70), New gtypCol("LINE_NO", "行", 40),
                    New gtypCol("DEN_YMD", "受注日", 85), New gtypCol("TOKSK_NM1", "得意先名", 140),
                    New gtypCol("HIN_CD", "商品コード", 90), New gtypCol("HIN_NM1", "品名", 150),
                    New gtypCol("SUR", "数量", 70)},
                   Function(joken) ReadLines(PI_Cond, joken), "", "")
    End Sub

    ''' <summary>受注明細の一覧を読む(失敗は Nothing)。</summary>
    Private Shared Function ReadLines(ByVal PI_Cond As OrderDetailLookup.gtypFK03JyuMeiInitialCond, ByVal PI_Joken As String) As DataTable
        ' @P1 is the company and @P2 the line-number limit. Each later parameter is added first
        ' and then named @P plus prms.Count, which keeps names and positions in step.
        Dim prms As New List(Of Object) From {FK01.gstrKaiCd, FK01.gunyTAX_LAST_LINE_NO}
        Dim sql As New System.Text.StringBuilder
        sql.Append("SELECT H.KAISYA_CD, H.JDATA_NO, H.JYU_NO, H.DEN_YMD, H.TOKSK_NM1, B.JMEI_SEQ, B.LINE_NO, B.HIN_CD, B.HIN_NM1, B.SUR")
        sql.Append(" FROM D06_JYU_HD H INNER JOIN D07_JYU_BD B ON B.KAISYA_CD = H.KAISYA_CD AND B.JDATA_NO = H.JDATA_NO")
        ' Only lines numbered below gunyTAX_LAST_LINE_NO are listed.
        sql.Append(" WHERE H.KAISYA_CD = @P1 AND B.LINE_NO < @P2")
        If PI_Cond.Default_TokskCd <> "" Then
            prms.Add(PI_Cond.Default_TokskCd)
            sql.Append(" AND H.TOKSK_CD = @P" & prms.Count)
        End If
        If PI_Cond.Default_HinCd <> "" Then
            prms.Add(PI_Cond.Default_HinCd)
            sql.Append(" AND B.HIN_CD = @P" & prms.Count)
        End If
        ' Bit test on the shipping flags. The extra conditions apply only when the Unshipped bit
        ' is set.
        If (PI_Cond.Default_SyukkaFl And OrderDetailLookup.genmFK03JyuMei_SyukkaFlBit.Unshipped) <> 0 Then
            ' 出荷の対象: 全数出荷済みでない、商品・値引・経費の明細
            prms.Add(CInt(FKDef.genmSyukkaFl.All))
            ' Lines whose shipping flag equals All are excluded.
            sql.Append(" AND B.SYUKKA_FL <> @P" & prms.Count)
            sql.Append(" AND B.DENKU_CD IN ('410', '420', '430', '412', '422', '432', '413', '423', '433')")
        End If
        If Not String.IsNullOrEmpty(PI_Joken) Then
            ' Example: typing A12 matches order numbers starting with A12, and customer or item
            ' names containing A12.
            prms.Add(PI_Joken & "%")
            sql.Append(" AND (H.JYU_NO LIKE @P" & prms.Count)
            prms.Add("%" & PI_Joken & "%")
            ' Both name columns share one parameter, so a single added value serves two LIKE
            ' tests.
            sql.Append(" OR H.TOKSK_NM1 LIKE @P" & prms.Count & " OR B.HIN_NM1 LIKE @P" & prms.Count & ")")
        End If
        ' Newest orders first, with lines in number order within each order.
        sql.Append(" ORDER BY H.DEN_YMD DESC, H.JDATA_NO DESC, B.LINE_NO")
        Dim ds As New DataSet
        ' A negative result from ExecuteAdapter gives Nothing, which marks a failed read.
        If FK01.gcnnMain.ExecuteAdapter(sql.ToString, ds, "FK03JyuMei", prms.ToArray) < 0 Then Return Nothing
        Return ds.Tables("FK03JyuMei")
    End Function

    Private Sub FRM_FK03_JYU_MEI_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        ' The list reloads only when the default order number differs from the current text.
        ' Reopening with the same number keeps the list as it was.
        If txtJoken.Text <> OrderDetailLookup.m_SansyoInfo.Default_JyuNo Then
            txtJoken.Text = OrderDetailLookup.m_SansyoInfo.Default_JyuNo
            ShowList()
        End If
    End Sub

    ''' <summary>選ばれた明細を返す。</summary>
    Private Sub FRM_FK03_JYU_MEI_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Dim row As DataRow = Me.SelectedRow
        ' With no row selected, SelData and IsSelected are left as they were.
        If row Is Nothing Then Exit Sub
        With OrderDetailLookup.m_SansyoInfo
            .SelData.CompanyCode = CStr(row("KAISYA_CD")).Trim
            ' JDATA_NO, JMEI_SEQ and LINE_NO are converted to Integer, while the code columns are
            ' stored trimmed.
            .SelData.JDATA_NO = CInt(row("JDATA_NO"))
            .SelData.OrderNo = CStr(row("JYU_NO")).Trim
            .SelData.JMEI_SEQ = CInt(row("JMEI_SEQ"))
            .SelData.LINE_NO = CInt(row("LINE_NO"))
            .IsSelected = True
        End With
    End Sub

End Class
