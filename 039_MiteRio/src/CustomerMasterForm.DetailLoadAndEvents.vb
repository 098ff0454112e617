' Drives the customer detail panel once a customer code has been entered. On validation of the
' code box, the code is checked against codes already registered and then read from the database.
' A new code opens an empty panel in add mode; an existing one fills the panel from
' m_clsToksk.myData and switches to edit mode. In edit mode, change events from the edit controls
' and radio buttons move the form to the changed state, which depends on lblMode reading 修正. A
' background worker runs the update, and its completion handler returns the form to the list or
' the detail panel and clears the busy state.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports FarPoint.Win.Spread
Imports VBReport8
Imports System.ComponentModel

Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Runs when focus leaves txtCd. Flow: code check, then database read, then a branch on the
    ''' read result into add mode or edit mode. Each exit, including the early Exit Sub calls after
    ''' the form is disabled, passes through Finally. Finally shows any message in strErr and
    ''' re-enables the form, so no path leaves the window locked.
    ''' </summary>
    Private Sub txtCd_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCd.Validated
        Dim strErr As String = ""
        Dim lngRet As Integer
        Dim chkNew As BtoBSiyoChechk

        Try

            ' An empty code returns before the form is disabled, so leaving a blank code box does
            ' nothing.
            If txtCd.Text = "" Then Exit Sub

            ' A read-only code box means a record is already open in the panel. Focus simply moves
            ' to the first name with no reload.
            If txtCd.ReadOnly Then
                Me.ActiveControl = txtNm1
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            If txtCd.ReadOnly Then Exit Sub
            ' Cleared before the read so that, after a successful load, the list holds only the
            ' entry for the record just opened.
            m_BtoBCheckList.Clear()

            lngRet = m_clsToksk.CheckCd_Lower(txtCd.Text, strErr)
            ' Any negative result stops processing. Only -100 also clears the code and shows a
            ' message; other failures rely on strErr being shown in Finally.
            If lngRet < 0 Then
                If lngRet = -100 Then    '既に登録済コードとの大小文字違いエラーの場合
                    MessageBox.Show("大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません", "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtCd.Text = ""
                    Me.ActiveControl = txtCd
                End If
                Exit Sub
            End If

            'DBから読出し
            '-----------------------------------------------
            lngRet = m_clsToksk.GetOneToksk(txtCd.Text, strErr, MstDef.defFindSiyoKbn.All)
            ' A failed read exits. Any text the call put in strErr is displayed by the Finally
            ' block.
            If lngRet < 0 Then Exit Sub

            ' A result of 15 is the branch that treats the code as not yet registered and prepares
            ' a new record. Any other non-negative result is treated as a loaded record.
            If lngRet = 15 Then
                '新規データ----------------------------------------------
                If m_kengenAdd = False Then
                    MessageBox.Show("追加権限がないので新しい得意先は登録できません", "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtCd.Text = ""
                    Me.ActiveControl = txtCd
                    Exit Sub
                End If
                ' This code is refused even with add permission. The box stays editable, so the
                ' user can type another code.
                If txtCd.Text = "99999999999999" Then
                    MessageBox.Show("99999999999999 はシステムで使用するため登録できません", "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                '得意先コード以外の各項目を活性化
                lblMode.Visible = True
                ' Locking the code box fixes the key for the rest of the session; later
                ' validations of txtCd then take the read-only shortcut above.
                txtCd.ReadOnly = True
                txtCd.TabStop = False

                ' The panel is enabled and the form re-enabled before focus moves, because a
                ' disabled control cannot receive focus.
                pnlKobetuBody.Enabled = True

                Me.Enabled = True
                Me.Cursor = Cursors.Default

                pnlKobetuBody.Visible = True
                Me.ActiveControl = txtNm1

                '初期値設定（ボタン、コンボボックスのカラー更新必須）----
                BillingCustomerCodeBox.Text = txtCd.Text
                ' Called after BillingCustomerCodeBox is filled, so the mode switch sees the
                ' billing code that defaults to the customer's own code.
                Call SubChangeMode(MyMode.KobetuAdd)

            Else
                '読込成功-------------------------------------------------
                If m_kengenHyj = False Then
                    MessageBox.Show("権限が無いので表示できません", "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtCd.Text = ""
                    Me.ActiveControl = txtCd
                    Exit Sub
                End If
                ' Missing edit permission only warns; the record is still loaded and shown.
                If m_kengenEdt = False Then
                    MessageBox.Show("修正権限がないので修正後の登録はできません", "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                pnlKobetuBody.Visible = True
                ' lblMode reads 修正 from here on. As a result, the radio and checkbox assignments
                ' below reach SubChangeMode(KobetuEditChanged) through radSiyoOn_CheckedChanged
                ' while the panel is still being filled.
                lblMode.Text = "修正"
                lblMode.BackColor = FK01.gcolorModeEdt
                lblMode.Visible = True

                With m_clsToksk.myData

                    txtCd.ReadOnly = True
                    txtCd.TabStop = False

                    txtNm1.Text = Trim(.NM1)
                    txtNm2.Text = Trim(.NM2)
                    txtKeisyoNm.Text = Trim(.KEISYO_NM)
                    cboKeisyoNm.Text = Trim(.KEISYO_NM)
                    txtRm.Text = Trim(.RM)
                    KanaName.Text = Trim(.KM)
                    txtTukaCd.Text = Trim(.TUKA_CD)
                    ' The shared handler is called directly because CheckedChanged does not fire
                    ' when the radio already had that state. This ensures the currency field's
                    ' lock matches the loaded flag.
                    If .GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                        radGaikoku_Yes.Checked = True
                        Call radSiyoOn_CheckedChanged(radGaikoku_Yes, Nothing)
                    Else
                        radGaikoku_No.Checked = True
                        Call radSiyoOn_CheckedChanged(radGaikoku_No, Nothing)
                    End If
                    txtPostNo.Text = Trim(.POST_NO)
                    txtAdr1.Text = Trim(.ADR1)
                    txtAdr2.Text = Trim(.ADR2)
                    txtAdr3.Text = Trim(.ADR3)
                    txtAdr4.Text = Trim(.ADR4)
                    txtTelno.Text = Trim(.TELNO)
                    FaxNumber.Text = Trim(.FAXNO)
                    txtMail.Text = Trim(.MAIL)
                    txtUrl.Text = Trim(.URL)
                    txtBikou.Text = Trim(.BIKOU)
                    txtBikou2.Text = Trim(.BIKOU2)
                    txtBikou3.Text = Trim(.BIKOU3)
                    ' Combo boxes are positioned by a matching value rather than by text.
                    ' Free-text combos such as cboKeisyoNm and cboNyukinGrpKbn are set through
                    ' Text instead.
                    FK04.FK04_GetComboSelectIndex(cboSiyoKbn, .SIYO_KBN, True, 0, 0)
                    txtTokskKbn1.Text = Trim(.TOKSK_KBN1)
                    txtTokskKbn2.Text = Trim(.TOKSK_KBN2)
                    txtTokskKbn3.Text = Trim(.TOKSK_KBN3)
                    txtTokskKbn4.Text = Trim(.TOKSK_KBN4)
                    txtTokskKbn5.Text = Trim(.TOKSK_KBN5)
                    FK04.FK04_GetComboSelectIndex(cboJigyou, .JIGYOU_CD, True, 0, 0)

                    txtTokskBnrCd1.Text = Trim(.TOKSK_BNR_CD1)
                    lblTokskBnrNm1.Text = Trim(.TOKSK_BNR_NM1)
                    txtTokskBnrCd2.Text = Trim(.TOKSK_BNR_CD2)
                    lblTokskBnrNm2.Text = Trim(.TOKSK_BNR_NM2)
                    txtTokskBnrCd3.Text = Trim(.TOKSK_BNR_CD3)
                    lblTokskBnrNm3.Text = Trim(.TOKSK_BNR_NM3)
                    txtTokskBnrCd4.Text = Trim(.TOKSK_BNR_CD4)
                    lblTokskBnrNm4.Text = Trim(.TOKSK_BNR_NM4)
                    txtTokskBnrCd5.Text = Trim(.TOKSK_BNR_CD5)
                    lblTokskBnrNm5.Text = Trim(.TOKSK_BNR_NM5)

                    txtEigTntCd.Text = Trim(.EIG_TNT_CD)
                    lblTanRm.Text = Trim(.EIG_TNT_RM)

                    ' The stored value is used directly as a list position, so it must match the
                    ' order of the items in cboTokskSyubetu.
                    cboTokskSyubetu.SelectedIndex = .TOKSK_SYUBETU
                    txtTikuCd.Text = Trim(.TIKU_CD)
                    lblTikuRm.Text = Trim(.TIKU_NM)
                    If .OYA_FL = FKDef.genmOyaFl.Oya Then
                        ParentAccountCheck.Checked = True
                    Else
                        ParentAccountCheck.Checked = False
                    End If

                    BillingCustomerCodeBox.Text = Trim(.SEQSK_CD)
                    lblSeqskRm.Text = Trim(.SEQSK_RM)

                    cboNyukinGrpKbn.Text = Trim(.NYUKIN_GRP_KBN)

                    ' A value of 0 selects radSimeTuki and genmSimeType.Syu selects radSimeSyu;
                    ' any other value falls through to radSimeTudo.
                    If .SIME_TYPE = 0 Then
                        radSimeTuki.Checked = True
                    ElseIf .SIME_TYPE = FKDef.genmSimeType.Syu Then
                        radSimeSyu.Checked = True
                    Else
                        radSimeTudo.Checked = True
                    End If

                    ' Collection code boxes receive the code in Text and the matching name in
                    ' m_Rm. These values are assigned without Trim, unlike most fields here.
                    PerInvoiceCollectionCodeBox.Text = .KAISYU_CD_TUDO
                    PerInvoiceCollectionCodeBox.m_Rm = .KAISYU_NM_TUDO
                    FK04.FK04_GetComboSelectIndex(cboSimeYmd1, .SIME_YMD1, True, 0, 1)
                    txtKaisyuCd1.Text = .KAISYU_CD1
                    txtKaisyuCd1.m_Rm = .KAISYU_NM1
                    FK04.FK04_GetComboSelectIndex(cboSimeYmd2, .SIME_YMD2, True, 0, 1)
                    txtKaisyuCd2.Text = .KAISYU_CD2
                    txtKaisyuCd2.m_Rm = .KAISYU_NM2
                    FK04.FK04_GetComboSelectIndex(cboSimeYmd3, .SIME_YMD3, True, 0, 1)
                    txtKaisyuCd3.Text = .KAISYU_CD3
                    txtKaisyuCd3.m_Rm = .KAISYU_NM3

                    ' The stored month-day value is split by position. For a four-character value
                    ' such as "0331", Left gives "03" for the month combo and Right gives "31" for
                    ' the day combo.
                    FK04.FK04_GetComboSelectIndex(cboChuketM, Strings.Left(.CHUKET_MD, 2), True, 0, 1)
                    FK04.FK04_GetComboSelectIndex(cboChuketD, Strings.Right(.CHUKET_MD, 2), True, 0, 1)
                    txtChuketKaisyuCd.Text = .CHUKET_KAISYU_CD
                    txtChuketKaisyuCd.m_Rm = .CHUKET_KAISYU_NM

                    '本決算コンボボックスセット
                    FK04.FK04_GetComboSelectIndex(cboHonketM, Strings.Left(.HONKET_MD, 2), True, 0, 1)
                    FK04.FK04_GetComboSelectIndex(cboHonketD, Strings.Right(.HONKET_MD, 2), True, 0, 1)
                    txtHonketKaisyuCd.Text = .HONKET_KAISYU_CD
                    txtHonketKaisyuCd.m_Rm = .HONKET_KAISYU_NM

                    txtYsn_t_day.Text = Trim(.YSN_T_DAY)
                    ' Numeric editors take Value directly, whereas the day fields beside them are
                    ' text.
                    txtYsn_t_gak.Value = .YSN_T_GAK
                    txtYsn_r_day.Text = Trim(.YSN_R_DAY)
                    txtYsn_r_gak.Value = .YSN_R_GAK

                    '請求シミュレーション日
                    lblSeiqSim.Text = CreateSeiqSimString(.SEIQ_SIM_YMD, .SEIQ_FL)
                    '請求確定日
                    lblSeiqKakutei.Text = CreateSeiqKakuteiString(.SEIQ_KAKUTEI_YMD)

                    '消費税計算区分
                    FK04.FK04_GetComboSelectIndex(cboTaxProcFl, .TAX_PROC_FL, True, 0, 0)
                    FK04.FK04_GetComboSelectIndex(cboGenkakeFl, .GENKAKE_FL, True, 0, 0)
                    FK04.FK04_GetComboSelectIndex(cboTaxHsuFl, .TAX_HSU_FL, True, 0, 0)
                    FK04.FK04_GetComboSelectIndex(cboKngHsuFl, .KNG_HSU_FL, True, 0, 0)
                    FK04.FK04_GetComboSelectIndex(cboTkaSyurui, .TKA_SYURUI, True, 0, 0)
                    txtTkaKakeRate.Value = .TKA_KAKE_RATE
                    '御担当
                    txtGotantou.Text = Trim(.GOTANTOU)

                    '見積書印刷区分
                    FK04.FK04_GetComboSelectIndex(cboMitPrnFl, .MIT_PRN_FL, True, 0, 0)

                    '納品書印刷区分
                    FK04.FK04_GetComboSelectIndex(cboNhnPrnFl, .NHN_PRN_FL, True, 0, 0)

                    '請求書印刷区分
                    FK04.FK04_GetComboSelectIndex(cboSekPrnFl, .SEK_PRN_FL, True, 0, 0)

                    '外部注文書印刷フラグ
                    FK04.FK04_GetComboSelectIndex(cboGaiJyuPrnFl, .GAI_JYU_PRN_FL, True, 0, 0)

                    '運送コード
                    txtUnsouCd.Text = Trim(.UNSOU_CD)
                    lblUnsouRm.Text = Trim(.UNSOU_NM)

                    '送付コード
                    txtSoufuCd.Text = Trim(.SOUFU_CD)
                    lblSoufuRm.Text = Trim(.SOUFU_RM)

                    '手数料区分
                    FK04.FK04_GetComboSelectIndex(cboTesuuryoFl, .TESUURYO_FL, True, 0, 0)

                    '手形サイト
                    txtTegataSite.Value = .TEGATA_SITE

                    '口座コード
                    BankAccountCodeBox.Text = Trim(.KOZA_CD)
                    '口座名称
                    lblKozaNm.Text = Trim(.KOZA_NM)

                    '相殺仕入先コード
                    txtSousaiSirskCd.Text = Trim(.SOUSAI_SIRSK_CD)
                    '相殺仕入先名
                    lblSousaiSirskRm.Text = Trim(.SOUSAI_SIRSK_RM)

                    '依頼人名
                    txtIraininNm.Text = Trim(.IRAININ_NM)

                    '自動引落
                    AutoDebitRequiredCheck.Checked = If(.JIDO_HIKI_YOUHI = 1, True, False)

                    '自動引落情報口座登録区分
                    If .JIDO_HIKI_KOZA_FL = 0 Then
                        radJidoHikiKozaFl_KozaCd.Checked = True
                    Else
                        radJidoHikiKozaFl_Toksk.Checked = True
                    End If

                    '銀行コード
                    txtJidoBankCd.Text = Trim(.JIDO_BANK_CD)
                    '銀行名
                    txtJidoBankNm.Text = Trim(.JIDO_BANK_NM)
                    '支店コード
                    txtJidoSitenCd.Text = Trim(.JIDO_SITEN_CD)
                    '支店名
                    txtJidoSitenNm.Text = Trim(.JIDO_SITEN_NM)
                    '預金種目
                    If .JIDO_KOZA_SYU = FKDef.genmKozaSyu.Futu Then
                        radJidoKozaSyu_Futu.Checked = True
                    Else
                        radJidoKozaSyu_Toza.Checked = True
                    End If

                    '口座番号
                    txtJidoKozaNo.Text = Trim(.JIDO_KOZA_NO)
                    '名義人
                    txtJidoMeigi.Text = Trim(.JIDO_MEIGI)

                    '弥生補助科目
                    YayoiAuxText.Text = .YAYOI_HJO
                    MinistryAuxText.Text = Trim(.DAIJIN_HJO)
                    txtBugyoTorisk.Text = Trim(.BUGYO_TORISK)
                    '最終更新日付
                    lblMntYmd.Text = .MNT_YMD
                    '最終更新者
                    lblInpman.Text = .INPMAN
                    '更新回数
                    lblCnter.Text = .CNTER & "回"

                    ' Stores the trimmed code, the names as loaded and the BtoB user customer
                    ' code. These stay available after the user edits txtNm1 and txtNm2.
                    chkNew.TokskCd = m_clsToksk.myData.CD.Trim
                    chkNew.OldNm1 = m_clsToksk.myData.NM1
                    chkNew.OldNm2 = m_clsToksk.myData.NM2
                    chkNew.BtoBUserTokskCd = m_clsToksk.myData.BtoBUserTokskCd
                    m_BtoBCheckList.Add(chkNew)


                End With


                ' Runs only after every assignment above, so the values just loaded are in place
                ' before the modified state is reset.
                Call InitKobetuModified()

                '個別パネルに出力------------------------------------------
                Me.Enabled = True
                Me.Cursor = Cursors.Default

                pnlKobetuBody.Visible = True
                Me.ActiveControl = txtNm1


                ' Switching to KobetuEdit last overrides the KobetuEditChanged calls triggered
                ' during loading. If this call ran before the assignments, the freshly loaded
                ' record would appear as already changed.
                Call SubChangeMode(MyMode.KobetuEdit)
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method. The message therefore carries the
            ' exception text plus the declaring type and name of this handler.
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' 得意先名１取得後処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtKobetuNm1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNm1.Validated
        '略称が空欄の場合に名称を設定
        If Trim(txtRm.Text) = "" Then txtRm.Text = txtNm1.Text

        '新規の場合は弥生補助科目に名称１を設定
        If m_mode = MyMode.KobetuAdd Then
            ' Runs on each validation of txtNm1 in add mode, so text typed into YayoiAuxText is
            ' replaced whenever the first name is validated again. In edit mode the loaded value
            ' is kept.
            YayoiAuxText.Text = txtNm1.Text
        End If

    End Sub


    Private Sub txtCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtCd.SansyoSelected
        ' After a code is picked from the lookup, focus moves to the next tab-stop control,
        ' searching nested containers and wrapping past the last control.
        SelectNextControl(sender, True, True, True, True)
    End Sub

    Private Sub radSearchCd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSearchCd.CheckedChanged
        ' Each search radio clears the condition box and copies the IME mode and input format of
        ' the field being searched. Typed conditions then follow the same input rules as that
        ' field.
        If radSearchCd.Checked Then
            txtJoken.Text = ""
            txtJoken.ImeMode = txtCd.ImeMode
            txtJoken.Format = txtCd.Format
        End If
    End Sub

    Private Sub radSearchNm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSearchNm.CheckedChanged
        If radSearchNm.Checked Then
            txtJoken.Text = ""
            txtJoken.ImeMode = txtNm1.ImeMode
            txtJoken.Format = txtNm1.Format
        End If
    End Sub

    Private Sub radSearchKm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSearchKm.CheckedChanged
        If radSearchKm.Checked Then
            txtJoken.Text = ""
            txtJoken.ImeMode = KanaName.ImeMode
            txtJoken.Format = KanaName.Format
        End If
    End Sub

    Private Sub btnUrl_Click(sender As Object, e As EventArgs) Handles btnUrl.Click
        If Trim(txtUrl.Text) <> "" Then
            ' Process.Start hands the text to the shell, so the URL opens in the default
            ' registered application.
            System.Diagnostics.Process.Start(txtUrl.Text)
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnMail.Click
        If Trim(txtMail.Text) <> "" Then
            ' The mailto prefix makes the shell open the default mail client with the address
            ' filled in.
            System.Diagnostics.Process.Start("mailto:" & txtMail.Text)
        End If
    End Sub

    Private Sub btnYoteiKakunin_Click(sender As Object, e As EventArgs) Handles btnYoteiKakunin.Click

        ' Only an empty string is rejected; the schedule form receives whatever billing code text
        ' is present.
        If BillingCustomerCodeBox.Text = "" Then
            MessageBox.Show("請求先コードを指定してください", "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim yf As New FRM_FK17(True, BillingCustomerCodeBox.Text, True)
        yf.ShowDialog(Me)
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
        ' explicitly here.
        yf.Dispose()

    End Sub

    ''' <summary>
    ''' Handles ModifiedChanged for the panel's edit controls, but only while lblMode reads 修正, so
    ''' changes in add mode are ignored. The event fires both when a control becomes modified and
    ''' when it returns to unmodified. Checking Modified therefore switches the mode only on a real
    ''' change. A sender of any type not listed matches no case and is ignored.
    ''' </summary>
    Private Sub txtCd_ModifiedChanged(sender As Object, e As EventArgs) Handles txtNm1.ModifiedChanged, FaxNumber.ModifiedChanged, txtTelno.ModifiedChanged, txtAdr2.ModifiedChanged, txtAdr1.ModifiedChanged, txtPostNo.ModifiedChanged, KanaName.ModifiedChanged, txtRm.ModifiedChanged, txtNm2.ModifiedChanged, txtUrl.ModifiedChanged, txtMail.ModifiedChanged, txtEigTntCd.ModifiedChanged, txtTikuCd.ModifiedChanged, txtBikou.ModifiedChanged, txtBikou3.ModifiedChanged, txtBikou2.ModifiedChanged, txtTokskBnrCd1.ModifiedChanged, cboTokskSyubetu.ModifiedChanged, txtTokskKbn5.ModifiedChanged, txtTokskKbn4.ModifiedChanged, txtTokskKbn3.ModifiedChanged, txtTokskKbn2.ModifiedChanged, txtTokskKbn1.ModifiedChanged, BillingCustomerCodeBox.ModifiedChanged, cboTaxProcFl.ModifiedChanged, cboGenkakeFl.ModifiedChanged, cboTaxHsuFl.ModifiedChanged, cboKngHsuFl.ModifiedChanged, cboTkaSyurui.ModifiedChanged, txtSoufuCd.ModifiedChanged, txtTkaKakeRate.ModifiedChanged, txtTegataSite.ModifiedChanged, YayoiAuxText.ModifiedChanged, cboNhnPrnFl.ModifiedChanged, cboSekPrnFl.ModifiedChanged, cboTesuuryoFl.ModifiedChanged, cboSimeYmd3.ModifiedChanged, cboSimeYmd2.ModifiedChanged, cboSimeYmd1.ModifiedChanged, cboJigyou.ModifiedChanged, BankAccountCodeBox.ModifiedChanged, cboKeisyoNm.ModifiedChanged, cboChuketM.ModifiedChanged, cboChuketD.ModifiedChanged, cboHonketD.ModifiedChanged, cboHonketM.ModifiedChanged, txtBugyoTorisk.ModifiedChanged, txtKaisyuCd1.ModifiedChanged, txtSousaiSirskCd.ModifiedChanged, txtKaisyuCd3.ModifiedChanged, txtKaisyuCd2.ModifiedChanged, txtChuketKaisyuCd.ModifiedChanged, txtYsn_t_gak.ModifiedChanged, txtYsn_r_gak.ModifiedChanged, txtYsn_r_day.ModifiedChanged, txtYsn_t_day.ModifiedChanged, PerInvoiceCollectionCodeBox.ModifiedChanged, MinistryAuxText.ModifiedChanged, txtAdr3.ModifiedChanged, txtAdr4.ModifiedChanged, txtTukaCd.ModifiedChanged, txtGotantou.ModifiedChanged, cboMitPrnFl.ModifiedChanged, txtTokskBnrCd5.ModifiedChanged, txtTokskBnrCd4.ModifiedChanged, txtTokskBnrCd3.ModifiedChanged, txtTokskBnrCd2.ModifiedChanged, cboGaiJyuPrnFl.ModifiedChanged, cboSiyoKbn.ModifiedChanged, cboNyukinGrpKbn.ModifiedChanged, txtIraininNm.ModifiedChanged, txtJidoMeigi.ModifiedChanged, txtJidoKozaNo.ModifiedChanged, txtJidoSitenNm.ModifiedChanged, txtJidoSitenCd.ModifiedChanged, txtJidoBankNm.ModifiedChanged, txtJidoBankCd.ModifiedChanged
        '注意：CLS_TokskData（クラス側）にもModified情報が存在
        '      差異がある場合、クラス側も要見直し
        If lblMode.Text = "修正" Then
            ' Select Case True tests the cases in order and runs only the first type check that
            ' matches the sender.
            Select Case True
                Case TypeOf sender Is GrapeCity.Win.Editors.GcTextBox
                    If DirectCast(sender, GrapeCity.Win.Editors.GcTextBox).Modified Then
                        Call SubChangeMode(MyMode.KobetuEditChanged)
                    End If

                Case TypeOf sender Is GrapeCity.Win.Editors.GcNumber
                    If DirectCast(sender, GrapeCity.Win.Editors.GcNumber).Modified Then
                        Call SubChangeMode(MyMode.KobetuEditChanged)
                    End If

                Case TypeOf sender Is GrapeCity.Win.Editors.GcDateTime
                    If DirectCast(sender, GrapeCity.Win.Editors.GcDateTime).Modified Then
                        Call SubChangeMode(MyMode.KobetuEditChanged)
                    End If

                Case TypeOf sender Is GrapeCity.Win.Editors.GcComboBox
                    If DirectCast(sender, GrapeCity.Win.Editors.GcComboBox).Modified Then
                        Call SubChangeMode(MyMode.KobetuEditChanged)
                    End If

                ' CheckBox has no Modified property here, so any change event counts as an edit.
                Case TypeOf sender Is CheckBox
                    'チェックボックスはチェックされたら無条件に通す
                    Call SubChangeMode(MyMode.KobetuEditChanged)

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Shared by the closing-type, overseas, auto-debit and account-type controls. Only
    ''' radGaikoku_No and radJidoHikiKozaFl_KozaCd change other fields. Every sender, including a
    ''' radio being unchecked, marks the record as changed while in edit mode.
    ''' </summary>
    Private Sub radSiyoOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSimeTuki.CheckedChanged, radSimeTudo.CheckedChanged, radSimeSyu.CheckedChanged, radGaikoku_No.CheckedChanged, AutoDebitRequiredCheck.CheckedChanged, radJidoKozaSyu_Toza.CheckedChanged, radJidoKozaSyu_Futu.CheckedChanged, radJidoHikiKozaFl_KozaCd.CheckedChanged, radJidoHikiKozaFl_Toksk.CheckedChanged

        If TypeOf sender Is Ctl_ColorRadio Then
            If sender Is radGaikoku_No Then
                If DirectCast(sender, Ctl_ColorRadio).Checked Then
                    ' Domestic forces the currency to JPY and locks it. Switching away unlocks the
                    ' box but leaves JPY in place for the user to change.
                    txtTukaCd.Text = "JPY"
                    txtTukaCd.ReadOnly = True
                    txtTukaCd.TabStop = False
                Else
                    txtTukaCd.ReadOnly = False
                    txtTukaCd.TabStop = True
                End If
                '自動引落フラグ
            ElseIf sender Is radJidoHikiKozaFl_KozaCd Then
                ' When radJidoHikiKozaFl_KozaCd is checked, the six bank detail boxes become
                ' read-only, leave the tab order and are cleared. When it is unchecked, they
                ' become editable again with their text kept.
                Dim pReadOnly As Boolean
                If DirectCast(sender, Ctl_ColorRadio).Checked Then
                    pReadOnly = True
                Else
                    pReadOnly = False
                End If
                Dim jidoTexts As Ctl_GcColorText() = {txtJidoBankCd, txtJidoBankNm, txtJidoSitenCd, txtJidoSitenNm, txtJidoKozaNo, txtJidoMeigi}
                For i As Integer = 0 To jidoTexts.Count - 1
                    jidoTexts(i).ReadOnly = pReadOnly
                    jidoTexts(i).TabStop = Not pReadOnly
                    If pReadOnly Then
                        jidoTexts(i).Text = ""
                    End If
                Next
            End If
        End If
        ' Because both radios of a pair raise CheckedChanged, one click can call SubChangeMode
        ' twice. Each call requests the same KobetuEditChanged mode.
        If lblMode.Text = "修正" Then
            Call SubChangeMode(MyMode.KobetuEditChanged)
        End If


    End Sub

    ''' <summary>
    ''' Runs the update on the worker thread. The result is the return value of KousinToksk, or -255
    ''' if it throws.
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        Dim strErr As String = ""

        Try
            ' Preset before the call so that an exception leaves -255 as the result. The exception
            ' is caught here, so the completion handler sees -255 instead of an error.
            e.Result = -255

            Dim lngRet As Integer = -255

            lngRet = KousinToksk()
            e.Result = lngRet

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub

    ''' <summary>
    ''' A result of -255 (an exception during the update) passes the window handle to
    ''' FK01.FK01_FncToTopGamenEx. Otherwise, the panel given by m_curTaisyo is redisplayed: the
    ''' list with False, or the detail panel with an empty code.
    ''' </summary>
    Private Sub bgWorkerKousin_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        Dim strErr As String = ""

        Try
            If CInt(e.Result) = -255 Then
                FK01.FK01_FncToTopGamenEx(Me.Handle, strErr)
            ElseIf m_curTaisyo = enmTaisyo.Itiran Then
                Call ShowItiranPanel(False)
            Else
                Call ShowKobetuPanel("")
            End If

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            ' The busy state is cleared in Finally, which restores the enabled form and default
            ' cursor and ends the progress animation whatever path the handler took.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strErr <> "" Then
                MessageBox.Show(strErr, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
