' Staff registration screen built on one spreadsheet control with three sheets, whose column
' layout and visibility are fixed once at construction from global settings (accounting software
' choice, per-slip approval switches, foreign-resident use) and the user's view/add/edit/delete
' permissions. The constructor sets those permission and feature flags before calling
' SetSpdDefine, because SetSpdDefine reads the flags to show or hide columns. After that it
' creates the data-access objects for the three master tables and their empty row lists, and fills
' the division combo. Load restores the window geometry from the program's ini file and then runs
' the first listing, and FormClosing writes the same ini keys back. SetSpdCellLockJigyou sets
' per-row cell locking from whether a row already exists and from the permission flags.
Imports MiteRio.FKDef
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class StaffRegistrationForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Names under which SetSpdDefine registers cell styles in spdMaster.NamedStyles, so cells can
    ''' refer to a style by this key instead of building a new cell type each time.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    Private Const C_STYLENAME_PASSWORD As String = "styPass"

    Private Const C_APPROVAL_COMBO_NOTSET As String = "承認設定しない"
    Private Const C_APPROVAL_COMBO_CHANGE As String = "変更、確認"

    ''' <summary>
    ''' Row lists for the division, section and staff masters; the constructor creates them empty
    ''' and later listing code is expected to fill them.
    ''' </summary>
    Private m_jgData As List(Of CLS_M20_Jigyou.gtypJigyou)
    Private m_bkData As List(Of CLS_M28_Buka.gtypBuka)
    Private m_tnData As List(Of CLS_M29_Tanto.gtypTanto)
    Private m_curSht As SheetKind
    ''' <summary>
    ''' Current cell position in the grid; FormClosing treats a negative m_curRow as no current row
    ''' and falls back to row 0.
    ''' </summary>
    Private m_curRow As Integer
    Private m_curCol As Integer
    Private m_curEditor As System.Windows.Forms.Control

    Private m_SpdMouseDownFlg As Boolean = False    'マウスダウンによるControl.GotFocusか？（ボタンクリックかEnterキーで入力してきたか判断する）
    Private m_chgCol As Integer                     '変更の列番号
    Private m_delCol As Integer                     '削除の列番号
    Private m_cdCol As Integer                      '担当者コードの列番号
    Private m_nmCol As Integer                      '担当者名の列番号
    Private m_rmCol As Integer                      '備考の列番号

    Private m_trkCol As Integer                     '登録・更新者
    Private m_cnterCol As Integer                   '他更新カウンター
    Private m_mode As MyMode

    Private m_colorSelected As Color = Color.DarkSlateBlue
    ''' <summary>
    ''' Upper bound 2 gives three elements, filled in the constructor from radTaisyo1 to radTaisyo3
    ''' so the radio buttons can be handled by index.
    ''' </summary>
    Private m_bnrRad(2) As RadioButton
    Private m_targetHjo As hjoCheck

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents JigyouSpread As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMaster_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdMaster As FarPoint.Win.Spread.FpSpread
    Friend WithEvents txtItiranRm As Ctl_GcColorText
    Friend WithEvents txtItiranNm As Ctl_GcColorText
    Friend WithEvents spdMaster_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdMaster_Sheet3 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtItiranYayoiBmn As Ctl_GcColorText
    Friend WithEvents txtItiranBugyoBmn As Ctl_GcColorText
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents SecondPanel As System.Windows.Forms.Panel
    Friend WithEvents radTaisyo3 As System.Windows.Forms.RadioButton
    Friend WithEvents radTaisyo2 As System.Windows.Forms.RadioButton
    Friend WithEvents radTaisyo1 As System.Windows.Forms.RadioButton
    Friend WithEvents txtItiranCd As Ctl_GcColorText
    Friend WithEvents txtItiranMstCd As Ctl_GcCdBox
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents cboItiranCombo As Ctl_GcColorCombo
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents DivisionCombo As Ctl_GcColorCombo
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtDummy As Ctl_GcColorText
    Friend WithEvents txtItiranTanPass As Ctl_GcColorText
    Friend WithEvents txtItiranBugyoBmn_i As Ctl_GcColorText
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents txtItiranDaijinBmn As Ctl_GcColorText
    Friend WithEvents txtItiranAlpha As Ctl_GcColorText
    Friend WithEvents txtItiranStr As Ctl_GcColorText

    '================================================================================
    ' フォームロード
    '================================================================================
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim ERR_RTN As String = ""
        ' Any failure inside this Try leaves the later steps undone, and the Finally block shows
        ' one message built from ERR_RTN.
        Try
            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""
            m_curEditor = Nothing
            ' All four permission flags are taken with the same argument, -1, and later decide
            ' which cells SetSpdCellLockJigyou makes editable.
            m_kengenHyj = FK01_Kengen_CanSyokai(-1)       '参照権限取得
            m_kengenAdd = FK01_Kengen_CanAdd(-1)          '追加権限取得 
            m_kengenEdt = FK01_Kengen_CanEdit(-1)         '変更権限取得 
            m_kengenDel = FK01_Kengen_CanDelete(-1)       '削除権限取得 

            ' At most one of the three accounting-software flags ends up True; when the global
            ' matches none of the three enum values, all stay False and SetSpdDefine hides all
            ' three export columns on sheet 1.
            m_canUseYayoi = False
            m_canUseBugyo_i = False
            m_canUseDaijin = False
            If gunyKAIKEI_SOFT = genmKaikeiSoft.Yayoi Then
                m_canUseYayoi = True
            ElseIf gunyKAIKEI_SOFT = genmKaikeiSoft.Bugyo_i Then
                m_canUseBugyo_i = True
            ElseIf gunyKAIKEI_SOFT = genmKaikeiSoft.Daijin Then
                m_canUseDaijin = True
            End If

            '各承認機能を使っているか？
            If CInt(gunyMIT_APPROVAL_DENPYO) = 0 Then
                ' Each approval flag is True for any nonzero integer value of its global setting;
                ' if a setting cannot be converted by CInt, the exception lands in the Catch
                ' below.
                m_canUseMitApproval = False
            Else
                m_canUseMitApproval = True
            End If
            If CInt(gunyJYU_APPROVAL_DENPYO) = 0 Then
                m_canUseJyuApproval = False
            Else
                m_canUseJyuApproval = True
            End If
            If CInt(gunyURI_APPROVAL_DENPYO) = 0 Then
                m_canUseUriApproval = False
            Else
                m_canUseUriApproval = True
            End If
            If CInt(gunyHTU_APPROVAL_DENPYO) = 0 Then
                m_canUseHtuApproval = False
            Else
                m_canUseHtuApproval = True
            End If
            If CInt(gunySIR_APPROVAL_DENPYO) = 0 Then
                m_canUseSirApproval = False
            Else
                m_canUseSirApproval = True
            End If

            'Spreadの表示明細部初期設定
            Me.spdMaster.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            Call SpdComm.SetFocusIndicator(spdMaster)
            Me.spdMaster.Dock = DockStyle.Fill
            ' The flags above must be set first, since SetSpdDefine copies them into column
            ' visibility. On failure SetSpdDefine has already shown its own message, so Exit Try
            ' skips the remaining setup and leaves the data objects, lists and radio array as
            ' Nothing.
            If SetSpdDefine() <> 0 Then Exit Try

            'クラスインスタンス生成
            m_clsJg = New CLS_M20_Jigyou(gcnnMain)
            ' All three data-access objects share the global connection gcnnMain.
            m_clsBk = New CLS_M28_Buka(gcnnMain)
            m_clsTn = New CLS_M29_Tanto(gcnnMain)

            '一覧表示データオープン
            m_jgData = New List(Of CLS_M20_Jigyou.gtypJigyou)
            m_bkData = New List(Of CLS_M28_Buka.gtypBuka)
            m_tnData = New List(Of CLS_M29_Tanto.gtypTanto)

            'スプレッドの「識別選択」リスト作成
            Call MakeSentakuList()

            '事業をコンボに表示
            Call FK04_SetCombo_Jigyou(False, ERR_RTN, DivisionCombo)

            '対象ラジオボタン配列の作成
            m_bnrRad(0) = radTaisyo1
            ' The array is built last, so it stays empty if anything before it fails.
            m_bnrRad(1) = radTaisyo2
            m_bnrRad(2) = radTaisyo3

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this constructor, so the message names this
            ' form type and its method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ERR_RTN = ex.Message & vbCrLf & vbCrLf & _
                st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If ERR_RTN <> "" Then
                MessageBox.Show(ERR_RTN, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Window geometry is restored before the first listing. If the activity-log update returns a
    ''' negative value, both the restore and the listing are skipped.
    ''' </summary>
    Private Sub FRM_M29_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ERR_RTN As String = ""
        Dim sBKYMD As String = ""
        Try
            'ユーザーの操作ログファイル作成
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, ERR_RTN) < 0 Then Exit Try

            ' ウィンドウサイズ復元
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", sBKYMD) = 0 And sBKYMD <> "" Then
                ' The stored value is the numeric text of the enum, which is the same form
                ' FormClosing writes with CStr. Example: closing while maximized stores "2", so
                ' the next load maximizes the window and ignores the stored size and position.
                If sBKYMD = CStr(System.Windows.Forms.FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf sBKYMD <> CStr(System.Windows.Forms.FormWindowState.Minimized) Then
                    ' For a normal window each of width, height, top and left is applied on its
                    ' own, so a missing key keeps the designer value for just that one.
                    ' Non-numeric text makes CInt throw, which also skips the listing below.
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", sBKYMD) = 0 And sBKYMD <> "" Then
                        Me.Width = CInt(sBKYMD)
                    End If

                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", sBKYMD) = 0 And sBKYMD <> "" Then
                        Me.Height = CInt(sBKYMD)
                    End If

                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", sBKYMD) = 0 And sBKYMD <> "" Then
                        Me.Top = CInt(sBKYMD)
                    End If

                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", sBKYMD) = 0 And sBKYMD <> "" Then
                        Me.Left = CInt(sBKYMD)
                    End If
                End If
            End If

            ' Runs only when every step above succeeded, so an unreadable ini value leaves the
            ' grid unfilled.
            Call FncShowItiranTanto()              '表示ボタン

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ERR_RTN = ex.Message & vbCrLf & vbCrLf & _
                st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If ERR_RTN <> "" Then
                MessageBox.Show(ERR_RTN, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub FRM_M29_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' An enabled F5 button is taken to mean there may be unsaved input, so only then is the
        ' user asked to confirm.
        If btnF5.Enabled Then
            '登録が必要な可能性ありの場合
            If MessageBox.Show("終了してよろしいですか？", "担当者登録", MessageBoxButtons.YesNo, _
                             MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                'いいえボタンがクリックされたと判断する
                e.Cancel = True
                ' After a cancelled close the editor is reopened at the last cell. With no current
                ' row it goes to the code column of row 0.
                If m_curRow < 0 Then
                    ShowEditor(0, m_cdCol)
                Else
                    ShowEditor(m_curRow, m_curCol)
                End If
                ' Returning here also skips the exit log entry and the ini save, so nothing is
                ' recorded for a close the user cancelled.
                Exit Sub
            End If
        End If
        FK01_WriteOpeLog("終了", "")
        ' ウィンドウサイズ記録
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        ' Size and position are written even when the window is maximized or minimized. Load reads
        ' them only when the saved state is neither of those, so those values are not applied on
        ' the next start.
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
    End Sub


    '================================================================================
    ' Spread共通設定
    '================================================================================
    Private Function SetSpdDefine() As Integer
        Dim ERR_RTN As String = ""
        ' -255 stays the result unless every step succeeds; any Exit Try or exception before the
        ' last line returns it.
        SetSpdDefine = -255
        Try
            Me.spdMaster.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            Call SpdComm.SetFocusIndicator(spdMaster)

            '普通のInputMapではDelキーでセルのクリアが出来ないので、SpdCommのInputMapに変更する
            Call SpdComm.ChangeInputmap(spdMaster)

            '-------------------------------------------------------------------------------
            '  SPREAD設定
            '-------------------------------------------------------------------------------

            spdMaster.SelectionBlockOptions = SelectionBlockOptions.None
            ' These settings apply only to the sheet that is active at this moment, not to all
            ' three sheets.
            spdMaster.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            With spdMaster.ActiveSheet.Models.Selection
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            End With
            spdMaster.ActiveSheet.OperationMode = OperationMode.Normal '編集モードOFF


            'チェックボックス
            If SpdComm.AddNamedStyle_CheckBox(spdMaster, C_STYLENAME_DELCHK, ERR_RTN, False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Try
            'テキスト
            If SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT, ERR_RTN, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then Exit Try
            'テキスト右
            If SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT_RIGHT, ERR_RTN, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then Exit Try
            '年月日
            If SpdComm.AddNamedStyle_DateTime(spdMaster, C_STYLENAME_YMD, ERR_RTN, DateTimeFormat.LongDate, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Try
            ' Currency-style integer cells limited to 0 through 999999999 with no decimals. Like
            ' the styles above, a nonzero result exits with -255, and Finally shows whatever text
            ' ERR_RTN holds.
            If SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_INTEGER, 0, 0, 999999999, False, ERR_RTN, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then Exit Try
            '桁区切り

            'パスワード用のNamedStyleを作る
            Dim typPass As New FarPoint.Win.Spread.CellType.TextCellType
            With typPass
                .AcceptsArrowKeys = CType(3, FarPoint.Win.SuperEdit.AcceptsArrowKeys)
                .CharacterCasing = CharacterCasing.Normal
                .CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.AllIME
                .DropDownButton = False
                .Multiline = False
                ' The password style masks its input with asterisks and is created locked, so
                ' cells using it can only be typed into after being unlocked.
                .PasswordChar = "*"c
            End With
            Dim namPass As New FarPoint.Win.Spread.NamedStyle(C_STYLENAME_PASSWORD)
            namPass.CellType = typPass
            namPass.HorizontalAlignment = CellHorizontalAlignment.Left
            namPass.Locked = True
            namPass.VerticalAlignment = CellVerticalAlignment.Center
            spdMaster.NamedStyles.Add(namPass)

            ' Column 0 is hidden on each of the three sheets, which assumes the designer created
            ' at least three sheets.
            spdMaster.Sheets(0).Columns(0).Visible = False
            spdMaster.Sheets(1).Columns(0).Visible = False
            spdMaster.Sheets(2).Columns(0).Visible = False

            ' Sheets 0 and 1 get 14 columns and sheet 2 gets 79. The 50 columns 29 to 78 are kept
            ' but hidden.
            spdMaster.Sheets(0).ColumnCount = 14
            spdMaster.Sheets(1).ColumnCount = 14
            spdMaster.Sheets(2).ColumnCount = 79
            spdMaster.Sheets(2).Columns(29, 78).Visible = False   '条件列全て非表示
            spdMaster.Sheets(2).Columns(10).Visible = False
            ' On sheet 2 the even columns 10 to 18 are always hidden. Each odd column from 11 to
            ' 19 is shown only when its matching approval flag from the constructor is True.
            spdMaster.Sheets(2).Columns(11).Visible = m_canUseMitApproval         '一般伝票承認
            spdMaster.Sheets(2).Columns(12).Visible = False
            spdMaster.Sheets(2).Columns(13).Visible = m_canUseJyuApproval         '受領伝票承認
            spdMaster.Sheets(2).Columns(14).Visible = False
            spdMaster.Sheets(2).Columns(15).Visible = m_canUseUriApproval         '売上伝票承認
            spdMaster.Sheets(2).Columns(16).Visible = False
            spdMaster.Sheets(2).Columns(17).Visible = m_canUseHtuApproval         '発注書承認
            spdMaster.Sheets(2).Columns(18).Visible = False
            spdMaster.Sheets(2).Columns(19).Visible = m_canUseSirApproval         '支払依頼承認
            spdMaster.Sheets(1).Columns(2).Visible = False
            ' Only the export column of the accounting software chosen in the constructor is
            ' shown, because at most one of these three flags is True.
            spdMaster.Sheets(1).Columns(7).Visible = m_canUseYayoi                '弥生
            spdMaster.Sheets(1).Columns(8).Visible = m_canUseBugyo_i            '奉行i
            spdMaster.Sheets(1).Columns(9).Visible = m_canUseDaijin             '大臣
            spdMaster.Sheets(2).Columns(23).Visible = False
            ' When the foreign-resident setting converts to 0, columns 7 and 8 of sheet 2 are
            ' hidden; otherwise their designer visibility is kept.
            If CInt(gunyGAIKOKU_RIYO) = 0 Then
                '外国人を使用していない
                spdMaster.Sheets(2).Columns(7).Visible = False        '登録国
                spdMaster.Sheets(2).Columns(8).Visible = False        '在留資格
            End If

            '正常終了
            SetSpdDefine = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ERR_RTN = ex.Message & vbCrLf & vbCrLf & _
                st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If ERR_RTN <> "" Then
                MessageBox.Show(ERR_RTN, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function


    ''' <summary>
    ''' Errors here are returned through PO_ErrMsg rather than shown, so the caller decides how to
    ''' report them. The result is 0 on success and -255 otherwise.
    ''' </summary>
    Private Function SetSpdCellLockJigyou(PI_FirstRow As Integer, PI_LastRow As Integer, _
                                          ByRef PO_ErrMsg As String) As Integer
        '機能:変更ボタンクリック時と項目クリア時の処理
        '入力:PI_FirstRow 操作開始行
        '入力:PI_LastRow 操作終了行
        '出力:PO_ErrMsg エラーメッセージ
        '返値:0=正常,0以外=異常

        Dim colFrom As Integer, colTo As Integer
        SetSpdCellLockJigyou = -255
        Try
            PO_ErrMsg = ""

            ' A blank column 10 marks a row not yet saved. Only PI_FirstRow is checked, so every
            ' row up to PI_LastRow gets the state decided by the first row. Example: a new first
            ' row with saved rows below it unlocks column 1 on all of them.
            If m_kengenDel Or (Me.spdMaster.ActiveSheet.Cells(PI_FirstRow, 10).Text = "") Then
                '削除可能、通常入力可
                Call SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.Editable_Skip)
                Me.spdMaster.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = False
            Else
                Call SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.UnEditable_Skip)
                Me.spdMaster.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = True
            End If

            ' Add permission covers new rows and edit permission covers saved rows. Example: a
            ' user with edit but not add permission can change saved rows, but a new row stays
            ' fully locked from column 2 on.
            If (m_kengenAdd And Me.spdMaster.ActiveSheet.Cells(PI_FirstRow, 10).Text = "") Or _
                (m_kengenEdt And Me.spdMaster.ActiveSheet.Cells(PI_FirstRow, 10).Text <> "") Then
                '通常入力可能
                Call SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, Me.spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)
                '新規行以外の場合は識別選択をロックする
                If Me.spdMaster.ActiveSheet.Cells(PI_FirstRow, 10).Text <> "" Then
                    ' This runs after the whole range was made editable, so only column 2 is
                    ' locked again on saved rows. Reversing the order would undo this lock.
                    Call SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, 2, SpdComm.genmCellState.UnEditable_Skip)
                End If
                '登録・更新者、他更新カウンタは編集不可にする
                colFrom = m_trkCol
                ' The columns from m_trkCol to m_cnterCol are locked after the broad unlock above,
                ' so they stay read-only even for users allowed to edit.
                colTo = m_cnterCol
                Call SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, colFrom, PI_LastRow, colTo, SpdComm.genmCellState.UnEditable_Skip)
            Else
                '入力不可
                Call SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, Me.spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
            End If

            '正常終了
            SetSpdCellLockJigyou = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the returned message names this form and
            ' SetSpdCellLockJigyou. The function still returns -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function

End Class
