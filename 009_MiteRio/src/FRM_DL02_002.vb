' Edits the search and print conditions held in MDL_DL02_Main.m_Joken and the printer and print
' on/off choice kept in an ini file. The constructor fills cboJigyou, copies m_Joken into the
' controls through InitControl, loads printers through InitPrinter, then collapses grpJoken1. OK
' (button or F5) aligns the date range, runs ErrCheck, writes the controls back with SetJoken,
' saves the printer settings, calls MDL_DL02_001.WriteUnyo_Kyoyu and closes with DialogResult OK.
' Cancel (button or Escape) closes without writing anything back. The helper functions return -255
' unless they reach their end, where they return 0, and report exceptions through a ByRef message
' string.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Public Class FRM_DL02_002

    ''' <summary>
    ''' Expanded height of grpJoken1, captured once in the constructor before the first collapse;
    ''' DispJoken1 derives its shift distance from it.
    ''' </summary>
    Private m_Height_Joken1 As Integer
    ''' <summary>
    ''' Starts False while the designer layout is still expanded; the constructor's
    ''' DispJoken1(False) call brings the layout in line with this flag.
    ''' </summary>
    Private m_IsDispJoken1 As Boolean = False

    'チェックON印刷
    Private m_chkInsatuOn(0) As Ctl_ColorCheck
    'ﾌﾟﾘﾝﾀｰコン
    Private m_cboPrinter(0) As Ctl_GcColorCombo

    Public Sub New()

        InitializeComponent()

        Dim strErrMsg As String = ""
        Try

            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            '実行するための事前準備
            FK04.FK04_SetCombo_Jigyou(True, strErrMsg, cboJigyou)
            ' This default is overwritten from the ini value by InitPrinter, so it only remains if
            ' initialization stops before InitPrinter runs.
            chkInsatuOn_Syukko.Checked = True '初期状態で印刷ON

            ' These one-slot arrays let InitPrinter and btnOk_Click handle print slots by index;
            ' they must be filled before InitPrinter runs, because it reads them.
            m_chkInsatuOn(0) = chkInsatuOn_Syukko
            m_cboPrinter(0) = cboPrinter_Syukko

            '画面に前回設定条件を表示
            If 0 > InitControl(strErrMsg) Then
                ' On an early exit the message stays in strErrMsg. Finally shows it and sets
                ' Abort, and the collapse below is skipped.
                Exit Sub
            End If

            '印刷項目(ON/OFF,ﾌﾟﾘﾝﾀｰ)の表示
            If 0 > InitPrinter(strErrMsg) Then
                Exit Sub
            End If

            ' Captured here, before DispJoken1 shrinks grpJoken1 to 20, so the expanded height can
            ' be restored later; with the flag still False the call collapses the group.
            m_Height_Joken1 = grpJoken1.Height
            DispJoken1(m_IsDispJoken1)

            '最初のコントロールをフォーカス
            Me.ActiveControl = txtDenYmdFr

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method that created it, so the message names this
            ' class and .ctor.
            Dim st As New StackTrace() : Dim sf As StackFrame : sf = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    Private Sub FRM_DL02_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Keys are ignored while the active control's dropdown is open or the form is disabled, so
        ' Escape and F5 then neither cancel nor confirm the dialog.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode

            Case Keys.Escape 'Ｃａｎｃｅｌ
                e.Handled = True
                ' The button handlers are called directly with Nothing arguments; neither handler
                ' reads sender or e.
                btnCancel_Click(Nothing, Nothing)

            Case Keys.F5 'ＯＫ
                e.Handled = True
                btnOk_Click(Nothing, Nothing)
        End Select

    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        Dim strErrMsg As String = ""
        Try

            FK01.FK01_WriteOpeLog("設定", "詳細設定の保存")

            ' Called directly so the To date is aligned with From before the check, even if the
            ' Validated event has not fired for the From box; an empty To compares less than any
            ' non-empty From and is filled with it.
            txtDenYmdFr_Validated(Nothing, Nothing)

            '入力ﾁｪｯｸ
            If 0 > ErrCheck(strErrMsg) Then
                ' For a bad range ErrCheck has already shown its own message box and leaves
                ' strErrMsg empty, so Finally adds nothing and the dialog stays open for
                ' correction.
                Exit Sub
            End If

            '都度条件を設定する。
            If 0 > SetJoken(strErrMsg) Then
                ' If SetJoken throws partway, the m_Joken fields set before the exception stay
                ' changed even though the dialog does not close.
                Exit Sub
            End If

            'プリンタの設定を保存
            For i As Integer = 0 To 0

                ' Saved under the section named after this form with 002 replaced by 001, e.g.
                ' FRM_DL02_002 becomes FRM_DL02_001, the same section InitPrinter reads from.
                Com05.Com05_IniSet( _
                      FK01.gstrMyPgIniFullPath _
                    , Replace(Me.Name, "002", "001") _
                    , MDL_DL02_Main.m_iniKeyPrinterNm(i) _
                    , m_cboPrinter(i).SelectedItem.Text)

                ' Stored as 1 or 0, matching the check InitPrinter applies when reading it back.
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), MDL_DL02_Main.m_iniKeyInsatuOn(i), If(m_chkInsatuOn(i).Checked, "1", "0"))
            Next

            '共有設定を書き込む。
            MDL_DL02_001.WriteUnyo_Kyoyu()

            ' Reached only when every step above succeeded; any earlier failure leaves the dialog
            ' open with a message shown.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Dim st As New StackTrace() : Dim sf As StackFrame : sf = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        ' Closes without calling SetJoken or writing the ini file, so m_Joken and the saved
        ' printer settings keep their earlier values.
        Me.Close()

    End Sub
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 when the range check fails or an exception occurs; a range failure is
        ' reported here by message box while PO_ErrMsg stays empty.
        ErrCheck = -255
        Try

            PO_ErrMsg = ""

            '文字列の左右の空白を除去しておく
            txtTokskNm.Text = Trim(txtTokskNm.Text)
            ' Trimming writes back into the boxes, so the user sees the cleaned text if the dialog
            ' stays open; the code boxes are not trimmed here, but SetJoken trims them when
            ' storing.
            txtNonyuNm.Text = Trim(txtNonyuNm.Text)
            txtTokskTno.Text = Trim(txtTokskTno.Text)
            txtTekiyo.Text = Trim(txtTekiyo.Text)
            txtHinNm.Text = Trim(txtHinNm.Text)
            txtKenmei.Text = Trim(txtKenmei.Text)
            txtBikou.Text = Trim(txtBikou.Text)

            '受注日From～受注日Toの範囲チェック
            If (Trim(txtDenYmdFr.Text) <> "") And (Trim(txtDenYmdTo.Text) <> "") Then
                ' The dates are compared as text, which matches date order only when both use the
                ' same fixed-width digits; e.g. 9 against 10 is judged larger.
                If txtDenYmdFr.Text > txtDenYmdTo.Text Then
                    ' Focus moves to the To box before the message so the user can correct it once
                    ' the box is dismissed.
                    Me.ActiveControl = txtDenYmdTo
                    MessageBox.Show("受注日の範囲指定が不正です", "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Function
                End If
            End If

            ErrCheck = 0

        Catch ex As Exception
            Dim st As New StackTrace() : Dim sf As StackFrame : sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer

        InitPrinter = -255
        ' strWk is reused by both ini reads in the loop.
        Dim strWk As String = ""
        Try

            For i As Integer = 0 To 0
                Dim chkInsatuOn As Ctl_ColorCheck = m_chkInsatuOn(i)
                Dim cboPrinter As Ctl_GcColorCombo = m_cboPrinter(i)

                '事業所毎プリンター名をアプリ用フォルダの iniファイル から取得
                Dim strPrinterNm As String = ""
                Dim DefPrinter As String = ""   'Ｃプリンターズに登録されているデフォルトプリンター
                ' The ini name is used only when the read returns 0 and yields non-empty text;
                ' otherwise strPrinterNm stays empty.
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), MDL_DL02_Main.m_iniKeyPrinterNm(i), strWk) = 0 _
                    And strWk <> "" Then

                    strPrinterNm = Trim(strWk)
                End If

                'iniファイルから取得したプリンター名を確認
                Dim WKPrinterName As String = Com02.Com02_CheckWanPrinter(strPrinterNm, "", False)

                'Ｃプリンターズで設定されているプリンターを取得
                Dim PrinterNames() As String = FK04.FK04_GetPrinter(DefPrinter)

                'grud編集用ｺﾝﾎﾞボックスの設定
                Dim WkLoop As Integer
                ' Each printer is added with its name as both display text and value, so the name
                ' is what gets selected and later saved by btnOk_Click.
                For WkLoop = 0 To PrinterNames.Length - 1
                    cboPrinter.AddList(PrinterNames(WkLoop), PrinterNames(WkLoop))
                Next
                ' A non-empty checked name is selected directly; otherwise DefPrinter is tried,
                ' and if that matches nothing the first printer is chosen. The first-item fallback
                ' exists only in this second branch.
                If WKPrinterName <> "" Then
                    FK04.FK04_GetComboSelectIndex(cboPrinter, WKPrinterName, True, 0, 1)
                Else
                    FK04.FK04_GetComboSelectIndex(cboPrinter, DefPrinter, True, 0, 1)
                    If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then
                        cboPrinter.SelectedIndex = 0
                    End If
                End If

                'iniから印刷するチェックを取得
                Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), MDL_DL02_Main.m_iniKeyInsatuOn(i), strWk)
                ' Only a trimmed 0 turns printing off; an empty or any other value turns it on.
                If strWk.Trim = "0" Then
                    chkInsatuOn.Checked = False    '印刷しない
                Else
                    chkInsatuOn.Checked = True     '印刷する
                End If

            Next

            InitPrinter = 0

        Catch ex As Exception
            Dim st As New StackTrace() : Dim sf As StackFrame : sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer

        InitControl = -255
        Try

            ' Copies each m_Joken field into its control, the reverse of SetJoken, so both must
            ' change together when a field is added; cboJigyou must already be filled by the
            ' constructor for its selection below to match.
            With MDL_DL02_Main.m_Joken

                '小数点以下が全てゼロの場合の印字方法: 数量
                Select Case .SurInjiDecZero

                    ' Any value other than Zero or Space selects the Nasi button, and SetJoken
                    ' stores Nasi for it, so an unexpected stored value becomes Nasi after OK.
                    Case MDL_DL02_001.enmInjiDecimalZero.Zero : radSurDecInjiZero.Checked = True
                    Case MDL_DL02_001.enmInjiDecimalZero.Space : radSurDecInjiSpace.Checked = True
                    Case Else : radSurDecInjiNasi.Checked = True
                End Select

                Select Case .JurInjiDecZero

                    Case MDL_DL02_001.enmInjiDecimalZero.Zero : radJurDecInjiZero.Checked = True
                    Case MDL_DL02_001.enmInjiDecimalZero.Space : radJurDecInjiSpace.Checked = True
                    Case Else : radJurDecInjiNasi.Checked = True
                End Select

                Select Case .TankaInjiDecZero

                    Case MDL_DL02_001.enmInjiDecimalZero.Zero : radTankaDecInjiZero.Checked = True
                    Case MDL_DL02_001.enmInjiDecimalZero.Space : radTankaDecInjiSpace.Checked = True
                    Case Else : radTankaDecInjiNasi.Checked = True
                End Select

                '印刷する
                chkInjiHinCd.Checked = .InjiHinCd
                chkInjiHinNm2.Checked = .InjiHinNm2
                ' The checkbox caption comes from FK01.gstrKIKAKU_TITLE, not from the designer.
                chkInjiHinNm2.Text = FK01.gstrKIKAKU_TITLE

                '受注日　From To
                txtDenYmdFr.Text = .DenYmdFr
                txtDenYmdTo.Text = .DenYmdTo

                '得意先ｺｰﾄﾞ
                txtTokskCd.Text = .TokskCd
                ' CdCheck is called on each code box right after its text is restored, so it sees
                ' the stored code.
                txtTokskCd.CdCheck()
                txtTokskNm.Text = .TokskNm_Like

                '納入先ｺｰﾄﾞ
                txtNonyuCd.Text = .NounyuCd
                txtNonyuCd.CdCheck()
                txtNonyuNm.Text = .NounyuNm_Like

                '事業所
                FK04.FK04_GetComboSelectIndex(cboJigyou, .JigyouCd, True, -1, 0)
                txtBukaCd.Text = .BukaCd
                txtBukaCd.CdCheck()
                txtTantoCd.Text = .TanCd
                txtTantoCd.CdCheck()

                '摘要文
                txtTekiyo.Text = .Tekiyou_Like
                txtTokskTno.Text = .TokskTno_Like

                '商品　ｺｰﾄﾞ
                txtHinCd.Text = .HinCd
                txtHinCd.CdCheck()
                txtHinNm.Text = .HinNm_Like

                '件名
                txtKenmei.Text = .Kenmei_Like

                '備考
                txtBikou.Text = .Bikou_Like

                'ﾏｰｸ
                Select Case .Mark
                    ' Unrecognised Mark values select radMarkAll, and SetJoken stores All for that
                    ' button.
                    Case MDL_DL02_001.enmMark.MarkOn
                        radMarkOn.Checked = True
                    Case MDL_DL02_001.enmMark.MarkOff
                        radoMarkOff.Checked = True
                    Case Else
                        radMarkAll.Checked = True
                End Select

                '入力者
                txtInpman.Text = .Inpman
                txtInpman.CdCheck()

                '即伝時にプレビューを表示する
                chkSokudenPreviewOn.Checked = .SokudenPreviewOn

            End With

            InitControl = 0

        Catch ex As Exception
            Dim st As New StackTrace() : Dim sf As StackFrame : sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer

        SetJoken = -255
        Try

            ' Text values are trimmed as they are stored; each Select Case True takes the first
            ' checked radio button and falls back to its last option when none is checked.
            With MDL_DL02_Main.m_Joken

                '小数点以下が全てゼロの場合の印字方法
                Select Case True
                    Case radSurDecInjiZero.Checked
                        .SurInjiDecZero = MDL_DL02_001.enmInjiDecimalZero.Zero

                    Case radSurDecInjiSpace.Checked
                        .SurInjiDecZero = MDL_DL02_001.enmInjiDecimalZero.Space

                    Case Else
                        .SurInjiDecZero = MDL_DL02_001.enmInjiDecimalZero.Nasi

                End Select

                Select Case True
                    Case radJurDecInjiZero.Checked
                        .JurInjiDecZero = MDL_DL02_001.enmInjiDecimalZero.Zero

                    Case radJurDecInjiSpace.Checked
                        .JurInjiDecZero = MDL_DL02_001.enmInjiDecimalZero.Space

                    Case Else
                        .JurInjiDecZero = MDL_DL02_001.enmInjiDecimalZero.Nasi

                End Select

                Select Case True
                    Case radTankaDecInjiZero.Checked
                        .TankaInjiDecZero = MDL_DL02_001.enmInjiDecimalZero.Zero

                    Case radTankaDecInjiSpace.Checked
                        .TankaInjiDecZero = MDL_DL02_001.enmInjiDecimalZero.Space

                    Case Else
                        .TankaInjiDecZero = MDL_DL02_001.enmInjiDecimalZero.Nasi
                End Select

                '印刷する
                .InjiHinCd = chkInjiHinCd.Checked
                .InjiHinNm2 = chkInjiHinNm2.Checked

                '受注日
                .DenYmdFr = txtDenYmdFr.Text.Trim
                .DenYmdTo = txtDenYmdTo.Text.Trim

                '得意先ｺｰﾄﾞ
                .TokskCd = txtTokskCd.Text.Trim
                .TokskNm_Like = txtTokskNm.Text.Trim

                '納入先ｺｰﾄﾞ
                .NounyuCd = txtNonyuCd.Text.Trim
                .NounyuNm_Like = txtNonyuNm.Text.Trim

                '事業所
                .JigyouCd = CStr(cboJigyou.SelectedItem.Tag).Trim
                '部課
                .BukaCd = txtBukaCd.Text.Trim
                '担当者
                .TanCd = txtTantoCd.Text.Trim

                '摘要文
                .Tekiyou_Like = txtTekiyo.Text.Trim
                '注文Ｎｏ
                .TokskTno_Like = txtTokskTno.Text.Trim

                '商品　ｺｰﾄﾞ
                .HinCd = txtHinCd.Text.Trim
                .HinNm_Like = txtHinNm.Text.Trim

                '件名
                .Kenmei_Like = txtKenmei.Text.Trim

                '備考
                .Bikou_Like = txtBikou.Text.Trim

                'ﾏｰｸ
                Select Case True
                    Case radMarkOn.Checked
                        .Mark = MDL_DL02_001.enmMark.MarkOn
                    Case radoMarkOff.Checked
                        .Mark = MDL_DL02_001.enmMark.MarkOff
                    Case Else
                        .Mark = MDL_DL02_001.enmMark.All
                End Select

                '入力者
                .Inpman = txtInpman.Text.Trim

                '即伝時にプレビューを表示する
                .SokudenPreviewOn = chkSokudenPreviewOn.Checked


            End With

            SetJoken = 0

        Catch ex As Exception
            Dim st As New StackTrace() : Dim sf As StackFrame : sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    Private Sub txtDenYmdFr_Validated(sender As Object, e As EventArgs) Handles txtDenYmdFr.Validated

        ' Raises To to From when To is smaller as text, ignoring outer blanks in the comparison;
        ' e.g. From 5 and To 12 gives To 5, because 12 sorts before 5 as text.
        If Trim(txtDenYmdTo.Text) < Trim(txtDenYmdFr.Text) Then
            '受注日Toが受注日Fromより小さくなっていたらFromに合わせる。
            txtDenYmdTo.Text = txtDenYmdFr.Text
        End If


    End Sub

    Private Sub btnKyouyu_Click(sender As Object, e As EventArgs) Handles btnKyouyu.Click
        ' Passing the negated flag keeps calls alternating, which the relative moves in DispJoken1
        ' depend on.
        DispJoken1(Not m_IsDispJoken1)
    End Sub
    Private Sub DispJoken1(PI_IsDisp As Boolean)

        ' The shift is the expanded height minus the 20-pixel collapsed height; a 120-high group
        ' gives 100, so collapsing shrinks the form by 100 and lifts grpJoken2, grpJoken3,
        ' grpJoken4 and Panel1 by 100. The moves are relative, so a call that repeats the current
        ' state shifts them twice.
        Dim WkLocaSa As Integer = m_Height_Joken1 - 20

        If PI_IsDisp Then
            grpJoken1.Height = m_Height_Joken1

            btnKyouyu.Text = "非表示"
            Me.Height = Me.Height + WkLocaSa

            grpJoken2.Location = New Point(grpJoken2.Location.X, grpJoken2.Location.Y + WkLocaSa)
            grpJoken3.Location = New Point(grpJoken3.Location.X, grpJoken3.Location.Y + WkLocaSa)
            grpJoken4.Location = New Point(grpJoken4.Location.X, grpJoken4.Location.Y + WkLocaSa)
            Panel1.Location = New Point(Panel1.Location.X, Panel1.Location.Y + WkLocaSa)
            m_IsDispJoken1 = True
        Else
            grpJoken1.Height = 20

            btnKyouyu.Text = "表示"
            Me.Height = Me.Height - WkLocaSa

            grpJoken2.Location = New Point(grpJoken2.Location.X, grpJoken2.Location.Y - WkLocaSa)
            grpJoken3.Location = New Point(grpJoken3.Location.X, grpJoken3.Location.Y - WkLocaSa)
            grpJoken4.Location = New Point(grpJoken4.Location.X, grpJoken4.Location.Y - WkLocaSa)
            Panel1.Location = New Point(Panel1.Location.X, Panel1.Location.Y - WkLocaSa)
            m_IsDispJoken1 = False

        End If


    End Sub
End Class
