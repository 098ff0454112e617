''' <summary>
''' 回収・支払方法マスタ M23_KAISYU のアクセスクラス。1つの回収方法コードは行(LINE_NO)ごとに
''' 対象金額の範囲(TAISYO_KIN_FR～TAISYO_KIN_TO)を持ち、金額で行が決まる。
''' 戻値 0:正常  15:該当なし  -255:エラー。
''' </summary>
Public Class CLS_M23_Kaisyu

    ''' <summary>
    ''' Connection context used by both query methods; the constructor guarantees it is not Nothing.
    ''' </summary>
    Public m_Com01 As Com01

    Public Structure gtypKaisyu
        Public KAISYU_CD As String
        Public LINE_NO As Integer
        Public KAISYU_NM As String
        Public TAISYO_KIN_FR As Decimal         '対象金額(自)
        Public TAISYO_KIN_TO As Decimal         '対象金額(至)
        Public HAIBUN_HOU_FL As Integer         '按分方法 (genmHaibunHouFl)
        Public KIJUN_KIN As Decimal             '基準金額(超過分を２回目に回す)
        Public HAIBUN_RITU As Decimal           '２回目の按分率(%)
        Public KAISYU_SYU_FL_1 As Integer       '回収種別１ (genmKaisyuSyuFl)
        Public KAISYU_MON_1 As Integer          '回収加算月１
        Public KAISYU_DAY_1 As Integer          '回収日１
        Public KAISYU_SYU_FL_2 As Integer
        Public KAISYU_MON_2 As Integer
        Public KAISYU_DAY_2 As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public INPMAN As String
        Public CNTER As Integer

        Public Sub Initialize()
            KAISYU_CD = ""
            LINE_NO = 0
            KAISYU_NM = ""
            TAISYO_KIN_FR = 0
            TAISYO_KIN_TO = 0
            HAIBUN_HOU_FL = 0
            KIJUN_KIN = 0
            HAIBUN_RITU = 0
            KAISYU_SYU_FL_1 = 0
            KAISYU_MON_1 = 0
            KAISYU_DAY_1 = 0
            KAISYU_SYU_FL_2 = 0
            KAISYU_MON_2 = 0
            KAISYU_DAY_2 = 0
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' CNTER is the only numeric field whose default is -1 rather than 0; SetToStruct
            ' overwrites it from the row.
            CNTER = -1
        End Sub
    End Structure

    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M23_Kaisyu初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    '-----------------------------------------------------------
    '回収方法の一覧を読む
    '(引数)PI_KaisyuCd：回収方法コード(""は全コード)
    '      PI_Kin     ：対象金額(0は全行、それ以外はその金額が範囲内の行)
    '(戻値) 0:正常  15:該当なし  -255:エラー
    '-----------------------------------------------------------
    Public Function GetKaisyu(ByRef PO_DataList As List(Of gtypKaisyu),
                              ByRef PO_ErrMsg As String,
                              ByVal PI_KaisyuCd As String,
                              ByVal PI_Kin As Decimal) As Integer
        Dim ds As DataSet = Nothing
        Dim sql As String
        ' Preset to -255 so that each Exit Try and each exception returns the error code; 0 is set
        ' only after all rows are copied.
        GetKaisyu = -255
        Try
            PO_ErrMsg = ""
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "回収方法データを設定するリストがNothingです"
                Exit Try
            End If
            ' Emptied first, so the list holds nothing when the result is 15 or -255.
            PO_DataList.Clear()

            sql = "SELECT * FROM M23_KAISYU WHERE KAISYA_CD = @P1 "
            ' A code that is Nothing, empty or only spaces adds no code filter, so lines of every
            ' code are returned.
            If NzStr(PI_KaisyuCd).Trim <> "" Then sql &= " AND KAISYU_CD = @P2 "
            ' An amount of 0 disables the range filter. Any other amount matches lines whose range
            ' contains it, with both bounds inclusive. For example, 10000 matches both a 0–10000
            ' line and a 10000–50000 line.
            If PI_Kin <> 0 Then sql &= " AND TAISYO_KIN_FR <= @P3 AND TAISYO_KIN_TO >= @P3 "
            sql &= "ORDER BY KAISYU_CD, LINE_NO"

            ' The company code, trimmed code and amount are always passed in that order as @P1 to
            ' @P3, whichever filters were appended.
            Select Case SqlRead(m_Com01, sql, ds, gstrKaiCd, NzStr(PI_KaisyuCd).Trim, PI_Kin)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    GetKaisyu = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "回収方法マスタの読み込みに失敗しました。"
                    Exit Try
            End Select

            ' Rows arrive sorted by code, then line number, and each one is mapped through
            ' SetToStruct.
            For Each dr As DataRow In ds.Tables(0).Rows
                PO_DataList.Add(SetToStruct(dr))
            Next
            GetKaisyu = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & "CLS_M23_Kaisyu" & vbCrLf & "GetKaisyu"
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    '-----------------------------------------------------------
    '回収方法コードと対象金額から、その金額が範囲内の行を読む
    '(戻値) 0:正常  15:該当なし  -255:エラー
    '-----------------------------------------------------------
    Public Function GetOneKaisyu(ByVal PI_KaisyuCd As String,
                                 ByVal PI_Kin As Decimal,
                                 ByRef PO_Data As gtypKaisyu,
                                 ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        GetOneKaisyu = -255
        Try
            PO_ErrMsg = ""
            ' Reset first, so on 15 or -255 the caller receives empty strings, zeros and CNTER -1.
            PO_Data.Initialize()
            Select Case SqlRead(m_Com01, "SELECT TOP 1 * FROM M23_KAISYU WHERE KAISYA_CD = @P1 AND KAISYU_CD = @P2 " &
                                "AND TAISYO_KIN_FR <= @P3 AND TAISYO_KIN_TO >= @P3 ORDER BY LINE_NO", ds, gstrKaiCd, NzStr(PI_KaisyuCd).Trim, PI_Kin)
                Case Com01Def.Com01Err.Ok
                    ' Rows(0) depends on SqlRead returning Ok only when at least one row was read.
                    PO_Data = SetToStruct(ds.Tables(0).Rows(0))
                    GetOneKaisyu = 0
                Case Com01Def.Com01Err.Inv
                    GetOneKaisyu = 15
                Case Else
                    ' The message shows the code as the caller passed it, untrimmed.
                    PO_ErrMsg = "回収方法マスタの読み込みに失敗しました。(回収方法コード[" & PI_KaisyuCd & "])"
            End Select
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & "CLS_M23_Kaisyu" & vbCrLf & "GetOneKaisyu"
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Shared by both query methods to copy one M23_KAISYU row by column name; Initialize runs
    ''' first, then every field is overwritten from the row, with the two dates read through DrYmd
    ''' into strings.
    ''' </summary>
    Private Function SetToStruct(ByVal PI_Row As DataRow) As gtypKaisyu
        Dim r As New gtypKaisyu
        r.Initialize()
        r.KAISYU_CD = DrStr(PI_Row, "KAISYU_CD")
        r.LINE_NO = DrInt(PI_Row, "LINE_NO")
        r.KAISYU_NM = DrStr(PI_Row, "KAISYU_NM")
        r.TAISYO_KIN_FR = DrDec(PI_Row, "TAISYO_KIN_FR")
        r.TAISYO_KIN_TO = DrDec(PI_Row, "TAISYO_KIN_TO")
        r.HAIBUN_HOU_FL = DrInt(PI_Row, "HAIBUN_HOU_FL")
        r.KIJUN_KIN = DrDec(PI_Row, "KIJUN_KIN")
        r.HAIBUN_RITU = DrDec(PI_Row, "HAIBUN_RITU")
        r.KAISYU_SYU_FL_1 = DrInt(PI_Row, "KAISYU_SYU_FL_1")
        r.KAISYU_MON_1 = DrInt(PI_Row, "KAISYU_MON_1")
        r.KAISYU_DAY_1 = DrInt(PI_Row, "KAISYU_DAY_1")
        r.KAISYU_SYU_FL_2 = DrInt(PI_Row, "KAISYU_SYU_FL_2")
        r.KAISYU_MON_2 = DrInt(PI_Row, "KAISYU_MON_2")
        r.KAISYU_DAY_2 = DrInt(PI_Row, "KAISYU_DAY_2")
        r.TRK_YMD = DrYmd(PI_Row, "TRK_YMD")
        r.MNT_YMD = DrYmd(PI_Row, "MNT_YMD")
        r.INPMAN = DrStr(PI_Row, "INPMAN")
        r.CNTER = DrInt(PI_Row, "CNTER")
        Return r
    End Function

End Class
