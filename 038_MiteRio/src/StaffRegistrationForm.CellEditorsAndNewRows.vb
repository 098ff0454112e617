' Handles in-place editing of the master grid spdMaster, whose sheet is one of three kinds: office
' (Division), department (Buka) or staff (Tanto). The SetEditor routines choose, for the active
' cell, which floating input control edits it and store that control in m_curEditor, or store
' Nothing when the cell may not be edited. HideEditor writes the editor's value back through
' CellUpdateFromEditor and then clears m_curEditor. When a value changes, the row is flagged and
' its header is coloured, and an edit on the last row appends a fresh default row through the
' SpdAddRow functions. Every routine reads the shared position fields m_curSht, m_curRow and
' m_curCol, so these must already point at the cell being handled. The ShowSetumei routines fill
' lblSetumei with help text for the column, and they build the length limits in that text from the
' editors' MaxLength.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Partial Public Class StaffRegistrationForm
    Inherits FRM_COM01_001

#Region "定数"

#End Region

    '事業所マスタ情報セット
    '部課マスタ情報セット
#Region "フォームレベル変数"
    '現在のシート
    '現在の行
    '現在の列
    '入力コントロール（MODE=始の時は更新したいセルの列インデックスを指定する）
    '変更区分列
    '削除フラグ列
    '名称列
    '略名列
    '弥生部門

#End Region

#Region "イベントレベル関数"

    ''' <summary>
    ''' spdMasterのActiveCellに応じたエディタセット:事業所
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetEditorJigyou()
        ' Cells that SpdComm reports as locked get no editor, so the caller shows nothing and
        ' HideEditor later returns at once.
        If Not SpdComm.GetCellState_Editable(spdMaster.ActiveSheet, m_curRow, m_curCol) Then
            m_curEditor = Nothing
            Exit Sub
        End If

        Select Case m_curCol
            Case 2
                ' The code is editable only while column 10 is blank. ShowSetumeiJigyou labels
                ' column 10 as the registration timestamp, so only unregistered rows qualify.
                If spdMaster.ActiveSheet.Cells(m_curRow, 10).Text = "" Then
                    m_curEditor = txtItiranCd
                Else
                    m_curEditor = Nothing
                End If

            Case 3
                m_curEditor = txtItiranNm

            Case 4
                m_curEditor = txtItiranRm

            ' txtItiranStr is shared between sheets and reconfigured on every use. The staff sheet
            ' sets it to 40 characters, or to 50 with format "H" and IME off, so these three
            ' settings must be restored here each time.
            Case 5, 6, 7, 8, 9
                txtItiranStr.MaxLength = 50
                txtItiranStr.ImeMode = ImeMode.Hiragana
                txtItiranStr.Format = ""
                m_curEditor = Me.txtItiranStr

            Case Else
                m_curEditor = Nothing
        End Select

    End Sub
    ''' <summary>
    ''' spdMasterのActiveCellに応じたエディタセット:部課
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetEditorBuka()
        If Not SpdComm.GetCellState_Editable(spdMaster.ActiveSheet, m_curRow, m_curCol) Then
            m_curEditor = Nothing
            Exit Sub
        End If

        Select Case m_curCol
            Case 3
                '事業所
                SetItiranCboListBuka(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo
            Case 4
                '部課コード
                If spdMaster.ActiveSheet.Cells(m_curRow, 10).Text = "" Then
                    m_curEditor = txtItiranCd
                Else
                    m_curEditor = Nothing
                End If
            Case 5
                '部課フルネーム
                m_curEditor = txtItiranNm
            Case 6
                '部課略名
                m_curEditor = txtItiranRm
            Case 7
                '弥生部門
                m_curEditor = txtItiranYayoiBmn
            Case 8
                '奉行部門
                m_curEditor = txtItiranBugyoBmn_i
            Case 9
                '大蔵大臣部門
                m_curEditor = txtItiranDaijinBmn

            Case Else
                m_curEditor = Nothing
        End Select

    End Sub
    ''' <summary>
    ''' spdMasterのActiveCellに応じたエディタセット:担当者
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetEditorTanto()
        If Not SpdComm.GetCellState_Editable(spdMaster.ActiveSheet, m_curRow, m_curCol) Then
            m_curEditor = Nothing
            Exit Sub
        End If

        Select Case m_curCol
            Case 2
                '部課コード
                Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Buka
                m_curEditor = txtItiranMstCd

            Case 4
                '担当者コード
                If spdMaster.ActiveSheet.Cells(m_curRow, 25).Text = "" Then
                    m_curEditor = txtItiranCd
                Else
                    m_curEditor = Nothing
                End If

            Case 5
                '担当者氏名
                m_curEditor = txtItiranNm

            Case 6
                '担当者フリガナ
                m_curEditor = txtItiranRm

            Case 7
                'E-Mail
                m_curEditor = txtItiranAlpha

            Case 8
                '計員情報
                txtItiranStr.MaxLength = 40
                txtItiranStr.ImeMode = ImeMode.Hiragana
                txtItiranStr.Format = ""
                m_curEditor = txtItiranStr

            Case 9
                '担当者パスワード
                If FK01.gstrInpMan.Trim = "9999" Or FK01.gstrInpMan.Trim = spdMaster.ActiveSheet.Cells(m_curRow, 4).Text.Trim Then
                    m_curEditor = txtItiranTanPass
                End If

            Case 11, 13, 15, 17 'ログイン時のスケジュール画面と機能権限の設定
                '周船運用閲覧、周船運用入力, お知らせ周船運用, カスタマイズ登録
                m_curEditor = cboItiranCombo
                SetItiranCboListTanto(m_curRow, m_curCol)

            Case 20, 21 'メール入力項目
                ' The mail columns take half-width input with IME disabled, up to 50 characters.
                txtItiranStr.ImeMode = ImeMode.Disable
                txtItiranStr.MaxLength = 50
                txtItiranStr.Format = "H"
                m_curEditor = txtItiranStr

            Case 22
                ' Column 22 reuses the password box, widened to 100 characters.
                ' CellUpdateFromEditor pads this column to 100 with spaces.
                txtItiranTanPass.ImeMode = ImeMode.Disable
                txtItiranTanPass.MaxLength = 100
                txtItiranTanPass.Format = "H"
                m_curEditor = txtItiranTanPass

            Case 19
                '重要度の設定
                m_curEditor = cboItiranCombo
                SetItiranCboListTanto(m_curRow, m_curCol)

            Case 24
                '承認機能を使う
                SetItiranCboListTanto(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case Else
                m_curEditor = Nothing
        End Select

    End Sub
    ''' <summary>
    ''' 入力補助コントロールを隠す
    ''' </summary>
    ''' <param name="PI_SpdFocus">TRUE:ワークシート上にフォーカスを設定する(デフォルト), FALSE:フォーカス変更しない</param>
    ''' <remarks></remarks>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim wkStr As String = ""

        Try
            ' Calling this without an active editor does nothing, so it can be invoked repeatedly.
            If m_curEditor Is Nothing Then Exit Sub

            'エディタの値をCellにセット
            CellUpdateFromEditor()

            'スプレッドにフォーカスを移動してからHideすることでフォーカス移動に伴うイベントの連鎖発生を止める
            Me.ActiveControl = spdMaster
            m_curEditor.Hide()
            If PI_SpdFocus Then
                Me.ActiveControl = spdMaster
            End If
            ' Clearing the field marks that no editor is open. CellUpdateFromEditor and a second
            ' HideEditor then return early.
            m_curEditor = Nothing

        Catch ex As Exception
            ' Frame 0 is this method. The message built here is shown by the Finally block, so an
            ' error appears as a dialog and is not thrown on.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wkStr = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name
        Finally
            If Not wkStr = "" Then
                MessageBox.Show(wkStr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' エディタの値をspdMaster.ActiveCellにセット
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CellUpdateFromEditor()
        Dim wkStr As String = ""
        Dim wkChgFlg As Boolean = False

        Try
            If m_curEditor Is Nothing Then Exit Sub

            ' Moving focus to txtDummy and back runs the editor's leave and enter handling before
            ' its Text is read.
            Me.ActiveControl = txtDummy
            Me.ActiveControl = m_curEditor

            With spdMaster.ActiveSheet
                ' Combo columns keep the code one column to the left of the shown name. For
                ' example, on the department sheet, column 3 holds the office name and column 2
                ' its code. A change is detected by comparing that code cell with the selected
                ' item's Tag.
                If TypeOf m_curEditor Is GcComboBox Then
                    'コンボボックスの場合
                    Dim wkCbo As GcComboBox = DirectCast(m_curEditor, GcComboBox)
                    '値が変わってるか？
                    If Not .Cells(m_curRow, m_curCol - 1).Text = CStr(wkCbo.SelectedItem.Tag) Then
                        '値が変わった
                        wkChgFlg = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                        .Cells(m_curRow, m_curCol - 1).Text = CStr(wkCbo.SelectedItem.Tag)
                    End If
                Else
                    '値が変わってるか？
                    If spdMaster.ActiveSheetIndex = 2 AndAlso m_curCol = 9 OrElse m_curCol = 22 Then
                        If Not spdMaster.ActiveSheet.Cells(m_curRow, m_curCol).Value Is Nothing Then
                            If Not CType(spdMaster.ActiveSheet.Cells(m_curRow, m_curCol).Value, String).Trim = m_curEditor.Text.Trim Then
                                wkChgFlg = True
                            End If
                        Else
                            If Not .Cells(m_curRow, m_curCol).Text = m_curEditor.Text Then
                                wkChgFlg = True
                            End If
                        End If
                    Else
                        If Not .Cells(m_curRow, m_curCol).Text = m_curEditor.Text Then
                            wkChgFlg = True
                        End If
                    End If



                    Select Case m_curSht
                        Case SheetKind.Tanto
                            If m_curCol = 2 Then
                                ' The code-box lookup runs on every write-back of column 2,
                                ' changed or not, and refreshes the name in column 3.
                                txtItiranMstCd.CdCheck()
                                .Cells(m_curRow, m_curCol + 1).Value = txtItiranMstCd.m_Rm
                            End If
                    End Select

                    If wkChgFlg Then
                        If m_curEditor Is txtItiranYayoiBmn OrElse m_curEditor Is txtItiranBugyoBmn OrElse m_curEditor Is txtItiranBugyoBmn_i OrElse m_curEditor Is Me.txtItiranDaijinBmn Then
                            ' The accounting department editors are written untrimmed. All other
                            ' editors are trimmed before being stored.
                            .Cells(m_curRow, m_curCol).Text = m_curEditor.Text
                        ElseIf m_curEditor Is txtItiranBugyoBmn Then
                            .Cells(m_curRow, m_curCol).Text = m_curEditor.Text.PadLeft(4)
                        Else
                            .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                        End If
                        '名称→略名
                        If m_curCol = m_nmCol And Not Trim(m_curEditor.Text) = "" And Trim(.Cells(m_curRow, m_rmCol).Text) = "" Then
                            Me.txtItiranRm.Text = Trim(m_curEditor.Text)
                            .Cells(m_curRow, m_rmCol).Text = Me.txtItiranRm.Text
                        End If
                        '名称→弥生部門
                        If m_curSht = SheetKind.Buka And .Columns(7).Visible Then
                            ' This runs only while column 7 is visible. If the name is non-blank
                            ' and the m_trkCol cell is empty, the name is also copied into column
                            ' 7.
                            If m_curCol = m_nmCol And Not Trim(m_curEditor.Text) = "" And Trim(.Cells(m_curRow, m_trkCol).Text) = "" Then
                                Me.txtItiranYayoiBmn.Text = Trim(m_curEditor.Text)
                                .Cells(m_curRow, 7).Text = Me.txtItiranYayoiBmn.Text
                            End If
                        End If

                        If m_curSht = SheetKind.Tanto Then
                            If m_curCol = 9 Then
                                'JKNすべての担当者に初期パスワードをセットする、表示されているのは全部スペースなので誰も変更なし＝初期パス
                                If Not Trim(m_curEditor.Text) = "" Then
                                    ' A non-blank password is padded with spaces to 8 characters,
                                    ' so "ab" becomes "ab" followed by six spaces. PadRight never
                                    ' shortens, so longer input stays as typed. A blank entry is
                                    ' stored as is.
                                    .Cells(m_curRow, 9).Value = Me.txtItiranTanPass.Text.PadRight(8, CChar(" "))
                                Else
                                    .Cells(m_curRow, 9).Value = Me.txtItiranTanPass.Text
                                End If
                            End If
                        End If

                        If m_curSht = SheetKind.Tanto Then
                            If m_curCol = 22 Then

                                'JKNすべての担当者に初期パスワードをセットする、表示されているのは全部スペースなので誰も変更なし＝初期パス
                                If Not Trim(m_curEditor.Text) = "" Then
                                    ' Same padding rule for column 22, with a width of 100.
                                    .Cells(m_curRow, 22).Value = Me.txtItiranTanPass.Text.PadRight(100, CChar(" "))
                                Else
                                    .Cells(m_curRow, 22).Value = Me.txtItiranTanPass.Text
                                End If
                            End If
                        End If
                    End If
                End If

                If wkChgFlg Then
                    ' Setting the change-flag column to "1" marks this row for saving. The row
                    ' header colour shows the change on screen.
                    .Cells(m_curRow, m_chgCol).Value = "1"

                    '色替え対象セットはエディタを隠す時点で行う
                    .RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow
                    '最終行
                    If m_curRow = .RowCount - 1 Then

                        Select Case m_curSht
                            Case SheetKind.Division
                                If SpdAddRowJigyou() < 0 Then GoTo ExitPath
                            Case SheetKind.Buka
                                If SpdAddRowBuka() < 0 Then GoTo ExitPath
                            Case SheetKind.Tanto
                                If SpdAddRowTanto() < 0 Then GoTo ExitPath
                        End Select

                    End If

                    '一覧変更モードON
                    SubChangeMode(MyMode.ItiranChanged)
                End If

            End With

ExitPath:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wkStr = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name
        Finally
            If Not wkStr = "" Then
                MessageBox.Show(wkStr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

#Region "サブルーチン"

    ''' <summary>
    ''' 指定行の背景色をセット
    ''' </summary>
    ''' <param name="PI_Row">セットする行インデックス</param>
    ''' <remarks></remarks>
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)
        Dim wkStr As String = ""

        Try
            With spdMaster.ActiveSheet
                ' A row whose delete check is on has every cell to the right of the check column
                ' locked and painted in the deleted-row colour.
                If CType(.Cells(PI_Row, m_delCol).Value, Boolean) = True Then
                    SpdComm.SetCellState(spdMaster.ActiveSheet, PI_Row, m_delCol + 1, PI_Row, .ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                    .Cells(PI_Row, m_delCol + 1, PI_Row, .ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor
                    '色替え対象セットはエディタを隠す時点で行う
                    .RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow
                ElseIf m_curSht = SheetKind.Division Then
                    '色替え対象セットはエディタを隠す時点で行う

                    If SetSpdCellLockJigyou(PI_Row, PI_Row, wkStr) < 0 Then Exit Sub
                ElseIf m_curSht = SheetKind.Buka Then
                    '色替え対象セットはエディタを隠す時点で行う
                    If SetSpdCellLockBuka(PI_Row, PI_Row, wkStr) < 0 Then Exit Sub

                ElseIf m_curSht = SheetKind.Tanto Then
                    '色替え対象セットはエディタを隠す時点で行う
                    If SetSpdCellLockTanto(PI_Row, PI_Row, wkStr) < 0 Then Exit Sub
                    ' Other users' rows lose edit access to the password columns 9 and 22, unless
                    ' the login user is "9999".
                    If Not FK01.gstrInpMan.Trim = "9999" AndAlso Not FK01.gstrInpMan.Trim = .Cells(PI_Row, 4).Text.Trim Then
                        SpdComm.SetCellState(spdMaster.ActiveSheet, PI_Row, 9, PI_Row, 9, SpdComm.genmCellState.UnEditable_Skip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, PI_Row, 22, PI_Row, 22, SpdComm.genmCellState.UnEditable_Skip)
                    End If
                End If
            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wkStr = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name
        Finally
            If Not wkStr = "" Then
                MessageBox.Show(wkStr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 一覧（検索結果）の表示:事業所
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SpdAddRowJigyou() As Integer
        Dim wkStr As String = ""
        ' -255 is the failure result. It becomes 0 only after the new row has been locked
        ' successfully, so an exception also returns -255.
        Dim wkRow As Integer = -255

        Try
            ' Without add permission the function returns 0, which CellUpdateFromEditor treats as
            ' success, and no row is added.
            If m_kengenAdd = False Then
                Return 0
            End If

            With spdMaster.ActiveSheet
                ' Appending at RowCount puts the new row at the end, so RowCount - 1 is its index.
                .AddRows(spdMaster.ActiveSheet.RowCount, 1)

                Dim TargetRow As Integer = .RowCount - 1
                .Cells(TargetRow, 1).StyleName = C_STYLENAME_DELCHK
                .Cells(TargetRow, 2, TargetRow, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                ' Column 13 is the update counter in the help text, so a new row starts it at "0".
                .Cells(TargetRow, 13).StyleName = C_STYLENAME_INTEGER
                .Cells(TargetRow, 13).Text = "0"

                If SetSpdCellLockJigyou(TargetRow, TargetRow, wkStr) < 0 Then
                    ' Returning here still runs the Finally block, which shows any message
                    ' SetSpdCellLockJigyou placed in wkStr.
                    Return wkRow
                End If
            End With

            'ここまで

            wkRow = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wkStr = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name
        Finally
            If Not wkStr = "" Then
                MessageBox.Show(wkStr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return wkRow
    End Function
    ''' <summary>
    ''' 一覧（検索結果）の表示:部課
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SpdAddRowBuka() As Integer
        Dim wkStr As String = ""
        Dim wkRow As Integer = -255

        Try
            If m_kengenAdd = False Then
                Return 0
            End If

            With spdMaster.ActiveSheet
                '末尾に空行追加
                .AddRows(spdMaster.ActiveSheet.RowCount, 1)
                Dim TargetRow As Integer = .RowCount - 1
                .Cells(TargetRow, 1).StyleName = C_STYLENAME_DELCHK
                .Cells(TargetRow, 2, TargetRow, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(TargetRow, 13).StyleName = C_STYLENAME_INTEGER

                ' Columns 8 and 9 hold the numeric department codes and are right-aligned.
                .Cells(TargetRow, 8).StyleName = C_STYLENAME_TEXT_RIGHT '弥生部門
                .Cells(TargetRow, 9).StyleName = C_STYLENAME_TEXT_RIGHT

                ' A new department defaults to the first office entry in m_jgData. Its code goes
                ' in column 2 and its name in column 3, matching the combo's code/name pair.
                .Cells(TargetRow, 2).Text = m_jgData(0).CD
                .Cells(TargetRow, 3).Text = m_jgData(0).RM
                .Cells(TargetRow, 13).Text = "0"

                If SetSpdCellLockBuka(TargetRow, TargetRow, wkStr) < 0 Then
                    Return wkRow
                End If
            End With
            'ここまで

            wkRow = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wkStr = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name
        Finally
            If Not wkStr = "" Then
                MessageBox.Show(wkStr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return wkRow
    End Function
    ''' <summary>
    ''' 一覧（検索結果）の表示:担当者
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SpdAddRowTanto() As Integer
        Dim wkStr As String = ""
        Dim wkRow As Integer = -255

        Try

            If m_kengenAdd = False Then
                Return 0
            End If

            With spdMaster.ActiveSheet
                '末尾に空行追加
                .AddRows(.RowCount, 1)

                Dim TargetRow As Integer = .RowCount - 1
                .Cells(TargetRow, 1).StyleName = C_STYLENAME_DELCHK
                .Cells(TargetRow, 2, TargetRow, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                .Cells(TargetRow, 28).StyleName = C_STYLENAME_INTEGER

                '誰でも設定された初期画面を表示するように仕様変更
                .Cells(TargetRow, 2).Text = m_bkData(0).CD '初期はすべての部課
                .Cells(TargetRow, 3).Text = m_bkData(0).RM '初期はすべての部課

                ' Option Strict is off, so the integer 1 is converted to the string "1" here.
                Dim initCode As String = 1
                .Cells(TargetRow, 23).Text = initCode  '初期画面　休暇状況

                ' Column 24 shows the display name that m_listSiyoKbn maps to the code in column
                ' 23.
                .Cells(TargetRow, 24).Text = MstDef.GetValListNm(m_listSiyoKbn, initCode)

                .Cells(TargetRow, 28).Text = "0"


                '必要ならテキストも明示的にセットする
                .Cells(TargetRow, 10).Text = "0"
                ' Each combo pair in columns 10 to 19 starts as code "0" with the not-set text
                ' shown. CellUpdateFromEditor compares that code cell when a combo is used.
                .Cells(TargetRow, 11).Text = C_APPROVAL_COMBO_NOTSET
                .Cells(TargetRow, 12).Text = "0"
                .Cells(TargetRow, 13).Text = C_APPROVAL_COMBO_NOTSET
                .Cells(TargetRow, 14).Text = "0"
                .Cells(TargetRow, 15).Text = C_APPROVAL_COMBO_NOTSET
                .Cells(TargetRow, 16).Text = "0"
                .Cells(TargetRow, 17).Text = C_APPROVAL_COMBO_NOTSET
                .Cells(TargetRow, 18).Text = "0"
                .Cells(TargetRow, 19).Text = C_APPROVAL_COMBO_NOTSET

                ' The fixed columns 49 to 58 and 69 to 78 are initialised to 0 or an empty string,
                ' so a new row carries no empty values in them.
                .Cells(TargetRow, 49).Value = 0
                .Cells(TargetRow, 50).Value = 0
                .Cells(TargetRow, 51).Value = 0
                .Cells(TargetRow, 52).Value = 0
                .Cells(TargetRow, 53).Text = ""
                .Cells(TargetRow, 54).Text = ""
                .Cells(TargetRow, 55).Value = 0
                .Cells(TargetRow, 56).Value = 0
                .Cells(TargetRow, 57).Text = ""
                .Cells(TargetRow, 58).Text = ""

                .Cells(TargetRow, 69).Value = 0
                .Cells(TargetRow, 70).Value = 0
                .Cells(TargetRow, 71).Value = 0
                .Cells(TargetRow, 72).Value = 0
                .Cells(TargetRow, 73).Text = ""
                .Cells(TargetRow, 74).Text = ""
                .Cells(TargetRow, 75).Value = 0
                .Cells(TargetRow, 76).Value = 0
                .Cells(TargetRow, 77).Text = ""
                .Cells(TargetRow, 78).Text = ""

                ' The lock layout for the staff sheet is applied last, after all default values
                ' are in place.
                If SetSpdCellLockTanto(TargetRow, TargetRow, wkStr) < 0 Then
                    Return wkRow
                End If
            End With
            'ここまで

            wkRow = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wkStr = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name
        Finally
            If Not wkStr = "" Then
                MessageBox.Show(wkStr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return wkRow
    End Function
    ''' <summary>
    ''' 説明書き表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, _
                            ByVal PI_Col As Integer)
        ' Dispatches on the current sheet kind. An unknown kind leaves the label unchanged.
        Select Case m_curSht
            Case SheetKind.Division
                ShowSetumeiJigyou(PI_Row, PI_Col)
            Case SheetKind.Buka
                ShowSetumeiBuka(PI_Row, PI_Col)
            Case SheetKind.Tanto
                ShowSetumeiTanto(PI_Row, PI_Col)

        End Select

    End Sub
    ''' <summary>
    ''' 説明書き表示:事業所
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowSetumeiJigyou(ByVal PI_Row As Integer, _
                                  ByVal PI_Col As Integer)

        Select Case PI_Col
            Case 1
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"
            Case 2
                ' The stated limits come from each editor's MaxLength, so the help text follows
                ' the control settings. For example, a MaxLength of 50 reads as 25 full-width or
                ' 50 half-width characters. Because "/" produces a Double, an odd length such as
                ' 25 would show 12.5.
                lblSetumei.Text = "【事業所ｺｰﾄﾞ】必須入力です。新規登録時のみ半角英数字" & txtItiranCd.MaxLength & "文字まで指定できます。登録後の変更はできません"
            Case 3
                lblSetumei.Text = "【事業所名】必須入力です。全角" & txtItiranNm.MaxLength / 2 & "文字、半角" & txtItiranNm.MaxLength & "文字まで指定できます"
            Case 4
                lblSetumei.Text = "【事業所略名】必須入力です。全角" & txtItiranRm.MaxLength / 2 & "文字、半角" & txtItiranRm.MaxLength & "文字まで指定できます"
            Case 5 To 9
                ' The help text reads the current MaxLength of the shared txtItiranStr, which
                ' SetEditorJigyou sets to 50 for these columns.
                lblSetumei.Text = "【文書印字】見積書、納品書などの名称、住所部分に出力します。全角" & txtItiranStr.MaxLength / 2 & "文字、半角" & txtItiranStr.MaxLength & "文字まで指定できます"

            Case 10
                lblSetumei.Text = "【登録日時】登録日時です"
            Case 11
                lblSetumei.Text = "【更新日時】最終更新日時です"
            Case 12
                lblSetumei.Text = "【登録担当者】このデータを登録した担当者のコードです"
            Case 13
                lblSetumei.Text = "【更新回数】更新された回数です"
            Case Else
                ' Columns without a case clear the help text.
                lblSetumei.Text = ""
                Exit Sub
        End Select

    End Sub
    ''' <summary>
    ''' 説明書き表示:部課
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowSetumeiBuka(ByVal PI_Row As Integer, _
                                ByVal PI_Col As Integer)

        Select Case PI_Col

            Case 1
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"

            ' Column 2, which holds the office code behind this combo, has no case here, so it
            ' shows an empty help line.
            Case 3
                lblSetumei.Text = "【事業所】必須入力です。部課が属する事業所を設定してください。"
            Case 4
                lblSetumei.Text = "【部課ｺｰﾄﾞ】必須入力です。新規登録時のみ半角英数字" & txtItiranCd.MaxLength & "文字まで指定できます。登録後の変更はできません"

            Case 5
                lblSetumei.Text = "【部課名】必須入力です。全角" & txtItiranNm.MaxLength / 2 & "文字、半角" & txtItiranNm.MaxLength & "文字まで指定できます"
            Case 6
                lblSetumei.Text = "【部課y略名】必須入力です。全角" & txtItiranRm.MaxLength / 2 & "文字、半角" & txtItiranRm.MaxLength & "文字まで指定できます"
            Case 7
                lblSetumei.Text = "【弥生部門】弥生会計に転記する際の部門です。全角" & txtItiranYayoiBmn.MaxLength / 2 & "文字、半角" & txtItiranYayoiBmn.MaxLength & "文字まで指定できます"
            Case 8

                ' The accounting department columns are described as numeric, and the allowed
                ' digit count is taken from each editor's MaxLength.
                lblSetumei.Text = "【奉行部門】勘定奉行iに転記する際の部門です。数字" & txtItiranBugyoBmn_i.MaxLength & "文字まで指定できます"

            Case 9
                lblSetumei.Text = "【大蔵大臣部門】大蔵大臣に転記する際の部門です。数字" & Me.txtItiranDaijinBmn.MaxLength & "文字まで指定できます"

            Case 10
                lblSetumei.Text = "【登録日時】登録日時です"
            Case 11
                lblSetumei.Text = "【更新日時】最終更新日時です"
            Case 12
                lblSetumei.Text = "【登録担当者】このデータを登録した担当者のコードです"
            Case 13
                lblSetumei.Text = "【更新回数】更新された回数です"
            Case Else
                lblSetumei.Text = ""
                Exit Sub
        End Select

    End Sub

#End Region

End Class
