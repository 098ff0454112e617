''' <summary>
''' 倉庫マスタ M50_SOUKO のアクセスクラス。読み書きは会社コード gstrKaiCd の行だけ。
''' 戻値 0:正常  15:該当なし  -100:重複・他で更新済み  -105:使用中  -150:他で削除済み  -255:エラー。
''' </summary>
Public Class CLS_M50_Souko

    Private Const C_TABLE As String = "M50_SOUKO"
    Private Const C_WHAT As String = "倉庫マスタ"

    ''' <summary>
    ''' Shared with callers. Every read goes through this connection object, and the constructor
    ''' guarantees it is not Nothing.
    ''' </summary>
    Public m_Com01 As Com01
    ''' <summary>
    ''' Search conditions read by FncMakeWhere on each GetSouko call. Set the fields before calling,
    ''' and leave a field empty to skip its condition.
    ''' </summary>
    Public m_Joken As gtypSearch

    Public Structure gtypSearch
        Public Cd1 As String
        Public Cd2 As String
        ''' <summary>
        ''' 0 sorts by SOUKO_CD ascending; any other value appends DESC.
        ''' </summary>
        Public Junjo As Integer
        Public Sub Initialize()
            Cd1 = ""
            Cd2 = ""
            Junjo = 0
        End Sub
    End Structure

    Public Structure gtypSouko
        Public CD As String
        Public NM As String
        Public RM As String
        Public JIGYOU_CD As String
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
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' Stays -1 until SetToStruct fills it from the CNTER column.
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M50_Souko初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        ' Every condition starts empty, so GetSouko with no setup reads all warehouses of the
        ' company in ascending code order.
        m_Joken.Initialize()
    End Sub

    ' 名称は参照先マスタから読む
    Private Function FncSelect() As String
        Return "SELECT M.*" & _
               " FROM M50_SOUKO AS M "
    End Function

    '-----------------------------------------------------------
    '倉庫マスタの一覧を m_Joken の条件で読む (戻値 0:正常 15:該当なし -255:エラー)
    '-----------------------------------------------------------
    Public Function GetSouko(ByRef PO_DataList As List(Of gtypSouko), ByRef PO_ErrMsg As String) As Integer
        ' The SQL is built inside the lambda from the value list v, so the conditions FncMakeWhere
        ' adds go into that same list. With Cd1 "A" and Cd2 "C", the query gets SOUKO_CD >= @P2
        ' and SOUKO_CD <= @P3 between the company clause and ORDER BY.
        Return ReadMstList(m_Com01, Function(v) FncSelect() & "WHERE M.KAISYA_CD = @P1 " & FncMakeWhere(v) & "ORDER BY M.SOUKO_CD" & If(m_Joken.Junjo = 0, "", " DESC"),
                           AddressOf SetToStruct, C_WHAT, "CLS_M50_Souko" & vbCrLf & "GetSouko", PO_DataList, PO_ErrMsg)
    End Function

    ' m_Joken の条件 (値は vals に足し、@P2 から)
    Private Function FncMakeWhere(ByVal vals As List(Of Object)) As String
        Dim s As String = ""
        With m_Joken
            If .Cd1 <> "" Then AddCond(s, vals, "M.SOUKO_CD >= @P", .Cd1)
            If .Cd2 <> "" Then AddCond(s, vals, "M.SOUKO_CD <= @P", .Cd2)
        End With
        Return s
    End Function

    Private Function SetToStruct(ByVal PI_Row As DataRow) As gtypSouko
        Dim r As New gtypSouko
        ' Initialize runs first so that fields the row does not fill, such as KousinSiji, keep
        ' their defaults.
        r.Initialize()
        r.CD = DrStr(PI_Row, "SOUKO_CD")
        r.NM = DrStr(PI_Row, "SOUKO_NM")
        r.RM = DrStr(PI_Row, "SOUKO_RM")
        r.JIGYOU_CD = DrStr(PI_Row, "JIGYOU_CD")
        r.TRK_YMD = DrYmd(PI_Row, "TRK_YMD")
        r.MNT_YMD = DrYmd(PI_Row, "MNT_YMD")
        r.INPMAN = DrStr(PI_Row, "INPMAN")
        r.CNTER = DrInt(PI_Row, "CNTER")
        Return r
    End Function

End Class
