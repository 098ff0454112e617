Imports AdvanceSoftware.VBReport8

''' <summary>
''' 商品 印刷、出力 (F10): コードの範囲の商品を、商品一覧 (Xls/FkHb_ListFmtM52_商品一覧.xlsx) で
''' 印刷 (プレビューから) またはエクセル出力し、またはテキスト (CSV、Shift_JIS) に出力する。
''' </summary>
Public Class FRM_M52_002
    Inherits System.Windows.Forms.Form

    Private Const C_GAMEN_NAME As String = "商品 印刷、出力"
    Private Const C_XLS_SHEET_NM As String = "商品一覧"
    Private Const C_XLS_FILE_NM As String = "FkHb_ListFmtM52_商品一覧.xlsx"
    Private Const C_PAGE_ROW As Integer = 40        '1ページの行数
    Private Const C_START_ROW As Integer = 4        '明細の始まる行

    Friend ReadOnly txtCdFr As Ctl_GcCdBox = New Ctl_GcCdBox With {.Name = "txtCdFr", .orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin, .ImeMode = ImeMode.Disable}
    Friend ReadOnly txtCdTo As Ctl_GcCdBox = New Ctl_GcCdBox With {.Name = "txtCdTo", .orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin, .ImeMode = ImeMode.Disable}
    Private WithEvents btnPrint As New Button With {.Name = "btnPrint"}
    Private WithEvents btnExcel As New Button With {.Name = "btnExcel"}
    Private WithEvents btnText As New Button With {.Name = "btnText"}
    Private WithEvents btnClose As New Button With {.Name = "btnClose"}
    Private ReadOnly XlsxReport1 As New CellReport()

    Public Sub New()
        MyBase.New()
        Me.Text = C_GAMEN_NAME
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(470, 150)
        Me.KeyPreview = True

        Dim top As Integer = 16
        For Each p In New Tuple(Of String, Ctl_GcCdBox)() {Tuple.Create("商品コード(から)", txtCdFr), Tuple.Create("商品コード(まで)", txtCdTo)}
            Dim cap As New Label With {.Text = p.Item1, .TextAlign = ContentAlignment.MiddleLeft}
            cap.SetBounds(14, top, 130, 22)
            p.Item2.SetBounds(150, top, 120, 22)
            p.Item2.MaxLength = 14
            Dim lbl As New Label With {.TextAlign = ContentAlignment.MiddleLeft}
            lbl.SetBounds(276, top, 180, 22)
            p.Item2.orgLabelRm = lbl
            Me.Controls.AddRange(New Control() {cap, p.Item2, lbl})
            top += 30
        Next
        btnPrint.Text = "印刷(F5)"
        btnExcel.Text = "ｴｸｾﾙ出力(F6)"
        btnText.Text = "ﾃｷｽﾄ出力(F7)"
        btnClose.Text = "閉じる"
        Dim x As Integer = 14
        For Each b As Button In New Button() {btnPrint, btnExcel, btnText, btnClose}
            b.SetBounds(x, 106, 104, 30)
            x += 112
        Next
        Me.Controls.AddRange(New Control() {btnPrint, btnExcel, btnText, btnClose})
        Me.CancelButton = btnClose
        AddHandler XlsxReport1.Error, Sub(s, e) Com02_JudgeVBReportError(CType(s, CellReport), e)
    End Sub

    Private Sub FRM_M52_002_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F5 : e.Handled = True : btnPrint.PerformClick()
            Case Keys.F6 : e.Handled = True : btnExcel.PerformClick()
            Case Keys.F7 : e.Handled = True : btnText.PerformClick()
        End Select
    End Sub

    ' 範囲の商品 (コード順)。0:正常 15:該当なし -255:エラー
    Friend Function ReadHin(ByRef PO_List As List(Of CLS_M52_Hin.gtypHin), ByRef PO_ErrMsg As String) As Integer
        Dim cls As New CLS_M52_Hin(gcnnMain)
        cls.m_Joken.Cd1 = txtCdFr.Text.Trim
        cls.m_Joken.Cd2 = txtCdTo.Text.Trim
        PO_List = New List(Of CLS_M52_Hin.gtypHin)
        Dim rtn As Integer = cls.GetHin(PO_List, PO_ErrMsg)
        If rtn = 15 Then PO_ErrMsg = "出力する商品がありません"
        Return rtn
    End Function

    ' 一覧の列: 見出しと値
    Private Shared ReadOnly C_COLS As String() = {"コード", "品名", "規格", "略名", "カナ", "単位", "在庫管理", "倉庫", "課税区分(売上)", "課税区分(仕入)",
                                                  "標準原価単価", "標準売上単価", "標準仕入単価", "使用区分"}

    Private Shared Function RowValues(ByVal PI_Rec As CLS_M52_Hin.gtypHin) As String()
        Dim fmt As String = "#,##0" & If(gKetaTANKA_SYOSU_DISP > 0, "." & New String("0"c, gKetaTANKA_SYOSU_DISP), "")
        With PI_Rec
            Return New String() {.CD, .NM1, .NM2, .RM, .KM, .TANI_NM, MstDef.GetValListNm(m_listZaikoYouhi, .ZAIKO_YOUHI), .SOUKO_RM,
                                 .KAZEI_URIRM, .KAZEI_SIRRM, .HGEN_TNK_NUKI.ToString(fmt), .HURI_TNK_NUKI.ToString(fmt), .HSIR_TNK_NUKI.ToString(fmt),
                                 MstDef.GetValListNm(m_listSiyoKbn, .SIYO_KBN)}.Select(Function(v) If(v, "").Trim).ToArray
        End With
    End Function

    ' 商品一覧の帳票を XlsxReport1 に作る
    Friend Function MakeReport(ByVal PI_List As List(Of CLS_M52_Hin.gtypHin)) As Integer
        With XlsxReport1
            .FileName = IO.Path.Combine(gstrXlsDirNm, C_XLS_FILE_NM)
            .Report.Start(C_XLS_SHEET_NM)
            .Report.File()
            .Page.Start(C_XLS_SHEET_NM, "1")
            .Page.Repeat(1, C_PAGE_ROW)
            Dim count As Integer = 0
            For i As Integer = 0 To PI_List.Count - 1
                If count = 0 Then
                    .Cell("**会社略名", 0, 0).Value = gstrKaiRyk
                    .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd") & "作成"
                    .Cell("**条件", 0, 0).Value = "商品コード: " & txtCdFr.Text & " ～ " & txtCdTo.Text
                End If
                Dim vals() As String = RowValues(PI_List(i))
                For c As Integer = 0 To C_COLS.Length - 1
                    .Cell("**" & C_COLS(c), 0, count).Value = vals(c)
                Next
                count += 1
                If count + C_START_ROW > C_PAGE_ROW AndAlso i < PI_List.Count - 1 Then
                    .Page.Next(True)
                    .Page.Repeat(1, C_PAGE_ROW)
                    count = 0
                End If
            Next
            .Page.End()
            .Report.End()
        End With
        Return 0
    End Function

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
        OutReport(False)
    End Sub

    Private Sub btnExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExcel.Click
        OutReport(True)
    End Sub

    ' 印刷 (プレビュー) またはエクセル出力
    Private Sub OutReport(ByVal PI_Excel As Boolean)
        Dim strMsg As String = ""
        Dim lst As List(Of CLS_M52_Hin.gtypHin) = Nothing
        Try
            Dim path As String = ""
            If PI_Excel Then
                If COM08_ShowOpenFileDialog("保存先のファイルを指定してください", C_XLS_SHEET_NM & ".xlsx",
                                            Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), path, strMsg) <> 0 Then Exit Try
            End If
            If ReadHin(lst, strMsg) <> 0 Then Exit Try
            FK01_WriteOpeLog(If(PI_Excel, "エクセル出力", "印刷"), "商品コード: " & txtCdFr.Text & " ～ " & txtCdTo.Text)
            MakeReport(lst)
            Using fmPrev As New FRM_COM01_Preview(C_XLS_SHEET_NM, If(PI_Excel, path, IO.Path.Combine(gstrMyTmpDirNm, C_XLS_SHEET_NM)), "")
                fmPrev.SetDocument(XlsxReport1.GetDocument(C_XLS_SHEET_NM))
                If PI_Excel Then
                    fmPrev.ExcelOutDirect()
                    strMsg = "出力しました" & vbCrLf & path
                Else
                    fmPrev.ShowDialog(Me)
                End If
            End Using
        Catch ex As Exception
            strMsg = ex.Message
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ' テキスト出力: 見出し行と商品の行の CSV (Shift_JIS)
    Private Sub btnText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnText.Click
        Dim strMsg As String = ""
        Dim lst As List(Of CLS_M52_Hin.gtypHin) = Nothing
        Try
            Dim path As String = ""
            If COM08_ShowOpenFileDialog_CSV("保存先のファイルを指定してください", C_XLS_SHEET_NM & ".csv",
                                            Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), path, strMsg) <> 0 Then Exit Try
            If ReadHin(lst, strMsg) <> 0 Then Exit Try
            FK01_WriteOpeLog("テキスト出力", "商品コード: " & txtCdFr.Text & " ～ " & txtCdTo.Text)
            Dim lines As New List(Of String) From {CsvLine(C_COLS)}
            For Each rec As CLS_M52_Hin.gtypHin In lst
                lines.Add(CsvLine(RowValues(rec)))
            Next
            IO.File.WriteAllLines(path, lines, System.Text.Encoding.GetEncoding("shift_jis"))
            strMsg = "出力しました" & vbCrLf & path
        Catch ex As Exception
            strMsg = ex.Message
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Shared Function CsvLine(ByVal PI_Vals() As String) As String
        Return String.Join(",", PI_Vals.Select(Function(v) """" & v.Replace("""", """""") & """"))
    End Function

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then XlsxReport1.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
