' Handles the detail-entry side of the supplier registration form: it resets editor controls,
' moves focus or opens lookups on Enter, and loads or creates a record once a code is entered.
' txtCd_Validated is the hub: it checks the code through m_clsSirsk, then either switches to add
' mode or copies m_clsSirsk.myData into the controls and switches to edit mode. Later edits are
' tracked through ModifiedChanged and CheckedChanged handlers, which move the form to the edited
' state only while lblMode shows the edit text that txtCd_Validated sets. Saving runs KousinSirsk
' on a BackgroundWorker.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win

Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001


    ''' <summary>
    ''' Walks the container's child controls and resets each text, number, date and combo editor to
    ''' an empty, editable, tab-stoppable state. It recurses into Panel and GroupBox children, so
    ''' nested editors are reset too. Other control types, such as labels, check boxes and radio
    ''' buttons, are left as they are.
    ''' </summary>
    Private Sub InitContainer(ByRef PI_Container As Control)

        Dim strMsg As String = ""

        Try

            For Each ctl As Control In PI_Container.Controls

                Select Case True

                    Case TypeOf ctl Is GrapeCity.Win.Editors.GcTextBox

                        CType(ctl, GrapeCity.Win.Editors.GcTextBox).Text = ""
                        CType(ctl, GrapeCity.Win.Editors.GcTextBox).ReadOnly = False
                        CType(ctl, GrapeCity.Win.Editors.GcTextBox).TabStop = True

                    Case TypeOf ctl Is GrapeCity.Win.Editors.GcNumber

                        CType(ctl, GrapeCity.Win.Editors.GcNumber).Value = 0
                        CType(ctl, GrapeCity.Win.Editors.GcNumber).ReadOnly = False
                        CType(ctl, GrapeCity.Win.Editors.GcNumber).TabStop = True

                    Case TypeOf ctl Is GrapeCity.Win.Editors.GcDateTime

                        CType(ctl, GrapeCity.Win.Editors.GcDateTime).Text = ""
                        CType(ctl, GrapeCity.Win.Editors.GcDateTime).ReadOnly = False
                        CType(ctl, GrapeCity.Win.Editors.GcDateTime).TabStop = True

                    Case TypeOf ctl Is GrapeCity.Win.Editors.GcComboBox

                        ' A combo with items goes back to its first entry. An empty combo gets -1
                        ' (no selection), because index 0 would not exist.
                        If CType(ctl, GrapeCity.Win.Editors.GcComboBox).Items.Count > 0 Then

                            CType(ctl, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = 0

                        Else

                            CType(ctl, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = -1

                        End If

                        CType(ctl, GrapeCity.Win.Editors.GcComboBox).ReadOnly = False
                        CType(ctl, GrapeCity.Win.Editors.GcComboBox).TabStop = True

                    Case TypeOf ctl Is Panel, TypeOf ctl Is GroupBox

                        Call InitContainer(ctl)

                End Select

            Next

        Catch oExcept As Exception

            ' Frame 0 is this method, so the message names the class and method where the error
            ' was caught. The Finally block shows it only when strMsg is not empty.
            Dim callStack As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = oExcept.Message & vbNewLine & vbNewLine & _
                     callStack.GetMethod.ReflectedType.ToString & vbNewLine & _
                     callStack.GetMethod.Name

        Finally

            If strMsg <> "" Then

                MessageBox.Show(strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Enter on a filled box moves focus to the next control. Enter on an empty box opens the
    ''' lookup as if F4 had been pressed. Both handled boxes are cast to Ctl_GcCdBox, so this
    ''' handler only works for controls of that type.
    ''' </summary>
    Private Sub txtEigTntCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSihskCd.KeyDown, txtEigTntCd.KeyDown
        If e.KeyCode = Keys.Enter Then
            If CType(sender, Control).Text <> "" Then
                Call SelectNextControl(sender, True, True, True, True)
            Else
                CType(sender, Ctl_GcCdBox).ShowSansyo(New System.Windows.Forms.KeyEventArgs(Keys.F4))
            End If
        End If
    End Sub


    ''' <summary>
    ''' Chooses between opening the lookup and moving on when Enter is pressed in a collection-code
    ''' box. For the three numbered boxes, the lookup opens only when the box is empty and its
    ''' matching cboSimeYmd combo is editable. For boxes 2 and 3, the combo must also not be at
    ''' index 0. For example, an empty txtKaisyuCd2 with cboSimeYmd2 at index 0 just moves focus on.
    ''' </summary>
    Private Sub txtKaisyuCd1_KeyDown(sender As Object, e As KeyEventArgs) Handles txtKaisyuCd1.KeyDown, txtKaisyuCd2.KeyDown, txtKaisyuCd3.KeyDown, txtKaisyuCdTudo.KeyDown

        Dim blnF4 As Boolean = False

        If e.KeyCode = Keys.Enter Then

            Select Case True

                ' Select Case True takes the first matching case. A non-empty txtKaisyuCdTudo
                ' matches none of the cases, so blnF4 stays False and focus moves on.
                Case CType(sender, Control).Text = "" And CType(sender, Control) Is txtKaisyuCdTudo
                    blnF4 = True

                Case CType(sender, Control) Is txtKaisyuCd1
                    If CType(sender, Control).Text = "" And cboSimeYmd1.ReadOnly = False Then
                        blnF4 = True
                    End If

                Case CType(sender, Control) Is txtKaisyuCd2
                    If CType(sender, Control).Text = "" And cboSimeYmd2.ReadOnly = False And cboSimeYmd2.SelectedIndex <> 0 Then
                        blnF4 = True
                    End If

                Case CType(sender, Control) Is txtKaisyuCd3
                    If CType(sender, Control).Text = "" And cboSimeYmd3.ReadOnly = False And cboSimeYmd3.SelectedIndex <> 0 Then
                        blnF4 = True
                    End If


            End Select

            If blnF4 Then
                CType(sender, Ctl_GcCdBox).ShowSansyo(New System.Windows.Forms.KeyEventArgs(Keys.F4))
            Else
                SelectNextControl(sender, True, True, True, True)
            End If

        End If

    End Sub


    Private Sub txtCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCd.KeyDown

        If e.KeyCode = Keys.Enter Then
            If txtCd.Text <> "" Then
                Call SelectNextControl(txtCd, True, True, True, True)
            Else
                txtCd.ShowSansyo(New System.Windows.Forms.KeyEventArgs(Keys.F4))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs after a supplier code is entered. CheckCd_Lower and GetOneSirsk decide whether the form
    ''' goes into add mode for a new code or loads the existing record for editing. strMsg is also
    ''' handed to both m_clsSirsk calls, so any text it holds at exit is shown by the Finally block.
    ''' </summary>
    Private Sub txtCd_Validated(sender As Object, e As EventArgs) Handles txtCd.Validated

        Dim strMsg As String = ""

        Try

            ' An empty code does nothing, so leaving a blank code box does not start a lookup.
            If txtCd.Text = "" Then Return

            ' ReadOnly is set once a record has been opened for add or edit. Validating again then
            ' only returns focus to the name field, without repeating the lookup.
            If txtCd.ReadOnly = True Then
                ActiveControl = txtNm1
                Return
            End If

            ' Disables the form and shows a wait cursor during the lookup. The Finally block
            ' restores both on every exit path, including each early Return below.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            'コード入力後処理

            If txtCd.ReadOnly Then Return

            Dim ret As Integer = m_clsSirsk.CheckCd_Lower(txtCd.Text, strMsg)

            If ret < 0 Then

                ' -100 means a code that differs only in letter case is already registered. The
                ' box is cleared and refocused so another code can be typed. Other negative
                ' results return silently, leaving any strMsg text for the Finally block.
                If ret = -100 Then
                    MessageBox.Show("大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません", "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtCd.Text = ""
                    ActiveControl = txtCd
                End If

                Return

            End If

            ret = m_clsSirsk.GetOneSirsk(txtCd.Text, strMsg, MstDef.defFindSiyoKbn.All)

            ' A negative result from the record fetch aborts, and the form stays in its current
            ' state.
            If ret < 0 Then
                Return
            End If

            If ret = 15 Then
                'Not Found/15:新規登録

                If m_kengenAdd = False Then

                    ' Without add permission, the code box stays editable and the body panel is
                    ' not opened, so the user can only enter an existing code.
                    MessageBox.Show("追加権限がないので新しい仕入先は登録できません", "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return

                Else

                    ' This exact code is refused for new records, with the message shown, before
                    ' any add-mode setup runs.
                    If txtCd.Text = "99999999999999" Then
                        MessageBox.Show("99999999999999 はシステムで使用するため登録できません", "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return
                    End If

                    lblMode.Visible = True
                    txtCd.ReadOnly = True
                    pnlKobetuBody.Enabled = True
                    Me.Enabled = True
                    Me.Cursor = Cursors.Default
                    pnlKobetuBody.Visible = True
                    ActiveControl = txtNm1

                    ' In add mode, the payment-destination code defaults to the supplier's own
                    ' code.
                    txtSihskCd.Text = txtCd.Text

                    SubChangeMode(MyMode.KobetuAdd)

                End If


            Else

                ' Without view permission, nothing is loaded and the code is cleared. Without edit
                ' permission, the record still loads, but a warning says changes cannot be saved.
                If m_kengenHyj = False Then

                    MessageBox.Show("権限が無いので表示できません", "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtCd.Text = ""
                    ActiveControl = txtCd
                    Return

                Else

                    If m_kengenEdt = False Then
                        MessageBox.Show("修正権限がないので修正後の登録はできません", "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                End If

                pnlKobetuBody.Visible = True
                ' lblMode.Text is set to the edit text before the fields are filled. As a result,
                ' the ModifiedChanged and CheckedChanged handlers that fire while loading may
                ' already call SubChangeMode(KobetuEditChanged). The SubChangeMode(KobetuEdit)
                ' call at the end puts the form back into the plain edit mode.
                lblMode.Text = "修正"

                lblMode.BackColor = FK01.gcolorModeEdt
                lblMode.Visible = True

                With m_clsSirsk.myData
                    txtCd.ReadOnly = True
                    txtNm1.Text = Trim(.NM1)
                    txtNm2.Text = Trim(.NM2)
                    txtKeisyoNm.Text = Trim(.KEISYO_NM)
                    cboKeisyoNm.Text = Trim(.KEISYO_NM)
                    txtRm.Text = Trim(.RM)
                    txtKm.Text = Trim(.KM)

                    txtTukaCd.Text = Trim(.TUKA_CD)

                    ' The handler is called directly because setting Checked to a value it already
                    ' has does not raise CheckedChanged. Only a call with radGaikoku_No applies
                    ' its branch, which locks the currency to JPY. A call with radGaikoku_Yes only
                    ' reaches the mode-change part.
                    If .GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                        radGaikoku_Yes.Checked = True
                        radSiyoOn_CheckedChanged(radGaikoku_Yes, Nothing)
                    Else
                        radGaikoku_No.Checked = True
                        radSiyoOn_CheckedChanged(radGaikoku_No, Nothing)
                    End If

                    txtPostNo.Text = Trim(.POST_NO)
                    txtAdr1.Text = Trim(.ADR1)
                    txtAdr2.Text = Trim(.ADR2)
                    txtAdr3.Text = Trim(.ADR3)
                    txtAdr4.Text = Trim(.ADR4)
                    txtTelno.Text = Trim(.TELNO)
                    txtFaxno.Text = Trim(.FAXNO)
                    txtMail.Text = Trim(.MAIL)
                    txtUrl.Text = Trim(.URL)
                    txtBikou.Text = Trim(.BIKOU)
                    txtBikou2.Text = Trim(.BIKOU2)
                    txtBikou3.Text = Trim(.BIKOU3)

                    FK04_GetComboSelectIndex(cboSiyoKbn, .SIYO_KBN, True, 0, 0)

                    txtSirskKbn1.Text = Trim(.SIRSK_KBN1)
                    txtSirskKbn2.Text = Trim(.SIRSK_KBN2)
                    txtSirskKbn3.Text = Trim(.SIRSK_KBN3)
                    txtSirskKbn4.Text = Trim(.SIRSK_KBN4)
                    txtSirskKbn5.Text = Trim(.SIRSK_KBN5)
                    FK04_GetComboSelectIndex(cboJigyou, .JIGYOU_CD, True, 0, 0)
                    txtSirskBnrCd1.Text = Trim(.SIRSK_BNR_CD1)
                    lblSirskBnrNm1.Text = Trim(.SIRSK_BNR_NM1)
                    txtSirskBnrCd2.Text = Trim(.SIRSK_BNR_CD2)
                    lblSirskBnrNm2.Text = Trim(.SIRSK_BNR_NM2)
                    txtSirskBnrCd3.Text = Trim(.SIRSK_BNR_CD3)
                    lblSirskBnrNm3.Text = Trim(.SIRSK_BNR_NM3)
                    txtSirskBnrCd4.Text = Trim(.SIRSK_BNR_CD4)
                    lblSirskBnrNm4.Text = Trim(.SIRSK_BNR_NM4)
                    txtSirskBnrCd5.Text = Trim(.SIRSK_BNR_CD5)
                    lblSirskBnrNm5.Text = Trim(.SIRSK_BNR_NM5)
                    txtEigTntCd.Text = Trim(.EIG_TNT_CD)
                    lblTanRm.Text = Trim(.EIG_TNT_RM)
                    ' The stored value is used as the combo index directly, unlike the other
                    ' combos, which go through FK04_GetComboSelectIndex.
                    cboSirskSyubetu.SelectedIndex = .SIRSK_SYUBETU
                    txtTikuCd.Text = Trim(.TIKU_CD)
                    lblTikuRm.Text = Trim(.TIKU_NM)

                    If .OYA_FL = FKDef.genmOyaFl.Oya Then
                        chkOyaFl.Checked = True
                    Else
                        chkOyaFl.Checked = False
                    End If

                    txtSihskCd.Text = Trim(.SIHSK_CD)
                    lblSihskRm.Text = Trim(.SIHSK_RM)

                    ' A close type of 0 selects radSimeTuki and genmSimeType.Syu selects
                    ' radSimeSyu. Any other value, including unexpected ones, falls through to
                    ' radSimeTudo.
                    If .SIME_TYPE = 0 Then
                        radSimeTuki.Checked = True
                    ElseIf .SIME_TYPE = FKDef.genmSimeType.Syu Then
                        radSimeSyu.Checked = True
                    Else
                        radSimeTudo.Checked = True
                    End If

                    ' The collection codes and their names are assigned without Trim, unlike most
                    ' of the text fields.
                    txtKaisyuCdTudo.Text = .KAISYU_CD_TUDO
                    txtKaisyuCdTudo.m_Rm = .KAISYU_NM_TUDO

                    FK04_GetComboSelectIndex(cboSimeYmd1, .SIME_YMD1, True, 0, 1)
                    txtKaisyuCd1.Text = .KAISYU_CD1
                    txtKaisyuCd1.m_Rm = .KAISYU_NM1
                    FK04_GetComboSelectIndex(cboSimeYmd2, .SIME_YMD2, True, 0, 1)
                    txtKaisyuCd2.Text = .KAISYU_CD2
                    txtKaisyuCd2.m_Rm = .KAISYU_NM2
                    FK04_GetComboSelectIndex(cboSimeYmd3, .SIME_YMD3, True, 0, 1)
                    txtKaisyuCd3.Text = .KAISYU_CD3
                    txtKaisyuCd3.m_Rm = .KAISYU_NM3

                    lblShaSim.Text = CreateSeiqSimString(.SHA_SIM_YMD, .SHA_FL)

                    FK04_GetComboSelectIndex(cboTaxProcFl, .TAX_PROC_FL, True, 0, 0)
                    FK04_GetComboSelectIndex(cboGenkakeFl, .GENKAKE_FL, True, 0, 0)
                    FK04_GetComboSelectIndex(cboTaxHsuFl, .TAX_HSU_FL, True, 0, 0)
                    FK04_GetComboSelectIndex(cboKngHsuFl, .KNG_HSU_FL, True, 0, 0)
                    FK04_GetComboSelectIndex(cboTkaSyurui, .TKA_SYURUI, True, 0, 0)


                    txtTkaKakeRate.Value = .TKA_KAKE_RATE

                    txtGotantou.Text = Trim(.GOTANTOU)
                    FK04_GetComboSelectIndex(cboChuPrnFl, .CHU_PRN_FL, True, 0, 0)
                    FK04_GetComboSelectIndex(cboTesuuryoFl, .TESUURYO_FL, True, 0, 0)
                    txtTegataSite.Value = .TEGATA_SITE
                    txtKozaCd.Text = Trim(.KOZA_CD)
                    lblKozaNm.Text = Trim(.KOZA_NM)
                    txtSousaiTokskCd.Text = Trim(.SOUSAI_TOKSK_CD)
                    lblSousaiTokskRm.Text = Trim(.SOUSAI_TOKSK_RM)
                    txtYayoiHjo.Text = .YAYOI_HJO
                    txtDaijinHjo.Text = Trim(.DAIJIN_HJO)
                    txtBugyoTorisk.Text = Trim(.BUGYO_TORISK)

                    If .FB_FL = FKDef.genmFbFl.Suru Then
                        chkFbFl.Checked = True
                    Else
                        chkFbFl.Checked = False
                    End If

                    txtFbBankCd.Text = Trim(.FB_BANK_CD)
                    txtFbBankNm.Text = Trim(.FB_BANK_NM)
                    txtFbBankkn.Text = Trim(.FB_BANK_KN)
                    txtFbSitenCd.Text = Trim(.FB_SITEN_CD)
                    txtFbSitenNm.Text = Trim(.FB_SITEN_NM)
                    txtFbSitenKn.Text = Trim(.FB_SITEN_KN)
                    txtFbKozaNo.Text = Trim(.FB_KOZA_NO)
                    FK04_GetComboSelectIndex(cboFbKozaSyu, .FB_KOZA_SYU, True, 0, 0)
                    txtFbKozaKn.Text = Trim(.FB_KOZA_KN)
                    FK04_GetComboSelectIndex(cboFbTakoFl, .FB_TAKO_FL, True, 0, 0)
                    FK04_GetComboSelectIndex(cboFbTesuryoFl, .FB_TESURYO_FL, True, 0, 0)
                    txtFbTesuryo.Value = .FB_TESURYO

                    FK04_GetComboSelectIndex(cboFbFuriHouFl, .FB_FURI_HOU_FL, True, 0, 0)


                    lblMntYmd.Text = .MNT_YMD
                    lblInpman.Text = .INPMAN
                    ' The counter is shown with the "回" suffix added after the number.
                    lblCnter.Text = .CNTER & "回"

                End With

                ' Called only after every field has been filled from myData and before the final
                ' mode change, so that loading itself is not left counted as a user edit.
                InitKobetuModified()

                Me.Enabled = True
                Me.Cursor = Cursors.Default

                pnlKobetuBody.Visible = True
                ActiveControl = txtNm1

                '' 修正処理
                SubChangeMode(MyMode.KobetuEdit)


            End If

        Catch oExcept As Exception

            Dim callStack As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = oExcept.Message & vbNewLine & vbNewLine & _
                     callStack.GetMethod.ReflectedType.ToString & vbNewLine & _
                     callStack.GetMethod.Name

        Finally

            If strMsg <> "" Then

                MessageBox.Show(strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Me.Enabled = True
            Me.Cursor = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' If the short name is blank or whitespace only, it is copied from Name 1. In add mode,
    ''' txtYayoiHjo is overwritten with Name 1 every time Name 1 is validated. In edit mode,
    ''' txtYayoiHjo is left as it is.
    ''' </summary>
    Private Sub txtKobetuNm1_Validated(sender As Object, e As EventArgs) Handles txtNm1.Validated

        If Trim(txtRm.Text) = "" Then
            txtRm.Text = txtNm1.Text
        End If

        If m_mode = MyMode.KobetuAdd Then
            txtYayoiHjo.Text = txtNm1.Text
        End If

    End Sub

    ''' <summary>
    ''' After a code is picked in the lookup, focus moves on just as it does after typing a code and
    ''' pressing Enter.
    ''' </summary>
    Private Sub txtCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtCd.SansyoSelected

        SelectNextControl(sender, True, True, True, True)

    End Sub
    ''' <summary>
    ''' Each search radio clears the condition box and copies the IME mode and input format of the
    ''' field being searched. This way, text typed under the previous field's format is not carried
    ''' into the new search.
    ''' </summary>
    Private Sub radSearchCd_CheckedChanged(sender As Object, e As EventArgs) Handles radSearchCd.CheckedChanged

        If radSearchCd.Checked Then

            txtJoken.Text = ""
            txtJoken.ImeMode = txtCd.ImeMode
            txtJoken.Format = txtCd.Format

        End If

    End Sub
    Private Sub radSearchNm_CheckedChanged(sender As Object, e As EventArgs) Handles radSearchNm.CheckedChanged

        If radSearchNm.Checked Then

            txtJoken.Text = ""
            txtJoken.ImeMode = txtNm1.ImeMode
            txtJoken.Format = txtNm1.Format

        End If

    End Sub

    Private Sub radSearchKm_CheckedChanged(sender As Object, e As EventArgs) Handles radSearchKm.CheckedChanged

        If radSearchKm.Checked Then

            txtJoken.Text = ""
            txtJoken.ImeMode = txtKm.ImeMode
            txtJoken.Format = txtKm.Format

        End If

    End Sub

    ''' <summary>
    ''' Opens the URL through the shell's default handler. Any failure to launch is ignored without
    ''' a message.
    ''' </summary>
    Private Sub btnUrl_Click(sender As Object, e As EventArgs) Handles btnUrl.Click

        Try
            If Trim(txtUrl.Text) <> "" Then
                Process.Start(txtUrl.Text)
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnMail.Click

        Try
            If Trim(txtMail.Text) <> "" Then
                ' Prefixes the address with mailto: so the shell opens the default mail client. As
                ' with the URL button, launch errors are ignored.
                Process.Start("mailto:" & txtMail.Text)
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub btnYoteiKakunin_Click(sender As Object, e As EventArgs) Handles btnYoteiKakunin.Click

        ' A payment-destination code is required, because it is passed to FRM_FK17.
        If txtSihskCd.Text = "" Then
            MessageBox.Show("支払先コードを指定してください", "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The dialog is shown modally with this form as its owner and is disposed as soon as it
        ' closes.
        Dim sansyo As New FRM_FK17(False, txtSihskCd.Text, True)

        sansyo.ShowDialog(Me)
        sansyo.Dispose()
    End Sub

    ''' <summary>
    ''' Marks an opened record as changed when any listed field reports a modification. It acts only
    ''' while lblMode shows the edit text, so changes made in add mode or while no record is open do
    ''' not change the mode. ModifiedChanged also fires when a Modified flag is reset to False; the
    ''' Modified = True checks ignore those calls.
    ''' </summary>
    Private Sub txtCd_ModifiedChanged(sender As Object, e As EventArgs) _
    Handles txtNm1.ModifiedChanged, txtNm2.ModifiedChanged, txtRm.ModifiedChanged, txtKm.ModifiedChanged, cboKeisyoNm.ModifiedChanged, txtTukaCd.ModifiedChanged, _
            txtPostNo.ModifiedChanged, txtAdr1.ModifiedChanged, txtAdr2.ModifiedChanged, txtAdr3.ModifiedChanged, txtAdr4.ModifiedChanged, _
            txtTelno.ModifiedChanged, txtFaxno.ModifiedChanged, txtMail.ModifiedChanged, txtUrl.ModifiedChanged, txtBikou.ModifiedChanged, txtBikou2.ModifiedChanged, txtBikou3.ModifiedChanged, _
            cboSiyoKbn.ModifiedChanged, txtSirskKbn1.ModifiedChanged, txtSirskKbn2.ModifiedChanged, txtSirskKbn3.ModifiedChanged, txtSirskKbn4.ModifiedChanged, txtSirskKbn5.ModifiedChanged, cboJigyou.ModifiedChanged, _
            txtSirskBnrCd1.ModifiedChanged, txtSirskBnrCd2.ModifiedChanged, txtSirskBnrCd3.ModifiedChanged, txtSirskBnrCd4.ModifiedChanged, txtSirskBnrCd5.ModifiedChanged, _
            txtEigTntCd.ModifiedChanged, txtTikuCd.ModifiedChanged, txtSihskCd.ModifiedChanged, _
            cboSimeYmd1.ModifiedChanged, txtKaisyuCdTudo.ModifiedChanged, txtKaisyuCd1.ModifiedChanged, cboSimeYmd2.ModifiedChanged, txtKaisyuCd2.ModifiedChanged, cboSimeYmd3.ModifiedChanged, txtKaisyuCd3.ModifiedChanged, _
            cboTaxProcFl.ModifiedChanged, cboGenkakeFl.ModifiedChanged, cboTaxHsuFl.ModifiedChanged, _
            cboKngHsuFl.ModifiedChanged, cboTkaSyurui.ModifiedChanged, txtTkaKakeRate.ModifiedChanged, _
            txtGotantou.ModifiedChanged, cboChuPrnFl.ModifiedChanged, cboTesuuryoFl.ModifiedChanged, txtTegataSite.ModifiedChanged, txtKozaCd.ModifiedChanged, _
            txtSousaiTokskCd.ModifiedChanged, txtYayoiHjo.ModifiedChanged, txtDaijinHjo.ModifiedChanged, txtBugyoTorisk.ModifiedChanged, txtFbBankCd.ModifiedChanged, txtFbBankNm.ModifiedChanged, txtFbBankkn.ModifiedChanged, txtFbSitenCd.ModifiedChanged, txtFbSitenNm.ModifiedChanged, txtFbSitenKn.ModifiedChanged, _
            txtFbKozaNo.ModifiedChanged, cboFbTakoFl.ModifiedChanged, cboFbKozaSyu.ModifiedChanged, txtFbKozaKn.ModifiedChanged, cboFbTesuryoFl.ModifiedChanged, txtFbTesuryo.ModifiedChanged, cboFbFuriHouFl.ModifiedChanged

        If lblMode.Text = "修正" Then

            Select Case True
                Case TypeOf sender Is GrapeCity.Win.Editors.GcTextBox
                    If CType(sender, GrapeCity.Win.Editors.GcTextBox).Modified = True Then
                        SubChangeMode(MyMode.KobetuEditChanged)
                        Exit Sub
                    End If
                Case TypeOf sender Is GrapeCity.Win.Editors.GcNumber
                    If CType(sender, GrapeCity.Win.Editors.GcNumber).Modified = True Then
                        SubChangeMode(MyMode.KobetuEditChanged)
                        Exit Sub
                    End If
                Case TypeOf sender Is GrapeCity.Win.Editors.GcDateTime
                    If CType(sender, GrapeCity.Win.Editors.GcDateTime).Modified = True Then
                        SubChangeMode(MyMode.KobetuEditChanged)
                        Exit Sub
                    End If
                Case TypeOf sender Is GrapeCity.Win.Editors.GcComboBox
                    If CType(sender, GrapeCity.Win.Editors.GcComboBox).Modified = True Then
                        SubChangeMode(MyMode.KobetuEditChanged)
                        Exit Sub
                    End If
                Case TypeOf sender Is CheckBox
                    SubChangeMode(MyMode.KobetuEditChanged)
                    Exit Sub
            End Select


        End If

    End Sub

    Private Sub radSiyoOn_CheckedChanged(sender As Object, e As EventArgs) Handles radGaikoku_No.CheckedChanged, radSimeSyu.CheckedChanged, radSimeTuki.CheckedChanged, radSimeTudo.CheckedChanged

        ' Only radGaikoku_No drives the currency box. When it becomes checked, the currency is
        ' forced to JPY and locked. When it becomes unchecked, the box is editable and in the tab
        ' order again.
        If CType(sender, Ctl_ColorRadio) Is radGaikoku_No Then


            If CType(sender, Ctl_ColorRadio).Checked = True Then
                txtTukaCd.Text = "JPY"
                txtTukaCd.ReadOnly = True
                txtTukaCd.TabStop = False
            Else
                txtTukaCd.ReadOnly = False
                txtTukaCd.TabStop = True

            End If
        End If

        ' Each handled radio fires both when it is checked and when it is unchecked. In edit mode,
        ' any switch of the domestic/foreign or close-type option marks the record as changed.
        If lblMode.Text = "修正" Then
            SubChangeMode(MyMode.KobetuEditChanged)
        End If

    End Sub

    ''' <summary>
    ''' 更新処理
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork

        Try

            ' The result is preset to -255, so if KousinSirsk throws, the exception is swallowed
            ' and the worker reports -255 instead of a save result.
            e.Result = -255

            Dim ret As Integer = -255

            ret = KousinSirsk()

            e.Result = ret

        Catch ex As Exception

        End Try

    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub

End Class
