' Sets up the per-record detail area of the customer master form and handles the Enter key in its
' code entry boxes. KobetuInitContorl hides the detail panel and clears its editors through the
' recursive InitContainer. It then applies field defaults, several of them chosen from global
' settings in FK01 (tax calculation, accounting software, foreign currency use, bank transfer
' option), and ends by resetting the modified state with InitKobetuModified. The KeyDown handlers
' share one rule: Enter in a box that already has a value moves focus on, while Enter in an empty
' box opens the lookup by passing a synthetic F4 to ShowSansyo, with extra conditions for the
' collection code boxes. The two init methods catch their own exceptions and show them in a
' message box titled with the form caption.
Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 個別エリアのコントロールを初期化する
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub KobetuInitContorl()
        ' strMsg acts as the error flag: the Finally block shows a dialog only when it is
        ' non-empty at the end, and it is also passed to FK04_SetCombo_NyukinGrp below.
        Dim strMsg As String = ""

        Try
            '-------------------------
            '変更モード
            '-------------------------
            lblMode.Text = "新規"                                      '変更モード
            lblMode.BackColor = FK01.gcolorModeNew                  '変更モード背景色
            ' The label gets the new-mode text and colour but stays hidden.
            lblMode.Visible = False

            '-------------------------
            '個別キー変更不可設定
            '-------------------------
            pnlKobetuBody.Visible = False

            'コントロールの初期化
            Call InitContainer(pnlKobetuBody)

            '個別メインキー取引先コード
            txtCd.Text = ""                                       '初期値
            txtCd.ReadOnly = False                                '変更可
            txtCd.TabStop = True

            radGaikoku_No.Checked = True
            ' Calling the handler directly updates the dependent controls even when the radio was
            ' already checked, because CheckedChanged is not raised when the value does not
            ' change.
            Call radSiyoOn_CheckedChanged(radGaikoku_No, Nothing)

            '------------------------------
            '個別
            '------------------------------
            cboSiyoKbn.SelectedIndex = MstDef.GetValListIdx(MDL_M32_Main.m_listSiyoKbn, 1)

            '事業所名
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                ' This runs only when the initial-office setting is LoginJigyou; it preselects the
                ' office that matches the login's input office. Otherwise the combo is left
                ' unchanged here.
                FK04.FK04_GetComboSelectIndex(cboJigyou, FK01.gstrInpJigyou, True, 0, 0)
            End If

            'Rmk取引先商号名
            lblTokskBnrNm1.Text = ""                                 '初期値

            'Rmk取引先商号名
            lblTokskBnrNm2.Text = ""                                 '初期値

            'Rmk取引先商号名
            lblTokskBnrNm3.Text = ""                                 '初期値

            'Rmk取引先商号名
            lblTokskBnrNm4.Text = ""                                 '初期値

            'Rmkカナ名称
            lblTokskBnrNm5.Text = ""                                 '初期値

            'Rmk担当者
            lblTanRm.Text = ""                                    '初期値

            '法人区分
            cboTokskSyubetu.SelectedIndex = MstDef.GetValListIdx(MDL_M32_Main.m_listTokskSyubetu, 0)

            '地区
            lblTikuRm.Text = ""                                    '初期値

            '親会社フラグ
            ParentAccountCheck.Checked = False
            ' Setting False and then True guarantees a change to True, so any CheckedChanged
            ' handler runs with the final checked state whatever the previous value was.
            ParentAccountCheck.Checked = True

            lblSeqskRm.Text = ""                                   '初期値

            ' The list is cleared and refilled, and then both text and selection are cleared, so
            ' the payment group combo has items but nothing preselected.
            cboNyukinGrpKbn.Items.Clear()
            Call FK04.FK04_SetCombo_NyukinGrp(True, strMsg, cboNyukinGrpKbn)
            cboNyukinGrpKbn.Text = ""
            cboNyukinGrpKbn.SelectedIndex = -1

            'Rmk請求累計情報
            lblSeiqSim.Text = ""                                 '初期値

            'Rmk請求確定情報
            lblSeiqKakutei.Text = ""                                 '初期値

            'Set 請求締月(月指定)
            radSimeTuki.Checked = True
            ' Same direct handler call as above, so the closing-month controls follow the
            ' month-specified choice even if it was already checked.
            Call radSimeTuki_CheckedChanged(radSimeTuki, Nothing)

            '消費税処理区分
            Select Case FK01.gunyZEI_KEISAN
                ' The global tax calculation mode selects the list entry: DenpyoUti looks up 2,
                ' DenpyoSoto 1, DenMeisaiSoto 3, Nasi 9, and any other mode 0. For example, Nasi
                ' selects the index that GetValListIdx returns for 9.
                Case FKDef.genmZeiKeisan.DenpyoUti
                    cboTaxProcFl.SelectedIndex = MstDef.GetValListIdx(MDL_M32_Main.m_listTaxProcFl, 2)
                Case FKDef.genmZeiKeisan.DenpyoSoto
                    cboTaxProcFl.SelectedIndex = MstDef.GetValListIdx(MDL_M32_Main.m_listTaxProcFl, 1)
                Case FKDef.genmZeiKeisan.DenMeisaiSoto
                    cboTaxProcFl.SelectedIndex = MstDef.GetValListIdx(MDL_M32_Main.m_listTaxProcFl, 3)
                Case FKDef.genmZeiKeisan.Nasi
                    cboTaxProcFl.SelectedIndex = MstDef.GetValListIdx(MDL_M32_Main.m_listTaxProcFl, 9)
                Case Else
                    cboTaxProcFl.SelectedIndex = MstDef.GetValListIdx(MDL_M32_Main.m_listTaxProcFl, 0)
            End Select

            '未収印字フラグ
            cboMitPrnFl.SelectedIndex = MstDef.GetValListIdx(MDL_M32_Main.m_listMitPrnFl, 1)

            '入金印字フラグ
            cboNhnPrnFl.SelectedIndex = MstDef.GetValListIdx(MDL_M32_Main.m_listNhnPrnFl, 1)

            '請求書印字フラグ
            cboSekPrnFl.SelectedIndex = MstDef.GetValListIdx(MDL_M32_Main.m_listSekPrnFl, 1)

            '明細書印字フラグ
            cboGaiJyuPrnFl.SelectedIndex = MstDef.GetValListIdx(MDL_M32_Main.m_listGaiJyuPrnFl, 1)

            '変換レート
            txtTkaKakeRate.Value = 100

            '運賃負担
            lblUnsouRm.Text = ""                           '初期値

            '送付先
            lblSoufuRm.Text = ""                           '初期値

            lblKozaNm.Text = ""                                 '初期値

            '相殺元取引先名
            lblSousaiSirskRm.Text = ""                           '初期値

            '最終更新日
            lblMntYmd.Text = ""                                 '初期値

            '担当者名
            lblInpman.Text = ""                                 '初期値

            'ｶｳﾝﾀｰ
            lblCnter.Text = "0回"

            '会計ソフト利用の場合、表示
            If FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.None Then
                ' This only hides the panel. Nothing here makes it visible when accounting
                ' software is in use.
                pnlKobetu_Kaikei.Visible = False
            End If

            '外貨利用が行われている
            If FK01.gunyGAIKOKU_RIYO = FKDef.genmGaikokuRiyo.None Then
                '外貨利用なし
                lblGaikoku_Title.Visible = False
                ' When foreign currency is not used, the currency panel, the currency code and the
                ' extra address fields are all hidden together.
                pnlGaikoku.Visible = False
                lblTukaCd_Title.Visible = False
                txtTukaCd.Visible = False
                txtAdr3.Visible = False
                txtAdr4.Visible = False
                'これは請求書印字では外貨を考慮していない仕様の為
                '外貨利用者にわかりやすくするため明細書印字について
                '説明を表示させる
                lblGaiJyuPrnFl_Title.Visible = False
                cboGaiJyuPrnFl.Visible = False
            End If

            '自動引落要否
            AutoDebitRequiredCheck.Checked = False

            '自動引落口座
            radJidoHikiKozaFl_Toksk.Checked = True
            ' radSiyoOn_CheckedChanged is shared with the foreign-currency radios, and the radio
            ' passed as sender tells it which group to update.
            Call radSiyoOn_CheckedChanged(radJidoHikiKozaFl_Toksk, Nothing)

            '自動引落口座種別
            radJidoKozaSyu_Futu.Checked = True

            '不要項目があれば非表示
            If FK01.gunyFB_HIKI_NYUKIN_OPTION = FKDef.genmFB_HikiNyuOP.None Then
                lblTitle_IraininNm.Visible = False
                txtIraininNm.Visible = False
                ' Without the bank transfer option, the requester name and the transfer panel are
                ' hidden.
                pnlFurikae.Visible = False
            End If

            '変更され状態を初期にする
            Call InitKobetuModified()

        Catch ex As Exception
            ' The StackTrace is created inside the Catch block, so frame 0 is this method. The
            ' message therefore names this class and method, not the place the exception was
            ' thrown.
            Dim objStackTrace As StackTrace = New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' コンテナ内のコントロールを初期化する
    ''' </summary>
    ''' <remarks>個別コントロールの初期化で使用を想定</remarks>
    Private Sub InitContainer(ByRef PI_Container As System.Windows.Forms.Control)
        Dim strMsg As String = ""

        Try

            ' Only direct children are visited here. Nested content is reached only through the
            ' Panel/GroupBox recursion, and any other control type is left untouched.
            For Each ctlCONTROLS As System.Windows.Forms.Control In PI_Container.Controls

                'コントロールの型によってコントロールの初期化方法を変える
                Select Case True
                    ' Select Case True tests the cases in order, and the first TypeOf that matches
                    ' decides how the control is reset.
                    Case TypeOf ctlCONTROLS Is GrapeCity.Win.Editors.GcTextBox
                        'GcTextBoxの場合
                        Dim objControl As GrapeCity.Win.Editors.GcTextBox = ctlCONTROLS
                        objControl.Text = ""
                        objControl.ReadOnly = False
                        objControl.TabStop = True

                    Case TypeOf ctlCONTROLS Is GrapeCity.Win.Editors.GcNumber
                        'GcNumberの場合
                        Dim objControl As GrapeCity.Win.Editors.GcNumber = ctlCONTROLS
                        objControl.Value = 0
                        objControl.ReadOnly = False
                        objControl.TabStop = True

                    Case TypeOf ctlCONTROLS Is GrapeCity.Win.Editors.GcDateTime
                        'GcDateの場合
                        Dim objControl As GrapeCity.Win.Editors.GcDateTime = ctlCONTROLS
                        objControl.Text = ""
                        objControl.ReadOnly = False
                        objControl.TabStop = True

                    Case TypeOf ctlCONTROLS Is GrapeCity.Win.Editors.GcComboBox
                        'GcComboの場合
                        Dim objControl As GrapeCity.Win.Editors.GcComboBox = ctlCONTROLS
                        ' A combo with items is set to its first entry, and an empty combo gets
                        ' -1, so it never points at a missing item.
                        If objControl.Items.Count > 0 Then
                            objControl.SelectedIndex = 0
                        Else
                            objControl.SelectedIndex = -1
                        End If
                        objControl.ReadOnly = False
                        objControl.TabStop = True

                    Case TypeOf ctlCONTROLS Is Panel OrElse TypeOf ctlCONTROLS Is GroupBox
                        ' Each recursive call has its own Try/Catch. A failure inside a nested
                        ' container shows its own message and returns, and this loop then carries
                        ' on with the remaining siblings.
                        Call InitContainer(ctlCONTROLS)

                    Case Else

                End Select

            Next ctlCONTROLS

        Catch ex As Exception
            Dim objStackTrace As StackTrace = New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''************************************************
    ''操作イベント
    ''************************************************
    ''' <summary>
    ''' コードキーダウンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtEigTntCd_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles _
        txtEigTntCd.KeyDown, BillingCustomerCodeBox.KeyDown

        ' Only Enter is handled here. Other keys keep their normal behaviour.
        If e.KeyCode <> Keys.Enter Then
            Return
        End If

        If CType(sender, Control).Text <> "" Then
            ' The arguments mean forward, tab-stop controls only, include nested controls and wrap
            ' at the end.
            Me.SelectNextControl(sender, True, True, True, True)
        Else
            ' Both boxes handled by this method must be Ctl_GcCdBox for this cast to succeed.
            CType(sender, Ctl_GcCdBox).ShowSansyo(New KeyEventArgs(Keys.F4))
        End If
    End Sub

    ''' <summary>
    ''' 回収コードでのキーダウンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtKaisyuCd1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles _
        txtKaisyuCd1.KeyDown, txtKaisyuCd2.KeyDown, txtKaisyuCd3.KeyDown,
        txtChuketKaisyuCd.KeyDown, txtHonketKaisyuCd.KeyDown, PerInvoiceCollectionCodeBox.KeyDown

        Dim bolOPEN As Boolean = False

        '入力されていればエンターで次のタブへ
        'なければF4
        If e.KeyCode <> Keys.Enter Then
            Return
        End If

        Select Case True
            ' The per-invoice box opens the lookup only when empty. If it has text, this case
            ' fails, no other case matches it, and focus moves on.
            Case CType(sender, Control).Text = "" And sender Is PerInvoiceCollectionCodeBox
                bolOPEN = True

            ' An empty first collection code opens the lookup only while its closing-month combo
            ' is editable.
            Case sender Is txtKaisyuCd1
                '入力が無くランク追加した場合にオープン
                '各締月が有効ならオープン
                If CType(sender, Control).Text = "" And cboSimeYmd1.ReadOnly = False Then
                    bolOPEN = True
                End If

            ' The second and third codes also need their closing-month combo off index 0. For
            ' example, with cboSimeYmd2 at index 0, Enter in an empty txtKaisyuCd2 moves focus on
            ' instead of opening the lookup.
            Case sender Is txtKaisyuCd2

                '入力が無くランク追加した場合にオープン
                '各締月が有効ならオープン
                '前のコードが入っていることを確認する
                If CType(sender, Control).Text = "" And cboSimeYmd2.ReadOnly = False _
                    And cboSimeYmd2.SelectedIndex <> 0 Then
                    bolOPEN = True
                End If

            Case sender Is txtKaisyuCd3
                '入力が無くランク追加した場合にオープン
                '各締月が有効ならオープン
                '前のコードが入っていることを確認する
                If CType(sender, Control).Text = "" And cboSimeYmd3.ReadOnly = False _
                    And cboSimeYmd3.SelectedIndex <> 0 Then
                    bolOPEN = True
                End If


            ' The interim-settlement code opens the lookup only when empty and a settlement month
            ' has been entered.
            Case sender Is txtChuketKaisyuCd
                '代表事業所（注決算）
                If CType(sender, Control).Text = "" And cboChuketM.Text <> "" Then
                    bolOPEN = True
                End If

            ' Same rule for the full-year settlement code, which depends on cboHonketM having
            ' text.
            Case sender Is txtHonketKaisyuCd
                '代表事業所（本決算）
                If CType(sender, Control).Text = "" And cboHonketM.Text <> "" Then
                    bolOPEN = True
                End If

        End Select

        ' Any box that did not meet its own opening condition, including one that has text, falls
        ' through to moving focus.
        If bolOPEN = True Then
            CType(sender, Ctl_GcCdBox).ShowSansyo(New KeyEventArgs(Keys.F4))
        Else
            Me.SelectNextControl(sender, True, True, True, True)
        End If

    End Sub

    ''' <summary>
    ''' 得意先コードキーダウンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtCd_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles _
        txtCd.KeyDown

        If e.KeyCode <> Keys.Enter Then
            Return
        End If

        ' txtCd is handled separately and needs no cast, because ShowSansyo is called on the field
        ' itself. The rule is the same: a value moves focus, an empty box opens the lookup.
        If txtCd.Text <> "" Then
            Me.SelectNextControl(txtCd, True, True, True, True)
        Else
            txtCd.ShowSansyo(New KeyEventArgs(Keys.F4))
        End If

    End Sub

End Class
