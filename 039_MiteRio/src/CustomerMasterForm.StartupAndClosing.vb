' Sets up, restores and saves the form's screen state around its lifetime. The constructor caches
' permission and accounting-software flags, creates data objects on the shared gcnnMain
' connection, fills combos, sets input limits and search defaults, and hides fields the user may
' not use. Load restores window geometry from the program's ini file and opens either the list
' panel or the detail panel. FormClosing writes the same ini keys that Load reads, so the next
' start resumes in the same view and size. Errors in each routine are gathered in strMsg and shown
' once in Finally.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.CalendarControl

Partial Public Class CustomerMasterForm

    Inherits FRM_COM01_001

    Private m_SpdMouseDownFlg As Boolean = False          'マウスボタンフラグ

    'B to B
    Private m_BtoBCheckList As List(Of BtoBSiyoChechk) = New List(Of BtoBSiyoChechk)

    ''' <summary>
    ''' Any message left in strMsg, whether from an exception or from a helper that reports through
    ''' strMsg, is shown in Finally and sets DialogResult to Abort, so the caller can see that setup
    ''' failed.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナに必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strMsg As String = ""

        ' Reused for both permission lookups below; each FK01_GetKengen call overwrites it before
        ' it is tested.
        Dim kyokaKbn As Integer

        Try

            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""

            m_curEditor = Nothing
            pnl1.Visible = False
            pnlKobetu.Visible = False

            ' The four permission results are fetched once here and kept in fields for later
            ' checks.
            m_kengenHyj = FK01_Kengen_CanSyokai(-1)
            m_kengenAdd = FK01_Kengen_CanAdd(-1)
            m_kengenEdt = FK01_Kengen_CanEdit(-1)
            m_kengenDel = FK01_Kengen_CanDelete(-1)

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

            ' WinForms docks controls from the back of the z-order first, so this order makes
            ' pnlTitle dock first, then pnlFoot, pnlSetumei, pnl1 and pnlKobetu; the Fill panels
            ' set next take whatever space remains.
            pnlKobetu.SendToBack()
            pnl1.SendToBack()
            pnlSetumei.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            pnlItiran.Dock = DockStyle.Fill
            spdMaster.Dock = DockStyle.Fill
            ' A nonzero result ends construction here; strMsg is still empty at this point, so
            ' Finally shows nothing and DialogResult is not set.
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            ' All three data objects share gcnnMain, and they must exist before any code that
            ' loads records runs.
            m_clsToksk = New CLS_M32_Toksk(gcnnMain)
            m_clsTokskBnr = New CLS_M31_TokskBnr(gcnnMain)
            m_clsKaisyu = New CLS_M23_Kaisyu(gcnnMain)

            m_tokskData = New List(Of CLS_M32_Toksk.gtypToksk)

            MakeSentakuList()

            ' The in-grid editor controls start hidden.
            cboItiranCombo.Visible = False
            cboItiranKeisyoNm.Visible = False
            cboItiranNyukinGrpKbn.Visible = False
            txtItiranMstCd.Visible = False
            txtItiranNum.Visible = False
            txtItiranCd.Visible = False
            txtItiranStr.Visible = False
            txtItiranDate.Visible = False
            txtItiranKm.Visible = False
            txtItiranYayoiHjo.Visible = False
            txtItiranBugyoTorisk.Visible = False
            txtItiranDaijinHjo.Visible = False

            ' Input length caps for the detail fields.
            txtNm1.MaxLength = 100
            txtNm2.MaxLength = 100
            txtRm.MaxLength = 20
            KanaName.MaxLength = 100
            txtKeisyoNm.MaxLength = 4
            txtPostNo.MaxLength = 8
            txtAdr1.MaxLength = 100
            txtAdr2.MaxLength = 100
            txtAdr3.MaxLength = 100
            txtAdr4.MaxLength = 100
            txtTelno.MaxLength = 20
            FaxNumber.MaxLength = 20
            txtMail.MaxLength = 50
            txtUrl.MaxLength = 50
            txtBikou.MaxLength = 200
            txtBikou2.MaxLength = 200
            txtBikou3.MaxLength = 200
            txtGotantou.MaxLength = 100
            cboNyukinGrpKbn.MaxLength = 10
            txtIraininNm.MaxLength = 48
            txtJidoBankCd.MaxLength = 4
            txtJidoBankNm.MaxLength = 15
            txtJidoSitenCd.MaxLength = 3
            txtJidoSitenNm.MaxLength = 15
            txtJidoKozaNo.MaxLength = 7
            txtJidoMeigi.MaxLength = 30

            ' Each accounting-software code has a detail editor and a list editor; both get the
            ' same cap so either entry path accepts the same length.
            YayoiAuxText.MaxLength = 24
            txtItiranYayoiHjo.MaxLength = 24

            txtBugyoTorisk.MaxLength = 13
            txtItiranBugyoTorisk.MaxLength = 13

            MinistryAuxText.MaxLength = 4
            txtItiranDaijinHjo.MaxLength = 4

            ' Any error text from these helpers lands in strMsg and is reported in Finally even
            ' though no exception is raised.
            Call FK04_SetCombo_Jigyou(True, strMsg, cboItiranJigyou)
            Call FK04_SetCombo_Jigyou(False, strMsg, cboJigyou)
            Call FK04_SetCombo_Keisyo(True, strMsg, cboItiranKeisyoNm, cboKeisyoNm)

            SetComboItem(m_listTokskSyubetu, cboTokskSyubetu)
            SetComboItem(m_listTaxProcFl, cboTaxProcFl)
            SetComboItem(m_listGenkakeFl, cboGenkakeFl)
            SetComboItem(m_listTaxHsuFl, cboTaxHsuFl)
            SetComboItem(m_listKngHsuFl, cboKngHsuFl)
            SetComboItem(m_listTkaSyurui, cboTkaSyurui)
            SetComboItem(m_listMitPrnFl, cboMitPrnFl)
            SetComboItem(m_listNhnPrnFl, cboNhnPrnFl)
            SetComboItem(m_listSekPrnFl, cboSekPrnFl)
            SetComboItem(m_listGaiJyuPrnFl, cboGaiJyuPrnFl)
            SetComboItem(m_listTesuuryoFl, cboTesuuryoFl)
            SetComboItem(m_listSiyoKbn, cboSiyoKbn)

            pnlKobetuBody.Dock = DockStyle.Fill

            ' The list's code editor copies length, IME mode and format from the detail code box,
            ' so a code typed in the grid follows the same rules as one typed in the detail view.
            With txtItiranCd
                .MaxLength = txtCd.MaxLength
                .ImeMode = txtCd.ImeMode
                .Format = txtCd.Format

            End With

            ' The height is captured before the click handler runs, so the original value of
            ' grpJokenSyosai.Height is kept whatever the handler changes.
            m_grpSyosaiHeight = grpJokenSyosai.Height
            btnJokenSyosai_Click(Nothing, Nothing)

            ' All category checkboxes for the search conditions start checked.
            chkFindSimeSyu.Checked = True
            chkFindSimeTuki.Checked = True
            chkFindSimeTudo.Checked = True

            chkFindTaxProcSoto.Checked = True
            chkFindTaxProcUti.Checked = True
            chkFindTaxProcIkkatu.Checked = True
            chkFindTaxProcNasi.Checked = True

            chkFindGakikokuUti.Checked = True
            chkFindGakikokuSoto.Checked = True

            txtFindSeqskCd.Text = ""
            txtFindSimebi.Text = ""
            txtFindAdr.Text = ""
            txtFindTokskBnrCd1.Text = ""
            txtFindTokskBnrCd2.Text = ""
            txtFindTokskBnrCd3.Text = ""
            txtFindTokskBnrCd4.Text = ""
            txtFindTokskBnrCd5.Text = ""
            txtFindTikuCd.Text = ""

            lblTokskKbn1.Text = gstrTOKSK_KBN1
            lblTokskKbn2.Text = gstrTOKSK_KBN2
            lblTokskKbn3.Text = gstrTOKSK_KBN3
            lblTokskKbn4.Text = gstrTOKSK_KBN4
            lblTokskKbn5.Text = gstrTOKSK_KBN5
            ' Trim makes a label that is blank or only spaces fall back to the "名称未設定"
            ' placeholder.
            If Trim(lblTokskKbn1.Text) = "" Then
                lblTokskKbn1.Text = "名称未設定"
            End If
            If Trim(lblTokskKbn2.Text) = "" Then
                lblTokskKbn2.Text = "名称未設定"
            End If
            If Trim(lblTokskKbn3.Text) = "" Then
                lblTokskKbn3.Text = "名称未設定"
            End If
            If Trim(lblTokskKbn4.Text) = "" Then
                lblTokskKbn4.Text = "名称未設定"
            End If
            If Trim(lblTokskKbn5.Text) = "" Then
                lblTokskKbn5.Text = "名称未設定"
            End If

            '運送先を使うかどうか
            m_canUseUnsou = False
            ' A permission level above 0 enables the related code field; 0 or less hides its
            ' label, input box and name label.
            FK01_GetKengen("M35", "9999", kyokaKbn, strMsg)
            If kyokaKbn > 0 Then
                m_canUseUnsou = True
            Else
                lblUnsou.Visible = False
                txtUnsouCd.Visible = False
                lblUnsouRm.Visible = False
            End If

            '送付先を使うかどうか
            m_canUseSoufu = False
            FK01_GetKengen("M36", "9999", kyokaKbn, strMsg)
            If kyokaKbn > 0 Then
                m_canUseSoufu = True
            Else
                lblSoufu.Visible = False
                txtSoufuCd.Visible = False
                lblSoufuRm.Visible = False
            End If

            ' Only in the login-based initial mode is the list's combo preselected to
            ' gstrInpJigyou; otherwise its default selection is left as is.
            If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                '1.ログインした会社コードの事業
                Call FK04_GetComboSelectIndex(cboItiranJigyou, gstrInpJigyou, True, 0, 0)
            End If

            txtSousaiSirskCd.m_SeqSansyoGamen = True

            lblYayoiHjo.Visible = m_canUseYayoi
            YayoiAuxText.Visible = m_canUseYayoi

            lblBugyoTorisk.Visible = m_canUseBugyo_i
            txtBugyoTorisk.Visible = m_canUseBugyo_i

            lblDaijinHjo.Visible = m_canUseDaijin
            MinistryAuxText.Visible = m_canUseDaijin

            lblSetumei.Dock = DockStyle.Fill
        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is the constructor itself, so the message names
            ' this class and method.
            Dim st As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort lets the caller tell a failed setup from a normal close.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Restores the saved window geometry, then picks the first screen: a parameter passed to the
    ''' program wins, otherwise the saved SyokiGamen value.
    ''' </summary>
    Private Sub FRM_M32_001_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim strMsg As String = ""
        Dim strVal As String = ""

        Try

            ' A negative result stops Load; any text in strMsg is still shown by Finally.
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strMsg) < 0 Then
                Exit Sub
            End If

            ' The listed controls are identified by name strings and passed to SetShortcuts
            ' together with GcShortcut1.
            SetShortcuts(Me, GcShortcut1, _
                New String() {"txtItiranDaijinHjo", "txtItiranBugyoHjo", "txtItiranBugyoTorisk", "txtItiranCd", "txtItiranDate", "txtItiranKm", "txtItiranKm", "txtItiranMstCd", _
                "txtItiranNum", "txtItiranStr", "txtItiranYayoiHjo", _
                "cboItiranCombo", "cboItiranNyukinGrpKbn", "cboItiranKeisyoNm", _
                "txtCd", "txtEigTntCd", "BillingCustomerCodeBox", "PerInvoiceCollectionCodeBox", "txtKaisyuCd1", "txtKaisyuCd2", "txtKaisyuCd3", "txtChuketKaisyuCd", "txtHonketKaisyuCd", "txtTikuCd"} _
                , True)

            ' A setting is used only when the read returns 0 and the value is not empty. Enum
            ' values are compared as the numeric strings that FormClosing writes, e.g. "2"
            ' maximizes, "1" restores nothing, and "0" restores size and position.
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strVal) = 0 And strVal <> "" Then
                If strVal = CType(FormWindowState.Maximized, String) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strVal <> CType(FormWindowState.Minimized, String) Then
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strVal) = 0 And strVal <> "" Then
                        ' A non-numeric saved value makes CType throw; the catch turns it into a
                        ' message and the rest of Load is skipped.
                        Me.Width = CType(strVal, Integer)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strVal) = 0 And strVal <> "" Then
                        Me.Height = CType(strVal, Integer)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strVal) = 0 And strVal <> "" Then
                        Me.Top = CType(strVal, Integer)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strVal) = 0 And strVal <> "" Then
                        Me.Left = CType(strVal, Integer)
                    End If
                End If
            End If

            ' With more than two parameters, the third (index 2) is handed to ShowKobetuPanel and
            ' opens the detail view directly, ignoring the saved initial screen.
            If gstrAddParam.Length > 2 Then
                If ShowKobetuPanel(gstrAddParam(2)) < 0 Then
                    Exit Sub
                End If
            Else
                ' SyokiGamen is saved from m_curTaisyo on closing; "0" reopens the list, and any
                ' other value or a missing key opens an empty detail view.
                If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SyokiGamen", strVal) = 0 And strVal <> "" Then
                    If strVal = CType(0, String) Then
                        '一覧状態
                        If ShowItiranPanel(True) < 0 Then
                            Exit Sub
                        End If
                    Else
                        '個別編集状態
                        Call ShowKobetuPanel("")
                    End If
                Else
                    '個別編集状態
                    Call ShowKobetuPanel("")
                End If
            End If

        Catch ex As Exception
            Dim st As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' While btnF5 is enabled, closing must be confirmed; answering No cancels the close and puts
    ''' focus back where the user was.
    ''' </summary>
    Private Sub FRM_M32_001_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If btnF5.Enabled Then
            If MessageBox.Show("終了してよろしいですか？", "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                Select Case m_curTaisyo
                    Case enmTaisyo.Itiran
                        ' With no current row, the editor is placed at row 0, column 2.
                        If m_curRow < 0 Then
                            ShowEditor(0, 2)
                        Else
                            ShowEditor(m_curRow, m_curCol)
                        End If
                    Case enmTaisyo.Detail
                        Me.ActiveControl = txtNm1
                End Select
                Exit Sub
            End If
        End If

        ' Runs only when the close goes ahead. Geometry is saved even when the form is maximized
        ' or minimized; Load then restores the window state and skips the saved size and position.
        Call FK01_WriteOpeLog("終了", "")
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SyokiGamen", CType(m_curTaisyo, String))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CType(Me.WindowState, String))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CType(Me.Width, String))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CType(Me.Height, String))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CType(Me.Top, String))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CType(Me.Left, String))

    End Sub

    ''' <summary>
    ''' Keys are ignored while the active custom control's drop-down is open, so they reach the
    ''' list, or while the form is disabled.
    ''' </summary>
    Private Sub FRM_M32_001_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If GetCustomControlIsDroppedDown(Me.ActiveControl) Then
            Exit Sub
        End If
        If Me.Enabled = False Then
            Exit Sub
        End If
        Select Case e.KeyCode
            Case Keys.Return
                Select Case Me.ActiveControl.Name
                    ' Return on txtTikuCd sends focus back to txtNm1, so entry loops to the first
                    ' detail field.
                    Case "txtTikuCd"
                        Me.ActiveControl = txtNm1
                        e.Handled = True
                End Select
            Case Keys.F1
                ' F1 runs the display button only in list mode; in other modes the key passes
                ' through unhandled.
                If m_curTaisyo = enmTaisyo.Itiran Then
                    e.Handled = True
                    Call btnHyoji_Click(Nothing, Nothing)
                End If
        End Select
    End Sub


End Class
