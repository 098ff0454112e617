' Reads, inserts, updates and deletes the business-office master table M20_JIGYOUSYO, always
' scoped to the company code in gstrKaiCd, through the Com01 object passed to the constructor.
' Reads go through FncMakeSqlRead, which turns the shared m_Joken filter into one SELECT;
' SetToStruct copies each returned row into a gtypJigyou. Writes can open and commit their own
' transaction, or leave that to the caller when PI_CanCommit is False. Update and delete first
' take a row lock with FncLockMyRec, and delete also runs FncDeleteCheck against dependent tables.
' Every public function returns 0 on success and a nonzero code with a message in PO_ErrMsg
' otherwise.
Option Strict On
Option Explicit On

Imports GrapeCity.Win.Editors
Imports System.Globalization
Imports CLS_Ctrl01_Fsp.clsCtrl01_Fsp
Imports FkCommon
Imports FkComDB
Imports FkCommonClass

''' <summary>
''' Holds a single Com01 connection object and a reusable search condition, so one instance can run
''' several reads and writes in sequence on the same connection.
''' </summary>
Public Class CLS_M20_Jigyou

    '----------------------------
    'クラス名
    '----------------------------
    Const C_CLASS_NAME As String = "CLS_M20_001"

    '----------------------------
    '事業所マスタ検索条件
    '----------------------------
    Public m_Com01 As Com01

    ''' <summary>
    ''' Filter for the read functions; callers set its fields before calling GetJigyou, and
    ''' GetOneJigyou overwrites it, so a later GetJigyou on the same instance keeps that single-code
    ''' range unless it is reset.
    ''' </summary>
    Public m_Joken As gtypSearch

    '構造体の定義
    '----------------------------
    '事業所検索条件用
    Public Structure gtypSearch

        ''' <summary>
        ''' Lower and upper bounds of the code range; either may be empty to leave that side open,
        ''' and setting both to the same code selects exactly that code.
        ''' </summary>
        Public Cd1 As String             ' 事業所コード1
        Public Cd2 As String             ' 事業所コード2
        ''' <summary>
        ''' Excludes exactly one code from the result when non-empty.
        ''' </summary>
        Public Cd_Not As String          ' 事業所コード(除外)
        ''' <summary>
        ''' Partial-match text; it is wrapped in % on both sides, so it matches anywhere in the
        ''' name.
        ''' </summary>
        Public Nm_Like As String         ' 事業所名(あいまい検索)
        Public Rm_Like As String         ' 略名(あいまい検索)
        Public TrkDate1 As String        ' 登録日時1
        Public TrkDate2 As String        ' 登録日時2
        Public MntDate1 As String        ' 更新日時1
        Public MntDate2 As String        ' 更新日時2
        Public Inpman As String          ' 担当者
        ''' <summary>
        ''' -1 means no filter on CNTER; any other value, including 0, adds an equality test.
        ''' </summary>
        Public Cnter As Integer          ' カウンタ
        ''' <summary>
        ''' 0 sorts by code ascending; any other value sorts descending.
        ''' </summary>
        Public Junjo As Integer          ' 表示順序

        ''' <summary>
        ''' Empty strings switch off every text filter and -1 switches off the counter filter, so a
        ''' freshly initialized condition limits rows only by company code.
        ''' </summary>
        Public Sub Initialize()
            Me.Cd1 = ""             ' 事業所コード1
            Me.Cd2 = ""             ' 事業所コード2
            Me.Cd_Not = ""          ' 事業所コード(除外)
            Me.Nm_Like = ""         ' 事業所名(あいまい検索)
            Me.Rm_Like = ""         ' 略名(あいまい検索)
            Me.TrkDate1 = ""        ' 登録日時1
            Me.TrkDate2 = ""        ' 登録日時2
            Me.MntDate1 = ""        ' 更新日時1
            Me.MntDate2 = ""        ' 更新日時2
            Me.Inpman = ""          ' 担当者
            Me.Cnter = -1           ' カウンタ
            Me.Junjo = 0            ' 表示順序
        End Sub

    End Structure

    '事業所出荷用
    Public Structure gtypJigyou

        Public CD As String
        Public NM As String
        Public RM As String
        Public PRINT_MOJI1 As String
        Public PRINT_MOJI2 As String
        Public PRINT_MOJI3 As String
        Public PRINT_MOJI4 As String
        Public PRINT_MOJI5 As String
        ''' <summary>
        ''' Filled by SetToStruct in yyyy/MM/dd HH:mm:ss form; on insert an empty value means the
        ''' server time is used instead.
        ''' </summary>
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' Update counter read with the row; FncUpdate passes it to FncLockMyRec to detect that
        ''' another process changed the row since it was read.
        ''' </summary>
        Public CNTER As Integer

        Public KousinSiji As defKousin

        ''' <summary>
        ''' Resets every field so values from a previous row cannot carry into the next one; CNTER
        ''' becomes -1 and KousinSiji becomes defKousin.Skip.
        ''' </summary>
        Public Sub Initialize()
            Me.CD = ""                      'コード
            Me.NM = ""                      '事業所名
            Me.RM = ""                      '略名
            Me.PRINT_MOJI1 = ""             '単票印字用名称1
            Me.PRINT_MOJI2 = ""             '単票印字用名称2
            Me.PRINT_MOJI3 = ""             '単票印字用名称3
            Me.PRINT_MOJI4 = ""             '単票印字用名称4
            Me.PRINT_MOJI5 = ""             '単票印字用名称5
            Me.TRK_YMD = ""                 '登録日時
            Me.MNT_YMD = ""                 '更新日時
            Me.INPMAN = ""                  '担当者
            Me.CNTER = -1                   'カウンタ

            Me.KousinSiji = defKousin.Skip  '更新指示プロパティの初期化
        End Sub

    End Structure

    '----------------------------
    '初期処理(Com01設定)
    '----------------------------
    Public Sub New(ByRef PI_Com01 As Com01)

        ' Failing here keeps every later method from running with no connection, since none of
        ' them check m_Com01.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M20_001" & "初期化エラー  PI_Com01がNothingです")
        End If

        m_Com01 = PI_Com01

        'プロパティ初期化
        m_Joken.Initialize()

    End Sub

    '-----------------------------------------------------------
    '事業所マスタの読込みを行う（リストで返却）
    '(引数)PO_DataList：事業所データを設定するリスト
    '    ：PO_ErrMsg:エラーの場合のエラーメッセージ
    '(戻値)  : 0:正常終了  それ以外：エラー
    '-----------------------------------------------------------
    Public Function GetJigyou(ByRef PO_DataList As List(Of gtypJigyou),
                                ByRef PO_ErrMsg As String) As Integer              '事業所マスタをリストにセットする関数（検索条件なし）

        Dim strSQL As String
        Dim iRet As Com01Def.Com01Err
        ' Reused for every row; because gtypJigyou is a structure, each Add stores a separate
        ' copy, so overwriting it on the next row does not change entries already in the list.
        Dim uRead As New gtypJigyou
        Dim ds As DataSet = Nothing

        Dim i As Integer   '事業所データシート分ループする用

        '復帰値初期化
        GetJigyou = -255

        Try
            PO_ErrMsg = ""

            ' A Nothing list returns -255 with a message instead of letting Clear throw.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "事業所データを設定するリストがNothingです"
                Exit Function
            End If

            '（対象データクリア）
            PO_DataList.Clear()

            strSQL = ""

            ' The query reflects whatever is currently in m_Joken.
            strSQL = FncMakeSqlRead()

            ' A fresh DataSet is created here, so the result is always read from Tables(0).
            ds = New DataSet

            'データの取得(Adapterの取得)
            iRet = m_Com01.ExecuteAdapter(strSQL, ds, "")
            ' Negative Com01Err values are treated as failures; the function keeps -255.
            If iRet < Com01Def.Com01Err.Ok Then                  'エラー発生
                PO_ErrMsg = "事業所マスタの読み込みに失敗しました。"
                Exit Function
            End If

            ' Inv means the query ran but found no rows; 15 is returned and the list stays empty
            ' after the earlier Clear.
            If iRet = Com01Def.Com01Err.Inv Then                 'データがない場合
                GetJigyou = 15
                ds.Dispose()
                ds = Nothing
                Exit Function
            End If

            ' Rows arrive in the order set by the ORDER BY in FncMakeSqlRead.
            For i = 0 To ds.Tables(0).Rows.Count - 1

                ' A NULL in any column makes the CType in SetToStruct throw; the Catch below then
                ' returns -255 and the list keeps the rows added so far.
                SetToStruct(ds.Tables(0).Rows(i), uRead)

                PO_DataList.Add(uRead)

            Next

            ' The DataSet is disposed and cleared here on success, so the Finally block finds
            ' nothing more to dispose.
            ds.Dispose()
            ds = Nothing

            GetJigyou = 0

        Catch ex As Exception
            ' A StackTrace built here has this method as frame 0, so the message gets the
            ' declaring class and method name after the exception text.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                  & sf.GetMethod().Name

        Finally
            Try
                ' Covers the exit paths where ds is still set: the read failure and any exception.
                ' Errors from Dispose are swallowed so they cannot hide the original result.
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '-----------------------------------------------------------
    'DataRowから構造体に情報を設定する
    '(引数)PI_DataRow：対象データ
    '      PO_Struct：設定する構造体
    '(戻値)  :なし
    '-----------------------------------------------------------
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow,
                            ByRef PO_Struct As gtypJigyou)

        '（対象データクリア）
        PO_Struct.Initialize()

        With PI_DataRow

            ' Each column is cast directly, so the row must have every listed column and none of
            ' them may be NULL.
            PO_Struct.CD = CType(.Item("JIGYOU_CD"), String)
            PO_Struct.NM = CType(.Item("JIGYOU_NM"), String)
            PO_Struct.RM = CType(.Item("JIGYOU_RM"), String)
            PO_Struct.PRINT_MOJI1 = CType(.Item("PRINT_MOJI1"), String)
            PO_Struct.PRINT_MOJI2 = CType(.Item("PRINT_MOJI2"), String)
            PO_Struct.PRINT_MOJI3 = CType(.Item("PRINT_MOJI3"), String)
            PO_Struct.PRINT_MOJI4 = CType(.Item("PRINT_MOJI4"), String)
            PO_Struct.PRINT_MOJI5 = CType(.Item("PRINT_MOJI5"), String)
            ' Dates become text with the invariant culture, giving a fixed four-digit year,
            ' two-digit month and day and 24-hour time whatever the machine culture is; this is
            ' the same string form FncInsert and FncUpdate accept back.
            PO_Struct.TRK_YMD = CType(.Item("TRK_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CType(.Item("MNT_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CType(.Item("INPMAN"), String)
            ' CNTER keeps the row's current counter, which FncUpdate later needs for the
            ' optimistic check.
            PO_Struct.CNTER = CType(.Item("CNTER"), Integer)

        End With

    End Sub

    '================================================================================
    '   機能：事業所マスタの読込みを行う（データセットで返却）
    '   引数：PO_Ds        　：データセットデータを受け取る変数
    '       ：PI_TableNm     ：DataAdapterに設定するテーブル名
    '       ：PO_ErrMsg　　　：エラーメッセージ
    '================================================================================
    Public Function GetJigyou(ByRef PO_Ds As DataSet,
                              ByRef PI_TableNm As String,
                              ByRef PO_ErrMsg As String) As Integer   '事業所マスタをデータセットにセットする関数（検索条件あり）

        Dim strSQL As String
        Dim iRet As Com01Def.Com01Err

        '復帰値初期化
        GetJigyou = -255

        Try
            PO_ErrMsg = ""

            ' The caller owns this DataSet; it is filled under the table name PI_TableNm and is
            ' not disposed here, unlike in the list overload.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "事業所データを設定するDataSetがNothingです"
                Exit Function
            End If

            strSQL = ""

            strSQL = FncMakeSqlRead()

            ' Uses the same query as the list overload, so m_Joken decides the filter and order
            ' here too.
            iRet = m_Com01.ExecuteAdapter(strSQL, PO_Ds, PI_TableNm)

            ' Returns -255 on a read failure and 15 on no rows, the same codes as the list
            ' overload.
            If iRet < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "事業所マスタの読み込みに失敗しました。"
                Exit Function
            End If

            ' With no rows, the caller still gets 15 rather than 0, even though the DataSet was
            ' passed in.
            If iRet = Com01Def.Com01Err.Inv Then                 'データがない場合
                GetJigyou = 15
                Exit Function
            End If

            GetJigyou = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                  & sf.GetMethod().Name

        End Try

    End Function

    '================================================================================
    '   機能：データ取得用のSQL文作成
    '   戻値：作成したSQL文
    '================================================================================
    Private Function FncMakeSqlRead() As String

        Dim strSQL As String

        strSQL = ""

        '（事業所マスタより取得）
        strSQL = ""

        ' Column order and names here must match what SetToStruct reads by name.
        strSQL = "SELECT "
        '事業所CD
        strSQL = strSQL & " JIGYOU_CD, "
        ' 名称
        strSQL = strSQL & " JIGYOU_NM, "
        ' 略名
        strSQL = strSQL & " JIGYOU_RM, "
        ' 印字用名称
        strSQL = strSQL & " PRINT_MOJI1, "
        strSQL = strSQL & " PRINT_MOJI2, "
        strSQL = strSQL & " PRINT_MOJI3, "
        strSQL = strSQL & " PRINT_MOJI4, "
        strSQL = strSQL & " PRINT_MOJI5, "
        ' 登録日時
        strSQL = strSQL & " TRK_YMD, "
        ' 更新日時
        strSQL = strSQL & " MNT_YMD, "
        ' 入力者
        strSQL = strSQL & " INPMAN, "
        ' カウンター
        strSQL = strSQL & " CNTER "

        strSQL = strSQL & "FROM "
        strSQL = strSQL & " M20_JIGYOUSYO "

        '検索条件
        With m_Joken
            ' WHERE is always written because the company condition is always appended last; each
            ' optional condition ends in AND so that final clause closes the chain.
            strSQL = strSQL & "WHERE "
            '事業所CD1
            If .Cd1 <> "" Then
                ' Every user value goes through Com06.Com06_ForSql before being placed between
                ' quotes. For example, with Cd1 "001" and Cd2 "005" the clause takes the form
                ' JIGYOU_CD >= '…' AND JIGYOU_CD <= '…' AND KAISYA_CD = '…'.
                strSQL = strSQL & " JIGYOU_CD >= '" & Com06.Com06_ForSql(.Cd1, False) & "' AND "
            End If
            '事業所CD2
            If .Cd2 <> "" Then
                strSQL = strSQL & " JIGYOU_CD <= '" & Com06.Com06_ForSql(.Cd2, False) & "' AND "
            End If
            '事業所CD除外
            If .Cd_Not <> "" Then
                strSQL = strSQL & " JIGYOU_CD <> '" & Com06.Com06_ForSql(.Cd_Not, False) & "' AND "
            End If

            '事業所名(あいまい検索)
            If .Nm_Like <> "" Then
                ' Nm_Like and Rm_Like become LIKE patterns with % on both ends, so "abc" matches
                ' any name containing abc.
                strSQL = strSQL & " JIGYOU_NM Like '%" & Com06.Com06_ForSql(.Nm_Like, False) & "%' AND "
            End If
            '略名(あいまい検索)
            If .Rm_Like <> "" Then
                strSQL = strSQL & " JIGYOU_RM Like '%" & Com06.Com06_ForSql(.Rm_Like, False) & "%' AND "
            End If
            '登録日時
            If .TrkDate1 <> "" Then
                ' Date bounds are compared as quoted text against the date columns, so they should
                ' use the same yyyy/MM/dd HH:mm:ss form SetToStruct produces.
                strSQL = strSQL & " TRK_YMD >= '" & Com06.Com06_ForSql(.TrkDate1, False) & "' AND "
            End If
            If .TrkDate2 <> "" Then
                strSQL = strSQL & " TRK_YMD <= '" & Com06.Com06_ForSql(.TrkDate2, False) & "' AND "
            End If
            '更新日時
            If .MntDate1 <> "" Then
                strSQL = strSQL & " MNT_YMD >= '" & Com06.Com06_ForSql(.MntDate1, False) & "' AND "
            End If
            If .MntDate2 <> "" Then
                strSQL = strSQL & " MNT_YMD <= '" & Com06.Com06_ForSql(.MntDate2, False) & "' AND "
            End If
            '入力者
            If .Inpman <> "" Then
                strSQL = strSQL & " INPMAN = '" & Com06.Com06_ForSql(.Inpman, False) & "' AND "
            End If
            'カウンタ
            If .Cnter <> -1 Then
                ' Cnter is an Integer and is appended without quotes.
                strSQL = strSQL & " CNTER = " & .Cnter & " AND "
            End If

            '会社コード
            strSQL = strSQL & " KAISYA_CD = '" & gstrKaiCd & "' "


        End With

        ' Only 0 gives ascending order; for example Junjo 1 or -1 both give descending.
        If m_Joken.Junjo = 0 Then
            strSQL = strSQL & "ORDER BY JIGYOU_CD ASC "
        Else
            strSQL = strSQL & "ORDER BY JIGYOU_CD DESC "
        End If

        ' The returned SQL text is used unchanged by both GetJigyou overloads and by GetOneJigyou.
        FncMakeSqlRead = strSQL

    End Function

    ''-----------------------------------------------------------
    '事業所マスタの読込みを行う（単一）
    '(引数)PI_Cd：検索キー
    '      PO_Data：事業所データが設定される構造体
    '　　　PO_ErrMsg：エラーメッセージ
    '(戻値)  : 0:正常終了  それ以外：エラー
    '-----------------------------------------------------------
    Public Function GetOneJigyou(ByVal PI_Cd As String,
                                     ByRef PO_Data As gtypJigyou,
                                     ByRef PO_ErrMsg As String) As Integer             '事業所マスタを構造体にセットする関数

        Dim strSQL As String
        Dim iRet As Com01Def.Com01Err
        Dim ds As DataSet = Nothing

        GetOneJigyou = -255
        Try
            PO_ErrMsg = ""

            ' Clears PO_Data first, so when 15 or an error is returned the caller sees an
            ' initialized structure rather than old values.
            PO_Data.Initialize()

            ' Rebuilds m_Joken so only the code range applies; any filters set earlier are lost
            ' and stay lost after this call.
            m_Joken.Initialize()
            ' Setting both bounds to PI_Cd turns the range into an exact match: for PI_Cd "010"
            ' both JIGYOU_CD >= '…' and JIGYOU_CD <= '…' use the same value.
            m_Joken.Cd1 = PI_Cd
            m_Joken.Cd2 = PI_Cd

            strSQL = ""

            strSQL = FncMakeSqlRead()

            ds = New DataSet

            'データの取得(Adapterの取得)
            iRet = m_Com01.ExecuteAdapter(strSQL, ds, "")
            ' Returns -255 on a read failure and 15 when no office has that code.
            If iRet < Com01Def.Com01Err.Ok Then                  'エラー発生
                PO_ErrMsg = "事業所マスタの読み込みに失敗しました。"
                Exit Function
            End If

            If iRet = Com01Def.Com01Err.Inv Then                 'データがない場合
                GetOneJigyou = 15
                ds.Dispose()
                ds = Nothing
                Exit Function
            End If

            ' Only the first row is used; together with the company condition, the exact-code
            ' filter is expected to give at most one row.
            SetToStruct(ds.Tables(0).Rows(0), PO_Data)

            ds.Dispose()
            ds = Nothing

            GetOneJigyou = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                  & sf.GetMethod().Name

        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function    '事業所マスタを構造体にセットする関数（単一）

    ''-----------------------------------------------------------
    '事業所マスタに追加を行う
    '(引数)PI_AddStruct：追加するデータが設定された構造体
    ''     PI_CanCommit  ：コミット制御 True:関数内でコミット行う False:関数内でコミットしない
    '(戻値)  : 0:正常終了  それ以外：エラー
    '-----------------------------------------------------------
    Public Function FncInsert(ByRef PI_AddStruct As gtypJigyou _
                                    , ByRef PI_CanCommit As Boolean _
                                    , ByRef PO_ErrMsg As String) As Integer               '事業所マスタへ追加を行う関数

        Dim iRet As Com01Def.Com01Err
        Dim bTrStart As Boolean = False     'トランザクション開始フラグ
        Dim strSQL As String
        Dim iUpdCnt As Integer

        '復帰値初期化
        FncInsert = -255

        Try
            PO_ErrMsg = ""

            ' コミット制御がTrueならトランザクションを開始
            If PI_CanCommit = True Then
                ' A transaction is started only when this function is also responsible for
                ' committing; otherwise the statement runs in whatever transaction the caller has
                ' open.
                iRet = m_Com01.BeginTrans()
                If iRet <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If

                ' Recorded so the Finally block rolls back only a transaction this call actually
                ' started.
                bTrStart = True
            End If

            strSQL = ""

            ' Column list order must match the VALUES list built below.
            strSQL = "INSERT INTO M20_JIGYOUSYO ("
            '会社CD
            strSQL = strSQL & " KAISYA_CD, "
            ' 事業所CD
            strSQL = strSQL & " JIGYOU_CD, "
            ' 名称
            strSQL = strSQL & " JIGYOU_NM, "
            ' 略名
            strSQL = strSQL & " JIGYOU_RM, "
            ' 印字用名称
            strSQL = strSQL & " PRINT_MOJI1, "
            strSQL = strSQL & " PRINT_MOJI2, "
            strSQL = strSQL & " PRINT_MOJI3, "
            strSQL = strSQL & " PRINT_MOJI4, "
            strSQL = strSQL & " PRINT_MOJI5, "
            ' 登録日時
            strSQL = strSQL & " TRK_YMD, "
            ' 更新日時
            strSQL = strSQL & " MNT_YMD, "
            ' 入力者
            strSQL = strSQL & " INPMAN, "
            ' カウンター
            strSQL = strSQL & " CNTER "


            ' The company code comes from gstrKaiCd, never from the structure.
            strSQL = strSQL & ") VALUES ("
            '会社CD
            strSQL = strSQL & "'" & gstrKaiCd & "', "
            '事業所CD
            strSQL = strSQL & "'" & Com06.Com06_ForSql(PI_AddStruct.CD, False) & "', "
            '事業所名
            strSQL = strSQL & "'" & Com06.Com06_ForSql(PI_AddStruct.NM, False) & "', "
            '略名
            strSQL = strSQL & "'" & Com06.Com06_ForSql(PI_AddStruct.RM, False) & "', "
            '単票印字用名称1~5
            strSQL = strSQL & "'" & Com06.Com06_ForSql(PI_AddStruct.PRINT_MOJI1, False) & "', "
            strSQL = strSQL & "'" & Com06.Com06_ForSql(PI_AddStruct.PRINT_MOJI2, False) & "', "
            strSQL = strSQL & "'" & Com06.Com06_ForSql(PI_AddStruct.PRINT_MOJI3, False) & "', "
            strSQL = strSQL & "'" & Com06.Com06_ForSql(PI_AddStruct.PRINT_MOJI4, False) & "', "
            strSQL = strSQL & "'" & Com06.Com06_ForSql(PI_AddStruct.PRINT_MOJI5, False) & "', "
            '登録日時(設定が無い場合はシステム日時)
            If PI_AddStruct.TRK_YMD <> "" Then
                ' An empty TRK_YMD is replaced by the value from gcnnMain.GetSvrTime(False); a
                ' non-empty one is inserted as given, so it must be in a date form the database
                ' accepts.
                strSQL = strSQL & "'" & Com06.Com06_ForSql(PI_AddStruct.TRK_YMD, False) & "', "
            Else
                ' The same fallback applies to MNT_YMD below; the two calls are separate, so the
                ' two stored times can differ.
                strSQL = strSQL & "'" & gcnnMain.GetSvrTime(False) & "', "
            End If
            '更新日時(設定が無い場合はシステム日時)
            If PI_AddStruct.MNT_YMD <> "" Then
                strSQL = strSQL & "'" & Com06.Com06_ForSql(PI_AddStruct.MNT_YMD, False) & "', "
            Else
                strSQL = strSQL & "'" & gcnnMain.GetSvrTime(False) & "', "
            End If
            '担当者
            strSQL = strSQL & "'" & Com06.Com06_ForSql(PI_AddStruct.INPMAN, False) & "', "
            'カウンタ
            strSQL = strSQL & "0 "

            ' CNTER is always inserted as 0 whatever PI_AddStruct.CNTER holds, so every new row
            ' starts its update count at zero.
            strSQL = strSQL & ") "

            ' iUpdCnt receives the affected row count but is not checked for inserts; only the
            ' Com01Err result decides success.
            iRet = m_Com01.RunSql(strSQL, iUpdCnt)

            ' Maps the outcome to codes: -100 when the code already exists for this key, -115 on a
            ' lock conflict, 0 on success, and -255 for anything else.
            Select Case iRet
                Case Com01Def.Com01Err.PrKeyErr                    '既に主キー登録済みエラー
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_AddStruct.CD & "])"
                    FncInsert = -100
                    Exit Try

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_AddStruct.CD & "])"
                    FncInsert = -115
                    Exit Try

                Case Com01Def.Com01Err.Ok
                    'OKの場合、以降の処理へ

                Case Else
                    ' Leaves FncInsert at -255, so the Finally block rolls back if this call
                    ' opened the transaction.
                    PO_ErrMsg = "事業所マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_AddStruct.CD & "])"
                    Exit Try

            End Select

            ' コミット制御がTrueならコミット
            If PI_CanCommit = True Then
                ' Commit comes before setting the result to 0; if Commit throws, the Catch keeps
                ' -255, bTrStart stays True and the Finally block rolls back.
                m_Com01.Commit()
                bTrStart = False
            End If

            ' Only reached on success, so a 0 here is what stops the rollback in Finally.
            FncInsert = 0

        Catch ex As Exception
            ' The exception text plus class and method name go to PO_ErrMsg; the result stays at
            ' -255 and the Finally block decides on rollback.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                  & sf.GetMethod().Name

        Finally
            'トランザクション開始中に復帰値がエラーならロールバック
            If FncInsert <> 0 _
                    And PI_CanCommit = True _
                    And bTrStart = True Then
                ' Runs only when the result is not 0, PI_CanCommit is True and this call opened
                ' the transaction; with PI_CanCommit False the caller must roll back its own
                ' transaction.
                m_Com01.RollBack()
                bTrStart = False
            End If
        End Try

    End Function    '事業所マスタへ追加を行う関数

    ''-----------------------------------------------------------
    '事業所マスタの更新を行う(構造体使用)
    '(引数)PI_UpdStruct：更新するデータが設定された構造体
    ''     PI_CanCommit  ：コミット制御 True:関数内でコミット行う False:関数内でコミットしない
    '(戻値)  : 0:正常終了  それ以外：エラー
    '-----------------------------------------------------------
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypJigyou _
                                    , ByRef PI_CanCommit As Boolean _
                                    , ByRef PO_ErrMsg As String) As Integer               '事業所マスタへの更新を行う関数（構造体使用）

        Dim iRet As Com01Def.Com01Err
        Dim bTrStart As Boolean = False     'トランザクション開始フラグ
        Dim strSQL As String
        Dim iUpdCnt As Integer
        Dim iCheckCnt As Integer

        '復帰値初期化
        FncUpdate = -255

        Try
            PO_ErrMsg = ""

            ' コミット制御がTrueならトランザクションを開始
            If PI_CanCommit = True Then
                ' The transaction is opened before locking, so the row lock taken next lasts until
                ' this call commits or rolls back.
                iRet = m_Com01.BeginTrans()
                If iRet <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If

                bTrStart = True
            End If

            'ロック
            iCheckCnt = FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, PI_UpdStruct.CNTER)
            ' A failed lock returns FncLockMyRec's own code: -100 if CNTER changed since the read,
            ' -150 if the row is gone, -255 for other failures.
            If iCheckCnt <> 0 Then
                FncUpdate = iCheckCnt
                Exit Try
            End If

            strSQL = ""

            ' Only the name, short name, print names, update time, operator and counter change;
            ' the code, registration time and company code are never altered.
            strSQL = "UPDATE M20_JIGYOUSYO SET "
            '事業所名
            strSQL = strSQL & " JIGYOU_NM = '" & Com06.Com06_ForSql(PI_UpdStruct.NM, False) & "', "
            '略名
            strSQL = strSQL & " JIGYOU_RM = '" & Com06.Com06_ForSql(PI_UpdStruct.RM, False) & "', "
            '単票印字用名称1～5
            strSQL = strSQL & " PRINT_MOJI1 = '" & Com06.Com06_ForSql(PI_UpdStruct.PRINT_MOJI1, False) & "', "
            strSQL = strSQL & " PRINT_MOJI2 = '" & Com06.Com06_ForSql(PI_UpdStruct.PRINT_MOJI2, False) & "', "
            strSQL = strSQL & " PRINT_MOJI3 = '" & Com06.Com06_ForSql(PI_UpdStruct.PRINT_MOJI3, False) & "', "
            strSQL = strSQL & " PRINT_MOJI4 = '" & Com06.Com06_ForSql(PI_UpdStruct.PRINT_MOJI4, False) & "', "
            strSQL = strSQL & " PRINT_MOJI5 = '" & Com06.Com06_ForSql(PI_UpdStruct.PRINT_MOJI5, False) & "', "
            '更新日時(設定が無い場合はシステム日時)
            If PI_UpdStruct.MNT_YMD <> "" Then
                strSQL = strSQL & " MNT_YMD = '" & Com06.Com06_ForSql(PI_UpdStruct.MNT_YMD, False) & "', "
            Else
                strSQL = strSQL & " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', "
            End If
            '担当者
            strSQL = strSQL & " INPMAN = '" & Com06.Com06_ForSql(PI_UpdStruct.INPMAN, False) & "', "
            'カウンタ
            strSQL = strSQL & " CNTER = (CNTER + 1) "


            ' The key condition here is the same one FncLockMyRec used, so the update hits the
            ' locked row.
            strSQL = strSQL & "WHERE "
            '事業所Cd
            strSQL = strSQL & " JIGYOU_CD = '" & Com06.Com06_ForSql(PI_UpdStruct.CD, False) & "' AND "
            '会社Cd
            strSQL = strSQL & " KAISYA_CD = '" & gstrKaiCd & "' "

            ' CNTER is raised by one in the database itself. For example, a row read with CNTER 3
            ' passes the lock check and is written with 4; another client still holding 3 then
            ' fails with -100.
            iRet = m_Com01.RunSql(strSQL, iUpdCnt)

            Select Case iRet
                Case Com01Def.Com01Err.LockErr
                    '既にほかの端末または他の処理によってロックされていればエラー
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_UpdStruct.CD & "])"
                    FncUpdate = -115
                    Exit Try

                Case Com01Def.Com01Err.Ok
                    'OKの場合

                Case Else
                    PO_ErrMsg = "事業所マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_UpdStruct.CD & "])"
                    Exit Try

            End Select

            ' Any count other than exactly one row is treated as failure with -255, which also
            ' triggers the rollback below when this call owns the transaction.
            If iUpdCnt <> 1 Then                                    'データが存在しない場合
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_UpdStruct.CD & "])"
                Exit Try
            End If

            ' コミット制御がTrueならコミット
            If PI_CanCommit = True Then
                ' Commit comes before setting 0; if it throws, the Catch keeps -255 and the
                ' rollback runs.
                m_Com01.Commit()
                bTrStart = False
            End If

            FncUpdate = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                  & sf.GetMethod().Name

        Finally
            'トランザクション開始中に復帰値がエラーならロールバック
            If FncUpdate <> 0 _
                    And PI_CanCommit = True _
                    And bTrStart = True Then
                ' The row lock from FncLockMyRec is released with this rollback or with the commit
                ' above; with PI_CanCommit False both are left to the caller.
                m_Com01.RollBack()
                bTrStart = False
            End If
        End Try

    End Function    '事業所マスタへの更新を行う関数（構造体使用）

    ''-----------------------------------------------------------
    '事業所マスタからの削除を行う
    '(引数)PI_Cd：削除するデータの事業所コード
    ''     PI_CanCommit  ：コミット制御 True:関数内でコミット行う False:関数内でコミットしない
    '(戻値)  : 0:正常終了  それ以外：エラー
    '-----------------------------------------------------------
    Public Function FncDelete(ByVal PI_Cd As String _
                                   , ByRef PI_CanCommit As Boolean _
                                   , ByRef PO_ErrMsg As String) As Integer                '事業所マスタから削除を行う関数

        Dim iRet As Com01Def.Com01Err           'ADOエラー
        Dim bTrStart As Boolean = False         'トランザクション開始フラグ
        Dim strSQL As String
        Dim iUpdCnt As Integer
        Dim iCheckCnt As Integer                'チェックメソッドの戻り値

        '復帰値初期化
        FncDelete = -255

        Try
            PO_ErrMsg = ""

            '削除できるかチェックする
            iCheckCnt = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            ' The dependency check runs before any transaction or lock; a negative result,
            ' including a table still using the code, returns -255 with the message FncDeleteCheck
            ' set.
            If iCheckCnt < 0 Then
                Exit Try
            ElseIf iCheckCnt = 15 Then
                'エラーメッセージは関数内でセットしているので空メッセージをセットして復帰値だけセット
                '空メッセージの場合Mainで共通エラーM/Bを出力する
                FncDelete = -105
                ' A check result of 15 maps to -105; PO_ErrMsg is whatever FncDeleteCheck left in
                ' it.
                Exit Try
            End If

            ' コミット制御がTrueならトランザクションを開始
            If PI_CanCommit = True Then
                ' The transaction starts only after the check, so a refused delete never opens
                ' one.
                iRet = m_Com01.BeginTrans()
                If iRet <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If

                bTrStart = True
            End If

            'ロック
            iCheckCnt = FncLockMyRec(PI_Cd, PO_ErrMsg)
            ' No counter is passed, so the lock only confirms that the row still exists (-150 if
            ' not) and that no one else holds it.
            If iCheckCnt <> 0 Then
                FncDelete = iCheckCnt
                Exit Try
            End If

            strSQL = ""
            ' Deletes by code and company, the same key that was just locked.
            strSQL = "DELETE FROM M20_JIGYOUSYO "

            strSQL = strSQL & "WHERE "
            ' コード
            strSQL = strSQL & " JIGYOU_CD = '" & Com06.Com06_ForSql(PI_Cd, False) & "' AND "
            ' 会社Cd
            strSQL = strSQL & " KAISYA_CD = '" & gstrKaiCd & "' "

            ' The affected row count is not examined; the lock step has already confirmed the row
            ' exists.
            iRet = m_Com01.RunSql(strSQL, iUpdCnt)

            Select Case iRet
                Case Com01Def.Com01Err.LockErr
                    '既にほかの端末または他の処理によってロックされていればエラー
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_Cd & "])"
                    FncDelete = -115
                    Exit Try

                Case Com01Def.Com01Err.Ok
                    'OKの場合、処理を続行

                Case Else
                    PO_ErrMsg = "事業所マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_Cd & "])"
                    Exit Try    'エラーならExit

            End Select

            ' コミット制御がTrueならコミット
            If PI_CanCommit = True Then
                ' Commit comes before setting 0; if it throws, the Catch keeps -255 and the
                ' Finally block rolls back.
                m_Com01.Commit()
                bTrStart = False
            End If

            FncDelete = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                  & sf.GetMethod().Name

        Finally
            'トランザクション開始中に復帰値がエラーならロールバック
            If FncDelete <> 0 _
                    And PI_CanCommit = True _
                    And bTrStart = True Then
                ' Rolls back only a transaction opened by this call; failures before BeginTrans
                ' leave bTrStart False, so nothing is rolled back.
                m_Com01.RollBack()
                bTrStart = False
            End If
        End Try

    End Function    '事業所マスタから削除を行う関数

    ''-----------------------------------------------------------
    'キーとなるレコードのロックを行う
    '(引数)PI_Cd　　　：主キー
    '      PI_OldCnter：更新前の更新カウンタ
    '(戻値) ：0:ロック正常終了 それ以外：ロックエラー
    '-----------------------------------------------------------
    Public Function FncLockMyRec(ByVal PI_Cd As String _
                                  , ByRef PO_ErrMsg As String _
                                  , Optional ByVal PI_OldCnter As Integer = -1) As Integer    'キーとなるレコードのロックを行う

        Dim iRet As Com01Def.Com01Err           'ADOエラー
        Dim strSQL As String
        Dim ds As DataSet = Nothing

        '復帰値初期化
        FncLockMyRec = -255

        Try
            PO_ErrMsg = ""

            strSQL = ""
            ' UPDLOCK is a SQL Server table hint: the row's update lock is held until the
            ' enclosing transaction ends, so callers must already be inside a transaction for it
            ' to protect the following UPDATE or DELETE.
            strSQL = "SELECT CNTER FROM M20_JIGYOUSYO WITH (UPDLOCK) "

            strSQL = strSQL & "WHERE "
            '事業所コード
            strSQL = strSQL & " JIGYOU_CD = '" & Com06.Com06_ForSql(PI_Cd, False) & "' AND "

            '会社Cd
            strSQL = strSQL & " KAISYA_CD = '" & gstrKaiCd & "' "

            ds = New DataSet
            ' Returns -255 on a lock conflict or other failure, -150 when the row is not found,
            ' -100 when the counter differs, and 0 otherwise.
            iRet = m_Com01.ExecuteAdapter(strSQL, ds, "")

            ' A lock conflict leaves the code at -255 with its own message; the insert, update and
            ' delete statements have their own -115 for lock errors.
            Select Case iRet
                Case Com01Def.Com01Err.LockErr
                    '既にほかの端末または他の処理によってロックされていればエラー
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_Cd & "])"
                    Exit Try

                ' With the default PI_OldCnter of -1 the counter is not compared; FncUpdate passes
                ' the counter it read, FncDelete passes nothing.
                Case Com01Def.Com01Err.Ok
                    '更新前カウンタが指定された場合
                    If PI_OldCnter <> -1 Then
                        'ロックOKならカウンタが更新前と同じかチェック
                        '同じならOK、異なるなら他で更新されているためエラー
                        If CType(ds.Tables(0).Rows(0).Item("CNTER"), Integer) <> PI_OldCnter Then
                            ' The row is still locked at this point, but returning -100 makes the
                            ' caller's Finally block roll back when it owns the transaction, which
                            ' releases the lock.
                            PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                            PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_Cd & "])"
                            FncLockMyRec = -100
                            Exit Try
                        End If
                    End If

                ' Inv means the query found no row for this code and company, so it has been
                ' deleted or never existed.
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_Cd & "])"
                    FncLockMyRec = -150
                    Exit Try

                ' Any other result leaves -255.
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(事業所マスタ　事業所コード[" & PI_Cd & "])"
                    Exit Try

            End Select

            ' Reached only from the Ok case after the counter check passes.
            ds.Dispose()
            ds = Nothing

            ' 0 means the row exists, is locked for this transaction and, when asked, still has
            ' the expected counter.
            FncLockMyRec = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                  & sf.GetMethod().Name

        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function    'キーとなるレコードのロックを行う

    ''-----------------------------------------------------------
    '削除可能かのチェックを行う(削除可能チェック)
    '(引数)PI_DelCd：確認する主キー
    '      PO_ErrMsg：エラーの場合のエラーメッセージ
    '(戻値)  : 0:処理可能 それ以外：エラーか他テーブルで使用されているかの結果
    '-----------------------------------------------------------
    Public Function FncDeleteCheck(ByVal PI_DelCd As String _
                                        , ByRef PO_ErrMsg As String) As Integer             '削除チェック

        Dim strSQL As String
        Dim iRet As Com01Def.Com01Err = Nothing
        Dim ds As DataSet = Nothing
        Dim i As Integer
        Dim strTable As String
        Dim strTableNm As String

        FncDeleteCheck = -255

        Try
            PO_ErrMsg = ""

            strTable = ""
            strTableNm = ""

            ' Checks 22 tables in a fixed order (masters, then transaction headers, then running
            ' totals) and stops at the first table that still holds the code.
            For i = 0 To 21

                Select Case i
                    Case 0
                        strTable = "M28_BUKA"
                        strTableNm = "部課マスタ"
                    Case 1
                        strTable = "M32_TOKSK"
                        strTableNm = "得意先マスタ"
                    Case 2
                        strTable = "M33_NOUNYUSAKI"
                        strTableNm = "納入先マスタ"
                    Case 3
                        strTable = "M34_CHOKUSOSAKI"
                        strTableNm = "直送先マスタ"
                    Case 4
                        strTable = "M42_SIRSK"
                        strTableNm = "仕入先マスタ"
                    Case 5
                        strTable = "M50_SOUKO"
                        strTableNm = "倉庫マスタ"
                    Case 6
                        strTable = "M52_HIN"
                        strTableNm = "商品マスタ"
                    Case 7
                        strTable = "D01_MIT_HD"
                        strTableNm = "見積データ"
                    Case 8
                        strTable = "D06_JYU_HD"
                        strTableNm = "受注データ"
                    Case 9
                        strTable = "D11_URI_HD"
                        strTableNm = "売上データ"
                    Case 10
                        strTable = "D21_HTU_HD"
                        strTableNm = "発注データ"
                    Case 11
                        strTable = "D31_SIR_HD"
                        strTableNm = "仕入データ"
                    Case 12
                        strTable = "D41_NYUSYU_HD"
                        strTableNm = "入出庫データ"
                    Case 13
                        strTable = "D61_PRD_HD"
                        strTableNm = "生産データ"
                    Case 14
                        strTable = "D71_NYUKN_HD"
                        strTableNm = "入金データ"
                    Case 15
                        strTable = "D81_SHA_HD"
                        strTableNm = "支払データ"
                    Case 16
                        strTable = "R11_URINYUKN"
                        strTableNm = "得意先売上入金累計"
                    Case 17
                        strTable = "R12_SEIQ"
                        strTableNm = "得意先請求累計"
                    Case 18
                        strTable = "R14_URINYUKNMAE"
                        strTableNm = "得意先前受累計"
                    Case 19
                        strTable = "R21_SIRSHA"
                        strTableNm = "仕入先仕入支払累計"
                    Case 20
                        strTable = "R22_SIHA"
                        strTableNm = "仕入先支払累計"
                    Case 21
                        strTable = "R24_SIRSHAMAE"
                        strTableNm = "仕入先前払累計"
                End Select

                strSQL = ""
                ' Only rows with the same office code and the same company count as use.
                strSQL = "SELECT JIGYOU_CD FROM " & strTable & " WHERE JIGYOU_CD = '" & Com06.Com06_ForSql(PI_DelCd, False) & "' "

                strSQL = strSQL & " AND KAISYA_CD = '" & gstrKaiCd & "' "

                ds = New DataSet

                iRet = m_Com01.ExecuteAdapter(strSQL, ds, "")

                ' Ok means at least one row was found, so the delete is refused: the message names
                ' the table and the result stays at -255.
                If iRet = Com01Def.Com01Err.Ok Then                '取得データがあります
                    PO_ErrMsg = "この事業所は" & strTableNm & "で使用されているため削除できません(事業所コード[" & PI_DelCd & "])"
                    Exit Try 'エラーならExit
                ElseIf iRet <> Com01Def.Com01Err.Inv Then
                    ' Any result other than Ok or Inv is a query failure; it stops the loop with
                    ' -255 and a message naming the table.
                    PO_ErrMsg = strTableNm & "での使用チェックに失敗しました(事業所コード[" & PI_DelCd & "])"
                    Exit Try 'エラーならexit
                End If

                ' Only reached when the table has no matching rows, after which the next table is
                ' checked.
                ds.Dispose()

            Next

            ' 0 is returned only when every one of the 22 tables reported no matching rows.
            FncDeleteCheck = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                  & sf.GetMethod().Name

        End Try

    End Function    '削除チェック

End Class
