' Runs startup, shutdown and mode switching for an approval screen that lists vouchers in the spd1
' grid. The constructor checks that the logged-in user is registered as an approver, creates the
' per-voucher data classes and sets up the grid. It then fills the voucher-type combo from the
' operation settings, restores the saved sort and ApproverSub choices from the ini file, and reads
' the input permission and exe path for each of five voucher entry programs. Load registers the
' active program, reads the input person's record, restores the window geometry and enters Init
' mode. Closing asks for confirmation while F5 is enabled, then writes the geometry and choices
' back to the same ini keys. SubChangeMode is the single place that shows or hides the panels,
' sets the function keys and records m_mode; the other methods collect errors in strMsg and show
' them in Finally.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_F81_001
    Inherits FRM_COM01_001

    '**********************************************************
    'プログラム: 承認処理（$F81-001）
    '
    '機能：   本部事務所：承認処理
    '
    '作成：   2014.01.30
    '
    '改造：
    '**********************************************************

#Region "メンバ変数"
    Private m_SpdMouseDownFlg As Boolean = False
#End Region


#Region "コントロールのプロパティを設定（表道具用）"
    ''' <summary>
    ''' Widens the allowed range of the three date boxes to 1901/01/01 through 2999/12/31. The
    ''' constructor calls it before any date text is set.
    ''' </summary>
    Private Sub SetNrmCtlProperty()

        '入力規制プロパティを上書き
        With Me.txtDenYmdFr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With Me.txtDenYmdTo
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With Me.txtApprovalYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

    End Sub
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' strMsg is the constructor's error channel. Any Exit Sub that leaves it non-empty makes
        ' Finally show it and set DialogResult to Abort. A path that exits with it empty, such as
        ' a grid setup failure, must set Abort itself.
        Dim strMsg As String = ""
        Dim strResult As String = ""

        Try

            '起動中処理
            Me.Text = Me.lblFrmTitle.Text

            SetNrmCtlProperty() 'フォームのコントロールのプロパティを設定

            'この時点ではまだ入力担当者コードは登録されていないので、現状を取得
            m_kengenHyj = FK01.FK01_Kengen_CanSyokai(-1)
            ' Passing -1 reads the permissions of the current state. m_kengenUpd later decides
            ' whether column 1 of the grid is editable (SetSpdCellLock) and whether F5 can be
            ' turned on in Changed mode.
            m_kengenUpd = FK01.FK01_Kengen_CanExecute(-1)

            Dim sql As String = ""

            'この処理を行っているユーザーは承認者に設定されているか調べる
            m_ds = New DataSet
            ' The approver check loads into m_ds. Com01Err.Inv means the query returned no row, so
            ' the user is not an approver. Any other non-zero code is a database failure, and 0
            ' lets startup continue.
            sql = MakeSql_Tanto()
            Select Case FK01.gcnnMain.ExecuteAdapter(sql, m_ds, "")
                Case Com01Def.Com01Err.Inv  '対象データなし
                    strMsg = "承認者に設定されていないため" & vbCrLf & _
                            "起動できません"
                    Exit Sub
                Case Is <> 0  'DB操作失敗
                    strMsg = "ログイン担当者のデータの読み込みに失敗しました。"
                    Exit Sub
                Case Else   '読み込み完了
            End Select

            '各マスタ操作用クラスのインスタンス生成
            m_clsMit = New CLS_D01_Mit(gcnnMain)
            m_clsJyu = New CLS_D06_Jyu(gcnnMain)
            m_clsUri = New CLS_D11_Uri(gcnnMain)
            m_clsHtu = New CLS_D21_Htu(gcnnMain)
            m_clsSir = New CLS_D31_Sir(gcnnMain)
            m_clsToksk = New CLS_M32_Toksk(gcnnMain)
            m_clsKaisyu = New CLS_M23_Kaisyu(gcnnMain)

            ' The order of these calls fixes the final z-order: pnlTitle ends up rearmost, behind
            ' pnlFoot, which is behind pnl1.
            Me.pnl1.SendToBack()    '明細部を最背面にする
            Me.pnlFoot.SendToBack() 'フッター部をコントロールの最背面にする
            Me.pnlTitle.SendToBack() 'タイトル部を最背面にする
            Me.spd1.Dock = DockStyle.Fill    'スプレッド

            'スプレッドの初期化
            If SetSpdDefine() <> 0 Then
                ' SetSpdDefine has already shown its own message. strMsg stays empty here, so
                ' Finally adds no second box.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                Exit Sub
            End If

            ' A local alias for the voucher combo. It is set to Nothing once the voucher settings
            ' are done.
            Dim cbo As Ctl_GcColorCombo = Me.cboDenpyo

            '表示する値をクリア
            cbo.Items.Clear()

            '★転用しない場合は、デフォルトの設定


            '運用設定で「承認を使用する」の項目が発票の伝票種類として含まれている場合に設定
            '必ず各伝票の使用する、しないのフラグの読込みが完了している時点で行うこと
            If gunyMIT_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn Then
                ' Each voucher type is added only when its approval setting is on, so the list
                ' keeps the fixed order 見積, 受注, 売上, 発注, 仕入 with the disabled types left out. Each
                ' type is paired with its own value code.
                cbo.AddList("見積", "C")
            End If
            If gunyJYU_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn Then
                cbo.AddList("受注", "4")
            End If
            If gunyURI_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn Then
                cbo.AddList("売上", "5")
            End If
            If gunyHTU_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn Then
                cbo.AddList("発注", "0")
            End If
            If gunySIR_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn Then
                cbo.AddList("仕入", "1")
            End If

            ' With every approval setting off, the combo stays empty and the screen refuses to
            ' start.
            If cbo.Items.Count = 0 Then
                '承認対象の伝票が１つもない場合はエラーとする
                strMsg = "承認対象の伝票が存在しません。" & vbCrLf & _
                            "承認機能を使用する場合は運用設定で" & vbCrLf & _
                            "対象の伝票の設定値を「する」に変更してください"
                Exit Sub
            End If

            '初期値設定
            cbo.SelectedIndex = 0

            '共通伝票処理の共通伝票区分設定を行イベントでバグが発生する
            '共通変数(SelectedValue )が元に戻ってしまうため
            '改めて設定を行う
            If gstrTsutiDenpyo = "mit" Then
                ' The shared voucher value is re-applied by display text after SelectedIndex = 0
                ' has picked the first item.
                cboDenpyo.Text = "見積"
            ElseIf gstrTsutiDenpyo = "jyu" Then
                cboDenpyo.Text = "受注"
            ElseIf gstrTsutiDenpyo = "uri" Then
                cboDenpyo.Text = "売上"
            ElseIf gstrTsutiDenpyo = "htu" Then
                cboDenpyo.Text = "発注"
            ElseIf gstrTsutiDenpyo = "sir" Then
                cboDenpyo.Text = "仕入"
            Else
                ' Any value that matches none of the five codes, including an empty one, gets the
                ' same choice as "mit".
                cboDenpyo.Text = "見積"
            End If

            ' The base class is told which control should receive focus.
            m_JikkouResult.FocusCtl = Me.cboDenpyo
            cbo = Nothing

            ' The approver filter defaults to the logged-in input person. CdCheck is called right
            ' after setting Text, as it is for txtTanCd below.
            Me.txtApprover.Text = gstrInpMan             '初期値設定
            Me.txtApprover.CdCheck()
            ' The initial filter shows only the Applying state; Back and Approved start unchecked.
            Me.chkApplying.Checked = True

            Me.chkBack.Checked = False
            Me.chkApproved.Checked = False

            Me.txtTanCd.Text = ""
            Me.txtTanCd.CdCheck()

            Me.txtDenYmdFr.Text = ""
            Me.txtDenYmdTo.Text = ""
            Me.txtApprovalYmd.Text = ""

            ' The items are added in enmSort order. The code elsewhere treats the combo index and
            ' the enmSort value as the same thing, which holds only while this order is kept.
            Me.cboSort.AddList("担当者・日付・取引先", enmSort.Tan_Ymd_Torihiki)
            Me.cboSort.AddList("日付・担当者・取引先", enmSort.Ymd_Tan_Torihiki)
            Me.cboSort.AddList("取引先・担当者・日付", enmSort.Torihiki_Tan_Ymd)
            Me.cboSort.SelectedIndex = 0

            ' The saved Sort value is used directly as an index. A non-numeric value makes CInt
            ' throw, and the Catch turns that into a message and an aborted form.
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Sort", strResult) = 0 Then
                Me.cboSort.SelectedIndex = CInt(strResult)
            Else
                Me.cboSort.SelectedIndex = enmSort.Tan_Ymd_Torihiki
            End If

            ' Only a saved value of 1 checks the box. Any other number, or a missing key, leaves
            ' it unchecked.
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ApproverSub", strResult) = 0 Then
                If CInt(strResult) = 1 Then
                    Me.chkApproverSub.Checked = True
                Else
                    Me.chkApproverSub.Checked = False
                End If
            Else
                Me.chkApproverSub.Checked = False
            End If

            Me.chkRelayzumi.Checked = False
            Me.chkApproveMail.Checked = False
            Me.chkBackMail.Checked = False


            '見積入力権限を取得
            If FK01.FK01_GetKengen(C_MIT_PGID, gstrInpMan, m_nKyokaKbn_MitInp, strMsg) <> 0 Then
                Exit Sub
            End If
            ' Each entry program's exe path is built only after its permission has been read. The
            ' same read-then-build pair repeats for 受注, 売上, 発注 and 仕入. If a read fails, the
            ' programs after it are neither read nor given a path.
            Com05.Com05_PathBuild(gstrExeDirNm, C_MIT_EXENAME, m_exePath_MitInp)

            '受注入力権限を取得
            If FK01.FK01_GetKengen(C_JYU_PGID, gstrInpMan, m_nKyokaKbn_JyuInp, strMsg) <> 0 Then
                Exit Sub
            End If
            Com05.Com05_PathBuild(gstrExeDirNm, C_JYU_EXENAME, m_exePath_JyuInp)

            '売上入力権限を取得
            If FK01.FK01_GetKengen(C_URI_PGID, gstrInpMan, m_nKyokaKbn_UriInp, strMsg) <> 0 Then
                Exit Sub
            End If
            Com05.Com05_PathBuild(gstrExeDirNm, C_URI_EXENAME, m_exePath_UriInp)

            '発注入力権限を取得
            If FK01.FK01_GetKengen(C_HTU_PGID, gstrInpMan, m_nKyokaKbn_HtuInp, strMsg) <> 0 Then
                Exit Sub
            End If
            Com05.Com05_PathBuild(gstrExeDirNm, C_HTU_EXENAME, m_exePath_HtuInp)

            '仕入入力権限を取得
            If FK01.FK01_GetKengen(C_SIR_PGID, gstrInpMan, m_nKyokaKbn_SirInp, strMsg) <> 0 Then
                Exit Sub
            End If
            Com05.Com05_PathBuild(gstrExeDirNm, C_SIR_EXENAME, m_exePath_SirInp)

        Catch ex As Exception

            ' GetFrame(0) of a StackTrace created here is the current method. The message
            ' therefore names this class and method, not the method that threw. The same pattern
            ' is used in every Catch below.
            Dim objTrace As New System.Diagnostics.StackTrace
            Dim objFrame As System.Diagnostics.StackFrame = objTrace.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     objFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                     objFrame.GetMethod().Name

        Finally

            ' Because this runs in the constructor, DialogResult Abort is what the caller sees in
            ' place of a usable form.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If

        End Try

    End Sub
#End Region

#Region "フォームロード"
    ''' <summary>
    ''' Registers this form as the active program and loads the input person's master record into
    ''' m_InpMan. It then restores the saved window state and puts the screen into Init mode.
    ''' </summary>
    Private Sub FRM_F81_001_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim intPos As Integer
        Dim strMsg As String = ""
        Dim strIniVal As String = ""

        Try
            'アクティブPG更新
            intPos = FK01_UpdateActivePG(gstrPgID, Me.Handle, strMsg)
            ' A negative result exits; a message appears only if FK01_UpdateActivePG put one in
            ' strMsg.
            If intPos < 0 Then Exit Sub


            '一部ショートカットキー使用禁止
            SetShortcuts(Me, GcShortcut1, New String() {"cboApproval"}, True)

            '処理区分 = C_PROC_INITの場合、入力担当者取得
            intPos = FK02_Search_Tanto(gstrInpMan, False, FK02.FK02Siyokbn.SiyoAll, "", "")
            If intPos = 0 Then
                m_InpMan = gusrFK02_Tanto       '入力担当者の情報を設定

            Else
                If intPos = 15 Then      '対象のデータが存在しない
                    strMsg = "システムエラーです。" & vbCrLf & _
                                "（入力担当者の担当者マスタのレコードがありません。）"
                End If
                Exit Sub
            End If

            '対となる担当者マスタ変数の初期化
            m_Tan.Initialize()

            'ウィンドウの状態を戻す
            intPos = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strIniVal)
            ' The state is stored as the numeric value of FormWindowState, as written in
            ' FormClosing. For example, "2" maximizes the form and ignores the saved size. A saved
            ' minimized state skips the geometry restore, so the form keeps its designer size and
            ' position.
            If intPos = 0 And strIniVal <> "" Then

                If strIniVal = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strIniVal <> CStr(FormWindowState.Minimized) Then
                    'ウィンドウのサイズと位置を戻す
                    intPos = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strIniVal)
                    If intPos = 0 And strIniVal <> "" Then
                        ' Each dimension is restored only if its own key exists and is not empty,
                        ' so a partly written ini restores just the keys that are present.
                        Me.Width = CInt(strIniVal)
                    End If

                    intPos = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strIniVal)
                    If intPos = 0 And strIniVal <> "" Then
                        Me.Height = CInt(strIniVal)
                    End If

                    intPos = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strIniVal)
                    If intPos = 0 And strIniVal <> "" Then
                        Me.Top = CInt(strIniVal)
                    End If

                    intPos = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strIniVal)
                    If intPos = 0 And strIniVal <> "" Then
                        Me.Left = CInt(strIniVal)
                    End If
                End If
            End If

            ' Init mode enables the search panel, hides the result panel and turns off F5 through
            ' F11.
            SubChangeMode(MyMode.Init)    '初期モード

            ' Set after SubChangeMode, which had focused txtTanCd, so the form opens on the
            ' voucher combo.
            Me.ActiveControl = Me.cboDenpyo

        Catch ex As Exception
            Dim objTrace As New System.Diagnostics.StackTrace
            Dim objFrame As System.Diagnostics.StackFrame = objTrace.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     objFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                     objFrame.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

#Region "フォームクローズ"
    ''' <summary>
    ''' btnF5 being enabled means Changed mode with update permission, that is, unsaved approval
    ''' input. Answering No cancels the close and reopens the grid editor on the current cell. With
    ''' no current row (m_curRow &lt; 0) it uses row 0, column 1.
    ''' </summary>
    Private Sub FRM_F81_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If btnF5.Enabled Then
            If MessageBox.Show("終了してよろしいですか？", C_GAMEN_NAME, _
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                If m_curRow < 0 Then
                    ShowEditor(0, 1)
                Else
                    ShowEditor(m_curRow, m_curCol)
                End If
                Exit Sub
            End If
        End If

        ' The log entry and the ini writes below run only once the close is going ahead.
        FK01.FK01_WriteOpeLog("終了", "")

        'ウィンドウのサイズと位置を残しておく
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        ' These keys are exactly the ones Load reads back. Width and height are saved even when
        ' the window is maximized, but Load does not apply them in that case.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        ' Writes the index as "0", "1" or "2". Any other index, including -1 for no selection, is
        ' saved as "0".
        Select Case Me.cboSort.SelectedIndex

            Case enmSort.Ymd_Tan_Torihiki
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Sort", "1")
            Case enmSort.Torihiki_Tan_Ymd
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Sort", "2")
            Case Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Sort", "0")
        End Select

        If chkApproverSub.Checked = True Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ApproverSub", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ApproverSub", "0")
        End If

    End Sub
#End Region

#Region "KEYDOWNイベント"

    ''' <summary>
    ''' F1 runs the search only while the search button is enabled. It is ignored while a custom
    ''' control's dropdown is open or the form is disabled.
    ''' </summary>
    Private Sub FRM_F81_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        '検索ボタン押下
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub

        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.F1
                If btnKensaku.Enabled = True Then
                    e.Handled = True
                    Me.btnKensaku.Focus()
                    ' The click handler is called directly with Nothing arguments, which
                    ' SubSearchData does not need.
                    btnKensaku_Click(Nothing, Nothing)
                End If
        End Select
    End Sub
#End Region

#Region "状態切替"
    ' FRM_F81_001_EnabledChanged: FRM_F81_001.BulkButtonsAndMail.vb
#End Region

#Region "伝票選択"
    Private Sub cboDenpyo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDenpyo.SelectedIndexChanged
        Dim strMsg As String = ""

        Try
            Dim wk As Integer = Me.cboDenpyo.SelectedIndex
            '処理なし
        Catch ex As Exception
            Dim objTrace As New System.Diagnostics.StackTrace
            Dim objFrame As System.Diagnostics.StackFrame = objTrace.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     objFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                     objFrame.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "スプレッドの初期設定"

    ''' <summary>
    ''' スプレッドの項目定義
    ''' </summary>
    ''' <returns>0=正常 0以外=異常</returns>
    ''' <remarks></remarks>
    Private Function SetSpdDefine() As Integer
        Dim strMsg As String = ""

        ' Starts at -255, so every Exit Function after a failed style creation reports failure.
        ' Only reaching Return 0 means success. Any message SpdComm leaves in strMsg is shown in
        ' Finally.
        SetSpdDefine = -255

        Try
            'シートタブの表示設定
            Me.spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

            'フォーカスセル表示設定
            SpdComm.SetFocusIndicator(Me.spd1)

            'カーソルバグ対応(セキュリティ関係)
            SpdComm.ChangeInputmap(Me.spd1)

            ' Block selection is off and the sheet allows only single-cell selection. Together
            ' these keep row 1 from appearing selected when the sheet is first shown.
            Me.spd1.SelectionBlockOptions = SelectionBlockOptions.None

            ' デフォルトで1行目を選択状態にしないようにする
            Me.spd1.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            With Me.spd1.ActiveSheet.Models.Selection
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            End With
            Me.spd1.ActiveSheet.OperationMode = OperationMode.Normal


            '文字スタイル作成(左詰め)
            If SpdComm.AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT, strMsg, 255, True, _
                                            CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then Exit Function

            '文字スタイル作成(中央)
            If SpdComm.AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT_CENTER, strMsg, 255, True, _
                                            CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Function

            '文字スタイル作成(右詰め)
            If SpdComm.AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT_RIGHT, strMsg, 255, True, _
                                            CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then Exit Function

            '日付スタイル作成
            If SpdComm.AddNamedStyle_DateTime(Me.spd1, C_STYLENAME_YMD, strMsg, _
                                                CellType.DateTimeFormat.ShortDate, True, _
                                                CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Function

            '金額スタイル作成
            If SpdComm.AddNamedStyle_Currency(Me.spd1, C_STYLENAME_KIN, 0, _
                                                -99999999999.0, 99999999999.0, _
                                                True, strMsg, True, True, True, _
                                                CellHorizontalAlignment.Right, CellVerticalAlignment.Center, _
                                                LeadingZero.UseRegional) <> 0 Then Exit Function

            '率スタイル作成
            If SpdComm.AddNamedStyle_Currency(Me.spd1, C_STYLENAME_RITU, 1, _
                                                -99999999999.0, 99999999999.0, _
                                                True, strMsg, True, True, True, _
                                                CellHorizontalAlignment.Right, CellVerticalAlignment.Center, _
                                                LeadingZero.UseRegional) <> 0 Then Exit Function

            '伝票種別によって得意先/仕入先の見出しを切り替える
            If cboDenpyo.Text = "見積" Or _
               cboDenpyo.Text = "受注" Or _
               cboDenpyo.Text = "売上" Then
                ' The column 8 heading follows the voucher text at the moment of the call. When
                ' called from the constructor the combo has not been filled yet, so neither branch
                ' may match and the existing heading stays.
                Me.spd1_Main.Columns(8).Label = "得意先名1"
            ElseIf cboDenpyo.Text = "発注" Or _
                   cboDenpyo.Text = "仕入" Then
                Me.spd1_Main.Columns(8).Label = "仕入先名1"
            End If

            ' The sheet uses 17 columns, 0 through 16. Columns 0, 3, 14, 15 and 16 hold codes and
            ' sort keys and are hidden. SetSpdCellLock treats column 1 as the only editable column
            ' and columns 2 through 13 as read-only.
            Me.spd1_Main.Columns.Count = 17

            Me.spd1_Main.Columns(0).Visible = False     '納品先01_cd
            Me.spd1_Main.Columns(3).Visible = False     '伝票区分
            Me.spd1_Main.Columns(14).Visible = False    '内部管理用
            Me.spd1_Main.Columns(16).Visible = False    '申請者コード（ソート用）
            Me.spd1_Main.Columns(15).Visible = False    '承認者コード（ソート用）

            Return 0

        Catch ex As Exception

            Dim objTrace As New System.Diagnostics.StackTrace
            Dim objFrame As System.Diagnostics.StackFrame = objTrace.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     objFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                     objFrame.GetMethod().Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

    ''' <summary>
    ''' セルのロック解除とフォーカス設定
    ''' </summary>
    ''' <param name="PI_FirstRow">ロック解除対象の先頭行</param>
    ''' <param name="PI_LastRow">ロック解除対象の末尾行</param>
    ''' <param name="PO_ErrMsg">ユーザーへのエラーメッセージ。エラーが無ければ空文字</param>
    ''' <returns>0:OK 0以外：Error</returns>
    ''' <remarks></remarks>
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer

        ' The row range is inclusive. With update permission, column 1 is unlocked and made
        ' editable without skip, while columns 2 through 13 are made uneditable and skipped.
        ' Without permission, column 1 is only locked. Errors are returned in PO_ErrMsg instead of
        ' shown, so the caller must display them.
        SetSpdCellLock = -255

        Try
            PO_ErrMsg = ""

            If m_kengenUpd = True Then
                Me.spd1.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = False
                SpdComm.SetCellState(Me.spd1.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.Editable_NoSkip)
                SpdComm.SetCellState(Me.spd1.ActiveSheet, PI_FirstRow, 2, PI_LastRow, 13, SpdComm.genmCellState.UnEditable_Skip)
            Else
                Me.spd1.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = True
                SpdComm.SetCellState(Me.spd1.ActiveSheet, PI_FirstRow, 2, PI_LastRow, 13, SpdComm.genmCellState.UnEditable_Skip)
            End If

            Return 0

        Catch ex As Exception
            Dim objTrace As New System.Diagnostics.StackTrace
            Dim objFrame As System.Diagnostics.StackFrame = objTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objFrame.GetMethod().Name
        End Try

    End Function

#End Region

#Region "モード切替"
    ''' <summary>
    ''' 画面モードの切替
    ''' </summary>
    ''' <param name="PI_Mode">切替後のモード</param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Every mode except Changed sets all of F5 through F11 explicitly, so each mode produces
        ' the same key state whatever the previous mode was. Changed touches only F5. m_mode
        ' records the requested mode after the Select.
        Dim strMsg As String = ""

        Try
            Select Case PI_Mode
                ' After a startup error the result panel is hidden and every function key is
                ' disabled.
                Case MyMode.InitErr
                    '初期エラー
                    Me.pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    '初期状態
                    Me.pnl2.Visible = True
                    Me.pnlMeisai.Visible = False
                    Me.pnl2.Enabled = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Me.ActiveControl = Me.txtTanCd
                    Me.ActiveControl.Focus()

                Case MyMode.Itiran
                    '一覧表示
                    Me.pnl2.Visible = True
                    Me.pnlMeisai.Visible = True
                    Me.pnl2.Enabled = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Me.ActiveControl = Me.spd1
                    Me.ActiveControl.Focus()
                    ShowEditor(0, 1)

                Case MyMode.Changed
                    '変更あり
                    If Not btnF5.Enabled Then
                        If m_kengenUpd Then
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                        Else
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                        End If
                    End If

                Case Else
                    strMsg = "入力パラメータが不正です。" & vbCrLf & _
                             "PI_Mode = " & CStr(PI_Mode) & "  SubChangeModeプロシージャ"
            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            Dim objTrace As New System.Diagnostics.StackTrace
            Dim objFrame As System.Diagnostics.StackFrame = objTrace.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     objFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                     objFrame.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

#Region "検索ボタン"
    ''' <summary>
    ''' The search button and the F1 key both run the search through SubSearchData.
    ''' </summary>
    Private Sub btnKensaku_Click(sender As Object, e As EventArgs) Handles btnKensaku.Click
        SubSearchData()
    End Sub
#End Region

End Class
