' Shows the change history of one customer master record as a spreadsheet of field values, one
' history entry at a time. A code in txtCd goes to ShowData when the user presses Enter, clicks
' the display button or picks a code from the lookup. ShowData fills m_ds through
' MDL_MR32_001.GetData and keeps its "Main" and "Sub" tables. MoveRecord then renders the Main row
' at m_rowIdx, using a Sub row for the values after a change and the preceding entry to highlight
' what changed. The previous and next buttons step m_rowIdx through the Main rows. Window size,
' position and three column widths are restored from the user ini file on load and written back on
' closing.
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Imports System.Reflection
Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports FarPoint.Win.Spread.Model

''' <summary>
''' Overrides the SubF5Syori to SubF11Syori hooks of FRM_COM01_001; of these, only F6 has a body.
''' </summary>
Public Class FRM_MR32_001
    Inherits FRM_COM01_001    '共通フォーム01

    ''' <summary>
    ''' Names under which SetSpdDefine registers the text and numeric styles on spd1; any code that
    ''' uses these styles must spell the names the same way.
    ''' </summary>
    Const C_STYLENAME_TEXT = "styText"          'Spread 文字列セルスタイル
    Const C_STYLENAME_INTEGER = "styNum"        'Spread 数値セルスタイル

    ''' <summary>
    ''' Receives the result of MDL_MR32_001.GetData, and the same instance is passed on every
    ''' search. m_dtMain and m_dtSub point to tables inside it.
    ''' </summary>
    Private m_ds As New DataSet
    ''' <summary>
    ''' Zero-based index of the Main row on screen. MoveRecord keeps it within 0 to Rows.Count-1,
    ''' and every successful search resets it to the last row.
    ''' </summary>
    Private m_rowIdx As Integer              'マスタdtの現在のレコード位置

    ''' <summary>
    ''' Main holds one row per history entry, with LOG_FL, NEW_CNTER, INP_NM, MNT_YMD and the field
    ''' columns. Sub holds the after-change rows, looked up by CNTER. Both references stay Nothing
    ''' until a search returns rows, so navigation must stay unavailable until then.
    ''' </summary>
    Private m_dtMain As DataTable            'マスタDTの参照
    Private m_dtSub As DataTable             'サブDTの参照

    '画面モード
    Private Enum MyMode
        ''' <summary>
        ''' InitErr hides the input panel after a failure, Init shows code entry with the sheet
        ''' hidden, and Show reveals the sheet. SubChangeMode records the applied value in m_mode.
        ''' </summary>
        InitErr = 0
        Init          '初期表示用のモード
        Show          'データ表示中(spd1に表示)
    End Enum
    Private m_mode As MyMode

    'スプレッド列挙
    Private Enum enmCol
        ''' <summary>
        ''' The values are used directly as column indexes of spd1_Sheet1, so their order must match
        ''' the sheet's columns. FieldNm holds the DataRow column name that each row reads, and
        ''' FieldKm holds the caption copied into the row header. Both are hidden after setup.
        ''' </summary>
        FieldNm      '0:フィールド名
        FieldKm      '1:項目名
        MainVal      '2:変更前
        AftVal       '3:変更後
        Setumei      '4:説明
    End Enum

    'レコード移動位置列挙
    Private Enum enmRec
        ''' <summary>
        ''' The target for MoveRecord. EndRec is served by its Case Else branch, so any value other
        ''' than the first three also jumps to the last row.
        ''' </summary>
        TopRec
        EndRec
        PrevRec
        NextRec
    End Enum

    ''' <summary>
    ''' Prepares the layout and the spreadsheet before the form is shown. If SetSpdDefine fails, it
    ''' has already shown its own message, and the remaining initial values are skipped. An
    ''' exception instead sets DialogResult to Abort so that the caller can stop opening the form.
    ''' </summary>
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        Dim msg As String = ""

        Try
            ' InitializeComponent() 呼び出しの後で初期化を追加します。


            Me.Text = lblFrmTitle.Text

            '背面に移動
            pnlFoot.SendToBack()
            ' Sending the title and footer panels to the back gives them docking priority, so
            ' pnl1, filled below, takes only the space left between them.
            pnlTitle.SendToBack()

            'パネル設定
            pnl1.Dock = DockStyle.Fill
            spd1.Dock = DockStyle.Fill

            'スプレッドの初期情報設定
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            '画面初期値設定
            txtCd.Text = ""
            lblLogFl.Text = ""
            lblInpman.Text = ""
            txtUpdTime.Text = ""
            ' Three characters, a slash, then three characters: the same widths MoveRecord uses
            ' for its counter.
            lblCounter.Text = "  0/  0"

            ' m_dtMain is still Nothing here, and MoveRecord reads it without a null check, so
            ' both move buttons must start disabled.
            btnAfter.Enabled = False
            btnPrev.Enabled = False

            ' Places the active cell on the first row's before-change column and scrolls it into
            ' view.
            spd1_Sheet1.SetActiveCell(0, enmCol.MainVal)
            spd1.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

        Catch ex As Exception
            msg = ex.Message & vbCrLf & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DialogResult = DialogResult.Abort   '呼び出し元でAPの起動を中止するためのリターンコード
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Registers this form as the active program, sets up shortcut keys, restores the user layout
    ''' and enters Init mode. If FK01_UpdateActivePG returns a negative value, the method leaves
    ''' with no layout restored; any message that call wrote into msg is still shown by the Finally
    ''' block.
    ''' </summary>
    Private Sub FRM_MR32_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim msg As String = ""
        Dim wkIniBuff As String = ""

        Try
            'アクティブ画面の更新 FK01－ChangeActiveProgramのショートカット
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, msg) < 0 Then
                Exit Sub
            End If

            'ショートカットキー登録
            CtlDef.SetShortcuts(Me, GcShortcut1, {"txtCd"}, True)

            'ユーザーファイルから読み込み
            '画面レイアウト(WindowState)
            If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", wkIniBuff) = 0) And wkIniBuff <> "" Then
                If wkIniBuff = CType(FormWindowState.Maximized, Long).ToString Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf wkIniBuff = CType(FormWindowState.Minimized, Long).ToString Then
                    '起動時最小化だとfalseの時おかしくなるので([閉じるボタン]で終了してしまう)何もしない
                Else
                    '最大・最小・フルスクリーンでなければ 幅高さ位置を読込
                    If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", wkIniBuff) = 0) And wkIniBuff <> "" Then
                        ' CType throws on text that is not numeric. The Catch then reports it, and
                        ' the later settings, including the switch to Init mode, are not applied.
                        Me.Width = CType(wkIniBuff, Integer)
                    End If
                    If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", wkIniBuff) = 0) And wkIniBuff <> "" Then
                        Me.Height = CType(wkIniBuff, Integer)
                    End If
                    If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", wkIniBuff) = 0) And wkIniBuff <> "" Then
                        Me.Top = CType(wkIniBuff, Integer)
                    End If
                    If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", wkIniBuff) = 0) And wkIniBuff <> "" Then
                        Me.Left = CType(wkIniBuff, Integer)
                    End If
                End If
                If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthMain", wkIniBuff) = 0) And wkIniBuff <> "" Then
                    spd1_Sheet1.Columns(enmCol.MainVal).Width = CInt(wkIniBuff)      '変更前
                End If
                If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSub", wkIniBuff) = 0) And wkIniBuff <> "" Then
                    spd1_Sheet1.Columns(enmCol.AftVal).Width = CInt(wkIniBuff)       '変更後
                End If
                If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", wkIniBuff) = 0) And wkIniBuff <> "" Then
                    spd1_Sheet1.Columns(enmCol.Setumei).Width = CInt(wkIniBuff)      '説明
                End If
            End If

            '画面表示設定
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            msg = ex.Message & vbCrLf & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    '*********************************************************************************
    '機能：フォームクロージング処理(ユーザー設定保存)
    '引数：sender：フォームオブジェクト,e:クロージングイベント
    '戻値：なし
    '*********************************************************************************
    Private Sub FRM_MR32_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ''ユーザーファイルに書込み
        ''終了
        FK01.FK01_WriteOpeLog("終了", "")
        ''オブジェクト情報
        '画面レイアウト(WindowState)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CType(Me.WindowState, Integer).ToString())
        '幅高さ位置を記憶
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width.ToString())
        ' Size and position are written in every window state, but Load applies them only when the
        ' saved WindowState is neither maximized nor minimized.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height.ToString())
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top.ToString())
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left.ToString())
        ' Load reads these widths back only after finding a WindowState entry, which this method
        ' writes first on every close.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthMain", spd1_Sheet1.Columns(enmCol.MainVal).Width.ToString())       '変更前
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSub", spd1_Sheet1.Columns(enmCol.AftVal).Width.ToString())        '変更後
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", spd1_Sheet1.Columns(enmCol.Setumei).Width.ToString())       '説明
    End Sub

    ''' <summary>
    ''' Returns at once while a custom control's drop-down is open or while the form is disabled
    ''' during processing. Enter is accepted here, but focus movement is left to each control's own
    ''' events.
    ''' </summary>
    Private Sub FRM_MR32_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        'ドロップダウン表示中は制御をしない
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then
            'ドロップダウンの選択はコントロール独自イベントでのみ制御する
            Exit Sub
        End If

        '使用不可中の制御
        If Me.Enabled = False Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Enter                             'エンターキー押下時、カーソルの移動を制御。
                '--通常時のEnter処理はコントロール独自イベントでのみ制御する--
                Dim nextCtrlNm As String = Me.ActiveControl.Name
                Select Case nextCtrlNm
                    Case Else
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' スプレッドの初期情報設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSpdDefine() As Integer

        Dim msg As String = ""

        ' The result stays -255 unless every step completes, and the constructor abandons the rest
        ' of its setup on any non-zero value. Errors reported by the style helpers arrive in msg
        ' and are shown by the Finally block.
        SetSpdDefine = -255

        Try
            'スプレッド初期設定----------------
            'タブストリップを表示しない
            spd1.TabStripPolicy = TabStripPolicy.Never

            'フォーカスインジケータ消去
            SpdComm.SetFocusIndicator(spd1)

            'キーマップ変更
            SpdComm.ChangeInputmap(spd1)

            '行選択不可
            'セル1つのみ選択可
            With spd1
                .SelectionBlockOptions = Nothing
            End With
            spd1.ActiveSheet.ReferenceStyle = ReferenceStyle.R1C1           'A1形式あるいはR1C1形式でのセル参照を表示
            spd1.TextTipPolicy = TextTipPolicy.FloatingFocusOnly             'フォーカス取得時テキストチップをインスタンス化し、表示
            With spd1.ActiveSheet.Models.Selection
                ' Together with clearing SelectionBlockOptions above, this limits selection to one
                ' cell at a time.
                .SelectionPolicy = SelectionPolicy.Single                   '選択するセルは1つのデータ カバー領域にできます
                .SelectionUnit = SelectionUnit.Cell                         'セル単位で選択できます。
            End With

            'オペレーションモード設定
            With spd1.ActiveSheet
                .OperationMode = OperationMode.Normal
            End With

            '---------------------------------------------------------------------------
            '名前付きセルスタイル定義
            '---------------------------------------------------------------------------
            'セルスタイル－文字列
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, msg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then
                Exit Function
            End If
            'セルスタイル－数値
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, 0, 999999999, True, msg, True, True, True,
                                           CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then
                Exit Function
            End If
            '行ヘッダーへ行番号セット
            With spd1_Sheet1
                ' Copies each row's FieldKm caption into its row header, then hides the two key
                ' columns, so the user sees captions beside the value columns. This relies on the
                ' sheet's field rows already existing; with RowCount 0 the loop does nothing and
                ' MoveRecord would have no rows to fill.
                For i As Integer = 0 To .RowCount - 1
                    .RowHeader.Cells(i, 0).Text = .Cells(i, enmCol.FieldKm).Text
                Next
            End With
            spd1_Sheet1.Columns(enmCol.FieldNm).Visible = False
            spd1_Sheet1.Columns(enmCol.FieldKm).Visible = False

            'ロック背景色
            spd1_Sheet1.Columns(enmCol.Setumei).BackColor = CtlDef.lockedBackColor
            '---------------------------------------------------------------------------
            '終了処理
            SetSpdDefine = 0
            '------------------------------------

        Catch ex As Exception
            msg = ex.Message & vbCrLf & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' 画面モードによる表示変更
    ''' </summary>
    ''' <param name="PI_Mode">mode:表示するモードの設定</param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Applies the visible state for a mode and records it in m_mode. InitErr and Init both put
        ' F5 through F11 out of use. Show only reveals the sheet and leaves buttons and panels as
        ' they were. A mode that reaches Case Else produces a message box but is still stored in
        ' m_mode.
        Dim msg As String = ""
        Try

            '各モードに応じて共通の変更
            Select Case PI_Mode
                Case MyMode.InitErr       '初期化表示NG
                    'パネル非表示
                    pnl1.Visible = False

                    '使用不可ボタン
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init '初期表示
                    'パネル表示
                    pnl1.Visible = True
                    ' Init shows the header panel, hides spd1 and moves focus to txtCd, so the
                    ' user starts by entering a code.
                    pnlHd.Visible = True

                    '非表示
                    spd1.Visible = False

                    '使用不可ボタン
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    'ｶｰｿﾙ位置
                    Me.ActiveControl = txtCd

                Case MyMode.Show
                    spd1.Visible = True

                Case Else
                    msg = "入力パラメータが不正です。PI_Mode = " & PI_Mode

            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            msg = ex.Message & vbCrLf & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    '''照会一覧表示
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncShowItiran() As Integer

        Dim msg As String = ""

        ' Returns 0 once the background worker has started, not when loading finishes. After a
        ' successful start, the form stays disabled with the wait cursor and progress display on,
        ' and this method does not restore them. Only on an exception does it restore them itself
        ' and switch to InitErr.
        FncShowItiran = -255

        Try
            '使用不可
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            'プログレス表示
            Ani_ProgressRev1.StartDsp()

            'データを消す
            spd1_Sheet1.RowCount = 0

            bgWorkerHyoji.RunWorkerAsync()

            '---------------------------------------------------------------------------
            '終了処理
            FncShowItiran = 0
            '----------------------------------------------------------


        Catch ex As Exception
            msg = ex.Message & vbCrLf & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name

            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            'プログレス非表示
            Ani_ProgressRev1.EndDsp()
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                '画面初期化
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Function

    ''' <summary>
    ''' F5:更新　処理、遷移制御（サブオーバーライド）
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

    End Sub

    ''' <summary>
    ''' F6:表示　処理、遷移制御（サブオーバーライド）
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        Dim msg As String = ""

        ' The Try block is empty, so F6 only re-enables the form, resets the cursor and ends the
        ' progress display.
        Try

        Finally
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            'プログレス非表示
            Ani_ProgressRev1.EndDsp()
            If msg <> "" Then
                MessageBox.Show(msg, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F7:行挿入　処理、遷移制御（サブオーバーライド）
    ''' </summary>
    Protected Overrides Sub SubF7Syori()
    End Sub

    ''' <summary>
    ''' F8:行削除　処理、遷移制御（サブオーバーライド）
    ''' </summary>
    Protected Overrides Sub SubF8Syori()
    End Sub

    ''' <summary>
    ''' F9:前行複写　処理
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
    End Sub

    ''' <summary>
    ''' F10:（予備）　処理
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

    End Sub

    ''' <summary>
    ''' F11:クリア　処理、遷移制御（サブオーバーライド）
    ''' </summary>
    Protected Overrides Sub SubF11Syori()

    End Sub

    ''' <summary>
    ''' 表示ボタン押下時処理
    ''' </summary>
    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnHyoji.Click
        Dim msg As String = ""

        ' With a code entered, the history is loaded. With an empty code, the lookup for txtCd
        ' opens as if Space had been pressed in it. The Finally restores the enabled state, cursor
        ' and progress display in both cases.
        Try
            If txtCd.Text <> "" Then
                '表示
                ShowData()
            Else
                txtCd.ShowSansyo(New KeyEventArgs(Keys.Space))
            End If

        Catch ex As Exception
            msg = ex.Message & vbCrLf & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            'プログレス非表示
            Ani_ProgressRev1.EndDsp()
            If msg <> "" Then
                MessageBox.Show(msg, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub


    Private Sub ShowData()
        ' Loads the history for the code in txtCd and shows its last entry. A negative GetData
        ' result returns at once, and any message GetData put in msg is then shown by the Finally
        ' block.
        Dim msg As String = ""
        Try

            'ログ出力
            FK01.FK01_WriteOpeLog("表示", "得意先コード: " & txtCd.Text)

            '照会データの取得
            If MDL_MR32_001.GetData(txtCd.Text, m_ds, msg) < 0 Then
                Exit Sub
            End If

            ' Emptiness is judged on the first table of m_ds. In that case the labels, counter,
            ' buttons and sheet are cleared so that nothing from an earlier code stays on screen.
            If m_ds.Tables(0).Rows.Count = 0 Then   '該当データ無し
                lblLogFl.Text = ""
                lblInpman.Text = ""
                txtUpdTime.Text = ""
                lblCounter.Text = "  0 /   0"

                'ボタン制御
                btnAfter.Enabled = False
                btnPrev.Enabled = False

                '非表示
                spd1.Visible = False

                MessageBox.Show("変更履歴はありませんでした", "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' After the information box, focus returns to txtCd with its text selected, so a
                ' new code can be typed straight away.
                Me.ActiveControl = txtCd
                txtCd.SelectAll()
                Exit Sub
            End If

            'データテーブル取得
            m_dtMain = m_ds.Tables("Main")
            m_dtSub = m_ds.Tables("Sub")

            '最終レコード表示
            MoveRecord(enmRec.EndRec)

        Catch ex As Exception
            msg = ex.Message & vbCrLf & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            'プログレス非表示
            Ani_ProgressRev1.EndDsp()
            If msg <> "" Then
                MessageBox.Show(msg, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub MoveRecord(PI_iti As enmRec)
        ' Moves m_rowIdx and renders that Main row into the sheet. For each field row, the
        ' before-change column shows the Main value, and the after-change column shows the
        ' matching Sub row when the entry is a change. Colours mark values that differ. Stepping
        ' past either end disables that button and returns without redrawing. TopRec and EndRec
        ' return silently when Main has no rows.
        Dim msg As String = ""
        Try
            Dim drMain As DataRow
            Dim drSub As DataRow
            Dim drPrev As DataRow

            'レコード移動
            Select Case PI_iti
                Case enmRec.PrevRec
                    If m_rowIdx <> 0 Then
                        m_rowIdx -= 1
                    Else
                        btnPrev.Enabled = False
                        Exit Sub
                    End If
                Case enmRec.NextRec
                    If m_rowIdx <> (m_dtMain.Rows.Count - 1) Then
                        m_rowIdx += 1
                    Else
                        btnAfter.Enabled = False
                        Exit Sub
                    End If
                Case enmRec.TopRec
                    If m_dtMain.Rows.Count <> 0 Then
                        m_rowIdx = 0
                    Else
                        Exit Sub
                    End If
                Case Else
                    If m_dtMain.Rows.Count <> 0 Then
                        m_rowIdx = (m_dtMain.Rows.Count - 1)
                    Else
                        Exit Sub
                    End If
            End Select

            'レコード表示
            drMain = m_dtMain.Rows(m_rowIdx)
            '区分に応じた表示とする 0:新規 1:変更 2:削除
            Select Case CType(drMain("LOG_FL"), Integer)
                Case MstDef.defLogFl.Add
                    lblLogFl.Text = "新規"
                    lblLogFl.ForeColor = Color.Blue
                    spd1_Sheet1.Columns(enmCol.AftVal).Visible = False
                    spd1_Sheet1.Columns(enmCol.MainVal).Label = "新規登録"
                Case MstDef.defLogFl.UpdBefore
                    lblLogFl.Text = "変更"
                    lblLogFl.ForeColor = Color.Green
                    spd1_Sheet1.Columns(enmCol.AftVal).Visible = True
                    spd1_Sheet1.Columns(enmCol.MainVal).Label = "変更前"
                Case MstDef.defLogFl.Del
                    lblLogFl.Text = "削除"
                    lblLogFl.ForeColor = Color.Red
                    spd1_Sheet1.Columns(enmCol.AftVal).Visible = False
                    spd1_Sheet1.Columns(enmCol.MainVal).Label = "削除内容"
            End Select

            'サブレコード取得（存在してれば）⇒変更後となる書込み内容
            drSub = Nothing
            ' This test uses the label text just set, so the texts here and in the Select above
            ' must stay identical.
            If lblLogFl.Text = "変更" Then
                ' The Sub row is matched by CNTER = NEW_CNTER, and only the first match is used.
                ' With no match drSub stays Nothing and the 変更後 cells are shown blank for this
                ' record.
                Dim sdr() As DataRow = m_dtSub.Select("CNTER = " & CType(drMain("NEW_CNTER"), Integer))   'サブ件数取得SQL
                If sdr.Length > 0 Then
                    drSub = sdr(0)
                End If
            End If

            '変更前前データのサブレコード取得（存在してれば）
            drPrev = Nothing
            ' drPrev is the state before this entry: the preceding Main row, or, when that row was
            ' itself a change, the Sub row holding its after-change values. Example with Main rows
            ' 0 new, 1 change with NEW_CNTER 5 and 2 delete: at index 2, drPrev becomes the Sub
            ' row with CNTER 5; at index 1, it is row 0 as is. If no Sub row matches, the
            ' preceding Main row is used. New entries and index 0 get no comparison.
            If m_rowIdx <> 0 AndAlso (lblLogFl.Text = "変更" Or lblLogFl.Text = "削除") Then
                drPrev = m_dtMain.Rows(m_rowIdx - 1)
                Select Case CType(drPrev("LOG_FL"), Integer)
                    Case MstDef.defLogFl.UpdBefore
                        Dim sdr() As DataRow = m_dtSub.Select("CNTER = " & CType(drPrev("NEW_CNTER"), Integer))   'サブ件数取得SQL
                        If sdr.Length > 0 Then
                            drPrev = sdr(0)
                        End If
                    Case Else
                End Select
            End If

            '表示内容セット
            For i As Integer = 0 To (spd1_Sheet1.RowCount - 1)
                ' FieldNm supplies the column name to read, so every field row's name must exist
                ' in Main, and in Sub and drPrev when they are used. A missing name throws, and
                ' the Catch stops the redraw partway through the rows.
                Dim itemName As String = spd1_Sheet1.Cells(i, enmCol.FieldNm).Text
                spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drMain(itemName).ToString()
                Select Case itemName
                    ' Code fields are shown with their name appended. For example, code 12 with
                    ' name ABC appears as "12 (ABC)".
                    Case "EIG_TNT_CD"       '営業担当者
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drMain(itemName).ToString() & " (" & drMain("EIG_TNT_NM").ToString & ")"
                    Case "SOUSAI_SIRSK_CD"  '相殺仕入先
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drMain(itemName).ToString() & " (" & drMain("SIRSK_RM").ToString & ")"
                    Case Else
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drMain(itemName).ToString()
                End Select

                'サブレコードが存在していれば変更後セットし判断⇒比較表示(変更値とは異なる値の場合の色付)
                If drSub IsNot Nothing Then
                    '変更後
                    Select Case itemName
                        Case "EIG_TNT_CD"       '営業担当者
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = drSub(itemName).ToString() & " (" & drSub("EIG_TNT_NM").ToString & ")"
                        Case "SOUSAI_SIRSK_CD"  '相殺仕入先
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = drSub(itemName).ToString() & " (" & drSub("SIRSK_RM").ToString & ")"
                        Case Else
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = drSub(itemName).ToString()
                    End Select
                    '変更前後の比較で異なる色を付ける
                    If drMain(itemName).ToString() <> drSub(itemName).ToString() Then
                        ' Colours are set on every branch because cells keep the colours from the
                        ' entry shown before.
                        spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.MistyRose
                        spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Red
                    Else
                        spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.White
                        spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Black
                    End If
                Else
                    ' Without a Sub row, the after-change cell is blanked and uncoloured so that
                    ' values from a previously shown change do not remain.
                    spd1_Sheet1.Cells(i, enmCol.AftVal).Text = ""
                    spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.White
                    spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Black
                End If
                If drPrev IsNot Nothing Then
                    '変更前データと比較して異なる色を付ける
                    If drMain(itemName).ToString() <> drPrev(itemName).ToString() Then
                        spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.LightCyan
                        spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Blue
                    Else
                        spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.White
                        spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Black
                    End If
                Else
                    spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.White
                    spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Black
                End If
            Next

            '件数表示
            lblCounter.Text = String.Format("{0,3}", m_rowIdx + 1) & "/" & String.Format("{0,3}", m_dtMain.Rows.Count)

            '最終更新者と最終更新時刻
            If CType(drMain("LOG_FL"), Integer) = MstDef.defLogFl.UpdBefore AndAlso drSub IsNot Nothing Then  '区分 1:変更
                lblInpman.Text = drSub("INP_NM").ToString
                txtUpdTime.Text = CType(drSub("MNT_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            Else
                lblInpman.Text = drMain("INP_NM").ToString
                txtUpdTime.Text = CType(drMain("MNT_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            End If

            'ボタン制御
            If m_rowIdx = 0 Then
                btnPrev.Enabled = False
            Else
                btnPrev.Enabled = True
            End If
            If m_rowIdx = (m_dtMain.Rows.Count - 1) Then
                btnAfter.Enabled = False
            Else
                btnAfter.Enabled = True
            End If

            '表示
            SubChangeMode(MyMode.Show)

            '---------------------------------------------------------------------------
            '終了処理
            '----------------------------------------------------------


        Catch ex As Exception
            msg = ex.Message & vbCrLf & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Focus goes to the sheet when it is visible, otherwise back to txtCd with its text
            ' selected. Because this is in Finally, it also runs after the early returns at either
            ' end of the history.
            If spd1.Visible = True Then
                Me.ActiveControl = spd1
            Else
                Me.ActiveControl = txtCd
                txtCd.SelectAll()
            End If
        End Try
    End Sub


    Private Sub txtCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCd.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Marking Enter as handled stops further processing of the key. An empty code does
                ' nothing.
                e.Handled = True
                If txtCd.Text <> "" Then
                    '表示
                    ShowData()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs the same search when a code is chosen from the lookup. The Cd argument is not read; the
    ''' text box value is used.
    ''' </summary>
    Private Sub txtCd_SansyoSelected(ByRef sender As Object, Cd As String) Handles txtCd.SansyoSelected
        If txtCd.Text <> "" Then
            '表示
            ShowData()
        End If
    End Sub

    ''' <summary>
    ''' Both move buttons hand off to MoveRecord, which also updates their enabled state.
    ''' </summary>
    Private Sub btnAfter_Click(sender As Object, e As EventArgs) Handles btnAfter.Click
        MoveRecord(enmRec.NextRec)
    End Sub

    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        MoveRecord(enmRec.PrevRec)
    End Sub

    Private Sub txtCd_TextChanged(sender As Object, e As EventArgs) Handles txtCd.TextChanged

    End Sub
End Class
