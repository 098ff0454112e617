''' <summary>
''' 商品 印刷、出力 (F10): コードの範囲の商品を、商品一覧 (Xls/FkHb_ListFmtM52_商品一覧.xlsx) で
''' 印刷 (プレビューから) またはエクセル出力し、またはテキスト (CSV、Shift_JIS) に出力する (FRM_MstListOut)。
''' </summary>
Public Class FRM_M52_002
    Inherits FRM_MstListOut

    ''' <summary>
    ''' Passes the program ID "M52", the title "商品" and the code box master type to the base class.
    ''' </summary>
    Public Sub New()
        MyBase.New("M52", "商品", Ctl_GcCdBox.CdBoxMstType.Hin)
    End Sub

    ''' <summary>
    ''' The headings must stay in the same order as the values that RowValues returns: 14 headings
    ''' and 14 values.
    ''' </summary>
    Protected Overrides ReadOnly Property Cols As String()
        Get
            Return C_COLS
        End Get
    End Property

    ' 範囲の商品 (コード順)。0:正常 15:該当なし -255:エラー
    Protected Overrides Function ReadRows(ByRef PO_Rows As List(Of String()), ByRef PO_ErrMsg As String) As Integer
        ' The range comes from the two code boxes, and each end is trimmed before the lookup.
        Dim cls As New CLS_M52_Hin(gcnnMain)
        cls.m_Joken.Cd1 = txtCdFr.Text.Trim
        cls.m_Joken.Cd2 = txtCdTo.Text.Trim
        Dim lst As New List(Of CLS_M52_Hin.gtypHin)
        Dim rtn As Integer = cls.GetHin(lst, PO_ErrMsg)
        ' The rows in lst are added to whatever PO_Rows already holds, whatever code GetHin
        ' returned. The caller tells success from failure only by the return value.
        PO_Rows.AddRange(lst.Select(AddressOf RowValues))
        Return rtn
    End Function

    ' 一覧の列: 見出しと値
    Private Shared ReadOnly C_COLS As String() = {"コード", "品名", "規格", "略名", "カナ", "単位", "在庫管理", "倉庫", "課税区分(売上)", "課税区分(仕入)",
                                                  "標準原価単価", "標準売上単価", "標準仕入単価", "使用区分"}

    Private Shared Function RowValues(ByVal PI_Rec As CLS_M52_Hin.gtypHin) As String()
        ' With gKetaTANKA_SYOSU_DISP = 2, fmt is "#,##0.00" and 1234.56 shows as "1,234.56". With
        ' 0, fmt is "#,##0" and the same price shows as "1,235".
        Dim fmt As String = "#,##0" & If(gKetaTANKA_SYOSU_DISP > 0, "." & New String("0"c, gKetaTANKA_SYOSU_DISP), "")
        With PI_Rec
            ' The stock-control and use flags are shown by name through the selection lists. The
            ' final Select turns Nothing into "" and trims every value.
            Return New String() {.CD, .NM1, .NM2, .RM, .KM, .TANI_NM, MstDef.GetValListNm(m_listZaikoYouhi, .ZAIKO_YOUHI), .SOUKO_RM,
                                 .KAZEI_URIRM, .KAZEI_SIRRM, .HGEN_TNK_NUKI.ToString(fmt), .HURI_TNK_NUKI.ToString(fmt), .HSIR_TNK_NUKI.ToString(fmt),
                                 MstDef.GetValListNm(m_listSiyoKbn, .SIYO_KBN)}.Select(Function(v) If(v, "").Trim).ToArray
        End With
    End Function

End Class
