''' <summary>
''' マスタ1表の追加・更新・削除 (CLS_M28_Buka / CLS_M32_Toksk / CLS_M42_Sirsk / CLS_M52_Hin 共通)。
''' 値は保存する列 (PI_Cols) の順に @P のパラメータで渡し、履歴表があれば MstLog に写す。
''' 戻値 0:正常  -100:主キー重複・他で更新済み  -105:使用中  -115:ロック中  -150:他で削除済み  -255:エラー。
''' </summary>
Friend NotInheritable Class MstTable

    ''' <summary>
    ''' The master table name and its code column; every statement below also filters on KAISYA_CD =
    ''' gstrKaiCd.
    ''' </summary>
    Private ReadOnly m_Table As String
    Private ReadOnly m_LogTable As String
    Private ReadOnly m_CdCol As String
    ''' <summary>
    ''' The saved columns, in the order PI_Vals must hold their values in Insert and Update.
    ''' </summary>
    Private ReadOnly m_Cols As String()
    ''' <summary>
    ''' Passed as is to CheckInUse before a delete.
    ''' </summary>
    Private ReadOnly m_UsedBy As String(,)
    Private ReadOnly m_What As String
    ''' <summary>
    ''' Goes into exception messages beside the function name, with m_What naming the record.
    ''' </summary>
    Private ReadOnly m_Owner As String
    Private ReadOnly m_NoUpdPrefix As String

    ''' <param name="PI_LogTable">履歴表 (Nothing: 履歴なし)</param>
    ''' <param name="PI_UsedBy">このコードを使う表 (表名, 列名, 和名): 削除前に調べる</param>
    ''' <param name="PI_NoUpdPrefix">更新では変えない列の頭 (Nothing: すべて更新)</param>
    Public Sub New(ByVal PI_Table As String, ByVal PI_LogTable As String, ByVal PI_CdCol As String, ByVal PI_Cols As String(),
                   ByVal PI_UsedBy As String(,), ByVal PI_What As String, ByVal PI_Owner As String, Optional ByVal PI_NoUpdPrefix As String = Nothing)
        m_Table = PI_Table
        m_LogTable = PI_LogTable
        m_CdCol = PI_CdCol
        m_Cols = PI_Cols
        m_UsedBy = PI_UsedBy
        m_What = PI_What
        m_Owner = PI_Owner
        m_NoUpdPrefix = PI_NoUpdPrefix
    End Sub

    '行をロックし、読んだ時の CNTER (-1:見ない) と比べる
    Public Function Lock(ByVal PI_Com01 As Com01, ByVal PI_Cd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer
        ' LockRow returns this class's result codes, which Update and Delete pass on unchanged.
        ' The caption gives the record kind and code for its message.
        Return LockRow(PI_Com01, m_Table, "KAISYA_CD = @P1 AND " & m_CdCol & " = @P2", New Object() {gstrKaiCd, NzStr(PI_Cd)}, PI_OldCnter,
                       "(" & m_What & "　コード[" & PI_Cd & "])", PO_ErrMsg)
    End Function

    '削除できるか: 他の表で使われていれば -105
    Public Function DeleteCheck(ByVal PI_Com01 As Com01, ByVal PI_Cd As String, ByRef PO_ErrMsg As String) As Integer
        Return CheckInUse(PI_Com01, m_UsedBy, NzStr(PI_Cd), m_What, PO_ErrMsg)
    End Function

    Private Function WriteLog(ByVal PI_Com01 As Com01, ByVal PI_Cd As String, ByVal PI_LogFl As MstDef.defLogFl, ByRef PO_ErrMsg As String) As Integer
        ' With no log table, logging is skipped and counts as success, so the calling step goes
        ' on.
        If m_LogTable Is Nothing Then Return 0
        Return WriteMstLog(PI_Com01, m_Table, m_LogTable, m_CdCol, PI_Cd, PI_LogFl, m_What, PO_ErrMsg)
    End Function

    '-----------------------------------------------------------
    '追加 (PI_CanCommit True:この関数でコミット False:呼出元のトランザクション)
    '(戻値) 0:正常  -100:主キー重複  -115:ロック中  -255:エラー
    '-----------------------------------------------------------
    Public Function Insert(ByVal PI_Com01 As Com01, ByVal PI_Vals As List(Of Object), ByVal PI_Cd As String, ByVal PI_TrkYmd As String, ByVal PI_MntYmd As String,
                           ByVal PI_InpMan As String, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim bTr As Boolean = False
        Dim cnt As Integer
        ' Starting at -255 makes every Exit Try that sets nothing else report a general error.
        Insert = -255
        Try
            PO_ErrMsg = ""
            ' A transaction is begun only when this function also commits it. Otherwise the
            ' statements join the caller's transaction, and rolling back on failure is the
            ' caller's job.
            If PI_CanCommit Then
                If PI_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bTr = True
            End If
            ' Copying keeps the caller's list unchanged while company, dates and input person are
            ' added around its values.
            Dim v As New List(Of Object)(PI_Vals)
            v.Insert(0, gstrKaiCd)
            v.Add(YmdVal(PI_Com01, PI_TrkYmd))
            v.Add(YmdVal(PI_Com01, PI_MntYmd))
            v.Add(NzStr(PI_InpMan))
            ' Parameters follow the column list one to one. With 3 columns in m_Cols, v holds 7
            ' values for @P1..@P7 (KAISYA_CD, the 3 values, TRK_YMD, MNT_YMD, INPMAN), and CNTER
            ' is the literal 0.
            Dim cols As String = "KAISYA_CD, " & String.Join(", ", m_Cols) & ", TRK_YMD, MNT_YMD, INPMAN, CNTER"
            Dim prm As New List(Of String)
            For i As Integer = 1 To v.Count
                prm.Add("@P" & i)
            Next
            Select Case SqlRun(PI_Com01, "INSERT INTO " & m_Table & " (" & cols & ") VALUES (" & String.Join(", ", prm) & ", 0)", cnt, v.ToArray)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。(" & m_What & "　コード[" & PI_Cd & "])"
                    Insert = -100
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。(" & m_What & "　コード[" & PI_Cd & "])"
                    Insert = -115
                    Exit Try
                Case Else
                    PO_ErrMsg = m_What & "の追加に失敗しました。(コード[" & PI_Cd & "])"
                    Exit Try
            End Select
            ' Logging runs after the insert because the log copies the new row from the master. If
            ' it fails, the insert is undone with the rest.
            If WriteLog(PI_Com01, PI_Cd, MstDef.defLogFl.Add, PO_ErrMsg) <> 0 Then Exit Try
            If PI_CanCommit Then
                PI_Com01.Commit()
                bTr = False
            End If
            Insert = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & m_Owner & vbCrLf & "FncInsert"
        Finally
            ' bTr is still True only when Commit was not reached, so an own transaction that
            ' failed at any step is rolled back here.
            If bTr Then PI_Com01.RollBack()
        End Try
    End Function

    '-----------------------------------------------------------
    '更新 (読んだ時の CNTER と違えば -100、削除済みなら -150)
    '-----------------------------------------------------------
    Public Function Update(ByVal PI_Com01 As Com01, ByVal PI_Vals As List(Of Object), ByVal PI_Cd As String, ByVal PI_Cnter As Integer, ByVal PI_MntYmd As String,
                           ByVal PI_InpMan As String, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim bTr As Boolean = False
        Dim cnt As Integer
        Dim ret As Integer
        Update = -255
        Try
            PO_ErrMsg = ""
            If PI_CanCommit Then
                If PI_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bTr = True
            End If
            ' Locking with the counter read on screen makes a change by someone else since then
            ' fail here, before anything is written.
            ret = Lock(PI_Com01, PI_Cd, PO_ErrMsg, PI_Cnter)
            If ret <> 0 Then
                Update = ret
                Exit Try
            End If
            ' The before-image is logged while the old values are still in the row; its NEW_CNTER
            ' already holds the counter this update will give.
            If WriteLog(PI_Com01, PI_Cd, MstDef.defLogFl.UpdBefore, PO_ErrMsg) <> 0 Then Exit Try
            Dim v As New List(Of Object)(PI_Vals)
            Dim sets As New List(Of String)
            ' Parameter numbers stay tied to the column position even when a column is skipped, so
            ' PI_Vals still needs a value for every column. With m_Cols {"A", "B_X", "C"} and
            ' prefix "B_", the SET is "A = @P1, C = @P3", and @P2 is sent but not used.
            For i As Integer = 0 To m_Cols.Length - 1
                If m_NoUpdPrefix Is Nothing OrElse Not m_Cols(i).StartsWith(m_NoUpdPrefix) Then sets.Add(m_Cols(i) & " = @P" & (i + 1))
            Next
            v.Add(YmdVal(PI_Com01, PI_MntYmd))
            v.Add(NzStr(PI_InpMan))
            v.Add(gstrKaiCd)
            v.Add(NzStr(PI_Cd))
            ' The four values added after the column values take the next numbers: with n = 3 they
            ' are MNT_YMD @P4, INPMAN @P5, KAISYA_CD @P6 and the code @P7.
            Dim n As Integer = m_Cols.Length
            Select Case SqlRun(PI_Com01, "UPDATE " & m_Table & " SET " & String.Join(", ", sets) & ", MNT_YMD = @P" & (n + 1) & ", INPMAN = @P" & (n + 2) &
                               ", CNTER = CNTER + 1 WHERE KAISYA_CD = @P" & (n + 3) & " AND " & m_CdCol & " = @P" & (n + 4), cnt, v.ToArray)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。(" & m_What & "　コード[" & PI_Cd & "])"
                    Update = -115
                    Exit Try
                Case Else
                    PO_ErrMsg = m_What & "の更新に失敗しました。(コード[" & PI_Cd & "])"
                    Exit Try
            End Select
            ' Anything but exactly one changed row leaves the result at -255 and rolls back an own
            ' transaction.
            If cnt <> 1 Then
                PO_ErrMsg = "更新データがありませんでした。(" & m_What & "　コード[" & PI_Cd & "])"
                Exit Try
            End If
            ' The after-image is logged once the row holds the new values and the incremented
            ' counter.
            If WriteLog(PI_Com01, PI_Cd, MstDef.defLogFl.UpdAfter, PO_ErrMsg) <> 0 Then Exit Try
            If PI_CanCommit Then
                PI_Com01.Commit()
                bTr = False
            End If
            Update = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & m_Owner & vbCrLf & "FncUpdate"
        Finally
            If bTr Then PI_Com01.RollBack()
        End Try
    End Function

    '-----------------------------------------------------------
    '削除 (他で使われていれば -105、ロックできなければロックの戻値)
    '-----------------------------------------------------------
    Public Function Delete(ByVal PI_Com01 As Com01, ByVal PI_Cd As String, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim bTr As Boolean = False
        Dim cnt As Integer
        Dim ret As Integer
        Delete = -255
        Try
            PO_ErrMsg = ""
            ' The in-use check runs before any transaction is begun, so a code still used
            ' elsewhere returns -105 without opening one.
            ret = DeleteCheck(PI_Com01, PI_Cd, PO_ErrMsg)
            If ret <> 0 Then
                Delete = ret
                Exit Try
            End If
            If PI_CanCommit Then
                If PI_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bTr = True
            End If
            ' No counter is passed, so the delete only needs the row lock, whatever was read
            ' before.
            ret = Lock(PI_Com01, PI_Cd, PO_ErrMsg)
            If ret <> 0 Then
                Delete = ret
                Exit Try
            End If
            ' The log must be written before the DELETE, because MstLog copies the row from the
            ' master.
            If WriteLog(PI_Com01, PI_Cd, MstDef.defLogFl.Del, PO_ErrMsg) <> 0 Then Exit Try
            If SqlRun(PI_Com01, "DELETE FROM " & m_Table & " WHERE KAISYA_CD = @P1 AND " & m_CdCol & " = @P2", cnt, gstrKaiCd, NzStr(PI_Cd)) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = m_What & "の削除に失敗しました。(コード[" & PI_Cd & "])"
                Exit Try
            End If
            If PI_CanCommit Then
                PI_Com01.Commit()
                bTr = False
            End If
            Delete = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & m_Owner & vbCrLf & "FncDelete"
        Finally
            If bTr Then PI_Com01.RollBack()
        End Try
    End Function

    '-----------------------------------------------------------
    'ほかの行 (コード PI_Cd 以外) が列 PI_Col に PI_Val を使っているか
    '(戻値) 0:なし  -100:あり (PO_UseNm に最初の行のコードと PI_NmCol)  -255:エラー (PO_ErrMsg は PI_FailMsg)
    '-----------------------------------------------------------
    Public Function OtherUse(ByVal PI_Com01 As Com01, ByVal PI_Col As String, ByVal PI_Cd As String, ByVal PI_Val As String, ByVal PI_NmCol As String,
                             ByVal PI_FailMsg As String, ByRef PO_UseNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        PO_UseNm = ""
        PO_ErrMsg = ""
        Try
            ' Rows holding the value under their own code are excluded, and ordering by code makes
            ' Rows(0) the lowest other code. For example, a match on code 00012 gives PO_UseNm
            ' "00012 " plus that row's name.
            Select Case SqlRead(PI_Com01, "SELECT " & m_CdCol & ", " & PI_NmCol & " FROM " & m_Table & " WHERE KAISYA_CD = @P1 AND " & PI_Col & " = @P2 AND " &
                                m_CdCol & " <> @P3 ORDER BY " & m_CdCol, ds, gstrKaiCd, NzStr(PI_Val), NzStr(PI_Cd))
                Case Com01Def.Com01Err.Ok
                    PO_UseNm = DrStr(ds.Tables(0).Rows(0), m_CdCol).Trim & " " & DrStr(ds.Tables(0).Rows(0), PI_NmCol).Trim
                    Return -100
                Case Com01Def.Com01Err.Inv
                    Return 0
                Case Else
                    PO_ErrMsg = PI_FailMsg
                    Return -255
            End Select
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

End Class
