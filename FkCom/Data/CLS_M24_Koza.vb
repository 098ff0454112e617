''' <summary>
''' 口座マスタ M24_KOZA のアクセスクラス。読み書きは会社コード gstrKaiCd の行だけ。
''' 戻値 0:正常  15:該当なし  -100:重複・他で更新済み  -105:使用中  -150:他で削除済み  -255:エラー。
''' </summary>
Public Class CLS_M24_Koza

    Private Const C_TABLE As String = "M24_KOZA"
    Private Const C_WHAT As String = "口座マスタ"

    Public m_Com01 As Com01
    ''' <summary>
    ''' Search conditions that FncMakeWhere reads, and Junjo that GetKoza reads. Only the
    ''' constructor resets them, so values set for one GetKoza call are still in force on the next.
    ''' </summary>
    Public m_Joken As gtypSearch

    ''' <summary>
    ''' Cd1 and Cd2 are inclusive bounds on KOZA_CD, and each is ignored when empty. Junjo 0 sorts
    ''' by KOZA_CD ascending; any other value sorts descending.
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

    Public Structure gtypKoza
        Public CD As String
        Public NM As String
        Public KOZA_SYU As Integer
        Public KOZA_NO As String
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public INPMAN As String
        Public CNTER As Integer
        Public KousinSiji As MstDef.defKousin
        Public Sub Initialize()
            CD = ""
            NM = ""
            KOZA_SYU = 0
            KOZA_NO = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' Initialize leaves CNTER at -1 and KousinSiji at Skip. SetToStruct replaces CNTER
            ' with the stored value, but KousinSiji is never read from the table.
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M24_Koza初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        ' With m_Joken freshly initialized, GetKoza filters on the company code alone.
        m_Joken.Initialize()
    End Sub

    ' 名称は参照先マスタから読む
    Private Function FncSelect() As String
        Return "SELECT M.*" & _
               " FROM M24_KOZA AS M "
    End Function

    '-----------------------------------------------------------
    '口座マスタの一覧を m_Joken の条件で読む (戻値 0:正常 15:該当なし -255:エラー)
    '-----------------------------------------------------------
    Public Function GetKoza(ByRef PO_DataList As List(Of gtypKoza), ByRef PO_ErrMsg As String) As Integer
        ' FncMakeWhere runs inside the lambda with the value list v, so the condition text and its
        ' values are produced in the same pass. For example, Junjo = 1 ends the SQL with "ORDER BY
        ' M.KOZA_CD DESC".
        Return ReadMstList(m_Com01, Function(v) FncSelect() & "WHERE M.KAISYA_CD = @P1 " & FncMakeWhere(v) & "ORDER BY M.KOZA_CD" & If(m_Joken.Junjo = 0, "", " DESC"),
                           AddressOf SetToStruct, C_WHAT, "CLS_M24_Koza" & vbCrLf & "GetKoza", PO_DataList, PO_ErrMsg)
    End Function

    ' m_Joken の条件 (値は vals に足し、@P2 から)
    Private Function FncMakeWhere(ByVal vals As List(Of Object)) As String
        Dim s As String = ""
        With m_Joken
            ' Setting Cd1 and Cd2 to the same code narrows the list to that one code.
            If .Cd1 <> "" Then AddCond(s, vals, "M.KOZA_CD >= @P", .Cd1)
            If .Cd2 <> "" Then AddCond(s, vals, "M.KOZA_CD <= @P", .Cd2)
        End With
        Return s
    End Function

    Private Function SetToStruct(ByVal PI_Row As DataRow) As gtypKoza
        Dim r As New gtypKoza
        ' Initialize runs first so that fields with no column read here, such as KousinSiji, keep
        ' their defaults.
        r.Initialize()
        r.CD = DrStr(PI_Row, "KOZA_CD")
        r.NM = DrStr(PI_Row, "KOZA_NM")
        r.KOZA_SYU = DrInt(PI_Row, "KOZA_SYU")
        r.KOZA_NO = DrStr(PI_Row, "KOZA_NO")
        r.TRK_YMD = DrYmd(PI_Row, "TRK_YMD")
        r.MNT_YMD = DrYmd(PI_Row, "MNT_YMD")
        r.INPMAN = DrStr(PI_Row, "INPMAN")
        ' CNTER keeps the stored counter exactly as read.
        r.CNTER = DrInt(PI_Row, "CNTER")
        Return r
    End Function

End Class
