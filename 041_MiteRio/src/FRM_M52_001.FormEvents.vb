' Runs the product registration form's lifecycle: construction, loading, closing and form-level
' keys. The constructor lays out the panels, builds the grid definition, creates the data objects
' on the shared connection, fills the combo boxes and sets default search conditions. Any
' exception there becomes a single message shown in Finally, and the form's DialogResult is then
' set to Abort. Load restores the window from the program's ini file and opens the individual
' panel for a passed code, the list if that was the last view, or an empty individual panel.
' Closing asks for confirmation while F5 is enabled, then writes the view, window state and bounds
' back to the same ini keys that Load reads.
Partial Friend Class FRM_M52_001
    Inherits FRM_COM01_001

#Region "変数定義"
    '---------------------------------------------------------------
    ' ユーザー定義変数
    '---------------------------------------------------------------
    '商品マスタ情報

    '条件詳細パネルのサイズ

    '処理対象

    'アクティブセル
    Private m_SpdMouseDownFlg As Boolean = False
#End Region

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''      コンストラクタ
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Sub New()

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        'ローカル変数定義
        Dim sErrMsg As String = ""

        ' Errors are collected into sErrMsg and reported once in Finally, so nothing below shows
        ' its own message box.
        Try

            'タイトル反映
            Me.Text = lblFrmTitle.Text
            ' The description label starts empty and no grid editor is active until the list is
            ' used.
            lblSetumei.Text = ""
            m_curEditor = Nothing

            '初期状態ではパネル非表示
            Me.pnl1.Visible = False
            ' Both the list panel and the individual panel stay hidden until Load decides which
            ' one to show.
            Me.pnlKobetu.Visible = False

            '背景画像の設定
            Me.pnlTitle.BackgroundImageLayout = ImageLayout.Zoom

            '画面権限取得
            MDL_M52_Main.m_kengenHyj = FK01_Kengen_CanSyokai(-1)
            MDL_M52_Main.m_kengenAdd = FK01_Kengen_CanAdd(-1)
            MDL_M52_Main.m_kengenEdt = FK01_Kengen_CanEdit(-1)
            MDL_M52_Main.m_kengenDel = FK01_Kengen_CanDelete(-1)

            'レイアウト設定(後入れは前に)
            Me.pnlKobetu.SendToBack()
            ' Each SendToBack moves a panel behind all of its siblings, so after this sequence
            ' pnlTitle is rearmost and pnlKobetu is frontmost of the five. WinForms lays out
            ' docked controls starting from the rearmost, so this order decides which panel claims
            ' space first.
            Me.pnl1.SendToBack()
            Me.pnlSetumei.SendToBack()
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()
            Me.pnlItiran.Dock = DockStyle.Fill
            Me.spdMaster.Dock = DockStyle.Fill

            'Spreadの定義体作成
            If SetSpdDefine() <> 0 Then Exit Sub

            'オブジェクト定義
            MDL_M52_Main.m_clsHin = New CLS_M52_Hin(FK01.gcnnMain)
            MDL_M52_Main.m_clsKazei = New CLS_M01_Kazei(FK01.gcnnMain)
            MDL_M52_Main.m_clsSouko = New CLS_M50_Souko(FK01.gcnnMain)
            MDL_M52_Main.m_clsHinBnr = New CLS_M51_HinBnr(FK01.gcnnMain)
            ' Starts with an empty product list; nothing is loaded here.
            m_hinData = New List(Of CLS_M52_Hin.gtypHin)

            'コンボボックスの選択肢登録
            MakeSentakuList()

            'タイトル名反映
            lblKikakuTitle.Text = gstrKIKAKU_TITLE
            ' Keeps the grid's column-header cell at column 5 in step with the same title shown on
            ' the label.
            Me.spdMaster.ActiveSheet.ColumnHeader.Cells(0, 5).Text = gstrKIKAKU_TITLE

            '一覧用コントロールを非表示(一覧でのみ使用するため)
            Me.cboItiranCombo.Visible = False
            Me.cboItiranTaniNm.Visible = False
            Me.txtItiranMstCd.Visible = False
            Me.txtItiranNum.Visible = False
            Me.txtItiranCd.Visible = False
            Me.txtItiranStr.Visible = False
            Me.txtItiranDate.Visible = False
            Me.txtItiranKm.Visible = False

            Me.txtItiranBugyoKmk.Visible = False
            Me.txtItiranBugyoHjo.Visible = False
            Me.txtItiranYayoiHjo.Visible = False
            Me.txtItiranDaijinKmk.Visible = False
            Me.txtItiranDaijinHjo.Visible = False

            'コントロール入力制限
            Me.txtNm1.MaxLength = 40          '商品名
            Me.txtNm2.MaxLength = 20          '品種名
            Me.txtRm.MaxLength = 20           '登録商標
            Me.txtKm.MaxLength = 40           'カタカナ名称
            Me.txtTaniNm.MaxLength = 4        '単位名

            Me.txtBikou.MaxLength = 200       '備考入力制限
            Me.txtBikou2.MaxLength = 200      '備考入力制限
            Me.txtBikou3.MaxLength = 200      '備考入力制限

            Me.txtGazoPath.MaxLength = 100                                   '画像ファイルパス

            Me.txtYayoiKariKmk.MaxLength = 24                   '弥生科目名
            Me.txtYayoiKariHjo.MaxLength = 24                   '弥生補助科目名

            Me.txtBugyoKariKmk.MaxLength = 4                    '奉行科目
            Me.txtBugyoKariHjo.MaxLength = 4                    '奉行補助科目

            Me.txtDaijinKariKmk.MaxLength = 4                   '大臣科目
            Me.txtDaijinKariHjo.MaxLength = 4                   '大臣補助科目

            'コンボボックスの作成
            '***FK04_SetCombo_Jigyou の第一引数 ByVal pblnAddBrank As Boolean　にTrueを設定
            FK04_SetCombo_Jigyou(True, sErrMsg, Me.cboItiranJigyou, Me.cboJigyou)
            '***FK04_SetCombo_Tani の第一引数 ByVal pblnAddBrank As Boolean　にTrueを設定
            FK04_SetCombo_Tani(True, sErrMsg, Me.cboItiranTaniNm, Me.cboTaniNm, Me.cboJurTaniNm)

            '玉数符号
            SetComboItem(m_listKngHsuFl, cboKngHsuFl)

            '掛け率採用
            SetComboItem(m_listKakerituYouhi, cboKakerituYouhi)

            '在庫管理
            SetComboItem(m_listZaikoYouhi, cboZaikoYouhi)

            '棚卸方法
            SetComboItem(m_listTanaHou, cboTanaHou)

            '原価方法
            SetComboItem(m_listGenkaHou, cboGenkaHou)

            '予定数量採用
            SetComboItem(m_listYoteiSurYouhi, cboYoteiSurYouhi)

            '発注単価
            SetComboItem(m_listTankaFl, cboTankaFl)

            '課税区分(売上)
            SetComboItem(m_listKazeiUri, cboKazeiUricd)
            '課税区分(仕入)
            SetComboItem(m_listKazeiSir, cboKazeiSircd)

            'クラス
            SetComboItem(m_listHinSyuHtu, cboHinSyuCdHtu)  'セット
            SetComboItem(m_listHinSyuSir, cboHinSyuCdSir)  'セット
            SetComboItem(m_listHinSyuJyu, cboHinSyuCdJyu)  'セット

            SetComboItem(m_listHinSyuUri, cboHinSyuCdUri)  'セット
            SetComboItem(m_listHinSyuNsk, cboHinSyuCdNsk)  'セット
            SetComboItem(m_listHinSyuPrd, cboHinSyuCdPrd)  'セット

            '個別パネル
            Me.pnlKobetuBody.Dock = DockStyle.Fill

            '一覧コードの入力設定をコードに合わせる
            With Me.txtItiranCd
                ' The in-grid code editor copies its length limit, IME mode and format from txtCd,
                ' so a code is accepted by the same rules in the list and in the individual panel.
                .MaxLength = Me.txtCd.MaxLength
                .ImeMode = Me.txtCd.ImeMode
                .Format = Me.txtCd.Format
            End With

            '条件詳細のサイズを保存
            m_grpSyosaiHeight = Me.grpJokenSyosai.Height

            Me.lblItiranHinBnr1.Text = gstrHIN_BNR1
            Me.lblItiranHinBnr2.Text = gstrHIN_BNR2
            Me.lblItiranHinBnr3.Text = gstrHIN_BNR3
            Me.lblItiranHinBnr4.Text = gstrHIN_BNR4
            Me.lblItiranHinBnr5.Text = gstrHIN_BNR5
            Me.lblItiranHinBnr6.Text = gstrHIN_BNR6

            '初期値設定
            btnJokenSyosai_Click(Nothing, Nothing)

            '品分類
            Me.txtFindHinBnrCd1.Text = ""
            Me.txtFindHinBnrCd2.Text = ""
            Me.txtFindHinBnrCd3.Text = ""
            Me.txtFindHinBnrCd4.Text = ""
            Me.txtFindHinBnrCd5.Text = ""
            Me.txtFindHinBnrCd6.Text = ""
            '仕入先
            Me.txtFindSirskCd.Text = ""
            '倉庫
            Me.txtFindSoukoCd.Text = ""

            ' All six find checkboxes start checked.
            Me.chkFindZaikoYou.Checked = True
            Me.chkFindZaikoHi.Checked = True
            Me.chkFindKoseiIppan.Checked = True
            Me.chkFindKoseiKansei.Checked = True
            Me.chkFindSiyoOn.Checked = True
            Me.chkFindSiyoOff.Checked = True
            Me.txtFindTukaCd.Text = ""

            '品区分
            Me.lblHinKbn1.Text = gstrHIN_KBN1
            Me.lblHinKbn2.Text = gstrHIN_KBN2
            Me.lblHinKbn3.Text = gstrHIN_KBN3
            Me.lblHinKbn4.Text = gstrHIN_KBN4
            Me.lblHinKbn5.Text = gstrHIN_KBN5

            '設定無しの場合には名称未設定と明示する
            If Trim(Me.lblHinKbn1.Text) = "" Then Me.lblHinKbn1.Text = "名称未設定"
            If Trim(Me.lblHinKbn2.Text) = "" Then Me.lblHinKbn2.Text = "名称未設定"
            If Trim(Me.lblHinKbn3.Text) = "" Then Me.lblHinKbn3.Text = "名称未設定"
            If Trim(Me.lblHinKbn4.Text) = "" Then Me.lblHinKbn4.Text = "名称未設定"
            If Trim(Me.lblHinKbn5.Text) = "" Then Me.lblHinKbn5.Text = "名称未設定"

            '入力制限の最大最小セット
            Call SetMaxMinValueKeta()

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message names this
            ' form class and its constructor.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' An empty message means success, and nothing is shown.
            If sErrMsg = "" Then
            Else
                MessageBox.Show(sErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' After the message, Abort is recorded as the form's DialogResult.
                DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''      画面ロード時処理
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Private Sub FRM_M52_001_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim sErrMsg As String = ""
        Dim sState As String = ""

        Try
            'アクティブ状態のプログラムIDを登録（存在する画面のみ）
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, sErrMsg) < 0 Then Exit Sub

            '商品クラス一覧のショートカットを設定
            SetShortcuts(Me, Me.GcShortcut1, _
                    {"txtItiranCd", "txtItiranDate", "txtItiranKm", "txtItiranMstCd", "txtItiranNum", "txtItiranStr", "cboItiranCombo", _
                     "cboItiranTaniNm", _
                     "txtCd", "txtHsirTnkKomi", "txtHsirCaseTnkKomi", "txtSoukoCd", _
                     "txtItiranBugyoKmk", "txtItiranBugyoHjo", "txtItiranYayoiHjo", "txtItiranDaijinKmk", "txtItiranDaijinHjo", _
                     "txtGazoPath"}, True)

            'ウィンドウ状態の復元
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", sState) = 0 And sState <> "" Then
                ' CStr of an enum gives its number, matching the form written at closing. For
                ' example, a saved "2" means Maximized, and the saved size and position are then
                ' ignored.
                If sState = CStr(FormWindowState.Maximized) Then             '最大化
                    Me.WindowState = FormWindowState.Maximized
                ElseIf sState = CStr(FormWindowState.Minimized) Then        '最小化
                Else
                    ' Each bound is read into sState and applied only when the read returns 0 and
                    ' the value is not empty, so a missing key leaves that bound at its designer
                    ' value. A saved Minimized state falls through the branch above and restores
                    ' nothing.
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", sState) = 0 And sState <> "" Then
                        Me.Width = sState
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", sState) = 0 And sState <> "" Then
                        Me.Height = sState
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", sState) = 0 And sState <> "" Then
                        Me.Top = sState
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", sState) = 0 And sState <> "" Then
                        Me.Left = sState
                    End If
                End If
            End If

            'パラメータ取得
            If gstrAddParam.Length > 2 Then
                '個別情報初期表示
                If ShowKobetuPanel(gstrAddParam(2)) < 0 Then Exit Sub              '該当マスタ情報の表示
            ElseIf Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SyokiGamen", sState) = 0 And _
                            sState <> "" AndAlso sState = CStr(enmTaisyo.Itiran) Then
                '前回が一覧の場合、このまま一覧表示
                If ShowItiranPanel() < 0 Then Exit Sub      '一覧表示
            Else
                ' The fallback opens an empty individual panel, and its result is not checked.
                ShowKobetuPanel("")
            End If

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' Finally runs even after an Exit Sub in the Try block, so a message set before
            ' leaving is still shown.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''      画面クローズ時処理
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Private Sub FRM_M52_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        '終了確認
        If btnF5.Enabled Then
            ' Confirmation is asked only while btnF5 is enabled, and No is the default button.
            ' When btnF5 is disabled, the form closes without asking.
            If MessageBox.Show("終了してよろしいですか？", "商品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                ' Cancelling keeps the form open, and focus is returned to where the user was.
                e.Cancel = True

                '前画面に戻す
                Select Case m_curTaisyo
                    Case enmTaisyo.Itiran
                        ' With no current row, the editor opens at row 0, column 3.
                        If m_curRow < 0 Then
                            ShowEditor(0, 3)       '基本項目にフォーカス
                        Else
                            ShowEditor(m_curRow, m_curCol)              '該当選択箇所にフォーカス
                        End If
                    Case enmTaisyo.Kobetu
                        Me.ActiveControl = txtNm1
                End Select

                Exit Sub
            End If
        End If

        ' Reached only when the close goes ahead; the log entry and ini writes are skipped on
        ' cancel.
        FK01_WriteOpeLog("終了", "")

        '終了時の状態をiniファイルに保存
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SyokiGamen", CStr(m_curTaisyo))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     フォームキーダウン処理 [イベントプロシージャ] </summary>
    ''' <remarks>フォーム上でのキー操作イベントをコントロールする</remarks>
    ''' --------------------------------------------------------------------------------
    Private Sub FRM_M52_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Keys are ignored while the active control's dropdown is open or the form is disabled, so
        ' Enter inside an open list is left to that list.
        If Not GetCustomControlIsDroppedDown(Me.ActiveControl) _
              AndAlso Me.Enabled Then

            Select Case e.KeyCode
                Case Keys.Enter
                    '押下されたキーがEnterの場合

                    Select Case Me.ActiveControl.Name

                        ' Enter on these radio buttons moves to the next tab stop, wrapping at the
                        ' end, and is marked handled.
                        Case "radSiyoOn", "radSiyoOff", "radSearchKm", "radSearchNm", "radSearchCd"
                            '使用区分、検索条件ラジオボタン
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                            e.Handled = True

                        ' Here Enter only moves focus back to txtNm1 and is not marked handled.
                        Case "txtGazoPath"
                            '最後の項目からは先頭に戻す
                            Me.ActiveControl = Me.txtNm1

                        Case "txtHsirCaseTnkKomi"
                            '最後の項目からは先頭に戻す
                            Me.ActiveControl = Me.txtNm1

                    End Select

                Case Keys.F1
                    ' F1 acts as the display button only in list view; in the individual panel it
                    ' is left unhandled.
                    If m_curTaisyo = enmTaisyo.Itiran Then
                        e.Handled = True
                        btnHyoji_Click(Nothing, Nothing)
                    End If

            End Select
        End If

    End Sub

End Class
