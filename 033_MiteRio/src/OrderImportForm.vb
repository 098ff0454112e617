' Lets a user filter cart-list order lines by customer code range, order date range and a partial
' quote number, and load them into a grid. The user then picks, per quote slip, whether it is
' imported, held, cancelled or deleted, may change the reply delivery date, and passes the rows to
' OrderImport.DataImportJyu. A search runs FncShowItiran, then GetItiranData (fills m_ds through
' ImportQuery), then ShowData, which writes the cells, grays repeated slip headers and fills
' MDL_F90_Main.m_SpdHideFldLst with extra per-row fields in grid row order. Editing uses one
' floating control that ShowEditor places over the active cell and that
' HideEditor/CellUpdateFromEditor write back; the Syori and KaitoNouki columns are the only ones
' that get one. F5 (SubF5Syori) rebuilds MDL_F90_Main.m_ds_ImpJyu from the grid plus the
' hidden-field list, leaving out held rows, and SubAfterImportBtn reports the outcome. The code
' relies on m_curRow, m_curCol and m_curEditor, and on grid row i matching list item i.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

''' <summary>
''' Of the base form's function-key hooks SubF5Syori through SubF11Syori, only SubF5Syori has a body
''' here, and SubChangeMode switches the F5–F11 buttons through SyoriBtnChg.
''' </summary>
Public Class OrderImportForm

    ''' <summary>スプレッドの名前付きスタイル名</summary>
    ''' <remarks></remarks>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_KIN As String = "styKin"

    '---------------------------------------------------------------------------------------------
    '   列挙定数
    '---------------------------------------------------------------------------------------------
    ''' <summary>スプレッドのカラムを表す列挙定数</summary>
    ''' <remarks></remarks>
    Public Enum enmCol As Integer
        'スプレッドの表示順
        row_No                  '0:行index
        ''' <summary>
        ''' Hidden column holding the numeric processing code, whose text is compared with the combo
        ''' item Tag values built in MakeSentakuList. CellUpdateFromEditor, SetItiranCboList and
        ''' SetEditor reach it as m_curCol - 1 from Syori, so it must stay directly left of Syori.
        ''' </summary>
        SyoriFL                 '1:処理区分（非表示）
        Syori                   '2:処理
        TokskCd                 '3:得意先コード
        TokskRm                 '4:得意先名
        MitYmd                  '5:見積日
        HtuYmd                  '6:発注日
        MitNo                   '7:見積№
        ''' <summary>
        ''' Hidden full quote number. CellUpdateFromEditor uses it as the slip key when it copies a
        ''' processing choice to sibling rows, and SubF5Syori sends it as MIT_NO; MitNo shows only
        ''' the text after its first ten characters.
        ''' </summary>
        MitNoFll                '8:見積№フル
        UserName                '9:アカウント名
        UserMail                '10:メールアドレス
        RecNo                   '11:レコードNo
        ''' <summary>
        ''' Hidden full record number, which SubF5Syori sends back as RECORD_NO; RecNo shows the
        ''' trimmed text after the first ten characters.
        ''' </summary>
        RecNoFull               '12:レコードNoフル
        HinCd                   '13:商品ｺｰﾄﾞ
        HinNm1                  '14:商品名１
        HinNm2                  '15:商品名２
        Sur                     '16:数量
        Tani                    '17:単位
        Tanka                   '18:単価
        Kin                     '19:金額
        LeadTime                '20:リードタイム
        KibouNouki              '21:希望納期
        ''' <summary>
        ''' Filled by ShowData as the order date plus LeadTime days, then editable through the
        ''' txtItiranDate editor when its cell back color is white.
        ''' </summary>
        KaitoNouki              '22:回答納期
        ''' <summary>
        ''' As the last grid column (index 23, since ColumnCount is 24), this is where the End key
        ''' jumps and where Right and End stop.
        ''' </summary>
        TaniJur                 '23:単位重量
        ''' <summary>
        ''' This value is 24 and is used as ColumnCount, so it is not a grid column itself.
        ''' Inserting a member before it grows the grid and shifts every later index.
        ''' </summary>
        SpdHideFldLstIdx        '24:非表示FLD用List index
    End Enum
    ''' <summary>
    ''' SubF5Syori maps DataImportJyu return codes onto these values: 0 to Ok, 10 to OkWarning, 100
    ''' to Cancel, -50 to DataErr, -100 and -150 to Warikomi, anything else to Err.
    ''' SubAfterImportBtn opens the error log only for DataErr and OkWarning.
    ''' </summary>
    Private Enum enmImportResult
        Ok                      '更新成功
        OkWarning               '更新成功(対象データなし)
        Cancel                  'ｷｬﾝｾﾙ操作(再度実行）
        DataErr                 '取込指定データエラー
        Warikomi                '割込エラー（取込中にユーザ操作／再度実行）
        Err                     '更新失敗(エラー解析を要する)
    End Enum

#Region "コンストラクタ"
    ''' <summary>
    ''' Builds the layout, defines the grid, fills the processing choice list and clears the filter
    ''' fields. Any exception is shown and sets DialogResult to Abort, so a caller showing the form
    ''' modally can tell that setup failed.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム コンポーネント デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strMsg As String = ""
        Dim stkTrace As Diagnostics.StackFrame
        Dim ex As Exception
        Try
            Me.Text = Me.lblFrmTitle.Text
            Me.m_curEditor = Nothing

            'フレーム背面へ
            Me.pnl1.SendToBack()
            Me.pnlSetumei.SendToBack()
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()
            ' WinForms lays docked controls out from the back of the z-order forward, so after the
            ' SendToBack calls above the title, footer and description panels claim their edges
            ' first and pnl1 with Fill gets what is left; pnlItiran and spdMain then fill it in
            ' turn.
            Me.pnl1.Dock = DockStyle.Fill
            pnlItiran.Dock = DockStyle.Fill
            spdMain.Dock = DockStyle.Fill

            'スプレッドの外観設定
            If Me.SetSpdDefine() <> 0 Then
                ' If the grid definition fails, SetSpdDefine has already shown its own message,
                ' and the choice list, editor hiding, filter reset and g_clsJyu creation below are
                ' skipped.
                Exit Sub
            End If

            '選択リストのセット
            Call Me.MakeSentakuList()

            'Form要素の初期化
            Me.txtDummy.Visible = False
            ' The three floating editors stay hidden until ShowEditor positions one over a cell.
            Me.txtItiranNum.Visible = False
            Me.txtItiranDate.Visible = False

            Me.txtTokskCdFrom.Text = ""
            Me.txtTokskCdFrom.CdCheck()
            Me.txtTokskCdTo.Text = ""
            Me.txtTokskCdTo.CdCheck()
            Me.txtHtuYmdFrom.Text = ""
            Me.txtHtuYmdTo.Text = ""
            Me.txtMitNoAimai.Text = ""

            ' Created on the shared connection FK01.gcnnMain and stored in the module so that the
            ' import code can reach it; nothing else in this form uses it.
            MDL_F90_Main.g_clsJyu = New CLS_D06_Jyu(FK01.gcnnMain)

        Catch ex
            ' Frame 0 of a fresh StackTrace is the current method, so the message ends with its
            ' declaring type and name; every handler in this form builds its error text in the
            ' same way.
            stkTrace = New Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod().ReflectedType.ToString & vbCrLf & stkTrace.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Raised only when an exception reached the Catch, since strMsg is set nowhere
                ' else in the constructor.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

#End Region

#Region "フォームイベント"
    ''' <summary>
    ''' Registers the active program, sets keyboard shortcuts, restores the saved window placement
    ''' from the per-user INI file and puts the screen into Init mode. An exception switches to
    ''' InitErr instead, so only closing the form is left to the user.
    ''' </summary>
    Private Sub OrderImportForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strMsg As String = ""
        Dim strPrevWinSize As String = ""
        Dim stkTrace As Diagnostics.StackFrame
        Dim ex As Exception

        Try
            'クラス共通部初期化
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID,
                                             Me.Handle, strMsg) < 0 Then
                ' A negative result ends Load before shortcuts, window restore and
                ' SubChangeMode(Init) run; any message the call returned in strMsg is shown in
                ' Finally.
                Exit Sub
            End If

            Call CtlDef.SetShortcuts(Me, GcShortcut1,
                                   {"txtItiranNum",
                                    "txtItiranDate",
                                    "cboItiranCombo"}, True)

            'INIファイル（ユーザ別）の読込
            'FORMのStatus(SCREENサイズ)
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strPrevWinSize) = 0 And strPrevWinSize <> "" Then
                ' WindowState is stored by FormClosing as its enum integer, so a stored "2"
                ' (Maximized) maximizes the window. A stored Minimized value restores nothing, and
                ' any other value restores width, height, top and left one key at a time, skipping
                ' keys that are missing or empty.
                If strPrevWinSize = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strPrevWinSize <> CStr(FormWindowState.Minimized) Then
                    '復帰時、保存時と同じサイズにする。

                    'SCREENサイズ以外（SCREENサイズは「Form自身のプロパティ：WindowState」より設定）
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strPrevWinSize) = 0 And strPrevWinSize <> "" Then
                        ' CInt throws on a non-numeric stored value, which sends Load to the Catch
                        ' and into InitErr mode.
                        Me.Width = CInt(strPrevWinSize)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strPrevWinSize) = 0 And strPrevWinSize <> "" Then
                        Me.Height = CInt(strPrevWinSize)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strPrevWinSize) = 0 And strPrevWinSize <> "" Then
                        Me.Top = CInt(strPrevWinSize)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strPrevWinSize) = 0 And strPrevWinSize <> "" Then
                        Me.Left = CInt(strPrevWinSize)
                    End If
                End If
            End If

            ' Init disables F5–F11 and puts focus on the first customer code box.
            Call SubChangeMode(MyMode.Init)

        Catch ex
            '後処理のためのエラートラップ[クローズボタン押下でForm終了させるため]
            Call SubChangeMode(MyMode.InitErr)

            stkTrace = New Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod().ReflectedType.ToString & vbCrLf & stkTrace.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation only while btnF5 is enabled, which SubChangeMode allows only in Hyoji
    ''' mode, i.e. after a search that showed rows. Choosing No cancels the close and puts the cell
    ''' editor back.
    ''' </summary>
    Private Sub OrderImportForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.btnF5.Enabled = True Then
            If MessageBox.Show("終了してよろしいですか？",
                     "BtoB受注インポート", MessageBoxButtons.YesNo,
                     MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                'キャンセルをマーク
                e.Cancel = True
                ' When no valid current row is held, the editor is reopened on the first row's
                ' processing column instead.
                If m_curRow < 0 Then
                    'エディタ表示
                    Call Me.ShowEditor(0, enmCol.Syori)
                Else
                    'エディタ表示
                    Call Me.ShowEditor(m_curRow, m_curCol)
                End If

                Exit Sub
            End If
        End If
        ' Logging and saving happen only on a close that was not cancelled above.
        FK01.FK01_WriteOpeLog("終了", "")

        '状態の保存
        'INIファイル（ユーザ別）の更新
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        'SCREENサイズ以外（SCREENサイズは上記より）
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        ' Size and position are written even when the window is maximized or minimized; Load reads
        ' them back only when the saved state is neither of those.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
    End Sub

#If True Then 'Ctrl＆V／Ctrl']などが押せてしまう対策
    ''' <summary>
    ''' Form-level key handler that turns F1 into a search while keeping dropdowns and a disabled
    ''' form out of it.
    ''' </summary>
    Private Sub OrderImportForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        'コンボボックスのキー操作によるフォーム移動が発生するのを防ぐため
        'ドロップダウン表示中の場合処理を行わない
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            Exit Sub
        End If
        '処理中（Form使用不可）の場合処理を行わない
        If Me.Enabled = False Then
            Exit Sub
        End If

        '他でファンクションKeyを使用する場合は有効化
        Select Case e.KeyCode
            ' F1 is the only key acted on here; it runs the same search as clicking btnSearch, and
            ' every other key returns untouched.
            Case Keys.F1
                '「e.Handled = True」は「Return False」と同じ動作。
                '設定しないと、本イベントの後に btnF1_Click を実行する。
                e.Handled = True
                Me.btnHyoji_Click(Nothing, Nothing)

            Case Else
                Return
        End Select
    End Sub
#End If

#End Region

#Region "自定義メソッド"
    ''' <summary>スプレッドの定義</summary>
    ''' <returns>0：処理成功　-1：処理失敗</returns>
    ''' <remarks></remarks>
    Private Function SetSpdDefine() As Integer
        ' Returns 0 only when every step reaches the assignment to iFuncVal. A named-style
        ' registration that returns nonzero leaves through Exit Try with -255, and the message
        ' SpdComm put in strMsg is shown in Finally.
        Dim strMsg As String = ""
        Dim iFuncVal As Integer = -255
        Dim stkTrace As Diagnostics.StackFrame
        Dim ex As Exception

        Try
            'スプレッドの外観定義
            'タブ非表示
            spdMain.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never

            'セルのアクティブ表示（Windowsフォーカスインジケータを表示しない）
            Call SpdComm.SetFocusIndicator(Me.spdMain)

            'スプレッドのIMEモードの設定の変更
            '   システムの動作環境が「全角入力モードOFF」の場合、スプレッドはセルを入力状態にすると
            '   「IME全角モードON」にする動作をする。しかし、これは別コントロールとの動作と不統一なため、
            '   その動作を変更するためテーブルを加工する。(システムの動作環境が「全角入力モードON」の
            '   場合は影響がない。）
            Call SpdComm.ChangeInputmap(Me.spdMain)

            '範囲選択を無効に設定
            spdMain.SelectionBlockOptions = SelectionBlockOptions.None

            'Cell参照方式の設定
            spdMain.ActiveSheet.ReferenceStyle = ReferenceStyle.R1C1

            '選択モードの設定
            With spdMain.ActiveSheet.Models.Selection
                ' One cell at a time, matching the single floating editor that follows the active
                ' cell.
                .SelectionPolicy = SelectionPolicy.Single
                .SelectionUnit = SelectionUnit.Cell
            End With

            ' Normal operation mode keeps cells individually activatable, which
            ' EnterCell/LeaveCell rely on to move the editor.
            spdMain.ActiveSheet.OperationMode = OperationMode.Normal

            '文字セル名前付きスタイル
            If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT, strMsg, 255, True, CellHorizontalAlignment.Left,
                                          CellVerticalAlignment.Center) <> 0 Then
                ' The Currency styles below differ in decimals and limits: quantity and unit
                ' weight use the FK01 display digits within ±9,999,999, unit price uses its own
                ' digits within ±999,999,999, and amount uses 0 decimals within ±99,999,999,999.
                Exit Try
            End If

            '数量セル名前付きスタイル
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999.0, 9999999.0,
                                              True, strMsg, True, True, True, CellHorizontalAlignment.Right,
                                              CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            '重量セル名前付きスタイル
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999.0, 9999999.0,
                                              True, strMsg, True, True, True, CellHorizontalAlignment.Right,
                                              CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            '単価セル名前付きスタイル
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999.0, 999999999.0,
                                              True, strMsg, True, True, True, CellHorizontalAlignment.Right,
                                              CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            '金額セル名前付きスタイル
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_KIN, 0, -99999999999.0, 99999999999.0,
                                              True, strMsg, True, True, True, CellHorizontalAlignment.Right,
                                              CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            With Me.spdMain.ActiveSheet
                ' The sheet starts with no rows; ShowData sets RowCount from the query result.
                .ColumnCount = enmCol.SpdHideFldLstIdx '非表示列用のリストインデックス列は除く
                .RowCount = 0
                '非表示列
                .Columns(enmCol.row_No).Visible = False
                ' The hidden columns still carry values that SubF5Syori copies into the import
                ' table; Left and Right arrow moves skip them because they test
                ' Columns(idx).Visible.
                .Columns(enmCol.SyoriFL).Visible = False

                .Columns(enmCol.MitNoFll).Visible = False
                .Columns(enmCol.UserMail).Visible = False
                .Columns(enmCol.RecNoFull).Visible = False
            End With

            ' Reached only after every style was registered and the columns were set up.
            iFuncVal = 0

        Catch ex
            stkTrace = New Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod().ReflectedType.ToString & vbCrLf & stkTrace.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iFuncVal

    End Function

    ''' <summary>
    ''' 一覧スプレッドのセルロック制御
    ''' </summary>
    ''' <param name="PI_FirstRow">ロック解除行(開始行)</param>
    ''' <param name="PI_LastRow">ロック解除行(終了行)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0：成功　0以外：失敗</returns>
    ''' <remarks></remarks>
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer,
                                    ByVal PI_LastRow As Integer,
                                    ByRef PO_ErrMsg As String) As Integer
        ' Locks cells in layers for rows PI_FirstRow..PI_LastRow. First everything from SyoriFL to
        ' the last column is made editable, then TokskCd..KibouNouki (3..21) and TaniJur (23) are
        ' made uneditable, leaving Syori (2) and KaitoNouki (22) as the visible editable cells.
        ' Returns -255 with PO_ErrMsg set if an exception occurs.
        Dim iFuncVal As Integer = -255
        Dim stkTrace As Diagnostics.StackFrame
        Dim ex As Exception
        Dim iStartCol As Integer        'ロック解除列(開始列)
        Dim iLastCol As Integer         'ロック解除列(終了列)

        Try
            PO_ErrMsg = ""

            'Enable → 編集可能(スキップ無し)
            With spdMain
                ' Column 0 (row_No) is outside every range here, so its state is whatever the
                ' sheet default is.
                Call SpdComm.SetCellState_NoColor(.ActiveSheet, PI_FirstRow, enmCol.SyoriFL, PI_LastRow, (spdMain.ActiveSheet.ColumnCount - 1),
                                                          SpdComm.genmCellState.Editable_NoSkip)
            End With

            '編集不可列の設定
            iStartCol = enmCol.TokskCd
            ' A later call overrides the editable setting from the first call for these columns,
            ' so the order of these three calls matters.
            iLastCol = enmCol.KibouNouki
            With spdMain
                Call SpdComm.SetCellState_NoColor(.ActiveSheet, PI_FirstRow, iStartCol, PI_LastRow, iLastCol,
                                                  SpdComm.genmCellState.UnEditable_Skip)
            End With

            iStartCol = enmCol.TaniJur
            iLastCol = enmCol.TaniJur
            With spdMain
                Call SpdComm.SetCellState_NoColor(.ActiveSheet, PI_FirstRow, iStartCol, PI_LastRow, iLastCol,
                                                  SpdComm.genmCellState.UnEditable_Skip)
            End With

            ' Reached only when all three state calls returned without an exception.
            iFuncVal = 0

        Catch ex
            stkTrace = New Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod().ReflectedType.ToString & vbCrLf & stkTrace.GetMethod().Name
        End Try

        Return iFuncVal

    End Function

    ''' <summary>
    ''' 画面モード変更
    ''' </summary>
    ''' <param name="PI_Mode">モード区分</param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Sets the F5–F11 buttons and panel visibility for the given mode and records it in
        ' m_mode. An unknown mode shows a parameter message; exceptions are shown as well.
        Dim strMsg As String = ""
        Dim stkTrace As Diagnostics.StackFrame
        Dim ex As Exception

        Try
            Select Case PI_Mode
                Case MyMode.InitErr '初期化エラー時のモード
                    ' Hiding pnl1 removes the filters and the grid, so after a failed
                    ' initialization only closing the form is possible.
                    Me.pnl1.Visible = False

                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init    '初期状態（一覧表示前）
                    Me.pnl1.Visible = True

                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    ' Back in the initial state, focus starts at the first filter field.
                    Me.ActiveControl = Me.txtTokskCdFrom

                Case MyMode.Hyoji   '一覧表示後
                    ' After a search with rows, F5 (import) is the only function button enabled,
                    ' which is also what makes FormClosing ask for confirmation.
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case Else
                    strMsg = "入力パラメータが不正です。PI_Mode = " & CStr(PI_Mode)
            End Select
            ' Recorded after the switch for every mode value passed in.
            m_mode = PI_Mode

        Catch ex
            stkTrace = New Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod().ReflectedType.ToString & vbCrLf & stkTrace.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

    '---------------------------------------------------------------------------------------------
    '   メンバ変数定義
    '---------------------------------------------------------------------------------------------
    Private m_curRow As Integer, m_curCol As Integer       'エディタ対象セル
    ''' <summary>
    ''' The one control currently floating over a grid cell, or Nothing when the current cell has no
    ''' editor. ShowEditor sets it through SetEditor, and HideEditor writes its value back and
    ''' clears it.
    ''' </summary>
    Private m_curEditor As Control
    ''' <summary>
    ''' True between a mouse press on the grid and the following Enter, EnterCell or LeaveCell, so
    ''' that a click does not pull focus into the editor before the clicked cell is entered.
    ''' </summary>
    Private m_SpdMouseDownFlg As Boolean = False
    Private m_mode As MyMode        '画面モード
    ''' <summary>
    ''' Query result of the latest search; GetItiranData disposes and replaces it, and SubF5Syori
    ''' clones its schema for the import table.
    ''' </summary>
    Private m_ds As DataSet         '一覧データ用データセット
    ''' <summary>
    ''' Set by SubF5Syori before each import run and read by SubAfterImportBtn to open the log.
    ''' </summary>
    Private m_sErrLogFullPath As String = ""        '受注更新エラーログのフルパス

    '---------------------------------------------------------------------------------------------
    '   列挙定数
    '---------------------------------------------------------------------------------------------
    ''' <summary>画面モードを表す列挙定数</summary>
    ''' <remarks></remarks>
    Private Enum MyMode As Integer
        ''' <summary>
        ''' InitErr is 0; Init and Hyoji follow as 1 and 2.
        ''' </summary>
        InitErr = 0     '初期化エラー
        Init    '初期状態（一覧表示前）
        Hyoji   '一覧表示後
    End Enum

    ''' <summary>
    ''' Outcome of one F5 run: result kind, message for the user and the control to focus
    ''' afterwards. SubAfterImportBtn consumes it and clears FocusCtl.
    ''' </summary>
    Private Structure typTorikomiResult
        Public Result As enmImportResult
        Public ErrMsg As String
        Public FocusCtl As Control
        Public Sub Initialize()
            ' Starts as Err, so a run that leaves before DataImportJyu maps its return code is
            ' reported as a failure.
            Result = enmImportResult.Err
            ErrMsg = ""
            FocusCtl = Nothing
        End Sub
    End Structure

    Private Structure typBgKickInfo
        Public TagerPdId As String
        Public ExeFullPath As String
        Public ExeCmdLine As String
        Public IsEntryOk As Boolean
        Public IsKickOk As Boolean
        Public ErrMsg As String
        Public Sub Initialize()
            TagerPdId = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub
    End Structure

    '更新用情報
    Private m_TorikomiResult As typTorikomiResult       '取込実行結果
    Private m_BgKick As typBgKickInfo                   'BG起動情報

    ''' <summary>
    ''' Clicking btnSearch and pressing F1 on the form both run the same search.
    ''' </summary>
    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Call FncShowItiran()
    End Sub

    ''' <summary>
    ''' Column width and row height changes move the active cell's rectangle, so the editor is
    ''' re-placed over it.
    ''' </summary>
    Private Sub spdMaster_ColumnWidthChanged(sender As Object, e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spdMain.ColumnWidthChanged
        'エディタの表示サイズ再計算
        Call Me.ResizeEditor()
    End Sub

    Private Sub spdMaster_RowHeightChanged(sender As Object, e As RowHeightChangedEventArgs) Handles spdMain.RowHeightChanged
        'エディタの表示サイズ再計算
        Call Me.ResizeEditor()
    End Sub

    Private Sub spdMaster_Enter(sender As Object, e As EventArgs) Handles spdMain.Enter
        ' When the grid gains focus by keyboard, focus is handed on to a visible, enabled editor.
        ' After a mouse press the handoff is skipped and the flag is cleared for the next entry.
        If m_SpdMouseDownFlg <> True Then
            If m_curEditor IsNot Nothing Then
                If m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
                    Me.ActiveControl = m_curEditor
                End If
            End If

        End If
        m_SpdMouseDownFlg = False

        '項目説明の表示
        ShowSetumei(m_curRow, m_curCol)
    End Sub

    Private Sub spdMaster_EnterCell(sender As Object, e As EnterCellEventArgs) Handles spdMain.EnterCell
        ' Entering a cell, by keyboard or mouse, places the editor for the new cell; LeaveCell
        ' below writes back the old one first.
        m_SpdMouseDownFlg = False

        'セル入力エディタを表示する
        Call Me.ShowEditor(e.Row, e.Column)
    End Sub

    Private Sub spdMaster_KeyDown(sender As Object, e As KeyEventArgs) Handles spdMain.KeyDown
        FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spdMaster_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles spdMain.LeaveCell
        ' Commits the editor value into the cell being left before the grid moves on.
        m_SpdMouseDownFlg = False

        '現在のエディタのデータを反映する
        Call Me.HideEditor()
    End Sub

    Private Sub spdMaster_LeftChange(sender As Object, e As LeftChangeEventArgs) Handles spdMain.LeftChange
        'エディタの表示サイズ再計算
        If m_curEditor Is Nothing = False Then
            ' Horizontal scrolling moves only unfrozen columns, so the editor is re-placed only
            ' when its column is at or right of the frozen count.
            If m_curCol >= spdMain.ActiveSheet.FrozenColumnCount Then
                Call Me.ResizeEditor()
            End If
        End If
    End Sub

    Private Sub spdMaster_MouseDown(sender As Object, e As MouseEventArgs) Handles spdMain.MouseDown
        ' Marks the press so that spdMaster_Enter does not move focus to the editor.
        m_SpdMouseDownFlg = True
    End Sub

    Private Sub spdMaster_TopChange(sender As Object, e As TopChangeEventArgs) Handles spdMain.TopChange
        'エディタの表示サイズ再計算
        If m_curEditor Is Nothing = False Then
            ' Vertical scrolling moves only unfrozen rows, so the editor is re-placed only when
            ' its row is at or below the frozen row count.
            If m_curRow >= spdMain.ActiveSheet.FrozenRowCount Then
                Call Me.ResizeEditor()
            End If
        End If
    End Sub

    ''' <summary>
    ''' セル入力エディタの表示
    ''' </summary>
    ''' <param name="PI_Row">エディタ表示セルのスプレッド行</param>
    ''' <param name="PI_Col">エディタ表示セルのスプレッド列</param>
    ''' <remarks>エディタの表示イベント</remarks>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        ' Positions and shows the editor for one cell and focuses it. Out-of-range coordinates
        ' return at once; a cell with no editor leaves focus on the grid through Finally.
        Dim strMsg As String = ""
        Dim stkTrace As Diagnostics.StackFrame
        Dim ex As Exception

        Try
            ' Rejects negative indexes and indexes at or past the row or column count, e.g. row 5
            ' on a sheet with 5 rows (valid rows 0–4).
            If PI_Row < 0 Or spdMain.ActiveSheet.RowCount <= PI_Row Or
               PI_Col < 0 Or spdMain.ActiveSheet.ColumnCount <= PI_Col Then
                Exit Sub
            End If

            ' m_curRow and m_curCol change, and the description label is refreshed, only when the
            ' target differs from the current cell.
            If (m_curCol = PI_Col And m_curRow = PI_Row) = False Then
                m_curCol = PI_Col
                m_curRow = PI_Row
                Call Me.ShowSetumei(PI_Row, PI_Col)
            End If

            ' Cleared before SetEditor so that a cell with no editor never keeps the previous
            ' cell's control.
            m_curEditor = Nothing

            'デフォルト設定
            spdMain.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            ' Scrolls the active cell into view before its rectangle is measured, so the editor
            ' lands over a visible cell.
            spdMain.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            'エディタの状態設定（プロパティ設定）
            Call Me.SetEditor()
            'エディタが取得できなかった場合
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            'エディタの内容設定
            If TypeOf m_curEditor Is GcComboBox = False Then
                ' The combo is not filled here because SetItiranCboList already loaded and
                ' selected its items inside SetEditor. For a number editor an empty cell value
                ' becomes 0 through CDec.
                If TypeOf m_curEditor Is GcNumber Then
                    CType(m_curEditor, GcNumber).Value = CDec(spdMain.ActiveSheet.Cells(PI_Row, PI_Col).Value)
                ElseIf TypeOf m_curEditor Is GcDateTime Then
                    ' Grid dates are shown as yyyy/MM/dd; removing the slashes gives the eight
                    ' digits the date editor takes as text.
                    CType(m_curEditor, GcDateTime).Text = Replace(spdMain.ActiveSheet.Cells(PI_Row, PI_Col).Text, "/", "")
                Else
                    m_curEditor.Text = spdMain.ActiveSheet.Cells(PI_Row, PI_Col).Text
                End If
            End If

            'エディタの表示設定
            Dim ret As System.Drawing.Rectangle
            ' The editor sits inset 2 pixels on each side: a cell at Left 50, Top 30, 100 wide and
            ' 20 high puts the editor at Left 52, Top 32, 96 wide and 16 high.
            ret = SpdComm.GetCellRectangle(Me.spdMain, Me.spdMain.ActiveSheet, PI_Row, PI_Col)
            m_curEditor.Top = ret.Top + 2
            m_curEditor.Left = ret.Left + 2
            m_curEditor.Width = ret.Width - 4
            m_curEditor.Height = ret.Height - 4

            'エディタの表示
            m_curEditor.BringToFront()

            ' BringToFront first, so the shown editor draws above the grid rather than behind it.
            m_curEditor.Show()

            Me.ActiveControl = m_curEditor

        Catch ex
            stkTrace = New Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod().ReflectedType.ToString & vbCrLf & stkTrace.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Runs after every exit from the Try, including the early ones, so focus always ends
            ' on the editor if one was set and on the grid otherwise.
            If m_curEditor Is Nothing Then
                Me.ActiveControl = Me.spdMain
            Else
                Me.ActiveControl = m_curEditor
            End If
        End Try
    End Sub

    ''' <summary>
    ''' セル入力エディタのサイズ再計算処理
    ''' </summary>
    ''' <remarks>列の幅、行の高さ設定変更時に設定する</remarks>
    Private Sub ResizeEditor()
        'エディタの表示設定
        Dim rectCell As System.Drawing.Rectangle
        ' Re-places the editor after layout changes using the stored m_curRow/m_curCol rather than
        ' the grid's active cell.
        rectCell = SpdComm.GetCellRectangle(Me.spdMain, Me.spdMain.ActiveSheet, m_curRow, m_curCol)

        With rectCell
            ' A rectangle whose Left or Top is zero or negative is treated as not showing the
            ' cell, and the editor is committed and hidden; when the cell shows but no editor is
            ' set, ShowEditor is tried again.
            If Not (.Left > 0 And .Top > 0) Then
                '非表示
                Me.HideEditor()
            ElseIf m_curEditor Is Nothing Then
                '表示未設定
                Call Me.ShowEditor(m_curRow, m_curCol)
            Else
                'サイズ・表示位置の再設定
                m_curEditor.Top = .Top + 2
                m_curEditor.Left = .Left + 2
                m_curEditor.Width = .Width - 4
                m_curEditor.Height = .Height - 4
            End If
        End With

    End Sub

    ''' <summary>
    ''' エディタのプロパティ設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetEditor()
        'エディタは編集可のときのみ表示する
        If SpdComm.GetCellState_Editable(Me.spdMain.ActiveSheet, m_curRow, m_curCol) = False Then
            ' Locked cells (see SetSpdCellLock) never get an editor.
            m_curEditor = Nothing
            Exit Sub
        End If

        '入力エディタの設定
        Select Case m_curCol
            Case enmCol.Syori
                ' Continuation rows of a slip have their Syori cell painted LightGray in ShowData,
                ' so only the first row of each slip passes this white test and gets the combo.
                If Me.spdMain.ActiveSheet.Cells(m_curRow, m_curCol).BackColor = Color.White Then
                    SetItiranCboList(m_curRow, m_curCol)
                    Me.m_curEditor = cboItiranCombo
                End If
            Case enmCol.KaitoNouki
                ' Same white-background test for the reply date column; the date editor is used
                ' only on a white cell.
                If Me.spdMain.ActiveSheet.Cells(m_curRow, m_curCol).BackColor = Color.White Then
                    Me.m_curEditor = txtItiranDate
                End If
            Case Else
                ' Every other column, even if marked editable, gets no floating editor.
                Me.m_curEditor = Nothing
        End Select

    End Sub

    ''' <summary>セル入力エディタの非表示</summary>
    ''' <param name="PI_SpdFocus">編集終了時にスプレッドにフォーカスを設定するか否かのパラメータ</param>
    ''' <remarks></remarks>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        ' Commits the editor value into the grid and hides the editor. Calling it with no editor
        ' set does nothing, so callers may invoke it before every move.
        Dim strMsg As String = ""
        Dim stkTrace As Diagnostics.StackFrame
        Dim ex As Exception

        Try
            ' Keeps repeated calls harmless, since the last step below clears m_curEditor.
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            'エディタの内容をスプレッドに反映
            Call Me.CellUpdateFromEditor()

            ' Focus is moved off the editor before it is hidden.
            Me.ActiveControl = Me.spdMain
            'エディタ非表示
            m_curEditor.Hide()
            'スプレッドフォーカス[セル選択状態]に戻す
            If PI_SpdFocus = True Then
                Me.ActiveControl = spdMain
            End If

            ' Cleared last, so later LeaveCell or key handling calls to HideEditor return early.
            m_curEditor = Nothing

        Catch ex
            stkTrace = New Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod().ReflectedType.ToString & vbCrLf & stkTrace.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#Region "エディタ内容の反映"
    ''' <summary>
    ''' Writes the current editor's value into the cell at m_curRow/m_curCol, and writes it only
    ''' when it differs from what the cell shows.
    ''' </summary>
    Private Sub CellUpdateFromEditor()
        Dim strMsg As String = ""
        Dim strMitNoFll As String = ""
        Dim stkTrace As Diagnostics.StackFrame
        Dim ex As Exception

        Try
            '現在のエディタがない場合
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            'エディタをフォーカスクリアする（未クリアだと値を反映する前に値が消える）
            Me.ActiveControl = txtDummy
            Me.ActiveControl = m_curEditor

            With spdMain.ActiveSheet
                'スプレッドのセルに入力内容を反映する
                If TypeOf m_curEditor Is GcComboBox Then
                    Dim cboEditor As GcComboBox = CType(m_curEditor, GcComboBox)
                    ' The combo compares the selected item's Tag with the code in the hidden
                    ' column to the left (m_curCol - 1), not with the displayed text.
                    If .Cells(m_curRow, m_curCol - 1).Text <> CType(cboEditor.SelectedItem.Tag, String) Then
                        '同一見積№の行すべてに反映する
                        strMitNoFll = .Cells(m_curRow, enmCol.MitNoFll).Text
                        ' Scans from the current row to the end, so every later row with the same
                        ' full quote number gets both the label and the code. Example: rows 4, 5
                        ' and 6 share a quote number and the user picks 保留 on row 4, so rows 4–6
                        ' all change. Rows above the current row are not visited.
                        For idx As Integer = m_curRow To .RowCount - 1
                            If .Cells(idx, enmCol.MitNoFll).Text = strMitNoFll Then
                                .Cells(idx, m_curCol).Text = Trim(m_curEditor.Text)
                                .Cells(idx, m_curCol - 1).Text = CType(cboEditor.SelectedItem.Tag, String)
                            End If
                        Next
                    End If
                ElseIf TypeOf m_curEditor Is GcNumber Then
                    ' The grid shows grouped digits, so commas are removed before comparing with
                    ' the editor text, e.g. "1,200" and "1200" count as equal.
                    If Replace(Trim(.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(m_curEditor.Text) Then
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If
                ElseIf TypeOf m_curEditor Is GcDateTime Then
                    ' The stored cell keeps slashes while the editor text does not; the new value
                    ' goes through Com06_DayFmt on its way into the cell.
                    If Replace(Trim(.Cells(m_curRow, m_curCol).Text), "/", "") <> Trim(m_curEditor.Text) Then
                        .Cells(m_curRow, m_curCol).Text = Com06.Com06_DayFmt(Trim(m_curEditor.Text))
                    End If
                Else
                    ' Fallback for any other editor type: plain trimmed text comparison.
                    If Trim(.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If
                End If
            End With

        Catch ex
            stkTrace = New Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod().ReflectedType.ToString & vbCrLf & stkTrace.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "選択されたセルに対応するフィールドの説明文表示処理"

    ''' <summary>
    ''' フィールドの説明文表示処理
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <param name="PI_Col"></param>
    ''' <remarks></remarks>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        ' Sets the guidance label for the grid column; only Syori and KaitoNouki have text, and
        ' other columns clear it.
        With spdMain.ActiveSheet
            Select Case PI_Col
                Case enmCol.Syori
                    lblSetumei.Text = "【処理】：選択してください"
                Case enmCol.KaitoNouki
                    lblSetumei.Text = "【回答納期】：受注伝票の納期に設定します"
                Case Else
                    Me.lblSetumei.Text = ""
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Guidance for the filter boxes, picked by the sender's control name, so renaming a control
    ''' needs the matching Case updated.
    ''' </summary>
    Private Sub txtCd_Enter(sender As Object, e As EventArgs) Handles txtTokskCdFrom.Enter, txtTokskCdTo.Enter, txtHtuYmdFrom.Enter, txtHtuYmdTo.Enter, txtMitNoAimai.Enter
        Select Case CType(sender, Control).Name
            Case "txtTokskCdFrom", "txtTokskCdTo"     '得意先
                lblSetumei.Text = "【得意先】得意先で絞り込む場合は指定してください"
            Case "txtHtuYmdFrom", "txtHtuYmdTo"    '発注日
                lblSetumei.Text = "【発注日】発注日で絞り込む場合は指定してください"
            Case "txtMitNoAimai"    '見積№
                lblSetumei.Text = "【見積№】見積№で絞り込む場合は指定してください"
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub
    ''' <summary>
    ''' Only F5 and F12 have guidance; entering the search button or F6–F11 clears the label.
    ''' </summary>
    Private Sub btnF5_Enter(sender As Object, e As EventArgs) Handles btnSearch.Enter, btnF5.Enter, btnF6.Enter, btnF7.Enter, btnF8.Enter, btnF9.Enter, btnF10.Enter, btnF11.Enter, btnF12.Enter
        Select Case CType(sender, Control).Name
            Case "btnF5"     '取込
                lblSetumei.Text = "【取込】表示中のデータを受注データとして取り込みます"
            Case "btnF12"    '終了
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub

#End Region

#Region "フィールドの移動"
    ''' <summary>
    ''' The floating editors send their keys to the same routine as the grid, so arrows, Enter, Home
    ''' and End move between cells the same way wherever focus is.
    ''' </summary>
    Private Sub txtItiran_KeyDown(sender As Object, e As KeyEventArgs) Handles txtItiranNum.KeyDown, txtItiranNum.KeyDownArrow, txtItiranDate.KeyDown,
                                                                                        cboItiranCombo.KeyDown
        ' The Boolean result of FncItiranKeyDown is not used here; its effect comes through
        ' e.Handled.
        FncItiranKeyDown(sender, e)
    End Sub

    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        ' Matches the first nine characters of the active control's name, so every control named
        ' txtItiran… or cboItiran… is treated as a cell editor.
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            If keyData = Keys.Tab Then
                'Tabキーが押された時、スプレッドだけ反応
                Call Me.SelectNextControl(Me.spdMain, True, True, True, True)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    ''' <summary>スプレッドでキーダウン時に実行</summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">キーイベント引数</param>
    ''' <returns>処理済ならTrue</returns>
    ''' <remarks></remarks>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) As Boolean
        ' Moves the editor between cells for unmodified Enter, arrow, Home and End keys. Returns
        ' e.Handled, which is True only when the key was consumed for a move.
        Dim strMsg As String = ""
        Dim stkTrace As Diagnostics.StackFrame
        Dim ex As Exception
        Dim iTmpRow As Integer
        Dim iTmpCol As Integer

        Try
            '［ドロップダウン表示中なら移動しない］
            If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then
                ' While a combo list is open, keys are left to the dropdown.
                Exit Try
            End If
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Ctrl, Alt or Shift with Enter falls through to default handling.
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        e.Handled = True 'スプレッドの動作を止める
                        ' The current value is committed before the target cell is chosen, since
                        ' HideEditor writes to the old m_curRow/m_curCol.
                        Call HideEditor()

                        '処理列・回答納期列は次行の同一列へ移動
                        If m_curCol = enmCol.KaitoNouki Or m_curCol = enmCol.Syori Then
                            With spdMain.ActiveSheet
                                ' On the last row Enter stays on the same cell; the editor is just
                                ' shown again.
                                If m_curRow = spdMain.ActiveSheet.RowCount - 1 Then
                                    iTmpRow = m_curRow
                                    iTmpCol = m_curCol
                                Else
                                    iTmpRow = m_curRow + 1
                                    iTmpCol = m_curCol
                                End If
                            End With
                        Else
                            ' Other columns use SubSearchNextCell from the current cell to pick
                            ' the target.
                            SpdComm.SubSearchNextCell(spdMain.ActiveSheet, m_curRow, m_curCol, iTmpRow, iTmpCol)
                        End If

                        Call ShowEditor(iTmpRow, iTmpCol)
                    End If

                Case Keys.Up '上
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' On the first row Up is not handled, so the key keeps its default effect.
                        If m_curRow = 0 Then
                            Exit Try
                        End If

                        e.Handled = True
                        Call Me.HideEditor()
                        iTmpRow = m_curRow - 1
                        iTmpCol = m_curCol
                        Call ShowEditor(iTmpRow, iTmpCol)
                    End If

                Case Keys.Down
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' On the last row Down is not handled, so the key keeps its default
                        ' effect.
                        If m_curRow = spdMain.ActiveSheet.RowCount - 1 Then
                            Exit Try
                        End If

                        e.Handled = True
                        Call Me.HideEditor()
                        iTmpRow = m_curRow + 1
                        iTmpCol = m_curCol
                        Call ShowEditor(iTmpRow, iTmpCol)
                    End If

                Case Keys.Left
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = 0 Then
                            Exit Try
                        End If
                        ' Inside a text, number or date editor, Left leaves the cell only when the
                        ' caret is at position 0 with nothing selected; otherwise the editor moves
                        ' its caret. Combos and the grid itself skip this test.
                        If TypeOf sender Is GcTextBox Then
                            With CType(sender, GcTextBox)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then

                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GcNumber Then
                            With CType(sender, GcNumber)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then

                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GcDateTime Then
                            With CType(sender, GcDateTime)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then

                                Else
                                    Exit Try
                                End If
                            End With
                        End If
                        ' Reached only when the caret test passed or the sender is not a text-like
                        ' editor.
                        e.Handled = True
                        Call Me.HideEditor()
                        iTmpRow = m_curRow
                        iTmpCol = m_curCol
                        ' Walks left to the nearest visible column. From Syori (2), columns 1 and
                        ' 0 are both hidden, so iTmpCol stays 2 and the editor is simply reshown
                        ' on the same cell.
                        For idx As Integer = m_curCol - 1 To 0 Step -1
                            If spdMain.ActiveSheet.Columns(idx).Visible = True Then
                                iTmpCol = idx
                                Exit For
                            End If
                        Next
                        Call ShowEditor(iTmpRow, iTmpCol)
                    End If

                Case Keys.Right
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = spdMain.ActiveSheet.ColumnCount - 1 Then
                            Exit Try
                        End If

                        If TypeOf sender Is GcTextBox Then
                            With CType(sender, GcTextBox)
                                ' Right leaves the editor only when the caret sits after the last
                                ' character with no selection, e.g. position 4 in a 4-character
                                ' text.
                                If .SelectionStart = (.Text.Length) And .SelectionLength = 0 Then

                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GcNumber Then
                            With CType(sender, GcNumber)
                                If .SelectionStart = (.Text.Length) And .SelectionLength = 0 Then

                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GcDateTime Then
                            With CType(sender, GcDateTime)
                                If .SelectionStart = (.Text.Length) And .SelectionLength = 0 Then

                                Else
                                    Exit Try
                                End If
                            End With
                        End If

                        ' The Right move is committed here once the caret test passed.
                        e.Handled = True
                        Call Me.HideEditor()
                        iTmpRow = m_curRow
                        iTmpCol = m_curCol
                        ' Walks right to the nearest visible column: from MitNo (7), column 8 is
                        ' hidden, so the target is UserName (9). With no visible column to the
                        ' right, the cell stays the same.
                        For idx As Integer = m_curCol + 1 To spdMain.ActiveSheet.Columns.Count - 1
                            If spdMain.ActiveSheet.Columns(idx).Visible = True Then
                                iTmpCol = idx
                                Exit For
                            End If
                        Next
                        Call ShowEditor(iTmpRow, iTmpCol)
                    End If

                Case Keys.Home
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = 0 Then
                            Exit Try
                        End If
                        If TypeOf sender Is GcTextBox Then
                            With CType(sender, GcTextBox)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then

                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GcNumber Then
                            With CType(sender, GcNumber)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then

                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GcDateTime Then
                            With CType(sender, GcDateTime)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then

                                Else
                                    Exit Try
                                End If
                            End With
                        End If

                        e.Handled = True
                        Call Me.HideEditor()
                        iTmpRow = m_curRow
                        ' Home goes to the processing column of the same row, not column 0, since
                        ' the columns left of it are hidden.
                        iTmpCol = enmCol.Syori
                        Call ShowEditor(iTmpRow, iTmpCol)
                    End If

                Case Keys.End
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' Already on the last column (TaniJur, 23), End is not handled.
                        If m_curCol = spdMain.ActiveSheet.ColumnCount - 1 Then
                            Exit Try
                        End If

                        If TypeOf sender Is GcTextBox Then
                            With CType(sender, GcTextBox)
                                If .SelectionStart = (.Text.Length) And .SelectionLength = 0 Then

                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GcNumber Then
                            With CType(sender, GcNumber)
                                If .SelectionStart = (.Text.Length) And .SelectionLength = 0 Then

                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GcDateTime Then
                            With CType(sender, GcDateTime)
                                If .SelectionStart = (.Text.Length) And .SelectionLength = 0 Then

                                Else
                                    Exit Try
                                End If
                            End With
                        End If

                        e.Handled = True
                        Call Me.HideEditor()
                        iTmpRow = m_curRow
                        ' End goes to the last grid column of the same row.
                        iTmpCol = enmCol.TaniJur    '単位重量列
                        Call ShowEditor(iTmpRow, iTmpCol)
                    End If

            End Select

        Catch ex
            stkTrace = New Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod().ReflectedType.ToString & vbCrLf & stkTrace.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Stays False when the key matched no case or a guard left through Exit Try.
        Return e.Handled
    End Function
#End Region

#Region "ボタン処理"
    '-------------------------------------------------------------------------------
    '   一覧表示ボタン押下時処理
    '
    '   備  考  :
    '-------------------------------------------------------------------------------
    Private Function FncShowItiran() As Integer
        ' Search flow: checks the filter ranges, empties the grid, opens the progress dialog, runs
        ' GetItiranData and ShowData, sets the active cell and switches mode. Returns 0 on success
        ' and -255 otherwise; a non-empty strMsg at the end is shown and switches to InitErr.
        Dim strMsg As String = ""
        Dim iFuncVal As Integer = -255
        Dim stkTrace As Diagnostics.StackFrame
        Dim ex As Exception

        Try
            '入力エラーチェック
            '範囲指定の逆転チェック
            If txtTokskCdFrom.Text <> "" And txtTokskCdTo.Text <> "" Then
                ' Codes are compared as strings, so the order is character by character: From "9"
                ' with To "10" is rejected because "9" sorts after "1".
                If txtTokskCdFrom.Text > txtTokskCdTo.Text Then
                    MessageBox.Show("得意先の範囲指定が不正です", "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.ActiveControl = txtTokskCdTo
                    Exit Try
                End If
            End If

            '範囲指定の逆転チェック
            If txtHtuYmdFrom.Text <> "" And txtHtuYmdTo.Text <> "" Then
                ' Dates are compared as the text the date boxes show, so this check assumes both
                ' boxes use the same fixed format.
                If txtHtuYmdFrom.Text > txtHtuYmdTo.Text Then
                    MessageBox.Show("発注日の範囲指定が不正です", "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.ActiveControl = txtHtuYmdTo
                    Exit Try
                End If
            End If

            'エディタ非表示
            Call HideEditor()

            '2018/11/12 明細クリア
            spdMain.ActiveSheet.RowCount = 0

            ' The progress dialog is shared through MDL_F90_Main, which is how GetItiranData and
            ' ShowData advance it and read its cancel flag.
            MDL_F90_Main.m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ表示中"})
            MDL_F90_Main.m_frmSyori.SetBarValue(1, 0, 0)

            'ログ
            FK01.FK01_WriteOpeLog("検索",
                             "得意先コード: " & Me.txtTokskCdFrom.Text & " ～ " & Me.txtTokskCdTo.Text &
                             ", 発注日: " & Me.txtHtuYmdFrom.Text & " ～ " & Me.txtHtuYmdTo.Text)

            'データ検索
            If GetItiranData() < 0 Then
                '失敗
                FK01.FK01_FncToTopGamen(Me.Handle, strMsg)
                ' On failure the form is brought back to the front and the dialog is closed and
                ' cleared; the mode is left as it was.
                MDL_F90_Main.m_frmSyori.Close()
                MDL_F90_Main.m_frmSyori = Nothing
                Exit Try
            End If

            '成功
            If m_ds.Tables(0).Rows.Count = 0 Then
                ' An empty result only informs the user; ShowData still runs, with zero rows.
                MessageBox.Show("対象のデータはありません", "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            '一覧データ表示
            If ShowData() < 0 Then
                ' ShowData fails on an exception or a cancel; rows written before that stay in the
                ' grid.
                FK01.FK01_FncToTopGamen(Me.Handle, strMsg)
                MDL_F90_Main.m_frmSyori.Close()
                MDL_F90_Main.m_frmSyori = Nothing
                Exit Try
            End If

            ' The first SetActiveCell/ShowActiveCell pair scrolls the view to the top-left edge,
            ' and the second then settles on cell (0,0).
            If spdMain.ActiveSheet.RowCount > 0 Then
                'スプレッドのActiveCell設定
#If True Then
                '▼見栄え：フォーカスが一旦移ってもどるため
                'セル座標を表示（ScrollBar位置は横左端）
                spdMain.ActiveSheet.SetActiveCell(0, spdMain_Bnr.FrozenColumnCount)
                spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
#End If

                'セル座標を左上隅に
                spdMain.ActiveSheet.SetActiveCell(0, 0)
                spdMain.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
            Else
                'ここでシート表示しておかないと以降ActiveSheet取得不可
                spdMain.Sheets(0).Visible = True
                ' With zero rows the first sheet is shown and made active explicitly.
                spdMain.ActiveSheetIndex = 0
            End If

            'メインスレッドを操作可にする
            FK01.FK01_FncToTopGamen(Me.Handle, strMsg)
            MDL_F90_Main.m_frmSyori.Close()
            MDL_F90_Main.m_frmSyori = Nothing
            ' The form is enabled and the default cursor restored after the dialog closes.
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            '画面モードの設定
            If spdMain.ActiveSheet.RowCount = 0 Then
                ' Zero rows returns to Init, where F5 stays disabled; any rows give Hyoji, where
                ' F5 is enabled.
                Call SubChangeMode(MyMode.Init)
            Else
                Call SubChangeMode(MyMode.Hyoji)
            End If

            iFuncVal = 0
        Catch ex
            stkTrace = New Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod().ReflectedType.ToString & vbCrLf & stkTrace.GetMethod().Name
            '無理やり。
            Me.Enabled = True
            ' The Catch restores the enabled form, the cursor and the progress animation itself,
            ' since the normal restore steps above were skipped.
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Any message reaching Finally puts the form into InitErr, which hides pnl1 until
                ' the form is reopened.
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try

        Return iFuncVal
    End Function

    '-------------------------------------------------------------------------------
    '   一覧表示データ表示
    '
    '   備  考  :
    '-------------------------------------------------------------------------------
    Private Function ShowData() As Integer
        ' Fills the grid from m_ds.Tables(0) row by row, builds the matching hidden-field list and
        ' grays repeated slip header cells. Returns 0 on success and -255 on an exception or a
        ' cancel from the progress dialog.
        Dim strMsg As String = ""
        Dim iFuncVal As Integer = -255
        Dim strYMD As String = ""

        ' Sentinel values that never equal real column text, so the first row always starts a new
        ' slip group.
        Dim strBTokskCd As String = "--Dummy--"
        Dim strBMitYmd As String = "--Dummy--"
        Dim strBHtuYmd As String = "--Dummy--"
        Dim strBMitNo As String = "--Dummy--"

        Dim SpdHideFld As New MDL_F90_Main.typSpdHideFld

        Dim stkTrace As Diagnostics.StackFrame
        Dim ex As Exception

        Try
            ' The list is rebuilt in step with the grid; item i must belong to grid row i because
            ' SubF5Syori reads it by row index.
            MDL_F90_Main.m_SpdHideFldLst.Clear()

            With spdMain.ActiveSheet
                ' Rows are allocated for the full result before filling, so a cancel partway
                ' leaves the later rows empty.
                .RowCount = m_ds.Tables(0).Rows.Count

                If .RowCount <> 0 Then
                    '書式設定
                    .Cells(0, enmCol.Syori, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                    ' The text style covers Syori through the last column first; the numeric
                    ' styles then override it for quantity, unit weight, unit price and amount.
                    .Cells(0, enmCol.Sur, .RowCount - 1, enmCol.Sur).StyleName = C_STYLENAME_SUR
                    .Cells(0, enmCol.TaniJur, .RowCount - 1, enmCol.TaniJur).StyleName = C_STYLENAME_JUR
                    .Cells(0, enmCol.Tanka, .RowCount - 1, enmCol.Tanka).StyleName = C_STYLENAME_TANKA
                    .Cells(0, enmCol.Kin, .RowCount - 1, enmCol.Kin).StyleName = C_STYLENAME_KIN

                    For i As Integer = 0 To m_ds.Tables(0).Rows.Count - 1
                        '行インデックス
                        .Cells(i, enmCol.row_No).Value = CType(m_ds.Tables(0).Rows(i)("ROW_NO"), Integer)
                        '処理区分
                        .Cells(i, enmCol.SyoriFL).Value = CType(m_ds.Tables(0).Rows(i)("SYORI_FL"), Integer)
                        ' Every row starts with the label 取込 in the processing column, while the
                        ' hidden code column takes SYORI_FL from the query.
                        .Cells(i, enmCol.Syori).Text = "取込"                                          '処理
                        .Cells(i, enmCol.TokskCd).Text = CStr(m_ds.Tables(0).Rows(i)("TOKSK_CD"))   '得意先コード
                        .Cells(i, enmCol.TokskRm).Text = CStr(m_ds.Tables(0).Rows(i)("TOKSK_RM"))   '得意先名
                        If CStr(m_ds.Tables(0).Rows(i)("MIT_YMD")).Trim <> "" Then
                            strYMD = CStr(m_ds.Tables(0).Rows(i)("MIT_YMD")).Trim
                            ' An eight-character date is split as characters 1–4, 5–6 and 7–8 with
                            ' slashes between them; an empty value leaves the cell blank.
                            .Cells(i, enmCol.MitYmd).Text = strYMD.Substring(0, 4) & "/" & strYMD.Substring(4, 2) & "/" & strYMD.Substring(6, 2)                 '見積日
                        End If
                        If CStr(m_ds.Tables(0).Rows(i)("HTU_YMD")).Trim <> "" Then
                            strYMD = CStr(m_ds.Tables(0).Rows(i)("HTU_YMD")).Trim
                            .Cells(i, enmCol.HtuYmd).Text = strYMD.Substring(0, 4) & "/" & strYMD.Substring(4, 2) & "/" & strYMD.Substring(6, 2)                   '発注日
                        End If
                        '見積№
                        .Cells(i, enmCol.MitNo).Text = CStr(m_ds.Tables(0).Rows(i)("MIT_NO")).Substring(10)
                        ' Only the text after the first ten characters goes into the visible MitNo
                        ' cell above; a value shorter than ten characters makes Substring throw,
                        ' which ends the load through the Catch.
                        .Cells(i, enmCol.MitNoFll).Text = CStr(m_ds.Tables(0).Rows(i)("MIT_NO"))    '見積№フル（スプレッド非表示）
                        .Cells(i, enmCol.UserName).Text = CStr(m_ds.Tables(0).Rows(i)("USER_NAME"))     'アカウント名
                        .Cells(i, enmCol.UserMail).Text = CStr(m_ds.Tables(0).Rows(i)("USER_MAIL"))             'メールアドレス（非表示）
                        'レコードNoフル⇒スプレッド非表示にして、参考表示の文字数を最大化
                        .Cells(i, enmCol.RecNo).Text = CStr(m_ds.Tables(0).Rows(i)("RECORD_NO")).Substring(10).Trim   'レコードNo
                        ' The visible RecNo cell above likewise takes the trimmed text after the
                        ' first ten characters.
                        .Cells(i, enmCol.RecNoFull).Text = CStr(m_ds.Tables(0).Rows(i)("RECORD_NO"))                  'レコードNoフル
                        .Cells(i, enmCol.HinCd).Text = CStr(m_ds.Tables(0).Rows(i)("HIN_CD"))       '商品ｺｰﾄﾞ
                        .Cells(i, enmCol.HinNm1).Text = CStr(m_ds.Tables(0).Rows(i)("HIN_NM"))      '商品名１
                        .Cells(i, enmCol.HinNm2).Text = CStr(m_ds.Tables(0).Rows(i)("HIN_NM2"))     '商品名２
                        .Cells(i, enmCol.Sur).Value = CDec(m_ds.Tables(0).Rows(i)("SUR"))   '数量
                        .Cells(i, enmCol.Tani).Text = CStr(m_ds.Tables(0).Rows(i)("TANI_NM"))       '単位
                        .Cells(i, enmCol.Tanka).Value = CDec(m_ds.Tables(0).Rows(i)("TANKA"))       '単価
                        .Cells(i, enmCol.Kin).Value = CDec(m_ds.Tables(0).Rows(i)("KIN")) '金額
                        .Cells(i, enmCol.LeadTime).Value = CStr(m_ds.Tables(0).Rows(i)("LEAD_TIME")) 'リードタイム
                        If CStr(m_ds.Tables(0).Rows(i)("KIBOU_NOUKI_YMD")).Trim <> "" Then
                            strYMD = CStr(m_ds.Tables(0).Rows(i)("KIBOU_NOUKI_YMD")).Trim
                            ' The wish date is copied untrimmed into the cell when the trimmed
                            ' value is non-empty.
                            .Cells(i, enmCol.KibouNouki).Text = CStr(m_ds.Tables(0).Rows(i)("KIBOU_NOUKI_YMD"))                   '希望納期
                        End If

                        'リードタイムから回答納期を計算する（リードタイムの加算基準日＝発注日）
                        Dim tmpDate As Date = CDate(.Cells(i, enmCol.HtuYmd).Text)
                        ' The reply date is the order date read back from the grid plus LEAD_TIME
                        ' days, e.g. a lead time of 14 gives a date 14 days after the order date.
                        ' An empty order date cell makes CDate throw and stops the load.
                        tmpDate = tmpDate.AddDays(CInt(.Cells(i, enmCol.LeadTime).Value))
                        ' The invariant culture keeps the slash separators no matter the user's
                        ' regional settings.
                        .Cells(i, enmCol.KaitoNouki).Text = tmpDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)             '回答納期

                        .Cells(i, enmCol.TaniJur).Value = CStr(m_ds.Tables(0).Rows(i)("TANI_JUR")) '単位重量

                        ' The extra customer, product and delivery fields have no grid columns;
                        ' they travel in the list at the same index as the row.
                        SpdHideFld.Initialize()
                        SpdHideFld.Tok_EIG_TNT_CD = CStr(m_ds.Tables(0).Rows(i)("Tok_EIG_TNT_CD")).Trim
                        SpdHideFld.Tok_SEQSK_CD = CStr(m_ds.Tables(0).Rows(i)("Tok_SEQSK_CD")).Trim
                        SpdHideFld.Tok_TOKSK_NM1 = CStr(m_ds.Tables(0).Rows(i)("Tok_TOKSK_NM1"))
                        SpdHideFld.Tok_TOKSK_NM2 = CStr(m_ds.Tables(0).Rows(i)("Tok_TOKSK_NM2"))
                        SpdHideFld.Tok_GENKAKE_FL = CType(m_ds.Tables(0).Rows(i)("Tok_GENKAKE_FL"), FKDef.genmGenKakeFl)
                        SpdHideFld.Tok_TAX_PROC_FL = CType(m_ds.Tables(0).Rows(i)("Tok_TAX_PROC_FL"), FKDef.genmTaxProcFl)
                        SpdHideFld.Tok_KNG_HSU_FL = CType(m_ds.Tables(0).Rows(i)("Tok_KNG_HSU_FL"), FKDef.genmKngHsuFl)
                        SpdHideFld.Tok_TAX_HSU_FL = CType(m_ds.Tables(0).Rows(i)("Tok_TAX_HSU_FL"), FKDef.genmTaxHsuFl)
                        SpdHideFld.Tok_BUKA_CD = CStr(m_ds.Tables(0).Rows(i)("Tok_BUKA_CD")).Trim
                        SpdHideFld.Tok_JIGYOU_CD = CStr(m_ds.Tables(0).Rows(i)("Tok_JIGYOU_CD")).Trim
                        SpdHideFld.Hin_ZAIKO_YOUHI = CType(m_ds.Tables(0).Rows(i)("Hin_ZAIKO_YOUHI"), FKDef.genmZaikoYouhi)
                        SpdHideFld.Hin_SOUKO_CD = CStr(m_ds.Tables(0).Rows(i)("Hin_SOUKO_CD")).Trim
                        SpdHideFld.Hin_HIN_SYU_CD_JYU = CStr(m_ds.Tables(0).Rows(i)("Hin_HIN_SYU_CD_JYU")).Trim
                        SpdHideFld.Hin_KAZEI_URICD = CStr(m_ds.Tables(0).Rows(i)("Hin_KAZEI_URICD")).Trim
                        SpdHideFld.Hin_GENKA_HOU = CType(m_ds.Tables(0).Rows(i)("Hin_GENKA_HOU"), FKDef.genmGenkaHou)
                        SpdHideFld.Hin_HGEN_TNK_NUKI = CDec(m_ds.Tables(0).Rows(i)("Hin_HGEN_TNK_NUKI"))
                        SpdHideFld.NOUNYU_NM1 = CStr(m_ds.Tables(0).Rows(i)("NOUNYU_NM1"))
                        SpdHideFld.NOUNYU_NM2 = CStr(m_ds.Tables(0).Rows(i)("NOUNYU_NM2"))
                        SpdHideFld.POST_NO = CStr(m_ds.Tables(0).Rows(i)("POST_NO"))
                        SpdHideFld.ADR1 = CStr(m_ds.Tables(0).Rows(i)("ADR1"))
                        SpdHideFld.ADR2 = CStr(m_ds.Tables(0).Rows(i)("ADR2"))
                        SpdHideFld.TELNO = CStr(m_ds.Tables(0).Rows(i)("TELNO"))
                        ' Added once per row in loop order, which keeps list index equal to grid
                        ' row index.
                        MDL_F90_Main.m_SpdHideFldLst.Add(SpdHideFld)

                        'セル毎のリードオンリー設定
                        If Me.SetSpdCellLock(i, i, strMsg) < 0 Then
                            ' Each row is locked as soon as it is filled; a lock failure ends the
                            ' load with its message in strMsg.
                            Exit Try
                        End If

                        '同一発注書単位
                        If CStr(m_ds.Tables(0).Rows(i)("TOKSK_CD")) = strBTokskCd And
                            CStr(m_ds.Tables(0).Rows(i)("MIT_YMD")) = strBMitYmd And
                            CStr(m_ds.Tables(0).Rows(i)("HTU_YMD")) = strBHtuYmd And
                            CStr(m_ds.Tables(0).Rows(i)("MIT_NO")) = strBMitNo Then
                            '2018/11/29 伝票（同一見積№）を表す見積№フルをキーとして判断
                            '処理、得意先、見積日、発注日、見積№、アカウント名
                            .Cells(i, enmCol.Syori).BackColor = System.Drawing.Color.LightGray
                            ' A row continues the previous slip only when customer code, quote
                            ' date, order date and full quote number all equal the row just above.
                            ' Back and fore color are both LightGray, which hides the repeated
                            ' header text, and the gray Syori cell gets no combo in SetEditor.
                            ' Non-adjacent rows of one slip each start their own group.
                            .Cells(i, enmCol.Syori).ForeColor = System.Drawing.Color.LightGray
                            .Cells(i, enmCol.TokskCd).BackColor = System.Drawing.Color.LightGray
                            .Cells(i, enmCol.TokskRm).BackColor = System.Drawing.Color.LightGray
                            .Cells(i, enmCol.TokskCd).ForeColor = System.Drawing.Color.LightGray
                            .Cells(i, enmCol.TokskRm).ForeColor = System.Drawing.Color.LightGray
                            .Cells(i, enmCol.MitYmd).BackColor = System.Drawing.Color.LightGray
                            .Cells(i, enmCol.MitYmd).ForeColor = System.Drawing.Color.LightGray
                            .Cells(i, enmCol.HtuYmd).BackColor = System.Drawing.Color.LightGray
                            .Cells(i, enmCol.HtuYmd).ForeColor = System.Drawing.Color.LightGray
                            .Cells(i, enmCol.MitNo).BackColor = System.Drawing.Color.LightGray
                            .Cells(i, enmCol.MitNo).ForeColor = System.Drawing.Color.LightGray
                            .Cells(i, enmCol.UserName).BackColor = System.Drawing.Color.LightGray
                            .Cells(i, enmCol.UserName).ForeColor = System.Drawing.Color.LightGray
                        End If

                        ' The comparison key is taken from the raw query values, not the formatted
                        ' cells.
                        strBTokskCd = CStr(m_ds.Tables(0).Rows(i)("TOKSK_CD"))
                        strBMitYmd = CStr(m_ds.Tables(0).Rows(i)("MIT_YMD"))
                        strBHtuYmd = CStr(m_ds.Tables(0).Rows(i)("HTU_YMD"))
                        strBMitNo = CStr(m_ds.Tables(0).Rows(i)("MIT_NO"))

                        ' DoEvents lets the progress dialog repaint and register a click on its
                        ' cancel button.
                        MDL_F90_Main.m_frmSyori.CountUp(1)
                        Application.DoEvents()
                        If MDL_F90_Main.m_frmSyori.CancelClicked Then
                            ' Cancelling leaves through Exit Try with -255, so FncShowItiran takes
                            ' its failure path.
                            strMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    Next
                End If
            End With

            iFuncVal = 0
        Catch ex
            stkTrace = New Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod().ReflectedType.ToString & vbCrLf & stkTrace.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iFuncVal
    End Function

    '-------------------------------------------------------------------------------
    '   一覧表示データ検索
    '
    '   備  考  :
    '-------------------------------------------------------------------------------
    Private Function GetItiranData() As Integer
        ' Copies the filter fields into ImportQuery.m_Joken, replaces m_ds with a new DataSet
        ' filled by ImportQuery.GetCartList, and returns 0 on success or -255 on a query failure,
        ' a cancel or an exception.
        Dim strMsg As String = ""
        Dim iFuncVal As Integer = -255
        Dim stkTrace As Diagnostics.StackFrame
        Dim ex As Exception

        Try
            ' Customer codes are passed trimmed; an empty box gives an empty bound.
            ImportQuery.m_Joken.TokskCdFrom = Trim(txtTokskCdFrom.Text)
            ImportQuery.m_Joken.TokskCdTo = Trim(txtTokskCdTo.Text)
            ' Dates go through Com06_99toDD before being stored as bounds.
            ImportQuery.m_Joken.HtuYmdFrom = Com06.Com06_99toDD(Trim(txtHtuYmdFrom.Text))
            ImportQuery.m_Joken.HtuYmdTo = Com06.Com06_99toDD(Trim(txtHtuYmdTo.Text))
            ImportQuery.m_Joken.MitNoAimai = Trim(txtMitNoAimai.Text)

            MDL_F90_Main.m_frmSyori.SetBarValue(2, 0, 0)

            'バッファが残っている場合は開放
            If m_ds IsNot Nothing Then
                ' The previous result is released before a new DataSet takes its place.
                m_ds.Dispose()
                m_ds = Nothing
            End If
            'データセット設定
            m_ds = New DataSet

            ' A negative return ends the search with the message GetCartList returned in strMsg.
            If ImportQuery.GetCartList(m_ds, strMsg) < 0 Then
                Exit Try
            End If

            ' The progress dialog's cancel button is checked once after the query returns.
            MDL_F90_Main.m_frmSyori.CountUp(0)
            Application.DoEvents()
            If MDL_F90_Main.m_frmSyori.CancelClicked Then
                strMsg = "処理を中止しました。"
                Exit Try
            End If

            iFuncVal = 0
        Catch ex
            stkTrace = New Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod().ReflectedType.ToString & vbCrLf & stkTrace.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iFuncVal
    End Function
#End Region

#Region "ファンクションキー処理"
    '-------------------------------------------------------------------------------
    '   F5処理（取込処理実行）
    '
    '   備  考  :
    '-------------------------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()
        ' F5 import. Commits the open editor, copies grid rows and their hidden fields into
        ' MDL_F90_Main.m_ds_ImpJyu (held rows left out), builds a timestamped error log path,
        ' calls OrderImport.DataImportJyu and maps its return code into m_TorikomiResult. Finally
        ' always runs SubAfterImportBtn, shows any local message, closes the progress dialog and
        ' enables the form.
        Dim strMsg As String = ""
        Dim iRtnCd As Integer
        Dim strEventNm As String = ""
        Dim stkTrace As Diagnostics.StackFrame
        Dim ex As Exception
        Dim bgFlg As Boolean = False

        Dim dr As DataRow
        Dim SpdHideFld As New MDL_F90_Main.typSpdHideFld

        Try
            '実行結果
            '    FRM_COM09_001.CancelClicked == True  中止ボタン押下
            '    戻り値 < 0                          更新実行エラー
            m_TorikomiResult.Initialize()
            ' Messages left by an earlier run are cleared, so SubAfterImportBtn shows only this
            ' run's messages.
            MDL_F90_Main.g_Errmsg.Clear()

            'エディタ非表示
            Call HideEditor()

            'Formを使用不可にする（×ボタンを未然に防ぐ）
            lblSetumei.Text = ""
            ' The form stays disabled while rows are copied and imported; Finally enables it
            ' again.
            Me.Enabled = False

            MDL_F90_Main.m_ds_ImpJyu = New DataSet

            '1.テーブル生成
            MDL_F90_Main.m_ds_ImpJyu = m_ds.Clone

            '2.データ収集（スプレッド⇒テーブル転写）
            MDL_F90_Main.m_frmSyori = New FRM_COM09_001(Me, True,
                                           {"一覧データ読込中", "読込データ加工中", "受注データ登録中", "カートリスト更新中"})
            ' m_ds_ImpJyu holds m_ds's schema with no rows (DataSet.Clone copies structure only),
            ' so each grid row is copied into a row with the same column names as the query
            ' result.
            With Me.spdMain.ActiveSheet
                For idx As Integer = 0 To .RowCount - 1
                    dr = MDL_F90_Main.m_ds_ImpJyu.Tables(0).NewRow
                    dr("ROW_NO") = CInt(.Cells(idx, enmCol.row_No).Value)
                    dr("SYORI_FL") = CInt(.Cells(idx, enmCol.SyoriFL).Value)
                    dr("TOKSK_CD") = Trim(.Cells(idx, enmCol.TokskCd).Text)
                    dr("TOKSK_RM") = Trim(.Cells(idx, enmCol.TokskRm).Text)
                    dr("MIT_YMD") = Trim(.Cells(idx, enmCol.MitYmd).Text)
                    dr("HTU_YMD") = Trim(.Cells(idx, enmCol.HtuYmd).Text)
                    ' The full quote and record numbers come from the hidden columns, not from the
                    ' shortened visible ones.
                    dr("MIT_NO") = Trim(.Cells(idx, enmCol.MitNoFll).Text)
                    dr("USER_NAME") = Trim(.Cells(idx, enmCol.UserName).Text)
                    dr("USER_MAIL") = Trim(.Cells(idx, enmCol.UserMail).Text)
                    dr("RECORD_NO") = Trim(.Cells(idx, enmCol.RecNoFull).Text)
                    dr("HIN_CD") = Trim(.Cells(idx, enmCol.HinCd).Text)
                    dr("HIN_NM") = Trim(.Cells(idx, enmCol.HinNm1).Text)
                    dr("HIN_NM2") = Trim(.Cells(idx, enmCol.HinNm2).Text)
                    ' Numbers are read through Value, so grouping separators in the displayed text
                    ' do not matter.
                    dr("SUR") = CDec(.Cells(idx, enmCol.Sur).Value)
                    dr("TANI_NM") = Trim(.Cells(idx, enmCol.Tani).Text)
                    dr("TANKA") = CDec(.Cells(idx, enmCol.Tanka).Value)
                    dr("KIN") = CDec(.Cells(idx, enmCol.Kin).Value)
                    dr("LEAD_TIME") = CDec(.Cells(idx, enmCol.LeadTime).Value)
                    dr("KIBOU_NOUKI_YMD") = Trim(.Cells(idx, enmCol.KibouNouki).Text)
                    ' The reply date keeps the yyyy/MM/dd of the slip dates it becomes and is
                    ' compared with.
                    dr("KAITOU_NOUKI") = Trim(.Cells(idx, enmCol.KaitoNouki).Text)
                    dr("TANI_JUR") = CDec(.Cells(idx, enmCol.TaniJur).Value)

                    SpdHideFld.Initialize()
                    ' Takes the hidden fields by grid row index; this depends on ShowData having
                    ' built the list in row order with no rows added to or removed from the grid
                    ' since.
                    SpdHideFld = MDL_F90_Main.m_SpdHideFldLst.Item(idx)
                    dr("Tok_EIG_TNT_CD") = SpdHideFld.Tok_EIG_TNT_CD
                    dr("Tok_SEQSK_CD") = SpdHideFld.Tok_SEQSK_CD
                    dr("Tok_TOKSK_NM1") = SpdHideFld.Tok_TOKSK_NM1
                    dr("Tok_TOKSK_NM2") = SpdHideFld.Tok_TOKSK_NM2
                    dr("Tok_GENKAKE_FL") = SpdHideFld.Tok_GENKAKE_FL
                    dr("Tok_TAX_PROC_FL") = SpdHideFld.Tok_TAX_PROC_FL
                    dr("Tok_KNG_HSU_FL") = SpdHideFld.Tok_KNG_HSU_FL
                    dr("Tok_TAX_HSU_FL") = SpdHideFld.Tok_TAX_HSU_FL
                    dr("Tok_BUKA_CD") = SpdHideFld.Tok_BUKA_CD
                    dr("Tok_JIGYOU_CD") = SpdHideFld.Tok_JIGYOU_CD
                    dr("Hin_ZAIKO_YOUHI") = SpdHideFld.Hin_ZAIKO_YOUHI
                    dr("Hin_SOUKO_CD") = SpdHideFld.Hin_SOUKO_CD
                    dr("Hin_HIN_SYU_CD_JYU") = SpdHideFld.Hin_HIN_SYU_CD_JYU
                    dr("Hin_KAZEI_URICD") = SpdHideFld.Hin_KAZEI_URICD
                    dr("Hin_GENKA_HOU") = SpdHideFld.Hin_GENKA_HOU
                    dr("Hin_HGEN_TNK_NUKI") = SpdHideFld.Hin_HGEN_TNK_NUKI
                    dr("NOUNYU_NM1") = SpdHideFld.NOUNYU_NM1
                    dr("NOUNYU_NM2") = SpdHideFld.NOUNYU_NM2
                    dr("POST_NO") = SpdHideFld.POST_NO
                    dr("ADR1") = SpdHideFld.ADR1
                    dr("ADR2") = SpdHideFld.ADR2
                    dr("TELNO") = SpdHideFld.TELNO

                    '保留を除く ＝ 取込、キャンセル、削除が対象
                    If CInt(dr("SYORI_FL")) <> FK18.FK18Sakuseisyori.Pending Then
                        ' Rows whose code is Pending (保留) are left out, so only import, cancel and
                        ' delete rows go to DataImportJyu.
                        MDL_F90_Main.m_ds_ImpJyu.Tables(0).Rows.Add(dr)
                    End If

                    ' Progress is reported for every grid row, including held rows.
                    MDL_F90_Main.m_frmSyori.ShowProgress(0, idx, .RowCount - 1)
                    Application.DoEvents()
                    If MDL_F90_Main.m_frmSyori.CancelClicked Then
                        strMsg = "処理を中止しました。"
                        ' Exit Sub inside the Try still runs Finally, so a cancel here is reported
                        ' and the form is enabled again.
                        Exit Sub
                    End If
                Next idx
            End With

            ' When every row was held, nothing is sent and the user is told there is nothing to
            ' import.
            If MDL_F90_Main.m_ds_ImpJyu.Tables(0).Rows.Count = 0 Then
                MessageBox.Show("取込、更新対象のデータはありません", "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Only the first import row's customer code is written to the operation log.
            FK01.FK01_WriteOpeLog("インポート", "1行目の得意先コード: " & CStr(MDL_F90_Main.m_ds_ImpJyu.Tables(0).Rows(0)("TOKSK_CD")))

            '4.エラーログのフルパス作成
            Try
                ' The log name is 'BtoB受注インポートエラー_' plus the current time as yyyyMMddHHmmss and
                ' '.txt', inside FK01.gstrMyLogDirNm.
                Com05.Com05_PathBuild(FK01.gstrMyLogDirNm, "BtoB受注インポートエラー_" & Format(Now(), "yyyyMMddHHmmss") & ".txt", m_sErrLogFullPath)
            Catch ex2 As Exception
                Dim stk2Trace As Diagnostics.StackFrame = New Diagnostics.StackTrace().GetFrame(0)
                m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & vbCrLf & vbCrLf & ex2.Message & vbCrLf & vbCrLf & stk2Trace.GetMethod().ReflectedType.ToString & vbCrLf & stk2Trace.GetMethod().Name
                m_TorikomiResult.FocusCtl = txtTokskCdFrom
                ' A path failure stops before the import; SubAfterImportBtn then shows ErrMsg and
                ' focuses the first customer code box.
                Exit Sub
            End Try

            '5.メイン処理呼出＆結果反映
            iRtnCd = OrderImport.DataImportJyu(Me, m_sErrLogFullPath, m_TorikomiResult.ErrMsg, strEventNm)
            '    戻り値の反映
            '    （エラーメッセージ、Focusセット等）
            Select Case iRtnCd
                ' DataImportJyu returns its messages through m_TorikomiResult.ErrMsg and
                ' strEventNm.
                Case 0          '正常
                    m_TorikomiResult.Result = enmImportResult.Ok
                Case 10         '正常（警告あり）
                    m_TorikomiResult.Result = enmImportResult.OkWarning
                Case 100        '更新キャンセル
                    m_TorikomiResult.Result = enmImportResult.Cancel
                    m_TorikomiResult.FocusCtl = btnSearch
                    ' For cancel, bad data and the default error case, focus goes to the search
                    ' button and the editor is reopened at cell (0,0); the grid is left as it was
                    ' so the user can correct and retry.
                    Call ShowEditor(0, 0)
                    Exit Sub
                Case -50        '不正データ
                    m_TorikomiResult.Result = enmImportResult.DataErr
                    m_TorikomiResult.FocusCtl = btnSearch
                    Call ShowEditor(0, 0)
                    Exit Sub
                Case -150, -100 '割込
                    ' An interruption keeps the rows, focuses F5 and adds a note asking the user
                    ' to press import again.
                    m_TorikomiResult.Result = enmImportResult.Warikomi
                    m_TorikomiResult.FocusCtl = Me.btnF5    '取込ボタン
                    m_TorikomiResult.ErrMsg &= vbCrLf & vbCrLf & "再度取込ボタンを押して下さい。"
                    Exit Sub
                Case Else
                    m_TorikomiResult.Result = enmImportResult.Err
                    m_TorikomiResult.FocusCtl = btnSearch
                    Call ShowEditor(0, 0)
                    Exit Sub
            End Select

            '正常・注意事項
            If strEventNm <> "" Then MessageBox.Show(strEventNm, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            ' On success the counts in MDL_F90_Main.m_SyoriCnt are reported, the grid is emptied
            ' and Init mode disables F5 until the next search.
            If m_TorikomiResult.Result = enmImportResult.Ok Or m_TorikomiResult.Result = enmImportResult.OkWarning Then
                '状況報告
                MessageBox.Show(MDL_F90_Main.m_SyoriCnt.WriteCnt & "件の受注伝票を作成しました" & vbCrLf & MDL_F90_Main.m_SyoriCnt.CartLstCancel & "件のｶｰﾄﾘｽﾄをｷｬﾝｾﾙしました" & vbCrLf & MDL_F90_Main.m_SyoriCnt.CartLstDel & "件のｶｰﾄﾘｽﾄを削除しました",
                                "BtoB受注インポート",
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                '実行状況をクリアする
                spdMain.ActiveSheet.RowCount = 0
                Call SubChangeMode(MyMode.Init)
            End If
        Catch ex
            stkTrace = New Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod().ReflectedType.ToString & vbCrLf & stkTrace.GetMethod().Name

        Finally
            ' This runs after every exit from the Try, including the early Exit Sub paths, so
            ' results, focus and logs are always reported.
            If bgFlg = False Then
                Call SubAfterImportBtn()
            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "BtoB受注インポート",
                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            Try
                ' The progress dialog may already be gone, so closing it is guarded and any error
                ' from the close is ignored.
                If MDL_F90_Main.m_frmSyori Is Nothing = False Then
                    MDL_F90_Main.m_frmSyori.Close()
                    MDL_F90_Main.m_frmSyori = Nothing
                End If
            Catch ex2 As Exception
            End Try
            ' Last step of every path: the form is enabled again even if an earlier step failed.
            Me.Enabled = True
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    '   F6処理
    '
    '   備  考  :
    '-------------------------------------------------------------------------------
    Protected Overrides Sub SubF6Syori()
    End Sub

    '-------------------------------------------------------------------------------
    '   F7処理
    '
    '   備  考  :
    '-------------------------------------------------------------------------------
    Protected Overrides Sub SubF7Syori()
    End Sub

    '-------------------------------------------------------------------------------
    '   F8処理
    '
    '   備  考  :
    '-------------------------------------------------------------------------------
    Protected Overrides Sub SubF8Syori()
    End Sub

    '-------------------------------------------------------------------------------
    '   F9処理
    '
    '   備  考  :
    '-------------------------------------------------------------------------------
    Protected Overrides Sub SubF9Syori()
    End Sub

    '-------------------------------------------------------------------------------
    '   F10処理
    '
    '   備  考  :
    '-------------------------------------------------------------------------------
    Protected Overrides Sub SubF10Syori()
    End Sub

    '-------------------------------------------------------------------------------
    '   F11処理
    '
    '   備  考  :
    '-------------------------------------------------------------------------------
    Protected Overrides Sub SubF11Syori()
    End Sub

#End Region

    ''' <summary>
    ''' Reports an import run from m_TorikomiResult: brings the form back, restores focus, opens the
    ''' error log for DataErr or OkWarning, then shows the module messages, the result message and
    ''' any background-start message, in that order.
    ''' </summary>
    Private Sub SubAfterImportBtn()
        Dim strMsg As String = ""

        Try

        Finally
            '--------------------------------------------------------------
            '   実行結果に関わらず
            '   「Focus」＆「注意事項」＆「エラー箇所」の有無は
            '   確実に処理する
            '--------------------------------------------------------------
            FK01.FK01_FncToTopGamen(Me.Handle, "")
            ' The form is brought to the top, shown and enabled before any message box, so the
            ' boxes appear over a usable form.
            MyBase.Show()
            Me.Enabled = True

            'Focus移動
            Try
                ' Focus is applied only to an enabled control and is cleared afterward, so it does
                ' not carry into the next run; any exception here is ignored.
                If m_TorikomiResult.FocusCtl Is Nothing = False AndAlso m_TorikomiResult.FocusCtl.Enabled = True Then
                    m_TorikomiResult.FocusCtl.Focus()
                End If

                m_TorikomiResult.FocusCtl = Nothing
            Catch ex2 As Exception
            End Try

            '注意事項
            If m_TorikomiResult.Result = enmImportResult.DataErr OrElse m_TorikomiResult.Result = enmImportResult.OkWarning Then
                'エラーログ表示
                If m_sErrLogFullPath <> "" Then
                    ' Notepad opens the log so its contents can be read; an empty path or a failed
                    ' start skips it.
                    Try
                        'エラーログの中身が見えるようにする
                        System.Diagnostics.Process.Start("notepad.exe", m_sErrLogFullPath)
                    Catch ex2 As Exception
                    End Try
                End If
            End If
            ' Each collected module message is shown in its own box, in list order.
            If MDL_F90_Main.g_Errmsg.Count <> 0 Then
                For idx As Integer = 0 To MDL_F90_Main.g_Errmsg.Count - 1
                    MessageBox.Show(MDL_F90_Main.g_Errmsg(idx).strErrMsg, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Next idx
            End If
            ' The run's result message comes after the module messages.
            If m_TorikomiResult.ErrMsg <> "" Then
                '注意事項（続行不可）
                MessageBox.Show(m_TorikomiResult.ErrMsg, "BtoB受注インポート",
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' With no local message, only m_BgKick.ErrMsg can be shown; when both are set, the
            ' background message is placed first.
            If strMsg = "" Then
                strMsg = m_BgKick.ErrMsg
            Else
                If m_BgKick.ErrMsg <> "" Then
                    strMsg = m_BgKick.ErrMsg & vbCrLf & vbCrLf & strMsg
                End If
            End If

            'エラー報告
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "BtoB受注インポート",
                           MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds cboItiranCombo for the given cell and selects the entry matching the cell's code.
    ''' It also sets m_curRow and m_curCol to that cell.
    ''' </summary>
    Private Sub SetItiranCboList(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        Dim strMsg As String = ""
        Dim stkTrace As Diagnostics.StackFrame
        Dim ex As Exception
        Dim slctList As List(Of MstDef.gtypValList) = Nothing
        Dim idx As Integer

        Try
            m_curCol = PI_Col
            m_curRow = PI_Row

            ' The list is rebuilt each time the editor opens; any column other than Syori leaves
            ' the combo empty.
            cboItiranCombo.Items.Clear()

            Select Case m_curCol
                Case enmCol.Syori
                    slctList = MDL_F90_Main.m_listSyori
            End Select

            If slctList IsNot Nothing Then
                For idx = 0 To slctList.Count - 1
                    cboItiranCombo.Items.Add(New GrapeCity.Win.Editors.ListItem(
                        New GrapeCity.Win.Editors.SubItem(slctList.Item(idx).nm, "", ContentAlignment.MiddleLeft, False, True)))
                    ' Each item shows the name and carries the code value in Tag, which
                    ' CellUpdateFromEditor compares with the hidden code column.
                    cboItiranCombo.Items(cboItiranCombo.Items.Count - 1).Tag = slctList.Item(idx).value
                Next idx
            End If

            ' The current choice is selected by matching the hidden code in the column left of the
            ' processing column.
            FK04.FK04_GetComboSelectIndex(CObj(cboItiranCombo), spdMain.ActiveSheet.Cells(PI_Row, PI_Col - 1).Text, True, 0, 0)

        Catch ex
            stkTrace = New Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stkTrace.GetMethod().ReflectedType.ToString & vbCrLf & stkTrace.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills the shared processing choices in a fixed order: import, hold, cancel, delete. Each
    ''' value is the text of the FK18 code, the same text form the hidden code column is compared
    ''' against.
    ''' </summary>
    Private Sub MakeSentakuList()
        With MDL_F90_Main.m_listSyori
            .Clear()

            Dim wk As MstDef.gtypValList
            ' One structure variable is reused; each field is set again before every Add.
            wk.value = CStr(FK18.FK18Sakuseisyori.Fix)
            wk.nm = "取込"
            .Add(wk)

            wk.value = CStr(FK18.FK18Sakuseisyori.Pending)
            wk.nm = "保留"
            .Add(wk)

            wk.value = CStr(FK18.FK18Sakuseisyori.Cancel)
            wk.nm = "ｷｬﾝｾﾙ"
            .Add(wk)

            wk.value = CStr(FK18.FK18Sakuseisyori.Sakujo)
            wk.nm = "削除"
            .Add(wk)
        End With

    End Sub

    Private Sub SetComboItem(ByRef PI_List As List(Of MstDef.gtypValList),
                           ByRef PO_Cbo As Ctl_GcColorCombo)

        PO_Cbo.Items.Clear()

        For I As Integer = 0 To PI_List.Count - 1
            PO_Cbo.Items.Add(New GrapeCity.Win.Editors.ListItem(
                                New GrapeCity.Win.Editors.SubItem(PI_List(I).nm, "", ContentAlignment.MiddleLeft, False, True)))
            PO_Cbo.Items(PO_Cbo.Items.Count - 1).Tag = PI_List(I).value
        Next I

    End Sub

    ''' <summary>
    ''' After leaving the upper customer code box, CdCheck runs and the code is erased when the name
    ''' label beside it is empty.
    ''' </summary>
    Private Sub txtTokskCdTo_Validated(sender As Object, e As EventArgs) Handles txtTokskCdTo.Validated
        txtTokskCdTo.CdCheck()
        If lblTokskRmTo.Text = "" Then
            txtTokskCdTo.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same check for the lower bound; an unmatched code is cleared.
    ''' </summary>
    Private Sub txtTokskCdFrom_Validated(sender As Object, e As EventArgs) Handles txtTokskCdFrom.Validated
        txtTokskCdFrom.CdCheck()
        If lblTokskRmFrom.Text = "" Then
            txtTokskCdFrom.Text = ""
        End If

        ' An empty upper bound is filled with the lower bound, so entering only "100" as the lower
        ' code searches code 100 alone.
        If Me.txtTokskCdTo.Text = "" Then
            Me.txtTokskCdTo.Text = Me.txtTokskCdFrom.Text
            Me.txtTokskCdTo.CdCheck()
        End If

    End Sub

End Class
