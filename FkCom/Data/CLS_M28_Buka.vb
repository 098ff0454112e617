''' <summary>
''' 部課マスタ M28_BUKA のアクセスクラス。読み書きは会社コード gstrKaiCd の行だけ。
''' 戻値 0:正常  15:該当なし  -100:重複・他で更新済み  -105:使用中  -150:他で削除済み  -255:エラー。
''' </summary>
Public Class CLS_M28_Buka

    ''' <summary>
    ''' Passed to MstTable as the table that C_TBL inserts, updates, locks and deletes in.
    ''' </summary>
    Private Const C_TABLE As String = "M28_BUKA"
    ''' <summary>
    ''' Label that ReadMstList and C_TBL receive for their messages.
    ''' </summary>
    Private Const C_WHAT As String = "部課マスタ"

    Public m_Com01 As Com01
    ''' <summary>
    ''' Search conditions read by FncMakeWhere and GetBuka. Only the constructor resets them, so
    ''' settings persist between GetBuka calls.
    ''' </summary>
    Public m_Joken As gtypSearch

    ''' <summary>
    ''' Cd1 and Cd2 are inclusive bounds on BUKA_CD, and JigyouCd is an exact match on JIGYOU_CD. An
    ''' empty field adds no condition. Junjo 0 sorts ascending; any other value sorts descending.
    ''' </summary>
    Public Structure gtypSearch
        Public Cd1 As String
        Public Cd2 As String
        Public JigyouCd As String
        Public Junjo As Integer
        Public Sub Initialize()
            Cd1 = ""
            Cd2 = ""
            JigyouCd = ""
            Junjo = 0
        End Sub
    End Structure

    ''' <summary>
    ''' JIGYOU_RM is filled only by the FncSelect subquery and is not among the values FncValues
    ''' builds, so changing it in a record never reaches the table.
    ''' </summary>
    Public Structure gtypBuka
        Public CD As String
        Public NM As String
        Public RM As String
        Public JIGYOU_CD As String
        Public JIGYOU_RM As String
        Public YAYOI_BMN As String
        Public BUGYO_BMN As String
        Public DAIJIN_BMN As String
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public INPMAN As String
        Public CNTER As Integer
        Public KousinSiji As MstDef.defKousin
        Public Sub Initialize()
            CD = ""
            NM = ""
            RM = ""
            JIGYOU_CD = ""
            JIGYOU_RM = ""
            YAYOI_BMN = ""
            BUGYO_BMN = ""
            DAIJIN_BMN = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' -1 is also the default PI_OldCnter of FncLockMyRec.
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M28_Buka初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        ' With m_Joken initialized, the first GetBuka call filters on the company code alone.
        m_Joken.Initialize()
    End Sub

    ' 名称は参照先マスタから読む
    Private Function FncSelect() As String
        ' The correlated subquery matches M20_JIGYOUSYO on the row's own KAISYA_CD and JIGYOU_CD.
        ' When nothing matches, JIGYOU_RM is NULL and the BUKA row is still listed.
        Return "SELECT M.*" & _
               " , (SELECT JIGYOU_RM FROM M20_JIGYOUSYO AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.JIGYOU_CD = M.JIGYOU_CD) AS JIGYOU_RM" & _
               " FROM M28_BUKA AS M "
    End Function

    '-----------------------------------------------------------
    '部課マスタの一覧を m_Joken の条件で読む (戻値 0:正常 15:該当なし -255:エラー)
    '-----------------------------------------------------------
    Public Function GetBuka(ByRef PO_DataList As List(Of gtypBuka), ByRef PO_ErrMsg As String) As Integer
        ' The lambda lets FncMakeWhere add its values to v while the SQL text is built. For
        ' example, Junjo = 2 gives "ORDER BY M.BUKA_CD DESC".
        Return ReadMstList(m_Com01, Function(v) FncSelect() & "WHERE M.KAISYA_CD = @P1 " & FncMakeWhere(v) & "ORDER BY M.BUKA_CD" & If(m_Joken.Junjo = 0, "", " DESC"),
                           AddressOf SetToStruct, C_WHAT, "CLS_M28_Buka" & vbCrLf & "GetBuka", PO_DataList, PO_ErrMsg)
    End Function

    ' m_Joken の条件 (値は vals に足し、@P2 から)
    Private Function FncMakeWhere(ByVal vals As List(Of Object)) As String
        Dim s As String = ""
        With m_Joken
            If .Cd1 <> "" Then AddCond(s, vals, "M.BUKA_CD >= @P", .Cd1)
            If .Cd2 <> "" Then AddCond(s, vals, "M.BUKA_CD <= @P", .Cd2)
            ' The conditions combine with AND. For example, JigyouCd = "01" with Cd1 = "100" lists
            ' BUKA_CD from 100 upward within JIGYOU_CD 01 only.
            If .JigyouCd <> "" Then AddCond(s, vals, "M.JIGYOU_CD = @P", .JigyouCd)
        End With
        Return s
    End Function

    Private Function SetToStruct(ByVal PI_Row As DataRow) As gtypBuka
        Dim r As New gtypBuka
        ' Initialize first, so KousinSiji keeps Skip, since it has no column.
        r.Initialize()
        r.CD = DrStr(PI_Row, "BUKA_CD")
        r.NM = DrStr(PI_Row, "BUKA_NM")
        r.RM = DrStr(PI_Row, "BUKA_RM")
        r.JIGYOU_CD = DrStr(PI_Row, "JIGYOU_CD")
        ' JIGYOU_RM is the alias produced by the FncSelect subquery, not a stored column.
        r.JIGYOU_RM = DrStr(PI_Row, "JIGYOU_RM")
        r.YAYOI_BMN = DrStr(PI_Row, "YAYOI_BMN")
        r.BUGYO_BMN = DrStr(PI_Row, "BUGYO_BMN")
        r.DAIJIN_BMN = DrStr(PI_Row, "DAIJIN_BMN")
        r.TRK_YMD = DrYmd(PI_Row, "TRK_YMD")
        r.MNT_YMD = DrYmd(PI_Row, "MNT_YMD")
        r.INPMAN = DrStr(PI_Row, "INPMAN")
        r.CNTER = DrInt(PI_Row, "CNTER")
        Return r
    End Function

    '行ロックと更新カウンタの確認 (戻値 0:OK -100:他で更新済み -150:他で削除済み -255:ロック中・エラー)
    Public Function FncLockMyRec(ByVal PI_Cd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer
        ' The default -1 is the same CNTER that Initialize gives a record never read from the
        ' table.
        Return C_TBL.Lock(m_Com01, PI_Cd, PO_ErrMsg, PI_OldCnter)
    End Function

    ' 保存する列と値
    Private Shared ReadOnly C_COLS As String() = {"BUKA_CD", "BUKA_NM", "BUKA_RM", "JIGYOU_CD", "YAYOI_BMN", "BUGYO_BMN", "DAIJIN_BMN"}
    ''' <summary>
    ''' Values are added in the same order as C_COLS, position by position, so a column added to one
    ''' needs its value at the same position in the other. TRK_YMD, MNT_YMD, INPMAN and CNTER are
    ''' not in this list; Insert and Update pass them to C_TBL as separate arguments.
    ''' </summary>
    Private Shared Function FncValues(ByRef PI_Rec As gtypBuka) As List(Of Object)
        Dim v As New List(Of Object)
        With PI_Rec
            ' NzStr is applied to every field before it goes to the database.
            v.Add(NzStr(.CD))
            v.Add(NzStr(.NM))
            v.Add(NzStr(.RM))
            v.Add(NzStr(.JIGYOU_CD))
            v.Add(NzStr(.YAYOI_BMN))
            v.Add(NzStr(.BUGYO_BMN))
            v.Add(NzStr(.DAIJIN_BMN))
        End With
        Return v
    End Function

    '追加 (PI_CanCommit True:この関数でコミット False:呼出元のトランザクション)
    Public Function FncInsert(ByRef PI_AddStruct As gtypBuka, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        With PI_AddStruct
            ' Insert passes CD as the key together with TRK_YMD, MNT_YMD and INPMAN. CNTER is not
            ' sent.
            Return C_TBL.Insert(m_Com01, FncValues(PI_AddStruct), .CD, .TRK_YMD, .MNT_YMD, .INPMAN, PI_CanCommit, PO_ErrMsg)
        End With
    End Function

    '更新 (読んだ時の CNTER と違えば -100、削除済みなら -150)
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypBuka, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        With PI_UpdStruct
            ' Update sends the CNTER the record was read with, plus MNT_YMD and INPMAN. TRK_YMD is
            ' not sent.
            Return C_TBL.Update(m_Com01, FncValues(PI_UpdStruct), .CD, .CNTER, .MNT_YMD, .INPMAN, PI_CanCommit, PO_ErrMsg)
        End With
    End Function

    '削除 (他で使われていれば -105、ロックできなければロックの戻値)
    Public Function FncDelete(ByVal PI_Cd As String, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' C_TBL was built with C_USED_BY, which lists six tables keyed by BUKA_CD, so the -105
        ' check covers exactly those six tables.
        Return C_TBL.Delete(m_Com01, PI_Cd, PI_CanCommit, PO_ErrMsg)
    End Function

    '削除できるか: 他の表で使われていれば -105
    Public Function FncDeleteCheck(ByVal PI_Cd As String, ByRef PO_ErrMsg As String) As Integer
        ' Runs the same used-by test as FncDelete without deleting anything, so a screen can ask
        ' before calling FncDelete.
        Return C_TBL.DeleteCheck(m_Com01, PI_Cd, PO_ErrMsg)
    End Function

    ' このコードを使う表 (表名, 列名, 和名)
    Private Shared ReadOnly C_USED_BY(,) As String = {
        {"M29_TANTO", "BUKA_CD", "担当者マスタ"},
        {"D01_MIT_HD", "BUKA_CD", "見積データ"},
        {"D06_JYU_HD", "BUKA_CD", "受注データ"},
        {"D11_URI_HD", "BUKA_CD", "売上データ"},
        {"D21_HTU_HD", "BUKA_CD", "発注データ"},
        {"D31_SIR_HD", "BUKA_CD", "仕入データ"}}

    ' 追加・更新・削除 (C_COLS・C_USED_BY の後に置く)
    Private Shared ReadOnly C_TBL As New MstTable(C_TABLE, Nothing, "BUKA_CD", C_COLS, C_USED_BY, C_WHAT, "CLS_M28_Buka")

    '会計ソフト連動の部門コードを他の部課が使っているか (戻値 0:なし -100:あり(PO_UseNm) -255:エラー)
    Public Function FncCheckYayoiBmn(ByVal PI_Cd As String, ByVal PI_Bmn As String, ByRef PO_UseNm As String, ByRef PO_ErrMsg As String) As Integer
        ' The three wrappers differ only in the column name they pass to FncCheckBmn.
        Return FncCheckBmn("YAYOI_BMN", PI_Cd, PI_Bmn, PO_UseNm, PO_ErrMsg)
    End Function

    Public Function FncCheckBugyoBmn(ByVal PI_Cd As String, ByVal PI_Bmn As String, ByRef PO_UseNm As String, ByRef PO_ErrMsg As String) As Integer
        Return FncCheckBmn("BUGYO_BMN", PI_Cd, PI_Bmn, PO_UseNm, PO_ErrMsg)
    End Function

    Public Function FncCheckDaijinBmn(ByVal PI_Cd As String, ByVal PI_Bmn As String, ByRef PO_UseNm As String, ByRef PO_ErrMsg As String) As Integer
        Return FncCheckBmn("DAIJIN_BMN", PI_Cd, PI_Bmn, PO_UseNm, PO_ErrMsg)
    End Function

    ''' <summary>
    ''' PI_Cd is the BUKA being edited and PI_Bmn is the code to look for. BUKA_NM is given as the
    ''' name column for PO_UseNm, and a fixed message is given for failures.
    ''' </summary>
    Private Function FncCheckBmn(ByVal PI_Col As String, ByVal PI_Cd As String, ByVal PI_Bmn As String, ByRef PO_UseNm As String, ByRef PO_ErrMsg As String) As Integer
        Return C_TBL.OtherUse(m_Com01, PI_Col, PI_Cd, PI_Bmn, "BUKA_NM", "部課マスタの部門コードのチェックに失敗しました。", PO_UseNm, PO_ErrMsg)
    End Function

End Class
