' Code-behind for the customer master form that links its spreadsheet grid (spdMaster) to a
' settings sub-dialog and several input controls. ShowSimeTypeSubGamen copies columns 40 and 42–58
' of the current row (m_curRow) into an FRM_M32_003 dialog. On OK it writes the values back,
' rebuilds the first entry of cboItiranCombo from the updated row, marks the row as modified and
' switches the form mode. The remaining handlers keep text fields consistent with their combo
' boxes, move focus on Enter, toggle the parent checkbox state and collapse or expand the details
' panel. All of them depend on m_curRow, m_chgCol and m_curEditor being set by the rest of the
' form.
Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

    'Windows フォーム デザイナーで必要です。

    ''' <summary>
    ''' 締処理サブ画面を開く
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowSimeTypeSubGamen()

        ' The dialog is created before the Try block so that the Finally block can always dispose
        ' it, even when reading the grid throws.
        Dim frmSub As New FRM_M32_003

        '定型的な catch 内でエラーが起きた際の対応
        Dim strErrMsg As String = ""
        ' Exceptions are not rethrown. The message is stored and shown only in Finally, after the
        ' dialog has been released.
        Try


            ' Column 40 and the three date columns 44, 47 and 50 are read through Value, and every
            ' other column through Text, so the dialog receives the cell's stored object for those
            ' four.
            Dim spdSheet As FarPoint.Win.Spread.SheetView = spdMaster.ActiveSheet

            frmSub.m_SIME_TYPE = spdSheet.Cells(m_curRow, 40).Value
            frmSub.m_KAISYU_CD_TUDO = spdSheet.Cells(m_curRow, 42).Text
            frmSub.m_KAISYU_NM_TUDO = spdSheet.Cells(m_curRow, 43).Text

            frmSub.m_SIME_YMD1 = spdSheet.Cells(m_curRow, 44).Value
            frmSub.m_KAISYU_CD1 = spdSheet.Cells(m_curRow, 45).Text
            frmSub.m_KAISYU_NM1 = spdSheet.Cells(m_curRow, 46).Text
            frmSub.m_SIME_YMD2 = spdSheet.Cells(m_curRow, 47).Value
            frmSub.m_KAISYU_CD2 = spdSheet.Cells(m_curRow, 48).Text
            frmSub.m_KAISYU_NM2 = spdSheet.Cells(m_curRow, 49).Text
            frmSub.m_SIME_YMD3 = spdSheet.Cells(m_curRow, 50).Value
            frmSub.m_KAISYU_CD3 = spdSheet.Cells(m_curRow, 51).Text
            frmSub.m_KAISYU_NM3 = spdSheet.Cells(m_curRow, 52).Text

            frmSub.m_CHUKET_MD = spdSheet.Cells(m_curRow, 53).Text
            frmSub.m_CHUKET_KAISYU_CD = spdSheet.Cells(m_curRow, 54).Text
            frmSub.m_CHUKET_KAISYU_NM = spdSheet.Cells(m_curRow, 55).Text
            frmSub.m_HONKET_MD = spdSheet.Cells(m_curRow, 56).Text
            frmSub.m_HONKET_KAISYU_CD = spdSheet.Cells(m_curRow, 57).Text
            frmSub.m_HONKET_KAISYU_NM = spdSheet.Cells(m_curRow, 58).Text

            ' The local reference is dropped, and ActiveSheet is fetched again after the dialog
            ' closes.
            spdSheet = Nothing

            ' The dialog is modal. Only an OK result changes the grid; any other result takes the
            ' cancel branch.
            If System.Windows.Forms.DialogResult.OK = frmSub.ShowDialog() Then

                'OKなら値を返す
                Dim spdMaster_Sheets0 As FarPoint.Win.Spread.SheetView = spdMaster.ActiveSheet

                ' Write-back mirrors the read. Column 40 is set through Value, while the date
                ' columns 44, 47 and 50 are now set through Text.
                spdMaster_Sheets0.Cells.Item(m_curRow, 40).Value = frmSub.m_SIME_TYPE
                spdMaster_Sheets0.Cells.Item(m_curRow, 42).Text = frmSub.m_KAISYU_CD_TUDO
                spdMaster_Sheets0.Cells.Item(m_curRow, 43).Text = frmSub.m_KAISYU_NM_TUDO

                spdMaster_Sheets0.Cells.Item(m_curRow, 44).Text = frmSub.m_SIME_YMD1
                spdMaster_Sheets0.Cells.Item(m_curRow, 45).Text = frmSub.m_KAISYU_CD1
                spdMaster_Sheets0.Cells.Item(m_curRow, 46).Text = frmSub.m_KAISYU_NM1
                spdMaster_Sheets0.Cells.Item(m_curRow, 47).Text = frmSub.m_SIME_YMD2
                spdMaster_Sheets0.Cells.Item(m_curRow, 48).Text = frmSub.m_KAISYU_CD2
                spdMaster_Sheets0.Cells.Item(m_curRow, 49).Text = frmSub.m_KAISYU_NM2
                spdMaster_Sheets0.Cells.Item(m_curRow, 50).Text = frmSub.m_SIME_YMD3
                spdMaster_Sheets0.Cells.Item(m_curRow, 51).Text = frmSub.m_KAISYU_CD3
                spdMaster_Sheets0.Cells.Item(m_curRow, 52).Text = frmSub.m_KAISYU_NM3

                spdMaster_Sheets0.Cells.Item(m_curRow, 53).Text = frmSub.m_CHUKET_MD
                spdMaster_Sheets0.Cells.Item(m_curRow, 54).Text = frmSub.m_CHUKET_KAISYU_CD  '更新で都合によって中決のコードが必要な場合があります。
                spdMaster_Sheets0.Cells.Item(m_curRow, 55).Text = frmSub.m_CHUKET_KAISYU_NM
                spdMaster_Sheets0.Cells.Item(m_curRow, 56).Text = frmSub.m_HONKET_MD
                spdMaster_Sheets0.Cells.Item(m_curRow, 57).Text = frmSub.m_HONKET_KAISYU_CD  '更新で都合によって本決のコードが必要な場合があります。
                spdMaster_Sheets0.Cells.Item(m_curRow, 58).Text = frmSub.m_HONKET_KAISYU_NM


                '締め処理の表示を更新
                Me.cboItiranCombo.Items.RemoveAt(0)
                ' The first combo item is replaced with text built by CreateSimeTypeString from
                ' m_curRow. This must follow the write-back above so that the string reflects the
                ' values just returned by the dialog.
                Me.cboItiranCombo.Items.Insert(0, New GrapeCity.Win.Editors.ListItem(New GrapeCity.Win.Editors.SubItem(Me.CreateSimeTypeString(Me.m_curRow), "", ContentAlignment.MiddleLeft, False, True)))
                ' Tag "0" is set on the rebuilt item, and selecting index 0 makes the combo's Text
                ' equal to the new string.
                Me.cboItiranCombo.Items(0).Tag = "0"
                Me.cboItiranCombo.SelectedIndex = 0

                ' Column 41 stores the rebuilt summary text, so it must run after the combo has
                ' been repopulated and selected.
                spdMaster_Sheets0.Cells.Item(m_curRow, 41).Text = Me.cboItiranCombo.Text

                ' Setting "1" in the change-flag column together with the row header colour marks
                ' the row as edited in the grid.
                spdMaster_Sheets0.Cells(m_curRow, m_chgCol).Value = "1"    '処理区分：修正
                spdMaster_Sheets0.RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow

                'モード変更
                SubChangeMode(MyMode.ItiranChanged)

            Else
                'キャンセルならコンボボックスの選択を最上位に
                With CType(m_curEditor, GrapeCity.Win.Editors.GcComboBox)
                    ' On cancel the active editor is reset to its first item. If m_curEditor is
                    ' not a GcComboBox, the CType throws, and the catch turns that into a message.
                    .SelectedIndex = 0
                End With
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this class
            ' and method, not the location where the exception was raised.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        Finally

            ' Disposal runs on every path, including OK, cancel and exceptions.
            frmSub.Dispose()
            frmSub = Nothing

            If Not strErrMsg = "" Then
                MessageBox.Show(strErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' 表示行の名称を退避しておく
    ''' </summary>
    ''' <param name="PI_Row">表示する行のIndex</param>
    ''' <remarks></remarks>
    Private Sub SetCurrentName(ByVal PI_Row As Integer)

        ' The label joins columns 2, 3 and 4 with single spaces. Empty cells still contribute
        ' their separator, so two blank cells leave trailing spaces.
        lblCurrentName.Text = spdMaster.ActiveSheet.Cells(PI_Row, 2).Text & " " & _
                                spdMaster.ActiveSheet.Cells(PI_Row, 3).Text & " " & _
                                spdMaster.ActiveSheet.Cells(PI_Row, 4).Text

    End Sub
    ''' <summary>
    ''' フォームのLostFocusに対応するイベントプロシージャ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboKeisyoNm_Validated(sender As Object, e As System.EventArgs) Handles cboKeisyoNm.Validated, cboItiranKeisyoNm.Validated

        ' The sender is assigned without a cast. This handler serves both title combos and relies
        ' on the sender being a GcComboBox.
        Dim cbo As GrapeCity.Win.Editors.GcComboBox = sender
        ' The trimmed text is copied to txtKeisyoNm and then written back, so the combo and the
        ' text box hold the same trimmed value after validation.
        txtKeisyoNm.Text = Trim(cbo.Text)
        cbo.Text = Me.txtKeisyoNm.Text

    End Sub
    ''' <summary>
    ''' スペースが入力されたDroppedDownを反転させます（全角スペースを入力可能にする）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboKeisyoNm_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboKeisyoNm.KeyPress, cboItiranKeisyoNm.KeyPress, cboItiranNyukinGrpKbn.KeyPress
        Dim cbo As GrapeCity.Win.Editors.GcComboBox = DirectCast(sender, GrapeCity.Win.Editors.GcComboBox)

        ' Only the full-width space character is intercepted. Handled suppresses the character
        ' itself, and the drop-down open state is flipped instead.
        If e.KeyChar = "　" Then
            e.Handled = True
            ' The sender is used as Ctl_GcColorCombo here, so each of the three attached combos
            ' must be of that type, or the assignment throws.
            Dim cbol As Ctl_GcColorCombo = sender
            cbol.DroppedDown = Not cbol.DroppedDown
        End If

    End Sub

    Private Sub txtBugyoTorisk_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtBugyoTorisk.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Handled stops further Enter processing, and focus jumps directly to txtNm1
                ' instead of following the tab order.
                e.Handled = True
                Me.ActiveControl = Me.txtNm1
        End Select
    End Sub

    Private Sub txtYayoiHjo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles YayoiAuxText.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Same Enter behaviour as the handler above: focus goes to txtNm1.
                e.Handled = True
                Me.ActiveControl = Me.txtNm1
        End Select
    End Sub

    Private Sub txtDaijinHjo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MinistryAuxText.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Same Enter behaviour again, for MinistryAuxText.
                e.Handled = True
                Me.ActiveControl = Me.txtNm1
        End Select
    End Sub


    ''' <summary>
    ''' 第２回収コード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>2012/7/7</remarks>
    Private Sub cboSimeYmd2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSimeYmd2.SelectedIndexChanged

        ' Selecting the first item clears the second code field. Any other index leaves the field
        ' untouched, so it is not refilled automatically.
        If Me.cboSimeYmd2.SelectedIndex = 0 Then
            Me.txtKaisyuCd2.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' 第３回収コード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>2012/7/7</remarks>
    Private Sub cboSimeYmd3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSimeYmd3.SelectedIndexChanged

        ' Same rule for the third set: index 0 clears txtKaisyuCd3.
        If Me.cboSimeYmd3.SelectedIndex = 0 Then
            Me.txtKaisyuCd3.Text = ""
        End If

    End Sub


    ''' <summary>
    ''' 中決回収コード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>04/15</remarks>
    Private Sub cboChuketM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboChuketM.SelectedIndexChanged, cboChuketD.SelectedIndexChanged

        ' Both the month combo and the day combo handle this event. The code is cleared only when
        ' both sit at index 0; if either one is non-zero, it is kept.
        If Me.cboChuketM.SelectedIndex = 0 And Me.cboChuketD.SelectedIndex = 0 Then
            Me.txtChuketKaisyuCd.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' 本決回収コード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>04/15</remarks>
    Private Sub cboHonketM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboHonketD.SelectedIndexChanged, cboHonketM.SelectedIndexChanged

        ' Same two-combo rule as above, applied to txtHonketKaisyuCd.
        If Me.cboHonketM.SelectedIndex = 0 And Me.cboHonketD.SelectedIndex = 0 Then
            Me.txtHonketKaisyuCd.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' 親工事かを切り替える
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkOya_CheckedChanged(sender As Object, e As System.EventArgs) Handles ParentAccountCheck.CheckedChanged

        Dim strErrMsg As String = ""
        Try
            ' The dependent items are enabled or disabled from the new check state first, and then
            ' the modified-state handler runs with Nothing as its EventArgs.
            Me.SetStatusOyaIzonKoumoku(ParentAccountCheck.Checked)
            Me.txtCd_ModifiedChanged(sender, Nothing)

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        Finally
            If Not strErrMsg = "" Then
                MessageBox.Show(strErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' After an error the form's DialogResult is set to Abort, in addition to showing
                ' the message.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 条件詳細ボタンのイベントプロシージャ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnJokenSyosai_Click(sender As System.Object, e As System.EventArgs) Handles btnJokenSyosai.Click
        ' A height of exactly 20 is treated as collapsed, and any other height as expanded. For
        ' example, if m_grpSyosaiHeight is 120, expanding grows both panels by 100 and collapsing
        ' shrinks them by the same 100, which keeps the layout balanced.
        If grpJokenSyosai.Height = 20 Then
            grpJokenSyosai.Height = Me.m_grpSyosaiHeight
            pnlItiranHead.Height += Me.m_grpSyosaiHeight - 20
            pnlItiranJoken.Height += Me.m_grpSyosaiHeight - 20
        Else
            grpJokenSyosai.Height = 20
            pnlItiranHead.Height -= Me.m_grpSyosaiHeight - 20
            pnlItiranJoken.Height -= Me.m_grpSyosaiHeight - 20
        End If
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer components are disposed only on an explicit dispose call, and the base
        ' class cleanup always follows.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
