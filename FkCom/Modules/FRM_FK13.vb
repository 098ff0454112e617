''' <summary>倉庫別在庫の一覧 (FK13.ShowSansyo が開く)。行を選んで OK (または Enter・ダブルクリック)。</summary>
Public Class FRM_FK13
    Inherits Form

    Private ReadOnly m_Arg As FK13.gtypFK13ZaikoArg
    Private ReadOnly lvw As New ListView
    Private ReadOnly btnOk As New Button
    Private ReadOnly btnCancel As New Button

    ''' <summary>選んだ行 (Meisai の位置、選んでいなければ -1)</summary>
    Public ReadOnly Property SelectedIndex As Integer
        Get
            ' Items are added in the order of Meisai and the list is never sorted, so the index of
            ' the selected item is also its position in PI_Arg.Meisai.
            If lvw.SelectedIndices.Count = 0 Then Return -1
            Return lvw.SelectedIndices(0)
        End Get
    End Property

    Public Sub New(ByVal PI_Arg As FK13.gtypFK13ZaikoArg)
        m_Arg = PI_Arg
        Text = "倉庫別在庫 " & Trim(PI_Arg.HIN_CD) & " " & Trim(PI_Arg.HIN_NM1)
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MinimizeBox = False
        MaximizeBox = False
        ClientSize = New Size(760, 360)

        lvw.View = View.Details
        lvw.FullRowSelect = True
        lvw.MultiSelect = False
        lvw.HideSelection = False
        lvw.SetBounds(8, 8, 744, 304)
        For Each c In New String() {"倉庫", "倉庫名", "実在庫", "発注残", "受注残", "出荷済", "有効在庫"}
            ' The 倉庫名 column is 160 wide and every other column is 90. Headers that begin with 倉庫
            ' (倉庫 and 倉庫名) are left-aligned, and the five quantity columns are right-aligned.
            lvw.Columns.Add(c, If(c = "倉庫名", 160, 90), If(c.StartsWith("倉庫"), HorizontalAlignment.Left, HorizontalAlignment.Right))
        Next
        ' All five quantities of every row share one format string, built once from the display
        ' decimal setting.
        Dim fmt As String = NumFormat(gKetaSUR_SYOSU_DISP)
        If PI_Arg.Meisai IsNot Nothing Then
            For Each m In PI_Arg.Meisai
                Dim it As New ListViewItem(New String() {Trim(m.SOUKO_CD), Trim(m.SOUKO_RM), m.JituSur.ToString(fmt), m.HtuZanSur.ToString(fmt),
                                                         m.JyuZanSur.ToString(fmt), m.SyukkaSumiSur.ToString(fmt), m.YukoSur.ToString(fmt)})
                lvw.Items.Add(it)
                ' Codes are compared after trimming. A Nothing InitSel_SOUKO_CD is treated as "",
                ' so in that case only a row whose SOUKO_CD is blank gets preselected.
                If Trim(m.SOUKO_CD) = Trim(If(PI_Arg.InitSel_SOUKO_CD, "")) Then it.Selected = True
            Next
        End If
        ' A double-click closes with OK only when selection is allowed and a row is selected. A
        ' view-only dialog therefore cannot return OK this way.
        AddHandler lvw.DoubleClick, Sub() If btnOk.Enabled AndAlso SelectedIndex >= 0 Then DialogResult = DialogResult.OK
        Controls.Add(lvw)

        btnOk.Text = "選択"
        btnOk.SetBounds(576, 320, 84, 30)
        ' With CanSelect False the button is disabled. The Enter key goes through AcceptButton,
        ' which is this button, so Enter cannot return OK either.
        btnOk.Enabled = PI_Arg.CanSelect
        ' Setting DialogResult on the button closes the modal form without a click handler. The
        ' caller reads SelectedIndex after ShowDialog returns.
        btnOk.DialogResult = DialogResult.OK
        btnCancel.Text = "閉じる"
        btnCancel.SetBounds(668, 320, 84, 30)
        btnCancel.DialogResult = DialogResult.Cancel
        Controls.Add(btnOk)
        Controls.Add(btnCancel)
        AcceptButton = btnOk
        CancelButton = btnCancel
    End Sub

End Class
