''' <summary>
''' 売上単価履歴の参照。得意先に売った商品の売上明細を新しい順に一覧し (検索画面 FRM_FK02)、
''' 選ばれた明細の売上単価を返す。条件欄の文字で伝票No前方一致に絞る。
''' </summary>
Public Module FK18Uri

    ''' <summary>選べば 0 (PO_Tanka にその単価)、選ばなければ 100、失敗は -255。</summary>
    Public Function ShowSansyo(ByVal PI_OwnerForm As Form, ByVal PI_TokskCd As String, ByVal PI_HinCd As String,
                               ByRef PO_Tanka As Decimal) As Integer
        ' Declared outside Try so Finally can dispose it on every path.
        Dim frm As FRM_FK02 = Nothing
        Try
            Dim cols() As FRM_FK02.gtypCol = {New FRM_FK02.gtypCol("DEN_NO", "伝票No", 80), New FRM_FK02.gtypCol("DEN_YMD", "売上日", 90),
                                              New FRM_FK02.gtypCol("HIN_NM1", "品名", 200), New FRM_FK02.gtypCol("SUR", "数量", 80),
                                              New FRM_FK02.gtypCol("TANKA", "売上単価", 100)}
            ' The form calls the lambda with its condition text, so each search re-reads the
            ' history for the same customer and item.
            frm = New FRM_FK02("売上単価履歴", cols, Function(joken) ReadHistory(PI_TokskCd, PI_HinCd, joken), "", "")
            If frm.ShowDialog(PI_OwnerForm) <> DialogResult.OK OrElse frm.SelectedRow Is Nothing Then Return 100
            ' A DBNull TANKA makes CDec throw, which lands in Catch and returns -255.
            PO_Tanka = CDec(frm.SelectedRow("TANKA"))
            Return 0
        Catch ex As Exception
            MessageBox.Show(ex.Message, "売上単価履歴", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return -255
        Finally
            If frm IsNot Nothing Then frm.Dispose()
        End Try
    End Function

    ''' <summary>得意先・商品の売上明細 (消費税行を除く)。失敗は Nothing。</summary>
    Private Function ReadHistory(ByVal PI_TokskCd As String, ByVal PI_HinCd As String, ByVal PI_Joken As String) As DataTable
        ' Trim turns Nothing into "". The fixed order gives @P1 company, @P2 customer, @P3 item
        ' and @P4 the line-number limit. B.LINE_NO < @P4 drops lines numbered at or beyond
        ' FK01.gunyTAX_LAST_LINE_NO.
        Dim prms As New List(Of Object) From {FK01.gstrKaiCd, Trim(PI_TokskCd), Trim(PI_HinCd), FK01.gunyTAX_LAST_LINE_NO}
        Dim sql As String = "SELECT H.DEN_NO, H.DEN_YMD, B.HIN_NM1, B.SUR, B.TANKA FROM D11_URI_HD H" &
                            " INNER JOIN D12_URI_BD B ON B.KAISYA_CD = H.KAISYA_CD AND B.DATA_NO = H.DATA_NO" &
                            " WHERE H.KAISYA_CD = @P1 AND H.TOKSK_CD = @P2 AND B.HIN_CD = @P3 AND B.LINE_NO < @P4"
        If Not String.IsNullOrEmpty(PI_Joken) Then
            prms.Add(PI_Joken & "%")
            ' Four fixed parameters come before it, so the pattern is @P5.
            sql &= " AND CAST(H.DEN_NO AS VARCHAR(20)) LIKE @P5"
        End If
        ' Newest date first, then the newest DATA_NO. Lines of one slip stay in line order.
        sql &= " ORDER BY H.DEN_YMD DESC, H.DATA_NO DESC, B.LINE_NO"
        Dim ds As New DataSet
        ' A negative result counts as failure and returns Nothing.
        If FK01.gcnnMain.ExecuteAdapter(sql, ds, "FK18Uri", prms.ToArray) < 0 Then Return Nothing
        Return ds.Tables("FK18Uri")
    End Function

End Module
