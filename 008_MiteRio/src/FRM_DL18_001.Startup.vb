' Builds the search-and-print screen whose messages are captioned "請求書". The constructor restores
' the window size, position and preview flag from the program's ini file, configures the spread
' grid, and fills the search-condition controls. On closing, the form writes those same keys back,
' so the next run reopens as it was left. Load then registers the program as active and sets
' shortcuts before switching to Init mode, or to InitErr when that step reports an error. The
' constructor, Load and SetSpdDefine each catch exceptions into a message string and show it from
' their Finally block instead of letting them propagate.
Option Explicit On

Imports AdvanceSoftware.VBReport8
Imports FarPoint.Win.Spread

Partial Public Class FRM_DL18_001
    Inherits MiteRio.FRM_COM01_001

    '-----------------------------------------------------------------------------------------
    '前処理呼び出し
    '-----------------------------------------------------------------------------------------
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        '----------------------------------------------------------------
        ' 画面の初期化
        '----------------------------------------------------------------
        Dim strMSG As String = ""
        ' Despite its name, this one buffer receives every ini value read in the constructor, not
        ' only the window state.
        Dim WindowState As String = ""
        Try
            Me.Text = lblFrmTitle.Text          ' フォームタイトル

            '---------------------------------------------------------------------------
            ' 検索条件を隠しておく
            pnl1.Visible = False
            ' The condition panel starts hidden but docked to fill, so showing it later needs no
            ' layout work.
            pnl1.Dock = System.Windows.Forms.DockStyle.Fill

            ' 前回画面サイズ取得
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", WindowState) = 0 And WindowState <> "" Then
                ' The saved value is produced by CStr(Me.WindowState) in FormClosing, so comparing
                ' against CStr of the enum matches that format; a saved Minimized state
                ' deliberately applies nothing and the form opens at its designer size.
                If WindowState = CStr(System.Windows.Forms.FormWindowState.Maximized) Then
                    '最大化
                    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                ElseIf WindowState = CStr(System.Windows.Forms.FormWindowState.Minimized) Then
                    '最小化
                Else
                    ' Size and position are restored only for the normal state, and each key is
                    ' applied independently, so a missing or empty key leaves that dimension at
                    ' its designer value.
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", WindowState) = 0 And WindowState <> "" Then
                        Me.Width = CInt(WindowState)
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", WindowState) = 0 And WindowState <> "" Then
                        Me.Height = CInt(WindowState)
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", WindowState) = 0 And WindowState <> "" Then
                        Me.Top = CInt(WindowState)
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", WindowState) = 0 And WindowState <> "" Then
                        Me.Left = CInt(WindowState)
                    End If
                End If
            End If

            '---------------------------------------------------------------------------
            ' プレビューチェックON
            chkPreview.Checked = True
            ' Preview stays on unless the key holds exactly "0", which is what FormClosing writes
            ' for an unchecked box.
            Call Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Preview", WindowState)
            If WindowState = "0" Then chkPreview.Checked = False
            ' Excelテンプレート
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"

            '---------------------------------------------------------------------------
            ' 印字フラグ複数設定
            m_chkInsatuOn(0) = Me.chkInsatuOn_Sei
            ' Two check controls are kept in an array so code can loop over them by index: 0 for
            ' the 正 copy and 1 for the 控 copy.
            m_chkInsatuOn(1) = Me.chkInsatuOn_Hikae

            '----------------------------------------------------------------
            ' 抽出条件の初期化
            '----------------------------------------------------------------
            m_Joken.Initialize()

            Call ReadIni()

            ' Sending the panels to the back changes the docking order, which decides how the
            ' Fill-docked panels share space with the title and footer.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            '----------------------------------------------------------------
            ' スプレッドの初期化
            '----------------------------------------------------------------
            SpdBody.Visible = False
            SpdBody.Dock = DockStyle.Fill
            ' If the grid styles fail to register, SetSpdDefine has already shown its own message
            ' and strMSG here is still empty, so the rest of the setup is skipped without setting
            ' DialogResult to Abort.
            If SetSpdDefine() <> 0 Then
                Return
            End If

            ' The office combo is filled first and then the logged-in default office is selected,
            ' so the selection call must follow the fill.
            Call FK04.FK04_SetCombo_Jigyou(True, strMSG, cboJigyou)
            'デフォルトの会社がまず選択されている
            Call FK04.FK04_GetComboSelectIndex(cboJigyou, gstrInpJigyou, True)

            '締めセット
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, "FRM_LU10_001", "SimeYmd", WindowState) = 0 And WindowState <> "" Then
                ' The closing date is read from the FRM_LU10_001 section rather than this form's
                ' section, so a date saved by that screen carries over here.
                Me.txtSimeDate.Text = WindowState
            Else
                ' Without a saved date, the current year and month with "99" appended in place of
                ' a day is passed to Com06_99toDD; invariant culture keeps the digits Gregorian
                ' regardless of the user's locale.
                Me.txtSimeDate.Text = Com06.Com06_99toDD(Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "99")
            End If

            'プレ締め事業所分チェック
            Me.chkOnlyPreSimeToksk.Checked = True

            '発行区分
            Me.rdoHakkoYet.Checked = True

            ' The issue date defaults to today in yyyyMMdd form, again formatted with invariant
            ' culture.
            Me.txtHakkoYmd.Text = Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            'ソート順設定
            cboSort.Items.Clear()
            cboSort.AddList("請求先コード順", enmSort.SeqskCd)
            cboSort.AddList("請求先カナ順", enmSort.SeqskKm)
            ' Index 0 is the first item added, so code order is the default sort.
            cboSort.SelectedIndex = 0

            '請求先CD設定
            Me.txtSeqskCdFr.Text = ""
            ' The code box is cleared and then checked, so any display tied to the code is
            ' refreshed for the empty value.
            txtSeqskCdFr.CdCheck()

            '入金グループ区分
            Me.cboNyukinGrpKbn.Items.Clear()
            Call FK04.FK04_SetCombo_NyukinGrp(True, strMSG, Me.cboNyukinGrpKbn)
            Me.cboNyukinGrpKbn.SelectedIndex = 0
        Catch ex As Exception
            ' Frame 0 of a newly created StackTrace is the current method, so the message names
            ' this constructor and its class.
            Dim st As New StackTrace()   ' スタックトレース オブジェクトを作成
            Dim sf As StackFrame = st.GetFrame(0)    ' スタック フレームを取得 
            strMSG = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            ' A non-empty message means either an exception or an error text returned through
            ' strMSG by a helper; the Abort result lets the caller tell that construction failed.
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------
    '画面初期処理
    '-----------------------------------------------------------------------------------------'
    Private Sub FRM_DL18_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strMSG As String = ""

        Try

            '----------------------------------------------------------------
            ' 最初にアクティブになった時に更新したいセクションのマスターデータを読み込み
            '----------------------------------------------------------------
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strMSG) < 0 Then
                ' Returning here skips the shortcuts and the Init mode change, but any error text
                ' placed in strMSG is still shown by Finally, which switches to InitErr.
                Return
            End If

            ' ショートカットセット
            Call CtlDef.SetShortcuts(Me, GcShortcut1, Nothing)

            ' アクティブイベント処理用フラグ
            Call SubChangeMode(MyMode.Init)
        Catch ex As Exception
            Dim st As New StackTrace()   ' スタックトレース オブジェクトを作成
            Dim sf As StackFrame = st.GetFrame(0)    ' スタック フレームを取得 
            strMSG = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------
    '終了
    '-----------------------------------------------------------------------------------------
    Private Sub FRM_DL18_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '----------------------------------------------------------------
        ' ログ書き込み
        '----------------------------------------------------------------
        FK01_WriteOpeLog("終了", "")

        ' These writes produce the keys the constructor reads back at the next start.
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
        ' "1" and "0" are written explicitly because the constructor treats only "0" as unchecked.
        If chkPreview.Checked = True Then
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        ' ユーザーテーブル書き込み
        Call WriteIni()
    End Sub

    '-----------------------------------------------------------------------------------------
    ' キー処理
    '-----------------------------------------------------------------------------------------
    Private Sub FRM_DL18_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' While a custom control's dropdown is open, keys are left for the list instead of being
        ' handled as function keys.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            Return
        End If
        If Not Me.Enabled Then
            Return
        End If

        Select Case e.KeyCode
            Case Keys.F1
                e.Handled = True
                ' F1 is marked handled and runs the search button's handler directly, which is why
                ' that handler is called with Nothing arguments.
                btnSearch_Click(Nothing, Nothing)
        End Select
    End Sub

    '-----------------------------------------------------------------------------------------
    'スプレッド変更 等
    '-----------------------------------------------------------------------------------------
    Private Function SetSpdDefine() As Integer
        Dim strMSG As String = ""
        ' -255 stays the result unless every style is registered; each failed AddNamedStyle call
        ' returns it at once, after Finally shows any message.
        Dim intRtn As Integer = -255
        Try
            spdBody.TabStripPlacement = TabStripPlacement.Top
            SpdComm.SetFocusIndicator(spdBody)
            SpdComm.ChangeInputmap(spdBody)

            spdBody_Sheet1.Columns.Default.Resizable = True
            spdBody_Sheet1.Rows.Default.Resizable = False
            spdBody_Sheet1.OperationMode = OperationMode.ExtendedSelect
            spdBody_Sheet1.RowHeader.Visible = False

            ' These named styles must exist before columns use them by name, which is why the
            ' constructor stops when this method fails.
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT, strMSG, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then
                Return intRtn
            End If
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_RIGHT, strMSG, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then
                Return intRtn
            End If
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_CENTER, strMSG, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then
                Return intRtn
            End If
            ' The currency style allows values in the range -99999999999999 to 99999999999999.
            If SpdComm.AddNamedStyle_Currency(spdBody, C_STYLENAME_CURRENCY, 0, -99999999999999, 99999999999999, True, strMSG, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Return intRtn
            End If

            ' Zero is set only after all four styles succeed, making 0 the single success value
            ' the constructor checks for.
            intRtn = 0
        Catch ex As Exception
            Dim st As New StackTrace()   ' スタックトレース オブジェクトを作成
            Dim sf As StackFrame = st.GetFrame(0)    ' スタック フレームを取得 
            strMSG = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & sf.GetMethod().Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intRtn
    End Function

    ' 印刷チェックボタン管理用
    Private m_chkInsatuOn(-1 + 2) As Ctl_ColorCheck
    ''' <summary>
    ''' The list is created with the form, so code adding tax-rate totals never starts from Nothing.
    ''' </summary>
    Private m_TotalByZeirit As New List(Of FKDef.gtypTotalByZeirit)

End Class
