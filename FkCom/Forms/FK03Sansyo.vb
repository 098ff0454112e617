''' <summary>
''' 伝票の参照(FK03Mit/Jyu/Uri/Htu/Sir/Prd)に共通の処理: 伝票ヘッダの一覧を検索画面(FRM_FK02)に出し、
''' 選ばれた行を返す。条件欄の文字で伝票No前方一致・名称/件名部分一致に絞る。
''' </summary>
Friend Module FK03Sansyo

    ''' <summary>一覧の SQL: FROM、SELECT、伝票No の列、名称の列、いつも付く条件(値は @ で書き PI_Params の順)。</summary>
    Friend Class SlipDef
        ''' <summary>
        ''' Title is both the window caption and the caption of the warning box on failure.
        ''' </summary>
        Public Title As String
        Public FromSql As String
        Public SelectSql As String
        Public TableAlias As String
        Public NoCol As String
        Public NameCols() As String
        Public Cols() As FRM_FK02.gtypCol
        Public ReadOnly Conds As New List(Of String)
        Public ReadOnly Params As New List(Of Object)

        ''' <summary>条件を足す。文中の ? が PI_Values の順に値になる。</summary>
        Public Sub Cond(ByVal PI_Sql As String, ByVal ParamArray PI_Values() As Object)
            ' SQL with k question marks splits into k+1 parts and needs at least k values. Extra
            ' values are ignored, and fewer values raise an IndexOutOfRangeException. Example:
            ' with two params already added, "H.KEIJO_FL = ?" becomes "H.KEIJO_FL = @P4".
            Dim parts() As String = PI_Sql.Split("?"c)
            Dim sb As New System.Text.StringBuilder(parts(0))
            For i As Integer = 1 To parts.Length - 1
                Params.Add(PI_Values(i - 1))
                sb.Append("@P" & (Params.Count + 1)).Append(parts(i))
            Next
            Conds.Add(sb.ToString)
        End Sub

        ''' <summary>承認状態のビット(1=保存,2=申請,4=差戻,8=一次承認,16=最終承認)に当たる APPROVAL_FL だけにする。</summary>
        Public Sub ApprovalCond(ByVal PI_Bits As Integer)
            Dim vals As New List(Of Object)
            ' Only bits 0 to 4 are tested, so higher bits such as Lock have no effect. Example:
            ' bits 0x18 give values 3 and 4 and the text "H.APPROVAL_FL IN (?, ?)".
            For fl As Integer = 0 To 4
                If (PI_Bits And (1 << fl)) <> 0 Then vals.Add(fl)
            Next
            ' All five bits set means no filter. No bits set becomes IN (-1), a value the loop
            ' never produces.
            If vals.Count = 5 Then Exit Sub
            If vals.Count = 0 Then vals.Add(-1)
            Cond(TableAlias & ".APPROVAL_FL IN (" & String.Join(", ", vals.Select(Function(x) "?")) & ")", vals.ToArray)
        End Sub

        ''' <summary>状態のビット(1&lt;&lt;状態)に当たる状態の列の値だけにする。</summary>
        Public Sub StateCond(ByVal PI_Col As String, ByVal PI_Bits As Integer, ByVal PI_StateCnt As Integer)
            Dim vals As New List(Of Object)
            ' Same scheme for PI_StateCnt states, bit st standing for state value st.
            For st As Integer = 0 To PI_StateCnt - 1
                If (PI_Bits And (1 << st)) <> 0 Then vals.Add(st)
            Next
            ' All states selected adds nothing, and none selected becomes IN (-1).
            If vals.Count = PI_StateCnt Then Exit Sub
            If vals.Count = 0 Then vals.Add(-1)
            Cond(PI_Col & " IN (" & String.Join(", ", vals.Select(Function(x) "?")) & ")", vals.ToArray)
        End Sub
    End Class

    ''' <summary>一覧を読む(失敗は Nothing)。</summary>
    Friend Function ReadSlips(ByVal PI_Def As SlipDef, ByVal PI_Joken As String) As DataTable
        ' The order of prms fixes the @P numbers: company code first, then SlipDef.Params, then
        ' the two search patterns.
        Dim prms As New List(Of Object) From {FK01.gstrKaiCd}
        prms.AddRange(PI_Def.Params)
        Dim sql As New System.Text.StringBuilder
        sql.Append("SELECT " & PI_Def.SelectSql & " FROM " & PI_Def.FromSql)
        sql.Append(" WHERE " & PI_Def.TableAlias & ".KAISYA_CD = @P1")
        For Each c As String In PI_Def.Conds
            sql.Append(" AND " & c)
        Next
        If Not String.IsNullOrEmpty(PI_Joken) Then
            ' Example with no conditions and search text 12: the prefix pattern "12%" is @P2, and
            ' the contains pattern "%12%" is @P3, which every name column reuses.
            prms.Add(PI_Joken & "%")
            sql.Append(" AND (CAST(" & PI_Def.NoCol & " AS VARCHAR(20)) LIKE @P" & prms.Count)
            prms.Add("%" & PI_Joken & "%")
            For Each col As String In PI_Def.NameCols
                sql.Append(" OR " & col & " LIKE @P" & prms.Count)
            Next
            sql.Append(")")
        End If
        ' Newest date first, then the highest slip number within a date.
        sql.Append(" ORDER BY " & PI_Def.TableAlias & ".DEN_YMD DESC, " & PI_Def.NoCol & " DESC")
        Dim ds As New DataSet
        ' A negative result from ExecuteAdapter counts as failure and gives Nothing.
        If FK01.gcnnMain.ExecuteAdapter(sql.ToString, ds, "FK03", prms.ToArray) < 0 Then Return Nothing
        Return ds.Tables("FK03")
    End Function

    ''' <summary>
    ''' 一覧の画面を出し、選ばれた伝票を PO_SelLst に入れて 0、選ばれなければ 100、失敗は -255。
    ''' 画面は出ている間 PO_Form に入る(EndSansyo が閉じる)。
    ''' </summary>
    Friend Function ShowSlips(Of T As Structure)(ByVal PI_Owner As Form, ByVal PI_Def As SlipDef,
                                                ByRef PO_SelLst As List(Of T), ByRef PO_Form As FRM_FK02) As Integer
        Try
            ' Clearing first means the list is empty whenever the result is 100 or -255.
            If PO_SelLst Is Nothing Then PO_SelLst = New List(Of T)
            PO_SelLst.Clear()
            ' The form calls this lambda with its condition text, so each search runs ReadSlips
            ' against the same SlipDef.
            PO_Form = New FRM_FK02(PI_Def.Title, PI_Def.Cols, Function(joken) ReadSlips(PI_Def, joken), "", "")
            ' Returning here still runs Finally, which closes the form and clears PO_Form.
            If PO_Form.ShowDialog(PI_Owner) <> DialogResult.OK OrElse PO_Form.SelectedRow Is Nothing Then Return 100
            PO_SelLst.Add(FK02.FillRec(Of T)(PO_Form.SelectedRow))
            Return 0
        Catch ex As Exception
            MessageBox.Show(ex.Message, PI_Def.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return -255
        Finally
            ' Runs on every exit, so the caller's form field is Nothing once ShowSlips returns.
            EndSansyo(PO_Form)
        End Try
    End Function

    ''' <summary>出ている一覧の画面を閉じる。</summary>
    Friend Sub EndSansyo(ByRef PIO_Form As FRM_FK02)
        If PIO_Form Is Nothing Then Exit Sub
        Try
            ' Errors from Close or Dispose are swallowed so the field is still cleared. A second
            ' call sees Nothing and returns at once.
            PIO_Form.Close()
            PIO_Form.Dispose()
        Catch ex As Exception
        End Try
        PIO_Form = Nothing
    End Sub

End Module
