' Handles the supplier registration form's delete, search and new-entry keys by overriding the
' base form's F9, F10 and F11 handlers, and validates the supplier grid spdMaster.
' FncErrCheckItiran goes through the grid rows top-down and checks codes against the database
' through CLS_M42_Sirsk and MDL_M42_Main.m_clsSirsk. It also collects sub-account codes into a
' hjoCheck list, which the column-specific checks then search for clashes with earlier rows. Those
' checks share the m_targetHjo field with the FindSameHjoIdx predicate, so the field must be set
' before each FindIndex call. Failures travel as an ERRMSG string plus a negative return value,
' and the Finally blocks show the message and restore the form.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' ◇F9(削除)処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF9Syori()
        ' Stays empty on success. The Finally shows it only when the exception handler, or the
        ' FncDelete call that receives it, left text in it.
        Dim ERRMSG As String = ""

        Try
            ' The default button is No (Button2), so pressing Enter alone does not delete.
            ' Answering No only returns focus to the name box.
            If MessageBox.Show("表示中の仕入先を削除してもよろしいですか？", "仕入先登録", _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                ActiveControl = txtNm1
                Exit Sub
            End If

            ' The form is disabled and the wait cursor shown before logging and deleting. The
            ' Finally restores both on every exit path, including the early Exit Sub below.
            Me.Enabled = False
            Cursor = Cursors.WaitCursor
            ' The operation log entry is written before FncDelete runs, so it is recorded even
            ' when the delete then fails.
            FK01_WriteOpeLog("削除", "仕入先コード: " & txtCd.Text)
            ' A negative return ends the method here. The Finally still re-enables the form, ends
            ' the animation and shows ERRMSG if FncDelete put text in it, but ShowKobetuPanel is
            ' reached only on success.
            If MDL_M42_Main.m_clsSirsk.FncDelete(txtCd.Text, True, ERRMSG) < 0 Then
                Exit Sub
            End If

            Me.Enabled = True
            Cursor = Cursors.Default
            ShowKobetuPanel("")     '★

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message is the exception text
            ' followed by the form's type and this method's name. The other Catch blocks build
            ' their message the same way.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERRMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        Finally
            Me.Enabled = True
            Cursor = Cursors.Default
            ' Runs on success, on failure and after an exception alike.
            Ani_ProgressRev1.EndDsp()                               'アニメーション表示終了

            ' Only non-empty text is shown, so a silent failure return from FncDelete shows
            ' nothing.
            If ERRMSG <> "" Then
                MessageBox.Show(ERRMSG, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ◇F10(検索)処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF10Syori()
        ' A fresh search form is created for each press and disposed right after its modal dialog
        ' closes.
        Dim FRM_M42_002 As New FRM_M42_002

        ' F10 is marked in use while the modal search dialog is open and set back to usable once
        ' it has been disposed.
        Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.InUse)

        '検索画面表示
        FRM_M42_002.ShowDialog(Me)
        FRM_M42_002.Dispose()

        Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
    End Sub

    ''' <summary>
    ''' ◇F11(新規)処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF11Syori()
        ' Declared outside the Try so the Finally can still dispose the dialog if an exception
        ' leaves it open.
        Dim ERRMSG As String = ""
        Dim FRM_M42_004 As FRM_M42_004 = Nothing

        Try
            ' m_curTaisyo picks the behaviour. In list mode the active grid row is copied into the
            ' last row and a new row is added. In single-record mode a dialog asks for the new
            ' code.
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran       '一覧の場合
                    With spdMaster.ActiveSheet
                        '一番下の行を選択している場合
                        If .ActiveRowIndex = .RowCount - 1 Then
                            ' When the active row is already the last row, which is the row that
                            ' receives the copy, there is nothing to copy and the method returns.
                            Exit Sub
                        End If

                        ' Any open combo editor is closed before cell values are overwritten.
                        HideEditor(True)     '表示中のコンボボックスがあれば非表示に

                        ' Example: with RowCount 10 and active row 3, columns 2 to 88 of row 3 are
                        ' copied into row 9. Columns 0, 1 and 89 onward, which include the FB
                        ' columns, keep whatever row 9 already held.
                        Dim IntNewRow = .RowCount - 1
                        Dim IntCopyRow = .ActiveRowIndex
                        Dim i As Integer

                        '足りない列をコピーする
                        For i = 2 To 88
                            .Cells(IntNewRow, i).Value = .Cells(IntCopyRow, i).Value
                        Next i

                        ' Cell locking is applied to the new row only, before SpdAddRow appends
                        ' another row. A negative result from either ends the method, and a
                        ' message appears only if SetSpdCellLock put text in ERRMSG.
                        If SetSpdCellLock(IntNewRow, IntNewRow, ERRMSG) < 0 Then Exit Sub

                        If SpdAddRow() < 0 Then Exit Sub

                        '追加行の背景色を変更
                        .RowHeader.Rows(IntNewRow).BackColor = gcolorChangeRow

                        ' The active cell is first set to column 6 and shown at Top/Left, which
                        ' scrolls the new row to the top. It is then moved back to column 1 and
                        ' shown with Nearest positioning.
                        spdMaster.ActiveSheet.SetActiveCell(IntNewRow, 6)
                        spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                        spdMaster.ActiveSheet.SetActiveCell(IntNewRow, 1)
                        spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

                        ' Editing and the description start in column 2, the column whose text
                        ' FncErrCheckItiran compares with the payee column 30.
                        ShowEditor(IntNewRow, 2)
                        ShowSetumei(IntNewRow, 2)

                    End With

                    '画面状態を一覧変更に変更
                    Call SubChangeMode(MyMode.ItiranChanged)

                Case enmTaisyo.Kobetu       '個別の場合
                    ' The new-code dialog is seeded with the code currently on screen and is shown
                    ' modally while F11 is marked in use.
                    FRM_M42_004 = New FRM_M42_004
                    FRM_M42_004.txtNewSirskCd.Text = txtCd.Text

                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.InUse)

                    ' On cancel the dialog is disposed and set to Nothing, so the Finally does not
                    ' dispose it twice, and F11 is made usable again before leaving.
                    If FRM_M42_004.ShowDialog(Me) <> DialogResult.OK Then
                        'キャンセルされた場合
                        FRM_M42_004.Dispose()
                        FRM_M42_004 = Nothing

                        Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                        Exit Sub
                    End If

                    ' On OK the screen switches to new entry. The code is taken from the dialog,
                    ' the added-date and entry-person labels are cleared, and the update count is
                    ' reset to "0回".
                    lblMode.Text = "新規"
                    lblMode.BackColor = gcolorModeNew

                    txtCd.Text = FRM_M42_004.txtNewSirskCd.Text

                    lblMntYmd.Text = ""     '追加日時
                    lblInpman.Text = ""     '入力者
                    lblCnter.Text = "0回"   '更新回数

                    ' Dispose and set to Nothing here, so the Finally's own disposal is skipped on
                    ' the normal path.
                    FRM_M42_004.Dispose()
                    FRM_M42_004 = Nothing

                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                    ' Focus moves to the first name box before the mode change to single-record
                    ' add.
                    ActiveControl = txtNm1

                    '画面状態を個別追加に変更
                    Call SubChangeMode(MyMode.KobetuAdd)
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERRMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        Finally
            If ERRMSG <> "" Then
                MessageBox.Show(ERRMSG, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Covers an exception thrown after the dialog was created but before one of the
            ' disposals above.
            If FRM_M42_004 IsNot Nothing Then
                FRM_M42_004.Dispose()
                FRM_M42_004 = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ■一覧エラーチェック
    ''' </summary>
    ''' <returns>０：正常　−２５５：エラー</returns>
    ''' <remarks></remarks>
    Private Function FncErrCheckItiran() As Integer
        Dim ERRMSG As String = ""
        Dim ReturnVal As Integer
        ' Both stay -1 unless a check points at a specific cell. The Finally uses them to decide
        ' whether to reopen the editor there.
        Dim ErrRow As Integer = -1
        Dim ErrCol As Integer = -1
        ' Chk_CD is set only for rows that must pass the field checks further down: new rows not
        ' marked deleted, and changed rows not marked deleted.
        Dim Chk_CD As Boolean
        Dim Chk_OLD_CD As Boolean
        ' Codes of new rows that have already passed, compared case-insensitively with each later
        ' new row's code.
        Dim SameLowerCd As List(Of String) = New List(Of String)

        ' A separate CLS_M42_Sirsk on gcnnMain handles the existence lookup, while the other
        ' lookups go through MDL_M42_Main.m_clsSirsk.
        Dim ClsSirsk As New CLS_M42_Sirsk(gcnnMain)

        ' Filled as rows are visited, so when a row's sub-account is checked the list holds only
        ' that row and the rows above it.
        Dim hjoList As List(Of hjoCheck) = New List(Of hjoCheck)
        ' Stays -255 unless the whole loop completes. Every Exit Try leaves it at that value.
        Dim FncRet As Integer = -255

        Dim row As Integer
        Try
            With spdMaster.ActiveSheet

                ' The last row is excluded, matching SubF11Syori, which treats index RowCount - 1
                ' as the row it fills before calling SpdAddRow. The first failing row stops the
                ' whole check.
                For row = 0 To .RowCount - 2

                    Chk_CD = False      ' 初期化
                    Chk_OLD_CD = False
                    ' An empty m_trkCol makes the row count as new. Rows with m_delCol ticked skip
                    ' every check in both branches.
                    If .Cells(row, m_trkCol).Text = "" Then
                        '取引キーがない
                        If CBool(.Cells(row, m_delCol).Value) = False Then
                            Chk_CD = True
                            If .Cells(row, m_cdCol).Text = "" Then
                                '新規の行に仕入先コードがない場合
                                ERRMSG = "仕入先ｺｰﾄﾞを入力して下さい。"
                                ErrRow = row
                                ErrCol = m_cdCol
                                Exit Try
                            End If

                            ' The all-nines code is refused outright, before any database lookup.
                            If .Cells(row, m_cdCol).Text = "99999999999999" Then
                                'ダミーコードは入力不可
                                ERRMSG = "99999999999999 はシステムで使用するため登録できません"
                                ErrRow = row
                                ErrCol = m_cdCol
                                Exit Try
                            End If

                            '仕入先コードに重複したコードがないかチェック
                            ReturnVal = ClsSirsk.GetOneSirsk(.Cells(row, m_cdCol).Text, ERRMSG, MstDef.defFindSiyoKbn.All)
                            If ReturnVal < 0 Then
                                '例外
                                Exit Try
                            ElseIf ReturnVal = 0 Then
                                ERRMSG = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf & "画面に同じｺｰﾄﾞの仕入先が表示されていない場合は条件に一致しないか、他の端末で登録された可能性があります。" & vbCrLf & "一度、画面を閉じてから再度開いてください。"
                                ErrRow = row
                                ErrCol = m_cdCol
                                Exit Try
                            End If

                            '仕入先コードの大文字小文字違いで重複したコードがないかチェック
                            ReturnVal = MDL_M42_Main.m_clsSirsk.CheckCd_Lower(.Cells(row, m_cdCol).Text, ERRMSG)
                            If ReturnVal < 0 Then
                                If ReturnVal = -100 Then
                                    ERRMSG = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                                    ErrRow = row
                                    ErrCol = m_cdCol
                                End If
                                Exit Try
                            End If

                            '同じコードがある場合......................
                            Dim i As Integer
                            ' Example: if an earlier new row held "Ab1" and this row holds "aB1",
                            ' both lower to "ab1" and this row is rejected. A row's code is added
                            ' to the list only after it passes this loop.
                            For i = 0 To SameLowerCd.Count - 1
                                If SameLowerCd(i).Trim().ToLower() = .Cells(row, m_cdCol).Text.ToLower() Then

                                    ERRMSG = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。"
                                    ErrRow = row
                                    ErrCol = m_cdCol
                                    Exit Try
                                End If
                            Next

                            SameLowerCd.Add(.Cells(row, m_cdCol).Text)
                            '重複コードチェックここまで................

                            If (MDL_M42_Main.m_canUseYayoi Or MDL_M42_Main.m_canUseBugyo_i Or MDL_M42_Main.m_canUseDaijin) Then
                                Dim targHjo As hjoCheck = New hjoCheck
                                If MDL_M42_Main.m_canUseYayoi Then
                                    targHjo.hjoCd = .Cells(row, 67).Text()
                                ElseIf MDL_M42_Main.m_canUseBugyo_i Then
                                    targHjo.hjoCd = .Cells(row, 68).Text()
                                Else
                                    targHjo.hjoCd = .Cells(row, 69).Text()
                                End If
                                targHjo.rowIdx = row
                                hjoList.Add(targHjo)
                            End If
                        End If
                    Else
                        '取引キーがある
                        If CBool(.Cells(row, m_delCol).Value) = False Then
                            '削除にチェックがない
                            If CInt(.Cells(row, m_chgCol).Value) = 1 Then
                                '一覧データ変更
                                Chk_CD = True
                                ' A 0 in column 28 means the row will not be a payee.
                                ' FncCheckOyaSiyo refuses that with -100 when other suppliers name
                                ' this row's column 2 code as their payee, and StrErr then lists
                                ' those suppliers for the message.
                                If CInt(.Cells(row, 28).Value) = 0 Then
                                    '国内選択の場合は、他からの支払先に指定されていないこと
                                    Dim StrErr As String = ""
                                    ReturnVal = MDL_M42_Main.m_clsSirsk.FncCheckOyaSiyo(.Cells(row, 2).Text, StrErr, ERRMSG)
                                    If ReturnVal < 0 Then
                                        If ReturnVal = -100 Then
                                            ERRMSG = "この仕入先は" & vbCrLf & StrErr & vbCrLf & "で支払先に指定されています" & vbCrLf & "他の仕入先から支払先に指定されている場合は支払先として「使用しない」にはできません"
                                            ErrRow = row
                                            ErrCol = m_cdCol
                                        End If
                                        Exit Try
                                    End If
                                End If

                                ' If column 105 or 101 differs from FB_TESURYO or FB_TAKO_FL in
                                ' m_clsSirsk.myData, the user is warned that fees on payment slips
                                ' already created are not recalculated. Answering No returns -255
                                ' with no message and focus on txtFbTesuryo.
                                If CDec(.Cells(row, 105).Value) <> MDL_M42_Main.m_clsSirsk.myData.FB_TESURYO OrElse CDec(.Cells(row, 101).Value) <> CDec(MDL_M42_Main.m_clsSirsk.myData.FB_TAKO_FL) Then
                                    If MessageBox.Show("既に作成済みの支払伝票の振込手数料は再計算されません。" & vbCrLf & _
                                                       "必要に応じて支払伝票を修正してください。" & vbCrLf & _
                                                       "このまま続行してもよろしいですか？", "仕入先登録", _
                                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                                        ActiveControl = txtFbTesuryo
                                        Exit Try
                                    End If
                                End If

                                ' Changed rows add their sub-account code to hjoList the same way
                                ' new rows do, so both kinds are compared with each other.
                                If (MDL_M42_Main.m_canUseYayoi Or MDL_M42_Main.m_canUseBugyo_i Or MDL_M42_Main.m_canUseDaijin) Then
                                    Dim targHjo As hjoCheck = New hjoCheck
                                    If MDL_M42_Main.m_canUseYayoi Then
                                        targHjo.hjoCd = .Cells(row, 67).Text()
                                    ElseIf MDL_M42_Main.m_canUseBugyo_i Then
                                        targHjo.hjoCd = .Cells(row, 68).Text()
                                    ElseIf MDL_M42_Main.m_canUseDaijin Then
                                        targHjo.hjoCd = .Cells(row, 69).Text()
                                    End If
                                    targHjo.rowIdx = row
                                    hjoList.Add(targHjo)
                                End If
                            End If
                        End If
                    End If

                    ' This block applies to rows that set Chk_CD above. The required fields are
                    ' checked in order: currency, name, short name, then sales person.
                    If Chk_CD Or Chk_OLD_CD Then
                        If .Cells(row, 10).Text = "" Then
                            ERRMSG = "通貨を入力して下さい。"
                            ErrRow = row
                            ErrCol = 10
                            Exit Try
                        ElseIf .Cells(row, m_nmCol).Text = "" Then
                            ERRMSG = "仕入先名を入力して下さい。"
                            ErrRow = row
                            ErrCol = m_nmCol
                            Exit Try
                        ElseIf .Cells(row, m_rmCol).Text = "" Then
                            ERRMSG = "仕入先略名を入力して下さい。"
                            ErrRow = row
                            ErrCol = m_rmCol
                            Exit Try
                        ElseIf .Cells(row, 24).Text = "" Then
                            ERRMSG = "営業担当者を入力して下さい。"
                            ErrRow = row
                            ErrCol = 24
                            Exit Try
                        ElseIf CInt(.Cells(row, 28).Value) = 1 Then
                            .Cells(row, 30).Text = .Cells(row, 2).Text
                        Else
                            If .Cells(row, 30).Text = "" Then
                                ERRMSG = "支払先を指定してください。"
                                ErrRow = row
                                ErrCol = 30
                                Exit Try
                            ElseIf .Cells(row, 2).Text = .Cells(row, 30).Text Then
                                ERRMSG = "支払先として使用する場合は「支払先として使用」で「使用する」を選択してください" & vbCrLf & "別の仕入先を支払先にする場合は別コードの仕入先を支払先に指定してください"
                                ErrRow = row
                                ErrCol = 29
                                Exit Try
                            End If
                        End If

                        ' With column 8 at 1, the row is expected to have column 31 = 2 and column
                        ' 44 = 9, and any other pair needs the user's confirmation. Answering No
                        ' focuses column 32 if column 31 is off, else column 45, with no message
                        ' because ERRMSG is still empty.
                        If CInt(.Cells(row, 8).Value) = 1 Then         '仕入先の場合
                            If CInt(.Cells(row, 31).Value) <> 2 OrElse CInt(.Cells(row, 44).Value) <> 9 Then
                                If MessageBox.Show("仕入先 " & .Cells(row, 3).Text & " は海外の設定ですが「税処理区分＝税計算なし」「締切形式＝都度」になっていません。よろしいですか？", "仕入先登録", _
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                                    If CInt(.Cells(row, 31).Value) <> 2 Then          '消費税
                                        ErrRow = row
                                        ErrCol = 32
                                    Else
                                        ErrRow = row
                                        ErrCol = 45
                                    End If
                                    Exit Try

                                End If
                            End If
                        End If

                        ' As elsewhere in this method, the focused column is one past the tested
                        ' value column: 31 to 32, 44 to 45, 46 to 47.
                        If CInt(.Cells(row, 31).Value) = 2 And CInt(.Cells(row, 44).Value) = 0 Then
                            ERRMSG = "都度支払の場合、税処理区分で支払時外税は選択できません"
                            ErrRow = row
                            ErrCol = 45
                            Exit Try

                        End If

                        ' The sub-account checks below run only for rows with column 28 at 1. Each
                        ' one runs only when its flag is set and its column is not blank.
                        If CInt(.Cells(row, 44).Value) = 0 And CInt(.Cells(row, 46).Value) = 2 Then
                            ERRMSG = "税処理区分が支払時一括の場合、現掛区分に現金は設定できません"
                            ErrRow = row
                            ErrCol = 47
                            Exit Try
                        ElseIf CInt(.Cells(row, 28).Value) = 1 Then
                            If CInt(.Cells(row, 31).Value) = 0 And .Cells(row, 36).Text = "" Then
                                ERRMSG = "締日１の支払方法を指定してください"
                                ErrRow = row
                                ErrCol = 32
                                Exit Try
                            End If

                            If MDL_M42_Main.m_canUseYayoi And Trim(.Cells(row, 67).Text()) <> "" Then
                                ' The helper shows its own prompts. A negative return ends this
                                ' check with ErrRow still -1, so the Finally leaves the editor
                                ' where the helper put it.
                                ReturnVal = ErrCheckItiranYayoiHjo(row, hjoList)
                                If ReturnVal < 0 Then
                                    Exit Try
                                End If
                            End If

                            If MDL_M42_Main.m_canUseBugyo_i And Trim(.Cells(row, 68).Text()) <> "" Then
                                ' Same contract as the column-67 helper, applied to column 68.
                                ReturnVal = ErrCheckItiranBugyoTorisk(row, hjoList)
                                If ReturnVal < 0 Then
                                    Exit Try
                                End If
                            End If
                            If MDL_M42_Main.m_canUseDaijin And Trim(.Cells(row, 69).Text()) <> "" Then
                                ReturnVal = ErrCheckItiranDaijinHjo(row, hjoList)
                                If ReturnVal < 0 Then
                                    Exit Try
                                End If
                            End If
                        End If

                        ' A 1 in column 89 makes the FB fields mandatory. They are checked in the
                        ' order 91, 93, 94, 96, 97, 95, 100, 104, 107, and the kana columns 93, 96
                        ' and 100 must also pass Com06_IsZenginString.
                        If CInt(.Cells(row, 89).Value) = 1 Then

                            If .Cells(row, 91).Text = "" Then
                                ERRMSG = "FBデータを作成する場合は" & vbCrLf & _
                                         "FB取引銀行番号を指定してください"
                                ErrRow = row
                                ErrCol = 91
                                Exit Try
                            ElseIf .Cells(row, 93).Text = "" Then
                                ERRMSG = "FBデータを作成する場合は" & vbCrLf & _
                                         "FB銀行カナを指定してください"
                                ErrRow = row
                                ErrCol = 93
                                Exit Try
                            ElseIf Not Com06_IsZenginString(.Cells(row, 93).Text) Then
                                ERRMSG = "FB銀行カナに全銀ﾌｫｰﾏｯﾄで許可されていない文字が含まれています"
                                ErrRow = row
                                ErrCol = 93
                                Exit Try
                            ElseIf .Cells(row, 94).Text = "" Then
                                ERRMSG = "FBデータを作成する場合は" & vbCrLf & _
                                         "FB銀行支店番号を指定してください"
                                ErrRow = row
                                ErrCol = 94
                                Exit Try
                            ElseIf .Cells(row, 96).Text = "" Then
                                ERRMSG = "FBデータを作成する場合は" & vbCrLf & _
                                         "FB銀行支店カナを指定してください"
                                ErrRow = row
                                ErrCol = 96
                                Exit Try
                            ElseIf Not Com06_IsZenginString(.Cells(row, 96).Text) Then
                                ERRMSG = "FB銀行支店カナに全銀ﾌｫｰﾏｯﾄで許可されていない文字が含まれています"
                                ErrRow = row
                                ErrCol = 96
                                Exit Try
                            ElseIf .Cells(row, 97).Text = "" Then
                                ERRMSG = "FBデータを作成する場合は" & vbCrLf & _
                                         "FB口座番号を指定してください"
                                ErrRow = row
                                ErrCol = 97
                                Exit Try
                            ElseIf .Cells(row, 95).Text = "" Then
                                ERRMSG = "FBデータを作成する場合は" & vbCrLf & _
                                         "FB口座種別を指定してください"
                                ErrRow = row
                                ErrCol = 95
                                Exit Try
                            ElseIf .Cells(row, 100).Text = "" Then
                                ERRMSG = "FBデータを作成する場合は" & vbCrLf & _
                                         "FB口座名義カナを指定してください"
                                ErrRow = row
                                ErrCol = 100
                                Exit Try
                            ElseIf Not Com06_IsZenginString(.Cells(row, 100).Text) Then
                                ERRMSG = "FB口座名義カナに全銀ﾌｫｰﾏｯﾄで許可されていない文字が含まれています"
                                ErrRow = row
                                ErrCol = 100
                                Exit Try
                            ElseIf .Cells(row, 104).Text = "" Then
                                ERRMSG = "FBデータを作成する場合は" & vbCrLf & _
                                         "振込手数料計算を指定してください"
                                ErrRow = row
                                ErrCol = 104
                                Exit Try
                            ElseIf .Cells(row, 107).Text = "" Then
                                ERRMSG = "FBデータを作成する場合は" & vbCrLf & _
                                         "振込方法を指定してください"
                                ErrRow = row
                                ErrCol = 107
                                Exit Try
                            End If
                        End If

                    End If
                Next

            End With

            ' Reached only when every checked row has passed.
            FncRet = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERRMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            ' For a cell-level failure, the form is re-enabled, the grid focused and the editor
            ' opened at the failing cell before the message is shown. ERRMSG is then cleared so
            ' the message box below does not repeat it. After a declined prompt ERRMSG is empty,
            ' so only the editor is opened.
            If (ErrRow <> -1) And (ErrCol <> -1) Then
                '画面を有効にして セルの入力位置に戻す
                Me.Enabled = True
                ActiveControl = spdMaster
                ShowEditor(ErrRow, ErrCol)

                If ERRMSG <> "" Then
                    MessageBox.Show(ERRMSG, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ERRMSG = ""
                End If
            End If

            ' Shows messages that have no cell attached, such as exceptions or lookup failures
            ' reported by the called classes.
            If ERRMSG <> "" Then
                MessageBox.Show(ERRMSG, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return FncRet
    End Function

    ''' <summary>
    ''' ■一覧の弥生補助に対してのエラーチェック
    ''' </summary>
    ''' <param name="PI_RowIdx">処理対象行</param>
    ''' <param name="PI_HjoList">一覧で入力されていた全補助</param>
    ''' <returns>正常:0</returns>
    ''' <remarks></remarks>
    Private Function ErrCheckItiranYayoiHjo(ByVal PI_RowIdx As Integer, ByRef PI_HjoList As List(Of hjoCheck)) As Integer
        Dim ERRMSG As String = ""
        Dim ReturnVal As Integer
        Dim ExsistName As String = ""
        Dim SameHjoIdx As Integer
        ' Stays -255 unless the checks complete or every duplicate is accepted by the user.
        Dim FncRet As Integer = -255        '関数の戻り値

        Try
            With spdMaster.ActiveSheet
                '補助があり、変更フラグが立っている
                m_targetHjo = New hjoCheck
                m_targetHjo.hjoCd = .Cells(PI_RowIdx, 67).Text
                m_targetHjo.rowIdx = PI_RowIdx

                ' -100 means another supplier in the database already uses this code, and
                ' ExsistName names it. Unlike the checks in the caller, this clash can be accepted
                ' by the user.
                ReturnVal = MDL_M42_Main.m_clsSirsk.FncCheckYayoiHjo(.Cells(PI_RowIdx, m_cdCol).Text, m_targetHjo.hjoCd, ExsistName, ERRMSG)
                If ReturnVal = -100 Then                    '重複を許可
                    ' The form is re-enabled and the editor opened on column 67 so the prompt
                    ' appears beside that cell. On Yes the editor is closed and the form disabled
                    ' again before the check continues.
                    Me.Enabled = True
                    ActiveControl = spdMaster
                    ShowEditor(PI_RowIdx, 67)
                    If MessageBox.Show("弥生補助「" & m_targetHjo.hjoCd & "」は他の仕入先「" & ExsistName & "」で既に使用されていますがよろしいですか？", "仕入先登録", _
                   MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        ' Declining returns -255 with ERRMSG empty, so the caller stops without a
                        ' further message and the editor stays on column 67.
                        Exit Try
                    Else
                        Call HideEditor(True)
                        Me.Enabled = False
                    End If

                ElseIf ReturnVal < 0 Then
                    ' Other negative results end the check, and the Finally shows any text the
                    ' lookup left in ERRMSG.
                    Exit Try
                Else
                    ' The grid is searched only when the database reports no clash. Example: rows
                    ' 2 and 5 both hold "100" in column 67, and when row 5 is checked, hjoList
                    ' already contains row 2's entry. The prompt then names row 2's columns 2 and
                    ' 6, and the first match in list order is used.
                    SameHjoIdx = PI_HjoList.FindIndex(AddressOf FindSameHjoIdx)
                    If SameHjoIdx <> -1 Then
                        ExsistName = .Cells(PI_HjoList(SameHjoIdx).rowIdx, 2).Text & " " & .Cells(PI_HjoList(SameHjoIdx).rowIdx, 6).Text
                        Me.Enabled = True
                        ActiveControl = spdMaster
                        ShowEditor(PI_RowIdx, 67)
                        If MessageBox.Show("弥生補助「" & m_targetHjo.hjoCd & "」は他の仕入先「" & ExsistName & "」で既に使用されていますがよろしいですか？", "仕入先登録", _
                       MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                            Exit Try
                        Else
                            Call HideEditor(True)
                            Me.Enabled = False
                        End If
                    End If
                End If
            End With
            ' Reached when there was no clash or the user accepted it.
            FncRet = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERRMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        Finally
            If ERRMSG <> "" Then
                MessageBox.Show(ERRMSG, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return FncRet
    End Function

    ''' <summary>
    ''' Predicate for List.FindIndex that depends on m_targetHjo. It matches an entry from any other
    ''' row whose code equals the target code, so a row never matches itself.
    ''' </summary>
    Private Function FindSameHjoIdx(ByVal item As hjoCheck) As Boolean
        Return (Not item.rowIdx = m_targetHjo.rowIdx) And (item.hjoCd = m_targetHjo.hjoCd)
    End Function

    ''' <summary>
    ''' ■一覧の奉行取引先に対してのエラーチェック
    ''' </summary>
    ''' <param name="PI_RowIdx">処理対象行</param>
    ''' <param name="PI_HjoList">一覧で入力されていた全補助</param>
    ''' <returns>正常:0</returns>
    ''' <remarks></remarks>
    Private Function ErrCheckItiranBugyoTorisk(ByVal PI_RowIdx As Integer, ByRef PI_HjoList As List(Of hjoCheck)) As Integer
        Dim ERRMSG As String = ""
        Dim ReturnVal As Integer
        Dim ExsistName As String = ""
        Dim SameHjoIdx As Integer
        Dim FncRet As Integer = -255        '関数の戻り値

        Try
            With spdMaster.ActiveSheet
                '補助があり、変更フラグが立っている
                m_targetHjo = New hjoCheck
                m_targetHjo.hjoCd = .Cells(PI_RowIdx, 68).Text
                m_targetHjo.rowIdx = PI_RowIdx

                ' -100 means another supplier in the database already uses this code, and the user
                ' may accept it. Other negative results end the check with ERRMSG shown by the
                ' Finally.
                ReturnVal = MDL_M42_Main.m_clsSirsk.FncCheckBugyoTorisk(.Cells(PI_RowIdx, m_cdCol).Text, m_targetHjo.hjoCd, ExsistName, ERRMSG)
                If ReturnVal = -100 Then                    '重複を許可
                    ' The editor is opened on column 68 while the prompt is up. On Yes it is
                    ' closed and the form disabled again.
                    Me.Enabled = True
                    ActiveControl = spdMaster
                    ShowEditor(PI_RowIdx, 68)
                    If MessageBox.Show("奉行取引先「" & m_targetHjo.hjoCd & "」は他の仕入先「" & ExsistName & "」で既に使用されていますがよろしいですか？", "仕入先登録", _
                   MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        ' Declining returns -255 with no message, so the caller stops and focus
                        ' stays on column 68.
                        Exit Try
                    Else
                        Call HideEditor(True)
                        Me.Enabled = False
                    End If

                ElseIf ReturnVal < 0 Then
                    Exit Try
                Else
                    ' Searched only when the database reports no clash. It finds the earliest
                    ' other row in hjoList carrying the same code, and that row's columns 2 and 6
                    ' are named in the prompt.
                    SameHjoIdx = PI_HjoList.FindIndex(AddressOf FindSameHjoIdx)
                    If SameHjoIdx <> -1 Then
                        ExsistName = .Cells(PI_HjoList(SameHjoIdx).rowIdx, 2).Text & " " & .Cells(PI_HjoList(SameHjoIdx).rowIdx, 6).Text
                        Me.Enabled = True
                        ActiveControl = spdMaster
                        ShowEditor(PI_RowIdx, 68)
                        If MessageBox.Show("奉行取引先「" & m_targetHjo.hjoCd & "」は他の仕入先「" & ExsistName & "」で既に使用されていますがよろしいですか？", "仕入先登録", _
                       MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                            Exit Try
                        Else
                            Call HideEditor(True)
                            Me.Enabled = False
                        End If
                    End If
                End If
            End With
            ' Reached when there was no clash or every clash was accepted.
            FncRet = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERRMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name

        Finally
            If ERRMSG <> "" Then
                MessageBox.Show(ERRMSG, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return FncRet
    End Function

End Class
