' Fills the grid's in-place combo box with the choices for the setting on a row, turns Enter,
' arrow, Home and End presses in the overlay editors (text, number, date, master-code and combo)
' into cell-to-cell moves on spdMain, and starts the background load of the list. Each move hides
' the current editor with HideEditor(True), works out a target cell from m_curRow and m_curCol,
' and then calls ShowEditor there. Those two fields must therefore name the cell the editor
' currently covers. Tab pressed in an overlay editor is sent to the next tab stop after the grid.
' Each method catches its own exceptions and reports them in a message box titled 運用設定 instead of
' letting them propagate.
Imports FarPoint.Win.Spread
Imports FarPoint.CalcEngine
Imports FarPoint.Win.Spread.CellType
Imports System.Reflection
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Misc.Extensions
Imports GrapeCity.Win.Spreadsheet
Imports GrapeCity.Spreadsheet.Data

Partial Public Class FRM_C15_001
    Inherits FRM_COM01_001

#Region "コンボ選択追加用"
    ''' <summary>コンボ選択追加用</summary>
    ''' <remarks></remarks>
    Private Sub SetItiranCboList(ByVal PI_UnyoKey As String, ByVal PI_Row As Integer)
        ' Stays empty unless the Catch fills it; the Finally block treats a non-empty value as the
        ' signal to show the error.
        Dim sErrFlg As String = ""
        Dim j As Integer
        Dim tList As List(Of MstDef.gtypValList) = Nothing
        Try
            ' Clearing first means a key with no matching Case leaves the combo empty rather than
            ' still holding the previous row's choices.
            cboItiranCombo.Items.Clear()
            ' Several keys share one list: every on/off style setting, every approval key and
            ' FB_NYUKIN_TESURYO_AUTO map to m_listSuruSinai, and the three decimal-digit display
            ' keys share m_listSyosuKeta.
            Select Case PI_UnyoKey
                Case "ZEI_SANSYUTU"
                    tList = m_listZeiSansyutu
                Case "ZEI_KEISAN"
                    tList = m_listZeiKeisan
                Case "KAZEI_URI_CD"
                    tList = m_listKazeiUriCd
                Case "KAZEI_SIR_CD"
                    tList = m_listKazeiSirCd
                Case "HIKZI_URI_CD"
                    tList = m_listHikziUriCd
                Case "HIKZI_SIR_CD"
                    tList = m_listHikziSirCd
                Case "INP_TAN_KBN"
                    tList = m_listInpTanKbn
                Case "YUKOUZAIKO_KBN"
                    tList = m_listYukoZaikoKbn
                Case "TOKHIN_TANKA_KBN"
                    tList = m_listTokhinTankaKbn
                Case "SIRHIN_TANKA_KBN"
                    tList = m_listSirhinTankaKbn
                Case "TANA_HOU"
                    tList = m_listTanaHou
                Case "CALC_LAST_SIR_TNK"
                    tList = m_listCalcLastSirTnk
                Case "GENKA_HOU"
                    tList = m_listGenkaHou
                Case "ZAIKO_KJN"
                    tList = m_listZaikoKjn
                Case "KNSK_INIT_JIGYOU"
                    tList = m_listKnskInitJigyou
                Case "KNSK_INIT_URI_NOUNYU"
                    tList = m_listKnskInitUriNounyu
                Case "KNSK_INIT_URI_HIN"
                    tList = m_listKnskInitUriHin
                Case "KNSK_INIT_SIR_CHOKUSO"
                    tList = m_listKnskInitSirChokuso
                Case "KNSK_INIT_SIR_HIN"
                    tList = m_listKnskInitSirHin
                Case "DENPYO_KENSAKU_INIT_ON"
                    tList = m_listSuruSinai
                Case "TANKA_SYOSU_DISP",
                    "SUR_SYOSU_DISP",
                    "JUR_SYOSU_DISP"
                    tList = m_listSyosuKeta
                Case "USE_SOUKO",
                    "USE_IRISU_CASE",
                    "USE_RELAY_SOUKO_HENKO",
                    "USE_NYUKN_KESI",
                    "USE_SHA_KESI",
                    "SIHAKYOKA_KBN",
                    "JYU_YOSHIN_CHECK",
                    "HYOJI_SETTEI_TANTO",
                    "PRIORITY_YUKOZAIKO",
                    "JYU_USE_MITGENKA",
                    "JYU_USE_DOJIHTU",
                    "URI_AUTO_SYUKKAKBN",
                    "URI_HISSU_JYUNO",
                    "URI_USE_JYUGENKA",
                    "URI_USE_DOJISIR",
                    "HTU_HISSU_JYUNO",
                    "SIR_HISSU_HTUNO",
                    "SIR_AUTO_SYUKKAKBN",
                    "PRD_USE_DOJIHTU",
                    "USE_ZEIDENPYU",
                    "USE_GENKA_TO_TANKA"
                    tList = m_listSuruSinai
                Case "CHECK_GENKAWARE",
                    "CHECK_ZAIKO",
                    "CHECK_YOSINGAKU"
                    tList = m_listCheck3Type
                Case "PRD_KAISO_COUNT"
                    tList = m_listPrdKaisoCount
                Case "MIT_APPROVAL_DENPYO",
                    "JYU_APPROVAL_DENPYO",
                    "URI_APPROVAL_DENPYO",
                    "HTU_APPROVAL_DENPYO",
                    "SIR_APPROVAL_DENPYO"
                    tList = m_listSuruSinai
                Case "FB_NYUKIN_FORMAT"
                    tList = m_listFbNyukinFormat
                Case "FB_NYUKIN_SEARCH_SEQSK"
                    tList = m_listFbNyukinSearch
                Case "FB_NYUKIN_TESURYO_AUTO"
                    tList = m_listSuruSinai
            End Select

            ' tList is still Nothing for an unrecognised key, so nothing is added, but the
            ' position step below still runs.
            If tList IsNot Nothing Then
                For j = 0 To tList.Count - 1
                    ' Each item shows the entry's nm as its caption, while Tag (set next) holds
                    ' the entry's value, so caption and code are kept apart on the same item.
                    cboItiranCombo.Items.Add(New GrapeCity.Win.Editors.ListItem(New GrapeCity.Win.Editors.SubItem(tList.Item(j).nm, "", ContentAlignment.MiddleLeft, False, True)))
                    cboItiranCombo.Items(cboItiranCombo.Items.Count - 1).Tag = tList.Item(j).value
                Next
            End If
            'コンボの位置調整
            FK04.FK04_GetComboSelectIndex(cboItiranCombo, spdMain.ActiveSheet.Cells(PI_Row, 4).Text, True, 0, 0)

        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is the current method, so the message ends with
            ' this form's type name and this method's name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrFlg = ex.Message & vbCrLf & vbCrLf & _
                         sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                         sf.GetMethod.Name
        Finally
            'エラー出力
            If sErrFlg <> "" Then
                MessageBox.Show(sErrFlg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

#Region "一覧用テキスト"
    ''' <summary>一覧用テキスト</summary>
    ''' <remarks></remarks>
    Private Sub txtJigyouCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtItiranStr.KeyDown, txtItiranNum.KeyDown, txtItiranDate.KeyDown, txtItiranMstCd.KeyDown, cboItiranCombo.KeyDown
        ' All five overlay editors share this one handler, so the same navigation rules apply
        ' whichever editor is showing.
        Call FncItiranKeyDown(sender, e)
    End Sub
    ''' <summary>
    ''' Tab goes through dialog-key processing and never reaches KeyDown, so it is caught here. When
    ''' the focused control's name starts with txtItiran or cboItiran, focus goes to the next tab
    ''' stop after spdMain, wrapping at the end. Returning True stops the default Tab handling.
    ''' Other keys and other controls fall through to the base class.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            If keyData = Keys.Tab Then
                Me.SelectNextControl(Me.spdMain, True, True, True, True)
                Return True
            End If
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' Returns e.Handled, which is True only when a move was started. Every early Exit Try leaves
    ''' Handled False, so the editor keeps the key, for example to move its caret inside the text.
    ''' Each move keeps the same order: mark handled, hide the editor, pick the target, then show
    ''' the editor.
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) As Boolean
        Dim sErr As String = ""
        Dim intRow As Integer
        Dim intCol As Integer
        Dim intn As Integer
        Dim intIdx As Integer
        Try
            ' While a drop-down list is open, the keys belong to the list (Up and Down pick items,
            ' Enter confirms), so no cell navigation is done.
            If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
                Exit Try
            End If

            Select Case e.KeyCode
                Case Keys.Enter
                    ' Modified presses such as Shift+Enter or Ctrl+Down are left to the editor;
                    ' this check is repeated for every key below.
                    If e.Control = False And e.Alt = False And e.Shift = False Then

                        ' Marking the key handled before the editor is hidden keeps the editor
                        ' from also acting on it.
                        e.Handled = True

                        'ｴﾃﾞｨﾀ非表示
                        HideEditor(True)

                        'セル移動（Enterの動き）
                        SpdComm.SubSearchNextCell(spdMain.ActiveSheet, m_curRow, m_curCol, intRow, intCol)

                        'ｴﾃﾞｨﾀ表示
                        ShowEditor(intRow, intCol)

                    End If
                Case Keys.Up
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' Row 0 has nothing above it, so Up stays inside the editor.
                        If m_curRow = 0 Then
                            Exit Try
                        End If

                        e.Handled = True

                        'ｴﾃﾞｨﾀ非表示
                        HideEditor(True)

                        'カーソルの移動先セルを決めておく
                        intn = 1
                        ' Walks upward past hidden rows. With m_curRow = 5 and rows 4 and 3
                        ' hidden, intn goes 1, 2, 3 and the target is row 2. The walk stops once
                        ' intn reaches m_curRow, so row 0 is the target even when it is hidden.
                        ' From row 1 the walk is skipped and row 0 is chosen directly.
                        If m_curRow <> intn Then
                            Do While spdMain.ActiveSheet.Rows(m_curRow - intn).Visible = False
                                intn = intn + 1
                                If m_curRow = intn Then
                                    Exit Do
                                End If
                            Loop
                        End If
                        intRow = m_curRow - intn
                        intCol = m_curCol
                        'ｴﾃﾞｨﾀ表示
                        ShowEditor(intRow, intCol)
                    End If
                Case Keys.Down
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' The last row has nothing below it.
                        If m_curRow = spdMain.ActiveSheet.RowCount - 1 Then
                            Exit Try
                        End If

                        e.Handled = True

                        'ｴﾃﾞｨﾀ非表示
                        HideEditor(True)

                        'カーソルの移動先セルを決めておく
                        intn = 1
                        ' Mirror of the upward walk, bounded by the last row. With 10 rows,
                        ' m_curRow = 7 and row 8 hidden, intn becomes 2 and the loop exits at the
                        ' bound, so the target is row 9 whether or not row 9 is visible. From row
                        ' 8 the walk is skipped and row 9 is chosen.
                        If spdMain.ActiveSheet.Rows.Count - 1 <> m_curRow + intn Then
                            Do While spdMain.ActiveSheet.Rows(m_curRow + intn).Visible = False
                                intn = intn + 1
                                If spdMain.ActiveSheet.Rows.Count - 1 = m_curRow + intn Then
                                    Exit Do
                                End If
                            Loop
                        End If
                        intRow = m_curRow + intn
                        intCol = m_curCol

                        'ｴﾃﾞｨﾀ表示
                        ShowEditor(intRow, intCol)
                    End If
                Case Keys.Left
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' Column 0 has nothing to its left.
                        If m_curCol = 0 Then
                            Exit Try
                        End If
                        'ｶｰｿﾙがテキストの先頭に無ければ何もしない
                        If TypeOf (sender) Is GcTextBox Then
                            Dim txt As GcTextBox = DirectCast(sender, GcTextBox)
                            If txt.SelectionStart = 0 And txt.SelectionLength = 0 Then
                                'OK
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf (sender) Is GcNumber Then
                            Dim num As GcNumber = DirectCast(sender, GcNumber)
                            If num.SelectionStart = 0 And num.SelectionLength = 0 Then
                                'OK
                            Else
                                Exit Try
                            End If
                        End If

                        e.Handled = True

                        'ｴﾃﾞｨﾀ非表示
                        HideEditor(True)

                        'カーソルの移動先セルを決めておく
                        intRow = m_curRow
                        intCol = m_curCol
                        ' Picks the nearest visible column to the left. If none is visible, intCol
                        ' keeps m_curCol and the editor reopens on the same cell.
                        For intIdx = m_curCol - 1 To 0 Step -1
                            If spdMain.ActiveSheet.Columns(intIdx).Visible Then
                                intCol = intIdx
                                Exit For
                            End If
                        Next

                        'ｴﾃﾞｨﾀ表示
                        ShowEditor(intRow, intCol)
                    End If
                Case Keys.Right
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' Already in the last column, so Right stays inside the editor.
                        If m_curCol = spdMain.ActiveSheet.ColumnCount - 1 Then
                            Exit Try
                        End If

                        'ｶｰｿﾙがテキストの最後尾に無ければ何もしない
                        If TypeOf (sender) Is GcTextBox Then
                            Dim txt As GcTextBox = DirectCast(sender, GcTextBox)
                            ' At the end means SelectionStart equals Text.Length with no
                            ' selection. For "123" the caret must be at 3.
                            If txt.SelectionStart = txt.Text.Length And txt.SelectionLength = 0 Then
                                'OK
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf (sender) Is GcNumber Then
                            Dim num As GcNumber = DirectCast(sender, GcNumber)
                            If num.SelectionStart = num.Text.Length And num.SelectionLength = 0 Then
                                'OK
                            Else
                                Exit Try
                            End If
                        End If

                        e.Handled = True

                        'ｴﾃﾞｨﾀ非表示
                        HideEditor(True)

                        'カーソルの移動先セルを決めておく
                        intRow = m_curRow
                        intCol = m_curCol
                        ' Picks the nearest visible column to the right. If none is visible, the
                        ' editor reopens on the current cell.
                        For intIdx = m_curCol + 1 To spdMain.ActiveSheet.Columns.Count - 1
                            If spdMain.ActiveSheet.Columns(intIdx).Visible Then
                                intCol = intIdx
                                Exit For
                            End If
                        Next

                        'ｴﾃﾞｨﾀ表示
                        ShowEditor(intRow, intCol)
                    End If
                Case Keys.Home
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' Home does nothing when the editor is already in column 0.
                        If m_curCol = 0 Then
                            Exit Try
                        End If

                        'ｶｰｿﾙがテキストの先頭に無ければ何もしない
                        If TypeOf (sender) Is GcTextBox Then
                            Dim txt As GcTextBox = DirectCast(sender, GcTextBox)
                            If txt.SelectionStart = 0 And txt.SelectionLength = 0 Then
                                'OK
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf (sender) Is GcDateTime Then
                            Dim txt As GcDateTime = DirectCast(sender, GcDateTime)
                            If txt.SelectionStart = 0 And txt.SelectionLength = 0 Then
                                'OK
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf (sender) Is GcNumber Then
                            Dim num As GcNumber = DirectCast(sender, GcNumber)
                            If num.SelectionStart = 0 And num.SelectionLength = 0 Then
                                'OK
                            Else
                                Exit Try
                            End If
                        End If

                        e.Handled = True

                        'ｴﾃﾞｨﾀ非表示
                        HideEditor(True)

                        'カーソルの移動先セルを決めておく
                        intRow = m_curRow
                        ' Home always goes to column 0, even when that column is hidden.
                        intCol = 0

                        'ｴﾃﾞｨﾀ表示
                        ShowEditor(intRow, intCol)
                    End If
                Case Keys.End
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' End does nothing when the editor is already in the last column.
                        If m_curCol = spdMain.ActiveSheet.ColumnCount - 1 Then
                            Exit Try
                        End If

                        'ｶｰｿﾙがテキストの最後尾に無ければ何もしない
                        If TypeOf (sender) Is GcTextBox Then
                            Dim txt As GcTextBox = DirectCast(sender, GcTextBox)
                            If txt.SelectionStart = txt.Text.Length And txt.SelectionLength = 0 Then
                                'OK
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf (sender) Is GcNumber Then
                            Dim num As GcNumber = DirectCast(sender, GcNumber)
                            If num.SelectionStart = num.Text.Length And num.SelectionLength = 0 Then
                                'OK
                            Else
                                Exit Try
                            End If
                        End If

                        e.Handled = True

                        'ｴﾃﾞｨﾀ非表示
                        HideEditor(True)

                        'カーソルの移動先セルを決めておく
                        intRow = m_curRow
                        ' End always moves to column 6 of the current row, whatever that column's
                        ' visibility.
                        intCol = 6

                        'ｴﾃﾞｨﾀ表示
                        ShowEditor(intRow, intCol)
                    End If
            End Select
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErr = ex.Message & vbCrLf & vbCrLf & _
                         sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                         sf.GetMethod.Name
        Finally
            'エラー出力
            If sErr <> "" Then
                MessageBox.Show(sErr, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' The caller sees True only when a move was made.
        Return e.Handled

    End Function
#End Region

#Region "一覧表示"
    ''' <summary>一覧取得　確定時</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncShowItiran() As Integer
        Dim sErr As String = ""

        ' Stays -255 if an exception happens before the worker has been started.
        FncShowItiran = -255
        Try
            '２．処理的にかかる時間を表示
            Me.Enabled = False
            ' The form is disabled and the progress animation started before the worker runs. Only
            ' the Catch below undoes this, so on success the form is still disabled when this
            ' function returns.
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            '３．サブスレッドでのデータ処理準備
            bgWorkerHyoji.RunWorkerAsync()

            '８．戻り値設定
            FncShowItiran = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErr = ex.Message & vbCrLf & vbCrLf & _
                         sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                         sf.GetMethod.Name
            ' The exception means the background run may not have started, so the busy state is
            ' undone here to keep the form usable.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

        Finally
            'エラー出力
            If sErr <> "" Then
                MessageBox.Show(sErr, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' After the message, the screen is switched to the InitErr mode.
                Call SubChangeMode(MyMode.InitErr)
            End If

        End Try

    End Function
#End Region

End Class
