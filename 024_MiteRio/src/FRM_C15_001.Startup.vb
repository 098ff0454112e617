' Sets up the operations-settings form in two stages. The constructor arranges the panels and
' docking, restores the saved window state and size from the program's INI file, and defines both
' spreads. It then creates the shared tax object in MDL_C15_Main, builds the selection list, hides
' admin-only and list-editor controls, and fills the accounting-software combo. The Load handler
' registers the form as the active program, assigns shortcuts with the list-editor controls passed
' as exceptions, and shows the list screen. In both methods, any text left in strKey, whether an
' exception description or a message written by a call that takes strKey, is shown in the Finally
' block.
Option Explicit On

Imports MiteRio.FK01
Imports MiteRio.CLS_M01_Kazei
Imports MiteRio.Form_Load_Base
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread

Partial Public Class FRM_C15_001
    Inherits FRM_COM01_001

    Dim m_SpdMouseDownFlg As Boolean = False
    Dim m_colorSelected As Color = Color.DarkSlateBlue

    ''' <summary>
    ''' コンストラクタ（初期表示位置指定を行うため）
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strKey As String = ""
        ' strValue is reused for every INI read below, so each key's value overwrites the previous
        ' one.
        Dim strValue As String = ""

        Try
            '画面をレイヤの最前に　タイトルに画面名を表示　タイトルを表示域に表示
            Me.Text = lblFrmTitle.Text

            '更新権限チェック
            MDL_C15_Main.m_kengenUpd = FK01_Kengen_CanExecute(-1)

            ' Sending pnlTitle back last leaves it lowest in z-order; WinForms docks the lowest
            ' controls first, so title, footer and pnl1 claim their edges before the fill-docked
            ' panels.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            ' All three content panels fill the same area, so they start hidden and are shown one
            ' at a time.
            pnlDefault.Visible = False
            pnlKaikei.Visible = False
            pnlHyoji.Visible = False

            pnlSentaku.Dock = DockStyle.Top
            pnlDefault.Dock = DockStyle.Fill
            pnlKaikei.Dock = DockStyle.Fill
            pnlHyoji.Dock = DockStyle.Fill

            grpBugyo.Dock = DockStyle.Top
            '初期スプレッドの位置指定はここに
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strValue) = 0 And strValue <> "" Then
                ' CStr of an enum yields its number, so a stored "2" means Maximized and "0" means
                ' Normal; any other value, such as "1" (Minimized), leaves the designer's state.
                If strValue = CStr(FormWindowState.Maximized) Then
                    '最大化
                    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                ElseIf strValue = CStr(FormWindowState.Normal) Then
                    ' Size and position are restored only in the Normal state; a non-numeric value
                    ' makes CInt throw, which reaches the Catch block and aborts the form.
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strValue) = 0 And strValue <> "" Then
                        Me.Width = CInt(strValue)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strValue) = 0 And strValue <> "" Then
                        Me.Height = CInt(strValue)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strValue) = 0 And strValue <> "" Then
                        Me.Top = CInt(strValue)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strValue) = 0 And strValue <> "" Then
                        Me.Left = CInt(strValue)
                    End If
                End If
            End If
            ' The spreads fill their parent panels, so they resize with the restored window.
            spdMain.Dock = DockStyle.Fill
            spdHyoji.Dock = DockStyle.Fill

            '業務選択スプレッド定義を行う
            If SetSpdDefine() <> 0 Then Exit Sub
            '２）表示スプレッド定義を行う
            If SetSpdDefineSpdHyoji() <> 0 Then Exit Sub

            ' The tax object is stored in a module field, where other code of this screen can
            ' reach it, and uses the main connection.
            MDL_C15_Main.m_clsKazei = New CLS_M01_Kazei(gcnnMain)

            '選択可能一覧作成メソッド
            MakeSentakuList()

            '操作ログ関連　の表示　非表示
            If gstrInpMan <> "9999" Then
                '非システム管理者の場合,操作ログ関連は表示しない
                lblTitleOpelogSaveMo.Visible = False
                txtOpelogSaveMo.Visible = False
                Label6.Visible = False
                lblOpelogSaveMo.Visible = False
            End If

            'アイテム一覧用コントロールの非表示
            cboItiranCombo.Visible = False
            txtItiranStr.Visible = False
            txtItiranDate.Visible = False
            txtItiranNum.Visible = False
            txtItiranMstCd.Visible = False

            '各設定の初期化
            RadioButton1.Checked = False
            RadioButton2.Checked = False
            ' Each item's Tag carries its software enum value; the Bugyo_OFF entry stays in the
            ' list but is made invisible.
            Dim cbo As Ctl_GcColorCombo = Me.cboKAIKEI_SOFT
            With cbo
                .Items.Clear()
                .Items.Add(New ListItem(New SubItem("", "", ContentAlignment.MiddleLeft, False, True)))
                .Items(.Items.Count - 1).Tag = genmKaikeiSoft.Nasi
                .Items.Add(New ListItem(New SubItem("弥生", "", ContentAlignment.MiddleLeft, False, True)))
                .Items(.Items.Count - 1).Tag = genmKaikeiSoft.Yayoi
                .Items.Add(New ListItem(New SubItem("奉行", "", ContentAlignment.MiddleLeft, False, True)))
                .Items(.Items.Count - 1).Tag = genmKaikeiSoft.Bugyo_OFF
                .Items(.Items.Count - 1).Visible = False
                .Items.Add(New ListItem(New SubItem("奉行i", "", ContentAlignment.MiddleLeft, False, True)))
                .Items(.Items.Count - 1).Tag = genmKaikeiSoft.Bugyo_i
                .Items.Add(New ListItem(New SubItem("大蔵大臣", "", ContentAlignment.MiddleLeft, False, True)))
                .Items(.Items.Count - 1).Tag = genmKaikeiSoft.Daijin
            End With
            cbo = Nothing

            ' 初期表示時は全項目を明示化するため、セルロックは掛けない
            If SetSpdCellLock(0, spdMain.ActiveSheet.Rows.Count - 1, strKey) < 0 Then Exit Sub

            '表示スプレッドの入力不可設定
            With spdHyoji
                ' The whole display sheet, from cell 0,0 to the last row and column, is made
                ' uneditable so that focus skips it.
                Call SetCellState(.ActiveSheet, 0, 0, spdHyoji.ActiveSheet.Rows.Count - 1, spdHyoji.ActiveSheet.ColumnCount - 1, genmCellState.UnEditable_Skip)
            End With
        Catch exThrow As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the constructor
            ' rather than the method that threw.
            Dim objStackTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0) '現在のメソッド情報を取得
            strKey = exThrow.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & objStackFrame.GetMethod().ReflectedType.ToString() & Chr(13) & Chr(10) & objStackFrame.GetMethod().Name
        Finally
            If strKey <> "" Then
                MessageBox.Show(strKey, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort lets the caller see that construction failed after the message is
                ' dismissed.
                DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' フォームロード時処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FRM_C15_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strKey As String = ""

        Try
            ' A negative result ends loading before shortcuts or the list are set up; any message
            ' it leaves in strKey is shown in Finally.
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strKey) < 0 Then
                Exit Sub
            End If

            'ショートカットキーの設定
            SetShortcuts(Me, GcShortcut1, New String() {cboItiranCombo.Name, _
                                                        txtItiranDate.Name, _
                                                        txtItiranMstCd.Name, _
                                                        txtItiranNum.Name, _
                                                        txtItiranStr.Name}, True)

            '一覧画面を表示する
            FncShowItiran()

        Catch exThrow As Exception
            Dim objStackTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0) '現在のメソッド情報を取得
            strKey = exThrow.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & objStackFrame.GetMethod().ReflectedType.ToString() & Chr(13) & Chr(10) & objStackFrame.GetMethod().Name
        Finally
            If strKey <> "" Then
                ' Unlike the constructor, a load failure only shows the message and does not set
                ' DialogResult.
                MessageBox.Show(strKey, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
