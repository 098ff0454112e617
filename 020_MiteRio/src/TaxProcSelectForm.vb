''' <summary>
''' 消費税 (TaxProcSelectForm): 税率・課税区分ごとの伝票の消費税 (g_TotalByZeirit の IKKATUZEI) を直す。
''' OK で g_TotalByZeirit に入れて閉じる (差は明細の消費税との端数 HasuuZei)。
''' </summary>
Public Class TaxProcSelectForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rows are filled from g_TotalByZeirit in order and cannot be added or removed, so row i
    ''' always matches entry i when OK reads them back by index.
    ''' </summary>
    Friend dgvZei As New DataGridView With {.AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False,
                                             .Width = 470, .Height = 150, .SelectionMode = DataGridViewSelectionMode.CellSelect}
    Friend WithEvents btnOk As New Button With {.Text = "OK"}
    Friend btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal PI_TaxProcFl As FKDef.genmTaxProcFl)
        MyBase.New()
        Me.Text = "消費税"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel

        dgvZei.Columns.Add("KAZEI_RM", "税区分")
        dgvZei.Columns.Add("ZEIRIT", "税率(%)")
        ' The amount heading reads tax-inclusive for DenUti and tax-exclusive for any other mode.
        dgvZei.Columns.Add("KIN", If(PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti, "税込金額", "税抜金額"))
        dgvZei.Columns.Add("IKKATUZEI", "消費税")
        For Each c As DataGridViewColumn In dgvZei.Columns
            ' Only the tax column is editable.
            c.ReadOnly = (c.Name <> "IKKATUZEI")
            c.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        For Each t As typTotalByZeirit In g_TotalByZeirit
            ' The amount gets thousands separators for display only, and the tax is shown as a
            ' whole number.
            dgvZei.Rows.Add(t.KAZEI_RM, t.ZEIRIT, t.KIN.ToString("#,##0"), t.IKKATUZEI.ToString("0"))
        Next

        Dim pnl As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(10)}
        pnl.Controls.Add(dgvZei)
        Dim btns As New FlowLayoutPanel With {.AutoSize = True}
        btns.Controls.AddRange({btnOk, btnCancel})
        pnl.Controls.Add(btns)
        Me.Controls.Add(pnl)
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        ' EndEdit commits a cell still being edited, so its typed value is the one read below.
        dgvZei.EndEdit()
        ' All rows are parsed into zei before anything is stored, so g_TotalByZeirit stays
        ' unchanged unless every row passes.
        Dim zei(g_TotalByZeirit.Count - 1) As Decimal
        For i As Integer = 0 To g_TotalByZeirit.Count - 1
            ' Empty, non-numeric and fractional input such as "12.5" fails; focus goes to that
            ' cell and the dialog stays open.
            If Not Decimal.TryParse(CStr(dgvZei.Rows(i).Cells("IKKATUZEI").Value), zei(i)) OrElse zei(i) <> Decimal.Truncate(zei(i)) Then
                MessageBox.Show("消費税を整数で入力して下さい。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                dgvZei.CurrentCell = dgvZei.Rows(i).Cells("IKKATUZEI")
                Exit Sub
            End If
        Next
        For i As Integer = 0 To g_TotalByZeirit.Count - 1
            Dim t As typTotalByZeirit = g_TotalByZeirit(i)
            t.IKKATUZEI = zei(i)
            ' HasuuZei is the entered tax minus the line-item tax, so entering 1000 where ZEI is
            ' 998 gives 2.
            t.HasuuZei = zei(i) - t.ZEI
            ' The changed copy is written back to the entry.
            g_TotalByZeirit(i) = t
        Next
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
