' Provides helper routines and event handlers for a supplier-registration form: clearing edit
' flags on nested input controls, building display text for a last-closing date and for a row's
' closing-type settings, and exchanging those settings with a modal sub-form. The sub-form round
' trip reads columns 31 and 33–43 of row m_curRow into FRM_M42_003. On OK it writes them back and
' rebuilds item 0 of cboItiranCombo from CreateSimeTypeString. It then copies that text into
' column 32, flags the row as changed and switches the form mode. The other handlers move focus on
' Enter, normalize text when a field is left, and lock or unlock the FB fee inputs from the
' current selections. Most routines catch exceptions and show a warning box from Finally.
Option Strict Off
Option Explicit On

Imports System.Reflection

Imports GrapeCity.Win.Editors

Partial Public Class FRM_M42_001

    Inherits FRM_COM01_001

    '***************************************************************
    '   PROCEDURE   :   入力（コンテナー）内コントロールの初期化
    '   Comment     :
    '   History     :
    '***************************************************************
    Private Sub InitContainerModified(ByRef PI_Container As System.Windows.Forms.Control)
        ' An empty strMSG means no error occurred; Finally shows the warning box only when the
        ' Catch block has filled it.
        Dim strMSG As String = ""

        Try

            Dim ctl As System.Windows.Forms.Control
            ' Only Panel and GroupBox are descended into recursively, so editors nested at any
            ' depth inside them are reset; controls of any other type are skipped.
            For Each ctl In PI_Container.Controls
                ' Select Case True tests each TypeOf case in order and runs only the first that
                ' matches.
                Select Case True
                    Case TypeOf ctl Is GrapeCity.Win.Editors.GcTextBox
                        CType(ctl, GrapeCity.Win.Editors.GcTextBox).Modified = False
                    Case TypeOf ctl Is GrapeCity.Win.Editors.GcNumber
                        CType(ctl, GrapeCity.Win.Editors.GcNumber).Modified = False
                    Case TypeOf ctl Is GrapeCity.Win.Editors.GcDateTime
                        CType(ctl, GrapeCity.Win.Editors.GcDateTime).Modified = False
                    Case TypeOf ctl Is GrapeCity.Win.Editors.GcComboBox
                        CType(ctl, GrapeCity.Win.Editors.GcComboBox).Modified = False
                    Case TypeOf ctl Is Panel, TypeOf ctl Is GroupBox
                        Call InitContainerModified(ctl)
                End Select
            Next

        Catch ex As Exception
            ' Frame 0 of a freshly built StackTrace is this method itself, so the message names
            ' this class and method rather than the place the exception was thrown.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMSG = ex.Message + System.Environment.NewLine + System.Environment.NewLine _
               + st.GetMethod().ReflectedType.ToString() + System.Environment.NewLine _
               + st.GetMethod().Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub


    '*****************************************************************
    '   PROCEDURE   :   請求締日文字列作成
    '   Comment     :
    '****************************************************************
    Private Function CreateSeiqSimString(ByVal PI_ShaSimYmd As String, ByVal PI_ShaFl As Integer) As String

        ' A blank or whitespace-only date yields the "not yet closed" label instead of a formatted
        ' date.
        If Trim(PI_ShaSimYmd) = "" Then
            CreateSeiqSimString = "最終締切　" & "未締処理"
        Else
            If PI_ShaFl = 1 Then
                ' Left and Mid do not throw on short input; a string shorter than eight characters
                ' just yields shorter or empty parts.
                CreateSeiqSimString = "最終締切　" & Strings.Left(PI_ShaSimYmd, 4) & "/" & Mid(PI_ShaSimYmd, 5, 2) & "/" & Mid(PI_ShaSimYmd, 7, 2)
            Else
                CreateSeiqSimString = "最終締切　" & Strings.Left(PI_ShaSimYmd, 4) & "/" & Mid(PI_ShaSimYmd, 5, 2) & "/" & Mid(PI_ShaSimYmd, 7, 2)
            End If
        End If


    End Function

    '***************************************************************
    '   PROCEDURE   :   締日タイプ文字列作成
    '   Comment     :
    '   History     :
    '***************************************************************
    Private Function CreateSimeTypeString(ByVal PI_Row As Integer) As String
        ' s is assigned in every branch of the closing-type test below, so the function always
        ' returns a string.
        Dim s As String
        Dim strWeek As String = ""

        With spdMaster.ActiveSheet
            'Cells(row, 31)     SIME_TYPE
            'Cells(row, 33)     KAISYU_CD_TUDO  ｺｰﾄﾞ
            'Cells(row, 34)     KAISYU_NM_TUDO  ｺｰﾄﾞ名称
            'Cells(row, 35)     SIME_YMD1
            'Cells(row, 36)     KAISYU_CD1      ｺｰﾄﾞ
            'Cells(row, 37)     KAISYU_NM1      ｺｰﾄﾞ名称
            'Cells(row, 38)     SIME_YMD2
            'Cells(row, 39)     KAISYU_CD2      ｺｰﾄﾞ
            'Cells(row, 40)     KAISYU_NM2      ｺｰﾄﾞ名称
            'Cells(row, 41)     SIME_YMD3
            'Cells(row, 42)     KAISYU_CD3      ｺｰﾄﾞ
            'Cells(row, 43)     KAISYU_NM3      ｺｰﾄﾞ名称

            If CInt(.Cells(PI_Row, 31).Value) = 0 Then  '月締
                ' Type 0 (monthly) always shows closing 1 from column 35 with payment code column
                ' 36; closings 2 and 3 are appended only when their day columns hold a nonzero
                ' value.
                s = "月締 "
                ' The format "{0, 2}" right-aligns the day in two characters, so day 5 becomes
                ' "締１= 5日締め" and day 25 "締１=25日締め".
                s = s & "締１=" _
                        & String.Format("{0, 2}", .Cells(PI_Row, 35).Text) & "日締め" _
                        & " 支払方法:" & .Cells(PI_Row, 36).Text
                ' A zero day in column 38 means the second closing is unused and is left out of
                ' the text.
                If CInt(.Cells(PI_Row, 38).Value) <> 0 Then
                    s = s & "/締２=" _
                            & String.Format("{0, 2}", .Cells(PI_Row, 38).Text) & "日締め" _
                            & " 支払方法:" & .Cells(PI_Row, 39).Text
                End If
                If CInt(.Cells(PI_Row, 41).Value) <> 0 Then
                    s = s & "/締３=" _
                            & String.Format("{0, 2}", .Cells(PI_Row, 41).Text) & "日締め" _
                            & " 支払方法:" & .Cells(PI_Row, 42).Text
                End If

            ElseIf CInt(.Cells(PI_Row, 31).Value) = 1 Then  '週締
                ' Type 1 (weekly) stores a code 91–97 in column 35, mapped below to a weekday
                ' name.
                s = "週締 "
                ' Building the string also changes the on-screen guidance label as a side effect,
                ' so calling this function alters lblSetumei.
                lblSetumei.Text = "【締日】リストから選択してください。91=月曜、92=火曜、93=水曜、94=木曜、95=金曜、96=土曜、97=日曜です"
                ' A code outside 91–97 leaves strWeek empty, so only the number followed by "締め"
                ' is shown.
                Select Case .Cells(PI_Row, 35).Text
                    Case "91"
                        strWeek = "月曜"
                    Case "92"
                        strWeek = "火曜"
                    Case "93"
                        strWeek = "水曜"
                    Case "94"
                        strWeek = "木曜"
                    Case "95"
                        strWeek = "金曜"
                    Case "96"
                        strWeek = "土曜"
                    Case "97"
                        strWeek = "日曜"
                End Select
                s = s & String.Format("{0, 2}", .Cells(PI_Row, 35).Text) & strWeek & "締め" _
                    & " 支払方法:" & .Cells(PI_Row, 36).Text

            Else                                            '都度
                ' Any other type value is treated as per-transaction payment and shows only the
                ' code from column 33.
                s = "都度支払" & "支払方法:" & .Cells(PI_Row, 33).Text

            End If
        End With

        CreateSimeTypeString = s

    End Function

    '****************************************************************
    '   PROCEDURE   :   締日タイプサブ画面表示・再表示
    '   Comment     :
    '****************************************************************
    Private Sub ShowSimeTypeSubGamen()
        ' A new sub-form is created on each call and is disposed in Finally whether or not the
        ' dialog was accepted.
        Dim frmSub As New FRM_M42_003
        Dim strMSG As String = ""

        Try

            '＜スプレッド → サブ画面＞
            With spdMaster.ActiveSheet
                ' The day columns go through CInt, so non-numeric cell text raises an exception
                ' that the Catch block reports.
                frmSub.m_SIME_TYPE = CInt(.Cells(m_curRow, 31).Value)
                frmSub.m_KAISYU_CD_TUDO = .Cells(m_curRow, 33).Text
                frmSub.m_KAISYU_NM_TUDO = .Cells(m_curRow, 34).Text
                frmSub.m_SIME_YMD1 = CInt(.Cells(m_curRow, 35).Value)
                frmSub.m_KAISYU_CD1 = .Cells(m_curRow, 36).Text
                frmSub.m_KAISYU_NM1 = .Cells(m_curRow, 37).Text
                frmSub.m_SIME_YMD2 = CInt(.Cells(m_curRow, 38).Value)
                frmSub.m_KAISYU_CD2 = .Cells(m_curRow, 39).Text
                frmSub.m_KAISYU_NM2 = .Cells(m_curRow, 40).Text
                frmSub.m_SIME_YMD3 = CInt(.Cells(m_curRow, 41).Value)
                frmSub.m_KAISYU_CD3 = .Cells(m_curRow, 42).Text
                frmSub.m_KAISYU_NM3 = .Cells(m_curRow, 43).Text

            End With

            ' The dialog is modal; only an OK result copies the edited values back into the sheet.
            Dim ret = frmSub.ShowDialog()
            If ret = Windows.Forms.DialogResult.OK Then
                '＜サブ画面 → スプレッド＞
                With spdMaster.ActiveSheet
                    ' The write-back uses the same columns as the read above, keeping the sub-form
                    ' fields and the sheet columns paired one to one.
                    .Cells(m_curRow, 31).Value = frmSub.m_SIME_TYPE
                    .Cells(m_curRow, 33).Text = frmSub.m_KAISYU_CD_TUDO
                    .Cells(m_curRow, 34).Text = frmSub.m_KAISYU_NM_TUDO
                    .Cells(m_curRow, 35).Text = frmSub.m_SIME_YMD1
                    .Cells(m_curRow, 36).Text = frmSub.m_KAISYU_CD1
                    .Cells(m_curRow, 37).Text = frmSub.m_KAISYU_NM1
                    .Cells(m_curRow, 38).Text = frmSub.m_SIME_YMD2
                    .Cells(m_curRow, 39).Text = frmSub.m_KAISYU_CD2
                    .Cells(m_curRow, 40).Text = frmSub.m_KAISYU_NM2
                    .Cells(m_curRow, 41).Text = frmSub.m_SIME_YMD3
                    .Cells(m_curRow, 42).Text = frmSub.m_KAISYU_CD3
                    .Cells(m_curRow, 43).Text = frmSub.m_KAISYU_NM3

                    '画面一覧の月経過繰越の表示を更新する
                    cboItiranCombo.Items.RemoveAt(0)
                    '{CHG 2018/02/15 START}

                    '{2018/07/03 add start 第三期導入開発（国内２次対応）}
                    cboItiranCombo.Items.Insert(0, New GrapeCity.Win.Editors.ListItem(
                        New GrapeCity.Win.Editors.SubItem(CreateSimeTypeString(m_curRow), "", ContentAlignment.MiddleLeft, False, True)))
                    '{2018/07/03 add end}

                    cboItiranCombo.Items(0).Tag = "0"
                    ' Item 0 was rebuilt by CreateSimeTypeString after the cells were written, so
                    ' it already reflects the new values; selecting it makes cboItiranCombo.Text
                    ' hold that summary.
                    cboItiranCombo.SelectedIndex = 0
                    ' Column 32 receives the same summary text the combo now shows, keeping the
                    ' sheet and the list display in step.
                    .Cells(m_curRow, 32).Text = cboItiranCombo.Text
                    '{CHG 2018/02/15 END}

                    '一覧の変更フラグに「１」を設定する

                    .Cells(m_curRow, m_chgCol).Value = "1"
                    ' Together with the "1" in the change column, the row-header colour marks this
                    ' row as edited.
                    .RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow

                    '変更発生のため、画面状態を「明細選択変更モード」に設定する
                    Call SubChangeMode(MyMode.ItiranChanged)

                End With
            Else
                ' On cancel, the current editor is cast to GcComboBox and reset to index 0; if it
                ' is another control type, the cast throws and the error is reported below.
                Dim cbo As GrapeCity.Win.Editors.GcComboBox = CType(m_curEditor, GrapeCity.Win.Editors.GcComboBox)
                cbo.SelectedIndex = 0
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMSG = ex.Message + System.Environment.NewLine + System.Environment.NewLine _
               + st.GetMethod().ReflectedType.ToString() + System.Environment.NewLine _
               + st.GetMethod().Name
        Finally
            ' Dispose runs in Finally, so the sub-form is released even when an exception occurred
            ' above.
            frmSub.Dispose()
            frmSub = Nothing
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub


    '***************************************************************
    '   PROCEDURE   :   ラベル再設定
    '   Comment     :   画面上部の一覧名称表示タイトル更新
    '   History     :
    '***************************************************************
    Private Sub SetCurrentName(ByVal PI_Row As Integer)
        ' The title is built from columns 2, 3 and 4 of the given row, separated by single spaces.
        lblCurrentName.Text = spdMaster.ActiveSheet.Cells(PI_Row, 2).Text & " " & spdMaster.ActiveSheet.Cells(PI_Row, 3).Text & " " & spdMaster.ActiveSheet.Cells(PI_Row, 4).Text
    End Sub

    '{ADD 2018/02/15 START}
    Private Sub cboKeisyoNm_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKeisyoNm.Validated, cboItiranKeisyoNm.Validated
        ' With Option Strict Off, sender is assigned to the typed locals by late binding; no cast
        ' is written.
        Dim cbo As Ctl_GcColorCombo
        Dim txt As Ctl_GcColorText

        cbo = sender
        txt = txtKeisyoNm

        ' Whichever of the two combos raised the event, the trimmed text goes into txtKeisyoNm and
        ' is then written back to that combo.
        txt.Text = Trim(cbo.Text)
        cbo.Text = txt.Text

    End Sub

    Private Sub cboKeisyoNm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboKeisyoNm.KeyPress, cboItiranKeisyoNm.KeyPress

        Dim cbo As Ctl_GcColorCombo

        cbo = sender
        ' A full-width space toggles the drop-down list instead of being typed; setting Handled
        ' stops the character from reaching the text.
        If e.KeyChar = "　" Then
            e.Handled = True
            cbo.DroppedDown = (Not cbo.DroppedDown)
        End If

    End Sub
    '{ADD 2018/02/15 END}

    '運用部分KeyDown時の処理
    '********************************************************************************
    '処理概要：運用部門画面項目のキー操作時の処理
    '　引数　：sender            - システムより渡されたオブジェクト
    '　　　　：e                 - キー情報
    '　戻り値：なし
    '********************************************************************************
    Private Sub txtBugyoTorisk_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBugyoTorisk.KeyDown
        ' Enter jumps to chkFbFl when the payables option is Ari, and otherwise to txtNm1,
        ' skipping the normal tab order.
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                If gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then
                    Me.ActiveControl = chkFbFl
                Else
                    Me.ActiveControl = txtNm1
                End If
        End Select
    End Sub
    Private Sub txtItiranBugyoTorisk_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItiranBugyoTorisk.KeyDown
        Select Case e.KeyCode
            Case Else

                ' Every key, Enter included, is passed to the shared list key handler.
                FncItiranKeyDown(sender, e)

        End Select
    End Sub
    Private Sub txtBugyoTorisk_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBugyoTorisk.Leave, txtItiranBugyoTorisk.Leave
        ' Numeric text is rewritten through CLng, so "007" becomes "7" and " 12 " becomes "12";
        ' non-numeric text is only trimmed.
        If IsNumeric(CType(sender, Control).Text) Then
            CType(sender, Control).Text = CStr(CLng(CType(sender, Control).Text))
        Else
            CType(sender, Control).Text = CType(sender, Control).Text.Trim
        End If

    End Sub

    '支払法要ＫｅｙＤｏｗｎ時の処理
    '********************************************************************************
    '処理概要：支払法要画面項目のキー操作時の処理
    '　引数　：sender            - システムより渡されたオブジェクト
    '　　　　：e                 - キー情報
    '　戻り値：なし
    '********************************************************************************
    Private Sub txtYayoiHjo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtYayoiHjo.KeyDown
        ' Uses the same Enter routing as txtBugyoTorisk_KeyDown.
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                If gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then
                    Me.ActiveControl = chkFbFl
                Else
                    Me.ActiveControl = txtNm1
                End If
        End Select

    End Sub


    ''' <summary>
    ''' Uses the same Enter routing as txtBugyoTorisk_KeyDown.
    ''' </summary>
    Private Sub txtDaijinHjo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDaijinHjo.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                If gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then
                    Me.ActiveControl = chkFbFl
                Else
                    Me.ActiveControl = txtNm1
                End If
        End Select
    End Sub

    '回収締日が月締め以外にされた場合、締日２にブランクをセット
    Private Sub cboSimeYmd2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSimeYmd2.SelectedIndexChanged
        ' Choosing index 0 in the second day list clears the paired payment code 2.
        If cboSimeYmd2.SelectedIndex = 0 Then
            txtKaisyuCd2.Text = ""
        End If
    End Sub

    '回収締日が月締め以外にされた場合、締日３にブランクをセット
    Private Sub cboSimeYmd3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSimeYmd3.SelectedIndexChanged
        ' Choosing index 0 in the third day list clears the paired payment code 3.
        If cboSimeYmd3.SelectedIndex = 0 Then
            txtKaisyuCd3.Text = ""
        End If
    End Sub

    '親子区分チェックボックスのCheckedChangedイベント
    Private Sub chkOyaFl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOyaFl.CheckedChanged
        Dim strMSG As String = ""
        Try
            ' The dependent items are updated first, and then the modified-state handler is called
            ' with Nothing as its event arguments.
            Call SetStatusOyaIzonKoumoku(chkOyaFl.Checked)

            Call txtCd_ModifiedChanged(sender, Nothing)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMSG = ex.Message + System.Environment.NewLine + System.Environment.NewLine _
               + st.GetMethod().ReflectedType.ToString() + System.Environment.NewLine _
               + st.GetMethod().Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Setting DialogResult to Abort after an error ends the form when it is shown
                ' modally.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    'FBチェックボックスのCheckedChangedイベント
    Private Sub chkFbFl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFbFl.CheckedChanged
        Dim strMSG As String = ""
        Try

            ' The checkbox change is routed through the same modified-state handler as the text
            ' fields, with Nothing as event arguments.
            Call txtCd_ModifiedChanged(sender, Nothing)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMSG = ex.Message + System.Environment.NewLine + System.Environment.NewLine _
               + st.GetMethod().ReflectedType.ToString() + System.Environment.NewLine _
               + st.GetMethod().Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Sets the same Abort result as chkOyaFl_CheckedChanged when an error occurs.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub


    'FB手数料課徴方法コンボボックス値変更時
    '手数料課徴区分が対象の場合、FB単価を入力可にする
    Private Sub cboTesuuryoFl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTesuuryoFl.SelectedIndexChanged
        ' The list value is looked up by cboTesuuryoFl.SelectedIndex, so this expects a selection
        ' to exist; value 1 enables the fee-method combo.
        If CInt(m_listTesuuryoFl(cboTesuuryoFl.SelectedIndex).value) = 1 Then
            cboFbTesuryoFl.ReadOnly = False
            cboFbTesuryoFl.TabStop = True
            ' The amount field unlocks only when the fee-method list value is also 1; otherwise it
            ' is locked and set to zero.
            If CInt(m_listFbTesuryoFl(cboFbTesuryoFl.SelectedIndex).value) = 1 Then
                txtFbTesuryo.ReadOnly = False
                txtFbTesuryo.TabStop = True
            Else
                txtFbTesuryo.ReadOnly = True
                txtFbTesuryo.TabStop = False
                txtFbTesuryo.Value = 0
            End If

        Else
            ' Resetting the fee-method combo to index 0 can also raise
            ' cboFbTesuryoFl_SelectedIndexChanged; the explicit lock and zero below apply either
            ' way.
            cboFbTesuryoFl.ReadOnly = True
            cboFbTesuryoFl.TabStop = False
            cboFbTesuryoFl.SelectedIndex = 0

            txtFbTesuryo.ReadOnly = True
            txtFbTesuryo.TabStop = False
            txtFbTesuryo.Value = 0

        End If
    End Sub

    'FB手数料課徴方法（単価課徴区分か端数課徴区分）の変更時
    '単価課徴のときFB単価を入力可にする
    Private Sub cboFbTesuryoFl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFbTesuryoFl.SelectedIndexChanged
        ' This test uses the raw index, not a list value: index 1 unlocks the amount, index 0
        ' locks it and sets it to zero, and any other index leaves it unchanged.
        If CStr(cboFbTesuryoFl.SelectedIndex) = "1" Then
            txtFbTesuryo.ReadOnly = False
            txtFbTesuryo.TabStop = True
        ElseIf CStr(cboFbTesuryoFl.SelectedIndex) = "0" Then
            txtFbTesuryo.ReadOnly = True
            txtFbTesuryo.TabStop = False
            txtFbTesuryo.Value = 0
        End If
    End Sub

    '　作成日：　2008/06/12
    '　機能　：　条件詳細の展開
    Private Sub btnJokenSyosai_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnJokenSyosai.Click
        ' A height of 20 marks the collapsed state; both panels grow or shrink by the difference,
        ' e.g. m_grpSyosaiHeight 120 moves each of them by 100.
        If grpJokenSyosai.Height = 20 Then
            grpJokenSyosai.Height = m_grpSyosaiHeight
            pnlItiranHead.Height += (m_grpSyosaiHeight - 20)
            pnlItiranJoken.Height += (m_grpSyosaiHeight - 20)

        Else
            grpJokenSyosai.Height = 20
            pnlItiranHead.Height -= (m_grpSyosaiHeight - 20)
            pnlItiranJoken.Height -= (m_grpSyosaiHeight - 20)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Child components are released only on an explicit dispose; the base Dispose is always
        ' called afterwards.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
