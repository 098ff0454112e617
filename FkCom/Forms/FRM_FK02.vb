''' <summary>
''' マスタ検索画面(FK02_Search_* が開く)。条件欄の文字でコード前方一致・名称/カナ部分一致の行を一覧し、
''' 選んだ行を SelectedRow に返す。一覧の読込みは呼び出し元が渡す関数が行う。
''' </summary>
Public Class FRM_FK02
    Inherits System.Windows.Forms.Form

    ''' <summary>一覧の列: 列名、見出し、幅。</summary>
    Public Structure gtypCol
        ''' <summary>
        ''' Name is the DataTable column the grid column binds to.
        ''' </summary>
        Public Name As String
        Public Title As String
        Public Width As Integer
        Public Sub New(ByVal PI_Name As String, ByVal PI_Title As String, ByVal PI_Width As Integer)
            Name = PI_Name : Title = PI_Title : Width = PI_Width
        End Sub
    End Structure

    ''' <summary>
    ''' Receives the trimmed condition text and returns the rows. Nothing means the load failed.
    ''' </summary>
    Private ReadOnly m_Loader As Func(Of String, DataTable)
    ''' <summary>
    ''' Name of the first column, used to find the row to preselect.
    ''' </summary>
    Private ReadOnly m_CdCol As String
    ''' <summary>
    ''' Trimmed code of the row to select after each load. An empty value means no preselection.
    ''' </summary>
    Private ReadOnly m_CdTop As String

    Public WithEvents txtJoken As New TextBox()
    Public WithEvents btnSearch As New Button()
    Public WithEvents dgvList As New DataGridView()
    Public WithEvents btnOK As New Button()
    Public WithEvents btnCancel As New Button()
    Private ReadOnly lblJoken As New Label()
    Private ReadOnly lblMsg As New Label()

    ''' <summary>選ばれた行。キャンセル時は Nothing。</summary>
    Public ReadOnly Property SelectedRow As DataRow
        Get
            ' Valid only after the dialog closed with OK. DataSource is always a DataTable, so
            ' DataBoundItem is a DataRowView.
            If Me.DialogResult <> DialogResult.OK OrElse dgvList.CurrentRow Is Nothing Then Return Nothing
            Return CType(dgvList.CurrentRow.DataBoundItem, DataRowView).Row
        End Get
    End Property

    Public Sub New(ByVal PI_Title As String, ByVal PI_Cols() As gtypCol, ByVal PI_Loader As Func(Of String, DataTable),
                   ByVal PI_Joken As String, ByVal PI_CdTop As String)
        MyBase.New()
        m_Loader = PI_Loader
        ' PI_Cols must have at least one element. Its first entry is the code column.
        m_CdCol = PI_Cols(0).Name
        m_CdTop = If(PI_CdTop, "").Trim
        Me.Text = PI_Title & "検索"
        Me.ClientSize = New Size(640, 440)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.MinimizeBox = False
        lblJoken.SetBounds(8, 12, 60, 20) : lblJoken.Text = "検索"
        txtJoken.SetBounds(70, 9, 380, 22) : txtJoken.Text = If(PI_Joken, "").Trim
        btnSearch.SetBounds(458, 8, 80, 24) : btnSearch.Text = "表示(F1)"
        dgvList.SetBounds(8, 40, 624, 350)
        dgvList.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        dgvList.ReadOnly = True
        dgvList.AllowUserToAddRows = False
        dgvList.AllowUserToDeleteRows = False
        dgvList.MultiSelect = False
        dgvList.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvList.RowHeadersVisible = False
        ' Only the PI_Cols columns are shown, bound by DataPropertyName. Other table columns stay
        ' hidden but are still reachable through SelectedRow.
        dgvList.AutoGenerateColumns = False
        For Each c As gtypCol In PI_Cols
            ' Name is set so that r.Cells(m_CdCol) can find the column.
            dgvList.Columns.Add(New DataGridViewTextBoxColumn() With {.DataPropertyName = c.Name, .HeaderText = c.Title, .Width = c.Width, .Name = c.Name})
        Next
        lblMsg.SetBounds(8, 404, 380, 20) : lblMsg.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btnOK.SetBounds(464, 400, 80, 30) : btnOK.Text = "選択" : btnOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnCancel.SetBounds(552, 400, 80, 30) : btnCancel.Text = "キャンセル" : btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        ' The Cancel button and Escape close the dialog with Cancel, so SelectedRow returns
        ' Nothing.
        btnCancel.DialogResult = DialogResult.Cancel
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {lblJoken, txtJoken, btnSearch, dgvList, lblMsg, btnOK, btnCancel})
    End Sub

    ''' <summary>条件欄の文字で一覧を読み直す。</summary>
    Public Sub ShowList()
        Dim dt As DataTable = m_Loader(txtJoken.Text.Trim)
        ' A failed load binds an empty table, so the rows from the previous search are cleared.
        dgvList.DataSource = If(dt, New DataTable())
        If dt Is Nothing Then
            lblMsg.Text = "読込みに失敗しました"
        Else
            lblMsg.Text = dt.Rows.Count & " 件"
        End If
        ' 先頭コード(CdTop)の行があればその行を選ぶ
        If m_CdTop <> "" Then
            For Each r As DataGridViewRow In dgvList.Rows
                If CStr(If(r.Cells(m_CdCol).Value, "")).Trim = m_CdTop Then
                    dgvList.CurrentCell = r.Cells(m_CdCol)
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub FRM_FK02_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The list loads once before the form appears. Focus goes to the grid if there are rows,
        ' otherwise to the condition box.
        ShowList()
        If dgvList.Rows.Count > 0 Then Me.ActiveControl = dgvList Else Me.ActiveControl = txtJoken
    End Sub

    ''' <summary>F1: 表示、Enter: 条件欄なら表示・一覧なら選択。</summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' ProcessCmdKey runs before the focused control, so Enter in the grid selects instead of
        ' moving down a row. Only plain Enter and F1 match; modified keys go to default handling.
        Select Case keyData
            Case Keys.F1
                ShowList()
                Return True
            Case Keys.Enter
                If txtJoken.Focused Then
                    ShowList()
                    ' An empty result leaves focus in the condition box for another try.
                    If dgvList.Rows.Count > 0 Then dgvList.Focus()
                    Return True
                ElseIf dgvList.ContainsFocus Then
                    SelectRow()
                    Return True
                End If
        End Select
        ' Other keys, and Enter on the buttons, get normal handling.
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
        ShowList()
    End Sub

    Private Sub dgvList_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
        ' RowIndex -1 is the header row, so double-clicking a header does not select.
        If e.RowIndex >= 0 Then SelectRow()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        SelectRow()
    End Sub

    Private Sub SelectRow()
        ' With an empty list nothing happens and the dialog stays open.
        If dgvList.CurrentRow Is Nothing Then Exit Sub
        ' Setting DialogResult is what SelectedRow checks after ShowDialog returns.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
