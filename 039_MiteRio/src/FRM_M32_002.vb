''' <summary>
''' 得意先 印刷、出力 (F10): コードの範囲の得意先を、得意先一覧 (Xls/FkHb_ListFmtM32_得意先一覧.xlsx) で
''' 印刷 (プレビューから) またはエクセル出力し、またはテキスト (CSV、Shift_JIS) に出力する (FRM_MstListOut)。
''' </summary>
Public Class FRM_M32_002
    Inherits FRM_MstListOut

    ''' <summary>
    ''' Passes the program code, the screen title and the customer master type to FRM_MstListOut,
    ''' which uses them to fill txtCdFr and txtCdTo and to run the output.
    ''' </summary>
    Public Sub New()
        MyBase.New("M32", "得意先", Ctl_GcCdBox.CdBoxMstType.Toksk)
    End Sub

    Protected Overrides ReadOnly Property Cols As String()
        Get
            Return C_COLS
        End Get
    End Property

    ' 範囲の得意先 (コード順)。0:正常 15:該当なし -255:エラー
    Protected Overrides Function ReadRows(ByRef PO_Rows As List(Of String()), ByRef PO_ErrMsg As String) As Integer
        ' The range comes from the trimmed txtCdFr and txtCdTo texts. The GetToksk return code is
        ' passed back unchanged, and whatever lst holds is added to PO_Rows.
        Dim cls As New CLS_M32_Toksk(gcnnMain)
        cls.m_Joken.Cd1 = txtCdFr.Text.Trim
        cls.m_Joken.Cd2 = txtCdTo.Text.Trim
        Dim lst As New List(Of CLS_M32_Toksk.gtypToksk)
        Dim rtn As Integer = cls.GetToksk(lst, PO_ErrMsg)
        PO_Rows.AddRange(lst.Select(AddressOf RowValues))
        Return rtn
    End Function

    ' 一覧の列: 見出しと値
    Private Shared ReadOnly C_COLS As String() = {"コード", "名称１", "名称２", "略名", "カナ", "郵便番号", "住所１", "住所２", "電話番号", "FAX", "請求先", "締切形式", "営業担当", "使用区分"}

    Private Shared Function RowValues(ByVal PI_Rec As CLS_M32_Toksk.gtypToksk) As String()
        With PI_Rec
            ' The 14 values line up with the 14 headings in C_COLS. Nothing becomes "" before
            ' trimming, so every cell is a string.
            Return New String() {.CD, .NM1, .NM2, .RM, .KM, .POST_NO, .ADR1, .ADR2, .TELNO, .FAXNO, .SEQSK_CD, SimeName(PI_Rec),
                                 .EIG_TNT_RM, MstDef.GetValListNm(m_listSiyoKbn, .SIYO_KBN)}.Select(Function(v) If(v, "").Trim).ToArray
        End With
    End Function

    Private Shared Function SimeName(ByVal PI_Rec As CLS_M32_Toksk.gtypToksk) As String
        Select Case PI_Rec.SIME_TYPE
            Case FKDef.genmSimeType.Tuki
                ' Zero days are dropped, so days 10, 20 and 0 give "月締 10日/20日".
                Return "月締 " & String.Join("/", New Integer() {PI_Rec.SIME_YMD1, PI_Rec.SIME_YMD2, PI_Rec.SIME_YMD3}.Where(Function(d) d <> 0).Select(Function(d) d & "日"))
            Case FKDef.genmSimeType.Syu
                Return "週締 " & PI_Rec.SIME_YMD1
            ' Any type other than Tuki or Syu shows as 都度.
            Case Else
                Return "都度"
        End Select
    End Function

End Class
