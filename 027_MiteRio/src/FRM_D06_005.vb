''' <summary>
''' Dialog that assigns stock to one order line: a four-row grid where each row refers to a
''' production slip or a purchase detail and holds quantity, unit cost and cost, filled from and
''' written back to the shared MDL_D06_001.g_ZaiWariBox. The constructor registers the cell styles
''' and builds the m_SpdInfo layout. Load shapes the sheet from that layout, restores the window
''' from the INI file and fills the rows from JyuZaikoLst. Cells are never edited directly:
''' ShowEditor/SetEditor place txtEditorStr_Cd or txtEditorNum over the cell at m_curRow/m_curCol,
''' and CellUpdateFromEditor writes changes back. SubOkSyori rebuilds JyuZaikoLst from the rows
''' whose quantity is non-zero, sets IsOkClick and closes.
''' </summary>
Public Class FRM_D06_005
    Inherits System.Windows.Forms.Form

#Region " 定数定義(固有) "

    ' 画面名称
    Private Const C_GAMEN_NAME As String = "受注入力－在庫割り当て"

    ' スプレッド定数
    Private Const C_SPD_ROWCOUNT As Integer = 4   'スプレッド行数

    ' スプレッドセルスタイル
    Private Const C_STYLENAME_CHK As String = "styChk"                          'チェックボックススタイル
    ''' <summary>
    ''' Keys for the named styles SpdMakeNamedStyle registers on spd1; SetSpdInfo assigns one to
    ''' each field and SpdInitialize applies it to the whole column, so a name used in SetSpdInfo
    ''' must also be registered in SpdMakeNamedStyle.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"                        'テキストスタイル
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"                 'テキストスタイル-中央
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"             'テキストスタイル-右寄せ
    Private Const C_STYLENAME_YMD As String = "styYmd"                          '年月日スタイル
    Private Const C_STYLENAME_KIN As String = "styKin"                          '金額スタイル
    Private Const C_STYLENAME_INTEGER As String = "styNum"                      '整数スタイル
    ''' <summary>
    ''' Used for the two slip-number columns, where 0 stands for "no slip chosen": empty rows and
    ''' both clear paths write 0 there, and EditorUpdateFromCell also turns a "0" into an empty
    ''' editor.
    ''' </summary>
    Private Const C_STYLENAME_INTEGER_HIDE_ZERO As String = "styNum_HideZero"   '整数スタイル(ゼロ非表示)
    Private Const C_STYLENAME_SUR As String = "stySur"                          '数量スタイル
    Private Const C_STYLENAME_JUR As String = "styJur"                          '重量スタイル
    Private Const C_STYLENAME_TANKA As String = "styTanka"                      '単価スタイル

#End Region

#Region "スプレッドのフィールド定数定義"
    '----------------------------------------------------------------------------------
    ' スプレッドのフィールド定数定義について
    '----------------------------------------------------------------------------------
    ' フィールドの数が変わる画面では、フィールド定数が追加、削除されるたびに、
    ' その後に連番で設定されている番号を書き直さなければならず、煩雑になるため、
    ' 実際にフィールド定数に設定するのは、キーになる一部の項目のみとする。
    ' また、フィールドの追加、削除のたびに発生する余分な修正作業を避けるため、
    ' 列の表示/非表示でそのつど変わる表示列数を示す定数は設けず、
    ' スプレッドの項目情報を設定するSetSpdInfo関数の中で表示列数をカウントする。
    '----------------------------------------------------------------------------------
    Private Enum fldId
        ''' <summary>
        ''' Index into m_SpdInfo.Fld and the value stored in the editor's Tag. The visible fields
        ''' take 0 to 4 and the hidden key fields continue at 5, 6 and 7. Count_Dsp and PDATA_NO
        ''' share 5, so the hidden block starts right after the visible one, and Count_All = 8 sizes
        ''' the Fld array. A new value needs a matching Case in SetSpdInfo or that function fails
        ''' with its mismatch message.
        ''' </summary>
        PDEN_NO = 0                 '生産伝票No
        SDEN_NO                     '仕入伝票No
        WARI_SUR                    '数量
        TANKA                       '単価
        KIN                         '原価
        Count_Dsp = 5               '表示列の数

        '以下は画面には表示されない列
        PDATA_NO = 5                '生産データNo
        SDATA_NO                    '仕入データNo
        SMEI_SEQ                    '仕入明細管理No
        Count_All = 8               '全体列数
    End Enum
#End Region

#Region "スプレッド情報構造体"
    ''' <summary>
    ''' Grid layout shared by every grid routine: SetSpdInfo fills it in the constructor,
    ''' SpdInitialize and SetSpdFromList size and style the sheet from it, and SpdComm2.GetSpdFldIdx
    ''' and SearchNextCell receive it. It must be complete before Load runs.
    ''' </summary>
    Private m_SpdInfo As SpdComm2.gtypSpdInfo

#End Region

#Region "スプレッドカレントセル・エディタ情報フィールド"
    ' スプレッドのカレントセル情報/エディタ情報
    Private m_curRow As Integer = -1
    ''' <summary>
    ''' Current cell of the overlay editor, with -1 meaning none. ShowEditor and SetSpdFromList set
    ''' them, and CellUpdateFromEditor writes into this cell, so they must still name the old cell
    ''' when HideEditor commits before a move.
    ''' </summary>
    Private m_curCol As Integer = -1
    ''' <summary>
    ''' The overlay shown over the current cell, or Nothing when that cell has no editor. Its Tag
    ''' holds the fldId from SetEditor. HideEditor sets it back to Nothing after committing, which
    ''' turns later CellUpdateFromEditor, ResizeEditor and EditorUpdateFromCell calls into no-ops.
    ''' </summary>
    Private m_curEditor As Control = Nothing

    ' スプレッドマウスダウンフラグ
    Private m_SpdMouseDownFlg As Boolean = False
#End Region

#Region "対象画面読込情報保持フィールド"
    ''' <summary>
    ''' Selection buffers: the F4/Space search paths fill one just before calling
    ''' CellUpdateFromEditor, which checks DATA_NO or MEI_SEQ against 0 to choose between applying
    ''' and clearing. EditorUpdateFromCell resets both whenever an editor is loaded, so a buffer
    ''' only describes the cell currently being edited.
    ''' </summary>
    Private m_MeisaiInput_PrdDen As FK03Prd.gtypFK03Prd = Nothing '生産伝票読込情報
    Private m_MeisaiInput_SirMei As typSirMeiInput = Nothing      '仕入明細読込情報
    ''' <summary>
    ''' Purchase detail values that Read_D32_SIR_BD loads; SpdInput_On_SDenNo_Input copies
    ''' Hd_DEN_NO, Hd_DATA_NO, MEI_SEQ, SUR, TANKA and KIN into the row.
    ''' </summary>
    Private Structure typSirMeiInput
        Public Hd_DATA_NO As Integer    'データNo(仕入ヘッダー)
        Public Hd_DEN_NO As Integer     '伝票No(仕入ヘッダー)
        Public MEI_SEQ As Integer       '明細SEQ
        Public LINE_NO As Integer       '行番号

        Public DENKU_CD As String       '伝区コード
        Public SOUKO_CD As String       '倉庫コード
        Public HIN_CD As String         '品名コード

        Public SUR As Decimal           '数量
        Public TANKA As Decimal         '単価
        Public KIN As Decimal           '金額

        ''' <summary>
        ''' Resets every member. A MEI_SEQ of 0 is what CellUpdateFromEditor reads as "no purchase
        ''' detail selected", so the failure and clear paths call this before committing.
        ''' </summary>
        Public Sub Initialize()
            Me.Hd_DATA_NO = 0
            Me.Hd_DEN_NO = 0
            Me.MEI_SEQ = 0
            Me.LINE_NO = 0

            Me.DENKU_CD = ""
            Me.SOUKO_CD = ""
            Me.HIN_CD = ""

            Me.SUR = 0
            Me.TANKA = 0
            Me.KIN = 0
        End Sub
    End Structure

#End Region

#Region " フォームロード "

    ''' <summary>
    ''' Runs only the steps that do not need the form shown: style registration and the m_SpdInfo
    ''' layout. SpdInitialize in Load reads m_SpdInfo.ColCnt_All, so SetSpdInfo has to succeed here
    ''' first.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期処理-----------------------------------------------------------------------
        Dim strMsg As String = ""

        Try

            lblSetumei.Text = ""


            ' スプレッドに表示する名前付きスタイルを登録
            If Me.SpdMakeNamedStyle(strMsg) <> 0 Then
                ' Exit Sub inside Try still runs Finally, so a non-zero return shows the message
                ' the step left in strMsg.
                Exit Sub
            End If

            ' スプレッド情報項目を設定
            If Me.SetSpdInfo(strMsg) <> 0 Then
                Exit Sub
            End If


        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the running method, so the message names this class
            ' and the failing member; the same pattern ends every handler in this form.
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Only a failed step leaves DialogResult as Abort; a clean run leaves it
                ' untouched.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The steps depend on their order: shortcuts and sheet setup first, then window placement,
    ''' then the header labels and rows from g_ZaiWariBox. InitCtrl and blnInitCtrlFlg are set only
    ''' after every step returned 0, so any Exit Sub or exception sends Finally into the
    ''' disabled-form path.
    ''' </summary>
    Private Sub FRM_D06_005_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strMsg As String = ""
        Dim strIniVal As String = ""                        ' INIから読み出した値を格納する変数。
        Dim InitCtrl As Control = Nothing
        Dim blnInitCtrlFlg As Boolean = False               'InitCtrlの設定処理が成功したかどうかを示すフラグ
        Try
            'キーイベントの設定
            If Me.SetShortcutsAll(strMsg) <> 0 Then
                Exit Sub
            End If

            ' スプレッドの初期設定
            If Me.SpdInitialize(strMsg) <> 0 Then
                Exit Sub
            End If

            ' 画面構成設定：ウィンドウの復元
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strIniVal) = 0 AndAlso IsNumeric(strIniVal) Then
                ' Only a numeric WindowState counts. Maximized skips the saved coordinates.
                ' Minimized is ignored entirely: no coordinates are restored and no default
                ' placement is made. Any other value, such as Normal (0), restores Left, Top,
                ' Width and Height one by one, each only if its own key reads back as a number.
                Select Case CInt(strIniVal)
                    Case FormWindowState.Minimized
                        ' 最小化状態は復元しない
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strIniVal) = 0 AndAlso IsNumeric(strIniVal) Then
                            Me.Left = CInt(strIniVal)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strIniVal) = 0 AndAlso IsNumeric(strIniVal) Then
                            Me.Top = CInt(strIniVal)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strIniVal) = 0 AndAlso IsNumeric(strIniVal) Then
                            Me.Width = CInt(strIniVal)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strIniVal) = 0 AndAlso IsNumeric(strIniVal) Then
                            Me.Height = CInt(strIniVal)
                        End If
                End Select
            Else
                ' 値が取得できなかった場合は既定の位置に配置する。
                Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Left, Com09.Com09_PosV.Top)
            End If

            ' 画面構成設定：親画面から送られた情報を反映
            With MDL_D06_001.g_ZaiWariBox
                ' Shows the item the caller put into g_ZaiWariBox; the same HIN_CD filters both
                ' search screens and the query in Read_D32_SIR_BD.
                lblHinCd.Text = .HIN_CD
                lblHinNm1.Text = .HIN_NM1
                lblKikaku.Text = .KIKAKU
            End With


            '受注在庫読込情報を変換し、スプレッド情報にセット
            If Me.SetSpdFromList(strMsg) <> 0 Then
                Exit Sub
            End If

            ' Focusing spd1 later raises spd1_Enter, which moves focus into the editor that
            ' SetSpdFromList placed on cell (0,0) without focusing it.
            InitCtrl = Me.spd1
            blnInitCtrlFlg = True
        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf &
             vbCrLf & _sf.GetMethod.ReflectedType.ToString _
             & vbCrLf & _sf.GetMethod.Name
        Finally
            ' Any failed step hides and disables pnl1 and disables OK, so the grid and the OK
            ' action cannot be used on a half-initialized form.
            If blnInitCtrlFlg = False Then
                '***** 初期処理が失敗している場合、全てのコントロールを操作不能とする。 *****
                With Me.pnl1
                    .Enabled = False
                    .Visible = False
                End With
                Me.btnOk.Enabled = False
            End If

            Try
                ' The form is shown before Focus is called because a control on a hidden form
                ' cannot take focus. Exceptions in this block are swallowed so that the message
                ' below is still shown.
                MyBase.Show() '全てのコントロールをDisable/Visible設定してから最後にshow
                If InitCtrl IsNot Nothing AndAlso InitCtrl.Enabled Then
                    InitCtrl.Focus()
                Else
                    '***** 取得できない場合、タブオーダー順で先頭要素にフォーカスを合わせる。 *****
                    Me.SelectNextControl(Me.pnlTitle, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If

                InitCtrl = Nothing
            Catch ex As Exception
            End Try

            If strMsg <> "" Then
                ' Shown again before the message so the box appears over a visible window.
                MyBase.Show()
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' SubOkSyori sets Me.Enabled to False around its work; this handler turns that into a wait
    ''' cursor plus Ani_ProgressRev1.StartDsp, and restores both when the form is enabled again.
    ''' </summary>
    Private Sub FRM_D06_005_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        If Me.Enabled = False Then
            'フォームdisable:待機中、キャンセル可の状態
            Me.Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()
        Else
            'フォームenable:通常画面状態
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()

        End If
    End Sub

    ''' <summary>
    ''' Esc works only while btnCancel is enabled and F5 only while btnOk is enabled, as the buttons
    ''' themselves would. Focus moves to the button first, as a click would, before the action runs.
    ''' </summary>
    Private Sub FRM_D06_005_KeyDown( _
                ByVal sender As Object, _
                ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' ショートカットキーの処理(フォーム全体のキー入力を受ける設定にしておく)

        Select Case e.KeyCode
            Case Keys.Escape
                ' [ESC]キー押下
                If Me.btnCancel.Enabled Then
                    e.Handled = True
                    Me.btnCancel.Focus()
                    Me.Close()                      ' [ESC]キー押下でキャンセルボタンを押下
                End If

            Case Keys.F5
                ' [F5]キー押下
                If Me.btnOk.Enabled Then
                    e.Handled = True
                    Me.btnOk.Focus()
                    Call Me.SubOkSyori()               ' [F5]キー押下でOKボタンを押下
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Runs for OK, Cancel, Esc and the close box alike. It releases the two search screens'
    ''' buffers and saves the state and bounds that Load restores next time. Exceptions are ignored,
    ''' so closing proceeds.
    ''' </summary>
    Private Sub FRM_D06_005_FormClosing( _
                ByVal sender As Object, _
                ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' サブ画面用のデータ伝送で用いていたバッファをクリアする
            FK03Prd.EndSansyo()
            FK03SirMei.EndSansyo()
            ' 現在のフォーム状態を偏差ファイルに保存する。
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " イベント処理 "

    ''' <summary>
    ''' Puts the button's help text into lblSetumei; ShowSetumei chooses the text by control name.
    ''' </summary>
    Private Sub NrmCtl_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.GotFocus, btnCancel.GotFocus, btnZaikoBox.GotFocus
        Me.ShowSetumei(DirectCast(sender, Control).Name)
        If TypeName(sender) = "Ctl_GcColorDate" Then
            Dim txtDate As Ctl_GcColorDate = DirectCast(sender, Ctl_GcColorDate)
            If Not IsNothing(txtDate.Value) Then
                txtDate.SelectionStart = 4
                txtDate.SelectionLength = 2
            End If
        End If
    End Sub

    Private Sub btnZaikoBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZaikoBox.Click
        Dim selData As FK13.gtypFK13SelData = Nothing
        ' Opens the FK13 reference screen with the stock argument prepared in
        ' g_ZaiWariBox.ZaikoArg.
        FK13.ShowSansyo(Me, MDL_D06_001.g_ZaiWariBox.ZaikoArg, selData)
    End Sub

    ''' <summary>
    ''' Clicking an editor's side button would open a drop-down. It is cancelled and replayed as an
    ''' F4 key press, so on txtEditorStr_Cd the button opens the same search screen as F4 or Space.
    ''' </summary>
    Private Sub txtEditor_DropDownOpen(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtEditorStr_Cd.DropDownOpening, txtEditorNum.DropDownOpening
        'ドロップダウンの代わりにF4キー押下時の処理を行う
        e.Cancel = True 'ドロップダウンを閉じる（非表示）にする
        Dim _ke As New KeyEventArgs(Keys.F4)
        Select Case DirectCast(sender, Control).Name
            Case Me.txtEditorStr_Cd.Name : txtEditorStr_Cd_KeyDown(sender, _ke)
            Case Me.txtEditorNum.Name : txtEditorNum_KeyDown(sender, _ke)
        End Select
    End Sub
    Private Sub txtEditor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
                            Handles txtEditorStr_Cd.GotFocus, txtEditorNum.GotFocus

        ' An empty name sends ShowSetumei to its grid branch, which picks the help text from the
        ' field at m_curRow/m_curCol.
        Me.ShowSetumei("", Me.m_curRow, Me.m_curCol)
        If TypeName(sender) = "Ctl_GcColorDate" Then
            Dim txtDate As Ctl_GcColorDate = DirectCast(sender, Ctl_GcColorDate)
            If Not IsNothing(txtDate.Value) Then
                txtDate.SelectionStart = 4
                txtDate.SelectionLength = 2
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keys for the read-only slip-number editor, which serves both PDEN_NO and SDEN_NO; its Tag
    ''' from SetEditor chooses the branch. Selection paths fill a buffer, set the text with Modified
    ''' = True so CellUpdateFromEditor does not skip it, commit, and then reset Modified so the
    ''' later HideEditor commit does not apply the change again.
    ''' </summary>
    Private Sub txtEditorStr_Cd_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorStr_Cd.KeyDown
        ' ドロップした状態であれば何もしない。
        ' それ以外のキー押下時は項目に応じたショートカット処理を実行する。

        Dim strMsg As String = ""
        Dim drRet As Integer
        Dim PrdRec As List(Of FK03Prd.gtypFK03Prd) = New List(Of FK03Prd.gtypFK03Prd)
        Dim SirMeiRec As FK03SirMei.gtypFK03SirMei = New FK03SirMei.gtypFK03SirMei
        Try
            ' While the editor's own drop-down is open, its keys belong to the drop-down.
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then
                Exit Sub
            End If
            Select Case e.KeyCode

                Case Keys.Space, Keys.F4
                    'F4/Spaceキー押下で処理実行
                    Select Case CInt(Me.txtEditorStr_Cd.Tag)
                        Case fldId.PDEN_NO
                            '---------------------------------------------------------------------
                            ' 生産伝票検索画面を表示する。
                            '---------------------------------------------------------------------
                            e.Handled = True


                            ' Production-slip search filtered by the order item's HIN_CD. The flag
                            ' passed is FK01_Kengen_CanUse And FK01_Kengen_CanSyokai for
                            ' KyokaKbn_PrdDsp. Only a result of 0 is applied, and then only
                            ' PrdRec(0) is used.
                            drRet = FK03Prd.ShowSansyo(Me, PrdRec, _
                                    FK03Prd.genmFK03PrdStateBit.Any, _
                                    False, _
                                    FK01.FK01_Kengen_CanUse(g_ZaiWariBox.KyokaKbn_PrdDsp) And FK01.FK01_Kengen_CanSyokai(g_ZaiWariBox.KyokaKbn_PrdDsp), _
                                    FK03Prd.genmFK03PrdInitialCond_LogData.OutOfUse, _
                                    g_ZaiWariBox.HIN_CD, _
                                    True)
                            ' Brings this dialog back to the top after the search screen closes.
                            FK01.FK01_FncToTopGamen(Me.Handle, "")          ' 最上段に自身を表示

                            If drRet = 0 Then

                                ' 生産伝票読込情報を現在の生産伝票レコードにセット
                                m_MeisaiInput_PrdDen = PrdRec(0)

                                ' テキストエディタのテキストをセット
                                With Me.txtEditorStr_Cd
                                    .Text = PrdRec(0).DEN_NO
                                    .Modified = True
                                End With
                                ' スプレッドのセルに値をセット
                                Me.CellUpdateFromEditor()
                                ' 入力を反映したのち、編集中フラグリセット
                                Me.txtEditorStr_Cd.Modified = False

                            End If
                        Case fldId.SDEN_NO
                            '---------------------------------------------------------------------
                            ' 仕入明細検索画面を表示し、選択した伝票番号、明細SEQで読み込み。
                            '---------------------------------------------------------------------
                            e.Handled = True


                            ' Purchase-detail search with the same item filter. SirMeiRec supplies
                            ' only DATA_NO and MEI_SEQ; the values written to the row come from a
                            ' fresh Read_D32_SIR_BD, so they match the database when the detail is
                            ' chosen.
                            drRet = FK03SirMei.ShowSansyo(Me, _
                                "", _
                                False, _
                                FK03SirMei.genmFK03InitialCond_KeijoFl.Any, _
                                g_ZaiWariBox.HIN_CD, _
                                True, _
                                SirMeiRec, _
                                FK01.FK01_Kengen_CanUse(g_ZaiWariBox.KyokaKbn_SirDsp) And FK01.FK01_Kengen_CanSyokai(g_ZaiWariBox.KyokaKbn_SirDsp))
                            FK01.FK01_FncToTopGamen(Me.Handle, "")

                            If drRet = 0 Then

                                ' 選択された仕入明細の情報を読み込む。
                                drRet = Me.Read_D32_SIR_BD(SirMeiRec.DATA_NO, SirMeiRec.MEI_SEQ, Me.m_MeisaiInput_SirMei, strMsg)

                                If drRet = 0 Then
                                    'テキストエディタのテキストをセット
                                    With Me.txtEditorStr_Cd
                                        .Text = Me.m_MeisaiInput_SirMei.Hd_DEN_NO
                                        .Modified = True
                                    End With

                                    'スプレッドのセルに値をセット
                                    Me.CellUpdateFromEditor()

                                    '入力を反映したのち、編集中フラグリセット
                                    Me.txtEditorStr_Cd.Modified = False
                                Else
                                    ' A failed read empties the buffer so no stale detail reaches
                                    ' CellUpdateFromEditor, and the cell is left unchanged. Only
                                    ' code 15 gets the re-select message; other failures keep the
                                    ' message Read_D32_SIR_BD wrote into strMsg, and Finally shows
                                    ' whichever is set.
                                    Me.m_MeisaiInput_SirMei.Initialize()

                                    ' 仕入データが読み込めなかった場合の処理メッセージ (Finally で表示)
                                    If drRet = 15 Then
                                        strMsg = "選択した仕入明細は、他端末もしくは自端末により割り込み更新されたため、在庫割り当て対象ではなくなりました。" & vbCrLf & _
                                            "再度、仕入明細検索画面で検索し、選択し直してください。"
                                    End If
                                End If
                            End If
                    End Select
                    'F4押下部終了

                Case Keys.Back, Keys.Delete

                    'BS/Delキー押下で、読み込んだデータのクリアも実行
                    Select Case CInt(Me.txtEditorStr_Cd.Tag)
                        ' BS/Del on a filled cell drops the production selection.
                        ' CellUpdateFromEditor then takes SpdInput_On_PDenNo_Clear when the
                        ' buffer's DATA_NO is 0; that path zeroes only PDEN_NO and PDATA_NO and
                        ' keeps the quantity, unit cost and cost. On an empty cell the key stays
                        ' unhandled.
                        Case fldId.PDEN_NO
                            '---------------------------------------------------------------------
                            ' 生産伝票読込クリア処理
                            '---------------------------------------------------------------------

                            If Me.txtEditorStr_Cd.Text <> "" Then
                                e.Handled = True

                                Me.m_MeisaiInput_PrdDen.Initialize()

                                With Me.txtEditorStr_Cd
                                    .Text = ""
                                    .Modified = True
                                End With

                                ' スプレッドのセルに値をセット
                                Me.CellUpdateFromEditor()
                                ' 入力を反映したのち、編集中フラグリセット
                                Me.txtEditorStr_Cd.Modified = False
                            End If

                        ' Same for purchase details: typSirMeiInput.Initialize sets MEI_SEQ to 0,
                        ' so the clear path zeroes SDEN_NO, SDATA_NO and SMEI_SEQ and nothing
                        ' else.
                        Case fldId.SDEN_NO
                            '---------------------------------------------------------------------
                            ' 仕入明細読込クリア処理
                            '---------------------------------------------------------------------

                            If Me.txtEditorStr_Cd.Text <> "" Then
                                e.Handled = True

                                Me.m_MeisaiInput_SirMei.Initialize()

                                With Me.txtEditorStr_Cd
                                    .Text = ""
                                    .Modified = True
                                End With

                                ' スプレッドのセルに値をセット
                                Me.CellUpdateFromEditor()
                                ' 入力を反映したのち、編集中フラグリセット
                                Me.txtEditorStr_Cd.Modified = False
                            End If

                        Case Else
                            ' 上記以外の項目ではショートカット処理はなしとする。
                    End Select
            End Select

            ' Arrow keys, Enter, and BS/Del on an empty cell reach the shared navigation here;
            ' F4/Space on either slip field were already marked handled.
            If e.Handled = False Then
                Me.FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' A full-width space typed through the IME is dropped as a character and replayed as a Space
    ''' KeyDown, so it opens the search just as a half-width Space does.
    ''' </summary>
    Private Sub txtEditorStr_Cd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress
        'テキストエディタにてシフト＋Spaceキー押下で発生するスペース文字入力防止
        'とSpaceキー押下処理を導入
        If e.KeyChar = "　" Then '全角スペース
            e.Handled = True
            Dim _ke As New KeyEventArgs(Keys.Space)
            txtEditorStr_Cd_KeyDown(sender, _ke)
        End If

    End Sub
    ''' <summary>
    ''' The numeric editor has no special keys: every key, including the control's KeyDownArrow
    ''' event, goes to FncItiranKeyDown. An F4 replayed from txtEditor_DropDownOpen therefore has no
    ''' effect, because FncItiranKeyDown has no F4 case.
    ''' </summary>
    Private Sub txtEditorNum_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorNum.KeyDown, txtEditorNum.KeyDownArrow
        Dim strMsg As String = ""

        Try
            ' 数値エディタ表示時は原則的に特別なキー処理はなし。
            Select Case e.KeyCode

                Case Else
                    '一覧上での移動に関する処理
                    If e.Handled = False Then
                        Call FncItiranKeyDown(sender, e)
                    End If
            End Select

        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' When the grid gains focus without a preceding mouse press (for example Load focusing spd1,
    ''' or tabbing into it), the visible and enabled editor of the current cell takes the focus.
    ''' </summary>
    Private Sub spd1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles spd1.Enter
        ' スプレッドのEnterイベントで、スプレッドへのマウスクリックに依らずスプレッドに
        ' フォーカスが入っている場合(画面表示時、一覧スクロール時など)の処理

        ' カレントセルにエディタがあればそこにフォーカスを入れる。
        If Me.m_SpdMouseDownFlg = False Then
            If Me.m_curEditor IsNot Nothing AndAlso _
                Me.m_curEditor.Visible = True AndAlso _
                Me.m_curEditor.Enabled = True Then
                Me.m_curEditor.Focus()
            End If
        End If

        Me.m_SpdMouseDownFlg = False


    End Sub

    ''' <summary>
    ''' Every current-cell change ends here and overlays the new cell's editor; ShowEditor also
    ''' updates m_curRow/m_curCol.
    ''' </summary>
    Private Sub spd1_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spd1.EnterCell
        Me.m_SpdMouseDownFlg = False

        ' 移動先セルにエディタ表示
        Me.ShowEditor(e.Row, e.Column)
    End Sub

    Private Sub spd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spd1.KeyDown
        Me.FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' Commits the old cell's pending input through HideEditor while m_curRow/m_curCol still name
    ''' that cell, then hides the editor and returns focus to spd1.
    ''' </summary>
    Private Sub spd1_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spd1.LeaveCell
        Me.m_SpdMouseDownFlg = False

        ' 移動前のセルにエディタを表示していた場合、非表示にする
        Me.HideEditor(True)
    End Sub

    ''' <summary>
    ''' Frozen columns do not scroll, so the editor only needs to follow the cell when the current
    ''' column lies right of them.
    ''' </summary>
    Private Sub spd1_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spd1.LeftChange
        ' 左固定列数より右の列でビューポートを左右にスクロールさせた場合、カレントセルエディタをリサイズする。
        If Me.m_curEditor IsNot Nothing AndAlso Me.m_curCol >= Me.spd1_Main.FrozenColumnCount Then
            Call Me.ResizeEditor()
        End If
    End Sub

    Private Sub spd1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spd1.MouseDown
        Me.m_SpdMouseDownFlg = True
    End Sub

    ''' <summary>
    ''' Same for vertical scrolling: an editor in a frozen row stays where it is.
    ''' </summary>
    Private Sub spd1_TopChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spd1.TopChange
        ' 上固定行数より下の行でビューポートを上下にスクロールさせた場合、カレントセルエディタをリサイズする。
        If Me.m_curEditor IsNot Nothing AndAlso Me.m_curRow >= Me.spd1_Main.FrozenRowCount Then
            Call Me.ResizeEditor()
        End If
    End Sub

    ''' <summary>
    ''' Passing the new ActiveControl makes CellUpdateFromEditor's focus round trip end on the
    ''' control the user moved to, not back in the editor.
    ''' </summary>
    Private Sub pnlBd_Spd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlDenpyo_Spd.Leave
        'エディタに編集中に一覧外へ移動した時の最終処理

        Me.CellUpdateFromEditor(Me.ActiveControl)
    End Sub
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' ボタン操作によるOK処理
        Me.SubOkSyori()
    End Sub
    ''' <summary>
    ''' Cancel only closes: JyuZaikoLst and IsOkClick are not touched here, and FormClosing saves
    ''' the window state.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' ボタン操作によるキャンセル処理

        ' サブ画面からのコールでFK01_EndGamenを複数回呼ぶとフォームのZオーダーが狂うので、
        ' FK01_EndGamenはFormClosingイベントで呼ぶ
        Me.Close()
    End Sub

#End Region

#Region " 初期処理関数 "

    '------------------------------------------------------------------------------------------
    ' 機能      :初期処理(スプレッドに表示する名前付きスタイルを登録)
    ' 返り値    :0=成功,0以外=失敗
    '           :PO_ErrMsg=失敗時のエラー内容
    '------------------------------------------------------------------------------------------
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless every style registers; the first failing SpdComm call
        ' leaves its message in PO_ErrMsg and ends the function through Exit Function.
        SpdMakeNamedStyle = -255

        Try

            PO_ErrMsg = ""

            'チェックボックススタイル
            If SpdComm.AddNamedStyle_CheckBox(Me.spd1, C_STYLENAME_CHK, PO_ErrMsg, False, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Function

            'テキストエディタスタイル
            If SpdComm.AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Function

            '年月日スタイル
            If SpdComm.AddNamedStyle_DateTime(Me.spd1, C_STYLENAME_YMD, PO_ErrMsg, FarPoint.Win.Spread.CellType.DateTimeFormat.LongDate, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Function

            '数値スタイル
            If SpdComm.AddNamedStyle_Currency(Me.spd1, C_STYLENAME_KIN, 0, _
                                                    -99999999999.0, 99999999999.0, True, PO_ErrMsg, True, True, True, _
                                                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                    FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function
            ' The integer style is used for the hidden key columns. The hide-zero variant
            ' registered next differs in one flag and LeadingZero.Yes, and it is used for the two
            ' slip-number columns.
            If SpdComm.AddNamedStyle_Currency(Me.spd1, C_STYLENAME_INTEGER, 0, _
                                                    -999999999.0, 999999999.0, False, PO_ErrMsg, True, True, True, _
                                                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                    FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Currency(Me.spd1, C_STYLENAME_INTEGER_HIDE_ZERO, 0, _
                                                    -999999999.0, 999999999.0, False, PO_ErrMsg, False, True, True, _
                                                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                    FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then Exit Function
            ' SUR, JUR and TANKA take their display decimals from FK01. The SUR (±9,999,999) and
            ' TANKA (±999,999,999) limits, like KIN's ±99,999,999,999 above, equal those SetEditor
            ' puts on txtEditorNum, so the typed and displayed ranges agree.
            If SpdComm.AddNamedStyle_Currency(Me.spd1, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, _
                                                    -9999999.0, 9999999.0, True, PO_ErrMsg, True, True, True, _
                                                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                    FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function

            If SpdComm.AddNamedStyle_Currency(Me.spd1, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, _
                                                    -9999999.0, 9999999.0, True, PO_ErrMsg, True, True, True, _
                                                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                    FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Currency(Me.spd1, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, _
                                                    -999999999.0, 999999999.0, True, PO_ErrMsg, True, True, True, _
                                                    FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                    FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function

            SpdMakeNamedStyle = 0
        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf &
                         vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                         & vbCrLf & _sf.GetMethod.Name
        End Try
    End Function

    '------------------------------------------------------------------------------------------
    ' 機能      :初期処理(スプレッド情報項目を設定)
    ' 返り値    :0=成功,0以外=失敗
    '           :PO_ErrMsg=失敗時のエラー内容
    '------------------------------------------------------------------------------------------
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        ' Pure data preparation: one Fld entry per fldId value, visible fields at the column
        ' chosen in their Case, hidden fields appended after the last visible column.
        ' SpdInitialize and SetSpdFromList turn this into the sheet.
        SetSpdInfo = -255

        Try

            PO_ErrMsg = ""

            '全体設定
            With Me.m_SpdInfo
                .DanSuu = 1                                 'スプレッド1行あたりの列構成段数(常に1)
                .ColCnt_Dsp = 0                             '表示列数
                .ColCnt_All = 0                             '全体列数
                .FldCnt_Dsp = fldId.Count_Dsp               '表示項目数
                .FldCnt_All = fldId.Count_All               '全体項目数
                ' With Count_All = 8 this gives Fld(0) to Fld(7), one slot per fldId value.
                ReDim .Fld(.FldCnt_All - 1)                 'スプレッド項目情報
                .BlankCellStyleNm = C_STYLENAME_TEXT        '値が空白の時のセルスタイル名
                .BlankCellValue = ""                        '値が空白の時のセル値
            End With

            '項目情報
            Dim lngFldIdx As Integer
            Dim lngRetu As Integer
            For lngFldIdx = 0 To fldId.Count_Dsp - 1        '項目ID
                With Me.m_SpdInfo.Fld(lngFldIdx)
                    .Initialize()
                    .Nm = CType(lngFldIdx, fldId).ToString                  'フィールド名を列挙体の名前とする
                    .Dan = 0                                                '段
                    .IsDisp = True                                          '表示する
                    .IsSkip = False                                         'スキップしない
                    ' Visible fields are editable as new rows and not skipped; SetSpdFromList
                    ' combines these two flags into each column's cell state.
                    .CanEditAsNewRow = True

                    Select Case lngFldIdx
                        Case fldId.PDEN_NO
                            .Retu = 0                                '列
                            .CellStyleNm = C_STYLENAME_INTEGER_HIDE_ZERO
                            .ValueAsNewRow = ""
                        Case fldId.SDEN_NO
                            .Retu = 1                                '列
                            .CellStyleNm = C_STYLENAME_INTEGER_HIDE_ZERO
                            .ValueAsNewRow = ""
                        Case fldId.WARI_SUR
                            .Retu = 2                                '列
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D
                        Case fldId.TANKA
                            .Retu = 3                                '列
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.KIN
                            .Retu = 4                                '列
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case Else
                            ' Guard for a fldId value without a Case here: the function exits with
                            ' -255 and this message, and the constructor shows it and stops.
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & _
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Function
                    End Select

                    '表示列数カウント処理(結合を考慮し、各項目の終了列番号の最大値をカウントする)
                    If .Retu + .ColSpan > Me.m_SpdInfo.ColCnt_Dsp Then
                        Me.m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                        Me.m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                    End If
                End With
            Next

            '非表示列
            '画面上からは意図的に非表示にされる列(表示列の後ろに順に配置する)
            lngRetu = Me.m_SpdInfo.ColCnt_Dsp - 1
            ' Hidden fields take consecutive columns after the visible block: with ColCnt_Dsp = 5,
            ' PDATA_NO, SDATA_NO and SMEI_SEQ land in columns 5, 6 and 7, and ColCnt_All becomes
            ' 8.
            For lngFldIdx = fldId.Count_Dsp To fldId.Count_All - 1
                lngRetu += 1
                With Me.m_SpdInfo.Fld(lngFldIdx)
                    .Initialize()
                    .Nm = CType(lngFldIdx, fldId).ToString                  'フィールド名を列挙体の名前とする
                    .Retu = lngRetu                                         '列
                    .Dan = 0                                                '段
                    .IsDisp = False                                         '表示しない
                    ' Hidden key fields are marked skipped and not editable as new rows; both
                    ' flags feed the column cell state set in SetSpdFromList.
                    .IsSkip = True                                          'スキップする
                    .CanEditAsNewRow = False

                    Select Case lngFldIdx
                        Case fldId.PDATA_NO
                            .CellStyleNm = C_STYLENAME_INTEGER

                            .ValueAsNewRow = 0
                        Case fldId.SDATA_NO
                            .CellStyleNm = C_STYLENAME_INTEGER

                            .ValueAsNewRow = 0
                        Case fldId.SMEI_SEQ
                            .CellStyleNm = C_STYLENAME_INTEGER

                            .ValueAsNewRow = 0
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & _
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Function
                    End Select

                    If .Retu + 1 > Me.m_SpdInfo.ColCnt_All Then
                        Me.m_SpdInfo.ColCnt_All = .Retu + 1
                    End If

                End With
            Next


            SetSpdInfo = 0
        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf &
                         vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                         & vbCrLf & _sf.GetMethod.Name
        End Try
    End Function

    '------------------------------------------------------------------------------------------
    ' 機能      :初期処理(ショートカット設定)
    ' 返り値    :0=成功,0以外=失敗
    '           :PO_ErrMsg=失敗時のエラー内容
    '------------------------------------------------------------------------------------------
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' Links the form's controls to GcShortcut1 with an empty grid shortcut list; Enter and the
        ' arrow keys in the grid are handled by FncItiranKeyDown.
        SetShortcutsAll = -255

        Dim lst_SC_ForSpdItiran As New List(Of String)

        Try
            PO_ErrMsg = ""

            '一覧で使用するショートカットキー配列
            With lst_SC_ForSpdItiran
                .Clear()
                'Enterキー押下はない
            End With

            'フォーム上のコントロールをGcShortcutコンポーネントと連結
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, lst_SC_ForSpdItiran.ToArray, False)

            SetShortcutsAll = 0
        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf &
                         vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                         & vbCrLf & _sf.GetMethod.Name
        End Try
    End Function

    '------------------------------------------------------------------------------------------
    ' 機能      :初期処理(スプレッドの初期設定)
    ' 返り値    :0=成功,0以外=失敗
    '           :PO_ErrMsg=失敗時のエラー内容
    '------------------------------------------------------------------------------------------
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer

        ' Turns m_SpdInfo into sheet columns; it relies on the constructor's SetSpdInfo having
        ' filled the layout.
        SpdInitialize = -255

        Try
            PO_ErrMsg = ""

            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            spd1.Dock = DockStyle.Fill

            SpdComm.SetFocusIndicator(Me.spd1)
            SpdComm.ChangeInputmap(Me.spd1)

            spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            With Me.spd1_Main
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                .OperationMode = FarPoint.Win.Spread.OperationMode.Normal

                '列ヘッダー・行ヘッダーは変更させないよう設定
                .Columns(-1).Resizable = False
                .RowHeader.Columns(-1).Resizable = False

                '行の高さを20に設定
                .Rows.Default.Height = 20

                .Rows(-1).Resizable = False '行の大きさを変えさせないよう設定
                .ColumnHeader.Rows(-1).Resizable = False '列ヘッダーの大きさを変えさせないよう設定

                ' With ColCnt_Dsp 5 and ColCnt_All 8, columns 5 to 7 are created and hidden; they
                ' still hold the key values that SubOkSyori reads back.
                .ColumnCount = Me.m_SpdInfo.ColCnt_All

                .Columns(Me.m_SpdInfo.ColCnt_Dsp, Me.m_SpdInfo.ColCnt_All - 1).Visible = False
                For lngCnt_Fld As Integer = 0 To Me.m_SpdInfo.FldCnt_All - 1
                    With Me.m_SpdInfo.Fld(lngCnt_Fld)
                        Me.spd1_Main.Columns(.Retu).StyleName = .CellStyleNm
                        ' A column is left unlocked only when its style is the check-box style. No
                        ' field in SetSpdInfo uses it, so every column here is locked, and values
                        ' change only through the overlay editors or code.
                        Me.spd1_Main.Columns(.Retu).Locked = .CellStyleNm <> C_STYLENAME_CHK
                    End With
                Next

            End With

            SpdInitialize = 0
        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf &
                         vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                         & vbCrLf & _sf.GetMethod.Name
        End Try
    End Function

#End Region

#Region " その他の関数 "

    ''' <summary>
    ''' Walks panels and group boxes recursively and sets Enabled on the listed input types and
    ''' buttons. Types are matched by TypeName, so a control whose runtime class has another name is
    ''' left alone.
    ''' </summary>
    Private Sub SetChildCtrlEnabled( _
            ByRef PI_Container As Control, _
            ByVal PI_ChildEnabled As Boolean)
        ' PI_Container の子コントロールを PI_ChildEnabled に設定するプロシージャ

        For Each ctl As Control In PI_Container.Controls

            Select Case TypeName(ctl)
                Case "Ctl_GcColorText", "Ctl_GcColorNum", "Ctl_GcColorDate", "Ctl_GcColorCombo", "Ctl_GcCdBox", "Ctl_ColorCheck", "Ctl_ColorRadio", "Button"
                    ctl.Enabled = PI_ChildEnabled

                Case "Panel", "GroupBox"
                    If ctl.HasChildren Then
                        Call SetChildCtrlEnabled(ctl, PI_ChildEnabled)
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Clears Modified on the custom editors found anywhere under the given containers, recursing
    ''' into nested panels and group boxes by passing each one as a one-element ParamArray.
    ''' </summary>
    Private Sub InitChildCtrlModified(ByVal ParamArray PI_Container() As Control)
        ' PI_Container の子コントロール中 Modified プロパティを有するコントロールを初期値に戻す

        For lngContCnt As Integer = 0 To PI_Container.Length - 1

            For Each ctl As Control In PI_Container(lngContCnt).Controls

                Select Case TypeName(ctl)
                    Case "Ctl_GcColorText"
                        DirectCast(ctl, Ctl_GcColorText).Modified = False

                    Case "Ctl_GcColorNum"
                        DirectCast(ctl, Ctl_GcColorNum).Modified = False

                    Case "Ctl_GcColorDate"
                        DirectCast(ctl, Ctl_GcColorDate).Modified = False

                    Case "Ctl_GcColorCombo"
                        DirectCast(ctl, Ctl_GcColorCombo).Modified = False

                    Case "Ctl_GcCdBox"
                        DirectCast(ctl, Ctl_GcCdBox).Modified = False

                    Case "Panel", "GroupBox"
                        If ctl.HasChildren Then
                            Call InitChildCtrlModified(ctl)
                        End If
                End Select
            Next

        Next
    End Sub

    ''' <summary>
    ''' True enables OK only when the grid panel is enabled and g_ZaiWariBox.CanEdit is set; False
    ''' disables it unconditionally. CellUpdateFromEditor calls it with True after a slip change, or
    ''' after a quantity or unit-cost write that returned the update flag.
    ''' </summary>
    Private Sub ChangeOkBtnState(ByVal PI_Enabled As Boolean)

        ' 画面の表示状態とユーザーの編集権限に基づいてボタンの使用可不可を調整する。

        If PI_Enabled Then
            ' ボタンを使用可能にしてよいかの判定をする

            If Me.pnlDenpyo_Spd.Enabled AndAlso _
                g_ZaiWariBox.CanEdit AndAlso _
                Not Me.btnOk.Enabled Then
                Me.btnOk.Enabled = True
            End If

        Else
            ' ボタンを使用不能にする

            Me.btnOk.Enabled = False
        End If

    End Sub

#End Region

#Region " スプレッド関数 "

    ''' <summary>
    ''' The steps depend on each other: SetEditor reads m_curRow/m_curCol, EditorUpdateFromCell
    ''' needs m_curEditor, and ResizeEditor needs the cell scrolled into view to get its rectangle.
    ''' PI_EditorFocus = False is used for the first display, so focus arrives later through
    ''' spd1_Enter.
    ''' </summary>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer, _
                    Optional ByVal PI_EditorFocus As Boolean = True, _
                    Optional ByVal PI_AutoSansyo As Boolean = False)
        '------------------------------------------------------------------------------------------
        ' 機能      :カレントセルの移動に併せ、該当セルに対応するエディタを表示する。
        ' 引数      :PI_Row  = (I)表示先セルの行インデックス
        '           :PI_Col  = (I)表示先セルの列インデックス
        '           :PI_EditorFocus = (I)エディタ表示時にフォーカスを入れるかどうかのフラグ
        '           :PI_AutoSansyo  = (I)AutoSansyo処理を行うかどうかの設定値
        ' 備考      :
        '------------------------------------------------------------------------------------------
        Dim strMsg As String = ""

        Try
            Me.m_curCol = PI_Col                                    '現在のカレント列インデックスを更新
            Me.m_curRow = PI_Row                                    '現在のカレント行インデックスを更新


            ' Cleared first so a cell without an editor never keeps the previous cell's control.
            Me.m_curEditor = Nothing

            If PI_EditorFocus Then
                ' エディタにフォーカスがある時は通常の説明を表示
                Me.ShowSetumei("", PI_Row, PI_Col)
            End If

            'カレントセルの確定
            If Me.m_curRow >= 0 AndAlso Me.m_curCol >= 0 Then
                With Me.spd1
                    .ActiveSheet.SetActiveCell(Me.m_curRow, Me.m_curCol)
                    ' Nearest scrolls only as far as needed to bring the cell into view.
                    .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                End With
            End If

            '該当セルにエディタ[m_curEditor]を設定
            Me.SetEditor()

            If Me.m_curEditor Is Nothing Then
                ' 対応するエディタが無い場合は以下の処理は行わない
                Exit Sub
            End If

            ' セル値をエディタに設定
            Me.EditorUpdateFromCell()

            ' セル位置に合わせエディタをリサイズ
            Me.ResizeEditor()

            ' エディタを表示
            Me.m_curEditor.Show()

            ' エディタを最前面に表示
            Me.m_curEditor.BringToFront()

            If PI_EditorFocus Then
                ' エディタにフォーカスを入れる
                Me.m_curEditor.Focus()
            End If

        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the overlay for the current cell. A cell that SpdComm.GetCellState_Editable reports
    ''' as not editable, a field without a Case, or no current cell gives Nothing. Both slip fields
    ''' reuse txtEditorStr_Cd as a read-only nine-character box that changes only through search or
    ''' clear keys. The three amounts reuse txtEditorNum with limits that match the column styles.
    ''' </summary>
    Private Sub SetEditor()
        '------------------------------------------------------------------------------------------
        ' 機能      :cell(m_curRow,m_curCol)の内容及び属性に応じたエディッタコントロールをcell上に表示
        ' 返り値    :m_curEditor = 処理結果のエディッタコントロール
        '           :Nothing = エディッタを表示しない場合。
        '------------------------------------------------------------------------------------------
        Dim lngFldIdx As Integer            'セルに対応するフィールドインデックス
        Dim lngDan As Integer               '段数(0～)
        Dim strMsg As String = ""

        Try

            If Me.m_curRow >= 0 AndAlso Me.m_curCol >= 0 Then
                '移動先指定有り
                If SpdComm.GetCellState_Editable(Me.spd1_Main, Me.m_curRow, Me.m_curCol) Then
                    'セルは編集可の時
                    '該当フィールド属性による分岐
                    Call SpdComm2.GetSpdFldIdx(Me.m_SpdInfo, Me.m_curRow, Me.m_curCol, lngFldIdx, lngDan)
                    Select Case lngFldIdx
                    ' フィールド属性としての分岐
                        Case fldId.PDEN_NO
                            With Me.txtEditorStr_Cd
                                ' 入力チェック系のプロパティ設定もここで行う
                                .MaxLength = 9
                                .ContentAlignment = ContentAlignment.MiddleRight
                                .AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
                                .Format = "9"
                                .ImeMode = ImeMode.Disable

                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                                .ReadOnly = True

                                .SideButtons(0).Enabled = True

                                m_curEditor = Me.txtEditorStr_Cd

                            End With

                        Case fldId.SDEN_NO
                            With Me.txtEditorStr_Cd
                                ' 入力チェック系のプロパティ設定もここで行う
                                .MaxLength = 9
                                .ContentAlignment = ContentAlignment.MiddleRight
                                .AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
                                .Format = "9"
                                .ImeMode = ImeMode.Disable

                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                                .ReadOnly = True

                                .SideButtons(0).Enabled = True

                                m_curEditor = Me.txtEditorStr_Cd

                            End With

                        ' WARI_SUR and TANKA take their decimals from FK01, while KIN below uses 0
                        ' in both input and display; all three allow 11 input digits.
                        Case fldId.WARI_SUR
                            With Me.txtEditorNum
                                '在庫割り当て数量
                                .orgMinValue = -9999999D
                                .orgMaxValue = 9999999D

                                .SetInputFields(11, FK01.gKetaSUR_SYOSU_DISP, "")
                                .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")

                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                                .SideButtons(0).Enabled = False

                                .ReadOnly = False

                                Me.m_curEditor = Me.txtEditorNum
                            End With
                        Case fldId.TANKA
                            With Me.txtEditorNum
                                '単価
                                .orgMinValue = -999999999D
                                .orgMaxValue = 999999999D

                                .SetInputFields(11, FK01.gKetaTANKA_SYOSU_DISP, "")
                                .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")

                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                                .SideButtons(0).Enabled = False

                                .ReadOnly = False

                                Me.m_curEditor = Me.txtEditorNum
                            End With
                        Case fldId.KIN
                            With Me.txtEditorNum
                                '金額
                                .orgMinValue = -99999999999D
                                .orgMaxValue = 99999999999D

                                .SetInputFields(11, 0, "")
                                .SetDisplayFields(0, ",")

                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                                .SideButtons(0).Enabled = False

                                .ReadOnly = False

                                Me.m_curEditor = Me.txtEditorNum
                            End With

                        Case Else
                            Me.m_curEditor = Nothing
                    End Select
                Else
                    '入力不可⇒表示しない
                    Me.m_curEditor = Nothing
                End If
            Else
                '移動先指定無し
                Me.m_curEditor = Nothing
            End If

            ' エディタがtxtEditorStr_Cdの場合、右側にドロップダウンボタンを表示している時はドロップ可
            If Me.m_curEditor Is Me.txtEditorStr_Cd Then
                ' Both slip cases show the side button, so both allow the drop-down.
                ' txtEditor_DropDownOpen still cancels it and turns it into F4.
                If Me.txtEditorStr_Cd.SideButtons.Count > 0 AndAlso _
                    Me.txtEditorStr_Cd.SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                    Me.txtEditorStr_Cd.DropDown.AllowDrop = True
                End If
            End If

            If Me.m_curEditor IsNot Nothing Then
                ' The Tag tells the key handlers and CellUpdateFromEditor which field the shared
                ' control currently stands for.
                Me.m_curEditor.Tag = lngFldIdx
            End If

        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copies the cell value into the editor and marks it unmodified, so only user input or a
    ''' search or clear path sets Modified again. Slip cells holding 0 are shown blank; for example,
    ''' a new row's PDEN_NO of 0 gives an empty box.
    ''' </summary>
    Private Sub EditorUpdateFromCell()
        '------------------------------------------------------------------------------------------
        ' 機能       :cell(m_curRow,m_curCol)の値をm_curEditorへ転送
        ' 前提条件   :m_curEditor と cell(m_curRow,m_curCol)との対応がとれている事
        '           [m_curEditorの型]　[エディタ]
        '            Ctl_GcColorText　　txtEditorStr_Cd
        '            Ctl_GcColorNum     txtEditorNum
        '------------------------------------------------------------------------------------------

        Dim lngFldIdx As Integer                         'フィールドインデックス
        Dim lngDan As Integer                            '段インデックス
        Dim strMsg As String = ""

        Dim decWK As Decimal = Nothing
        Dim signWK As GrapeCity.Win.Editors.ValueSignControl = Nothing

        Try

            If Me.m_curEditor Is Nothing Then
                Exit Sub
            End If

            '該当セルのフィールドインデックス
            Call SpdComm2.GetSpdFldIdx(Me.m_SpdInfo, Me.m_curRow, Me.m_curCol, lngFldIdx, lngDan)

            ' m_curEditorの型により、処理を切り分け
            Select Case TypeName(Me.m_curEditor)

                Case "Ctl_GcColorText"
                    With DirectCast(Me.m_curEditor, Ctl_GcColorText)
                        Select Case lngFldIdx
                            Case fldId.PDEN_NO, fldId.SDEN_NO
                                .Text = SpdComm.GetCellValue_String(Me.spd1_Main, Me.m_curRow, Me.m_curCol)
                                If .Text.Trim = "0" Then
                                    .Text = ""
                                End If
                                .Modified = False
                            Case Else
                                .Text = SpdComm.GetCellValue_String(Me.spd1_Main, Me.m_curRow, Me.m_curCol)
                                .Modified = False
                        End Select
                    End With
                Case "Ctl_GcColorNum"
                    decWK = SpdComm.GetCellValue_Decimal(Me.spd1_Main, Me.m_curRow, Me.m_curCol)
                    signWK = Nothing
                    With DirectCast(Me.m_curEditor, Ctl_GcColorNum)
                        .ValueSign = signWK
                        .Value = decWK
                        .Modified = False
                    End With

                Case "Ctl_GcColorDate"
                    With DirectCast(Me.m_curEditor, Ctl_GcColorDate)
                        .Text = SpdComm.GetCellValue_Date(Me.spd1_Main, Me.m_curRow, Me.m_curCol)
                        .Modified = False
                    End With

                Case Else
            End Select

            ' 読み込み済データを初期化
            Me.m_MeisaiInput_PrdDen.Initialize()
            ' Both selection buffers are reset every time an editor is loaded, so a search result
            ' chosen in one cell cannot be applied to another.
            Me.m_MeisaiInput_SirMei.Initialize()

        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    Private Sub ResizeEditor()
        '------------------------------------------------------------------------------------------
        ' 機能      :現在のカレントセルに併せてエディタの位置とサイズを調整する。
        ' 備考      :カレントセルのエディタが存在しない場合、何も行わない。
        '------------------------------------------------------------------------------------------
        Dim rectCell As Rectangle = New Rectangle()          'アクティブセルのスクリーン領域

        If Me.m_curEditor Is Nothing Then
            Exit Sub
        End If

        ' For a text or numeric editor the overlay sits 2 pixels inside each side of the cell: a
        ' 100×20 cell at (50, 40) gives a 96×16 editor at (52, 42). A Button overlay fills the
        ' whole cell.
        rectCell = SpdComm.GetCellRectangle(Me.spd1, Me.spd1_Main, Me.m_curRow, Me.m_curCol)

        If TypeOf Me.m_curEditor Is Button Then
            'ボタンはセル範囲一杯に表示
            With Me.m_curEditor
                .Width = rectCell.Width
                .Height = rectCell.Height
                .Left = rectCell.Left
                .Top = rectCell.Top
            End With
        Else
            With Me.m_curEditor
                .Width = rectCell.Width - 4
                .Height = rectCell.Height - 4
                .Left = rectCell.Left + 2
                .Top = rectCell.Top + 2
            End With
        End If
    End Sub

    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        '------------------------------------------------------------------------------------------
        ' 機能      :非アクティブのエディタを一旦隠す
        ' 引数      :PI_SpdFocus = (I)エディタ非表示後、フォーカスをスプレッドに移すかどうかのフラグ
        ' 備考      :
        '------------------------------------------------------------------------------------------
        Dim strMsg As String = ""

        Try
            ' The commit comes before Hide and before m_curEditor is cleared, because
            ' CellUpdateFromEditor needs both the editor and the old m_curRow/m_curCol.
            If Me.m_curEditor Is Nothing Then
                Exit Sub
            End If

            'エディタ入力中だった場合に備え、確定処理
            Call Me.CellUpdateFromEditor()

            Me.m_curEditor.Hide()                                       'エディタを隠す
            If PI_SpdFocus Then
                ' With PI_SpdFocus False the focus is left where it is; every caller here uses the
                ' default True.
                Me.spd1.Focus()                                         'スプレッドへフォーカス
            End If

            Me.m_curEditor = Nothing

        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Central commit. It reads the editor's value and Modified flag and returns at once when
    ''' nothing changed. Otherwise it applies the change by field: slip fields apply or clear from
    ''' the selection buffers, quantity and unit cost rewrite the cell and may recompute cost, and a
    ''' typed cost is stored as entered. Code that sets a value must set Modified = True first.
    ''' </summary>
    Private Sub CellUpdateFromEditor( _
            Optional ByVal PI_NewFocusCtl As Control = Nothing)
        '------------------------------------------------------------------------------------------
        ' 機能       :m_curEditorの値をcell(m_curRow, m_curCol)へ転送
        ' 前提条件   :m_curEditor と cell との対応がとれている事
        '           [m_curEditorの型]　[エディタ]
        '            Ctl_GcColorText　　txtEditorStr_Cd
        '            Ctl_GcColorNum     txtEditorNum
        ' 引数       :PI_NewFocusCtl = (I)処理後にフォーカスを移すコントロール
        '------------------------------------------------------------------------------------------

        'エディタ制約
        'カレントエディタが編集中で移動を行うと、スプレッドのLeaveCellが処理される時より先に
        'エディタの値の確定が必要になる。
        'このため、このサブの中で一旦フォーカスをbtnCancelに移し、編集を確定させる。

        Dim strMsg As String = ""
        Dim lngFldIdx As Integer = -1
        Dim blnModified As Boolean = False
        Dim decWk As Decimal = Nothing

        Dim blnUpdateQty_In_SirKin As Boolean = False       '数量等更新フラグ

        Try
            If Me.m_curEditor Is Nothing Then
                Exit Sub
            End If

            'フォーカスをまずはボタンへ移し、そのあとエディタへ戻す
            Me.ActiveControl = Me.btnCancel

            If PI_NewFocusCtl Is Nothing Then
                Me.ActiveControl = Me.m_curEditor
            Else
                Me.ActiveControl = PI_NewFocusCtl
            End If


            'これから処理するエディタに該当するセル情報
            '該当セルのフィールドインデックス
            If IsNumeric(Me.m_curEditor.Tag) Then lngFldIdx = CType(Me.m_curEditor.Tag, Integer)
            ' Tag comes from SetEditor; a missing or non-numeric Tag leaves -1 and is reported
            ' instead of writing to an unknown column.
            If lngFldIdx = -1 Then
                strMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf &
                              "m_curEditor.Tag = " & CType(Me.m_curEditor.Tag, String)
                Exit Sub
            End If
            ' m_curEditorの型により、処理を切り分け
            Select Case TypeName(Me.m_curEditor)

                Case "Ctl_GcColorText"
                    'CustomControlの値変更の要素
                    With DirectCast(Me.m_curEditor, Ctl_GcColorText)
                        blnModified = .Modified
                        Trim(.Text)
                    End With

                Case "Ctl_GcColorNum"
                    With DirectCast(Me.m_curEditor, Ctl_GcColorNum)
                        blnModified = .Modified

                        ' An emptied numeric editor has Value = Nothing, and CDec(Nothing) is 0,
                        ' so clearing a quantity stores 0; SubOkSyori then drops that row.
                        decWk = CDec(.Value)

                    End With

                Case "Ctl_GcColorDate"
                    With DirectCast(Me.m_curEditor, Ctl_GcColorDate)
                        blnModified = .Modified

                        '.Valueがnothingでない時のみTrim適用
                        If .Value Is Nothing = False Then
                            Trim(.Text)
                        End If
                    End With

                Case "Ctl_GcColorCombo"
                    With DirectCast(Me.m_curEditor, Ctl_GcColorCombo)
                        blnModified = .Modified

                        If .DropDownStyle = ComboBoxStyle.DropDownList Then
                            'ドロップダウンリストの場合
                            Dim intSelIdx As Integer = .SelectedIndex
                            Dim strSelTag As String = CType(.SelectedItem.Tag, String)
                            Dim strSelText As String = .SelectedItem.Text
                        Else
                            'ドロップダウンコンボボックスの場合
                            Trim(.Text)
                        End If
                    End With

                Case Else

            End Select

            ' An unmodified editor leaves the cell and the OK button untouched. This is also what
            ' stops HideEditor from applying a selection a second time after the key handler has
            ' already committed it.
            If blnModified = False Then
                Exit Sub
            End If

            '以下セルにエディタの値を設定、OKボタン反応処理を記述

            Select Case lngFldIdx
                Case fldId.PDEN_NO
                    blnUpdateQty_In_SirKin = True

                    '生産伝票が反映された場合の処理

                    '生産伝票読込情報がクリアされた場合
                    If Me.m_MeisaiInput_PrdDen.DATA_NO = 0 Then
                        Call Me.SpdInput_On_PDenNo_Clear(Me.m_curRow)
                    Else
                        ' 生産伝票からの読込を反映
                        Call Me.SpdInput_On_PDenNo_Input(Me.m_curRow, Me.m_MeisaiInput_PrdDen)
                    End If

                    Application.DoEvents()

                Case fldId.SDEN_NO
                    blnUpdateQty_In_SirKin = True

                    '仕入明細が反映された場合の処理

                    '仕入明細読込情報がクリアされた場合
                    If Me.m_MeisaiInput_SirMei.MEI_SEQ = 0 Then
                        Call Me.SpdInput_On_SDenNo_Clear(Me.m_curRow)
                    Else
                        ' 仕入明細からの読込を反映
                        Call Me.SpdInput_On_SDenNo_Input(Me.m_curRow, Me.m_MeisaiInput_SirMei)
                    End If

                    Application.DoEvents()

                Case fldId.WARI_SUR
                    '数量が変更された場合の処理
                    With Me.m_SpdInfo.Fld(fldId.WARI_SUR)
                        ' blnUpdateQty_In_SirKin is False here and goes in as the fifth argument;
                        ' the cost recalculation and the OK-button update run only if it is True
                        ' after the call. Example: quantity 3 with unit cost 1,500 in the row
                        ' gives cost 4,500.
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, Me.m_curRow, .Retu, decWk, blnUpdateQty_In_SirKin)
                        If blnUpdateQty_In_SirKin Then
                            Call Me.SpdInput_On_Sur(Me.m_curRow)
                        End If
                    End With


                Case fldId.TANKA
                    '単価が変更された場合の処理
                    With Me.m_SpdInfo.Fld(fldId.TANKA)
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, Me.m_curRow, .Retu, decWk, blnUpdateQty_In_SirKin)
                        If blnUpdateQty_In_SirKin Then
                            Call Me.SpdInput_On_Sur(Me.m_curRow)
                        End If
                    End With

                Case fldId.KIN
                    '金額が変更された場合の処理
                    With Me.m_SpdInfo.Fld(fldId.KIN)
                        ' A typed cost is stored without recalculation and stays until
                        ' SpdInput_On_Sur next runs for this row.
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, Me.m_curRow, .Retu, decWk, blnUpdateQty_In_SirKin)
                    End With

                Case Else
                    'フィールドインデックス未検出
                    strMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf &
                              "m_curEditor.Tag = " & CType(Me.m_curEditor.Tag, String)
                    Exit Sub

            End Select

            'OKボタン状態変更
            If blnUpdateQty_In_SirKin Then
                Me.ChangeOkBtnState(True)   'OKボタン状態変更
            End If

        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

#End Region

#Region " 一覧カーソル移動処理 "

    ''' <summary>
    ''' Tab from an overlay editor leaves the grid instead of moving between cells. Editors are
    ''' recognized by name: characters 4 to 9 of "txtEditorStr_Cd" or "txtEditorNum" read "Editor",
    ''' so a renamed editor without that pattern loses this rule.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey _
          (ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' エディタにフォーカスがある場合のTabキーは、スプレッドの次のコントロールへ移動する

        If Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
            'エディタにフォーカスがある場合
            Select Case keyData
                Case System.Windows.Forms.Keys.Tab
                    Com09.SetFocusToNextControl(Me, Me.spd1, True, True, True)
                    Return True

                Case Else
                    Return MyBase.ProcessDialogKey(keyData)

            End Select
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If

    End Function

    ''' <summary>
    ''' Shared grid navigation for spd1 and both editors. Each move follows the same order: commit
    ''' through HideEditor while m_curRow/m_curCol still name the old cell, then SetActiveCell, then
    ''' ShowEditor for the target. When SearchNextCell returns the current cell, the key is left
    ''' unhandled. The result is e.Handled.
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        Dim intNextRow As Integer
        Dim intNextCol As Integer

        Dim strMsg As String = ""

        Try
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then
                Return e.Handled
            End If

            Select Case e.KeyCode

                Case Keys.Enter
                    ' Enter with Ctrl, Alt or Shift passes through. Plain Enter commits first,
                    ' then asks SearchNextCell for the next editable, non-skipped cell.
                    If e.Control OrElse e.Alt OrElse e.Shift Then Exit Select

                    Call Me.CellUpdateFromEditor()
                    Call SpdComm2.SearchNextCell(Me.m_SpdInfo, Me.spd1_Main, Me.m_curRow, Me.m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, intNextRow, intNextCol)

                    If intNextRow = Me.m_curRow AndAlso intNextCol = Me.m_curCol Then
                        '次のセルが現在のセルと同じ場合
                        ' ボタンの時のみEnterキーのデフォルト処理を無効にする。
                        If TypeOf sender Is Button Then
                            e.Handled = True
                        End If
                        Exit Select
                    End If

                    e.Handled = True
                    Call Me.HideEditor()
                    Me.spd1_Main.SetActiveCell(intNextRow, intNextCol)
                    Call Me.ShowEditor(intNextRow, intNextCol, True, True)

                Case Keys.Up
                    If e.Control OrElse e.Alt OrElse e.Shift Then Exit Select
                    ' Row 0 has nothing above it, so Up passes through.
                    If Me.m_curRow = 0 Then
                        Exit Select
                    End If

                    Call SpdComm2.SearchNextCell(Me.m_SpdInfo, Me.spd1_Main, Me.m_curRow, Me.m_curCol, SpdComm2.SearchDirection.Up, intNextRow, intNextCol)

                    If intNextRow = Me.m_curRow AndAlso intNextCol = Me.m_curCol Then
                        '次のセルが現在のセルと同じ場合
                        Exit Select
                    End If

                    e.Handled = True
                    Call Me.HideEditor()
                    Me.spd1_Main.SetActiveCell(intNextRow, intNextCol)
                    Call Me.ShowEditor(intNextRow, intNextCol, True)

                Case Keys.Down
                    If e.Control OrElse e.Alt OrElse e.Shift Then Exit Select
                    ' With four rows RowCount - 1 is 3, so Down on the last row passes through.
                    If Me.m_curRow = Me.spd1_Main.RowCount - 1 Then
                        Exit Select
                    End If

                    Call SpdComm2.SearchNextCell(Me.m_SpdInfo, Me.spd1_Main, Me.m_curRow, Me.m_curCol, SpdComm2.SearchDirection.Down, intNextRow, intNextCol)

                    If intNextRow = Me.m_curRow AndAlso intNextCol = Me.m_curCol Then
                        '次のセルが現在のセルと同じ場合
                        Exit Select
                    End If

                    e.Handled = True
                    Call Me.HideEditor()
                    Me.spd1_Main.SetActiveCell(intNextRow, intNextCol)
                    Call Me.ShowEditor(intNextRow, intNextCol)

                Case Keys.Left
                    If e.Control OrElse e.Alt OrElse e.Shift Then Exit Select

                    ' For a GcTextBox or GcNumber sender, leaving to the left needs a read-only
                    ' editor, or the caret at 0 with nothing selected. So the read-only slip
                    ' editor moves at once, while in "1,200" with the caret after "1", Left stays
                    ' inside the editor.
                    If Me.m_curCol = 0 Then
                        ' 最初の列にカレントセルがある場合
                        Exit Select

                    ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                        If DirectCast(sender, GrapeCity.Win.Editors.GcTextBox).ReadOnly OrElse _
                            (DirectCast(sender, GrapeCity.Win.Editors.GcTextBox).SelectionStart = 0 And _
                            DirectCast(sender, GrapeCity.Win.Editors.GcTextBox).SelectionLength = 0) Then
                            ' カレントセルエディタがGcTextBoxの場合、編集不可か
                            ' カーソルが先頭にあり文字選択がなければ左へ移動
                        Else
                            Exit Select
                        End If

                    ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                        If DirectCast(sender, GrapeCity.Win.Editors.GcNumber).ReadOnly OrElse _
                            (DirectCast(sender, GrapeCity.Win.Editors.GcNumber).SelectionStart = 0 And _
                             DirectCast(sender, GrapeCity.Win.Editors.GcNumber).SelectionLength = 0) Then
                            ' カレントセルエディタがGcNumberの場合も、編集不可か
                            ' カーソルが先頭にあり文字選択がなければ左へ移動
                        Else
                            Exit Select
                        End If
                    End If

                    Call SpdComm2.SearchNextCell(Me.m_SpdInfo, Me.spd1_Main, Me.m_curRow, Me.m_curCol, SpdComm2.SearchDirection.Left, intNextRow, intNextCol)

                    If intNextRow = Me.m_curRow AndAlso intNextCol = Me.m_curCol Then
                        '次のセルが現在のセルと同じ場合
                        Exit Select
                    End If

                    e.Handled = True
                    Call Me.HideEditor()
                    Me.spd1_Main.SetActiveCell(intNextRow, intNextCol)
                    Call Me.ShowEditor(intNextRow, intNextCol)

                Case Keys.Right
                    If e.Control OrElse e.Alt OrElse e.Shift Then Exit Select

                    ' Right stops at ColCnt_Dsp - 1 (KIN in column 4 with this layout), so the
                    ' hidden key columns are never entered. An editable text or numeric editor
                    ' moves only with the caret at the end and no selection: in "1,200" (length 5)
                    ' the caret must be at 5.
                    If Me.m_curCol = Me.m_SpdInfo.ColCnt_Dsp - 1 Then
                        ' 最後の列にカレントセルがある場合
                        Exit Select

                    ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                        If DirectCast(sender, GrapeCity.Win.Editors.GcTextBox).ReadOnly OrElse _
                            (DirectCast(sender, GrapeCity.Win.Editors.GcTextBox).SelectionStart = DirectCast(sender, GrapeCity.Win.Editors.GcTextBox).Text.Length And _
                            DirectCast(sender, GrapeCity.Win.Editors.GcTextBox).SelectionLength = 0) Then
                            ' カレントセルエディタがGcTextBoxの場合、編集不可か
                            ' カーソルが末尾にあり文字選択がなければ右へ移動
                        Else
                            Exit Select
                        End If

                    ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                        If DirectCast(sender, GrapeCity.Win.Editors.GcNumber).ReadOnly OrElse _
                            (DirectCast(sender, GrapeCity.Win.Editors.GcNumber).SelectionStart = DirectCast(sender, GrapeCity.Win.Editors.GcNumber).Text.Length And _
                             DirectCast(sender, GrapeCity.Win.Editors.GcNumber).SelectionLength = 0) Then
                            ' カレントセルエディタがGcNumberの場合も、編集不可か
                            ' カーソルが末尾にあり文字選択がなければ右へ移動
                        Else
                            Exit Select
                        End If
                    End If

                    Call SpdComm2.SearchNextCell(Me.m_SpdInfo, Me.spd1_Main, Me.m_curRow, Me.m_curCol, SpdComm2.SearchDirection.Right, intNextRow, intNextCol)

                    If intNextRow = Me.m_curRow AndAlso intNextCol = Me.m_curCol Then
                        '次のセルが現在のセルと同じ場合
                        Exit Select
                    End If

                    e.Handled = True
                    Call Me.HideEditor()
                    Me.spd1_Main.SetActiveCell(intNextRow, intNextCol)
                    Call Me.ShowEditor(intNextRow, intNextCol)


                Case Else

            End Select

        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return e.Handled

    End Function

#End Region

#Region " その他の処理 "

    ''' <summary>
    ''' Fills lblSetumei from a button name or, for any other name such as "", from the grid field
    ''' at (PI_Row, PI_Col). The label is cleared first, so an unknown field leaves it blank.
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, Optional ByVal PI_Row As Integer = -1, Optional ByVal PI_Col As Integer = -1)
        '------------------------------------------------------------------------------------------
        ' 機能      :説明表示
        ' 引数      :PI_CtrlName= (I)コントロール名 一覧の場合""
        '           :PI_Row     = (I)アクティブセル行番号
        '           :PI_Col     = (I)アクティブセル列番号
        '------------------------------------------------------------------------------------------

        Dim lngDan As Integer   '段インデックス
        Dim lngFldIdx As Integer                         'm_SpdInfo.FldのIndex


        Me.lblSetumei.Text = ""
        Select Case PI_CtrlName
            Case btnZaikoBox.Name
                Me.lblSetumei.Text = "【在庫一覧】倉庫別在庫一覧画面を表示します"
            Case btnOk.Name
                Me.lblSetumei.Text = "【OK】入力/変更内容を反映して主画面に戻ります"
            Case btnCancel.Name
                Me.lblSetumei.Text = "【キャンセル】入力/変更内容を破棄して主画面に戻ります"
            Case Else  '上記以外（スプレッドの場合）
                Call SpdComm2.GetSpdFldIdx(Me.m_SpdInfo, PI_Row, PI_Col, lngFldIdx, lngDan)
                Select Case lngFldIdx
                    Case fldId.PDEN_NO
                        Me.lblSetumei.Text = "【生産伝票No】直接手入力はできません。F4(space)=生産伝票検索画面"
                    Case fldId.SDEN_NO
                        Me.lblSetumei.Text = "【仕入伝票No】直接手入力はできません。F4(space)=仕入明細検索画面"
                    Case fldId.WARI_SUR
                        Me.lblSetumei.Text = "【数量】在庫割り当て数量を入力します"
                    Case fldId.TANKA
                        Me.lblSetumei.Text = "【原単価】原価計算に用いる原単価を入力します"
                    Case fldId.KIN
                        Me.lblSetumei.Text = "【原価】自動的に計算されますので基本的には入力不要です"
                    Case Else
                End Select

        End Select
    End Sub

    ''' <summary>
    ''' A negative number turns the label red; anything else, including non-numeric input, is black.
    ''' Numbers get thousands separators and no decimals, for example -1234.4 shows as "-1,234" in
    ''' red. Non-numeric values leave the text empty.
    ''' </summary>
    Private Sub SetNumericLabelText( _
            ByVal PI_Label As Label, _
            ByVal PI_Value As Object)
        '------------------------------------------------------------------------------------------
        ' 機能      :数値項目のラベルテキスト設定(数値フォーマット・マイナスは赤表示を適用)
        ' 引数      :PI_Label = (I)数値を設定するLabelオブジェクト
        '           :PI_Value = (I)設定する数値
        '------------------------------------------------------------------------------------------

        If PI_Label IsNot Nothing Then
            With PI_Label
                If IsNumeric(PI_Value) AndAlso CDec(PI_Value) < 0 Then
                    .ForeColor = System.Drawing.Color.Red
                Else
                    .ForeColor = System.Drawing.Color.Black
                End If
                .Text = ""
                If IsNumeric(PI_Value) Then
                    Select Case PI_Label.Name
                        Case Else
                            .Text = Format(CDec(PI_Value), "#,##0")
                    End Select
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Re-reads the chosen purchase detail together with its header's slip number, limited to the
    ''' order item's HIN_CD and the login company code. Returns 0 with PO_Struct filled, 15 when
    ''' ExecuteAdapter reports Com01Err.Inv (leaving PO_ErrMsg empty so the caller supplies the
    ''' wording), or -255 with PO_ErrMsg set.
    ''' </summary>
    Private Function Read_D32_SIR_BD( _
        ByVal PI_DataNo As Integer, _
        ByVal PI_MeiSeq As Integer, _
        ByRef PO_Struct As typSirMeiInput, _
        ByRef PO_ErrMsg As String) As Integer
        '------------------------------------------------------------------------------------------
        ' 機能: D32_SIR_BD から在庫割り当てで必要な情報を受け取り格納する
        ' 返り値    :0=成功   -255=その他のエラー    15=他端末で更新された
        '           :PO_ErrMsg=失敗時のエラー内容
        '------------------------------------------------------------------------------------------

        Dim ret As Com01Def.Com01Err
        Dim strWk As New System.Text.StringBuilder
        Dim objDs As DataSet = Nothing

        Read_D32_SIR_BD = -255

        Try
            ' PO_Struct is reset first, so every failure returns it empty.
            PO_Struct.Initialize()
            PO_ErrMsg = ""

            '--- SQL生成
            strWk.Length = 0
            strWk.AppendLine("SELECT ")
            strWk.AppendLine(" D31.DATA_NO AS Hd_DATA_NO, ")
            strWk.AppendLine(" D31.DEN_NO AS Hd_DEN_NO, ")
            strWk.AppendLine(" D32.MEI_SEQ, ")
            strWk.AppendLine(" D32.LINE_NO, ")
            strWk.AppendLine(" D32.DENKU_CD, ")
            strWk.AppendLine(" D32.SOUKO_CD, ")
            strWk.AppendLine(" D32.HIN_CD, ")
            strWk.AppendLine(" D32.SUR, ")
            strWk.AppendLine(" D32.TANKA, ")
            strWk.AppendLine(" D32.KIN ")
            strWk.AppendLine("FROM ")
            strWk.AppendLine(" D31_SIR_HD AS D31 ")
            strWk.AppendLine(" INNER JOIN D32_SIR_BD AS D32 ON ")
            strWk.AppendLine("  (D31.KAISYA_CD = D32.KAISYA_CD AND ")
            strWk.AppendLine("   D31.DATA_NO = D32.DATA_NO) ")
            strWk.AppendLine("WHERE ")
            strWk.AppendLine(" D31.DATA_NO = " & PI_DataNo & " AND ")
            strWk.AppendLine(" D32.MEI_SEQ = " & PI_MeiSeq & " AND ")
            ' Single quotes in the text values are doubled before they go into the SQL literals;
            ' the two numeric keys are inserted as integers.
            strWk.AppendLine(" D32.HIN_CD = '" & Replace(g_ZaiWariBox.HIN_CD, "'", "''") & "' AND ")
            strWk.AppendLine(" D31.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")


            '--- SQL実行
            objDs = New DataSet
            ret = FK01.gcnnMain.ExecuteAdapter(strWk.ToString, objDs, "")
            If ret <> Com01Def.Com01Err.Suc Then
                If ret = Com01Def.Com01Err.Inv Then
                    ' Return inside Try still runs Finally, which disposes the DataSet.
                    Return 15
                End If
                PO_ErrMsg = "仕入データの読み込みに失敗しました。"
                Exit Try
            End If

            '--- 取得データを構造体にセット
            With objDs.Tables(0).Rows(0)
                ' Only the first returned row is used, and string columns are trimmed. If no row
                ' came back, indexing Rows(0) throws and the Catch returns -255 with the exception
                ' text.
                PO_Struct.Hd_DATA_NO = CType(.Item("Hd_DATA_NO"), Integer)
                PO_Struct.Hd_DEN_NO = CType(.Item("Hd_DEN_NO"), Integer)
                PO_Struct.MEI_SEQ = CType(.Item("MEI_SEQ"), Integer)
                PO_Struct.LINE_NO = CType(.Item("LINE_NO"), Integer)
                PO_Struct.DENKU_CD = CType(.Item("DENKU_CD"), String).Trim
                PO_Struct.SOUKO_CD = CType(.Item("SOUKO_CD"), String).Trim
                PO_Struct.HIN_CD = CType(.Item("HIN_CD"), String).Trim
                PO_Struct.SUR = CType(.Item("SUR"), Decimal)
                PO_Struct.TANKA = CType(.Item("TANKA"), Decimal)
                PO_Struct.KIN = CType(.Item("KIN"), Decimal)
            End With

            Read_D32_SIR_BD = 0
        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & _
                         vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                         & vbCrLf & _sf.GetMethod.Name
        Finally
            Try
                If Not objDs Is Nothing Then
                    objDs.Dispose()
                    objDs = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the four rows from g_ZaiWariBox.JyuZaikoLst. List entries fill rows from 0 in list
    ''' order. The remaining rows become empty rows with zero keys and amounts and GENTANKA_Def as
    ''' unit cost: a one-entry list fills row 0 and leaves rows 1 to 3 empty. Ends by placing the
    ''' editor on cell (0,0) without focus.
    ''' </summary>
    Private Function SetSpdFromList(ByRef PO_ErrMsg As String) As Integer
        '------------------------------------------------------------------------------------------
        ' 機能      :受注在庫情報の一覧表示（表示情報セット）
        ' 機能説明  :受注在庫リストをもとにスプレッド一覧の各行に値をセットし、
        '           :リストに無い行は空行として初期値をセットする。
        ' 返り値    :0=成功,0以外=失敗
        '           :PO_ErrMsg = 具体的なエラー内容
        '------------------------------------------------------------------------------------------
        SetSpdFromList = -255

        Try
            PO_ErrMsg = ""

            '(1)スプレッドの行の初期化
            Me.spd1_Main.RowCount = 0

            ' Setting RowCount to 0 before setting C_SPD_ROWCOUNT discards whatever the rows held
            ' before.
            Me.spd1_Main.RowCount = C_SPD_ROWCOUNT

            '(2)空行として初期表示するスプレッドセルの状態設定
            With Me.m_SpdInfo
                For lngFldIdx As Integer = 0 To .FldCnt_All - 1
                    ' The state for each whole column is CanEditAsNewRow * 1 Or (Not IsSkip) * 2.
                    ' CInt(True) is -1 in Visual Basic, so a visible field gives -1 Or -2 = -1
                    ' (every bit set) and a hidden field gives 0 Or 0 = 0.
                    SpdComm.SetCellState( _
                        Me.spd1_Main, 0, .Fld(lngFldIdx).Retu, Me.spd1_Main.RowCount - 1, .Fld(lngFldIdx).Retu, _
                        CType(CInt(.Fld(lngFldIdx).CanEditAsNewRow) * 1 Or CInt(Not .Fld(lngFldIdx).IsSkip) * 2, SpdComm.genmCellState) _
                        )
                Next
            End With

            '(3)既存行に値をセットする
            With Me.m_SpdInfo

                ' Each list entry supplies all eight fields of its row, including the hidden keys
                ' that SubOkSyori later reads back.
                For lngcnt_row As Integer = 0 To g_ZaiWariBox.JyuZaikoLst.Count - 1
                    With .Fld(fldId.PDEN_NO)
                        SpdComm.SetCellValue_Integer(Me.spd1_Main, lngcnt_row, .Retu, g_ZaiWariBox.JyuZaikoLst(lngcnt_row).PDEN_NO)
                    End With
                    With Me.m_SpdInfo.Fld(fldId.PDATA_NO)
                        SpdComm.SetCellValue_Integer(Me.spd1_Main, lngcnt_row, .Retu, g_ZaiWariBox.JyuZaikoLst(lngcnt_row).PDATA_NO)
                    End With

                    With Me.m_SpdInfo.Fld(fldId.SDEN_NO)
                        SpdComm.SetCellValue_Integer(Me.spd1_Main, lngcnt_row, .Retu, g_ZaiWariBox.JyuZaikoLst(lngcnt_row).SDEN_NO)
                    End With
                    With Me.m_SpdInfo.Fld(fldId.SDATA_NO)
                        SpdComm.SetCellValue_Integer(Me.spd1_Main, lngcnt_row, .Retu, g_ZaiWariBox.JyuZaikoLst(lngcnt_row).SDATA_NO)
                    End With
                    With Me.m_SpdInfo.Fld(fldId.SMEI_SEQ)
                        SpdComm.SetCellValue_Integer(Me.spd1_Main, lngcnt_row, .Retu, g_ZaiWariBox.JyuZaikoLst(lngcnt_row).SMEI_SEQ)
                    End With

                    With Me.m_SpdInfo.Fld(fldId.WARI_SUR)
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, lngcnt_row, .Retu, g_ZaiWariBox.JyuZaikoLst(lngcnt_row).WARI_SUR)
                    End With

                    With Me.m_SpdInfo.Fld(fldId.TANKA)
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, lngcnt_row, .Retu, g_ZaiWariBox.JyuZaikoLst(lngcnt_row).TANKA)
                    End With

                    With Me.m_SpdInfo.Fld(fldId.KIN)
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, lngcnt_row, .Retu, g_ZaiWariBox.JyuZaikoLst(lngcnt_row).KIN)
                    End With

                Next

                '(4)空行に値をセットする
                For lngcnt_row2 As Integer = g_ZaiWariBox.JyuZaikoLst.Count To C_SPD_ROWCOUNT - 1
                    With Me.m_SpdInfo.Fld(fldId.PDEN_NO)
                        SpdComm.SetCellValue_Integer(Me.spd1_Main, lngcnt_row2, .Retu, 0)
                    End With
                    With Me.m_SpdInfo.Fld(fldId.PDATA_NO)
                        SpdComm.SetCellValue_Integer(Me.spd1_Main, lngcnt_row2, .Retu, 0)
                    End With

                    With Me.m_SpdInfo.Fld(fldId.SDEN_NO)
                        SpdComm.SetCellValue_Integer(Me.spd1_Main, lngcnt_row2, .Retu, 0)
                    End With
                    With Me.m_SpdInfo.Fld(fldId.SDATA_NO)
                        SpdComm.SetCellValue_Integer(Me.spd1_Main, lngcnt_row2, .Retu, 0)
                    End With
                    With Me.m_SpdInfo.Fld(fldId.SMEI_SEQ)
                        SpdComm.SetCellValue_Integer(Me.spd1_Main, lngcnt_row2, .Retu, 0)
                    End With

                    With Me.m_SpdInfo.Fld(fldId.WARI_SUR)
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, lngcnt_row2, .Retu, 0)
                    End With

                    With Me.m_SpdInfo.Fld(fldId.TANKA)
                        ' Empty rows start with GENTANKA_Def, so entering only a quantity already
                        ' yields a cost through SpdInput_On_Sur.
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, lngcnt_row2, .Retu, g_ZaiWariBox.GENTANKA_Def)
                    End With

                    With Me.m_SpdInfo.Fld(fldId.KIN)
                        SpdComm.SetCellValue_Decimal(Me.spd1_Main, lngcnt_row2, .Retu, 0)
                    End With

                Next

            End With
            '---------------------------------------------------------------------------------------------------

            If Me.spd1_Main.RowCount > 0 Then
                '初期表示でカレントセルをセット(移動処理ではない)
                Me.m_curRow = 0
                ' An initial placement rather than a move: nothing is committed before ShowEditor
                ' runs, and focus is not taken.
                Me.m_curCol = 0

                '初期表示でエディタをセット
                Me.ShowEditor(Me.m_curRow, Me.m_curCol, False)
            End If

            SetSpdFromList = 0
        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf &
                         vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                         & vbCrLf & _sf.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Applies a production slip to the row: slip number and key are set, purchase keys are zeroed,
    ''' and quantity, unit cost and cost are copied from the slip as read, without recalculating
    ''' cost.
    ''' </summary>
    Private Sub SpdInput_On_PDenNo_Input( _
            ByVal PI_Row As Integer, _
            ByVal PI_PrdDenInput As FK03Prd.gtypFK03Prd)
        '  生産伝票番号に入力があった場合の処理
        Dim strMsg As String = ""

        Try

            With Me.m_SpdInfo
                '伝票情報反映
                With .Fld(fldId.PDEN_NO)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_Row, .Retu, PI_PrdDenInput.DEN_NO)
                End With
                With .Fld(fldId.PDATA_NO)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_Row, .Retu, PI_PrdDenInput.DATA_NO)
                End With
                With .Fld(fldId.SDEN_NO)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_Row, .Retu, 0)
                End With
                With .Fld(fldId.SDATA_NO)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_Row, .Retu, 0)
                End With
                With .Fld(fldId.SMEI_SEQ)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_Row, .Retu, 0)
                End With

                '数量・単価・金額反映

                With .Fld(fldId.WARI_SUR)
                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_Row, .Retu, PI_PrdDenInput.SUR)
                End With

                With .Fld(fldId.TANKA)
                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_Row, .Retu, PI_PrdDenInput.TANKA)
                End With

                With .Fld(fldId.KIN)
                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_Row, .Retu, PI_PrdDenInput.KIN)
                End With

            End With


        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only the slip number and key are zeroed. Quantity, unit cost and cost remain, so SubOkSyori
    ''' still returns the row while its quantity is non-zero.
    ''' </summary>
    Private Sub SpdInput_On_PDenNo_Clear( _
            ByVal PI_Row As Integer)
        ' 生産伝票が削除された場合の処理
        Dim strMsg As String = ""

        Try

            With Me.m_SpdInfo
                '伝票情報クリア
                With .Fld(fldId.PDEN_NO)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_Row, .Retu, 0)
                End With
                With .Fld(fldId.PDATA_NO)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_Row, .Retu, 0)
                End With
            End With


        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of SpdInput_On_PDenNo_Input for a purchase detail: production keys are zeroed, the
    ''' detail's header slip number, header DATA_NO and MEI_SEQ are set, and SUR, TANKA and KIN are
    ''' copied as read from the database.
    ''' </summary>
    Private Sub SpdInput_On_SDenNo_Input( _
            ByVal PI_Row As Integer, _
            ByVal PI_SirMeiInput As typSirMeiInput)
        ' 仕入明細が画面に読み込まれた場合の処理

        Dim strMsg As String = ""

        Try

            With Me.m_SpdInfo

                With .Fld(fldId.PDEN_NO)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_Row, .Retu, 0)
                End With
                With .Fld(fldId.PDATA_NO)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_Row, .Retu, 0)
                End With
                With .Fld(fldId.SDEN_NO)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_Row, .Retu, PI_SirMeiInput.Hd_DEN_NO)
                End With
                With .Fld(fldId.SDATA_NO)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_Row, .Retu, PI_SirMeiInput.Hd_DATA_NO)
                End With
                With .Fld(fldId.SMEI_SEQ)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_Row, .Retu, PI_SirMeiInput.MEI_SEQ)
                End With

                '数量・単価・金額反映

                With .Fld(fldId.WARI_SUR)
                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_Row, .Retu, PI_SirMeiInput.SUR)
                End With

                With .Fld(fldId.TANKA)
                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_Row, .Retu, PI_SirMeiInput.TANKA)
                End With

                With .Fld(fldId.KIN)
                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_Row, .Retu, PI_SirMeiInput.KIN)
                End With

            End With


        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Zeroes the three purchase keys and keeps the amounts, as the production clear does.
    ''' </summary>
    Private Sub SpdInput_On_SDenNo_Clear( _
            ByVal PI_Row As Integer)
        ' 仕入明細が削除された場合の処理
        Dim strMsg As String = ""

        Try

            With Me.m_SpdInfo
                '伝票情報クリア
                With .Fld(fldId.SDEN_NO)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_Row, .Retu, 0)
                End With
                With .Fld(fldId.SDATA_NO)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_Row, .Retu, 0)
                End With
                With .Fld(fldId.SMEI_SEQ)
                    SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_Row, .Retu, 0)
                End With

            End With


        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the row's cost from its quantity and unit cost cells, using the rounding setting
    ''' g_ZaiWariBox.KNG_HSU_FL; when AutoCalc_Kin overflows, the 0 it returns is written as the
    ''' cost.
    ''' </summary>
    Private Sub SpdInput_On_Sur( _
        ByVal PI_Row As Integer)
        Dim strMsg As String = ""
        Dim decSur As Decimal
        Dim decTanka As Decimal
        Dim decKin As Decimal

        Try
            With Me.m_SpdInfo
                With .Fld(fldId.WARI_SUR)
                    decSur = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_Row, .Retu)
                End With
                With .Fld(fldId.TANKA)
                    decTanka = SpdComm.GetCellValue_Decimal(Me.spd1_Main, PI_Row, .Retu)
                End With
                ' The result comes back through the ByRef PO_Kin, which AutoCalc_Kin assigns on
                ' every path.
                AutoCalc_Kin(decSur, decTanka, g_ZaiWariBox.KNG_HSU_FL, decKin)

                With .Fld(fldId.KIN)
                    SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_Row, .Retu, decKin)
                End With

            End With
        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Multiplies, rounds to 0 decimals using the kind in PI_KngHsuFl, and rejects results outside
    ''' ±99,999,999,999, the KIN column range. Example: 2.5 × 101 = 252.5 gives 253 when rounding
    ''' half up or rounding up, and 252 when truncating. An overflow or any other exception leaves 0
    ''' and shows a warning.
    ''' </summary>
    Private Sub AutoCalc_Kin(ByVal PI_Sur As Decimal, ByVal PI_Tanka As Decimal, ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, ByRef PO_Kin As Decimal)
        ' 個別項目からの計算処理
        ' 戻り値 PO_Kin を計算する
        ' PI_Sur*PI_Tanka を端数処理(四捨五入・切捨て・切上げ)する
        ' 計算結果が金額の範囲を超えた場合はオーバーフローとして 0 を返す

        Dim strMsg As String = ""
        Dim fbOverflow As Boolean = False
        Dim decKin As Decimal = 0

        Try

            decKin = Com07.COM07_RoundDecimal(PI_Sur * PI_Tanka, 0, CType(PI_KngHsuFl, Com07.Com07_RoundKbn), True)

            ' Decimal can hold far larger values than a cost, so the KIN limit is checked
            ' explicitly; OverflowException only covers products beyond Decimal itself.
            If -99999999999D > decKin OrElse decKin > 99999999999D Then
                '金額の範囲外
                fbOverflow = True
            End If

        Catch ex As OverflowException
            fbOverflow = True
        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name

        Finally
            If fbOverflow Then
                decKin = 0
                strMsg = "原価の自動計算でオーバーフローしました。" & vbCrLf & _
                    "数量、原単価を再入力して下さい。"
            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        ' Assigned after the Try so that the caller receives the computed or zero value on every
        ' path.
        PO_Kin = decKin
    End Sub

#End Region

#Region " 各ボタン処理 "
    ''' <summary>
    ''' Collects the grid into g_ZaiWariBox and closes on success. The form is disabled during the
    ''' work, which shows the wait cursor through EnabledChanged, and Finally re-enables it on every
    ''' path. Only rows with a non-zero WARI_SUR are kept, numbered from 1 in row order, and their
    ''' quantities are summed: quantities 5, 0, 3, 0 give two entries, RENBAN 1 and 2, and a total
    ''' of 8.
    ''' </summary>
    Private Sub SubOkSyori()
        Dim strMsg As String = ""
        Dim RecCtrlTarget As Control = Nothing
        Dim intRenBan As Integer = 0

        Dim intPDen_No, intSDen_No, intSDat_No, intPDat_No, Meisai_seq As Integer
        Dim decWARI_SUR, decTanka, decKIN As Decimal
        Dim JyuZaikoStruct As CLS_D06_Jyu.gtypJyuZaiko = Nothing

        Dim fbSeikei As Boolean = False                  'OK処理成功フラグ
        Try

            Me.Enabled = False

            'IOリスト読込対象クリア
            With g_ZaiWariBox
                ' The shared list and total are rebuilt before the confirmation below, so they
                ' hold the screen's rows even when the user then answers No.
                .WARI_SUR = 0
                .JyuZaikoLst.Clear()
            End With

            'spd1の値をJyuZaikoLstにセット
            With Me.m_SpdInfo

                ' The scan covers every row up to C_SPD_ROWCOUNT - 1, empty rows included; the
                ' quantity test below filters them out.
                For i As Integer = 0 To C_SPD_ROWCOUNT - 1
                    With .Fld(fldId.PDEN_NO)
                        intPDen_No = SpdComm.GetCellValue_Integer(Me.spd1_Main, i, .Retu)
                    End With
                    With Me.m_SpdInfo.Fld(fldId.PDATA_NO)
                        intPDat_No = SpdComm.GetCellValue_Integer(Me.spd1_Main, i, .Retu)
                    End With

                    With Me.m_SpdInfo.Fld(fldId.SDEN_NO)
                        intSDen_No = SpdComm.GetCellValue_Integer(Me.spd1_Main, i, .Retu)
                    End With
                    With Me.m_SpdInfo.Fld(fldId.SDATA_NO)
                        intSDat_No = SpdComm.GetCellValue_Integer(Me.spd1_Main, i, .Retu)
                    End With
                    With Me.m_SpdInfo.Fld(fldId.SMEI_SEQ)
                        Meisai_seq = SpdComm.GetCellValue_Integer(Me.spd1_Main, i, .Retu)
                    End With

                    With Me.m_SpdInfo.Fld(fldId.WARI_SUR)
                        decWARI_SUR = SpdComm.GetCellValue_Decimal(Me.spd1_Main, i, .Retu)
                    End With

                    With Me.m_SpdInfo.Fld(fldId.TANKA)
                        decTanka = SpdComm.GetCellValue_Decimal(Me.spd1_Main, i, .Retu)
                    End With

                    With Me.m_SpdInfo.Fld(fldId.KIN)
                        decKIN = SpdComm.GetCellValue_Decimal(Me.spd1_Main, i, .Retu)
                    End With

                    ' A row with quantity 0 is dropped whatever slip it names, so setting a
                    ' quantity to 0 removes that allocation.
                    If decWARI_SUR <> 0 Then
                        JyuZaikoStruct.Initialize()
                        intRenBan += 1

                        JyuZaikoStruct.RENBAN = intRenBan
                        JyuZaikoStruct.PDATA_NO = intPDat_No
                        JyuZaikoStruct.PDEN_NO = intPDen_No
                        JyuZaikoStruct.SDATA_NO = intSDat_No
                        JyuZaikoStruct.SDEN_NO = intSDen_No
                        JyuZaikoStruct.SMEI_SEQ = Meisai_seq
                        JyuZaikoStruct.WARI_SUR = decWARI_SUR
                        JyuZaikoStruct.TANKA = decTanka
                        JyuZaikoStruct.KIN = decKIN

                        ' The running total is compared with JYU_SUR right after the loop.
                        g_ZaiWariBox.WARI_SUR += JyuZaikoStruct.WARI_SUR

                        g_ZaiWariBox.JyuZaikoLst.Add(JyuZaikoStruct)

                    End If
                Next
            End With

            '受注数量より在庫割当数量が大きい場合に警告ダイアログ出力
            If g_ZaiWariBox.JyuZaikoLst.Count > 0 AndAlso g_ZaiWariBox.JYU_SUR < g_ZaiWariBox.WARI_SUR Then
                ' The check applies only when at least one entry exists. With JYU_SUR 6 and a
                ' total of 8, the user must confirm, and No is the default button. Leaving through
                ' Exit Sub skips fbSeikei, so the form stays open.
                If MessageBox.Show("在庫割当数量が受注数量を超えています。" & vbCrLf & _
                           "このまま続行してもよろしいですか？", C_GAMEN_NAME, _
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                    '「はい」以外
                    Exit Sub
                End If
            End If


            fbSeikei = True
            Return
        Catch ex As Exception
            Dim _sf As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & _
                 vbCrLf & _sf.GetMethod.ReflectedType.ToString _
                 & vbCrLf & _sf.GetMethod.Name

        Finally
            'フォーカスセットの為のコントロールを取得していればFocus
            '取得していない場合は何もしない。
            Me.Enabled = True
            Try
                If RecCtrlTarget IsNot Nothing AndAlso RecCtrlTarget.Enabled Then
                    RecCtrlTarget.Focus()
                End If
                RecCtrlTarget = Nothing
            Catch ex As Exception
            End Try

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' IsOkClick is set only on success, just before Close, which then runs FormClosing.
            If fbSeikei Then
                ' OK処理成功時は主画面に戻る
                g_ZaiWariBox.IsOkClick = True
                Me.Close()
            End If
        End Try
    End Sub
#End Region
End Class
