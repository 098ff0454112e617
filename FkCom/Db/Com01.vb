''' <summary>The one door to the database: runs the T-SQL text it is given (SQL Server's stand-in, stubs/SqlServer,
''' runs it on PostgreSQL) and reports each outcome as a Com01Def.Com01Err.</summary>
Public Class Com01

    ''' <summary>Where the database server runs: Cloud for SQL Azure, else Lan (the server on this network).</summary>
    Public m_DBServerFl As Com01Def.genmDBServerFl = Com01Def.genmDBServerFl.Lan
    ''' <summary>The database's name (Initial Catalog).</summary>
    Public DatabaseNm As String = ""

    ''' <summary>
    ''' Nothing until Open succeeds, and set back to Nothing by Close or a failed Open. Every call
    ''' that needs it goes through Connection().
    ''' </summary>
    Private m_cn As SqlServer.SqlServerConnection

    '--------------------------------------------------------------------------
    '処理概要:　UDLファイルから接続文字列を取得する
    '　　　　　 (UTF-16 のテキスト: [oledb] 見出し、";" のコメント行、接続文字列の行)
    '--------------------------------------------------------------------------
    Public Function ReadUdl(ByVal PI_UdlPath As String, ByRef PO_CnString As String) As Com01Def.Com01Err
        Try
            PO_CnString = ""
            ' A missing path or file is a plain Err, without trying to read.
            If PI_UdlPath Is Nothing OrElse Not IO.File.Exists(PI_UdlPath) Then Return Com01Def.Com01Err.Err
            ' The first line that is not blank, a ";" comment or a "[" header is taken as the
            ' connection string; any later line is ignored.
            For Each strLine As String In IO.File.ReadAllLines(PI_UdlPath, System.Text.Encoding.Unicode)
                strLine = strLine.Trim()
                If strLine = "" OrElse strLine.StartsWith(";") OrElse strLine.StartsWith("[") Then Continue For
                PO_CnString = strLine
                Return Com01Def.Com01Err.Ok
            Next
        Catch ex As Exception
            Report(ex)
        End Try
        ' Reached when the file has no such line or reading threw.
        Return Com01Def.Com01Err.Err
    End Function

    '--------------------------------------------------------------------------
    '処理概要:　接続文字列でデータベースに接続する
    '--------------------------------------------------------------------------
    Public Function Open(ByVal PI_CnString As String) As Com01Def.Com01Err
        Try
            ' Closing first drops any connection already open, so Open can be called again to
            ' switch databases.
            Close()
            m_cn = New SqlServer.SqlServerConnection(PI_CnString)
            m_cn.Open()
            DatabaseNm = m_cn.Database
            ' A host name under .database.windows.net is taken as SQL Azure; every other host, and
            ' a null DataSource, counts as Lan.
            If m_cn.DataSource IsNot Nothing AndAlso m_cn.DataSource.ToLowerInvariant().Contains(".database.windows.net") Then
                m_DBServerFl = Com01Def.genmDBServerFl.Cloud
            Else
                m_DBServerFl = Com01Def.genmDBServerFl.Lan
            End If
            Return Com01Def.Com01Err.Ok
        Catch ex As Exception
            Report(ex)
            ' On failure the field is cleared, so later calls throw in Connection() and report Err
            ' rather than using a half-opened connection.
            m_cn = Nothing
            Return ErrOf(ex)
        End Try
    End Function

    '--------------------------------------------------------------------------
    '処理概要:　UDLファイルの接続文字列でデータベースに接続する
    '--------------------------------------------------------------------------
    Public Function OpenUdl(ByVal PI_UdlPath As String) As Com01Def.Com01Err
        Dim strCn As String = ""
        ' Any failure to get the string is returned as Err, whatever the reason.
        If ReadUdl(PI_UdlPath, strCn) <> Com01Def.Com01Err.Ok Then Return Com01Def.Com01Err.Err
        Return Open(strCn)
    End Function

    '--------------------------------------------------------------------------
    '処理概要:　接続を閉じる (開いているトランザクションは戻す)
    '--------------------------------------------------------------------------
    Public Sub Close()
        Try
            If m_cn IsNot Nothing Then m_cn.Close()
        Catch ex As Exception
            Report(ex)
        End Try
        ' Cleared even when Close threw, so the instance is always left closed.
        m_cn = Nothing
    End Sub

    '--------------------------------------------------------------------------
    '処理概要:　更新系SQLを実行する
    'パラメータ:PO_Count   変更した行数
    '　　　　　 PI_Params  新しいSQLの値: 文中の @P1, @P2 ... が PI_Params(0), PI_Params(1) ...
    '--------------------------------------------------------------------------
    Public Function RunSql(ByVal PI_Sql As String) As Com01Def.Com01Err
        ' The literal is passed for the ByRef count, so the number of changed rows is discarded.
        Return RunSql(PI_Sql, 0)
    End Function

    Public Function RunSql(ByVal PI_Sql As String, ByRef PO_Count As Integer, ByVal ParamArray PI_Params() As Object) As Com01Def.Com01Err
        ' Reset first so a failed statement reports 0 changed rows.
        PO_Count = 0
        Try
            ' Parameters are matched by position: PI_Params(0) is @P1, PI_Params(1) is @P2, and so
            ' on.
            PO_Count = Connection().Execute(PI_Sql, PI_Params)
            Return Com01Def.Com01Err.Ok
        Catch ex As Exception
            Report(ex)
            Return ErrOf(ex)
        End Try
    End Function

    '--------------------------------------------------------------------------
    '処理概要:　検索SQLを実行し、結果を DataSet のテーブルに取得する
    'パラメータ:PI_TableNm  テーブル名 ("" = 既定のテーブル)
    '　　　　　 PI_Params   新しいSQLの値 (@P1, @P2 ...)
    '関数戻り値:Ok = 1行以上、Inv = 該当なし、負 = エラー
    '--------------------------------------------------------------------------
    Public Function ExecuteAdapter(ByVal PI_Sql As String, ByRef PO_Ds As DataSet, ByVal PI_TableNm As String, ByVal ParamArray PI_Params() As Object) As Com01Def.Com01Err
        Try
            ' A DataSet is created when the caller passes Nothing, and a given one gets the rows
            ' added to the named table.
            If PO_Ds Is Nothing Then PO_Ds = New DataSet
            ' No row gives Inv (15), which is above Ok, so callers that test for a negative result
            ' treat "not found" as no error.
            If Connection().Fill(PO_Ds, PI_TableNm, PI_Sql, PI_Params) = 0 Then Return Com01Def.Com01Err.Inv
            Return Com01Def.Com01Err.Ok
        Catch ex As Exception
            Report(ex)
            Return ErrOf(ex)
        End Try
    End Function

    '--------------------------------------------------------------------------
    '処理概要:　トランザクション開始 / コミット / ロールバック
    '--------------------------------------------------------------------------
    Public Function BeginTrans() As Com01Def.Com01Err
        Try
            Connection().BeginTransaction()
            Return Com01Def.Com01Err.Ok
        Catch ex As Exception
            Report(ex)
            Return ErrOf(ex)
        End Try
    End Function

    Public Function Commit() As Com01Def.Com01Err
        Try
            Connection().Commit()
            Return Com01Def.Com01Err.Ok
        Catch ex As Exception
            Report(ex)
            Return ErrOf(ex)
        End Try
    End Function

    Public Function RollBack() As Com01Def.Com01Err
        Try
            Connection().Rollback()
            Return Com01Def.Com01Err.Ok
        Catch ex As Exception
            Report(ex)
            Return ErrOf(ex)
        End Try
    End Function

    '--------------------------------------------------------------------------
    '処理概要:　サーバーの現在日時を文字列で取得する
    'パラメータ:PI_DateOnly  True = 日付のみ "yyyy/MM/dd"、False = 日時 "yyyy/MM/dd HH:mm:ss"
    '--------------------------------------------------------------------------
    Public Function GetSvrTime(ByVal PI_DateOnly As Boolean) As String
        ' The invariant format info keeps "/" and ":" as separators whatever the machine's
        ' culture. For example, the date-only form gives "2024/03/05".
        Dim dtNow As Date = CDate(Connection().Scalar("SELECT GETDATE()"))
        Return dtNow.ToString(If(PI_DateOnly, "yyyy/MM/dd", "yyyy/MM/dd HH:mm:ss"), Globalization.DateTimeFormatInfo.InvariantInfo)
    End Function

    '--------------------------------------------------------------------------
    '処理概要:　サーバーの現在日時を日本標準時で取得する
    '--------------------------------------------------------------------------
    Public Function Get_JaoanStandartTime() As Date
        ' The server's clock is converted to Asia/Tokyo and cut to millisecond precision before it
        ' is turned into a Date.
        Return CDate(Connection().Scalar("SELECT CAST(now() AT TIME ZONE 'Asia/Tokyo' AS TIMESTAMP(3))"))
    End Function

    Private Function Connection() As SqlServer.SqlServerConnection
        ' Every database call fails here, with this message, until Open has succeeded.
        If m_cn Is Nothing Then Throw New InvalidOperationException("Com01: the database is not open.")
        Return m_cn
    End Function

    ' The outcome of a failed call: a lock or a duplicate key as such, anything else Err.
    Private Shared Function ErrOf(ByVal ex As Exception) As Com01Def.Com01Err
        ' Only SqlServerException carries a Kind; any other exception is a plain Err.
        Dim sqlEx = TryCast(ex, SqlServer.SqlServerException)
        If sqlEx Is Nothing Then Return Com01Def.Com01Err.Err
        Select Case sqlEx.Kind
            Case SqlServer.SqlServerErrorKind.Lock : Return Com01Def.Com01Err.LockErr
            Case SqlServer.SqlServerErrorKind.DuplicateKey : Return Com01Def.Com01Err.PrKeyErr
            Case Else : Return Com01Def.Com01Err.Err
        End Select
    End Function

    ' A failure that is no lock and no duplicate key goes to the standard error, with the SQL.
    Private Shared Sub Report(ByVal ex As Exception)
        ' Lock and duplicate-key failures are not written, since callers turn them into their own
        ' messages and codes.
        If ErrOf(ex) = Com01Def.Com01Err.Err Then Console.Error.WriteLine("Com01: " & ex.Message)
    End Sub

End Class
