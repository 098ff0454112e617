Imports ClosedXML.Excel

''' <summary>
''' [FRM_M52_002] 商品の出力 (F10 印刷､出力)。チェックした項目の商品マスタ一覧を、商品コード順に
''' Excel ブック (.xlsx) かテキスト (CSV, Shift_JIS) に出力する。区分の項目は選択リストの名称で出す。
''' </summary>
Public Class FRM_M52_002
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblKoumoku As Label
    Friend WithEvents chkLstKoumoku As CheckedListBox
    Friend WithEvents grpOutType As GroupBox
    Friend WithEvents radExcel As RadioButton
    Friend WithEvents radText As RadioButton
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    ''' <summary>出力項目 (チェック状態は chkLstKoumoku)</summary>
    Public m_Koumoku As New List(Of MstDef.gtypMstListKoumoku)
    ''' <summary>名称で出す区分の項目とその選択リスト</summary>
    Private m_ValList As New Dictionary(Of String, List(Of MstDef.gtypValList))

    Public Sub New()
        lblKoumoku = New Label With {.AutoSize = True, .Location = New Point(14, 12), .Text = "出力する項目"}
        chkLstKoumoku = New CheckedListBox With {.Name = "chkLstKoumoku", .Location = New Point(14, 32), .Size = New Size(300, 330),
                                                 .CheckOnClick = True, .TabIndex = 1}
        grpOutType = New GroupBox With {.Text = "出力形式", .Location = New Point(330, 26), .Size = New Size(170, 80)}
        radExcel = New RadioButton With {.Name = "radExcel", .Text = "Excel", .Location = New Point(14, 22), .AutoSize = True, .Checked = True, .TabIndex = 2}
        radText = New RadioButton With {.Name = "radText", .Text = "テキスト (CSV)", .Location = New Point(14, 48), .AutoSize = True, .TabIndex = 3}
        grpOutType.Controls.AddRange(New Control() {radExcel, radText})
        btnOK = New Button With {.Name = "btnOK", .Text = "出力(F5)", .Location = New Point(330, 300), .Size = New Size(170, 26), .TabIndex = 4}
        btnCancel = New Button With {.Name = "btnCancel", .Text = "閉じる(Esc)", .Location = New Point(330, 334), .Size = New Size(170, 26), .TabIndex = 5,
                                     .DialogResult = DialogResult.Cancel}
        For Each btn As Button In {btnOK, btnCancel}
            btn.BackColor = Color.FromArgb(51, 153, 153)
            btn.ForeColor = Color.White
        Next
        Controls.AddRange(New Control() {lblKoumoku, chkLstKoumoku, grpOutType, btnOK, btnCancel})
        Me.Name = "FRM_M52_002"
        Me.Text = "商品登録－印刷、出力"
        Me.Font = New Font("ＭＳ ゴシック", 9.75!)
        Me.BackColor = Color.FromArgb(240, 245, 240)
        Me.ClientSize = New Size(516, 376)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.KeyPreview = True
        Me.CancelButton = btnCancel
        Me.StartPosition = FormStartPosition.CenterParent

        MakeKoumoku()
        For Each k As MstDef.gtypMstListKoumoku In m_Koumoku
            chkLstKoumoku.Items.Add(k.JpnColNm, k.checked)
        Next
    End Sub

    '出力項目の一覧 (一覧表示の列見出しと同じ名称)
    Private Sub MakeKoumoku()
        Dim txt As MstDef.defMstListExcelFormat = MstDef.defMstListExcelFormat.xlText
        Dim num As MstDef.defMstListExcelFormat = MstDef.defMstListExcelFormat.xlGeneral
        AddKoumoku("HIN_CD", "商品コード", txt)
        AddKoumoku("HIN_NM", "品名", txt)
        AddKoumoku("HIN_NM2", gstrKIKAKU_TITLE, txt)
        AddKoumoku("HIN_KM", "カナ", txt)
        AddKoumoku("HIN_RM", "略名", txt)
        AddKoumoku("TANI_NM", "単位", txt)
        AddKoumoku("JIGYOU_CD", "事業所", txt)
        AddKoumoku("JAN_CD", "JANコード", txt)
        AddKoumoku("ZAIKO_YOUHI", "在庫管理要否", txt, MDL_M52_Main.m_listZaikoYouhi)
        AddKoumoku("SOUKO_CD", "倉庫", txt)
        AddKoumoku("HIN_BNR_CD1", gstrHIN_BNR1, txt)
        AddKoumoku("HIN_BNR_CD2", gstrHIN_BNR2, txt)
        AddKoumoku("HIN_BNR_CD3", gstrHIN_BNR3, txt)
        AddKoumoku("HIN_BNR_CD4", gstrHIN_BNR4, txt)
        AddKoumoku("HIN_BNR_CD5", gstrHIN_BNR5, txt)
        AddKoumoku("HIN_BNR_CD6", gstrHIN_BNR6, txt)
        AddKoumoku("TUKA_CD", "通貨", txt)
        AddKoumoku("KAZEI_URICD", "課税区分(売上)", txt, MDL_M52_Main.m_listKazeiUri)
        AddKoumoku("KAZEI_SIRCD", "課税区分(仕入)", txt, MDL_M52_Main.m_listKazeiSir)
        AddKoumoku("KNG_HSU_FL", "金額端数区分", txt, MDL_M52_Main.m_listKngHsuFl)
        AddKoumoku("KAKERITU_YOUHI", "掛率使用要否", txt, MDL_M52_Main.m_listKakerituYouhi)
        AddKoumoku("TANA_HOU", "棚卸評価法", txt, MDL_M52_Main.m_listTanaHou)
        AddKoumoku("GENKA_HOU", "売上原価計算法", txt, MDL_M52_Main.m_listGenkaHou)
        AddKoumoku("TANKA_FL", "単価区分", txt, MDL_M52_Main.m_listTankaFl)
        AddKoumoku("TOKSK_CD", "得意先", txt)
        AddKoumoku("SIRSK_CD", "仕入先", txt)
        AddKoumoku("TANI_JUR", "単位重量", num, Nothing, gKetaJUR_SYOSU_DISP)
        AddKoumoku("HIRI_SUR", "標準入数", num)
        AddKoumoku("HATU_LOTTO", "発注ﾛｯﾄ", num)
        AddKoumoku("LEAD_TIME", "ﾘｰﾄﾞﾀｲﾑ", num)
        AddKoumoku("HGEN_TNK_NUKI", "標準原価単価(税抜)", num, Nothing, gKetaTANKA_SYOSU_DISP)
        AddKoumoku("HURI_TNK_NUKI", "標準売上単価(抜)", num, Nothing, gKetaTANKA_SYOSU_DISP)
        AddKoumoku("HURI_TNK_KOMI", "標準売上単価(込)", num, Nothing, gKetaTANKA_SYOSU_DISP)
        AddKoumoku("URI_TNK1_NUKI", "売上単価１(抜)", num, Nothing, gKetaTANKA_SYOSU_DISP)
        AddKoumoku("URI_TNK2_NUKI", "売上単価２(抜)", num, Nothing, gKetaTANKA_SYOSU_DISP)
        AddKoumoku("URI_TNK3_NUKI", "売上単価３(抜)", num, Nothing, gKetaTANKA_SYOSU_DISP)
        AddKoumoku("URI_TNK4_NUKI", "売上単価４(抜)", num, Nothing, gKetaTANKA_SYOSU_DISP)
        AddKoumoku("HSIR_TNK_NUKI", "標準仕入単価(抜)", num, Nothing, gKetaTANKA_SYOSU_DISP)
        AddKoumoku("HSIR_TNK_KOMI", "標準仕入単価(込)", num, Nothing, gKetaTANKA_SYOSU_DISP)
        AddKoumoku("BIKOU", "備考", txt)
        AddKoumoku("BIKOU2", "備考2", txt)
        AddKoumoku("BIKOU3", "備考3", txt)
        AddKoumoku("GAZO_PATH", "画像", txt)
        AddKoumoku("SIYO_KBN", "使用区分", txt, MDL_M52_Main.m_listSiyoKbn)
    End Sub

    Private Sub AddKoumoku(ByVal PI_Col As String, ByVal PI_Nm As String, ByVal PI_Type As MstDef.defMstListExcelFormat,
                           Optional ByVal PI_List As List(Of MstDef.gtypValList) = Nothing, Optional ByVal PI_Keta As Integer = 0)
        Dim k As New MstDef.gtypMstListKoumoku
        k.Initialize()
        k.SqlColNm = PI_Col
        k.JpnColNm = If(Trim(PI_Nm) = "", PI_Col, PI_Nm)
        k.XlsDataType = PI_Type
        k.SyosuKeta = PI_Keta
        k.FormatStr = If(PI_Type = MstDef.defMstListExcelFormat.xlText, "@", "#,##0" & If(PI_Keta > 0, "." & New String("0"c, PI_Keta), ""))
        k.checked = True
        m_Koumoku.Add(k)
        If PI_List IsNot Nothing Then m_ValList(PI_Col) = PI_List
    End Sub

    Private Sub FRM_M52_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then
            e.Handled = True
            btnOK_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim strMsg As String = ""
        Dim strPath As String = ""
        Dim outType As MstDef.defMstOutListType = If(radExcel.Checked, MstDef.defMstOutListType.Excel, MstDef.defMstOutListType.Text)

        If chkLstKoumoku.CheckedIndices.Count = 0 Then
            MessageBox.Show("出力する項目を選択して下さい。", MDL_M52_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim rtn As Integer
        If outType = MstDef.defMstOutListType.Excel Then
            rtn = Com08.COM08_ShowOpenFileDialog("商品一覧の出力先", "商品一覧.xlsx", gstrExeDirNm, strPath, strMsg)
        Else
            rtn = Com08.COM08_ShowOpenFileDialog_CSV("商品一覧の出力先", "商品一覧.csv", gstrExeDirNm, strPath, strMsg)
        End If
        If rtn = -1 Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        Try
            If rtn = 0 Then
                FK01_WriteOpeLog("出力", strPath)
                rtn = FncOutput(outType, strPath, strMsg)
            End If
        Finally
            Me.Cursor = Cursors.Default
        End Try
        If rtn <> 0 Then
            MessageBox.Show(strMsg, MDL_M52_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            MessageBox.Show("商品一覧を出力しました。" & vbCrLf & strPath, MDL_M52_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>チェックした項目の商品一覧をファイルに書く。戻値 0:正常 15:該当なし -255:エラー</summary>
    Public Function FncOutput(ByVal PI_Type As MstDef.defMstOutListType, ByVal PI_Path As String, ByRef PO_ErrMsg As String) As Integer
        Dim cols As New List(Of MstDef.gtypMstListKoumoku)
        Dim ds As New DataSet
        PO_ErrMsg = ""
        Try
            For i As Integer = 0 To m_Koumoku.Count - 1
                If chkLstKoumoku.GetItemChecked(i) Then cols.Add(m_Koumoku(i))
            Next
            Dim sql As String = "SELECT " & String.Join(", ", cols.ConvertAll(Function(k) k.SqlColNm)) &
                                " FROM M52_HIN WHERE KAISYA_CD = @P1 ORDER BY HIN_CD"
            Select Case gcnnMain.ExecuteAdapter(sql, ds, "M52_HIN", gstrKaiCd)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "出力する商品がありません。"
                    Return 15
                Case Else
                    PO_ErrMsg = "商品マスタの読み込みに失敗しました。"
                    Return -255
            End Select
            Dim dt As DataTable = ds.Tables("M52_HIN")

            If PI_Type = MstDef.defMstOutListType.Excel Then
                Using wb As New XLWorkbook()
                    Dim ws As IXLWorksheet = wb.Worksheets.Add("商品一覧")
                    For c As Integer = 0 To cols.Count - 1
                        ws.Cell(1, c + 1).Value = cols(c).JpnColNm
                        ws.Column(c + 1).Style.NumberFormat.Format = cols(c).FormatStr
                        For r As Integer = 0 To dt.Rows.Count - 1
                            Dim v As Object = CellValue(cols(c), dt.Rows(r)(c))
                            If TypeOf v Is String Then ws.Cell(r + 2, c + 1).Value = CStr(v) Else ws.Cell(r + 2, c + 1).Value = CDec(v)
                        Next
                    Next
                    ws.Row(1).Style.Font.Bold = True
                    wb.SaveAs(PI_Path)
                End Using
            Else
                Using sw As New System.IO.StreamWriter(PI_Path, False, System.Text.Encoding.GetEncoding(932))
                    sw.WriteLine(String.Join(",", cols.ConvertAll(Function(k) Quote(k.JpnColNm))))
                    For Each dr As DataRow In dt.Rows
                        Dim vals As New List(Of String)
                        For c As Integer = 0 To cols.Count - 1
                            Dim v As Object = CellValue(cols(c), dr(c))
                            vals.Add(If(TypeOf v Is String, Quote(CStr(v)), CDec(v).ToString(Globalization.CultureInfo.InvariantCulture)))
                        Next
                        sw.WriteLine(String.Join(",", vals))
                    Next
                End Using
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "商品一覧を出力できませんでした。" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

    '出力する値: 区分は選択リストの名称、数値の項目は数値、ほかは文字列
    Private Function CellValue(ByVal PI_Col As MstDef.gtypMstListKoumoku, ByVal PI_Val As Object) As Object
        If IsDBNull(PI_Val) Then PI_Val = If(PI_Col.XlsDataType = MstDef.defMstListExcelFormat.xlText, "", CObj(0))
        If m_ValList.ContainsKey(PI_Col.SqlColNm) Then Return MstDef.GetValListNm(m_ValList(PI_Col.SqlColNm), CStr(PI_Val).Trim)
        If PI_Col.XlsDataType = MstDef.defMstListExcelFormat.xlText Then Return CStr(PI_Val).Trim
        Return Math.Round(CDec(PI_Val), PI_Col.SyosuKeta)
    End Function

    Private Shared Function Quote(ByVal PI_Str As String) As String
        Return """" & PI_Str.Replace("""", """""") & """"
    End Function

End Class
