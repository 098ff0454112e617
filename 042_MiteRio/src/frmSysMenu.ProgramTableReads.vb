Partial Public Class frmSysMenu

    ''' <summary>Name of the version file that the status bar shows (Ver*.txt in the exe folder), or "".</summary>
    Private m_VerChkFileNm As String = VerChkFileNm()
    ''' <summary>The database user of the connection, shown as the user ID on a Self server.</summary>
    Private m_selfUserId As String = SelfUserId()
    ''' <summary>The login user's right on the company-data program M02.</summary>
    Private m_nKyokaKbn_InsKaisya As Integer

    Private Shared Function VerChkFileNm() As String
        Dim files() As String = IO.Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "Ver*.txt")
        If files.Length = 0 Then Return ""
        Return IO.Path.GetFileName(files(0))
    End Function

    Private Shared Function SelfUserId() As String
        Dim strCn As String = ""
        If New Com01().ReadUdl(Com05_PathBuildOf(gstrExeDirNm, "FkHanbai.udl"), strCn) <> Com01Def.Com01Err.Ok Then Return ""
        Dim cn As New Data.Common.DbConnectionStringBuilder With {.ConnectionString = strCn}
        Return If(cn.ContainsKey("User ID"), CStr(cn("User ID")), "")
    End Function

    Private Shared Function Com05_PathBuildOf(ByVal PI_Dir As String, ByVal PI_File As String) As String
        Dim strPath As String = ""
        Com05_PathBuild(PI_Dir, PI_File, strPath)
        Return strPath
    End Function

    ''' <summary>
    ''' Fills m_dsPg with the company's programs in use: PG_ID (the primary key), PG_NM, KYOKA_KBN (the
    ''' login user's right on the program, 0 without one) and KYOKA_KBN_Login (-1: KYOKA_KBN decides).
    ''' Returns 0, or -255 with PO_ErrMsg set.
    ''' </summary>
    Private Function ReadC12_PROGRAM(ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        PO_ErrMsg = ""
        If gcnnMain.ExecuteAdapter("SELECT C12.PG_ID, C12.PG_NM, ISNULL(M30.KYOKA_KBN, 0) AS KYOKA_KBN, -1 AS KYOKA_KBN_Login" &
                                   " FROM C12_PROGRAM AS C12 LEFT JOIN M30_KENGEN AS M30" &
                                   " ON M30.KAISYA_CD = C12.KAISYA_CD AND M30.PG_ID = C12.PG_ID AND M30.TAN_CD = @P2" &
                                   " WHERE C12.KAISYA_CD = @P1 AND C12.SIYO_KBN = 1", ds, "", gstrKaiCd, gstrInpMan) < 0 Then
            PO_ErrMsg = "プログラムマスタの読み込みに失敗しました。"
            Return -255
        End If
        If ds.Tables.Count = 0 Then ds.Tables.Add()
        With ds.Tables(0)
            If Not .Columns.Contains("PG_ID") Then
                .Columns.Add("PG_ID", GetType(String)) : .Columns.Add("PG_NM", GetType(String))
                .Columns.Add("KYOKA_KBN", GetType(Integer)) : .Columns.Add("KYOKA_KBN_Login", GetType(Integer))
            End If
            .PrimaryKey = New DataColumn() {.Columns("PG_ID")}
        End With
        m_dsPg = ds
        Return 0
    End Function

    ''' <summary>
    ''' Whether the program PI_PgId has registered its window on this terminal (C14_ACTIVE_PG.HWND).
    ''' Returns 0 when it has, 15 when not yet, -255 with PO_ErrMsg set on failure.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        PO_ErrMsg = ""
        If Trim(PI_PgId) = "" Then
            PO_ErrMsg = "プログラムIDが指定されていません。"
            Return -255
        End If
        Select Case gcnnMain.ExecuteAdapter("SELECT HWND FROM C14_ACTIVE_PG WHERE HWND <> 0 AND PG_ID = @P1 AND TANID = @P2 AND KAISYA_CD = @P3",
                                            ds, "", Trim(PI_PgId), gstrTanmatu, gstrKaiCd)
            Case Com01Def.Com01Err.Ok
                Return 0
            Case Com01Def.Com01Err.Inv
                Return 15
            Case Else
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Return -255
        End Select
    End Function

End Class
