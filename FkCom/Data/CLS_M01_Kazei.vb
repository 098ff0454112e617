''' <summary>
''' 消費税区分マスタ M01_KAZEI_HD のアクセスクラス。戻値 0:正常  15:該当なし  -255:エラー。
''' </summary>
Public Class CLS_M01_Kazei

    ''' <summary>
    ''' Connection context handed to every SqlRead call in this class; the constructor rejects
    ''' Nothing, so it is always set once an instance exists.
    ''' </summary>
    Public m_Com01 As Com01

    Public Structure gtypKazeiHd
        Public KAZEI As String          '消費税区分
        Public KAZEI_RM As String       '区分名
        Public ZEIBUN As Integer        '税分 1:売上 2:仕入
        ''' <summary>
        ''' Resets every field to an empty string or zero, but GetMstLst builds each row with New
        ''' and assigns all three fields directly.
        ''' </summary>
        Public Sub Initialize()
            KAZEI = ""
            KAZEI_RM = ""
            ZEIBUN = 0
        End Sub
    End Structure

    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M01_Kazei初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    '-----------------------------------------------------------
    '消費税区分の一覧を税分・区分の順に読む
    '(引数)PI_HdOnly：ヘッダーのみ(明細の税率 M01_KAZEI_BD は読まない)
    '      PI_ZeibunOrder：税分の順に並べる(False は区分の順)
    '-----------------------------------------------------------
    Public Function GetMstLst(ByRef PO_DataList As List(Of gtypKazeiHd),
                              ByVal PI_HdOnly As Boolean,
                              ByRef PO_ErrMsg As String,
                              ByVal PI_ZeibunOrder As Boolean) As Integer
        Dim ds As DataSet = Nothing
        ' Preset to the error code so that every Exit Try and every caught exception returns -255;
        ' only the last statement in the Try block sets 0.
        GetMstLst = -255
        Try
            PO_ErrMsg = ""
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "消費税区分データを設定するリストがNothingです"
                Exit Try
            End If
            ' Cleared before the query, so a caller that gets 15 or -255 sees an empty list rather
            ' than rows from an earlier call.
            PO_DataList.Clear()
            ' Only the ORDER BY clause is concatenated, and it is one of two fixed literals: True
            ' gives "ORDER BY ZEIBUN, KAZEI", False gives "ORDER BY KAZEI"; the company code is
            ' bound as @P1 from gstrKaiCd.
            Select Case SqlRead(m_Com01, "SELECT KAZEI, KAZEI_RM, ZEIBUN FROM M01_KAZEI_HD WHERE KAISYA_CD = @P1 ORDER BY " &
                                If(PI_ZeibunOrder, "ZEIBUN, KAZEI", "KAZEI"), ds, gstrKaiCd)
                ' Ok falls through to the row loop, while Inv becomes 15 with no error message.
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    GetMstLst = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "消費税区分マスタの読み込みに失敗しました。"
                    Exit Try
            End Select
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim r As New gtypKazeiHd
                r.KAZEI = DrStr(dr, "KAZEI")
                r.KAZEI_RM = DrStr(dr, "KAZEI_RM")
                r.ZEIBUN = DrInt(dr, "ZEIBUN")
                PO_DataList.Add(r)
            Next
            GetMstLst = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & "CLS_M01_Kazei" & vbCrLf & "GetMstLst"
        Finally
            ' Runs on every exit path, including the early Exit Try branches and exceptions.
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

End Class
