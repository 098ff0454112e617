' Handles the F11 key and checks product input before it is saved, for both the spreadsheet list
' and the single-product screen. In list mode, F11 copies the active row into the blank last row,
' adds a new blank row, and opens the editor on the copy. In single-product mode, F11 shows
' FRM_M52_004 to get a new product code and switches the form to add mode. FncErrCheckItiran
' checks sheet rows and FncErrCheckKobetu checks the screen's controls. Both return 0 on success
' and -255 otherwise, show the message, and move focus to the cell or control at fault.
' m_curTaisyo picks the F11 branch, and m_clsHin.m_Joken is reset before each code lookup.
Imports MiteRio.CLS_M52_Hin

Partial Friend Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    'モード
    'スプレッドの列定義

    '***************************************************************
    '   処理概要：F11ボタン
    '  ブロック：商品一覧、
    '             新規商品登録
    '
    '   作成日：
    '   更新日：
    '***************************************************************
    Protected Overrides Sub SubF11Syori()
        ' Collects error text; Finally shows a box only when this is non-empty, so the early Exit
        ' Sub paths show nothing.
        Dim strMsg As String = ""
        ' Stays Nothing except while the dialog is open, so Finally disposes it only when an
        ' exception left it undisposed.
        Dim frmF11 As FRM_M52_004 = Nothing
        Dim intNewRowIdx As Integer
        Try
            ' Only the list and single-product targets are handled; any other value of m_curTaisyo
            ' makes F11 do nothing.
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    With spdMaster.ActiveSheet
                        ' The last sheet row is the blank entry row, so there is nothing to copy
                        ' when it is the active row.
                        If .ActiveRowIndex = .RowCount - 1 Then Exit Sub

                        HideEditor(True)
                        ' The copy target is that blank last row; e.g. with RowCount 10 and row 4
                        ' active, row 4 is copied into row 9.
                        intNewRowIdx = .RowCount - 1
                        '前フィールドの内容を複写
                        For i As Integer = 3 To 103
                            .Cells(intNewRowIdx, i).Value = .Cells(.ActiveRowIndex, i).Value
                        Next

                        ' Appends a fresh blank row so the last row is again an empty entry row;
                        ' on a negative result the copied values stay in place but the header
                        ' colour, editor and mode change are skipped.
                        If SpdAddRow() < 0 Then Exit Sub
                        ' Marks the copied row's header with gcolorChangeRow.
                        .RowHeader.Rows(intNewRowIdx).BackColor = gcolorChangeRow
                        ' Scrolls twice: first to column 5 with the new row at the top of the
                        ' view, then to column 2 with the smallest move, so the row ends near the
                        ' top with the left columns visible.
                        spdMaster.ActiveSheet.SetActiveCell(intNewRowIdx, 5)
                        spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                        spdMaster.ActiveSheet.SetActiveCell(intNewRowIdx, 2)
                        spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

                        ' Opens the editor on column 3, the first copied column, and then shows
                        ' its explanation for the same cell.
                        ShowEditor(intNewRowIdx, 3)

                        ShowSetumei(intNewRowIdx, 3)

                    End With
                    ' Runs only after the row was added, because a failed SpdAddRow exits before
                    ' this point.
                    SubChangeMode(MyMode.ItiranChanged)

                Case enmTaisyo.Kobetu
                    '新規商品コード入力画面を表示
                    frmF11 = New FRM_M52_004
                    '入力した商品コードを取得
                    frmF11.txtNewHinCd.Text = txtCd.Text
                    'F11ボタンを押下中の状態にする
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.InUse)
                    ' On cancel, the dialog is disposed and cleared here so Finally does not
                    ' dispose it again, and the F11 button is put back to usable.
                    If frmF11.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                        frmF11.Dispose()
                        frmF11 = Nothing
                        'F11ボタンを使用可能な状態にする
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                        Exit Sub
                    End If

                    'モード項目を変更
                    lblMode.Text = "新規"
                    lblMode.BackColor = gcolorModeNew

                    'F11入力画面の内容をセット
                    txtCd.Text = frmF11.txtNewHinCd.Text
                    lblMntYmd.Text = ""
                    lblInpman.Text = ""
                    lblCnter.Text = "0回"

                    chkSyokeihiFl.Enabled = True
                    chkSyokeihiFl.BackColor = Color.Transparent
                    ' Calls the checkbox's change handler directly, with Nothing as sender and
                    ' event args, so the state derived from chkSyokeihiFl is applied for the new
                    ' record.
                    chkSyokeihiFl_CheckedChanged(Nothing, Nothing)

                    frmF11.Dispose()
                    frmF11 = Nothing

                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                    Me.ActiveControl = txtNm1

                    ' The mode switch comes last, after the dialog is disposed and focus is on the
                    ' name box.
                    SubChangeMode(MyMode.KobetuAdd)
            End Select
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message adds the class and method
            ' name below the exception text.
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf _
                    & stFrame.GetMethod().ReflectedType.ToString & vbCrLf _
                    & stFrame.GetMethod().Name
        Finally
            If Not strMsg = "" Then
                MessageBox.Show(strMsg, "商品登録",
                  MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Non-Nothing only if an exception was thrown while the dialog was still alive.
            If Not frmF11 Is Nothing Then
                frmF11.Dispose()
                frmF11 = Nothing
            End If
        End Try
    End Sub

    '***************************************************************
    '   処理概要：商品一覧画面（スプレッド）のエラーチェック
    '   戻り値  ：0        … 正常
    '           ：0以外    … 異常
    '   作成日：
    '   更新日：
    '***************************************************************
    Private Function FncErrCheckItiran() As Integer
        ' Set together with intErrRow and intErrCol on a validation failure; GetHin or
        ' CheckCd_Lower may also fill it without a cell position.
        Dim strMsg As String = ""

        ' -1 means no cell to focus; Finally focuses a cell only when both the row and the column
        ' are set.
        Dim intErrRow As Integer = -1
        Dim intErrCol As Integer = -1

        Dim intRet As Integer
        Dim typHin As New List(Of gtypHin)
        Dim intRow As Integer
        Dim blnChange As Boolean
        Dim blnDetailChange As Boolean
        Dim lstCd As New List(Of String)
        'エラーチェックOK
        Const IntCheckOK As Integer = 0

        ' Stays -255 unless the whole loop finishes, so every Exit Try and every exception returns
        ' non-zero.
        Dim intRtn As Integer = -255

        Try
            With spdMaster.ActiveSheet

                ' Stops at RowCount - 2 so the blank entry row at the bottom is never checked.
                For intRow = 0 To .RowCount - 2
                    'フラグ初期化
                    blnChange = False
                    blnDetailChange = False

                    '★商品一覧項目★

                    'フラグの設定
                    If .Cells(intRow, m_trkCol).Text = "" Then
                        If CBool(.Cells(intRow, m_delCol).Value) = True Then
                            Continue For
                        Else
                            blnChange = True
                            If .Cells(intRow, m_cdCol).Text = "" Then
                                strMsg = "商品ｺｰﾄﾞを入力して下さい。"
                                intErrRow = intRow
                                intErrCol = m_cdCol
                                Exit Try
                            Else
                                ' The condition is reset first so no value from an earlier lookup
                                ' remains; Cd1 and Cd2 both get the cell's code, and SiyoKbn is
                                ' set to All.
                                m_clsHin.m_Joken.Initialize()
                                m_clsHin.m_Joken.SiyoKbn = MstDef.defFindSiyoKbn.All
                                m_clsHin.m_Joken.Cd1 = .Cells(intRow, m_cdCol).Text
                                m_clsHin.m_Joken.Cd2 = .Cells(intRow, m_cdCol).Text
                                ' A negative result means the lookup failed (strMsg comes from
                                ' GetHin, with no cell to focus); 0 means the code was found,
                                ' which is a duplicate; any other result lets the row continue.
                                intRet = m_clsHin.GetHin(typHin, strMsg)

                                If intRet < 0 Then
                                    Exit Try
                                ElseIf intRet = IntCheckOK Then
                                    strMsg = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf _
                                             & "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf _
                                             & "画面に同じｺｰﾄﾞの商品が表示されていない場合は条件に一致しないか、他の端末で登録された可能性があります。" & vbCrLf _
                                             & "他の端末で登録された可能性があります。" & vbCrLf _
                                             & "検索条件を確認後、表示ボタンをクリックして再表示してください。"
                                    intErrRow = intRow
                                    intErrCol = m_cdCol
                                    Exit Try
                                End If
                                ' A result of -100 gets a fixed message and a cell position; other
                                ' negative results keep the text from CheckCd_Lower and are shown
                                ' without moving focus.
                                intRet = m_clsHin.CheckCd_Lower(.Cells(intRow, m_cdCol).Text, strMsg)
                                If intRet < 0 Then
                                    If intRet = -100 Then
                                        strMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                                        intErrRow = intRow
                                        intErrCol = m_cdCol
                                    End If
                                    Exit Try
                                End If
                                'セル内の重複チェック
                                For i As Integer = 0 To lstCd.Count - 1
                                    If lstCd(i).Trim.ToLower = .Cells(intRow, m_cdCol).Text.Trim.ToLower Then
                                        strMsg = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されています。" & vbCrLf _
                                               & "同じｺｰﾄﾞで登録する事は出来ません。"
                                        intErrRow = intRow
                                        intErrCol = m_cdCol
                                        Exit Try
                                    End If
                                Next
                                lstCd.Add(.Cells(intRow, m_cdCol).Text)
                            End If

                        End If
                    Else
                        ' Registered rows are skipped when deleted, and are checked only when
                        ' m_chgCol holds 1.
                        If CBool(.Cells(intRow, m_delCol).Value) = True Then
                            Continue For
                        End If
                        If CInt(.Cells(intRow, m_chgCol).Value) = 1 Then
                            blnChange = True
                        End If
                    End If

                    '変更有の場合
                    If blnChange Or blnDetailChange Then
                        '商品名
                        If .Cells(intRow, m_nmCol).Text = "" Then
                            strMsg = "品名を入力して下さい。"
                            intErrRow = intRow
                            intErrCol = m_nmCol
                            Exit Try
                        End If

                        If .Cells(intRow, m_rmCol).Text = "" Then
                            strMsg = "商品略名を入力して下さい。"
                            intErrRow = intRow
                            intErrCol = m_rmCol
                            Exit Try
                        End If

                        ' Checks only that a non-empty value in column 11 has at least 13
                        ' characters; longer values pass here.
                        If .Cells(intRow, 11).Text <> "" And .Cells(intRow, 11).Text.Length < 13 Then
                            strMsg = "JANコードの桁数は13桁の数字です。入力し直して下さい。"
                            intErrRow = intRow
                            intErrCol = 11
                            Exit Try
                        End If

                        ' When column 12 holds 1, column 14 must not be empty.
                        If CInt(.Cells(intRow, 12).Value) = 1 And .Cells(intRow, 14).Text = "" Then
                            strMsg = "在庫管理が必要な場合は倉庫コードは必須入力です。倉庫コードを入力して下さい。"
                            intErrRow = intRow
                            intErrCol = 14
                            Exit Try
                        End If

                        ' When column 29 is checked, the debit account column to check depends on
                        ' gunyKAIKEI_SOFT (30, 31 or 32); any other software value skips this
                        ' check.
                        If CInt(IIf(CBool(.Cells(intRow, 29).Value), 1, 0)) = 1 Then
                            '軽減税率ソフトにより処理、伝票入力区分
                            Select Case gunyKAIKEI_SOFT
                                Case FKDef.genmKaikeiSoft.Bugyo_i
                                    If (.Cells(intRow, 30).Text.Trim = "") Then
                                        strMsg = "借方科目を指定してください"
                                        intErrRow = intRow
                                        intErrCol = 30
                                        Exit Try
                                    End If
                                Case FKDef.genmKaikeiSoft.Yayoi
                                    If (.Cells(intRow, 31).Text.Trim = "") Then
                                        strMsg = "借方科目を指定してください"
                                        intErrRow = intRow
                                        intErrCol = 31
                                        Exit Try
                                    End If
                                Case FKDef.genmKaikeiSoft.Daijin
                                    If (.Cells(intRow, 32).Text.Trim = "") Then
                                        strMsg = "借方科目を指定してください"
                                        intErrRow = intRow
                                        intErrCol = 32
                                        Exit Try
                                    End If
                            End Select
                        End If

                        ' The same pattern for column 33, checking the sub-account columns 34, 35
                        ' or 36.
                        If CInt(IIf(CBool(.Cells(intRow, 33).Value), 1, 0)) = 1 Then
                            '軽減税率ソフトにより処理、伝票入力区分
                            Select Case gunyKAIKEI_SOFT
                                Case FKDef.genmKaikeiSoft.Bugyo_i
                                    If (.Cells(intRow, 34).Text.Trim = "") Then
                                        strMsg = "補助科目を指定してください"
                                        intErrRow = intRow
                                        intErrCol = 34
                                        Exit Try
                                    End If
                                Case FKDef.genmKaikeiSoft.Yayoi
                                    If (.Cells(intRow, 35).Text.Trim = "") Then
                                        strMsg = "補助科目を指定してください"
                                        intErrRow = intRow
                                        intErrCol = 35
                                        Exit Try
                                    End If
                                Case FKDef.genmKaikeiSoft.Daijin
                                    If (.Cells(intRow, 36).Text.Trim = "") Then
                                        strMsg = "補助科目を指定してください"
                                        intErrRow = intRow
                                        intErrCol = 36
                                        Exit Try
                                    End If
                            End Select
                        End If

                    End If
                Next
            End With


            ' Reached only when every row passed.
            intRtn = 0

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf _
                     & stFrame.GetMethod().ReflectedType.ToString & vbCrLf _
                     & stFrame.GetMethod().Name
        Finally
            ' With a cell located, the form is re-enabled, the sheet is focused, and the editor
            ' opens on that cell before the message is shown; strMsg is then cleared so the box
            ' below does not show it twice.
            If Not intErrRow = -1 And Not intErrCol = -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMaster
                ShowEditor(intErrRow, intErrCol)
                If Not strMsg = "" Then
                    MessageBox.Show(strMsg, "商品登録",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    strMsg = ""
                End If
            End If
            'エラー発生用（エラーをResultに反映するため）
            If Not strMsg = "" Then
                MessageBox.Show(strMsg, "商品登録",
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn

    End Function

    '***************************************************************
    '   処理概要：商品個別画面のエラーチェック
    '   戻り値  ：0        … 正常
    '           ：0以外    … 異常
    '   作成日：
    '   更新日：
    '***************************************************************
    Private Function FncErrCheckKobetu() As Integer

        Dim strMsg As String = ""

        Dim intRet As Integer
        Dim typHin As New List(Of gtypHin)
        Dim intRtn As Integer = -255

        Try
            ' The code checks run only while txtCd is editable. Unlike the list check, SiyoKbn is
            ' left at its Initialize value.
            If txtCd.ReadOnly = False Then
                m_clsHin.m_Joken.Initialize()

                m_clsHin.m_Joken.Cd1 = txtCd.Text
                m_clsHin.m_Joken.Cd2 = txtCd.Text
                intRet = m_clsHin.GetHin(typHin, strMsg)

                ' Same convention as the list check: negative means lookup failure with strMsg
                ' from GetHin, and 0 means the code already exists.
                If intRet < 0 Then
                    Exit Try
                ElseIf intRet = 0 Then
                    strMsg = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf _
                             & "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf _
                             & "画面に同じｺｰﾄﾞの商品が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf _
                             & "一度、画面を閉じてから再度開いてください。"
                    Me.ActiveControl = txtCd
                    Exit Try
                End If

                intRet = m_clsHin.CheckCd_Lower(txtCd.Text, strMsg)
                If intRet < 0 Then
                    ' Only -100 moves focus to txtCd; other negative results show the text from
                    ' CheckCd_Lower.
                    If intRet = -100 Then
                        strMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                        Me.ActiveControl = txtCd
                    End If
                    Exit Try
                End If
            End If

            ' Name and short name are trimmed first, so input of only spaces counts as empty.
            If Trim(txtNm1.Text) = "" Then
                strMsg = "品名を入力して下さい。"
                Me.ActiveControl = txtNm1
                Exit Try
            End If
            If Trim(txtRm.Text) = "" Then
                strMsg = "商品略名を入力して下さい。"
                Me.ActiveControl = txtRm
                Exit Try
            End If

            ' TextLength counts the untrimmed text, so leading or trailing spaces count toward the
            ' 13 characters.
            If Trim(txtJanCd.Text) <> "" And txtJanCd.TextLength < 13 Then
                strMsg = "JANコードの桁数は13桁です。入力し直して下さい。"
                Me.ActiveControl = txtJanCd
                Exit Try
            End If

            ' If no item is selected, SelectedItem is Nothing; the exception is caught and
            ' reported through the Catch block.
            If CInt(cboZaikoYouhi.SelectedItem.Tag) = 1 And txtSoukoCd.Text = "" Then
                strMsg = "在庫管理が必要な場合は倉庫コードは必須入力です。倉庫コードを入力して下さい。"
                Me.ActiveControl = txtSoukoCd
                Exit Try
            End If

            ' The debit account box to check follows gunyKAIKEI_SOFT; other software values pass.
            If chkSyokeihiFl.Checked = True Then
                '軽減税率ソフトにより処理、伝票入力区分
                Select Case gunyKAIKEI_SOFT
                    Case FKDef.genmKaikeiSoft.Bugyo_i
                        If (txtBugyoKariKmk.Text.Trim = "") Then
                            strMsg = "借方科目を指定してください"
                            Me.ActiveControl = txtBugyoKariKmk
                            Exit Try
                        End If
                    Case FKDef.genmKaikeiSoft.Yayoi
                        If (txtYayoiKariKmk.Text.Trim = "") Then
                            strMsg = "借方科目を指定してください"
                            Me.ActiveControl = txtYayoiKariKmk
                            Exit Try
                        End If
                    Case FKDef.genmKaikeiSoft.Daijin
                        If (txtDaijinKariKmk.Text.Trim = "") Then
                            strMsg = "借方科目を指定してください"
                            Me.ActiveControl = txtDaijinKariKmk
                            Exit Try
                        End If
                End Select
            End If

            ' The sub-account check follows the same pattern for the three software values.
            If chkKariHjoFl.Checked = True Then
                '軽減税率ソフトにより処理、伝票入力区分
                Select Case gunyKAIKEI_SOFT
                    Case FKDef.genmKaikeiSoft.Bugyo_i
                        If (txtBugyoKariHjo.Text.Trim = "") Then
                            strMsg = "補助科目を指定してください"
                            Me.ActiveControl = txtBugyoKariHjo
                            Exit Try
                        End If
                    Case FKDef.genmKaikeiSoft.Yayoi
                        If (txtYayoiKariHjo.Text.Trim = "") Then
                            strMsg = "補助科目を指定してください"
                            Me.ActiveControl = txtYayoiKariHjo
                            Exit Try
                        End If
                    Case FKDef.genmKaikeiSoft.Daijin
                        If (txtDaijinKariHjo.Text.Trim = "") Then
                            strMsg = "補助科目を指定してください"
                            Me.ActiveControl = txtDaijinKariHjo
                            Exit Try
                        End If
                End Select
            End If

            intRtn = 0

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf _
                     & stFrame.GetMethod().ReflectedType.ToString & vbCrLf _
                     & stFrame.GetMethod().Name
        Finally
            ' Focus was already moved before Exit Try, so the form is re-enabled and only the
            ' message is shown here.
            If Not strMsg = "" Then
                Me.Enabled = True
                MessageBox.Show(strMsg, "商品登録",
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Returns 0 only after every check passed, otherwise -255.
        Return intRtn

    End Function

End Class
