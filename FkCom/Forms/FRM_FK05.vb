''' <summary>FK05.ShowSansyo の一覧画面。行を選ぶと SelectedIndex にその行の位置を持って閉じる。</summary>
Public Class FRM_FK05
    Inherits System.Windows.Forms.Form

    Public WithEvents dgvList As New DataGridView()
    Public WithEvents btnOK As New Button()
    Public WithEvents btnCancel As New Button()

    ''' <summary>選ばれた行の一覧での位置。</summary>
    Public ReadOnly Property SelectedIndex As Integer
        Get
            ' Returns -1 when there is no current row. DialogResult is not checked here, so the
            ' caller must check it. Rows are added in list order and columns can't be sorted, so
            ' this index is also the item's index in PI_DataLst.
            Return If(dgvList.CurrentRow Is Nothing, -1, dgvList.CurrentRow.Index)
        End Get
    End Property

    Public Sub New(ByVal PI_Title As String, ByVal PI_ColStyles As FK05.gtypFK05ColStyles, ByVal PI_DataLst As List(Of FK05.gtypFK05Data))
        MyBase.New()
        Me.Text = PI_Title & " 参照"
        Me.ClientSize = New Size(720, 420)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.MinimizeBox = False
        dgvList.SetBounds(8, 8, 704, 366)
        dgvList.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        dgvList.ReadOnly = True
        dgvList.AllowUserToAddRows = False
        dgvList.AllowUserToDeleteRows = False
        dgvList.MultiSelect = False
        dgvList.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvList.RowHeadersVisible = False
        ' Grid columns follow the order of the style's column definitions. The data rows must give
        ' their values in the same order.
        Dim cols() As FK05.gtypFK05Col = PI_ColStyles.Cols()
        For i As Integer = 0 To cols.Length - 1
            Dim c As New DataGridViewTextBoxColumn() With {.HeaderText = cols(i).Title, .SortMode = DataGridViewColumnSortMode.NotSortable}
            ' A width of 0 hides the column even if Visible is True. In that case the grid's
            ' default width is kept.
            c.Visible = cols(i).Visible AndAlso cols(i).Width > 0
            If cols(i).Width > 0 Then c.Width = cols(i).Width
            ' Maps the Spread alignment to the grid alignment. Anything that is neither Right nor
            ' Center is left-aligned.
            Select Case cols(i).HAlign
                Case FarPoint.Win.Spread.CellHorizontalAlignment.Right : c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case FarPoint.Win.Spread.CellHorizontalAlignment.Center : c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case Else : c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End Select
            dgvList.Columns.Add(c)
            ' Freezes the first FrozenColCnt columns. For example, 2 freezes columns 0 and 1.
            c.Frozen = i < PI_ColStyles.FrozenColCnt
        Next
        ' A Nothing list gives an empty grid, and SelectRow then never closes the dialog.
        If PI_DataLst IsNot Nothing Then
            For Each d As FK05.gtypFK05Data In PI_DataLst
                ' Flds() gives one row's cell values in column order.
                dgvList.Rows.Add(d.Flds())
            Next
        End If
        btnOK.SetBounds(544, 382, 80, 30) : btnOK.Text = "選択" : btnOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnCancel.SetBounds(632, 382, 80, 30) : btnCancel.Text = "キャンセル" : btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnCancel.DialogResult = DialogResult.Cancel
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {dgvList, btnOK, btnCancel})
        ' Focus starts in the grid, so Enter selects the current row at once.
        Me.ActiveControl = dgvList
    End Sub

    ''' <summary>
    ''' An OK result with SelectedIndex tells the caller which item was chosen.
    ''' </summary>
    Public Sub SelectRow()
        If dgvList.CurrentRow Is Nothing Then Exit Sub
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Enter is taken before the grid sees it, so the grid does not move to the next row.
        If keyData = Keys.Enter AndAlso dgvList.ContainsFocus Then
            SelectRow()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        SelectRow()
    End Sub

    Private Sub dgvList_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
        ' Header double-clicks (RowIndex -1) are ignored.
        If e.RowIndex >= 0 Then SelectRow()
    End Sub

End Class
