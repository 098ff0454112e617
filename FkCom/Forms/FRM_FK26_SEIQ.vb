''' <summary>
''' 請求明細: 一覧の請求先 1 件 (gdtFK26_Seqsk の行) の請求額と、その締日の売上・入金の明細 (FK26_GetData_Seiqsyo) を見せる。
''' </summary>
Public Class FRM_FK26_SEIQ
    Inherits System.Windows.Forms.Form

    Public WithEvents dgvMeisai As New DataGridView()
    Public WithEvents btnClose As New Button()
    Public lblSeqsk As New Label()
    Public lblKingaku As New Label()

    ''' <summary>
    ''' PI_dr is one row of the billing list and must contain every column read below.
    ''' </summary>
    Public Sub New(ByVal PI_dr As DataRow)
        MyBase.New()
        Me.Text = "請求明細"
        Me.ClientSize = New Size(900, 520)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.KeyPreview = True
        Me.MinimizeBox = False

        Dim seqskCd As String = CStr(PI_dr("SEQSK_CD")).Trim
        Dim simeYmd As String = CStr(PI_dr("SEIQ_SIM_YMD"))
        lblSeqsk.SetBounds(8, 8, 884, 20)
        ' Name parts are joined with a space and trimmed, so an empty second part leaves no
        ' trailing space.
        lblSeqsk.Text = "請求先 " & seqskCd & "  " & (CStr(PI_dr("SEQSK_NM1")) & " " & CStr(PI_dr("SEQSK_NM2"))).Trim &
                        "    締切日 " & Com06_DayFmt(simeYmd)
        lblKingaku.SetBounds(8, 30, 884, 20)
        lblKingaku.Text = "前回請求額 " & ToCurrency(PI_dr("ZENZAN")) & "   今回入金額 " & ToCurrency(PI_dr("NYU_KIN")) &
                          "   繰越金額 " & ToCurrency(PI_dr("KURIKOSI")) & "   今回売上額 " & ToCurrency(PI_dr("URI_KIN")) &
                          "   内消費税額 " & ToCurrency(PI_dr("IKKATUZEI")) & "   今回請求額 " & ToCurrency(PI_dr("KONZAN"))

        dgvMeisai.SetBounds(8, 56, 884, 418)
        dgvMeisai.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        dgvMeisai.ReadOnly = True
        dgvMeisai.AllowUserToAddRows = False
        dgvMeisai.AllowUserToDeleteRows = False
        dgvMeisai.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvMeisai.RowHeadersVisible = False
        ' The titles and widths arrays run in parallel, eleven columns each. Data rows below fill
        ' the cells in this order.
        Dim titles() As String = {"日付", "伝票No", "伝区", "商品コード", "品名", "数量", "単位", "単価", "金額", "消費税", "備考"}
        Dim widths() As Integer = {80, 60, 60, 90, 200, 60, 40, 70, 90, 70, 120}
        For i As Integer = 0 To titles.Length - 1
            Dim c As New DataGridViewTextBoxColumn() With {.HeaderText = titles(i), .Width = widths(i), .SortMode = DataGridViewColumnSortMode.NotSortable}
            ' AndAlso binds tighter than OrElse, so the right-aligned columns are index 1 and
            ' indexes 5, 7, 8 and 9. Unit (6) and note (10) stay left.
            If i = 1 OrElse i >= 5 AndAlso i <> 6 AndAlso i <> 10 Then c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgvMeisai.Columns.Add(c)
        Next

        Dim ds As DataSet = Nothing
        Dim msg As String = ""
        ' A negative result shows the message, but the form still opens with an empty grid.
        If FK26_GetData_Seiqsyo(New String() {seqskCd}, simeYmd, ds, msg) < 0 Then
            MessageBox.Show(msg, "請求明細", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            '売上と入金を日付・伝票の順に
            Dim lines As New List(Of Object())
            ' Each sales row fills all eleven columns.
            For Each r As DataRow In ds.Tables("SeqUriage").Rows
                lines.Add(New Object() {Com06_DayFmt(r("DEN_YMD")), r("DEN_NO"), r("DENKU_RM"), CStr(r("HIN_CD")).Trim,
                                        (CStr(r("HIN_NM1")) & " " & CStr(r("KIKAKU"))).Trim, ToCurrency(r("SUR").ToString), r("TANI_NM"),
                                        ToCurrency(r("TANKA").ToString), ToCurrency(r("KIN").ToString), ToCurrency(r("IKKATUZEI").ToString), r("BIKOU")})
            Next
            ' Payment rows put the account name in the item-name column and leave code, quantity,
            ' unit, price and tax blank.
            For Each r As DataRow In ds.Tables("SeqNyukin").Rows
                lines.Add(New Object() {Com06_DayFmt(r("DEN_YMD")), r("DEN_NO"), r("DENKU_RM"), "", CStr(r("KOZA_NM")).Trim, "", "", "",
                                        ToCurrency(r("KIN").ToString), "", r("BIKOU")})
            Next
            ' Sorts by the formatted date text, then numerically by slip number, so slip 9 comes
            ' before 10 on the same date. OrderBy is stable, so on equal keys the sales line,
            ' added first, stays ahead of the payment line.
            For Each l As Object() In lines.OrderBy(Function(x) CStr(x(0))).ThenBy(Function(x) CInt(x(1)))
                dgvMeisai.Rows.Add(l)
            Next
        End If

        btnClose.SetBounds(812, 482, 80, 30) : btnClose.Text = "閉じる" : btnClose.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.CancelButton = btnClose
        Me.Controls.AddRange(New Control() {lblSeqsk, lblKingaku, dgvMeisai, btnClose})
        ' Focus starts in the grid; Escape closes through CancelButton.
        Me.ActiveControl = dgvMeisai
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
