' Switches a customer master form between a list panel holding the spdMaster grid and a detail
' panel, and sets the function-key buttons for each screen mode according to the permission flags.
' ShowItiranPanel and ShowKobetuPanel swap which panel is docked and visible, then call
' SubChangeMode, which records the mode in m_mode. In the list, grid events drive ShowEditor,
' HideEditor and ResizeEditor, which float a separate input control over the active cell; they
' share m_curRow, m_curCol, m_curEditor and m_SpdMouseDownFlg. SetSpdCellLock_ByLine decides, row
' by row, which grid columns are editable from the flag values in columns 36, 74 and 8.
Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

#Region "メンバー変数"

    '対象テーブル

#End Region 'メンバー変数

#Region "spd項目の編集対象，対象外設定"

    ''' <summary>
    ''' spd項目の編集対象，対象外を設定
    ''' </summary>
    ''' <param name="PI_FirstRow">処理開始位置</param>
    ''' <param name="PI_LastRow">処理終了位置</param>
    Private Function SetSpdCellLock_ByLine(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Each Point stores the column in X and the row in Y; the SetCellState calls below pass Y
        ' as the row and X as the column, so Point(38, mI) means column 38 of row mI.
        Dim mtArrCell As New List(Of System.Drawing.Point)
        Dim mtArrInp As New List(Of System.Drawing.Point)
        ' The result stays -255 unless the loop and both state passes finish; on an exception only
        ' PO_ErrMsg is filled and this value is what the caller receives.
        SetSpdCellLock_ByLine = -255

        Try
            PO_ErrMsg = ""

            ' The range is inclusive; if PI_FirstRow is greater than PI_LastRow nothing is
            ' collected and the function returns 0. CInt turns an empty (Nothing) cell into 0,
            ' while non-numeric text throws and ends up in PO_ErrMsg. When column 36 is 0, only
            ' the selection column 38 is editable and columns 39 to 88 are not; otherwise the
            ' reverse holds, except columns 76 to 83, which also depend on column 74.
            For mI As Integer = PI_FirstRow To PI_LastRow

                '休止フラグが0の時
                If CInt(spdMaster.ActiveSheet.Cells(mI, 36).Value) = 0 Then

                    '選択列
                    mtArrInp.Add(New System.Drawing.Point(38, mI))

                    'カナ名称
                    mtArrCell.Add(New System.Drawing.Point(39, mI))
                    '番号
                    mtArrCell.Add(New System.Drawing.Point(40, mI))
                    '別請求
                    mtArrCell.Add(New System.Drawing.Point(41, mI))
                    '締日
                    mtArrCell.Add(New System.Drawing.Point(59, mI))
                    '請求書
                    mtArrCell.Add(New System.Drawing.Point(60, mI))
                    'まとめ請求区分
                    mtArrCell.Add(New System.Drawing.Point(61, mI))
                    '年間契約
                    mtArrCell.Add(New System.Drawing.Point(62, mI))
                    '初年度契約
                    mtArrCell.Add(New System.Drawing.Point(65, mI))
                    '２年度契約
                    mtArrCell.Add(New System.Drawing.Point(66, mI))
                    '３年度契約
                    mtArrCell.Add(New System.Drawing.Point(63, mI))

                    '取引開始
                    mtArrCell.Add(New System.Drawing.Point(64, mI))
                    '部課氏名
                    mtArrCell.Add(New System.Drawing.Point(84, mI))
                    '準拠請求件名
                    mtArrCell.Add(New System.Drawing.Point(86, mI))
                    '代人請求書件名
                    mtArrCell.Add(New System.Drawing.Point(87, mI))
                    '取引区分
                    mtArrCell.Add(New System.Drawing.Point(88, mI))
                    '分類
                    mtArrCell.Add(New System.Drawing.Point(67, mI))
                    '顧客区分
                    mtArrCell.Add(New System.Drawing.Point(68, mI))
                    '宛先区分
                    mtArrCell.Add(New System.Drawing.Point(69, mI))

                    'ダイレクト区分
                    mtArrCell.Add(New System.Drawing.Point(70, mI))
                    '請求書NO区分
                    mtArrCell.Add(New System.Drawing.Point(72, mI))

                    'ダイレクト請求控100%
                    spdMaster.ActiveSheet.Cells(mI, 73).Locked = True
                    ' Column 73 has its Locked property set directly here as well as being added
                    ' to the list, so Locked is already set before the SetCellState pass at the
                    ' end runs.
                    mtArrCell.Add(New System.Drawing.Point(73, mI))

                    '照会番号 
                    mtArrCell.Add(New System.Drawing.Point(75, mI))
                    '照会文書 
                    mtArrCell.Add(New System.Drawing.Point(76, mI))
                    'その他発行日
                    mtArrCell.Add(New System.Drawing.Point(77, mI))
                    'その他文書
                    mtArrCell.Add(New System.Drawing.Point(78, mI))
                    'その他発行日
                    mtArrCell.Add(New System.Drawing.Point(79, mI))
                    ' Columns 80 to 83 have no label but follow the same rule as columns 76 to 79.
                    mtArrCell.Add(New System.Drawing.Point(80, mI))
                    mtArrCell.Add(New System.Drawing.Point(81, mI))
                    mtArrCell.Add(New System.Drawing.Point(82, mI))
                    mtArrCell.Add(New System.Drawing.Point(83, mI))

                Else

                    'カナ名称
                    mtArrInp.Add(New System.Drawing.Point(39, mI))
                    '番号
                    mtArrInp.Add(New System.Drawing.Point(40, mI))
                    '別請求
                    mtArrInp.Add(New System.Drawing.Point(41, mI))
                    '締日
                    mtArrInp.Add(New System.Drawing.Point(59, mI))
                    '請求書
                    mtArrInp.Add(New System.Drawing.Point(60, mI))
                    'まとめ請求区分
                    mtArrInp.Add(New System.Drawing.Point(61, mI))
                    '年間契約
                    mtArrInp.Add(New System.Drawing.Point(62, mI))
                    '初年度契約
                    mtArrInp.Add(New System.Drawing.Point(65, mI))
                    '２年度契約
                    mtArrInp.Add(New System.Drawing.Point(66, mI))
                    '３年度契約
                    mtArrInp.Add(New System.Drawing.Point(63, mI))

                    '取引開始
                    mtArrInp.Add(New System.Drawing.Point(64, mI))
                    '部課氏名
                    mtArrInp.Add(New System.Drawing.Point(84, mI))
                    '準拠請求件名
                    mtArrInp.Add(New System.Drawing.Point(86, mI))
                    '代人請求書件名
                    mtArrInp.Add(New System.Drawing.Point(87, mI))
                    '取引区分
                    mtArrInp.Add(New System.Drawing.Point(88, mI))
                    '分類
                    mtArrInp.Add(New System.Drawing.Point(67, mI))

                    '顧客区分
                    mtArrInp.Add(New System.Drawing.Point(68, mI))

                    '宛先区分
                    mtArrInp.Add(New System.Drawing.Point(69, mI))

                    'ダイレクト区分
                    mtArrInp.Add(New System.Drawing.Point(70, mI))
                    '請求書NO区分
                    mtArrInp.Add(New System.Drawing.Point(72, mI))

                    'ダイレクト請求控100%
                    spdMaster.ActiveSheet.Cells(mI, 73).Locked = False
                    ' This mirrors the other branch: column 73 is unlocked directly and then also
                    ' queued as editable.
                    mtArrInp.Add(New System.Drawing.Point(73, mI))

                    '照会番号 
                    mtArrInp.Add(New System.Drawing.Point(75, mI))

                    '照会番号入力済フラグが0の時
                    If CInt(spdMaster.ActiveSheet.Cells(mI, 74).Value) = 0 Then
                        '照会文書 
                        mtArrCell.Add(New System.Drawing.Point(76, mI))
                        'その他発行日 
                        mtArrCell.Add(New System.Drawing.Point(77, mI))
                        'その他文書 
                        mtArrCell.Add(New System.Drawing.Point(78, mI))
                        'その他発行日 
                        mtArrCell.Add(New System.Drawing.Point(79, mI))
                        ' Example: a row with column 36 = 1 and column 74 = 0 ends up with column
                        ' 38 not editable, columns 39 to 73 and 75 editable, and columns 76 to 83
                        ' not editable.
                        mtArrCell.Add(New System.Drawing.Point(80, mI))
                        mtArrCell.Add(New System.Drawing.Point(81, mI))
                        mtArrCell.Add(New System.Drawing.Point(82, mI))
                        mtArrCell.Add(New System.Drawing.Point(83, mI))
                    Else
                        '照会文書 
                        mtArrInp.Add(New System.Drawing.Point(76, mI))
                        'その他発行日 
                        mtArrInp.Add(New System.Drawing.Point(77, mI))
                        'その他文書 
                        mtArrInp.Add(New System.Drawing.Point(78, mI))
                        'その他発行日 
                        mtArrInp.Add(New System.Drawing.Point(79, mI))
                        ' A nonzero column 74 opens columns 76 to 83 for input, together with
                        ' column 75, which is editable whenever column 36 is nonzero.
                        mtArrInp.Add(New System.Drawing.Point(80, mI))
                        mtArrInp.Add(New System.Drawing.Point(81, mI))
                        mtArrInp.Add(New System.Drawing.Point(82, mI))
                        mtArrInp.Add(New System.Drawing.Point(83, mI))
                    End If

                    '選択列
                    mtArrCell.Add(New System.Drawing.Point(38, mI))

                End If

                ' Column 10 is decided from column 8 alone, whatever column 36 holds, so every row
                ' contributes exactly one point for column 10.
                If CInt(spdMaster.ActiveSheet.Cells(mI, 8).Value) = 0 Then
                    '背景色設定
                    mtArrCell.Add(New System.Drawing.Point(10, mI))
                Else
                    '入力
                    mtArrInp.Add(New System.Drawing.Point(10, mI))
                End If

            Next

            '背景色設定
            For mI As Integer = 0 To mtArrCell.Count - 1
                ' Within a row each column lands in exactly one of the two lists, so running the
                ' non-editable pass before the editable pass never makes one state override the
                ' other for the same cell.
                SpdComm.SetCellState(spdMaster.ActiveSheet, mtArrCell(mI).Y, mtArrCell(mI).X, SpdComm.genmCellState.UnEditable_Skip)
            Next

            '入力項目にする
            For mI As Integer = 0 To mtArrInp.Count - 1
                ' Each queued cell is switched to Editable_NoSkip, the counterpart of the
                ' UnEditable_Skip state applied in the previous pass.
                SpdComm.SetCellState(spdMaster.ActiveSheet, mtArrInp(mI).Y, mtArrInp(mI).X, SpdComm.genmCellState.Editable_NoSkip)
            Next

            ' 0 signals that every row in the range was processed.
            Return 0

        Catch ex As Exception
            ' GetFrame(0) of a StackTrace created here is this method's own frame, so the message
            ' ends with this class's type name and method name.
            Dim mtStackTrace As New StackTrace
            Dim mtStackFrame As StackFrame
            mtStackFrame = mtStackTrace.GetFrame(0)

            ' The message is the exception text, a blank line, the declaring type and then the
            ' method name; no Return follows, so the function yields -255.
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                            mtStackFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                            mtStackFrame.GetMethod.Name
        End Try

    End Function

#End Region 'spd項目の編集対象，対象外設定

#Region "モード変更"

    ''' <summary>
    ''' モード変更
    ''' </summary>
    ''' <param name="PI_Mode">モード</param>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        ' A message box is shown in Finally only when this ends up non-empty, whether from an
        ' unknown mode or from an exception.
        Dim mtErrMsg As String = ""
        Try
            ' Each case adjusts the F5 to F11 function keys through SyoriBtnChg; the two "changed"
            ' modes touch only F5 and leave the other keys as the previous mode set them.
            Select Case PI_Mode

                ' The error state hides both the list and detail panels and disables all seven
                ' keys from F5 to F11.
                Case MyMode.InitErr  'エラー時1
                    pnlKobetu.Visible = False
                    pnl1.Visible = False

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                ' F8 is relabelled so it switches to the detail view. btnHyoji and F10 follow the
                ' display permission, F11 follows the add permission, F6 and F8 are always usable,
                ' and F5, F7 and F9 are off.
                Case MyMode.ItiranInit  '一覧初期化後2
                    btnF8.Text = "個別表示"

                    If m_kengenHyj Then
                        btnHyoji.Enabled = True
                    Else
                        btnHyoji.Enabled = False
                    End If

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    If m_kengenHyj Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If
                    If m_kengenAdd Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If

                ' F5 is changed only while it is still disabled, and it is enabled if any one of
                ' the add, edit or delete permissions is held; if F5 is already enabled nothing
                ' happens.
                Case MyMode.ItiranChanged  '一覧変更3

                    If btnF5.Enabled = False Then
                        If m_kengenAdd = True Or m_kengenEdt = True Or m_kengenDel = True Then
                            SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.CanUse)
                        Else
                            SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                        End If

                    End If

                ' F8 is relabelled to return to the list; only F8 and, with display permission,
                ' F10 stay usable until an add or edit mode is chosen.
                Case MyMode.KobetuInit  '個別初期化後4
                    btnF8.Text = "一覧表示"

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    If m_kengenHyj Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                ' In add mode F5 depends only on the add permission; F9 and F11 are off, so
                ' deleting or starting another add is not offered here.
                Case MyMode.KobetuAdd  '個別追加5

                    If m_kengenAdd Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    If m_kengenHyj Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                ' In edit mode F5 stays off until data changes; F9 follows the delete permission
                ' and F11 the add permission.
                Case MyMode.KobetuEdit  '個別編集6

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.CanUse)
                    If m_kengenDel Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If
                    If m_kengenHyj Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If
                    If m_kengenAdd Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If

                ' Unlike the list case there is no else branch: without edit permission F5 is left
                ' untouched rather than set OutOfUse.
                Case MyMode.KobetuEditChanged  '個別編集データ変更7

                    If btnF5.Enabled = False Then
                        If m_kengenEdt Then
                            SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.CanUse)
                        End If
                    End If


                ' An unrecognised mode only builds a message here; no buttons are changed.
                Case Else
                    mtErrMsg = "入力パラメータが不正です。PI_Mode = " & CStr(PI_Mode)
            End Select

            ' This is reached for any value that does not throw, including an unrecognised one, so
            ' m_mode always holds the last value passed in unless an exception occurred.
            m_mode = PI_Mode

        Catch ex As Exception
            Dim mtStackTrace As New StackTrace
            Dim mtStackFrame As StackFrame
            mtStackFrame = mtStackTrace.GetFrame(0)

            mtErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                            mtStackFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                            mtStackFrame.GetMethod.Name
        Finally
            ' One message box covers both an invalid mode and an exception, with the same title
            ' and warning icon.
            If mtErrMsg <> "" Then
                MessageBox.Show(mtErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

#End Region 'モード変更

#Region "一覧表示"

    ''' <summary>
    ''' 一覧表示
    ''' </summary>
    ''' <param name="PI_JokenSyokika">初期化するかする場合True（デフォルト）</param>
    ''' <returns>0:正常終了　0以外：異常発生</returns>
    Private Function ShowItiranPanel(Optional ByVal PI_JokenSyokika As Boolean = True) As Integer

        ' Stays empty when SpdAddRow fails, so that early exit shows no message from this method.
        Dim mtErrMsg As String = ""
        ' Returns -255 on an exception or when SpdAddRow returns a negative value; 0 only after
        ' the list panel is fully set up.
        ShowItiranPanel = -255

        Try
            ' Switching to InitErr first hides both panels and disables the keys while the grid is
            ' rebuilt; if SpdAddRow later fails, the form stays in this state.
            m_curTaisyo = enmTaisyo.Itiran
            SubChangeMode(MyMode.InitErr)

            With Me.spdMaster
                ' The list always works on the first sheet, so later ActiveSheet references point
                ' to sheet 0.
                .ActiveSheetIndex = 0
            End With

            ' Passing False keeps the previous search target and condition text, for example when
            ' the list is redisplayed after a save.
            If PI_JokenSyokika = True Then
                ' 検索対象
                radSearchNm.Checked = True
                txtJoken.Text = ""
            End If

            'カレント名称ラベル
            lblCurrentName.Text = ""

            ' The overlay editors are cast to Control to reach Visible and are all hidden, so none
            ' of them is left floating over the grid while it is cleared and refilled.
            CType(txtItiranMstCd, Control).Visible = False
            CType(txtItiranCd, Control).Visible = False
            CType(txtItiranStr, Control).Visible = False
            CType(cboItiranCombo, Control).Visible = False
            CType(txtItiranDate, Control).Visible = False
            CType(txtItiranKm, Control).Visible = False
            CType(txtItiranNum, Control).Visible = False

            CType(cboItiranKeisyoNm, Control).Visible = False
            CType(cboItiranNyukinGrpKbn, Control).Visible = False

            ' These three editors are hidden in the same way as the general-purpose ones above.
            CType(txtItiranYayoiHjo, Control).Visible = False
            CType(txtItiranBugyoTorisk, Control).Visible = False
            CType(txtItiranDaijinHjo, Control).Visible = False

            'spd Rowクリア
            spdMaster.ActiveSheet.RowCount = 0

            'spdデータ表示
            If SpdAddRow() < 0 Then Exit Function

            '初期セル位置
            spdMaster.ActiveSheet.SetActiveCell(0, 4)
            ' The active cell is first set to column 4 of row 0 and brought into view, then moved
            ' to column 1 and scrolled to the bottom right, so the first row ends up active after
            ' a real cell change.
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
            spdMaster.ActiveSheet.SetActiveCell(0, 1)
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Bottom, FarPoint.Win.Spread.HorizontalPosition.Right)
            ' Resetting the current row to -1 makes the next ShowEditor or EnterCell treat row 0
            ' as a new row, so SetCurrentName runs for it.
            m_curRow = -1
            'イベントが走るように一覧の最初のセルに置くから最後にスライドする

            pnl1.Dock = System.Windows.Forms.DockStyle.Fill
            ' The list panel is docked to fill and shown, while the detail panel is hidden and
            ' undocked, so only one panel fills the form at a time.
            pnl1.Visible = True

            pnlKobetu.Visible = False
            pnlKobetu.Dock = DockStyle.None

            ' Focus starts in the search condition box rather than in the grid.
            Me.ActiveControl = txtJoken

            ' Applied only after the grid and panels are ready, so a failure earlier leaves the
            ' form in the InitErr state.
            SubChangeMode(MyMode.ItiranInit)
            ShowItiranPanel = 0

        Catch ex As Exception

            Dim mtStackTrace As New StackTrace
            Dim mtStackFrame As StackFrame
            mtStackFrame = mtStackTrace.GetFrame(0)

            mtErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                            mtStackFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                            mtStackFrame.GetMethod.Name
            ' An exception also returns the form to InitErr, hiding both panels.
            SubChangeMode(MyMode.InitErr)
        Finally
            If mtErrMsg <> "" Then
                MessageBox.Show(mtErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Function

#End Region '一覧表示

#Region "個別表示"

    ''' <summary>
    ''' 個別表示
    ''' </summary>
    ''' <param name="PI_Cd">コード</param>
    ''' <returns>0:正常終了　0以外：異常発生</returns>
    Private Function ShowKobetuPanel(ByVal PI_Cd As String) As Integer

        ' As in the list method, a message box appears only when an exception filled this.
        Dim mtErrMsg As String = ""
        ShowKobetuPanel = -255
        Try
            ' Surrounding spaces are removed, so a code made only of spaces counts as empty and is
            ' not entered.
            PI_Cd = Trim(PI_Cd)

            m_curTaisyo = enmTaisyo.Detail

            ' The detail controls are initialised before the panel is shown, so stale values from
            ' an earlier record are not visible.
            KobetuInitContorl()

            'ふりがな
            ImeComp.SetReadingStringOutput(CType(txtNm1, Control) _
                                                    , New GrapeCity.Win.Editors.ReadingStringOutput(KanaName, GrapeCity.Win.Editors.ReadingStringOutputMode.KatakanaFull))

            ' This mirrors ShowItiranPanel: the list panel is undocked and hidden before the
            ' detail panel takes the fill dock.
            pnl1.Visible = False
            pnl1.Dock = DockStyle.None
            pnlKobetu.Dock = System.Windows.Forms.DockStyle.Fill
            pnlKobetu.Visible = True

            'フォーカス設定
            Me.ActiveControl = txtCd

            ' The mode is set before the code is entered, so any handling triggered by moving off
            ' txtCd already sees the detail-initialised state.
            SubChangeMode(MyMode.KobetuInit)

            If PI_Cd <> "" Then
                Me.txtCd.Text = PI_Cd
                ' With a code supplied, focus moves forward from txtCd (tab-stop controls only,
                ' nested ones included, wrapping at the end), so the code is left in place the
                ' same way a user would leave the field after typing it.
                Me.SelectNextControl(txtCd, True, True, True, True)
            End If

            ' 0 is returned even when no code was passed; the panel is simply left empty for
            ' input.
            ShowKobetuPanel = 0   '初期化できたら

        Catch ex As Exception

            Dim mtStackTrace As New StackTrace
            Dim mtStackFrame As StackFrame
            mtStackFrame = mtStackTrace.GetFrame(0)

            mtErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                            mtStackFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                            mtStackFrame.GetMethod.Name
            ' A failure hides both panels again through the error mode.
            SubChangeMode(MyMode.InitErr)
        Finally
            If mtErrMsg <> "" Then
                MessageBox.Show(mtErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Function

#End Region '個別表示

#Region "ボタン処理"

    ''' <summary>
    ''' 一覧表示クリック
    ''' </summary>
    Private Sub btnHyoji_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHyoji.Click
        ' The list button delegates to FncShowItiran; this button is enabled only with display
        ' permission, as set in the ItiranInit mode.
        FncShowItiran()
    End Sub

    ''' <summary>
    ''' 一覧のコード項目をダブルクリック
    ''' </summary>
    Private Sub txtItiranCd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItiranCd.DoubleClick
        ' Double-clicking the code editor overlaid on the list starts the same F8 handling as
        ' double-clicking grid column 2.
        SubF8Syori()
    End Sub

#End Region 'ボタン処理

#Region "スプレッド処理"

    ''' <summary>
    ''' スプレッドマウスダブルクリック
    ''' </summary>
    Private Sub spdMaster_CellDoubleClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMaster.CellDoubleClick

        ' Only column 2 reacts to a double-click; the rest of the grid ignores it.
        If e.Column = 2 Then
            SubF8Syori()
        End If

    End Sub

    ''' <summary>
    ''' スプレッドボタンクリック
    ''' </summary>
    Private Sub spdMaster_ButtonClicked(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spdMaster.ButtonClicked

        ' Column 73 is the cell set up as editable or locked by SetSpdCellLock_ByLine; its button
        ' marks the active row as changed in m_chgCol with "1" and colours the row header of
        ' m_curRow, while other columns recolour the line through SetLineBackColor.
        With spdMaster.ActiveSheet

            If .ActiveColumnIndex = 73 Then
                .Cells(Me.spdMaster.ActiveSheet.ActiveRowIndex, m_chgCol).Value = "1"
                .RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow
            Else
                '行背景色設定
                SetLineBackColor(e.Row)
            End If
        End With

        '現在対象行に変更状態表示する
        SubChangeMode(MyMode.ItiranChanged)
    End Sub

    ''' <summary>
    ''' 列幅変更後イベント
    ''' </summary>
    Private Sub spdMaster_ColumnWidthChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spdMaster.ColumnWidthChanged
        ' A column width change moves the cell, so the overlay editor is refitted to the new
        ' rectangle.
        ResizeEditor()
    End Sub

    ''' <summary>
    ''' 行の高さ変更後イベント
    ''' </summary>
    Private Sub spdMaster_RowHeightChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spdMaster.RowHeightChanged
        ' Row height changes are handled the same way as column width changes.
        ResizeEditor()
    End Sub

    ''' <summary>
    ''' スプレットにフォーカスが入った時
    ''' </summary>
    Private Sub spdMaster_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles spdMaster.Enter
        ' Focus reaching the grid by keyboard (no MouseDown beforehand) is passed on to a visible,
        ' enabled overlay editor; after a mouse press the grid keeps focus so the clicked cell can
        ' take effect.
        If m_SpdMouseDownFlg = False AndAlso _
           Not m_curEditor Is Nothing AndAlso _
           m_curEditor.Visible AndAlso _
           m_curEditor.Enabled Then
            Me.ActiveControl = m_curEditor
        End If
        ' The flag is cleared on every entry, so it only covers the press that caused this
        ' particular focus change.
        m_SpdMouseDownFlg = False

        ' The explanation text is refreshed for the remembered current cell, not for the cell
        ' under the mouse.
        ShowSetumei(m_curRow, m_curCol)
    End Sub

    ''' <summary>
    ''' セルが変わった時(エディタの表示)
    ''' </summary>
    Private Sub spdMaster_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdMaster.EnterCell
        ' Cleared here, in LeaveCell and in Enter, so a stale mouse-down does not affect later
        ' focus handling.
        m_SpdMouseDownFlg = False

        ' ShowEditor records an in-range cell as m_curRow, so the following check fires only when
        ' ShowEditor left before updating it.
        ShowEditor(e.Row, e.Column)

        If m_curRow <> e.Row Then
            SetCurrentName(e.Row)
        End If


    End Sub

    ''' <summary>
    ''' キー入力
    ''' </summary>
    Private Overloads Sub spdMaster_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spdMaster.KeyDown
        ' Key handling for the grid is delegated to FncItiranKeyDown with the original sender and
        ' arguments.
        FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' セルから離れる時
    ''' </summary>
    Private Sub spdMaster_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spdMaster.LeaveCell

        ' Leaving a cell hides the overlay editor via HideEditor before EnterCell shows one for
        ' the new cell.
        m_SpdMouseDownFlg = False

        'エディタを隠す
        HideEditor(True)

    End Sub

    ''' <summary>
    ''' スクロール時
    ''' </summary>
    Private Sub spdMaster_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spdMaster.LeftChange
        'エディタの表示変更
        If Not m_curEditor Is Nothing AndAlso m_curCol >= spdMaster.ActiveSheet.FrozenColumnCount Then ResizeEditor()
    End Sub

    ''' <summary>
    ''' マウスダウン
    ''' </summary>
    Private Sub spdMaster_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spdMaster.MouseDown
        ' Read by spdMaster_Enter to tell a mouse-driven focus change from a keyboard one.
        m_SpdMouseDownFlg = True
    End Sub

    ''' <summary>
    ''' スクロール時
    ''' </summary>
    Private Sub spdMaster_TopChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spdMaster.TopChange
        'エディタの表示変更
        If Not m_curEditor Is Nothing AndAlso m_curRow >= spdMaster.ActiveSheet.FrozenRowCount Then ResizeEditor()
    End Sub

#End Region 'スプレッド処理

#Region "スプレッドエディタ制御"

    ''' <summary>
    ''' スプレッドエディタ
    ''' </summary>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        ' Filled only by an exception; permission-based early exits show no message.
        Dim mtErrMsg As String = ""
        Try
            ' Rows or columns outside the sheet (including -1) are ignored, which leaves m_curRow,
            ' m_curCol and m_curEditor unchanged.
            If PI_Row < 0 Or _
            spdMaster.ActiveSheet.RowCount <= PI_Row Or _
            PI_Col < 0 Or _
            spdMaster.ActiveSheet.ColumnCount <= PI_Col Then Exit Sub

            ' The current-name label is refreshed only when the row actually changes.
            If m_curRow <> PI_Row Then
                SetCurrentName(PI_Row)
            End If

            ' The current position and its explanation are updated only on a real move, so
            ' re-entering the same cell does not redisplay the explanation.
            If m_curCol <> PI_Col Or m_curRow <> PI_Row Then
                m_curCol = PI_Col
                m_curRow = PI_Row
                ShowSetumei(PI_Row, PI_Col)
            End If

            ' Cleared before the permission checks, so any early exit below leaves no editor and
            ' the Finally block gives focus to the grid.
            m_curEditor = Nothing

            With Me.spdMaster
                '選択したセル位置にする
                .ActiveSheet.SetActiveCell(PI_Row, PI_Col)
                ' The cell is scrolled into view before its rectangle is read for placing the
                ' editor.
                .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Bottom, FarPoint.Win.Spread.HorizontalPosition.Right)

                ' An empty m_trkCol cell marks a row that is not yet registered and needs add
                ' permission; an existing row needs edit permission, and its code column m_cdCol
                ' never gets an editor. Example: an existing row clicked in the code column exits
                ' here and focus returns to the grid.
                Select Case .ActiveSheet.Cells(PI_Row, m_trkCol).Text
                    Case ""
                        If m_kengenAdd = False Then Exit Sub
                    Case Else
                        If m_kengenEdt = False Then Exit Sub
                        If PI_Col = m_cdCol Then Exit Sub
                End Select

                ' SetEditor is expected to assign m_curEditor for the cell; when it leaves it as
                ' Nothing, no editor is shown.
                SetEditor()
                If m_curEditor Is Nothing Then Exit Sub

                '内容設定
                If Not TypeOf m_curEditor Is GrapeCity.Win.Editors.GcComboBox Then
                    ' A numeric editor receives the cell value through CDec; an empty (Nothing)
                    ' value becomes 0, while non-numeric content throws and is reported below.
                    If TypeOf m_curEditor Is GrapeCity.Win.Editors.GcNumber Then
                        CType(m_curEditor, GrapeCity.Win.Editors.GcNumber).Value = CDec(.ActiveSheet.Cells(PI_Row, PI_Col).Value)
                    ElseIf TypeOf m_curEditor Is GrapeCity.Win.Editors.GcDateTime Then
                        ' Date editors receive the displayed text with every "/" removed, so a
                        ' value shown with slashes is passed as digits only.
                        CType(m_curEditor, GrapeCity.Win.Editors.GcDateTime).Text = Replace(.ActiveSheet.Cells(PI_Row, PI_Col).Text, "/", "")
                    Else
                        ' Any other non-combo editor takes the cell's display text unchanged.
                        m_curEditor.Text = .ActiveSheet.Cells(PI_Row, PI_Col).Text
                    End If
                End If

                '系列名,入金グループ
                If m_curEditor Is cboItiranKeisyoNm OrElse _
                    m_curEditor Is cboItiranNyukinGrpKbn Then
                    ' Among combo boxes only these two are filled with the cell text; other combo
                    ' boxes keep whatever SetEditor left in them.
                    m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
                End If

                'エディタの位置設定
                Dim mrc As System.Drawing.Rectangle = SpdComm.GetCellRectangle(spdMaster, .ActiveSheet, PI_Row, PI_Col)
                ' The editor is inset 2 pixels on each side of the cell. Example: a cell at (50,
                ' 30) of size 100 x 20 gives an editor at (52, 32) of size 96 x 16.
                m_curEditor.Top = mrc.Top + 2
                m_curEditor.Left = mrc.Left + 2
                m_curEditor.Width = mrc.Width - 4
                m_curEditor.Height = mrc.Height - 4

            End With

            ' Bringing the editor to the front keeps it above the grid it overlays.
            m_curEditor.BringToFront()
            m_curEditor.Show()

            'フォーカス設定
            Me.ActiveControl = m_curEditor

        Catch ex As Exception

            Dim mtStackTrace As New StackTrace
            Dim mtStackFrame As StackFrame
            mtStackFrame = mtStackTrace.GetFrame(0)

            mtErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                            mtStackFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                            mtStackFrame.GetMethod.Name
        Finally
            If mtErrMsg <> "" Then
                MessageBox.Show(mtErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' Whatever the outcome, focus ends on the editor when one was set up, otherwise on the
            ' grid.
            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMaster
            End If

        End Try

    End Sub

    ''' <summary>
    ''' エディタ表示位置とサイズ変更
    ''' </summary>
    Private Sub ResizeEditor()
        ' This runs after size changes and after scrolling; the scroll handlers call it only when
        ' the current cell lies outside the frozen columns or rows, which do not move.
        Dim mrc As System.Drawing.Rectangle = SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, m_curRow, m_curCol)
        With mrc
            ' A left or top edge at or below 0 is treated as the cell being out of view, so the
            ' editor is hidden rather than drawn over the headers.
            If .Left <= 0 Or .Top <= 0 Then
                HideEditor(True)
            ElseIf m_curEditor Is Nothing Then
                ' With no editor yet, ShowEditor is used, so the range and permission checks run
                ' again for the remembered cell.
                ShowEditor(m_curRow, m_curCol)
            Else
                ' The same 2-pixel inset as in ShowEditor keeps the editor inside the cell
                ' borders.
                m_curEditor.Top = .Top + 2
                m_curEditor.Left = .Left + 2
                m_curEditor.Width = .Width - 4
                m_curEditor.Height = .Height - 4
            End If
        End With
    End Sub

#End Region 'スプレッドエディタ制御

End Class
