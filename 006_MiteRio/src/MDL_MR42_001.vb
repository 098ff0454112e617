''' <summary>
''' 仕入先履歴照会のデータ取得
''' </summary>
Module MDL_MR42_001

    ''' <summary>
    ''' 仕入先履歴 (MR42_SIRSK_LOG) を PR_ds に読む。"Main": 新規・変更前・削除の行を書いた順に、
    ''' "Sub": 変更後の行 (CNTER が変更前の行の NEW_CNTER)。名称は参照先マスタから読む。
    ''' 戻値 0:正常 (該当なしも)  -255:エラー
    ''' </summary>
    Public Function GetData(ByVal PI_Cd As String, ByRef PR_ds As DataSet, ByRef PR_Err As String) As Integer
        ' One SQL text serves both tables: the loop appends the LOG_FL comparison and ordering, so
        ' "Main" and "Sub" differ only in <> or = against the update-after flag.
        GetData = -255
        Try
            PR_Err = ""
            If PR_ds Is Nothing Then PR_ds = New DataSet
            ' Reset drops tables left from an earlier call, so a reused DataSet holds only this
            ' supplier's rows.
            PR_ds.Reset()
            ' The names are subqueries, not joins, so a missing master row leaves a NULL name and
            ' keeps the log row.
            Dim sql As String = "SELECT L.*" &
                                " , (SELECT TAN_NM FROM M29_TANTO AS X WHERE X.KAISYA_CD = L.KAISYA_CD AND X.TAN_CD = L.INPMAN) AS INP_NM" &
                                " , (SELECT TAN_NM FROM M29_TANTO AS X WHERE X.KAISYA_CD = L.KAISYA_CD AND X.TAN_CD = L.EIG_TNT_CD) AS EIG_TNT_NM" &
                                " , (SELECT TOKSK_RM FROM M32_TOKSK AS X WHERE X.KAISYA_CD = L.KAISYA_CD AND X.TOKSK_CD = L.SOUSAI_TOKSK_CD) AS TOKSK_RM" &
                                " FROM MR42_SIRSK_LOG AS L" &
                                " WHERE L.KAISYA_CD = @P1 AND L.SIRSK_CD = @P2 AND L.LOG_FL "
            For Each tbl As String In New String() {"Main", "Sub"}
                Select Case FK01.gcnnMain.ExecuteAdapter(sql & If(tbl = "Main", "<>", "=") & " @P3 ORDER BY L.LOG_YMD, L.LOG_FL", PR_ds, tbl,
                                                         FK01.gstrKaiCd, PI_Cd, CInt(MstDef.defLogFl.UpdAfter))
                    Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                    ' Inv is accepted like Ok. Any other code ends the loop, so a failed "Main"
                    ' read skips "Sub" and the result stays -255.
                    Case Else
                        PR_Err = "仕入先履歴の読み込みに失敗しました。"
                        Exit Try
                End Select
            Next
            GetData = 0
        Catch ex As Exception
            PR_Err = ex.Message & vbCrLf & vbCrLf & "MDL_MR42_001" & vbCrLf & "GetData"
        End Try
    End Function

End Module
