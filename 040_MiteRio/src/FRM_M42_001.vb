' Runs the supplier maintenance form, which has a spreadsheet list view and a single-record panel.
' The constructor reads permissions and the configured accounting software, sets up the grid,
' combos, field limits and search defaults, and loads the default supplier classification. Load
' restores the window geometry and picks the first panel from the INI file or the startup
' arguments. FormClosing asks for confirmation, then writes back the same INI keys Load reads.
' KeyDown handles Enter and F1 when no child control consumes them.
Option Strict On
Option Explicit On
Option Infer Off
Imports MiteRio.CtlDef
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

    ''' <summary>SPDマウスダウンフラグ</summary>
    Private m_SpdMouseDownFlg As Boolean = False

    ''' <summary>
    ''' Grid for the list view; the constructor docks it to fill pnlItiran and initialises it
    ''' through SetSpdDefine.
    ''' </summary>
    Private WithEvents spdMaster As FarPoint.Win.Spread.FpSpread

#Region "コンストラクタ―/ロード"
    ''' <summary>
    ''' コンストラクタ―
    ''' </summary>
    ''' <remarks>初期処理</remarks>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        Me.InitializeComponent()

        ' Holds return codes: a nonzero SetSpdDefine result or a negative GetSirskBnr result ends
        ' construction early.
        Dim intRtn As Integer
        ' Shared by every step and by the Finally block, so a message set here by any FK04 call or
        ' by the Catch is shown and the dialog result becomes Abort.
        Dim strErrMsg As String = ""
        Try
            '----------------------------------------
            '画面初期処理開始
            '----------------------------------------
            Me.Text = lblFrmTitle.Text
            '説明欄クリア
            Me.lblSetumei.Text = ""

            '現在編集中のコントロール
            Me.m_curEditor = Nothing

            '権限
            m_kengenHyj = FK01.FK01_Kengen_CanSyokai(-1)
            m_kengenAdd = FK01.FK01_Kengen_CanAdd(-1)
            m_kengenEdt = FK01.FK01_Kengen_CanEdit(-1)
            m_kengenDel = FK01.FK01_Kengen_CanDelete(-1)

            'プロパティの初期化
            m_canUseYayoi = False
            ' All three flags are cleared first, so at most one becomes True; a software value
            ' matching none of the three branches leaves all of them False.
            m_canUseBugyo_i = False
            m_canUseDaijin = False
            If FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi Then
                m_canUseYayoi = True
            ElseIf FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i Then
                m_canUseBugyo_i = True
            ElseIf FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin Then
                m_canUseDaijin = True
            End If

            ' In WinForms, controls further back in the z-order dock first, so these panels claim
            ' their edges before pnlItiran fills the space that is left.
            Me.pnlKobetu.SendToBack()
            Me.pnl1.SendToBack()
            Me.pnlSetumei.SendToBack()
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()

            Me.pnlItiran.Dock = DockStyle.Fill
            Me.spdMaster.Dock = DockStyle.Fill

            '初期表示処理(SPDの初期処理)
            intRtn = Me.SetSpdDefine()
            ' Returning here skips creating the master classes and everything after it; strErrMsg
            ' is still empty, so no message box appears.
            If intRtn <> 0 Then
                Exit Sub
            End If

            'クラス作成
            MDL_M42_Main.m_clsSirsk = New CLS_M42_Sirsk(FK01.gcnnMain)            　'仕入先マスタ
            ' Both helpers share the main connection and live in module-level fields, so other
            ' code reaches them through MDL_M42_Main.
            MDL_M42_Main.m_clsSirskBnr = New CLS_M41_SirskBnr(FK01.gcnnMain)         '仕入先分類マスタ
            ' Starts empty and is filled only when data is read for display.
            Me.m_sirskData = New List(Of CLS_M42_Sirsk.gtypSirsk)   '仕入先マスタ情報

            '選択リスト作成
            MakeSentakuList()

            '一覧選択コンボは非表示
            Me.cboItiranCombo.Visible = False       '選択コンボ
            ' The list-view overlay editors start hidden and appear only when a grid cell is being
            ' edited.
            Me.cboItiranKeisyoNm.Visible = False    '敬称

            '一覧入力項目は非表示
            Me.txtItiranMstCd.Visible = False       'マスタコード
            Me.txtItiranNum.Visible = False         '数値項目
            Me.txtItiranCd.Visible = False          'コード
            Me.txtItiranStr.Visible = False         '表示のみ項目
            Me.txtItiranDate.Visible = False        '日付項目
            Me.txtItiranKm.Visible = False          'カナ
            Me.txtItiranYayoiHjo.Visible = False          '弥生補助科目
            Me.txtItiranBugyoTorisk.Visible = False          '奉行取引先
            Me.txtItiranDaijinHjo.Visible = False          '大臣補助科目

            '入力項目の文字数を調整
            Me.txtNm1.MaxLength = 100
            Me.txtNm2.MaxLength = 100
            Me.txtRm.MaxLength = 20
            Me.txtKm.MaxLength = 100
            Me.txtKeisyoNm.MaxLength = 4
            Me.txtPostNo.MaxLength = 8
            Me.txtAdr1.MaxLength = 100
            Me.txtAdr2.MaxLength = 100
            Me.txtAdr3.MaxLength = 100
            Me.txtAdr4.MaxLength = 100
            Me.txtTelno.MaxLength = 20
            Me.txtFaxno.MaxLength = 20
            Me.txtMail.MaxLength = 50
            Me.txtUrl.MaxLength = 50
            Me.txtBikou.MaxLength = 200
            Me.txtBikou2.MaxLength = 200
            Me.txtBikou3.MaxLength = 200
            Me.txtGotantou.MaxLength = 100

            ' Each individual field and its list-view counterpart get the same limit, so a value
            ' accepted in one view also fits in the other.
            Me.txtYayoiHjo.MaxLength = 24
            Me.txtItiranYayoiHjo.MaxLength = 24
            Me.txtBugyoTorisk.MaxLength = 13
            Me.txtItiranBugyoTorisk.MaxLength = 13
            Me.txtDaijinHjo.MaxLength = 4
            Me.txtItiranDaijinHjo.MaxLength = 4

            '口座
            Me.txtFbBankCd.MaxLength = 4
            ' Bank fields use fixed limits, e.g. 4 characters for the bank code and 7 for the
            ' account number.
            Me.txtFbBankNm.MaxLength = 30
            Me.txtFbBankkn.MaxLength = 15
            Me.txtFbSitenCd.MaxLength = 3
            Me.txtFbSitenNm.MaxLength = 30
            Me.txtFbSitenKn.MaxLength = 15
            Me.txtFbKozaNo.MaxLength = 7
            Me.txtFbKozaKn.MaxLength = 30

            '初期化(事業)
            FK04.FK04_SetCombo_Jigyou(True, strErrMsg, Me.cboItiranJigyou)                 '事業
            ' The list combo is filled with True and the individual combo with False; any error
            ' text lands in strErrMsg and is shown from Finally.
            FK04.FK04_SetCombo_Jigyou(False, strErrMsg, Me.cboJigyou)

            FK04.FK04_SetCombo_Keisyo(True, strErrMsg, Me.cboItiranKeisyoNm, Me.cboKeisyoNm)  '敬称

            '初期表示項目
            '仕入先種別
            SetComboItem(m_listSirskSyubetu, Me.cboSirskSyubetu)
            'ＴＡＸ処理フラグ
            SetComboItem(m_listTaxProcFl, Me.cboTaxProcFl)
            '現掛フラグ
            SetComboItem(m_listGenkakeFl, Me.cboGenkakeFl)
            'ＴＡＸ端数フラグ
            SetComboItem(m_listTaxHsuFl, Me.cboTaxHsuFl)
            '金額端数フラグ
            SetComboItem(m_listKngHsuFL, Me.cboKngHsuFl)
            SetComboItem(m_listTkaSyurui, Me.cboTkaSyurui)
            SetComboItem(m_listChuPrnFl, Me.cboChuPrnFl)
            '手数料フラグ
            SetComboItem(m_listTesuuryoFl, Me.cboTesuuryoFl)
            '使用区分リスト
            SetComboItem(m_listSiyoKbn, Me.cboSiyoKbn)
            SetComboItem(m_listFbTakoFl, Me.cboFbTakoFl)
            SetComboItem(m_listFbKozaSyu, Me.cboFbKozaSyu)
            SetComboItem(m_listFbTesuryoFl, Me.cboFbTesuryoFl)
            SetComboItem(m_listFbFuriHouFl, Me.cboFbFuriHouFl)

            '個別パネルは画面全体にあわせる
            Me.pnlKobetuBody.Dock = DockStyle.Fill

            '個別画面のコードの設定を一覧のコードにコピーする
            With Me.txtItiranCd
                ' The grid's code editor copies length, IME mode and format from txtCd, so codes
                ' typed in the list follow the same input rules as the individual panel.
                .MaxLength = Me.txtCd.MaxLength
                .ImeMode = Me.txtCd.ImeMode
                .Format = Me.txtCd.Format
            End With

            ' The group's height is captured before the click handler is called directly, so the
            ' stored value is the height from before that call.
            Me.m_grpSyosaiHeight = Me.grpJokenSyosai.Height
            btnJokenSyosai_Click(Nothing, Nothing)

            'スタート時のチェックをセットする
            Me.chkFindSimeSyu.Checked = True        '締日指定
            ' Every search checkbox starts checked, so the first search filters on none of these
            ' categories.
            Me.chkFindSimeTuki.Checked = True       '締日指定
            Me.chkFindSimeTudo.Checked = True       '締日指定
            Me.chkFindTaxProcSoto.Checked = True    'ＴＡＸ処理
            Me.chkFindTaxProcUti.Checked = True     'ＴＡＸ処理
            Me.chkFindTaxProcIkkatu.Checked = True  'ＴＡＸ処理
            Me.chkFindTaxProcNasi.Checked = True    'ＴＡＸ処理
            Me.chkFindGakikokuUti.Checked = True
            Me.chkFindGakikokuSoto.Checked = True

            'スタート時の抽出条件項目クリア
            Me.txtFindSihskCd.Text = ""                 '支払先
            ' The text search conditions start empty.
            Me.txtFindSimebi.Text = ""                  '締め日
            Me.txtFindAdr.Text = ""                     '住所
            Me.txtFindSirskBnrCd1.Text = ""             '仕入先分類
            Me.txtFindSirskBnrCd2.Text = ""             '仕入先分類
            Me.txtFindSirskBnrCd3.Text = ""             '仕入先分類
            Me.txtFindSirskBnrCd4.Text = ""             '仕入先分類
            Me.txtFindSirskBnrCd5.Text = ""             '仕入先分類
            Me.txtFindTikuCd.Text = ""             '地区

            'それぞれの区分を表示
            Me.lblSirskKbn1.Text = FK01.gstrSIRSK_KBN1
            ' Captions come from global settings; a blank one is replaced just below.
            Me.lblSirskKbn2.Text = FK01.gstrSIRSK_KBN2
            Me.lblSirskKbn3.Text = FK01.gstrSIRSK_KBN3
            Me.lblSirskKbn4.Text = FK01.gstrSIRSK_KBN4
            Me.lblSirskKbn5.Text = FK01.gstrSIRSK_KBN5

            '区分の文字列に設定されていない場合（旧バージョンからのバージョンＵＰ）
            If Trim$(Me.lblSirskKbn1.Text) = "" Then Me.lblSirskKbn1.Text = "名称未設定"
            ' A caption that is blank after Trim$ is shown as "名称未設定" instead of being left empty.
            If Trim$(Me.lblSirskKbn2.Text) = "" Then Me.lblSirskKbn2.Text = "名称未設定"
            If Trim$(Me.lblSirskKbn3.Text) = "" Then Me.lblSirskKbn3.Text = "名称未設定"
            If Trim$(Me.lblSirskKbn4.Text) = "" Then Me.lblSirskKbn4.Text = "名称未設定"
            If Trim$(Me.lblSirskKbn5.Text) = "" Then Me.lblSirskKbn5.Text = "名称未設定"

            '一覧の初期事業をログイン事業と合わせる
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                ' Runs only when configured to do so; it selects the login business in the list's
                ' business combo.
                FK04.FK04_GetComboSelectIndex(CType(Me.cboItiranJigyou, Object), FK01.gstrInpJigyou, True)
            End If

            '仕入先分類の取得
            Dim list_bnr As List(Of MstDef.gtypBnr) = New List(Of MstDef.gtypBnr)
            ' Cleared first, so a positive return from GetSirskBnr leaves the default
            ' classification empty instead of holding an older value.
            Me.m_DefaultSirskBnrCd = ""
            ' A return of 0 takes the CD of the first item, a negative return ends the
            ' constructor, and a positive return keeps the empty default.
            intRtn = MDL_M42_Main.m_clsSirskBnr.GetSirskBnr("1", list_bnr, strErrMsg)
            If intRtn = 0 Then
                '取得成功
                Me.m_DefaultSirskBnrCd = list_bnr.Item(0).CD
            ElseIf intRtn < 0 Then
                Exit Sub
            End If

            ' Set on the offset-customer code field before the panels are shown.
            Me.txtSousaiTokskCd.m_SeqSansyoGamen = True

            '-----------------------------------------
            '項目の表示・非表示
            '-----------------------------------------
            '弥生補助科目：会計ソフトに弥生が設定されている場合に表示
            Me.lblYayoiHjo.Visible = m_canUseYayoi
            ' The visibility of each label and field pair follows the one flag set above, so the
            ' other two pairs stay hidden.
            Me.txtYayoiHjo.Visible = m_canUseYayoi
            '奉行取引先：会計ソフトに奉行iが設定されている場合に表示
            Me.lblBugyoTorisk.Visible = m_canUseBugyo_i
            Me.txtBugyoTorisk.Visible = m_canUseBugyo_i
            '大臣補助科目：会計ソフトに大臣が設定されている場合に表示
            Me.lblDaijinHjo.Visible = m_canUseDaijin
            Me.txtDaijinHjo.Visible = m_canUseDaijin


            ' Docked last so the description label fills its panel.
            Me.lblSetumei.Dock = DockStyle.Fill

        Catch ex As System.Exception
            ' GetFrame(0) is the frame of the current method, so the message names this class and
            ' the constructor.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                                     & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                                     & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort signals to the caller that construction failed, even when the error came
                ' only from a combo fill.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' ロード処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FRM_M42_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strErrMsg As String = ""
        ' Reused for each INI read in turn, so each read overwrites the previous value.
        Dim strIniValue As String = ""

        Try

            'PG活性
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then
                ' A negative result ends loading, and any text it put in strErrMsg is shown from
                ' Finally.
                Exit Sub
            End If

            ' Passes the grid overlay editors and several code fields of the individual panel to
            ' SetShortcuts, with True as the final flag.
            SetShortcuts(Me, GcShortcut1, {"txtItiranDaijinHjo" _
                               , "txtItiranBugyoHjo" _
                               , "txtItiranBugyoTorisk" _
                               , "txtItiranCd" _
                               , "txtItiranDate" _
                               , "txtItiranKm" _
                               , "txtItiranKm" _
                               , "txtItiranMstCd" _
                               , "txtItiranNum" _
                               , "txtItiranStr" _
                               , "txtItiranYayoiHjo" _
                               , "cboItiranCombo" _
                               , "cboItiranKeisyoNm" _
                               , "txtCd" _
                               , "txtEigTntCd" _
                               , "txtSihskCd" _
                               , "txtKaisyuCdTudo" _
                               , "txtKaisyuCd1" _
                               , "txtKaisyuCd2" _
                               , "txtKaisyuCd3" _
                               , "txtTikuCd"}, True)
            ' The state is saved with CStr of the enum, which gives its number, so Maximized is
            ' stored as "2" and Minimized as "1" and compared the same way.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strIniValue) = 0 And strIniValue <> "" Then
                If strIniValue = CStr(FormWindowState.Maximized) Then
                    '最大化
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strIniValue <> CStr(FormWindowState.Minimized) Then
                    '通常サイズ(最小化の場合は、通常サイズで開く)
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strIniValue) = 0 And strIniValue <> "" Then
                        ' CInt throws on non-numeric INI text; the Catch turns that into a
                        ' message, and geometry set before the failure stays applied.
                        Me.Width = CInt(strIniValue)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strIniValue) = 0 And strIniValue <> "" Then
                        Me.Height = CInt(strIniValue)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strIniValue) = 0 And strIniValue <> "" Then
                        Me.Top = CInt(strIniValue)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strIniValue) = 0 And strIniValue <> "" Then
                        Me.Left = CInt(strIniValue)
                    End If
                End If
            End If

            '引数でSEQがある場合は、個別画面を開く
            If FK01.gstrAddParam.Length > 2 Then
                ' At least three arguments means index 2 holds the record key, which opens the
                ' individual panel directly and skips the saved startup screen.
                If ShowKobetuPanel(FK01.gstrAddParam(2)) < 0 Then Exit Sub
            Else
                '前回開いていた画面を開く
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SyokiGamen", strIniValue) = 0 And strIniValue <> "" Then
                    ' SyokiGamen holds CStr of m_curTaisyo as written at closing; any value other
                    ' than the list view opens the individual panel with an empty key.
                    If strIniValue = CStr(enmTaisyo.Itiran) Then
                        If ShowItiranPanel() < 0 Then Exit Sub
                    Else
                        ShowKobetuPanel("")
                    End If
                Else
                    ' When no startup screen was saved, the individual panel opens by default.
                    ShowKobetuPanel("")
                End If
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The message is built the same way as in the constructor but names the Load handler.
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                                     & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                                     & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                ' Unlike the constructor, no DialogResult is set here, so the form stays open
                ' after the message.
                MessageBox.Show(strErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

#Region "FormClosing"
    ''' <summary>
    ''' フォームの終了ボタン等の制御
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FRM_M42_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing


        ' Confirmation is asked only while btnF5 is enabled, with No as the default button; when
        ' btnF5 is disabled, closing goes straight to logging and saving.
        If Me.btnF5.Enabled = True AndAlso MessageBox.Show("終了してよろしいですか？", "仕入先登録", MessageBoxButtons.YesNo, _
                MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
            '終了をキャンセル
            e.Cancel = True
            '現在の画面に戻す
            Select Case Me.m_curTaisyo
                Case enmTaisyo.Itiran
                    ' A negative current row means no cell is selected yet, so the editor is
                    ' placed on row 0 in the code column.
                    If Me.m_curRow < 0 Then
                        Me.ShowEditor(0, enmCol.Cd)
                    Else
                        Me.ShowEditor(Me.m_curRow, Me.m_curCol)
                    End If
                Case enmTaisyo.Kobetu
                    ' Focus returns to the first name field of the individual panel.
                    Me.ActiveControl = Me.txtNm1
            End Select
        Else
            'クローズログ出力
            FK01.FK01_WriteOpeLog("終了", "")

            '位置を記録(フォーカスがある画面で終了する)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SyokiGamen", CStr(Me.m_curTaisyo))

            '画面サイズを記録
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))

            ' Size and position are saved even when maximized; Load applies them only when the
            ' saved state is neither maximized nor minimized.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
        End If

    End Sub
#End Region

#Region "キーイベント"
    ''' <summary>
    ''' フォームが選択されている場合のキーイベント(子部品にない場合はここにイベントを発生)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_M42_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' While a custom dropdown is open, the keystroke is left to the dropdown and not treated
        ' as navigation.
        If GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub
        If Me.Enabled = True Then
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Only the area code field is handled here; Enter on any other control passes
                    ' through unchanged.
                    Select Case Me.ActiveControl.Name
                        Case "txtTikuCd"
                            '個別画面の地区Enter時、名称１にINする
                            Me.ActiveControl = Me.txtNm1
                            '次の項目にフォーカスを移すとき、エンターによる移動
                            e.Handled = True
                    End Select
                Case Keys.F1
                    If Me.m_curTaisyo = enmTaisyo.Itiran Then
                        ' F1 runs the display action only in the list view and is marked handled
                        ' so it goes no further.
                        e.Handled = True
                        btnHyoji_Click(Nothing, Nothing)
                    End If
            End Select
        End If
    End Sub

#End Region
End Class
