' Sets up and validates the product profit-and-loss list screen. The constructor restores window
' geometry and search conditions from the program's INI file into the form and the shared m_Joken
' settings, and FormClosing writes the same keys back, so each session starts where the last one
' ended. Load registers the running program and shortcuts before switching to Init mode. The
' report-kind combo decides whether the product-code range can be edited, and FncErrCheck gates a
' search by returning 0 only when the period and code ranges are consistent.
Imports System.Data.SqlClient
Imports FarPoint.Win.Spread
Partial Public Class ProductProfitLossForm
    Inherits FRM_COM01_001

    Private m_prtJoken As New System.Text.StringBuilder


    '''******************************************************************************
    ''' <summary>
    '''   コンストラクタ処理
    ''' </summary>
    '''******************************************************************************
    Public Sub New()

        Const ThisMethodName As String = "New"

        '===================================================================================
        ' 初期処理(変数初期値セット・コントロール初期値セット・権限チェック)
        '===================================================================================
        ' フォームコンポーネントの初期化
        InitializeComponent()

        Dim strErrMsg As String = String.Empty
        Dim strData As String = String.Empty

        ' Any exception falls to Catch, and Finally then shows the message and sets DialogResult
        ' to Abort; Exit Sub inside Catch still runs Finally.
        Try
            ' フォームプロパティ設定
            Me.Text = lblFrmTitle.Text
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            '=========
            ' 画面情報
            '=========
            ' ウィンドウ状態
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strData) = 0 And strData <> "" Then
                Select Case strData
                    Case CStr(FormWindowState.Maximized)
                        Me.WindowState = FormWindowState.Maximized
                    ' A saved minimized state restores neither the state nor the size and
                    ' position, so the form opens with its designer defaults.
                    Case CStr(FormWindowState.Minimized)
                    Case Else
                        ' 幅
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strData) = 0 And strData <> "" Then
                            Me.Width = strData
                        End If
                        ' 高さ
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strData) = 0 And strData <> "" Then
                            Me.Height = strData
                        End If
                        ' 上
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strData) = 0 And strData <> "" Then
                            Me.Top = strData
                        End If
                        ' 左
                        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strData) = 0 And strData <> "" Then
                            Me.Left = strData
                        End If
                End Select
            End If

            'プレビュー表示の有無
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Preview", strData) = 0 And strData = "0" Then
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            ' エクセルテンプレートファイルをセット
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"

            ' 帳票種類コンボボックスを生成
            With AggregationCombo
                ' Seven entries are added in a fixed order, and index 6, the product-code entry,
                ' is the one cboHozonList_SelectedIndexChanged tests for; inserting or reordering
                ' entries shifts that index.
                .Items.Clear()
                '内部商品群にあわせて
                .AddList(gstrHIN_BNR1 & "別", "")
                .AddList(gstrHIN_BNR2 & "別", "")
                .AddList(gstrHIN_BNR3 & "別", "")
                .AddList(gstrHIN_BNR4 & "別", "")
                .AddList(gstrHIN_BNR5 & "別", "")
                .AddList(gstrHIN_BNR6 & "別", "")
                .AddList("商品ｺｰﾄﾞ別", "")
            End With

            '帳票の種類の開始
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "TyohyoSyu", strData) = 0 And strData <> "" Then
                AggregationCombo.SelectedIndex = strData
            Else
                AggregationCombo.SelectedIndex = 0
            End If

            ' 様式
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Layout", strData) = 0 And strData = "1" Then
                m_Joken.Reyout = ProductProfitSql.Reyout.Sales
            Else
                m_Joken.Reyout = ProductProfitSql.Reyout.Keiri
            End If

            ' 売上ゼロ除外
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "JogaiZero", strData) = 0 And strData = "1" Then
                m_Joken.JogaiZero = True
            Else
                m_Joken.JogaiZero = False
            End If

            ' 売上利益率以下
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "chkRitu", strData) = 0 And strData = "1" Then
                m_Joken.Ritubasui = True
            Else
                m_Joken.Ritubasui = False
                m_Joken.RituSwitch = ProductProfitSql.RituSwitch.Over
            End If

            ' %
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "txtRitu", strData) = 0 And strData <> "" Then
                m_Joken.Ritu = strData
            Else
                m_Joken.Ritu = 0
            End If

            ' 売上利益率以下・以上
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "RituSwitch", strData) = 0 And strData <> "" Then
                If strData = "0" Then
                    m_Joken.RituSwitch = ProductProfitSql.RituSwitch.Over
                Else
                    m_Joken.RituSwitch = ProductProfitSql.RituSwitch.Under
                End If
            Else
                m_Joken.RituSwitch = ProductProfitSql.RituSwitch.Under
            End If

            ' ソート
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Sort", strData) = 0 And strData <> "" Then
                If strData = "0" Then
                    m_Joken.Sort = ProductProfitSql.Sort.ByCode
                ElseIf strData = "1" Then
                    m_Joken.Sort = ProductProfitSql.Sort.SonekiKin
                Else
                    m_Joken.Sort = ProductProfitSql.Sort.SonekiRitu
                End If
            Else
                m_Joken.Sort = ProductProfitSql.Sort.ByCode
            End If

            ' Successive SendToBack calls leave pnlTitle furthest back, then pnlFoot, then pnl1,
            ' and WinForms lays out docked controls in reverse z-order, so this order decides how
            ' the panels share the form.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()
            spdMain.Visible = False
            spdMain.Dock = DockStyle.Fill

            ' 画面項目定義
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            ' 初期表示位置
            txtKikanFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            ' Slashes are stripped so the first six characters are yyyyMM, and that value with day
            ' "99" is passed to Com06_99toDD, whose result becomes the period end.
            txtKikanTo.Text = Com06_99toDD(txtKikanFr.Text.Replace("/", "").Substring(0, 6) & "99")

            ' Codes are cleared and CdCheck is run on the empty value, so each field starts blank
            ' whatever the combo handler did earlier.
            txtHinCdFr.Text = "" : txtHinCdFr.CdCheck()
            txtHinCdTo.Text = "" : txtHinCdTo.CdCheck()
            DisplayCombo.SelectedIndex = 0

        Catch ex As Exception

            '===================================================================================
            ' 異常終了
            '===================================================================================
            ' エラーメッセージ
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf _
                      & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

            Exit Sub

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                '閉じる
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    Private Sub FRM_LZ21_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Const ThisMethodName As String = "FRM_LZ21_001_Load"
        Dim strErrMsg As String = String.Empty

        Try
            '===================================================================================
            ' 初期処理(変数初期値セット・コントロール初期値セット・権限チェック)
            '===================================================================================

            ' 実行中PGの状態更新
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then
                Exit Sub
            End If

            ' ショートカットキー設定（明細）
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            ' 初期処理終了
            SubChangeMode(MyMode.Init)

        Catch ex As Exception

            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf _
                      & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub

    '''******************************************************************************
    ''' <summary>
    '''   フォームが閉じられるときのイベント処理
    ''' </summary>
    ''' <param name="sender">生成元オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    '''******************************************************************************
    Private Sub FRM_LZ21_001_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'ウィンドウ状態
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        ' 幅
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        ' 高さ
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        ' 上
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        ' 左
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

        'プレビュー表示
        If chkPreview.Checked Then
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        ' 様式
        If m_Joken.Reyout = ProductProfitSql.Reyout.Sales Then
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Layout", "1")
        Else
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Layout", "0")
        End If

        ' 売上ゼロ除外
        If m_Joken.JogaiZero = True Then
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "JogaiZero", "1")
        Else
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "JogaiZero", "0")
        End If

        ' 率
        If m_Joken.Ritubasui = True Then
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "chkRitu", "1")
        Else
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "chkRitu", "0")
        End If

        ' %
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "txtRitu", m_Joken.Ritu)

        ' ソート
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "RituSwitch", m_Joken.RituSwitch)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Sort", m_Joken.Sort)

        '帳票の種類の開始
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "TyohyoSyu", m_Joken.VoucherKind)

    End Sub

    ''' <summary>
    '''   キー押下のイベント処理
    ''' </summary>
    ''' <param name="sender">生成元オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub FRM_LZ21_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        ' F1 runs the search only when no custom control's drop-down is open and the form is
        ' enabled, so a search cannot start while a list is dropped down or the form is busy.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False AndAlso Me.Enabled Then
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.F1
                    'F1：検索
                    e.Handled = True
                    btnSearch_Click(Nothing, Nothing)
            End Select
        End If

    End Sub

    Private Sub cboHozonList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles AggregationCombo.SelectedIndexChanged

        ' Every grouping except the product-code one locks, skips and empties both code fields and
        ' their name labels, so a stale code range cannot carry into a grouped report.
        If AggregationCombo.SelectedIndex <> 6 Then
            txtHinCdFr.ReadOnly = True
            txtHinCdTo.ReadOnly = True
            txtHinCdFr.TabStop = False
            txtHinCdTo.TabStop = False
            txtHinCdFr.Text = ""
            txtHinCdTo.Text = ""
            ProductNameFromLabel.Text = ""
            ProductNameToLabel.Text = ""
        Else
            txtHinCdFr.ReadOnly = False
            txtHinCdTo.ReadOnly = False
            txtHinCdFr.TabStop = True
            txtHinCdTo.TabStop = True
        End If

    End Sub

    ''' <summary>
    '''   入力チェック
    ''' </summary>
    ''' <returns></returns>
    Private Function FncErrCheck() As Integer
        Const ThisMethodName As String = "FncErrCheck"
        Dim strErrMsg As String = String.Empty
        ' Starts at -255 and becomes 0 only when every check passes, so any failure, including an
        ' exception, returns a non-zero value.
        Dim intRet As Integer = -255

        Try
            If Trim(txtKikanFr.Text) = "" Then
                Me.ActiveControl = txtKikanFr
                strErrMsg = "期間を指定してください"
            ElseIf Trim(txtKikanTo.Text) = "" Then
                Me.ActiveControl = txtKikanTo
                strErrMsg = "期間を指定してください"
            ElseIf Trim(txtKikanFr.Text) <> "" And Trim(txtKikanTo.Text) <> "" AndAlso txtKikanFr.Text > txtKikanTo.Text Then
                Me.ActiveControl = txtKikanTo
                strErrMsg = "期間の範囲指定が不正です"
            ElseIf Trim(txtHinCdFr.Text) <> "" And Trim(txtHinCdTo.Text) <> "" AndAlso txtHinCdFr.Text > txtHinCdTo.Text Then
                Me.ActiveControl = txtHinCdFr
                strErrMsg = "商品の範囲指定が不正です"
            Else
                intRet = 0
                Exit Try
            End If

            ' Re-enables the form and resets the cursor before showing the message, so the user
            ' can correct the field that was just focused.
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show(strErrMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Clearing the message stops Finally from showing it a second time; Finally shows only
            ' exception text.
            strErrMsg = ""

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf _
                      & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRet

    End Function

End Class
