' Sets up and runs the form's screen: the constructor checks execute permission, configures the
' spd1_Main grid and creates the two data objects on gcnnMain, and Load runs a chain of setup
' steps that each return a status and stops at the first failure. Window geometry, grid column
' widths and SimeYmd are read from the program's ini file on Load or InitJoken and written back in
' FormClosing under the same section and keys, so each session reopens where the last one closed.
' SubChangeMode shows or hides grpJoken1, grpJoken2 and grpKekka, sets the F5–F11 button states
' and records m_Mode. Keys F1 and F8, the buttons and the F5/F6 overrides all route into
' SubSearchData, DispJoken2, SubSimeSyori and SubChangeMode.
Imports System   '☆ for Exception
Imports System.Diagnostics    '☆for StackFrame

Partial Public Class FRM_LS10_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Used as the caption of every warning message box this form shows.
    ''' </summary>
    Private Const C_GAMEN_NAME As String = "支払締切処理"

    ''' <summary>
    ''' DispJoken2 sets grpJoken2 to this fixed height rather than measuring pnlJoken2, so the value
    ''' must be changed if the designer layout of pnlJoken2 grows.
    ''' </summary>
    Private m_nGrpJoken2Height_Disp As Integer = 128  'grpJoken2の条件パネルを開いた状態(Dispken2がTrue)の高さを固定指定する
    Private m_nGrpJoken2Height_Hide As Integer = 20  'grpJoken2の条件パネルを隠した状態(Dispken2がFalse)の高さを固定指定する
    ''' <summary>
    ''' Only DispJoken2 writes this flag; F8 and btnSyousai toggle the panel by passing its negation
    ''' back in.
    ''' </summary>
    Private m_IsDispJoken2 As Boolean = False

    ''' <summary>
    ''' Starts as Tuki; radSimeType_Click and InitJoken are the places that change it.
    ''' </summary>
    Private m_nSimeType As FKDef.genmSimeType = FKDef.genmSimeType.Tuki
    ''' <summary>
    ''' Set in Load only when FK02_Search_Hin returns 0; a positive result leaves it empty.
    ''' </summary>
    Private m_sHinSyuCd_Zei As String = ""  '税抜き集計にする仕入の品種コード(消費税計算をするため)

    '--------------------------------------------------------------------------------
    '　機能：コンストラクタ
    '--------------------------------------------------------------------------------
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strErrMsg As String = ""
        ' An Exit Sub inside this Try still runs the Finally, so a missing permission shows its
        ' message and sets DialogResult to Abort just like an exception does.
        Try
            Me.Text = lblFrmTitle.Text              'タイトル表示
            lblSetumei.Text = ""                    '操作説明

            ' On refusal the remaining grid setup and the creation of m_clsSir and m_clsKaisyu are
            ' skipped.
            If FK01_Kengen_CanExecute(-1) = False Then
                strErrMsg = "支払締切処理の実行権限がありません。"
                Exit Sub
            End If

            '明細は直接セルの書き込みはしない（繰り返し間隔を開けてあり）値の設定はバインドする
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            ' Fill docking lets the grid follow the form size that Load later restores from the
            ' ini file.
            spd1.Dock = DockStyle.Fill
            SetFocusIndicator(spd1)
            ChangeInputmap(spd1)

            With spd1_Main
                .Columns(-1).Resizable = True            'ヘッダー列 幅可変
                .RowHeader.Columns(-1).Resizable = False '行ヘッダー 固定
                .Rows.Default.Height = 20                '行の高さ (宣言型)
                .Rows(-1).Resizable = False              '行 固定
                .ColumnHeader.Rows(-1).Resizable = False 'フッタ上部 固定
                spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Rows
                .OperationMode = FarPoint.Win.Spread.OperationMode.ExtendedSelect   '行全体が選択される 且つ 複数行選択可
                ' Turning off automatic columns, cell types and sizing keeps the fixed layout
                ' below when a DataSource is bound later, so the colIdx enum alone decides the
                ' column count and order.
                .AutoGenerateColumns = False
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False
                .ColumnCount = colIdx.Max + 1
                ' SYOKEI_SIRE is always hidden, and SIRE_SYONIN is hidden only when
                ' gunySIR_APPROVAL_DENPYO is SiyoOff; hidden columns are skipped by
                ' RestoreColWidth and by the minimum-width clamp.
                .Columns(colIdx.SYOKEI_SIRE).Visible = False
                If gunySIR_APPROVAL_DENPYO = genmSiyoKbn.SiyoOff Then
                    .Columns(colIdx.SIRE_SYONIN).Visible = False
                End If
                ' The grid starts unbound and empty until a search fills it.
                .DataSource = Nothing
                .RowCount = 0      '行数を設定

            End With


            ' Both objects share the global connection gcnnMain rather than opening their own.
            m_clsSir = New CLS_D31_Sir(gcnnMain)
            m_clsKaisyu = New CLS_M23_Kaisyu(gcnnMain)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method running this line, so the message ends
            ' with this class and method name; every catch block in the file uses the same
            ' pattern.
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod().ReflectedType.ToString & vbCrLf & ST.GetMethod().Name


        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' A caller can check for Abort to learn that construction failed.
                DialogResult = Windows.Forms.DialogResult.Abort    '初期化処理でエラーが発生したら、ShowDialog関数の返り値はAbortになる
            End If

        End Try

    End Sub
    '--------------------------------------------------------------------------------
    '　機能：Formのイベント
    '--------------------------------------------------------------------------------
    Private Sub FRM_LS10_001_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim nRtn As Integer
        Dim strErrMsg As String = ""
        Dim strWork As String = ""
        Dim bSucceed As Boolean = False

        ' Each step below exits on failure; bSucceed is set only after the last one, so any early
        ' exit or exception leaves the form in InitErr mode through the Finally.
        Try
            '初期処理
            nRtn = FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) : If nRtn < 0 Then Exit Sub 'PG稼働状態マスター更新

            Call SetNrmCtlProperty()   'NrmCtlのプロパティがVS2008で設定できぬため

            ' SetShortcutsAll returns 0 on success and keeps -255 on an exception, so any nonzero
            ' value stops loading.
            nRtn = SetShortcutsAll(strErrMsg) : If nRtn <> 0 Then Exit Sub

            ' Looks up the item whose code is gunyZEI_CD; 0 stores its HIN_SYU_CD_SIR, a negative
            ' value stops loading, and any positive value lets loading go on with m_sHinSyuCd_Zei
            ' empty.
            nRtn = FK02_Search_Hin(gunyZEI_CD _
                                    , False _
                                    , FK02.FK02Siyokbn.SiyoAll _
                                    , "" _
                                    , "" _
                                    , "" _
                                    , 0 _
                                    , 0 _
                                    , 0 _
                                    , "" _
                                    , 0 _
                                    , 0 _
                                    )

            If nRtn = 0 Then
                m_sHinSyuCd_Zei = gusrFK02_Hin.HIN_SYU_CD_SIR
            ElseIf nRtn < 0 Then
                ' strErrMsg is not passed to FK02_Search_Hin, so on this path the Finally shows no
                ' message unless one was set earlier; only the InitErr switch happens.
                Exit Sub
            End If

            '事業コンボの設定
            If FK04_SetCombo_Jigyou(True, strErrMsg, cboJigyou) < 0 Then
                ' FK04_SetCombo_Jigyou writes its own text into strErrMsg, which the Finally then
                ' shows.
                Exit Sub
            End If

            '項目名設定
            lblSirskKbn1.Text = gstrSIRSK_KBN1
            ' The five label captions come from globals, so the grid-independent field titles
            ' match the rest of the program.
            lblSirskKbn2.Text = gstrSIRSK_KBN2
            lblSirskKbn3.Text = gstrSIRSK_KBN3
            lblSirskKbn4.Text = gstrSIRSK_KBN4
            lblSirskKbn5.Text = gstrSIRSK_KBN5

            'ウィンドウ位置・サイズ復元()
            nRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strWork)
            ' The stored value is the integer written in FormClosing; 1 leaves the designer
            ' position, 2 maximizes, and any other number such as 0 falls to Case Else and
            ' restores left, top, width and height.
            If nRtn = 0 AndAlso IsNumeric(strWork) Then
                Select Case CInt(strWork)
                    Case 1 'Normal
                    Case 2 '
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        ' Each geometry key is applied on its own, so a missing or non-numeric key
                        ' keeps that one designer value while the others are still restored.
                        nRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWork)
                        If nRtn = 0 AndAlso IsNumeric(strWork) Then Me.Left = CInt(strWork)
                        nRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strWork)
                        If nRtn = 0 AndAlso IsNumeric(strWork) Then Me.Top = CInt(strWork)
                        nRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWork)
                        If nRtn = 0 AndAlso IsNumeric(strWork) Then Me.Width = CInt(strWork)
                        nRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWork)
                        If nRtn = 0 AndAlso IsNumeric(strWork) Then Me.Height = CInt(strWork)
                End Select
            End If
            ' Runs after the constructor has fixed ColumnCount, so every colIdx column exists when
            ' its width is read.
            Call RestoreColWidth()         '画面を開いた時に列幅を復元する

            ' InitJoken resets all condition fields and takes SimeYmd from the ini file written at
            ' the last close.
            nRtn = InitJoken(strErrMsg) : If nRtn <> 0 Then Exit Sub

            ' On first load m_IsDispJoken2 is still False here, so pnlJoken2 starts hidden with
            ' the collapsed height.
            Call DispJoken2(m_IsDispJoken2)

            Call SubChangeMode(MyMode.Joken)
            bSucceed = True

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod().ReflectedType.ToString & vbCrLf & ST.GetMethod().Name


        Finally
            ' Covers both early Exit Sub paths and exceptions, since neither reaches the line that
            ' sets bSucceed.
            If bSucceed = False Then
                Call SubChangeMode(MyMode.InitErr)
            End If
            If strErrMsg <> "" Then
                ' The form is shown first so the warning appears over a visible window while Load
                ' is still running.
                MyBase.Show()
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
    '--------------------------------------------------------------------------------
    '　機能：	Formのイベント
    '--------------------------------------------------------------------------------
    Private Sub FRM_LS10_001_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        ' Disabling the form during a long operation shows the wait cursor and starts
        ' Ani_ProgressRev1; re-enabling restores both, so callers only need to toggle Enabled.
        If Me.Enabled = True Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub
    '--------------------------------------------------------------------------------
    '　機能： Formのイベント
    '--------------------------------------------------------------------------------
    Private Sub FRM_LS10_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' F1 and F8 act only when the matching button is enabled, mirroring a click; moving focus
        ' to the button first lets the control being left run its Validated handler, such as
        ' txtSihskCd_Fr_Validated, before the action.
        Select Case e.KeyCode

            Case Keys.F1
                If btnSearch.Enabled = True Then
                    e.Handled = True
                    btnSearch.Focus()
                    Call SubSearchData()
                End If

            Case Keys.F8
                If btnSyousai.Enabled = True Then
                    e.Handled = True
                    btnSyousai.Focus()
                    Call DispJoken2(Not m_IsDispJoken2)
                End If

            ' Other keys are left unhandled for the base form and the controls.
            Case Else
                Exit Sub
        End Select

    End Sub
    '--------------------------------------------------------------------------------
    '　機能：Formのイベント
    '--------------------------------------------------------------------------------
    Private Sub FRM_LS10_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Exceptions while saving are swallowed so that closing is never blocked by an ini write
        ' failure.
        Try
            Call FK01_WriteOpeLog("終了", "")

            Call SaveColWidth()  '画面閉じくる前に列幅を保存する

            'ウィンドウの最小化・最大化・通常の状態
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))
            ' Position and size are saved even when maximized, but Load applies them only when the
            ' saved state falls to Case Else.
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            ' The next InitJoken fills txtSimeYmd from this key when it is present and non-empty.
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SimeYmd", txtSimeYmd.Text)

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' One handler for all listed controls shows the help text for whichever control received
    ''' focus, looked up by control name through ShowSetumei.
    ''' </summary>
    Private Sub NrmCtl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAll.GotFocus, btnNone.GotFocus, cboJigyou.GotFocus, radSimeType_Syuu.GotFocus, radSimeType_Tuki.GotFocus, spd1.GotFocus, txtKariSimeYmd.GotFocus, txtSihskCd_Fr.GotFocus, txtSihskCd_To.GotFocus, txtSimeYmd.GotFocus, txtSirskBnr.GotFocus, txtSirskKbn1.GotFocus, txtSirskKbn2.GotFocus, txtSirskKbn3.GotFocus, txtSirskKbn4.GotFocus, txtSirskKbn5.GotFocus, txtTanCd.GotFocus, btnSearch.GotFocus, btnSyousai.GotFocus, btnSankou.GotFocus, btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus, btnF9.GotFocus, btnF10.GotFocus, btnF11.GotFocus, btnF12.GotFocus
        Call ShowSetumei(CType(sender, Control).Name)

        ' For a date control that holds a value, the two characters starting at index 4 are
        ' selected on entry.
        If TypeName(sender) = "Ctl_GcColorDate" Then
            With CType(sender, Ctl_GcColorDate)
                If IsNothing(.Value) = False Then
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If

    End Sub
    '----------------------------------------------------------
    '  コントロール名    ： 全てのコンボボックス
    '
    '  処理概要          ： データがある時、キーでインデックス１つ目まで変更されない
    '----------------------------------------------------------
    Private Sub cboUnEditableFirstBlank_KeyDown(sender As Object, e As KeyEventArgs) Handles cboJigyou.KeyDown
        ' While the dropdown list is open, keys are left to the list.
        If GetCustomControlIsDroppedDown(sender) Then Exit Sub

        Select Case e.KeyCode
            ' Back and Delete reset the selection to index 0 instead of editing text, and Modified
            ' marks the change; nothing happens when disabled, read-only or already at index 0.
            Case Keys.Back, Keys.Delete
                e.Handled = True   '文字削除

                With CType(sender, Ctl_GcColorCombo)
                    If .Enabled AndAlso .ReadOnly = False AndAlso .SelectedIndex <> 0 Then
                        .SelectedIndex = 0
                        .Modified = True
                    End If
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Any sender other than radSimeType_Syuu is treated as Tuki.
    ''' </summary>
    Private Sub radSimeType_Click(sender As Object, e As EventArgs) Handles radSimeType_Syuu.Click, radSimeType_Tuki.Click

        Select Case CType(sender, Control).Name
            Case "radSimeType_Syuu" : m_nSimeType = FKDef.genmSimeType.Syu
            Case Else : m_nSimeType = FKDef.genmSimeType.Tuki
        End Select

        ' Only Tuki shows txtKariSimeYmd; other types clear it as well as hiding it, so a value
        ' typed earlier is not carried into processing.
        Select Case m_nSimeType
            Case FKDef.genmSimeType.Tuki
                lblKariSimeYmd_Title.Visible = True
                With txtKariSimeYmd
                    .Enabled = True
                    .Visible = True
                End With

            Case Else   '単月なら締め日随意変更だが、締処理なら締め日無意味
                lblKariSimeYmd_Title.Visible = False
                With txtKariSimeYmd
                    .Text = ""
                    .Enabled = False
                    .Visible = False
                End With
        End Select
    End Sub

    ''' <summary>
    ''' When the From code was edited and is greater than the To code, To and its name label are
    ''' copied from From; both Modified flags are cleared so later checks do not treat the copy as a
    ''' user edit.
    ''' </summary>
    Private Sub txtSihskCd_Fr_Validated(sender As Object, e As EventArgs) Handles txtSihskCd_Fr.Validated

        With txtSihskCd_Fr

            If .Modified = True Then

                ' This is a string comparison after Trim, so an empty To is always filled from a
                ' non-empty From, and a From of "9" against a To of "10" also copies because "9"
                ' sorts after "10".
                If Trim(txtSihskCd_Fr.Text) > Trim(txtSihskCd_To.Text) Then

                    txtSihskCd_To.Text = txtSihskCd_Fr.Text
                    txtSihskCd_To.Modified = False
                    lblSihskRm_To.Text = lblSihskRm_Fr.Text
                End If
                .Modified = False
            End If
        End With

    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click

        Call SubSearchData()

    End Sub

    Private Sub btnSyousai_Click(sender As Object, e As EventArgs) Handles btnSyousai.Click

        Call DispJoken2(Not m_IsDispJoken2)

    End Sub

    '3-3.仕入区分5
    '(1) Enterキー押下時、条件指定末尾項目のため、検索ボタンにフォーカス移動
    '(2) Shift+Enterキー押下時、前の入力項目にフォーカス移動
    Private Sub txtSirskKbn5_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSirskKbn5.KeyDown

        '数値オンリーコンボの時に下矢印キーでドロップダウンさせない
        If GetCustomControlIsDroppedDown(sender) = True Then Exit Sub

        ' Enter on this last condition field jumps to btnSearch, while Shift+Enter goes to the
        ' previous control.
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True    'ビープ音消し

                If e.Shift = True Then

                    ' The arguments move backward, through tab stops only, into nested containers,
                    ' and wrap around at the start.
                    Call Me.SelectNextControl(DirectCast(sender, Control), False, True, True, True)
                Else
                    Call btnSearch.Focus()

                End If

            Case Else
                Exit Sub
        End Select
    End Sub


    Private Sub btnSankou_Click(sender As Object, e As EventArgs) Handles btnSankou.Click
        Call ShowSankou()
    End Sub

    '----------------------------------------------------------
    '   コントロール名：   btnAll_Click  
    '　 処理概要    ：   全ての行が選択された状態にする
    '----------------------------------------------------------
    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click

        ' After selecting every row, btnSankou is recomputed from the selection through
        ' GetSankouBtnEnabled, whereas btnNone below simply disables it because nothing is
        ' selected.
        Call SelectRowsAllOrNone(True)
        btnSankou.Enabled = GetSankouBtnEnabled(0)

    End Sub
    '----------------------------------------------------------
    '   コントロール名：   btnNone_Click  
    '　 処理概要    ：   全ての行が選択されていない状態にする
    '----------------------------------------------------------
    Private Sub btnNone_Click(sender As Object, e As EventArgs) Handles btnNone.Click

        Call SelectRowsAllOrNone(False)
        btnSankou.Enabled = False

    End Sub

    ''' <summary>
    ''' Visible columns dragged narrower than C_DISPCOL_WIDTH_MIN snap back to that minimum; hidden
    ''' columns are left as they are.
    ''' </summary>
    Private Sub spd1_ColumnWidthChanged(sender As Object, e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spd1.ColumnWidthChanged
        With spd1_Main

            For Each c As FarPoint.Win.Spread.ColumnWidthChangeExtents In e.ColumnList

                For nColIdx As Integer = c.FirstColumn To c.LastColumn
                    Dim spdCol As FarPoint.Win.Spread.Column = .Columns(nColIdx)

                    If spdCol.Visible = True AndAlso spdCol.Width < C_DISPCOL_WIDTH_MIN Then
                        spdCol.Width = C_DISPCOL_WIDTH_MIN
                    End If
                Next
            Next

        End With
    End Sub

    Private Sub spd1_SelectionChanged(sender As Object, e As FarPoint.Win.Spread.SelectionChangedEventArgs) Handles spd1.SelectionChanged
        ' btnSankou follows the current row selection on every change.
        btnSankou.Enabled = GetSankouBtnEnabled(0)
    End Sub

    '************************************************************************************************
    '　機能：子画面（Form1)でPF5キーが押されたときの動作を記述する
    '************************************************************************************************
    Protected Overrides Sub SubF5Syori()
        ' SubChangeMode makes F5 usable only in Kekka mode, so this runs only after a search has
        ' shown results.
        Call SubSimeSyori()
    End Sub
    '************************************************************************************************
    '　機能：子画面（Form1)でPF6キーが押されたときの動作を記述する
    '************************************************************************************************
    Protected Overrides Sub SubF6Syori()
        ' F6 returns to condition entry and puts focus on the first tab stop inside pnlJoken1.
        Call SubChangeMode(MyMode.Joken)
        Call SelectNextControl(pnlJoken1, True, True, True, True)
    End Sub
    '************************************************************************************************
    '　機能：子画面（Form1)でPF7キーが押されたときの動作を記述する
    '************************************************************************************************
    Protected Overrides Sub SubF7Syori()

    End Sub
    '************************************************************************************************
    '　機能：子画面（Form1)でPF8キーが押されたときの動作を記述する
    '************************************************************************************************
    Protected Overrides Sub SubF8Syori()

    End Sub
    '************************************************************************************************
    '　機能：子画面（Form1)でPF9キーが押されたときの動作を記述する
    '************************************************************************************************
    Protected Overrides Sub SubF9Syori()

    End Sub

    '************************************************************************************************
    '　機能：子画面（Form1)でPF10キーが押されたときの動作を記述する
    '************************************************************************************************
    Protected Overrides Sub SubF10Syori()

    End Sub

    '************************************************************************************************
    '　機能：子画面（Form1)でPF11キーが押されたときの動作を記述する
    '************************************************************************************************
    Protected Overrides Sub SubF11Syori()


    End Sub

    '--------------------------------------------------------------------------------
    '　機能：	NrmCtlのプロパティVS2008で設定できぬため
    '--------------------------------------------------------------------------------
    Private Sub SetNrmCtlProperty()

        ' The date bounds are assigned in code because these control properties are set here
        ' instead of in the designer.
        With txtSimeYmd
            .orgMinValue = "1901/01/01" : .orgMaxValue = "2999/12/31"  '初期の年が1901年であり、年範囲チェックでの取得範囲とする
        End With

        With txtKariSimeYmd
            .orgMinValue = "1901/01/01" : .orgMaxValue = "2999/12/31"  '初期の年が1901年であり、年範囲チェックでの取得範囲とする
        End With

    End Sub
    '----------------------------------------------------------
    '  機能 ショートカットキー設定
    '----------------------------------------------------------
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 if an exception occurs, which Load treats as failure.
        Dim nRet As Integer = -255        '関数戻り値
        Dim ctlNames As New List(Of String)        '操作を設定したいコントロール名

        Try
            PO_ErrMsg = ""

            ctlNames.Clear()
            '============ Enterキーオンリー操作 ============
            ctlNames.Add(txtSirskKbn5.Name)

            'ファンクションキーショートカットの設定
            Call SetShortcuts_Control(txtSirskKbn5, GcShortcut1, Nothing, False) '末尾項目ショートカット変更

            ' txtSirskKbn5, whose own shortcuts were changed just above, is the only name in the
            ' list handed to SetShortcuts for the whole form.
            Call SetShortcuts(Me, GcShortcut1, ctlNames.ToArray(), True)

            nRet = 0

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod().ReflectedType.ToString & vbCrLf & ST.GetMethod().Name


        End Try

        Return nRet
    End Function
    '------------------------------------------------------------------------------
    '　機能 :   スプレッドの列幅を復元
    '------------------------------------------------------------------------------
    Private Sub RestoreColWidth()

        Dim strErrMsg As String = ""
        Dim strWork As String = ""

        Try
            ' Keys are "ColWidth_" plus the colIdx member name, so renaming an enum member loses
            ' its saved width.
            For nColIdx As Integer = 0 To colIdx.Max

                With spd1_Main.Columns(nColIdx)
                    ' AndAlso short-circuits, so hidden columns never read the ini file and CInt
                    ' runs only on numeric text; a saved width below C_DISPCOL_WIDTH_MIN keeps the
                    ' designer width.
                    If .Visible = True AndAlso Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ColWidth_" & CType(nColIdx, colIdx).ToString, strWork) = 0 AndAlso IsNumeric(strWork) AndAlso CInt(strWork) >= C_DISPCOL_WIDTH_MIN Then
                        .Width = CInt(strWork)
                    End If
                End With
            Next

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod().ReflectedType.ToString & vbCrLf & ST.GetMethod().Name


        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
    '------------------------------------------------------------------------------
    '　機能 :   スプレッドの列幅を保存
    '------------------------------------------------------------------------------
    Private Sub SaveColWidth()

        ' Every column is saved, hidden ones included; there is no Try here, so an exception falls
        ' to the catch in FormClosing and skips the window keys written after this call.
        For nColIdx As Integer = 0 To colIdx.Max
            'iniファイル保存
            Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "ColWidth_" & CType(nColIdx, colIdx).ToString, CStr(spd1_Main.Columns(nColIdx).Width))
        Next

    End Sub
    '------------------------------------------------------------------------------
    '　機能:  2段目条件の表示非表示を切り替える
    '------------------------------------------------------------------------------
    Private Sub DispJoken2(ByVal PI_IsDisp As Boolean)

        ' Visibility, height, button caption and m_IsDispJoken2 always change together here, which
        ' keeps the F8 toggle in step with what is shown.
        If PI_IsDisp = True Then
            With pnlJoken2
                .Enabled = True
                .Visible = True
            End With
            grpJoken2.Height = m_nGrpJoken2Height_Disp
            btnSyousai.Text = "－(F8)"
            m_IsDispJoken2 = True
        Else
            With pnlJoken2
                .Enabled = False
                .Visible = False
            End With
            grpJoken2.Height = m_nGrpJoken2Height_Hide
            btnSyousai.Text = "＋(F8)"
            m_IsDispJoken2 = False
        End If

    End Sub
    '--------------------------------------------------------------------------------
    '　機能：  初期処理
    '--------------------------------------------------------------------------------
    Private Function InitJoken(ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 if an exception occurs, which Load treats as failure.
        Dim nRet As Integer = -255        '関数戻り値
        Dim strValue As String = ""

        Try
            PO_ErrMsg = ""

            ' Setting Checked does not raise Click, so m_nSimeType is assigned directly beside it.
            m_nSimeType = FKDef.genmSimeType.Tuki : radSimeType_Tuki.Checked = True

            '締処理日は、前回実行日が単月/集計日
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SimeYmd", strValue) = 0 And strValue <> "" Then
                txtSimeYmd.Text = strValue
            Else
                txtSimeYmd.Text = Com06_99toDD(Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "99")
            End If

            txtKariSimeYmd.Text = ""
            ' Each code field is cleared and CdCheck is run so any related display is refreshed
            ' for the empty code.
            With txtSihskCd_Fr : .Text = "" : .CdCheck() : End With
            With txtSihskCd_To : .Text = "" : .CdCheck() : End With
            With txtSirskBnr : .Text = "" : .CdCheck() : End With
            ' The combo starts on the login value only when gunyKNSK_INIT_JIGYOU asks for it;
            ' otherwise index 0 is used.
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                Call FK04_GetComboSelectIndex(cboJigyou, gstrInpJigyou, True, 0, 0)
            Else
                cboJigyou.SelectedIndex = 0
            End If
            With txtTanCd : .Text = "" : .CdCheck() : End With
            txtSirskKbn1.Text = ""
            txtSirskKbn2.Text = ""
            txtSirskKbn3.Text = ""
            txtSirskKbn4.Text = ""
            txtSirskKbn5.Text = ""

            nRet = 0

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod().ReflectedType.ToString & vbCrLf & ST.GetMethod().Name


        End Try

        Return nRet
    End Function
    '--------------------------------------------------------------------------------
    '　機能：画面モードの切替
    '--------------------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim strErrMsg As String = ""

        Try
            '下位処理
            Select Case PI_Mode

                ' After a failed setup every group is hidden and F5–F11 are out of use, leaving
                ' the user only to close the form.
                Case MyMode.InitErr
                    With grpJoken1 : .Enabled = False : .Visible = False : End With
                    With grpJoken2 : .Enabled = False : .Visible = False : End With
                    With grpKekka : .Enabled = False : .Visible = False : End With
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Conditions are editable, results are hidden and every function button is out of
                ' use until a search succeeds.
                Case MyMode.Joken
                    With grpJoken1 : .Enabled = True : .Visible = True : End With
                    Call SetChildCtrlEnabled(pnlJoken1, True)
                    With grpJoken2 : .Enabled = True : .Visible = True : End With
                    Call SetChildCtrlEnabled(pnlJoken2, True)
                    With grpKekka : .Enabled = False : .Visible = False : End With
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Conditions stay visible but their child controls are disabled, results are
                ' shown, and only F5 and F6 become usable.
                Case MyMode.Kekka
                    With grpJoken1 : .Enabled = True : .Visible = True : End With
                    Call SetChildCtrlEnabled(pnlJoken1, False)
                    With grpJoken2 : .Enabled = True : .Visible = True : End With
                    Call SetChildCtrlEnabled(pnlJoken2, False)
                    With grpKekka : .Enabled = True : .Visible = True : End With
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' An unknown mode changes no controls but still shows this message in the Finally.
                Case Else
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & CInt(PI_Mode) & "  SubChangeModeプロシージャ"
            End Select

            ' m_Mode is recorded even for an unknown mode, but not when an exception interrupts
            ' the switch.
            m_Mode = PI_Mode

        Catch ex As Exception
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod().ReflectedType.ToString & vbCrLf & ST.GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
End Class
