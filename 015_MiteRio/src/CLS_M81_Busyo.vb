''' <summary>
''' M81_部署アクセスクラス
''' </summary>
''' <remarks></remarks>
Public Class CLS_M81_Busyo

    ''' <summary>
    ''' Prefixed to the text of the exception the constructor throws when it is given no Com01.
    ''' </summary>
    Private Const C_CLASS_NAME As String = "CLS_M81_Busyo"

    ''' <summary>
    ''' Every ExecuteAdapter, RunSql, BeginTrans, Commit and RollBack call in this class goes
    ''' through this one object, so all of them share its connection and transaction.
    ''' </summary>
    Public m_Com01 As Com01

    ''' <summary>
    ''' Search filters read by FncMakeSqlRead, where an empty string or -1 means no filter. The
    ''' code-based GetBusyo and GetOneBusyo write Cd here and leave it set. A later call to the
    ''' filter-based GetBusyo therefore still narrows to that code unless the caller resets Cd.
    ''' </summary>
    Public m_Joken As gtypSearch

    ''' <summary>
    ''' One M81_BUSYO row as the read methods return it, plus INPMAN_RM from the joined M29_TANTO.
    ''' It is also the input to FncInsert and FncUpdate.
    ''' </summary>
    Public Structure gtypBusyo
        ''' <summary>
        ''' CD together with the company code gstrKaiCd identifies a row. Every WHERE clause and the
        ''' INSERT in this class key on both.
        ''' </summary>
        Public CD As String
        Public NM As String
        Public KM As String
        ''' <summary>
        ''' Holds text. Rows read back are formatted "yyyy/MM/dd HH:mm:ss". An empty value on insert
        ''' or update makes the statement use gcnnMain.GetSvrTime instead.
        ''' </summary>
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public INPMAN As String
        Public INPMAN_RM As String
        ''' <summary>
        ''' Row counter as read from the table. FncUpdate passes it to FncLockMyRec, and the -1 that
        ''' Initialize sets turns that comparison off.
        ''' </summary>
        Public CNTER As Integer
        Public KousinSiji As MstDef.defKousin

        Public Sub Initialize()
            CD = ""
            NM = ""
            KM = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            INPMAN_RM = ""
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

    ''' <summary>
    ''' TrkDate1/TrkDate2 and MntDate1/MntDate2 are inclusive lower and upper bounds. Either end may
    ''' stay empty for an open range.
    ''' </summary>
    Public Structure gtypSearch
        Public Cd As String
        Public TrkDate1 As String
        Public TrkDate2 As String
        Public MntDate1 As String
        Public MntDate2 As String
        Public Inpman As String
        Public Cnter As Integer
        Public Junjo As Integer
        Public Sub Initialize()
            Cd = ""
            TrkDate1 = ""
            TrkDate2 = ""
            MntDate1 = ""
            MntDate2 = ""
            Inpman = ""
            ' With every string empty and Cnter at -1, a search applies only the company condition
            ' and returns all departments of gstrKaiCd.
            Cnter = -1
            Junjo = 0
        End Sub
    End Structure

    ''' <summary>
    ''' コンストラクター　Com01のインスタンスが必要
    ''' </summary>
    ''' <param name="PI_Com01">コネクション、トランザクション管理クラスCom01のインスタンス</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Failing here guarantees m_Com01 is set for every later method, none of which checks it
        ' again.
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        Else
            m_Com01 = PI_Com01
        End If

        ' Without this call Cnter would start at 0 instead of -1, and every search would add
        ' BS.CNTER = 0.
        m_Joken.Initialize()

    End Sub

    ''' <summary>
    ''' 条件にヒットするレコードをリストに設定する
    ''' </summary>
    ''' <param name="PO_DataList">データを設定するリスト</param>
    ''' <param name="PO_ErrMsg">エラーを捕捉時のエラーメッセージ</param>
    ''' <returns>0:正常終了 15:条件にヒットするデータなし 負数:エラー</returns>
    ''' <remarks></remarks>
    Public Function GetBusyo(ByRef PO_DataList As List(Of gtypBusyo), _
                             ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "GetBusyo"

        ' -255 stays the result on any path that leaves the Try without setting a code: a Nothing
        ' list, a read failure or an exception. Every failure therefore returns a negative value.
        GetBusyo = -255

        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As String = ""
        Dim Ds As DataSet = Nothing
        Dim uData As New gtypBusyo

        Try
            PO_ErrMsg = ""

            If PO_DataList Is Nothing Then
                PO_ErrMsg = "部署データを設定するリストがNothingです"
                Exit Try
            End If
            '
            ' データ取得
            '
            PO_DataList.Clear()

            SqlStr = ""
            ' Uses whatever is currently in m_Joken, including a Cd left behind by the code-based
            ' overload or by GetOneBusyo.
            SqlStr = FncMakeSqlRead()

            Ds = New DataSet

            Com01Err = m_Com01.ExecuteAdapter(SqlStr, Ds, "")

            ' Negative results are read failures. Inv is tested separately below as "no matching
            ' rows" and gives 15, not an error.
            If (Com01Err < 0) Then
                '読み込みエラー
                PO_ErrMsg = "部署マスタの読み込みに失敗しました。"
                Exit Try
            End If

            If Com01Err = Com01Def.Com01Err.Inv Then
                '条件にヒットなし
                GetBusyo = 15
                Ds.Dispose()
                Ds = Nothing
                Exit Try
            End If


            ' uData is reused for every row. Because gtypBusyo is a structure, Add stores a copy,
            ' and SetToStruct re-initializes it, so entries share nothing. Rows arrive sorted by
            ' BUSYO_CD.
            For i As Integer = 0 To Ds.Tables(0).Rows.Count - 1
                SetToStruct(Ds.Tables(0).Rows(i), uData)
                PO_DataList.Add(uData)
            Next

            Ds.Dispose()
            Ds = Nothing

            GetBusyo = 0

        Catch ex As Exception
            ' GetFrame(0) is the frame of this method itself. The message therefore names this
            ' class and GetBusyo, not the method in which the exception was raised.
            Dim st As New StackTrace()
            'スタックフレームの取得
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf  'エラーメッセージ表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().ReflectedType.ToString & vbCrLf '発生元の関数名を表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().Name '発生元のメソッド名を表示

        Finally
            ' The success and no-hit paths have already disposed Ds and set it to Nothing, so this
            ' only runs after a failure. Errors here are swallowed so cleanup cannot throw out of
            ' the function.
            Try
                If Ds Is Nothing = False Then
                    Ds.Dispose()
                End If
            Catch ex As Exception
                'エラーは無視します
            End Try

        End Try


    End Function
    ''' <summary>
    ''' Re-initializes PO_Struct, then copies one row into it by implicit conversion from Object. A
    ''' DBNull in any of these columns raises InvalidCastException, which reaches the caller's Catch
    ''' and returns -255. INPMAN_RM cannot be DBNull because the query wraps it in IsNull.
    ''' KousinSiji is left at Skip.
    ''' </summary>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypBusyo)

        PO_Struct.Initialize()

        With PI_DataRow
            PO_Struct.CD = .Item("BUSYO_CD")
            PO_Struct.NM = .Item("BUSYO_NM")
            PO_Struct.KM = .Item("BUSYO_KM")
            ' Invariant formatting keeps "/" and ":" literal, whatever date separator the
            ' machine's culture would otherwise use.
            PO_Struct.TRK_YMD = CType(.Item("TRK_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CType(.Item("MNT_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = .Item("INPMAN")
            PO_Struct.INPMAN_RM = .Item("INPMAN_RM")
            ' Kept so a later FncUpdate can verify that the row has not changed since this read.
            PO_Struct.CNTER = CType(.Item("CNTER"), Integer)
        End With

    End Sub

    ''' <summary>
    ''' 条件にヒットするレコードをDataSetに設定する
    ''' </summary>
    ''' <param name="PO_Ds">データを設定するデータセット</param>
    ''' <param name="PI_TableNm">データを設定するデータセットのテーブル名</param>
    ''' <param name="PO_ErrMsg">エラーを捕捉時のエラーメッセージ</param>
    ''' <returns>0:正常終了 15:条件にヒットするデータなし 負数:エラー</returns>
    ''' <remarks></remarks>
    Public Function GetBusyo(ByRef PO_Ds As DataSet, _
                             ByRef PI_TableNm As String, _
                             ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "GetBusyo"

        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As String = ""

        GetBusyo = -255


        Try
            PO_ErrMsg = ""

            If PO_Ds Is Nothing Then
                PO_ErrMsg = "部署データを設定するDataSetがNothingです"
                Exit Try
            End If

            SqlStr = ""
            SqlStr = FncMakeSqlRead()

            ' Results go into the caller's DataSet under PI_TableNm. This overload never disposes
            ' it, so the caller owns its lifetime, and no Finally is needed.
            Com01Err = m_Com01.ExecuteAdapter(SqlStr, PO_Ds, PI_TableNm)

            If Com01Err < 0 Then
                PO_ErrMsg = "部署マスタの読み込みに失敗しました。"
                Exit Try
            End If

            ' Same 15 no-hit code as the list overloads.
            If Com01Err = Com01Def.Com01Err.Inv Then
                '条件にヒットなし
                GetBusyo = 15
                Exit Try
            End If

            GetBusyo = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            'スタックフレームの取得
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf  'エラーメッセージ表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().ReflectedType.ToString & vbCrLf '発生元の関数文字列を表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().Name '発生元のメソッド名を表示

        End Try


    End Function

    ''' <summary>
    ''' 部署マスタ取得SELECT文作成関数
    ''' </summary>
    ''' <returns>部署マスタ取得SELECT文</returns>
    ''' <remarks></remarks>
    Private Function FncMakeSqlRead() As String
        Dim strSql As String = ""

        strSql = ""
        strSql = "SELECT "
        strSql = strSql & " BS.*,  "
        ' IsNull turns a missing person name into "", which keeps SetToStruct from meeting DBNull
        ' in INPMAN_RM.
        strSql = strSql & " IsNull(INP.TAN_RM, '') AS INPMAN_RM  "
        strSql = strSql & "FROM "
        strSql = strSql & " M81_BUSYO AS BS "
        ' The company condition for M29_TANTO sits in the ON clause, not the WHERE. A department
        ' whose INPMAN has no row for that company is still returned, with INPMAN_RM set to "".
        strSql = strSql & "LEFT JOIN M29_TANTO AS INP " & _
                          "ON INP.TAN_CD = BS.INPMAN AND INP.KAISYA_CD = '" & FncSqlEsc(gstrKaiCd) & "'"

        ' Each active filter is appended with a trailing AND, and the unconditional company
        ' condition always closes the chain. Example: Cd "A1" and Cnter 3 give WHERE BS.BUSYO_CD =
        ' 'A1' AND BS.CNTER = 3 AND BS.KAISYA_CD = 'company'.
        With m_Joken

            strSql = strSql & "WHERE "

            If .Cd <> "" Then strSql = strSql & " BS.BUSYO_CD = '" & FncSqlEsc(.Cd) & "' AND "
            If .TrkDate1 <> "" Then strSql = strSql & " BS.TRK_YMD >= '" & FncSqlEsc(.TrkDate1) & "' AND "
            If .TrkDate2 <> "" Then strSql = strSql & " BS.TRK_YMD <= '" & FncSqlEsc(.TrkDate2) & "' AND "
            If .MntDate1 <> "" Then strSql = strSql & " BS.MNT_YMD >= '" & FncSqlEsc(.MntDate1) & "' AND "
            If .MntDate2 <> "" Then strSql = strSql & " BS.MNT_YMD <= '" & FncSqlEsc(.MntDate2) & "' AND "
            If .Inpman <> "" Then strSql = strSql & " BS.INPMAN = '" & FncSqlEsc(.Inpman) & "' AND "
            ' Cnter is an Integer, so it goes in unquoted through CStr and needs no escaping.
            If .Cnter <> -1 Then strSql = strSql & " BS.CNTER = " & CStr(.Cnter) & " AND "
            ' Every statement in this class is limited to gstrKaiCd, so departments of other
            ' companies are never read or changed.
            strSql = strSql & " BS.KAISYA_CD = '" & FncSqlEsc(gstrKaiCd) & "' "

        End With

        ' The fixed order by code means GetOneBusyo, which takes the first row, gets the lowest
        ' matching code.
        strSql = strSql & "ORDER BY BS.BUSYO_CD ASC "

        Return strSql

    End Function

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープする
    ''' </summary>
    ''' <param name="PI_Str">対象文字列</param>
    ''' <returns>エスケープ後の文字列</returns>
    ''' <remarks></remarks>
    Private Function FncSqlEsc(ByVal PI_Str As String) As String
        ' Nothing becomes "" so unset fields can be passed. Doubling single quotes keeps the value
        ' inside its literal, e.g. a'b becomes 'a''b'.
        If PI_Str Is Nothing Then Return ""
        Return PI_Str.Replace("'", "''")
    End Function

    ''' <summary>
    ''' 指定された部署レコードをリストに設定する
    ''' </summary>
    ''' <param name="PI_BusyoCd">設定する部署コード</param>
    ''' <param name="PO_DataList">データを設定するリスト</param>
    ''' <param name="PO_ErrMsg">エラーを捕捉時のエラーメッセージ</param>
    ''' <returns>0:正常終了 15:指定された部署データなし 負数:エラー</returns>
    ''' <remarks></remarks>
    Public Function GetBusyo(ByRef PI_BusyoCd As String,
                             ByRef PO_DataList As List(Of gtypBusyo),
                             ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "GetBusyo"

        GetBusyo = -255

        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As String = ""
        Dim Ds As DataSet = Nothing
        Dim uData As New gtypBusyo

        Try
            PO_ErrMsg = ""

            If PO_DataList Is Nothing Then
                PO_ErrMsg = "部署データを設定するリストがNothingです"
                Exit Try
            End If

            '
            ' データ取得
            '
            PO_DataList.Clear()

            ' Writes into the shared m_Joken, so any other filter still set there also applies,
            ' and the code stays set after return. An empty PI_BusyoCd removes the code filter and
            ' lists every match.
            m_Joken.Cd = PI_BusyoCd

            SqlStr = ""
            SqlStr = FncMakeSqlRead()

            Ds = New DataSet

            Com01Err = m_Com01.ExecuteAdapter(SqlStr, Ds, "")

            If Com01Err < 0 Then
                '読み込みエラー
                PO_ErrMsg = "部署マスタの読み込みに失敗しました。"
                Exit Try
            End If

            If Com01Err = Com01Def.Com01Err.Inv Then
                '条件にヒットなし
                GetBusyo = 15
                Ds.Dispose()
                Ds = Nothing
                Exit Try
            End If


            For i As Integer = 0 To Ds.Tables(0).Rows.Count - 1

                SetToStruct(Ds.Tables(0).Rows(i), uData)

                PO_DataList.Add(uData)

            Next

            Ds.Dispose()
            Ds = Nothing

            GetBusyo = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            'スタックフレームの取得
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf  'エラーメッセージ表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().ReflectedType.ToString & vbCrLf '発生元の関数文字列を表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().Name '発生元のメソッド名を表示

        Finally
            Try
                If Ds Is Nothing = False Then
                    Ds.Dispose()
                End If
            Catch ex As Exception
                'エラーは無視します
            End Try

        End Try


    End Function
    ''' <summary>
    ''' 指定された部署レコードを構造体に設定する
    ''' </summary>
    ''' <param name="PI_BusyoCd">設定する部署コード</param>
    ''' <param name="PO_Data">データを設定する構造体</param>
    ''' <param name="PO_ErrMsg">エラーを捕捉時のエラーメッセージ</param>
    ''' <returns>0:正常 15:指定データなし 負数:エラー</returns>
    ''' <remarks></remarks>
    Public Function GetOneBusyo(PI_BusyoCd As String, _
                                ByRef PO_Data As gtypBusyo, _
                                ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "GetOneBusyo"

        Dim Com01Err As Com01Def.Com01Err
        Dim SqlStr As String = ""
        Dim Ds As DataSet = Nothing

        GetOneBusyo = -255

        Try
            PO_ErrMsg = ""
            ' Same shared-filter effect as the code-based GetBusyo. An empty code matches all
            ' departments, and only the first is kept.
            m_Joken.Cd = PI_BusyoCd
            ' Reset first so that on 15 or any error PO_Data holds defaults (empty strings, CNTER
            ' -1) and no stale values.
            PO_Data.Initialize()

            SqlStr = ""
            SqlStr = FncMakeSqlRead()

            Ds = New DataSet

            Com01Err = m_Com01.ExecuteAdapter(SqlStr, Ds, "")

            If Com01Err < 0 Then
                '読み込みエラー
                PO_ErrMsg = "部署マスタの読み込みに失敗しました。"
                Exit Try
            End If

            ' Inv is the only no-rows signal checked. An Ok result is taken to contain row 0,
            ' which SetToStruct reads directly.
            If Com01Err = Com01Def.Com01Err.Inv Then
                '条件にヒットなし
                GetOneBusyo = 15
                Ds.Dispose()
                Ds = Nothing
                Exit Try
            End If

            '
            ' データ設定
            '
            SetToStruct(Ds.Tables(0).Rows(0), PO_Data)

            Ds.Dispose()
            Ds = Nothing

            GetOneBusyo = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            'スタックフレームの取得
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf  'エラーメッセージ表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().ReflectedType.ToString & vbCrLf '発生元の関数文字列を表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().Name '発生元のメソッド名を表示

        Finally
            Try
                If Ds Is Nothing = False Then
                    Ds.Dispose()
                End If
            Catch ex As Exception
                'エラーは無視します
            End Try


        End Try

    End Function

    ''' <summary>
    ''' 引数にわたされた部署を挿入します。
    ''' </summary>
    ''' <param name="PI_AddStruct">挿入するデータ</param>
    ''' <param name="PI_CanCommit">Trueならトランザクション操作を行う</param>
    ''' <param name="PO_ErrMsg">エラーを捕捉時のエラーメッセージ</param>
    ''' <returns>0:正常終了 負数:エラー</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function FncInsert(ByRef PI_AddStruct As gtypBusyo, _
                                   ByRef PI_CanCommit As Boolean, _
                                   ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "FncInsert"

        Dim Com01Err As Com01Def.Com01Err
        ' Marks a transaction this call opened itself. The Finally rolls back only that one and
        ' never a caller-owned transaction when PI_CanCommit is False.
        Dim bTrStart As Boolean = False
        Dim StrSql As String

        FncInsert = -255

        Try

            PO_ErrMsg = ""
            '
            ' Begin Tran
            '
            If PI_CanCommit Then
                Com01Err = m_Com01.BeginTrans()
                If Com01Err <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    bTrStart = True
                End If
            End If

            '
            ' SQL作成
            '
            StrSql = ""
            ' INPMAN_RM and KousinSiji are not columns here. INPMAN_RM comes only from the join on
            ' read.
            StrSql = "INSERT INTO M81_BUSYO ("
            StrSql = StrSql & " KAISYA_CD, "
            StrSql = StrSql & " BUSYO_CD, "
            StrSql = StrSql & " BUSYO_NM, "
            StrSql = StrSql & " BUSYO_KM, "
            StrSql = StrSql & " TRK_YMD, "
            StrSql = StrSql & " MNT_YMD, "
            StrSql = StrSql & " INPMAN, "
            StrSql = StrSql & " CNTER "
            StrSql = StrSql & ") VALUES ("
            StrSql = StrSql & "'" & FncSqlEsc(gstrKaiCd) & "', "
            StrSql = StrSql & "'" & FncSqlEsc(PI_AddStruct.CD) & "', "
            StrSql = StrSql & "'" & FncSqlEsc(PI_AddStruct.NM) & "', "
            StrSql = StrSql & "'" & FncSqlEsc(PI_AddStruct.KM) & "', "
            ' An empty date falls back to the value from gcnnMain.GetSvrTime, so a freshly
            ' initialized record gets both timestamps from that call.
            If PI_AddStruct.TRK_YMD <> "" Then
                StrSql = StrSql & "'" & FncSqlEsc(PI_AddStruct.TRK_YMD) & "', "
            Else
                StrSql = StrSql & "'" & gcnnMain.GetSvrTime(False) & "', "
            End If
            If PI_AddStruct.MNT_YMD <> "" Then
                StrSql = StrSql & "'" & FncSqlEsc(PI_AddStruct.MNT_YMD) & "', "
            Else
                StrSql = StrSql & "'" & gcnnMain.GetSvrTime(False) & "', "
            End If
            StrSql = StrSql & "'" & FncSqlEsc(PI_AddStruct.INPMAN) & "', "
            ' New rows always start at CNTER 0. FncUpdate adds 1 on each update, and FncLockMyRec
            ' compares against that value.
            StrSql = StrSql & "0 "
            StrSql = StrSql & ") "

            '
            ' SQL実行
            '
            Com01Err = m_Com01.RunSql(StrSql)

            ' Separate codes let callers tell a duplicate key (-100) and a lock conflict (-115)
            ' apart from other failures, which keep -255.
            If Com01Err = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(部署マスタ　部署コード[" & PI_AddStruct.CD & "])"
                FncInsert = -100
                Exit Try
            ElseIf Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(部署マスタ　部署コード[" & PI_AddStruct.CD & "])"
                FncInsert = -115
                Exit Try
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "部署マスタの追加に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(部署マスタ　部署コード[" & PI_AddStruct.CD & "])"
                Exit Try
            End If
            '
            ' 正常時終了処理
            '
            If PI_CanCommit Then
                Call m_Com01.Commit()
                ' Clearing bTrStart alongside the result 0 keeps the Finally from rolling back a
                ' committed transaction.
                bTrStart = False
            End If

            FncInsert = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            'スタックフレームの取得
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf  'エラーメッセージ表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().ReflectedType.ToString & vbCrLf '発生元の関数文字列を表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().Name '発生元のメソッド名を表示

        Finally
            ' Rolls back only when the result is nonzero and this call opened the transaction.
            ' VB's And evaluates all three operands, which is harmless here because all are plain
            ' Booleans.
            If FncInsert <> 0 And PI_CanCommit And bTrStart Then
                Call m_Com01.RollBack()
                bTrStart = False
            End If
        End Try


    End Function

    ''' <summary>
    ''' 引数にわたされた部署を更新します。
    ''' </summary>
    ''' <param name="PI_UpdStruct">更新する部署データ</param>
    ''' <param name="PI_CanCommit">Trueならトランザクション操作を行う</param>
    ''' <param name="PO_ErrMsg">エラーを捕捉時のエラーメッセージ</param>
    ''' <returns>0：正常、負数：エラー</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypBusyo, _
                                   ByRef PI_CanCommit As Boolean, _
                                   ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "FncUpdate"

        Dim Com01Err As Com01Def.Com01Err
        Dim bTrStart As Boolean = False
        Dim StrSql As String
        Dim RecCnt As Integer
        Dim Stat As Integer

        ' Expected order: read the record (which fills CNTER), change fields, then call this. The
        ' lock comparison and the UPDATE run inside one transaction when PI_CanCommit is True.
        ' With it False, the UPDLOCK covers both statements only if the caller already holds a
        ' transaction.
        FncUpdate = -255

        Try

            PO_ErrMsg = ""
            '
            ' Begin Tran
            '
            If PI_CanCommit Then
                Com01Err = m_Com01.BeginTrans()
                If Com01Err <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    bTrStart = True
                End If
            End If

            '
            ' 事前ロックのためSELECT
            '
            Stat = FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, PI_UpdStruct.CNTER)
            ' The lock step returns -100 when the row's CNTER differs from the one read earlier
            ' (read 4, row now 5), -150 when the row is gone, and -255 otherwise. That code is
            ' passed straight back, and the Finally rolls back. A CNTER of -1 skips the
            ' comparison.
            If Stat <> 0 Then
                FncUpdate = Stat
                Exit Try
            End If
            '
            ' SQL作成
            '
            StrSql = ""
            StrSql = "UPDATE M81_BUSYO SET "
            ' Only BUSYO_NM, BUSYO_KM, MNT_YMD, INPMAN and CNTER change. The code, TRK_YMD and the
            ' company stay as they were.
            StrSql = StrSql & " BUSYO_NM = '" & FncSqlEsc(PI_UpdStruct.NM) & "', "
            StrSql = StrSql & " BUSYO_KM = '" & FncSqlEsc(PI_UpdStruct.KM) & "', "
            If PI_UpdStruct.MNT_YMD <> "" Then
                StrSql = StrSql & " MNT_YMD = '" & FncSqlEsc(PI_UpdStruct.MNT_YMD) & "', "
            Else
                StrSql = StrSql & " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', "
            End If
            StrSql = StrSql & " INPMAN = '" & FncSqlEsc(PI_UpdStruct.INPMAN) & "', "
            ' Incrementing inside the statement keeps the counter tied to the row. A caller still
            ' holding 4 fails the next check once the row reads 5.
            StrSql = StrSql & " CNTER = (CNTER + 1) "
            StrSql = StrSql & "WHERE "
            StrSql = StrSql & " BUSYO_CD = '" & FncSqlEsc(PI_UpdStruct.CD) & "' AND "
            StrSql = StrSql & " KAISYA_CD = '" & FncSqlEsc(gstrKaiCd) & "' "
            '
            ' SQL実行
            '
            Com01Err = m_Com01.RunSql(StrSql, RecCnt)
            ' A lock conflict gets -115. Any other failure keeps -255.
            If Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(部署マスタ　部署コード[" & PI_UpdStruct.CD & "])"
                FncUpdate = -115
                Exit Try
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "部署マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(部署マスタ　部署コード[" & PI_UpdStruct.CD & "])"
                Exit Try
            End If
            '
            ' 件数チェック
            '
            If RecCnt <> 1 Then
                ' Exactly one row must change. Zero or several leave -255, and the Finally rolls
                ' back when this call owns the transaction.
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(部署マスタ　部署コード[" & PI_UpdStruct.CD & "])"
                Exit Try
            End If

            '
            ' 正常時終了処理
            '
            If PI_CanCommit Then
                Call m_Com01.Commit()
                bTrStart = False
            End If

            FncUpdate = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            'スタックフレームの取得
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf  'エラーメッセージ表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().ReflectedType.ToString & vbCrLf '発生元の関数文字列を表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().Name '発生元のメソッド名を表示

        Finally
            If FncUpdate <> 0 And PI_CanCommit And bTrStart Then
                Call m_Com01.RollBack()
                bTrStart = False
            End If
        End Try

    End Function


    ''' <summary>
    ''' 部署データを削除します。
    ''' </summary>
    ''' <param name="PI_Cd">削除する部署のコード</param>
    ''' <param name="PI_CanCommit">Trueならトランザクション操作を行う</param>
    ''' <param name="PO_ErrMsg">エラーを捕捉時のエラーメッセージ</param>
    ''' <returns>0:正常終了 負数:エラー</returns>
    ''' <remarks></remarks>
    Public Function FncDelete(ByVal PI_Cd As String,
                              ByRef PI_CanCommit As Boolean,
                              ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "FncDelete"

        Dim Com01Err As Com01Def.Com01Err
        Dim bTrStart As Boolean = False
        Dim StrSql As String
        Dim Stat As Integer

        FncDelete = -255

        Try

            PO_ErrMsg = ""
            '
            ' Begin Tran
            '
            If PI_CanCommit Then
                Com01Err = m_Com01.BeginTrans()

                If Com01Err <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    bTrStart = True
                End If
            End If

            '
            ' 事前ロック
            '
            Stat = FncLockMyRec(PI_Cd, PO_ErrMsg)
            ' No counter is passed, so only the row's existence and the update lock are checked. A
            ' row that is already gone gives -150.
            If Stat <> 0 Then
                FncDelete = Stat
                Exit Try
            End If
            '
            ' SQL作成
            '
            StrSql = ""
            StrSql = "DELETE FROM M81_BUSYO "
            StrSql = StrSql & "WHERE "
            StrSql = StrSql & " BUSYO_CD = '" & FncSqlEsc(PI_Cd) & "' AND "
            StrSql = StrSql & " KAISYA_CD = '" & FncSqlEsc(gstrKaiCd) & "' "
            '
            ' SQL実行
            '
            Com01Err = m_Com01.RunSql(StrSql)
            ' The affected row count is not read. Detecting a missing row depends on the lock step
            ' above.
            If Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(部署マスタ　部署コード[" & PI_Cd & "])"
                FncDelete = -115
                Exit Try
            ElseIf Com01Err <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "部署マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(部署マスタ　部署コード[" & PI_Cd & "])"
                Exit Try
            End If

            '
            ' 正常時終了処理
            '
            If PI_CanCommit Then
                Call m_Com01.Commit()
                bTrStart = False
            End If

            FncDelete = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            'スタックフレームの取得
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf  'エラーメッセージ表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().ReflectedType.ToString & vbCrLf '発生元の関数文字列を表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().Name '発生元のメソッド名を表示

        Finally
            If FncDelete <> 0 And PI_CanCommit And bTrStart Then
                Call m_Com01.RollBack()
                bTrStart = False
            End If
        End Try

    End Function

    ''' <summary>
    ''' 該当部署をロック状態にする
    ''' </summary>
    ''' <param name="PI_Cd">ロック対象の部署コード</param>
    ''' <param name="PO_ErrMsg">エラーを捕捉時のエラーメッセージ</param>
    ''' <returns>0:正常 -100:他の端末または処理で更新済み -150:データがみつかりません 他の負数:エラー</returns>
    ''' <remarks></remarks>
    Public Function FncLockMyRec(ByVal PI_Cd As String,
                                 ByRef PO_ErrMsg As String,
                                 Optional PI_OldCnter As Integer = -1) As Integer

        Const THIS_METHOD_NAME As String = "FncLockMyRec"

        Dim Com01Err As Com01Def.Com01Err
        Dim StrSql As String = ""
        Dim Ds As DataSet = Nothing

        FncLockMyRec = -255

        Try
            PO_ErrMsg = ""

            StrSql = ""
            ' UPDLOCK holds an update lock on the row until the enclosing transaction ends, so
            ' other writers to the same code wait or fail meanwhile. Outside a transaction the
            ' lock ends with this statement.
            StrSql = "SELECT CNTER FROM M81_BUSYO WITH (UPDLOCK) "
            StrSql = StrSql & "WHERE "
            StrSql = StrSql & " BUSYO_CD = '" & FncSqlEsc(PI_Cd) & "' AND "
            StrSql = StrSql & " KAISYA_CD = '" & FncSqlEsc(gstrKaiCd) & "' "

            Ds = New DataSet

            Com01Err = m_Com01.ExecuteAdapter(StrSql, Ds, "")
            ' A lock conflict here keeps -255. Only a counter mismatch (-100) and a missing row
            ' (-150) get their own codes.
            If Com01Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                PO_ErrMsg = PO_ErrMsg & "(部署マスタ　部署コード[" & PI_Cd & "])"
                Exit Try

            ElseIf Com01Err = Com01Def.Com01Err.Ok Then
                ' The default of -1 means no counter comparison. Only row 0 is checked, since code
                ' plus company select a single department.
                If PI_OldCnter <> -1 Then
                    If CType(Ds.Tables(0).Rows(0).Item("CNTER"), Integer) <> PI_OldCnter Then
                        PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                        PO_ErrMsg = PO_ErrMsg & "(部署マスタ　部署コード[" & PI_Cd & "])"
                        FncLockMyRec = -100
                        Exit Try
                    End If
                End If

            ElseIf Com01Err = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "他の端末または他の処理により削除されています。"
                PO_ErrMsg = PO_ErrMsg & "(部署マスタ　部署コード[" & PI_Cd & "])"
                FncLockMyRec = -150
                Exit Try

            Else
                PO_ErrMsg = "ロックに失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(部署マスタ　部署コード[" & PI_Cd & "])"
                Exit Try

            End If

            Ds.Dispose()
            Ds = Nothing

            FncLockMyRec = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            'スタックフレームの取得
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf  'エラーメッセージ表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().ReflectedType.ToString & vbCrLf '発生元の関数文字列を表示
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod().Name '発生元のメソッド名を表示

        Finally
            Try
                If Ds Is Nothing = False Then
                    Ds.Dispose()
                End If
            Catch ex As Exception
                'エラーは無視します
            End Try

        End Try

    End Function

End Class
