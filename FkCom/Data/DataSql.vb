Imports System.Globalization

''' <summary>
''' データクラス(CLS_M*/CLS_D*)の新しいSQLの読み書き。値は @P1, @P2 ... のパラメータで Com01 に渡す。
''' 戻り値は Com01 のまま(Ok / Inv:該当なし / LockErr / PrKeyErr / その他エラー)。
''' </summary>
Friend Module DataSql

    ''' <summary>SELECT を実行して PO_Ds に読む。</summary>
    Friend Function SqlRead(ByVal PI_Com01 As Com01, ByVal PI_Sql As String, ByRef PO_Ds As DataSet, ByVal ParamArray PI_Vals() As Object) As Com01Def.Com01Err
        ' Callers pass Nothing here. A fresh DataSet gives ExecuteAdapter a target, and the caller
        ' then owns it and disposes it.
        If PO_Ds Is Nothing Then PO_Ds = New DataSet
        Return PI_Com01.ExecuteAdapter(PI_Sql, PO_Ds, "", PI_Vals)
    End Function

    ''' <summary>INSERT / UPDATE / DELETE を実行し、件数を PO_Count に返す。</summary>
    Friend Function SqlRun(ByVal PI_Com01 As Com01, ByVal PI_Sql As String, ByRef PO_Count As Integer, ByVal ParamArray PI_Vals() As Object) As Com01Def.Com01Err
        Return PI_Com01.RunSql(PI_Sql, PO_Count, PI_Vals)
    End Function

    ''' <summary>
    ''' 1行を WITH (UPDLOCK) でロックし、更新カウンタを確かめる。PI_Where は @P1 から始まる条件。
    ''' 戻値 0:ロックOK  -100:他で更新済み(カウンタ違い)  -150:他で削除済み  -255:ロック中・エラー
    ''' </summary>
    Friend Function LockRow(ByVal PI_Com01 As Com01, ByVal PI_Table As String, ByVal PI_Where As String, ByVal PI_Vals() As Object,
                            ByVal PI_OldCnter As Integer, ByVal PI_Name As String, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        Try
            ' Only the values in PI_Vals are parameters; PI_Table and PI_Where are pasted into the
            ' SQL text. UPDLOCK is SQL Server's update lock, which is held until the enclosing
            ' transaction ends.
            Select Case SqlRead(PI_Com01, "SELECT CNTER FROM " & PI_Table & " WITH (UPDLOCK) WHERE " & PI_Where, ds, PI_Vals)
                Case Com01Def.Com01Err.Ok
                    ' A PI_OldCnter of -1 skips the compare. Otherwise only the first returned row
                    ' is checked: with PI_OldCnter 3 and CNTER now 4, another writer has bumped
                    ' the counter, so -100 is returned.
                    If PI_OldCnter <> -1 AndAlso CInt(ds.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                        PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。" & PI_Name
                        Return -100
                    End If
                    Return 0
                ' Inv means no row matched the condition, which here is taken as the row having
                ' been deleted since it was read.
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています。" & PI_Name
                    Return -150
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。" & PI_Name
                    Return -255
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。" & PI_Name
                    Return -255
            End Select
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & PI_Name
            Return -255
        Finally
            ' This runs on every Return path above, so the DataSet is disposed whichever case is
            ' taken.
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' 削除前の使用チェック: PI_Tables の各表(表名, 列名, 表の和名)に PI_Cd を使う行があるか。
    ''' 戻値 0:未使用  -105:使用中(PO_ErrMsg に表名)  -255:エラー
    ''' </summary>
    Friend Function CheckInUse(ByVal PI_Com01 As Com01, ByVal PI_Tables(,) As String, ByVal PI_Cd As String,
                               ByVal PI_What As String, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        Try
            ' Each row of PI_Tables is (table, column, display name), and the rows are checked in
            ' order. The first table that uses the code stops the loop, and an empty array returns
            ' 0.
            For i As Integer = 0 To PI_Tables.GetUpperBound(0)
                ds = New DataSet
                ' TOP 1 is enough because only existence matters. The code is matched only within
                ' gstrKaiCd.
                Select Case SqlRead(PI_Com01, "SELECT TOP 1 " & PI_Tables(i, 1) & " FROM " & PI_Tables(i, 0) &
                                    " WHERE KAISYA_CD = @P1 AND " & PI_Tables(i, 1) & " = @P2", ds, gstrKaiCd, PI_Cd)
                    Case Com01Def.Com01Err.Ok
                        PO_ErrMsg = "この" & PI_What & "は" & PI_Tables(i, 2) & "で使用されているため削除できません(コード[" & PI_Cd & "])"
                        Return -105
                    ' No row means this table does not use the code, so the loop goes on to the
                    ' next table.
                    Case Com01Def.Com01Err.Inv
                    Case Else
                        PO_ErrMsg = PI_Tables(i, 2) & "での使用チェックに失敗しました(コード[" & PI_Cd & "])"
                        Return -255
                End Select
                ds.Dispose()
                ' Setting ds to Nothing after disposing keeps Finally from disposing the same
                ' DataSet twice. On an early Return, the current DataSet is still disposed there.
                ds = Nothing
            Next
            Return 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' 大文字・小文字だけが違う同じコードが既にあるか。戻値 0:なし  -100:あり  -255:エラー
    ''' </summary>
    Friend Function CheckCdLower(ByVal PI_Com01 As Com01, ByVal PI_Table As String, ByVal PI_CdCol As String, ByVal PI_Cd As String,
                                 ByVal PI_What As String, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        Try
            ' LOWER on both sides matches codes ignoring case, and the <> leaves out the row whose
            ' code is exactly PI_Cd, so that row alone is not counted as a duplicate.
            Select Case SqlRead(PI_Com01, "SELECT " & PI_CdCol & " FROM " & PI_Table & " WHERE KAISYA_CD = @P1 AND LOWER(" & PI_CdCol &
                                ") = LOWER(@P2) AND " & PI_CdCol & " <> @P2", ds, gstrKaiCd, PI_Cd)
                Case Com01Def.Com01Err.Ok
                    '文言は呼び出し側が出す (PO_ErrMsg は空のまま)
                    Return -100
                Case Com01Def.Com01Err.Inv
                    Return 0
                Case Else
                    PO_ErrMsg = PI_What & "の重複チェックに失敗しました。"
                    Return -255
            End Select
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>条件 PI_Cond の @P に次の番号を当てて AND でつなぎ、値を vals に足す (@P1 は会社コード)。</summary>
    Friend Sub AddCond(ByRef s As String, ByVal vals As List(Of Object), ByVal PI_Cond As String, ByVal PI_Val As Object)
        ' The value is added first and numbered as the new count plus one, because @P1 (the
        ' company code) is inserted later. The first condition therefore becomes @P2 and the
        ' second @P3.
        vals.Add(PI_Val)
        ' Replace renumbers every @P in PI_Cond, so a condition that names the value twice uses
        ' the same parameter both times. The leading AND follows the KAISYA_CD condition.
        s &= " AND " & PI_Cond.Replace("@P", "@P" & (vals.Count + 1)) & " "
    End Sub

    ''' <summary>ビット条件 (1, 2, 4, 8 ...) を値の一覧にする: ビット i が立てば PI_Vals(i) の値。</summary>
    Friend Function FncBitList(ByVal PI_Bits As Integer, ByVal ParamArray PI_Vals()() As Integer) As String
        ' Bit i picks array i of PI_Vals. For example, bits 5 (1 + 4) with arrays {1,2}, {3} and
        ' {4,5} give "1,2,4,5".
        Dim lst As New List(Of String)
        For i As Integer = 0 To PI_Vals.Length - 1
            If (PI_Bits And (1 << i)) <> 0 Then
                For Each v As Integer In PI_Vals(i)
                    lst.Add(v.ToString)
                Next
            End If
        Next
        ' With no bit set, the text is NULL rather than empty, so the result is never blank.
        If lst.Count = 0 Then lst.Add("NULL")
        Return String.Join(",", lst)
    End Function

    ''' <summary>マスタの入力チェックのエラーを足す。</summary>
    Friend Sub FncAddErr(ByVal lst As List(Of MstDef.gtypMstErrCheck), ByVal PI_Koumoku As String, ByVal PI_Msg As String)
        Dim e As New MstDef.gtypMstErrCheck
        e.SetValue(PI_Koumoku, PI_Msg)
        lst.Add(e)
    End Sub

    ''' <summary>コードが空でなく、参照先マスタになければエラーに足す。</summary>
    Friend Sub FncCheckMst(ByVal PI_Com01 As Com01, ByVal lst As List(Of MstDef.gtypMstErrCheck), ByVal PI_Table As String, ByVal PI_Col As String,
                           ByVal PI_Cd As String, ByVal PI_Koumoku As String)
        Dim ds As DataSet = Nothing
        ' Blank or whitespace-only codes are not checked at all; any other code is sent untrimmed.
        If NzStr(PI_Cd).Trim = "" Then Exit Sub
        Try
            ' There is no Catch, so an exception from the read reaches the caller. An Ok result
            ' adds no error.
            Select Case SqlRead(PI_Com01, "SELECT " & PI_Col & " FROM " & PI_Table & " WHERE KAISYA_CD = @P1 AND " & PI_Col & " = @P2", ds, gstrKaiCd, PI_Cd)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    FncAddErr(lst, PI_Koumoku, PI_Koumoku & "[" & PI_Cd & "]が登録されていません")
                Case Else
                    FncAddErr(lst, PI_Koumoku, PI_Koumoku & "のチェックに失敗しました")
            End Select
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Sub

    ''' <summary>条件を足す: 値を vals に加え、その番号のパラメータを付けた条件を返す。</summary>
    Friend Function Prm(ByVal vals As List(Of Object), ByVal PI_Cond As String, ByVal PI_Val As Object) As String
        ' Unlike AddCond, the number is the count itself, so vals must already hold any earlier
        ' values. With the company code already in vals, Prm(vals, "X = ", v) returns "X = @P2".
        vals.Add(PI_Val)
        Return PI_Cond & "@P" & vals.Count
    End Function

    ''' <summary>発注No・受注No は右寄せ９桁で書く (受注データと同じ)。</summary>
    Friend Function NoVal(ByVal PI_No As String) As String
        ' Nothing becomes empty, then spaces pad the value to width 9, so "123" becomes six spaces
        ' followed by 123. Values longer than nine characters pass through unchanged.
        Return NzStr(PI_No).Trim.PadLeft(9)
    End Function

    ''' <summary>
    ''' 伝票の書込み (CLS_D21_Htu / CLS_D31_Sir / CLS_D61_Prd)。更新・削除で 0 件なら他で削除済み (-150、PI_NeedRow のとき)。
    ''' 戻値 0 / -150 / -255
    ''' </summary>
    Friend Function RunWrite(ByVal PI_Com01 As Com01, ByVal PI_Sql As String, ByVal PI_Vals As Object(), ByVal PI_Name As String, ByVal PI_DataNo As Integer,
                             ByVal PI_Seq As Integer, ByRef PO_ErrMsg As String, Optional ByVal PI_NeedRow As Boolean = True) As Integer
        Dim cnt As Integer
        ' Location text for the messages below; a PI_Seq of 0 leaves out the detail part.
        Dim where As String = "(" & PI_Name & "　データNo[" & PI_DataNo & "]" & If(PI_Seq <> 0, "　明細SEQ[" & PI_Seq & "]", "") & ")"
        Select Case SqlRun(PI_Com01, PI_Sql, cnt, PI_Vals)
            Case Com01Def.Com01Err.Ok
                ' Zero rows counts as deleted only for UPDATE or DELETE, which are told apart by
                ' the statement starting with INSERT, as InsertSql writes it. With PI_NeedRow
                ' False, zero rows passes as 0.
                If PI_NeedRow AndAlso cnt = 0 AndAlso Not PI_Sql.StartsWith("INSERT") Then
                    PO_ErrMsg = "対象のデータは他端末もしくは自端末により削除されています。" & vbCrLf & where
                    Return -150
                End If
                Return 0
            Case Com01Def.Com01Err.LockErr
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & where
            Case Com01Def.Com01Err.PrKeyErr
                PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & where
            Case Else
                PO_ErrMsg = PI_Name & "の更新に失敗しました。" & vbCrLf & where
        End Select
        ' Every non-Ok result ends here with -255 after its message has been set.
        Return -255
    End Function

    ''' <summary>INSERT 文: PI_Cols の列に @P1, @P2 ... を順に当てる。</summary>
    Friend Function InsertSql(ByVal PI_Table As String, ByVal PI_Cols() As String) As String
        ' Columns {A, B} on table T give INSERT INTO T (A, B) VALUES (@P1, @P2), so the values
        ' must come in column order.
        Dim prms As New List(Of String)
        For i As Integer = 1 To PI_Cols.Length
            prms.Add("@P" & i)
        Next
        Return "INSERT INTO " & PI_Table & " (" & String.Join(", ", PI_Cols) & ") VALUES (" & String.Join(", ", prms) & ")"
    End Function

    ''' <summary>
    ''' UPDATE 文: PI_Cols の列に @P1 ... を当て、PI_Set (CNTER = CNTER + 1 など) を足す。
    ''' 条件 PI_Keys の列には列の後の番号 (@P(n+1) ...) を当てる。値は列、条件の順に渡す。
    ''' </summary>
    Friend Function UpdateSql(ByVal PI_Table As String, ByVal PI_Cols() As String, ByVal PI_Set As String, ByVal PI_Keys() As String) As String
        Dim sets As New List(Of String)
        Dim keys As New List(Of String)
        For i As Integer = 0 To PI_Cols.Length - 1
            sets.Add(PI_Cols(i) & " = @P" & (i + 1))
        Next
        If PI_Set <> "" Then sets.Add(PI_Set)
        For i As Integer = 0 To PI_Keys.Length - 1
            ' Key parameters are numbered after all the columns. For example, columns {A, B},
            ' PI_Set "CNTER = CNTER + 1" and keys {K} give UPDATE T SET A = @P1, B = @P2, CNTER =
            ' CNTER + 1 WHERE K = @P3. PI_Set carries no parameter, so it shifts nothing.
            keys.Add(PI_Keys(i) & " = @P" & (PI_Cols.Length + i + 1))
        Next
        Return "UPDATE " & PI_Table & " SET " & String.Join(", ", sets) & " WHERE " & String.Join(" AND ", keys)
    End Function

    ''' <summary>配列をつなぐ (列の値、条件の値の順)。</summary>
    Friend Function Vals(ByVal PI_First() As Object, ByVal ParamArray PI_Rest() As Object) As Object()
        ' Pairs with UpdateSql: Vals(colValues, keyValue) gives the column values followed by the
        ' key values, which is the order UpdateSql's numbering expects.
        Dim l As New List(Of Object)(PI_First)
        l.AddRange(PI_Rest)
        Return l.ToArray
    End Function

    ''' <summary>
    ''' 分類マスタ (M31_TOKSK_BNR / M41_SIRSK_BNR / M51_HIN_BNR) の区分 PI_Kbn の一覧を MstDef.gtypBnr で読む。
    ''' PI_Col は列名の頭 (TOKSK_BNR など)、PI_Owner はエラー文に付けるクラスと関数。戻値 0:正常  15:該当なし  -255:エラー
    ''' </summary>
    Friend Function ReadBnr(ByVal PI_Com01 As Com01, ByVal PI_Table As String, ByVal PI_Col As String, ByVal PI_What As String, ByVal PI_Owner As String,
                            ByVal PI_Kbn As String, ByRef PO_DataList As List(Of MstDef.gtypBnr), ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        ' Preset to -255 so that every Exit Try and the Catch leave an error code; only a complete
        ' read sets 0.
        ReadBnr = -255
        Try
            PO_ErrMsg = ""
            If PO_DataList Is Nothing Then
                PO_ErrMsg = PI_What & "のデータを設定するリストがNothingです"
                Exit Try
            End If
            PO_DataList.Clear()
            ' Column names are built from the prefix, so TOKSK_BNR gives TOKSK_BNR_KBN,
            ' TOKSK_BNR_CD and TOKSK_BNR_NM. The LEFT JOIN keeps rows that have no matching staff
            ' record, and their INPMAN_RM then reads as empty.
            Select Case SqlRead(PI_Com01, "SELECT B." & PI_Col & "_KBN, B." & PI_Col & "_CD, B." & PI_Col & "_NM, B.TRK_YMD, B.MNT_YMD, B.INPMAN, B.CNTER, T.TAN_RM AS INPMAN_RM FROM " & PI_Table & " AS B " &
                                "LEFT JOIN M29_TANTO AS T ON T.KAISYA_CD = B.KAISYA_CD AND T.TAN_CD = B.INPMAN " &
                                "WHERE B.KAISYA_CD = @P1 AND B." & PI_Col & "_KBN = @P2 ORDER BY B." & PI_Col & "_CD", ds, gstrKaiCd, NzStr(PI_Kbn))
                ' Ok falls through to the copy loop below.
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    ReadBnr = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = PI_What & "の読み込みに失敗しました。"
                    Exit Try
            End Select
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim r As New MstDef.gtypBnr
                r.Initialize()
                r.KBN = DrStr(dr, PI_Col & "_KBN")
                r.CD = DrStr(dr, PI_Col & "_CD")
                r.NM = DrStr(dr, PI_Col & "_NM")
                r.TRK_YMD = DrYmd(dr, "TRK_YMD")
                r.MNT_YMD = DrYmd(dr, "MNT_YMD")
                r.INPMAN = DrStr(dr, "INPMAN")
                r.INPMAN_RM = DrStr(dr, "INPMAN_RM")
                r.CNTER = DrInt(dr, "CNTER")
                PO_DataList.Add(r)
            Next
            ReadBnr = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & PI_Owner
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' マスタの一覧を読む (CLS_M* の GetXxx)。PI_MakeSql は条件の値を渡された vals に足して SQL を返す (@P1 は会社コード、
    ''' 条件は @P2 から)。行は PI_ToStruct で構造体にする。PI_Owner はエラー文に付けるクラスと関数。
    ''' 戻値 0:正常  15:該当なし  -255:エラー
    ''' </summary>
    Friend Function ReadMstList(Of T)(ByVal PI_Com01 As Com01, ByVal PI_MakeSql As Func(Of List(Of Object), String), ByVal PI_ToStruct As Func(Of DataRow, T),
                                      ByVal PI_What As String, ByVal PI_Owner As String, ByRef PO_DataList As List(Of T), ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        Dim vals As New List(Of Object)
        ReadMstList = -255
        Try
            PO_ErrMsg = ""
            If PO_DataList Is Nothing Then
                PO_ErrMsg = PI_What & "データを設定するリストがNothingです"
                Exit Try
            End If
            PO_DataList.Clear()
            ' The SQL is built before gstrKaiCd is inserted at index 0. Adding gstrKaiCd first
            ' would make AddCond number the first condition @P3, while vals would hold its value
            ' in the @P2 position.
            Dim sql As String = PI_MakeSql(vals)
            vals.Insert(0, gstrKaiCd)
            Select Case SqlRead(PI_Com01, sql, ds, vals.ToArray)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    ReadMstList = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = PI_What & "の読み込みに失敗しました。"
                    Exit Try
            End Select
            ' Rows are mapped one by one in query order, so PO_DataList keeps the ORDER BY of the
            ' SQL.
            For Each dr As DataRow In ds.Tables(0).Rows
                PO_DataList.Add(PI_ToStruct(dr))
            Next
            ReadMstList = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & PI_Owner
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    '--- DataRow の値 (NULL は空・0) ---
    Friend Function DrStr(ByVal PI_Row As DataRow, ByVal PI_Col As String) As String
        ' A column absent from the row's table reads like NULL, so one struct mapper can serve
        ' queries that select fewer columns.
        If Not PI_Row.Table.Columns.Contains(PI_Col) OrElse IsDBNull(PI_Row(PI_Col)) Then Return ""
        Return CStr(PI_Row(PI_Col))
    End Function

    Friend Function DrInt(ByVal PI_Row As DataRow, ByVal PI_Col As String) As Integer
        If Not PI_Row.Table.Columns.Contains(PI_Col) OrElse IsDBNull(PI_Row(PI_Col)) Then Return 0
        ' CInt rounds non-whole values to the nearest integer, with halves going to even, and it
        ' throws OverflowException outside the Integer range.
        Return CInt(PI_Row(PI_Col))
    End Function

    Friend Function DrDec(ByVal PI_Row As DataRow, ByVal PI_Col As String) As Decimal
        If Not PI_Row.Table.Columns.Contains(PI_Col) OrElse IsDBNull(PI_Row(PI_Col)) Then Return 0D
        Return CDec(PI_Row(PI_Col))
    End Function

    ''' <summary>日時の列を "yyyy/MM/dd HH:mm:ss" の文字列で返す。</summary>
    Friend Function DrYmd(ByVal PI_Row As DataRow, ByVal PI_Col As String) As String
        If Not PI_Row.Table.Columns.Contains(PI_Col) OrElse IsDBNull(PI_Row(PI_Col)) Then Return ""
        Dim v As Object = PI_Row(PI_Col)
        ' Invariant culture keeps / and : as the separators whatever the machine's locale is.
        ' Values not typed Date come back as their text.
        If TypeOf v Is Date Then Return CDate(v).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
        Return CStr(v)
    End Function

    ''' <summary>日時の値: 空ならサーバー日時。</summary>
    Friend Function YmdVal(ByVal PI_Com01 As Com01, ByVal PI_Ymd As String) As Date
        ' Blank input takes the server time from Com01. Date.Parse with invariant culture reads
        ' DrYmd's format back, and it throws FormatException on text it cannot parse.
        If PI_Ymd Is Nothing OrElse PI_Ymd.Trim = "" Then PI_Ymd = PI_Com01.GetSvrTime(False)
        Return Date.Parse(PI_Ymd, DateTimeFormatInfo.InvariantInfo)
    End Function

    ''' <summary>Nothing の文字列を空にする(パラメータ用)。</summary>
    Friend Function NzStr(ByVal PI_Str As String) As String
        ' Lets callers use Trim and comparisons without a check for Nothing.
        If PI_Str Is Nothing Then Return ""
        Return PI_Str
    End Function

End Module
