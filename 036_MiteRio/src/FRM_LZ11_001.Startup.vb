' Prepares the report form for use. The constructor restores the window state, size, position and
' preview flag from the program's ini file, loads saved search conditions, and defines the
' spreadsheet. It also checks the right to call the inventory ledger program, fills the
' report-type combo, and sets a default period and empty code boxes. Load registers the program as
' active and switches to the initial mode. FormClosing writes the same ini keys that the
' constructor reads, so key names and value formats must stay matched on both sides. Each method
' gathers errors into ErrMsg and shows them in its Finally block.
Imports AdvanceSoftware.VBReport8
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_LZ11_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Executable name that the constructor joins to the exe directory to build m_exePath_Zaidai.
    ''' </summary>
    Private Const C_HINDAI_EXENAME As String = "FkHb_LZ12.exe"


    Private m_prtJoken As New System.Text.StringBuilder

#Region "---- フォームロード ----"
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Any text left here when Try ends, including text from an early Exit Sub, is shown by
        ' Finally, and the dialog result is set to Abort.
        Dim ErrMsg As String = ""
        ' Reused as the output buffer for every ini read below, so each read overwrites the
        ' previous value.
        Dim sWindowStatus As String = ""
        Try

            '-- フォーム画面タイトル設定　 for 流動監視帳（タイトルラベルにもタイトル入れています）--
            Me.Text = lblFrmTitle.Text

            'パネルの表示を消す
            pnl1.Visible = False
            ' The panel fills the form but stays hidden until another part of the class shows it.
            pnl1.Dock = DockStyle.Fill         '-- セット

            '-- フォームサイズはini ファイルから得る --
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath,
                                         Me.Name, "WindowState",
                                         sWindowStatus) = 0 And sWindowStatus <> "" Then
                ' A read succeeds only when Com05_IniGet returns 0 and the text is non-empty. The
                ' text is compared with CStr of the enum. A stored minimized state restores
                ' neither the maximized state nor the saved geometry, so the form opens at its
                ' designer size.
                If sWindowStatus = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf sWindowStatus <> CStr(FormWindowState.Minimized) Then
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath,
                                                 Me.Name, "GamenWidth",
                                                 sWindowStatus) = 0 And sWindowStatus <> "" Then
                        ' CInt throws on non-numeric ini text. Catch turns that into a message and
                        ' an Abort result.
                        Me.Width = CInt(sWindowStatus)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath,
                                                 Me.Name, "GamenHeight",
                                                 sWindowStatus) = 0 And sWindowStatus <> "" Then
                        Me.Height = CInt(sWindowStatus)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath,
                                                 Me.Name, "GamenTop",
                                                 sWindowStatus) = 0 And sWindowStatus <> "" Then
                        Me.Top = CInt(sWindowStatus)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath,
                                                 Me.Name, "GamenLeft",
                                                 sWindowStatus) = 0 And sWindowStatus <> "" Then
                        Me.Left = CInt(sWindowStatus)
                    End If
                End If
            End If

            'プレビュー表示
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", sWindowStatus) = 0 And sWindowStatus = "0" Then
                ' Only an explicit "0" turns preview off. A missing key or a failed read leaves
                ' preview on.
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            '---2020.05.26 mod StrKokyaku⇒gstrPgID に変更。REPトークン名を変更。-----------(
            m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"
            '-----------------------------------------------------------------------------------------)

            MDL_LZ11_Main.m_Joken.Initialize()

            ' Runs after m_Joken is reset, so anything ReadIni loads is not wiped. WriteIni in
            ' FormClosing is its counterpart.
            ReadIni()

            'パネルを最後尾へ
            pnl1.SendToBack()
            ' Docking is laid out from the back of the z-order, so the order of these SendToBack
            ' calls decides which panel claims its edge first. pnlTitle, sent last, is laid out
            ' first.
            pnlFoot.SendToBack()                            '---2020.06.02 add
            pnlTitle.SendToBack()                           '---2020.06.02 add
            spdMain.Visible = False
            ' Kept hidden until a search fills it. Fill docking takes the space left over by the
            ' panels.
            spdMain.Dock = DockStyle.Fill                   'MOD 2016.07.04

            'スプレッドの初期設定
            If SetSpdDefine() <> 0 Then
                ' SetSpdDefine has already shown its own message. Leaving here skips the
                ' permission check, the combo setup and the field defaults.
                Exit Sub
            End If

            '在庫台帳呼出し権限(2016.04.01)-----------------------------------------------------------------------------(
            If FK01.FK01_GetKengen(C_HINDAI_PGID, FK01.gstrInpMan, m_nKyokaKbn_Zaidai, ErrMsg) <> 0 Then
                ' The permission level is kept in m_nKyokaKbn_Zaidai. On failure, the ErrMsg
                ' filled by FK01_GetKengen is shown by Finally.
                Exit Sub
            End If

            Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_HINDAI_EXENAME, m_exePath_Zaidai)

            '帳票種類
            cboTyohyo.Items.Clear()
            ' Nine entries in a fixed order: three plain orders, then one per classification name
            ' from FK01.gstrHIN_BNR1 to 6. Index 0 is the default.
            cboTyohyo.AddList("商品順", "")
            cboTyohyo.AddList("倉庫別商品順", "")
            cboTyohyo.AddList("商品別倉庫順", "")
            cboTyohyo.AddList(FK01.gstrHIN_BNR1 & "別商品順", "")
            cboTyohyo.AddList(FK01.gstrHIN_BNR2 & "別商品順", "")
            cboTyohyo.AddList(FK01.gstrHIN_BNR3 & "別商品順", "")
            cboTyohyo.AddList(FK01.gstrHIN_BNR4 & "別商品順", "")
            cboTyohyo.AddList(FK01.gstrHIN_BNR5 & "別商品順", "")
            cboTyohyo.AddList(FK01.gstrHIN_BNR6 & "別商品順", "")
            cboTyohyo.SelectedIndex = 0
            cboHinNarabi.SelectedIndex = 0

            ' Invariant formatting keeps the year as Gregorian digits whatever the user's culture.
            ' The result is the current year and month followed by "01", in yyyyMMdd form.
            txtKikanFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            ' Slashes are stripped in case the box formats its text. The first six characters
            ' (yyyyMM) plus "99" go to Com06_99toDD to produce the end of the period.
            txtKikanTo.Text = Com06.Com06_99toDD(txtKikanFr.Text.Replace("/", "").Substring(0, 6) & "99")
            txtHinCdFr.Text = ""
            ' CdCheck is called after each box is cleared so the box's own check runs on the empty
            ' value.
            txtHinCdFr.CdCheck()
            txtHinCdTo.Text = ""
            txtHinCdTo.CdCheck()
            txtBnrCd1.Text = ""
            txtBnrCd1.CdCheck()
            txtBnrCd2.Text = ""
            txtBnrCd2.CdCheck()
            txtBnrCd3.Text = ""
            txtBnrCd3.CdCheck()
            txtBnrCd4.Text = ""
            txtBnrCd4.CdCheck()
            txtBnrCd5.Text = ""
            txtBnrCd5.CdCheck()
            txtBnrCd6.Text = ""
            txtBnrCd6.CdCheck()

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this constructor, so the message names this form
            ' class and the constructor.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message() & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType().ToString() & vbCrLf & sf.GetMethod().Name()
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub FRM_LZ11_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ErrMsg As String = ""

        Try

            ' A negative return stops loading, and Finally then shows ErrMsg and switches to the
            ' error mode.
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, ErrMsg) < 0 Then
                Exit Sub
            End If

            '---2020.06.02 add(S)
            Call CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)
            '---2020.06.02 add(E)

            'モード設定
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message() & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType().ToString() & vbCrLf & sf.GetMethod().Name()
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Switches to InitErr instead of Init whenever any error text was produced during
                ' load.
                SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub

    Private Sub FRM_LZ11_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        '** オペレーションログの出力
        FK01.FK01_WriteOpeLog("終了", "")

        '-- フォームサイズをINIファイルへ --
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath,
                                      Me.Name, "WindowState",
                                      Me.WindowState)
        ' Geometry is saved even when the window is maximized. The constructor ignores it in that
        ' case and restores only the maximized state.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath,
                                      Me.Name, "GamenWidth",
                                      Me.Width)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath,
                                      Me.Name, "GamenHeight",
                                      Me.Height)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath,
                                      Me.Name, "GamenTop",
                                      Me.Top)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath,
                                      Me.Name, "GamenLeft",
                                      Me.Left)

        'プレビュー表示
        If chkPreview.Checked = True Then
            ' Writes "1" or "0", which matches the constructor treating only "0" as off.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        '---2020.05.26 add(S)
        Call WriteIni()
        '---2020.05.26 add(E)

    End Sub

    Private Sub FRM_LZ11_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Function keys are ignored while a custom control's dropdown is open, so the dropdown
        ' keeps the keystroke.
        If Not CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then
            If Me.Enabled Then
                Select Case e.KeyCode
                    Case Keys.F1
                        ' F1 is marked handled so the key goes no further, then it runs the search
                        ' as if the button were clicked. F2 and F3 are caught but do nothing and
                        ' are not marked handled.
                        e.Handled = True
                        btnSearch_Click(Nothing, Nothing)
                    Case Keys.F2
                    Case Keys.F3
                End Select
            End If
        End If
    End Sub
#End Region

#Region "---- スプレッド ----"
    '------------------------------------------------------------------------------
    ' スプレッドのデザイン定義 (一覧)
    ' 　 in : なし
    ' 戻り値 : 0=正常、0以外=異常
    '------------------------------------------------------------------------------
    Private Function SetSpdDefine() As Integer
        Dim ErrMsg As String = ""
        ' Stays at -255 unless every step below succeeds, so any failure returns non-zero to the
        ' constructor.
        Dim ret As Integer = -255

        Try

            ' Sheet tabs sit at the bottom. The focus indicator and input map come from the shared
            ' SpdComm helpers.
            spdMain.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Bottom

            ' フォーカスインジケータの設定
            SpdComm.SetFocusIndicator(Me.spdMain)

            'オリジナル入力マップの設定をする
            SpdComm.ChangeInputmap(Me.spdMain)

            'セルの移動方向とか見出しの有無とか
            spdMain.Sheets(0).ReferenceStyle = ReferenceStyle.R1C1  'セル位置表示方法属性：Ｒ１Ｃ１形式
            spdMain.Sheets(0).OperationMode = FarPoint.Win.Spread.OperationMode.Normal  'スプレッドの動作モード：標準
            spdMain.Sheets(0).RowHeader.Visible = False 'Ｎｏ列の非表示（行ヘッダーを非表示）

            'スタイルの登録
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT _
                                        , ErrMsg, 255, True,
                                        FarPoint.Win.Spread.CellHorizontalAlignment.Left,
                                        FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then GoTo TAG_ERROR_EXIT

            ' Each AddNamedStyle call fills ErrMsg on failure and jumps to TAG_ERROR_EXIT, leaving
            ' ret at -255. Finally shows the message.
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT _
                                        , ErrMsg, 255, True,
                                        FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                        FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then GoTo TAG_ERROR_EXIT

            '立表数サイズは整数のみなのでMAK_SUUの桁数を取得する-----------------------------------------(
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR _
                                              , FK01.gKetaSUR_SYOSU_DISP, -9999999.0,
                                              9999999.0, True, ErrMsg, True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then GoTo TAG_ERROR_EXIT

            '単価は桁数が多め---------------------------------------------------------------------------(
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_TANKA _
                                              , FK01.gKetaTANKA_SYOSU_DISP, -999999999.0,
                                              999999999.0, True, ErrMsg, True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then GoTo TAG_ERROR_EXIT

            '整数----------------------------------------------------------------------------------------
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_INTEGER _
                                              , 0, -99999999999999.0,
                                              99999999999999.0, True, ErrMsg, True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then GoTo TAG_ERROR_EXIT

            '--有り高操作日2019/09/19追加
            'ヘッダーの色を水色に変更
            With spdMain.Sheets(0)
                ' Header columns 17 to 24 are tinted light blue to set them apart.
                For i As Integer = 17 To 24
                    .ColumnHeader.Columns(i).BackColor = FK01.gcolorLightBlue
                Next
                ' Columns 0 to 4 are always hidden.
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(2).Visible = False
                .Columns(3).Visible = False
                .Columns(4).Visible = False
                If FK01.gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Nasi Then
                    .Columns(7).Visible = False
                    ' When the case-quantity setting is Nasi, column 7 and the tinted range 17 to
                    ' 24 are hidden as well.
                    .Columns(17, 24).Visible = False
                End If

                'シートを非表示
                .Visible = False
                'スプレッドのクリア
                .RowCount = 0
            End With

            '戻り
            ret = 0

            ' Leaving the Try through GoTo still runs Finally, which assigns ret as the function
            ' result.
            GoTo TAG_EXIT

            '----------------------------------
            'エラー処理
            '----------------------------------
TAG_ERROR_EXIT:
            ' Reached only after a style failure. ret is still -255, and ErrMsg already holds the
            ' message for Finally.
            GoTo TAG_EXIT

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message() & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType().ToString() & vbCrLf & sf.GetMethod().Name()
            GoTo TAG_EXIT
        Finally
            ' Shows the message here rather than in the caller, so the constructor only checks the
            ' return code.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            'この関数の戻り値
            SetSpdDefine = ret
        End Try

' Exit label placed after End Try. The function returns whatever Finally assigned.
TAG_EXIT:

    End Function
#End Region


End Class
