''' <summary>
''' 品種マスタ M62_HIN_SYU のアクセスクラス。読み書きは会社コード gstrKaiCd の行だけ。
''' 戻値 0:正常  15:該当なし  -100:重複・他で更新済み  -105:使用中  -150:他で削除済み  -255:エラー。
''' </summary>
Public Class CLS_M62_HinSyu

    Private Const C_TABLE As String = "M62_HIN_SYU"
    ''' <summary>
    ''' Subject name passed to ReadMstList, where it heads that method's error texts, such as the
    ''' failed-read message and the Nothing-list message.
    ''' </summary>
    Private Const C_WHAT As String = "品種マスタ"

    Public m_Com01 As Com01
    ''' <summary>
    ''' Search conditions that GetHinSyu reads at query time. Set Cd1, Cd2 and Junjo before calling
    ''' it, because nothing resets them between calls.
    ''' </summary>
    Public m_Joken As gtypSearch

    ''' <summary>
    ''' Cd1 and Cd2 are inclusive lower and upper bounds on HIN_SYU_CD, and each is skipped when
    ''' empty. A Junjo of 0 sorts ascending; any other value sorts descending.
    ''' </summary>
    Public Structure gtypSearch
        Public Cd1 As String
        Public Cd2 As String
        Public Junjo As Integer
        Public Sub Initialize()
            Cd1 = ""
            Cd2 = ""
            Junjo = 0
        End Sub
    End Structure

    Public Structure gtypHinSyu
        Public CD As String
        Public RM As String
        Public HIN_SYU_BNR As String
        Public SIYO_HTU As Integer
        Public SIYO_SIR As Integer
        Public SIYO_JYU As Integer
        Public SIYO_URI As Integer
        Public SIYO_NSK As Integer
        Public SIYO_PRD As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public INPMAN As String
        Public CNTER As Integer
        Public KousinSiji As MstDef.defKousin
        Public Sub Initialize()
            CD = ""
            RM = ""
            HIN_SYU_BNR = ""
            SIYO_HTU = 0
            SIYO_SIR = 0
            SIYO_JYU = 0
            SIYO_URI = 0
            SIYO_NSK = 0
            SIYO_PRD = 0
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' -1 marks a record that was not read from the table, and it is the value LockRow
            ' takes as no counter check. SetToStruct overwrites it with the stored CNTER, or 0
            ' when that is NULL.
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M62_HinSyu初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        m_Joken.Initialize()
    End Sub

    ' 名称は参照先マスタから読む
    Private Function FncSelect() As String
        ' The trailing space after the alias matters, because GetHinSyu appends WHERE directly
        ' after it.
        Return "SELECT M.*" & _
               " FROM M62_HIN_SYU AS M "
    End Function

    '-----------------------------------------------------------
    '品種マスタの一覧を m_Joken の条件で読む (戻値 0:正常 15:該当なし -255:エラー)
    '-----------------------------------------------------------
    Public Function GetHinSyu(ByRef PO_DataList As List(Of gtypHinSyu), ByRef PO_ErrMsg As String) As Integer
        ' ReadMstList calls the lambda with an empty list, so FncMakeWhere numbers from @P2, and
        ' only then puts gstrKaiCd in front as @P1. With only Cd1 = "A" set and Junjo 1, the query
        ' ends WHERE M.KAISYA_CD = @P1 AND M.HIN_SYU_CD >= @P2 ORDER BY M.HIN_SYU_CD DESC.
        Return ReadMstList(m_Com01, Function(v) FncSelect() & "WHERE M.KAISYA_CD = @P1 " & FncMakeWhere(v) & "ORDER BY M.HIN_SYU_CD" & If(m_Joken.Junjo = 0, "", " DESC"),
                           AddressOf SetToStruct, C_WHAT, "CLS_M62_HinSyu" & vbCrLf & "GetHinSyu", PO_DataList, PO_ErrMsg)
    End Function

    ' m_Joken の条件 (値は vals に足し、@P2 から)
    Private Function FncMakeWhere(ByVal vals As List(Of Object)) As String
        Dim s As String = ""
        With m_Joken
            If .Cd1 <> "" Then AddCond(s, vals, "M.HIN_SYU_CD >= @P", .Cd1)
            ' With both bounds set, Cd1 becomes @P2 and Cd2 becomes @P3, because AddCond numbers
            ' each value by the list count plus one.
            If .Cd2 <> "" Then AddCond(s, vals, "M.HIN_SYU_CD <= @P", .Cd2)
        End With
        Return s
    End Function

    ''' <summary>
    ''' Missing or NULL columns come back as "" or 0 through DrStr and DrInt. KousinSiji is not read
    ''' from the row, so it keeps Skip from Initialize.
    ''' </summary>
    Private Function SetToStruct(ByVal PI_Row As DataRow) As gtypHinSyu
        Dim r As New gtypHinSyu
        r.Initialize()
        r.CD = DrStr(PI_Row, "HIN_SYU_CD")
        r.RM = DrStr(PI_Row, "HIN_SYU_RM")
        r.HIN_SYU_BNR = DrStr(PI_Row, "HIN_SYU_BNR")
        r.SIYO_HTU = DrInt(PI_Row, "SIYO_HTU")
        r.SIYO_SIR = DrInt(PI_Row, "SIYO_SIR")
        r.SIYO_JYU = DrInt(PI_Row, "SIYO_JYU")
        r.SIYO_URI = DrInt(PI_Row, "SIYO_URI")
        r.SIYO_NSK = DrInt(PI_Row, "SIYO_NSK")
        r.SIYO_PRD = DrInt(PI_Row, "SIYO_PRD")
        r.TRK_YMD = DrYmd(PI_Row, "TRK_YMD")
        r.MNT_YMD = DrYmd(PI_Row, "MNT_YMD")
        r.INPMAN = DrStr(PI_Row, "INPMAN")
        r.CNTER = DrInt(PI_Row, "CNTER")
        Return r
    End Function

End Class
