''' <summary>
''' マスタ履歴 (MR32_TOKSK_LOG / MR42_SIRSK_LOG / MR52_HIN_LOG): 登録画面のマスタクラスが追加・更新・削除のたびに
''' マスタの行を写す。履歴照会 (MR32 / MR42 / MR52) が読む。
''' </summary>
Friend Module MstLog

    '履歴表の列のうちマスタにもある列 (表ごとに一度読む)
    Private ReadOnly m_Cols As New Dictionary(Of String, String)

    ''' <summary>
    ''' マスタの1行 (会社 gstrKaiCd・コード PI_Cd) を履歴表へ写す。呼出元のトランザクションの中で使う。
    ''' 変更前 (UpdBefore) は NEW_CNTER に更新後の CNTER、削除 (Del) は MNT_YMD・INPMAN に削除日時・削除者を入れる。
    ''' 戻値 0:正常  -255:エラー
    ''' </summary>
    Friend Function WriteMstLog(ByVal PI_Com01 As Com01, ByVal PI_Table As String, ByVal PI_LogTable As String, ByVal PI_CdCol As String,
                                ByVal PI_Cd As String, ByVal PI_LogFl As MstDef.defLogFl, ByVal PI_What As String, ByRef PO_ErrMsg As String) As Integer
        Dim cnt As Integer
        PO_ErrMsg = ""
        Try
            Dim cols As String = Nothing
            ' Keyed by log table, the cache holds the comma-joined list of log columns that the
            ' master also has. It is filled under the lock on first use so two callers never write
            ' the shared Dictionary at once, and later calls skip reading the schema.
            SyncLock m_Cols
                If Not m_Cols.TryGetValue(PI_LogTable, cols) Then
                    Dim mst As List(Of String) = ColumnsOf(PI_Com01, PI_Table)
                    Dim lst As New List(Of String)
                    ' The columns keep the log table's order. For example, log columns KAISYA_CD,
                    ' TOKSK_CD, CNTER, NEW_CNTER with master columns KAISYA_CD, TOKSK_CD, CNTER
                    ' give "KAISYA_CD, TOKSK_CD, CNTER".
                    For Each c As String In ColumnsOf(PI_Com01, PI_LogTable)
                        If mst.Contains(c) Then lst.Add(c)
                    Next
                    cols = String.Join(", ", lst)
                    m_Cols(PI_LogTable) = cols
                End If
            End SyncLock
            Dim sel As New List(Of String)
            ' Splitting on the same ", " the list was joined with gives the names back, and each
            ' is read from the master row M.
            For Each c As String In cols.Split({", "}, StringSplitOptions.None)
                If PI_LogFl = MstDef.defLogFl.Del AndAlso c = "MNT_YMD" Then
                    sel.Add("GETDATE()")
                ElseIf PI_LogFl = MstDef.defLogFl.Del AndAlso c = "INPMAN" Then
                    sel.Add("@P3")
                Else
                    sel.Add("M." & c)
                End If
            Next
            ' The row is copied from the master by INSERT ... SELECT, so it must still exist when
            ' this runs. NEW_CNTER is CNTER plus @P4: a row at CNTER 3 logged before an update
            ' gets NEW_CNTER 4, matching the update's CNTER + 1.
            Dim sql As String = "INSERT INTO " & PI_LogTable & " (" & cols & ", NEW_CNTER, LOG_FL, LOG_YMD)" &
                                " SELECT " & String.Join(", ", sel) & ", M.CNTER + @P4, @P5, GETDATE() FROM " & PI_Table & " AS M" &
                                " WHERE M.KAISYA_CD = @P1 AND M." & PI_CdCol & " = @P2"
            If SqlRun(PI_Com01, sql, cnt, gstrKaiCd, NzStr(PI_Cd), NzStr(gstrInpMan),
                      If(PI_LogFl = MstDef.defLogFl.UpdBefore, 1, 0), CInt(PI_LogFl)) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = PI_What & "の履歴の書き込みに失敗しました。(コード[" & PI_Cd & "])"
                Return -255
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & "MstLog" & vbCrLf & "WriteMstLog"
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' WHERE 1 = 0 reads no rows, yet the filled table still carries the column names, so success
    ''' comes back as Inv and any other result throws.
    ''' </summary>
    Private Function ColumnsOf(ByVal PI_Com01 As Com01, ByVal PI_Table As String) As List(Of String)
        Dim ds As DataSet = Nothing
        Try
            If SqlRead(PI_Com01, "SELECT * FROM " & PI_Table & " WHERE 1 = 0", ds) = Com01Def.Com01Err.Inv Then
                Dim lst As New List(Of String)
                For Each c As DataColumn In ds.Tables(0).Columns
                    lst.Add(c.ColumnName)
                Next
                Return lst
            End If
            Throw New Exception(PI_Table & "の列が読めません。")
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

End Module
