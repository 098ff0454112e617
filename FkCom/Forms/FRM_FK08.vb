''' <summary>
''' 単価選択画面(FK08.ShowUriTnkBox / ShowSirTnkBox が開く)。FK08.m_FK08Info の表示行の単価を一覧し、
''' 選べる行の単価(掛率を使える単価は掛率を掛けて端数処理したもの)を m_FK08Info.SelectedTnk に返す。
''' </summary>
Public Class FRM_FK08
    Inherits System.Windows.Forms.Form

    Public WithEvents dgvTnk As New DataGridView()
    Public WithEvents btnOK As New Button()
    Public WithEvents btnCancel As New Button()
    Private ReadOnly lblInfo As New Label()
    ''' <summary>一覧の行ごとの m_FK08Info.Rows の添字。</summary>
    Private ReadOnly m_RowIdx As New List(Of Integer)

    Public Sub New()
        MyBase.New()
        ' Everything is read from the shared FK08.m_FK08Info, which must be filled before New.
        With FK08.m_FK08Info
            Me.Text = If(.TnkType = FK08.FK08TnkType.Uri, "売上単価選択", "仕入単価選択")
            Me.ClientSize = New Size(420, 330)
            Me.StartPosition = FormStartPosition.CenterParent
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Dim info As New List(Of String)
            info.Add(If(.ZeiType = FK08.FK08ZeiType.Komi, "税込", "税抜"))
            ' A rate of 100 is treated as no rate and is not shown.
            If .TKA_KAKE_RATE <> 100 Then info.Add("掛率 " & .TKA_KAKE_RATE & "%")
            If .YoteiSur <> "" Then info.Add("予定数 " & .YoteiSur)
            If .UriRuiSur <> "" Then info.Add("売上累積数 " & .UriRuiSur)
            lblInfo.SetBounds(8, 8, 404, 20)
            lblInfo.Text = String.Join("　", info)
            dgvTnk.SetBounds(8, 32, 404, 250)
            dgvTnk.ReadOnly = True
            dgvTnk.AllowUserToAddRows = False
            dgvTnk.AllowUserToDeleteRows = False
            dgvTnk.AllowUserToResizeRows = False
            dgvTnk.MultiSelect = False
            dgvTnk.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            dgvTnk.RowHeadersVisible = False
            dgvTnk.Columns.Add("Title", "単価")
            dgvTnk.Columns.Add("Kin", "金額")
            dgvTnk.Columns(0).Width = 240
            dgvTnk.Columns(1).Width = 140
            dgvTnk.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' A DecimalPlace of 2 gives "#,##0.00". A value of 0 or less gives "#,##0".
            Dim fmt As String = "#,##0" & If(.DecimalPlace > 0, "." & New String("0"c, .DecimalPlace), "")
            Dim selRow As Integer = -1
            ' When Rows is Nothing, the loop runs from 0 to -1, so no rows are added.
            For i As Integer = 0 To If(.Rows Is Nothing, -1, .Rows.Length - 1)
                If Not .Rows(i).IsVisible Then Continue For
                ' Rows that can't be selected show the title with a blank amount and are grayed
                ' out.
                Dim n As Integer = dgvTnk.Rows.Add(.Rows(i).Title, If(.Rows(i).TrkTnk.CanSelect, Tanka(i).ToString(fmt), ""))
                If Not .Rows(i).TrkTnk.CanSelect Then dgvTnk.Rows(n).DefaultCellStyle.ForeColor = SystemColors.GrayText
                m_RowIdx.Add(i)
                ' InitRowIdx is a Rows index. If that row is not visible, nothing is preselected
                ' and the grid's default row stays.
                If i = .InitRowIdx Then selRow = n
            Next
            If selRow >= 0 Then dgvTnk.CurrentCell = dgvTnk.Rows(selRow).Cells(0)
        End With
        btnOK.SetBounds(244, 290, 80, 30) : btnOK.Text = "選択"
        btnCancel.SetBounds(332, 290, 80, 30) : btnCancel.Text = "キャンセル"
        btnCancel.DialogResult = DialogResult.Cancel
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {lblInfo, dgvTnk, btnOK, btnCancel})
        Me.ActiveControl = dgvTnk
    End Sub

    ''' <summary>行の単価。掛率を使える単価は掛率を掛けて端数処理する。</summary>
    Private Function Tanka(ByVal PI_Idx As Integer) As Decimal
        With FK08.m_FK08Info
            Dim kin As Decimal = .Rows(PI_Idx).TrkTnk.Kin
            If Not .Rows(PI_Idx).TrkTnk.IsUseKakeRate Then Return kin
            ' The result is rounded to DecimalPlace, so the amount shown in the grid and
            ' SelectedTnk are the same value.
            Return Com07.COM07_RoundDecimal(kin * .TKA_KAKE_RATE / 100D, .DecimalPlace, CType(.KNG_HSU_FL, Com07.Com07_RoundKbn), False)
        End With
    End Function

    ''' <summary>選んだ行の単価を返して閉じる。選べない行は選ばない。</summary>
    Public Sub SelectRow()
        If dgvTnk.CurrentRow Is Nothing Then Exit Sub
        ' Maps the grid row back to its Rows index.
        Dim i As Integer = m_RowIdx(dgvTnk.CurrentRow.Index)
        ' A grayed row leaves the dialog open.
        If Not FK08.m_FK08Info.Rows(i).TrkTnk.CanSelect Then Exit Sub
        FK08.m_FK08Info.SelectedTnk = Tanka(i)
        ' Cancel never reaches this point, so SelectedTnk and IsSelected keep whatever they held
        ' before.
        FK08.m_FK08Info.IsSelected = True
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Enter selects instead of moving the grid to the next row.
        If keyData = Keys.Enter AndAlso dgvTnk.ContainsFocus Then
            SelectRow()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        SelectRow()
    End Sub

    Private Sub dgvTnk_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvTnk.CellDoubleClick
        ' Header double-clicks (RowIndex -1) are ignored.
        If e.RowIndex >= 0 Then SelectRow()
    End Sub

End Class
