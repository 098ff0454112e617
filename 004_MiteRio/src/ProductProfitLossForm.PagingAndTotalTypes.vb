' Builds the paged Excel output for the product profit and loss report and holds the column
' indexes and total structures it relies on. KaiPage decides from m_xlsOutRowCount,
' m_Design_StartRow, m_Design_Rows and m_Design_PageRow whether the next row block fits the
' current page. If it does not, KaiPage opens a new page, writes the header cells from m_Joken and
' the form controls, and resets m_xlsOutRowCount to 0. PrintKeisen draws thin borders around the
' row block at the current m_xlsOutRowCount, so callers must keep that counter in step with the
' rows they write. A Validated handler keeps the product code range in order.
Option Explicit On

Imports MiteRio.ProductProfitSql
Imports MiteRio.MDL_LZ21_Main

Partial Public Class ProductProfitLossForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Form state codes with fixed numeric values 0, 1 and 2, so they can be stored or compared as
    ''' integers.
    ''' </summary>
    Private Enum MyMode As Integer
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum

    ''' <summary>
    ''' Column indexes for the standard layout, numbered 0 through 20; for example Uri_Sur is 11
    ''' here.
    ''' </summary>
    Private Enum enmCol As Integer
        Cd
        Nm
        TanahouNm
        Zen_Sur
        Zen_Kin
        Sir_Sur
        Sir_Kin
        NyuSyu_Sur
        NyuSyu_Kin
        Prd_Sur
        Prd_Kin
        Uri_Sur
        Uri_Kin
        Kon_Sur
        Kon_Kin
        Genka
        Soneki
        Ritu
        GenkaGoukei
        SonekiGoukei
        RituGoukei
    End Enum

    ''' <summary>
    ''' Same members as enmCol, but Uri_Sur and Uri_Kin move to indexes 3 and 4, which shifts
    ''' Zen_Sur through Prd_Kin up by two (Zen_Sur is 5 here, 3 in enmCol); from Kon_Sur (13) onward
    ''' both enums match.
    ''' </summary>
    Private Enum enmEigyoCol As Integer
        Cd
        Nm
        TanahouNm
        Uri_Sur
        Uri_Kin
        Zen_Sur
        Zen_Kin
        Sir_Sur
        Sir_Kin
        NyuSyu_Sur
        NyuSyu_Kin
        Prd_Sur
        Prd_Kin
        Kon_Sur
        Kon_Kin
        Genka
        Soneki
        Ritu
        GenkaGoukei
        SonekiGoukei
        RituGoukei
    End Enum

    ''' <summary>
    ''' 改ページチェック(ExcelOut用)
    ''' </summary>
    ''' <param name="PI_GroupCd">対象のGroupコード</param>
    ''' <remarks></remarks>
    Private Function KaiPage(ByVal PI_GroupCd As String, ByVal PI_GroupRm As String,
                             ByVal PI_MustKaiPage As Boolean, ByVal PI_ReplaceKaiSheetNm As Boolean) As Boolean

        ' Returns False unless a new page is actually opened below.
        KaiPage = False

        Dim strJoken As String = "抜粋条件："

        '改ページのタイミングは 次の条件のいずれか一つ
        'A.１ページに出力する分類別の行数を超える場合
        'B.出力済＋出力しようとする分類の行数が１ページ行数を超える場合
        Dim outPageRow As Integer = m_xlsOutRowCount + m_Design_StartRow
        ' Example: with StartRow 5, PageRow 40 and Rows 3, a count of 30 gives 35, and 35+2=37
        ' fits, so there is no break; a count of 34 gives 39, and 39+2=41 exceeds 40, so a new
        ' page starts.
        If PI_MustKaiPage _
            Or outPageRow >= m_Design_PageRow _
            Or outPageRow + (m_Design_Rows - 1) > m_Design_PageRow Then

            With XlsxReport1
                ' Everything written from here down to the counter reset goes onto the page opened
                ' by these two calls.
                .Page.Next(True)
                .Page.Repeat(1, m_Design_PageRow)

                '印字するページヘッダーを追加
                .Cell("**会社").Value = "会社：[" & CompanyCode & "] " & gstrKaiRyk
                .Cell("**帳票種類").Value = AggregationCombo.Text
                ' Any sort value other than ByCode or SonekiKin is labelled as profit-rate order.
                If m_Joken.Sort = Sort.ByCode Then
                    .Cell("**並び順").Value = "並び順：ｺｰﾄﾞ順"
                ElseIf m_Joken.Sort = Sort.SonekiKin Then
                    .Cell("**並び順").Value = "並び順：損益金額"
                Else
                    .Cell("**並び順").Value = "並び順：利益率"
                End If

                ' KikanFr and KikanTo must be yyyy/MM/dd strings of at least 10 characters, or
                ' Substring throws. For example, yyyy/MM/dd is shown as yyyy年MM月dd日.
                .Cell("**出力期間").Value = m_Joken.KikanFr.Substring(0, 4) & "年" &
                                             m_Joken.KikanFr.Substring(5, 2) & "月" &
                                             m_Joken.KikanFr.Substring(8, 2) & "日 ～ " &
                                             m_Joken.KikanTo.Substring(0, 4) & "年" &
                                             m_Joken.KikanTo.Substring(5, 2) & "月" &
                                             m_Joken.KikanTo.Substring(8, 2) & "日"

                ' InvariantInfo makes the "/" separators literal slashes whatever the machine's
                ' culture is.
                .Cell("**作成日").Value = Now().ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                .Cell("**商品区分").Value = "商品区分： " & m_Joken.ProductClass1 & " " & m_Joken.ProductClass1 & " " & m_Joken.ProductClass2 & " " & m_Joken.ProductClass2 & " " & m_Joken.ProductClass3 & " " & m_Joken.ProductClass3 & " " & m_Joken.ProductClass4 & " " & m_Joken.ProductClass4 & " " & m_Joken.ProductClass5 & " " & m_Joken.ProductClass5 & " "

                ' strJoken starts as the label alone and collects one bracketed phrase per active
                ' filter, so with no filter the cell shows just the label.
                If m_Joken.Ritubasui Then
                    If m_Joken.Ritubasui Then
                        ' Only RituSwitch.Over prints "以上"; every other value prints "以下".
                        If m_Joken.RituSwitch = RituSwitch.Over Then
                            strJoken &= "[利益率 " & CStr(m_Joken.Ritu) & "％以上を出力] "
                        Else
                            strJoken &= "[利益率 " & CStr(m_Joken.Ritu) & "％以下を出力] "
                        End If
                    End If
                End If

                If m_Joken.JogaiZero Then
                    strJoken &= "[全て0除外]"
                End If
                .Cell("**抜粋条件").Value = strJoken

                .Cell("**表示").Value = "表示：" & DisplayCombo.Text

                ' KikanFrZen must also be a yyyy/MM/dd string of at least 10 characters, or
                ' Substring throws.
                .Cell("**前月在庫ﾀｲﾄﾙ").Value = m_Joken.KikanFrZen.Substring(0, 4) & "年" &
                                             m_Joken.KikanFrZen.Substring(5, 2) & "月" &
                                             m_Joken.KikanFrZen.Substring(8, 2) & "日在庫"
                .Cell("**当月在庫ﾀｲﾄﾙ").Value = m_Joken.KikanTo.Substring(0, 4) & "年" &
                                             m_Joken.KikanTo.Substring(5, 2) & "月" &
                                             m_Joken.KikanTo.Substring(8, 2) & "日在庫"

                ' VoucherKind picks the code and name column headings; for a kind not listed here
                ' those cells are not written.
                Select Case m_Joken.VoucherKind
                    Case ReportKind.Banner1
                        .Cell("**ｺｰﾄﾞﾀｲﾄﾙ").Value = gstrHIN_BNR1 & "ｺｰﾄﾞ"
                        .Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ").Value = gstrHIN_BNR1 & "名"
                    Case ReportKind.Banner2
                        .Cell("**ｺｰﾄﾞﾀｲﾄﾙ").Value = gstrHIN_BNR2 & "ｺｰﾄﾞ"
                        .Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ").Value = gstrHIN_BNR2 & "名"
                    Case ReportKind.Banner3
                        .Cell("**ｺｰﾄﾞﾀｲﾄﾙ").Value = gstrHIN_BNR3 & "ｺｰﾄﾞ"
                        .Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ").Value = gstrHIN_BNR3 & "名"
                    Case ReportKind.Banner4
                        .Cell("**ｺｰﾄﾞﾀｲﾄﾙ").Value = gstrHIN_BNR4 & "ｺｰﾄﾞ"
                        .Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ").Value = gstrHIN_BNR4 & "名"
                    Case ReportKind.Banner5
                        .Cell("**ｺｰﾄﾞﾀｲﾄﾙ").Value = gstrHIN_BNR5 & "ｺｰﾄﾞ"
                        .Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ").Value = gstrHIN_BNR5 & "名"
                    Case ReportKind.Banner6
                        .Cell("**ｺｰﾄﾞﾀｲﾄﾙ").Value = gstrHIN_BNR6 & "ｺｰﾄﾞ"
                        .Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ").Value = gstrHIN_BNR6 & "名"
                    Case ReportKind.Product
                        .Cell("**ｺｰﾄﾞﾀｲﾄﾙ").Value = "商品ｺｰﾄﾞ"
                        .Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ").Value = "商品略名"
                        ' The range is read from the form's text boxes and labels at the moment
                        ' the page is written, not from m_Joken.
                        .Cell("**商品範囲").Value = "商品範囲：[" & txtHinCdFr.Text & "] " & ProductNameFromLabel.Text &
                               " ～ [" & txtHinCdTo.Text & "] " & ProductNameToLabel.Text
                End Select

                ' Restarting the count at 0 makes the next block start at m_Design_StartRow on the
                ' new page; without it, outPageRow would stay past the page limit and every later
                ' call would break the page again.
                m_xlsOutRowCount = 0

                ' True tells the caller that the header was rewritten and the row count was reset.
                KaiPage = True

            End With

        End If

    End Function

    ''' <summary>
    ''' EXCEL罫線
    ''' </summary>
    ''' <remarks></remarks>
    Private Function PrintKeisen() As Integer

        Dim strERRMsg As String = ""
        ' -255 is returned when drawing fails and 0 when it succeeds.
        PrintKeisen = -255
        Try
            With XlsxReport1
                ' The block covers columns 1 to m_Design_Cols and m_Design_Rows rows starting at
                ' StartRow + count - 1; for example, StartRow 5, count 3 and Rows 3 give rows 7
                ' through 9.
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount - 1, 1 + m_Design_Cols - 1, m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr _
                    .LineRight(AdvanceSoftware.VBReport8.BorderStyle.Thin, AdvanceSoftware.VBReport8.xlColor.Black)
                ' The top border goes on the first row of the block only.
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount - 1, 1 + m_Design_Cols - 1, m_Design_StartRow + m_xlsOutRowCount - 1).Attr _
                    .LineTop(AdvanceSoftware.VBReport8.BorderStyle.Thin, AdvanceSoftware.VBReport8.xlColor.Black)
                ' The bottom border goes on the last row, first row + (m_Design_Rows - 1).
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1), 1 + m_Design_Cols - 1, m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr _
                    .LineBottom(AdvanceSoftware.VBReport8.BorderStyle.Thin, AdvanceSoftware.VBReport8.xlColor.Black)
                ' The left border covers column 1 down the full height of the block.
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount - 1, 1, m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr _
                    .LineLeft(AdvanceSoftware.VBReport8.BorderStyle.Thin, AdvanceSoftware.VBReport8.xlColor.Black)
                ' The right border covers the last column, 1 + m_Design_Cols - 1, down the full
                ' height.
                .Pos(1 + m_Design_Cols - 1, m_Design_StartRow + m_xlsOutRowCount - 1, 1 + m_Design_Cols - 1, m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr _
                    .LineRight(AdvanceSoftware.VBReport8.BorderStyle.Thin, AdvanceSoftware.VBReport8.xlColor.Black)

                PrintKeisen = 0
            End With

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method, so the message names
            ' PrintKeisen and its class.
            Dim objStack As New StackTrace()
            strERRMsg = ex.Message & vbNewLine & vbNewLine &
                        objStack.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine &
                        objStack.GetFrame(0).GetMethod.Name

        Finally
            ' The exception is not rethrown: the message box is shown only when the Catch filled
            ' strERRMsg, and the caller sees -255.
            If strERRMsg <> "" Then
                MessageBox.Show(strERRMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

    Private Sub XlsxReport1_Error(sender As Object, e As AdvanceSoftware.VBReport8.ReportErrorEventArgs) Handles XlsxReport1.Error

        ' All report engine errors go through the shared Com02_JudgeVBReportError routine.
        Call Com02_JudgeVBReportError(XlsxReport1, e)

    End Sub

    ''' <summary>
    ''' Handles txtHinCdFr, whatever its name says. When the To code sorts before the From code as
    ''' text, To and its name label are copied from From; for example, From "B100" and To "A200"
    ''' leave To as "B100".
    ''' </summary>
    Private Sub txtTokskCdFr_Validated(sender As Object, e As EventArgs) Handles txtHinCdFr.Validated

        If txtHinCdTo.Text < txtHinCdFr.Text Then
            txtHinCdTo.Text = txtHinCdFr.Text
            ProductNameToLabel.Text = ProductNameFromLabel.Text
        End If

    End Sub

#Region "計用の構造体"
    ''' <summary>
    ''' Holds one set of running quantity and amount totals for the report's columns.
    ''' </summary>
    Public Structure KeiStruct

        Public Zen_Zan_Sur_Kei As Decimal
        Public Zen_Zan_Kin_Kei As Decimal
        Public Sir_Sur_Kei As Decimal
        Public Sir_Kin_Kei As Decimal
        Public NyuSyu_Sur_Kei As Decimal
        Public NyuSyu_Kin_Kei As Decimal
        Public Prd_Sur_Kei As Decimal
        Public Prd_Kin_Kei As Decimal
        Public Uri_Sur_Kei As Decimal
        Public Uri_Kin_Kei As Decimal
        Public Kon_Zan_Sur_Kei As Decimal
        Public Kon_Zan_Kin_Kei As Decimal
        Public Genka_Kei As Decimal
        Public Soneki_Kei As Decimal
        Public Ritu_Kei As Decimal

        ''' <summary>
        ''' 構造体内の初期化
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()

            ' Zeroes all 15 fields. Because this is a structure, calling it on a copy leaves the
            ' original's totals unchanged.
            Zen_Zan_Sur_Kei = 0
            Zen_Zan_Kin_Kei = 0
            Sir_Sur_Kei = 0
            Sir_Kin_Kei = 0
            NyuSyu_Sur_Kei = 0
            NyuSyu_Kin_Kei = 0
            Prd_Sur_Kei = 0
            Prd_Kin_Kei = 0
            Uri_Sur_Kei = 0
            Uri_Kin_Kei = 0
            Kon_Zan_Sur_Kei = 0
            Kon_Zan_Kin_Kei = 0
            Genka_Kei = 0
            Soneki_Kei = 0
            Ritu_Kei = 0

        End Sub

    End Structure

    ''' <summary>
    ''' Holds two total sets: 15 Z_ fields that mirror KeiStruct and 9 C_ fields covering only
    ''' purchase, production, sales, cost, profit/loss and rate.
    ''' </summary>
    Public Structure Kei2Struct
        Public Z_Zen_Zan_Sur_Kei As Decimal
        Public Z_Zen_Zan_Kin_Kei As Decimal
        Public Z_Sir_Sur_Kei As Decimal
        Public Z_Sir_Kin_Kei As Decimal
        Public Z_NyuSyu_Sur_Kei As Decimal
        Public Z_NyuSyu_Kin_Kei As Decimal
        Public Z_Prd_Sur_Kei As Decimal
        Public Z_Prd_Kin_Kei As Decimal
        Public Z_Uri_Sur_Kei As Decimal
        Public Z_Uri_Kin_Kei As Decimal
        Public Z_Kon_Zan_Sur_Kei As Decimal
        Public Z_Kon_Zan_Kin_Kei As Decimal
        Public Z_Genka_Kei As Decimal
        Public Z_Soneki_Kei As Decimal
        Public Z_Ritu_Kei As Decimal

        Public C_Sir_Sur_Kei As Decimal
        Public C_Sir_Kin_Kei As Decimal
        Public C_Prd_Sur_Kei As Decimal
        Public C_Prd_Kin_Kei As Decimal
        Public C_Uri_Sur_Kei As Decimal
        Public C_Uri_Kin_Kei As Decimal
        Public C_Genka_Kei As Decimal
        Public C_Soneki_Kei As Decimal
        Public C_Ritu_Kei As Decimal

        Public Sub Initialize()
            ' Resets both sets, 24 fields, in one call; as with KeiStruct, it must be called on
            ' the stored variable and not on a copy.
            Z_Zen_Zan_Sur_Kei = 0
            Z_Zen_Zan_Kin_Kei = 0
            Z_Sir_Sur_Kei = 0
            Z_Sir_Kin_Kei = 0
            Z_NyuSyu_Sur_Kei = 0
            Z_NyuSyu_Kin_Kei = 0
            Z_Prd_Sur_Kei = 0
            Z_Prd_Kin_Kei = 0
            Z_Uri_Sur_Kei = 0
            Z_Uri_Kin_Kei = 0
            Z_Kon_Zan_Sur_Kei = 0
            Z_Kon_Zan_Kin_Kei = 0
            Z_Genka_Kei = 0
            Z_Soneki_Kei = 0
            Z_Ritu_Kei = 0

            C_Sir_Sur_Kei = 0
            C_Sir_Kin_Kei = 0
            C_Prd_Sur_Kei = 0
            C_Prd_Kin_Kei = 0
            C_Uri_Sur_Kei = 0
            C_Uri_Kin_Kei = 0
            C_Genka_Kei = 0
            C_Soneki_Kei = 0
            C_Ritu_Kei = 0
        End Sub
    End Structure

#End Region

End Class
