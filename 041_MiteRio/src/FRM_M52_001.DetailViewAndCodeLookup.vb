' Drives the product detail pane of FRM_M52_001. KobetuInitContorl resets the pane to a hidden
' new-entry state, and txtCd_Validated looks up the typed code through m_clsHin. A GetHin result
' of 15 opens the pane for adding, and any other non-negative result fills every field from the
' first row of m_hinData for editing. lblMode.Text acts as shared state: the ModifiedChanged and
' radSiyoOn handlers only raise the mode to KobetuEditChanged while it reads "修正". Focus leaves
' txtCd through Enter or a lookup pick, and that is what fires validation; saving runs KousinHin
' on bgWorkerKousin and returns its integer through e.Result.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors


Partial Class FRM_M52_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Returns the pane to the new-entry state: hidden, with the code editable.
    ''' ClearControlOnContainer empties the text, number and combo controls. Labels, radio buttons,
    ''' the picture and the check box are set one by one here, because the recursive clear leaves
    ''' those control types alone. Combo defaults come from global settings. InitKobetuModified runs
    ''' only after every default is in place.
    ''' </summary>
    Private Sub KobetuInitContorl()

        ' The label keeps the text "新規" while hidden. txtCd_Validated changes it to "修正" on a hit,
        ' and the edit-tracking handlers test for exactly that text, so resetting it here turns
        ' edit tracking off until the next successful lookup.
        lblMode.Text = "新規"
        lblMode.BackColor = gcolorModeNew
        lblMode.Visible = False

        pnlKobetuBody.Visible = False
        Call ClearControlOnContainer(pnlKobetuBody)

        txtCd.Text = ""
        txtCd.ReadOnly = False
        radSiyoOn.Checked = True
        lblKouseiNm.Text = "関係なし"
        ' cboJigyou is preset to the login value only when gunyKNSK_INIT_JIGYOU is LoginJigyou;
        ' otherwise this method does not touch it.
        If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
            FK04_GetComboSelectIndex(cboJigyou, gstrInpJigyou)
        End If

        ' The default is whichever position GetValListIdx returns for value 1 in m_listZaikoYouhi,
        ' not a fixed index.
        cboZaikoYouhi.SelectedIndex = MstDef.GetValListIdx(m_listZaikoYouhi, 1)

        lblSoukoRm.Text = ""
        txtHinBnrCd1.Text = ""
        lblHinBnrNm1.Text = ""
        txtHinBnrCd2.Text = ""
        lblHinBnrNm2.Text = ""
        txtHinBnrCd3.Text = ""
        lblHinBnrNm3.Text = ""
        txtHinBnrCd4.Text = ""
        lblHinBnrNm4.Text = ""
        txtHinBnrCd5.Text = ""
        lblHinBnrNm5.Text = ""
        txtHinBnrCd6.Text = ""
        lblHinBnrNm6.Text = ""

        picHinGazo.ImageLocation = ""
        picHinGazo.Image = Nothing
        txtGazoPath.Text = ""


        ' The chkSyokeihiFl section and pnlKobetu4_Kamoku are shown only when gunyMIHARAI_OPTION
        ' is Ari and gunyKAIKEI_SOFT is Yayoi, Bugyo_i or Daijin. Every other combination hides
        ' the title, the check box and the panel.
        If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
            If gunyKAIKEI_SOFT = genmKaikeiSoft.Yayoi Or gunyKAIKEI_SOFT = genmKaikeiSoft.Bugyo_i Or _
                                                         gunyKAIKEI_SOFT = genmKaikeiSoft.Daijin Then
                lblSyokeihiTitle.Visible = True
                chkSyokeihiFl.Visible = True
                chkSyokeihiFl.Enabled = True
                chkSyokeihiFl.BackColor = System.Drawing.Color.Transparent
                chkSyokeihiFl.Checked = False
                ' The handler is called directly with Nothing arguments so its dependent controls
                ' match the unchecked state. Assigning a value Checked already holds would not
                ' raise CheckedChanged by itself.
                chkSyokeihiFl_CheckedChanged(Nothing, Nothing)
                pnlKobetu4_Kamoku.Visible = True

                ' Only the text-box pair that matches gunyKAIKEI_SOFT stays visible. The Yayoi and
                ' Daijin pairs are moved to the Top of the Bugyo pair, so whichever pair shows
                ' sits in the same place, and the Bugyo pair keeps its designed position.
                Select Case gunyKAIKEI_SOFT
                    Case genmKaikeiSoft.Yayoi
                        txtBugyoKariKmk.Visible = False
                        txtBugyoKariHjo.Visible = False
                        txtDaijinKariKmk.Visible = False
                        txtDaijinKariHjo.Visible = False
                        txtYayoiKariKmk.Visible = True
                        txtYayoiKariHjo.Visible = True
                        txtYayoiKariKmk.Top = txtBugyoKariKmk.Top
                        txtYayoiKariHjo.Top = txtBugyoKariHjo.Top

                    Case genmKaikeiSoft.Daijin
                        txtBugyoKariKmk.Visible = False
                        txtBugyoKariHjo.Visible = False
                        txtYayoiKariKmk.Visible = False
                        txtYayoiKariHjo.Visible = False
                        txtDaijinKariKmk.Visible = True
                        txtDaijinKariHjo.Visible = True
                        txtDaijinKariKmk.Top = txtBugyoKariKmk.Top
                        txtDaijinKariHjo.Top = txtBugyoKariHjo.Top

                    Case genmKaikeiSoft.Bugyo_i
                        txtBugyoKariKmk.Visible = True
                        txtBugyoKariHjo.Visible = True
                        txtYayoiKariKmk.Visible = False
                        txtYayoiKariHjo.Visible = False
                        txtDaijinKariKmk.Visible = False
                        txtDaijinKariHjo.Visible = False

                    Case Else
                        pnlKobetu4_Kamoku.Visible = False
                End Select
            Else
                lblSyokeihiTitle.Visible = False
                chkSyokeihiFl.Visible = False
                pnlKobetu4_Kamoku.Visible = False
            End If
        Else
            lblSyokeihiTitle.Visible = False
            chkSyokeihiFl.Visible = False
            pnlKobetu4_Kamoku.Visible = False
        End If

        ' FK04_GetComboSelectIndex presets these combos from global defaults. txtCd_Validated uses
        ' the same helper to select the stored values of a loaded record.
        FK04_GetComboSelectIndex(cboKazeiUricd, gunyKAZEI_URI_CD)
        FK04_GetComboSelectIndex(cboKazeiSircd, gunyKAZEI_SIR_CD)
        FK04_GetComboSelectIndex(cboTanaHou, gunyTANA_HOU)
        FK04_GetComboSelectIndex(cboGenkaHou, gunyGENKA_HOU)
        cboKakerituYouhi.SelectedIndex = MstDef.GetValListIdx(m_listKakerituYouhi, 1)


        lblTokskRm.Text = ""
        lblSirskRm.Text = ""
        lblMntYmd.Text = ""
        lblInpman.Text = ""
        ' The counter uses the same "回" suffix that txtCd_Validated appends to CNTER, so a new
        ' record shows zero.
        lblCnter.Text = "0回"

        ' The unit-price flag and all case-price fields start hidden. txtCd_Validated still loads
        ' their values when editing.
        lblTankaFl.Visible = False
        cboTankaFl.Visible = False

        lblCaseTanka.Visible = False
        lblCaseNuki.Visible = False
        lblCaseKomi.Visible = False
        txtHgenCaseTnkNuki.Visible = False
        txtHgenCaseTnkKomi.Visible = False
        txtHuriCaseTnkNuki.Visible = False
        txtHuriCaseTnkKomi.Visible = False
        txtHsirCaseTnkNuki.Visible = False
        txtHsirCaseTnkKomi.Visible = False


        'VGエラーチェック
        Call InitKobetuModified()

    End Sub

    ''' <summary>
    ''' Clears a Panel or GroupBox recursively. Each GcTextBox gets an empty string, each GcNumber
    ''' gets 0, each GcComboBox gets its first item, and nested Panel or GroupBox controls are
    ''' walked the same way. Any other container type passed in is ignored, as are labels, check
    ''' boxes, radio buttons and other control types inside. Example: a GroupBox inside
    ''' pnlKobetuBody that holds a GcNumber ends with Value 0 after one call on pnlKobetuBody.
    ''' </summary>
    Private Sub ClearControlOnContainer(ByRef PI_Container As Control)
        If TypeOf PI_Container Is Panel Or TypeOf PI_Container Is GroupBox Then
            For Each obj As Control In PI_Container.Controls
                If TypeOf obj Is GcTextBox Then
                    CType(obj, GcTextBox).Text = ""
                ElseIf TypeOf obj Is GcNumber Then
                    CType(obj, GcNumber).Value = 0
                ElseIf TypeOf obj Is GcComboBox Then
                    ' An empty combo is skipped, because index 0 would be out of range.
                    If CType(obj, GcComboBox).Items.Count > 0 Then
                        CType(obj, GcComboBox).SelectedIndex = 0
                    End If
                ElseIf TypeOf obj Is Panel Or TypeOf obj Is GroupBox Then
                    ' The recursion depth follows the nesting of panels and group boxes, so
                    ' controls at any depth are reached.
                    Call ClearControlOnContainer(obj)
                Else

                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Enter with a code present moves focus on, which raises Validated and runs the lookup. Enter
    ''' on an empty box opens the reference list instead.
    ''' </summary>
    Private Sub txtCd_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCd.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txtCd.Text <> "" Then
                '次のコントロールにカーソル移動
                Me.SelectNextControl(txtCd, True, True, True, True)

            Else
                ' A synthetic F4 key event is passed so ShowSansyo acts as if F4 had been pressed.
                Call txtCd.ShowSansyo(New KeyEventArgs(Keys.F4))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the typed code into an add or edit session. First it rejects a code that differs only
    ''' in letter case from a stored one, then it queries by the code and branches on GetHin's
    ''' result. Every Exit Sub inside Try still passes through Finally. Finally shows strErrMsg if
    ''' anything filled it and always re-enables the form with the default cursor.
    ''' </summary>
    Private Sub txtCd_Validated(sender As Object, e As EventArgs) Handles txtCd.Validated
        Dim strErrMsg$ = ""

        Try
            ' An empty code does nothing, so tabbing through the box without typing opens no
            ' session.
            If txtCd.Text = "" Then Exit Sub
            ' The code is locked read-only after a lookup succeeds, so later validations only pass
            ' focus to txtNm1 and do not query again.
            If txtCd.ReadOnly Then
                Me.ActiveControl = txtNm1
                Exit Sub
            End If

            ' The form is disabled with a wait cursor while querying, so no other input can
            ' arrive. Finally undoes both.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '小文字大文字検索
            Dim errval As Integer = m_clsHin.CheckCd_Lower(txtCd.Text, strErrMsg)
            ' Only -100, the case-clash result, gets its own message and clears the code. Any
            ' other negative result exits quietly, and Finally shows whatever message
            ' CheckCd_Lower left in strErrMsg.
            If errval < 0 Then
                If errval = -100 Then
                    MessageBox.Show("大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません",
                        "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtCd.Text = ""
                    Me.ActiveControl = txtCd
                End If
                Exit Sub
            End If

            'コードで検索
            m_clsHin.m_Joken.Initialize()
            ' Initialize clears earlier conditions before Cd1 and Cd2 both receive the typed code,
            ' so nothing from a previous search carries over.
            m_clsHin.m_Joken.Cd1 = txtCd.Text
            m_clsHin.m_Joken.Cd2 = txtCd.Text
            errval = m_clsHin.GetHin(m_hinData, strErrMsg)
            ' A negative GetHin result leaves the pane as it is. Finally shows its message, if
            ' any.
            If errval < 0 Then
                Exit Sub
            End If

            ' Result 15 leads to add mode; any other non-negative result leads to edit mode.
            Select Case errval
                Case 15
                    '追加権限の確認
                    If m_kengenAdd = False Then
                        MessageBox.Show("追加権限がないので新しい商品は登録できません", "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtCd.Text = ""
                        Me.ActiveControl = txtCd
                        Exit Sub
                    End If

                    ' Add mode does not change lblMode's text, so the edit-tracking handlers stay
                    ' inactive. The code is locked so it cannot change during entry.
                    lblMode.Visible = True
                    txtCd.ReadOnly = True
                    pnlKobetuBody.Enabled = True
                    Me.Enabled = True
                    Me.Cursor = Cursors.Default
                    pnlKobetuBody.Visible = True
                    Me.ActiveControl = txtNm1
                    Call SubChangeMode(MyMode.KobetuAdd)

                ' Viewing requires m_kengenHyj; without it the code is cleared and nothing loads.
                ' Lacking m_kengenEdt only shows a warning, and the record still loads.
                Case Else
                    '修正権限の確認
                    If m_kengenHyj = False Then
                        MessageBox.Show("権限が無いので表示できません", "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtCd.Text = ""
                        Me.ActiveControl = txtCd
                        Exit Sub
                    End If

                    If m_kengenEdt = False Then
                        MessageBox.Show("修正権限がないので修正後の登録はできません", "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    ' lblMode becomes "修正" before the fields are filled. The assignments below can
                    ' therefore raise ModifiedChanged or radSiyoOn's handler while the edit-mode
                    ' test already passes. The SubChangeMode(MyMode.KobetuEdit) call after loading
                    ' sets the mode last.
                    pnlKobetuBody.Visible = True
                    lblMode.Text = "修正"
                    lblMode.BackColor = gcolorModeEdt
                    lblMode.Visible = True

                    ' Only the first row of m_hinData is used.
                    Dim myData As CLS_M52_Hin.gtypHin = m_hinData.Item(0)

                    txtCd.ReadOnly = True
                    txtNm1.Text = Trim(myData.NM1)
                    txtNm2.Text = Trim(myData.NM2)
                    txtKm.Text = Trim(myData.KM)
                    txtRm.Text = Trim(myData.RM)
                    cboTaniNm.Text = Trim(myData.TANI_NM)
                    txtJanCd.Text = Trim(myData.JAN_CD)
                    ' Any SIYO_KBN other than SiyoOn selects radSiyoOff.
                    If myData.SIYO_KBN = genmSiyoKbn.SiyoOn Then
                        radSiyoOn.Checked = True
                    Else
                        radSiyoOff.Checked = True
                    End If

                    ' A KOUSEI_FL outside these three cases leaves lblKouseiNm with its previous
                    ' text.
                    Select Case myData.KOUSEI_FL
                        Case genmKouseiFl.KanseiHin
                            lblKouseiNm.Text = "完成品"
                        Case genmKouseiFl.SetHin
                            lblKouseiNm.Text = "セット品"
                        Case genmKouseiFl.Nasi
                            lblKouseiNm.Text = "関係なし"
                    End Select
                    FK04_GetComboSelectIndex(cboJigyou, myData.JIGYOU_CD)
                    FK04_GetComboSelectIndex(cboZaikoYouhi, myData.ZAIKO_YOUHI)

                    txtSoukoCd.Text = myData.SOUKO_CD
                    lblSoukoRm.Text = myData.SOUKO_RM
                    txtHinBnrCd1.Text = myData.HIN_BNR_CD1
                    lblHinBnrNm1.Text = myData.HIN_BNR_NM1
                    txtHinBnrCd2.Text = myData.HIN_BNR_CD2
                    lblHinBnrNm2.Text = myData.HIN_BNR_NM2
                    txtHinBnrCd3.Text = myData.HIN_BNR_CD3
                    lblHinBnrNm3.Text = myData.HIN_BNR_NM3
                    txtHinBnrCd4.Text = myData.HIN_BNR_CD4
                    lblHinBnrNm4.Text = myData.HIN_BNR_NM4
                    txtHinBnrCd5.Text = myData.HIN_BNR_CD5
                    lblHinBnrNm5.Text = myData.HIN_BNR_NM5
                    txtHinBnrCd6.Text = myData.HIN_BNR_CD6
                    lblHinBnrNm6.Text = myData.HIN_BNR_NM6
                    txtTukaCd.Text = myData.TUKA_CD

                    ' These fields load only when gunyMIHARAI_OPTION is Ari, the same condition
                    ' KobetuInitContorl uses to show them. All three account pairs are filled even
                    ' though at most one pair is visible.
                    If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                        ' Only a stored 1 checks the box; 0 or any other value leaves it
                        ' unchecked. The handler call after it syncs dependent controls even when
                        ' Checked did not change.
                        If myData.SYOKEIHI_FL = 1 Then
                            chkSyokeihiFl.Checked = True
                        Else
                            chkSyokeihiFl.Checked = False
                        End If
                        chkSyokeihiFl_CheckedChanged(Nothing, Nothing)

                        txtBugyoKariKmk.Text = myData.BUGYO_KARI_KMK
                        txtYayoiKariKmk.Text = myData.YAYOI_KARI_KMK
                        txtDaijinKariKmk.Text = myData.DAIJIN_KARI_KMK

                        If myData.BUGYO_KARI_HJO_FL = 1 Then
                            chkKariHjoFl.Checked = True
                        Else
                            chkKariHjoFl.Checked = False
                        End If
                        chkKariHjoFl_CheckedChanged(Nothing, Nothing)

                        txtBugyoKariHjo.Text = myData.BUGYO_KARI_HJO
                        txtYayoiKariHjo.Text = myData.YAYOI_KARI_HJO
                        txtDaijinKariHjo.Text = myData.DAIJIN_KARI_HJO

                        ' A positive denCount disables chkSyokeihiFl and paints it with
                        ' lockedBackColor, so the flag cannot be switched for that record.
                        If myData.denCount > 0 Then
                            chkSyokeihiFl.Enabled = False
                            chkSyokeihiFl.BackColor = lockedBackColor
                        End If
                    End If

                    FK04_GetComboSelectIndex(cboKazeiUricd, myData.KAZEI_URICD)
                    FK04_GetComboSelectIndex(cboKazeiSircd, myData.KAZEI_SIRCD)
                    FK04_GetComboSelectIndex(cboHinSyuCdHtu, myData.HIN_SYU_CD_HTU)
                    FK04_GetComboSelectIndex(cboHinSyuCdSir, myData.HIN_SYU_CD_SIR)
                    FK04_GetComboSelectIndex(cboHinSyuCdJyu, myData.HIN_SYU_CD_JYU)
                    FK04_GetComboSelectIndex(cboHinSyuCdUri, myData.HIN_SYU_CD_URI)
                    FK04_GetComboSelectIndex(cboHinSyuCdNsk, myData.HIN_SYU_CD_NSK)
                    FK04_GetComboSelectIndex(cboHinSyuCdPrd, myData.HIN_SYU_CD_PRD)
                    txtHinKbn1.Text = myData.HIN_KBN1
                    txtHinKbn2.Text = myData.HIN_KBN2
                    txtHinKbn3.Text = myData.HIN_KBN3
                    txtHinKbn4.Text = myData.HIN_KBN4
                    txtHinKbn5.Text = myData.HIN_KBN5

                    txtTaniJur.Value = myData.TANI_JUR
                    cboJurTaniNm.Text = Trim(myData.JUR_TANI_NM)
                    txtHiriSur.Value = myData.HIRI_SUR
                    txtHatuLotto.Value = myData.HATU_LOTTO
                    txtLeadTime.Value = myData.LEAD_TIME
                    FK04_GetComboSelectIndex(cboKngHsuFl, myData.KNG_HSU_FL)
                    FK04_GetComboSelectIndex(cboKakerituYouhi, myData.KAKERITU_YOUHI)
                    FK04_GetComboSelectIndex(cboTanaHou, myData.TANA_HOU)
                    FK04_GetComboSelectIndex(cboGenkaHou, myData.GENKA_HOU)
                    FK04_GetComboSelectIndex(cboYoteiSurYouhi, myData.YOTEI_SUR_YOUHI)
                    txtYoteiSur.Value = myData.YOTEI_SUR
                    FK04_GetComboSelectIndex(cboTankaFl, myData.TANKA_FL)
                    txtTokskCd.Text = myData.TOKSK_CD
                    lblTokskRm.Text = myData.TOKSK_RM
                    txtSirskCd.Text = myData.SIRSK_CD
                    lblSirskRm.Text = myData.SIRSK_RM
                    txtBikou.Text = myData.BIKOU
                    txtBikou2.Text = myData.BIKOU2
                    txtBikou3.Text = myData.BIKOU3

                    txtGazoPath.Text = Trim(myData.GAZO_PATH)

                    Try
                        If Trim(myData.GAZO_PATH) = "" Then
                            picHinGazo.ImageLocation = ""
                        Else
                            picHinGazo.SizeMode = PictureBoxSizeMode.Zoom
                            If txtGazoPath.Text.IndexOf("http") = 0 Then
                                picHinGazo.LoadAsync(Trim(txtGazoPath.Text))
                            Else
                                picHinGazo.Image = ReadImageFile(Trim(txtGazoPath.Text))
                            End If
                        End If
                    Catch exWEB As System.Net.WebException
                        ' Every caught failure has the same outcome: the picture shows its
                        ' ErrorImage centred, and focus is set to txtGazoPath.
                        Me.ActiveControl = txtGazoPath
                        picHinGazo.SizeMode = PictureBoxSizeMode.CenterImage
                        picHinGazo.Image = picHinGazo.ErrorImage
                    Catch exDIR As System.IO.DirectoryNotFoundException
                        picHinGazo.Image = Nothing
                        Me.ActiveControl = txtGazoPath
                        picHinGazo.SizeMode = PictureBoxSizeMode.CenterImage
                        picHinGazo.Image = picHinGazo.ErrorImage
                    Catch exNF As System.IO.FileNotFoundException
                        picHinGazo.Image = Nothing
                        Me.ActiveControl = txtGazoPath
                        picHinGazo.SizeMode = PictureBoxSizeMode.CenterImage
                        picHinGazo.Image = picHinGazo.ErrorImage
                    Catch exIMG As Exception
                        picHinGazo.Image = Nothing
                        Me.ActiveControl = txtGazoPath
                        picHinGazo.SizeMode = PictureBoxSizeMode.CenterImage
                        picHinGazo.Image = picHinGazo.ErrorImage
                    End Try

                    txtHgenTnkNuki.Value = myData.HGEN_TNK_NUKI
                    txtHgenCaseTnkNuki.Value = myData.HGEN_CASE_TNK_NUKI
                    txtHuriTnkNuki.Value = myData.HURI_TNK_NUKI
                    txtHuriTnkKomi.Value = myData.HURI_TNK_KOMI
                    txtHuriCaseTnkNuki.Value = myData.HURI_CASE_TNK_NUKI
                    txtHuriCaseTnkKomi.Value = myData.HURI_CASE_TNK_KOMI
                    txtUriTnk1_Nuki.Value = myData.URI_TNK1_NUKI
                    txtUriTnk1_Komi.Value = myData.URI_TNK1_KOMI
                    txtUriTnk2_Nuki.Value = myData.URI_TNK2_NUKI
                    txtUriTnk2_Komi.Value = myData.URI_TNK2_KOMI
                    txtUriTnk3_Nuki.Value = myData.URI_TNK3_NUKI
                    txtUriTnk3_Komi.Value = myData.URI_TNK3_KOMI
                    txtUriTnk4_Nuki.Value = myData.URI_TNK4_NUKI
                    txtUriTnk4_Komi.Value = myData.URI_TNK4_KOMI
                    txtHsirTnkNuki.Value = myData.HSIR_TNK_NUKI
                    txtHsirTnkKomi.Value = myData.HSIR_TNK_KOMI
                    txtHsirCaseTnkNuki.Value = myData.HSIR_CASE_TNK_NUKI
                    txtHsirCaseTnkKomi.Value = myData.HSIR_CASE_TNK_KOMI

                    ' CNTER gets the "回" suffix, so 3 shows as "3回".
                    lblMntYmd.Text = myData.MNT_YMD
                    lblInpman.Text = myData.INPMAN
                    lblCnter.Text = myData.CNTER & "回"

                    'インスタンス破棄
                    myData = Nothing

                    '初期処理（VGエラーチェック）
                    Call InitKobetuModified()

                    ' The form is re-enabled here and again in Finally, and focus goes to the name
                    ' field to begin editing.
                    Me.Enabled = True
                    Me.Cursor = Cursors.Default
                    Me.ActiveControl = txtNm1
                    '明細用モード変更
                    Call SubChangeMode(MyMode.KobetuEdit)
            End Select

        Catch ex As Exception
            ' GetFrame(0) is this handler's own frame, so the message names the form class and
            ' txtCd_Validated. Finally then shows it.
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() _
                        & vbCrLf & stFrame.GetMethod().Name
        Finally
            ' strErrMsg can come from CheckCd_Lower, GetHin or the Catch; an empty string means
            ' there is nothing to show.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' txtNm1 is copied into txtRm only when txtRm is blank after trimming, so text the user typed
    ''' there is kept.
    ''' </summary>
    Private Sub txtKobetuNm1_Validated(sender As Object, e As EventArgs) Handles txtNm1.Validated
        If Trim(txtRm.Text) = "" Then
            txtRm.Text = txtNm1.Text
        End If

    End Sub

    ''' <summary>
    ''' A pick from the lookup list moves focus on from the sender. That raises Validated for txtCd
    ''' and runs the same lookup as typing.
    ''' </summary>
    Private Sub txtCd_SansyoSelected(ByRef sender As Object, Cd As String) Handles txtCd.SansyoSelected
        Me.SelectNextControl(sender, True, True, True, True)
    End Sub

    ''' <summary>
    ''' Switching the search target clears txtJoken and copies ImeMode and Format from the matching
    ''' detail field, so the search box accepts the same input as the field it searches. The
    ''' handlers for Nm and Km below do the same.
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
    ''' One handler serves all the listed detail controls. It switches to KobetuEditChanged only
    ''' while lblMode reads "修正" and the sender's Modified is True. In add mode, or when Modified
    ''' turns False, nothing happens. Senders other than the four checked types are ignored.
    ''' </summary>
    Private Sub txtCd_ModifiedChanged(sender As Object, e As EventArgs) Handles txtNm1.ModifiedChanged, _
                                                                                txtNm2.ModifiedChanged, _
                                                                                txtKm.ModifiedChanged, _
                                                                                txtRm.ModifiedChanged, _
                                                                                cboJigyou.ModifiedChanged, _
                                                                                cboZaikoYouhi.ModifiedChanged, _
                                                                                txtSoukoCd.ModifiedChanged, _
                                                                                txtHinBnrCd1.ModifiedChanged, _
                                                                                txtHinBnrCd2.ModifiedChanged, _
                                                                                txtHinBnrCd3.ModifiedChanged, _
                                                                                txtHinBnrCd4.ModifiedChanged, _
                                                                                txtHinBnrCd5.ModifiedChanged, _
                                                                                txtHinBnrCd6.ModifiedChanged, _
                                                                                txtTukaCd.ModifiedChanged, _
                                                                                txtBugyoKariKmk.ModifiedChanged, _
                                                                                txtYayoiKariKmk.ModifiedChanged, _
                                                                                txtDaijinKariKmk.ModifiedChanged, _
                                                                                txtBugyoKariHjo.ModifiedChanged, _
                                                                                txtYayoiKariHjo.ModifiedChanged, _
                                                                                txtDaijinKariHjo.ModifiedChanged, _
                                                                                cboKazeiUricd.ModifiedChanged, _
                                                                                cboKazeiSircd.ModifiedChanged, _
                                                                                cboHinSyuCdHtu.ModifiedChanged, _
                                                                                cboHinSyuCdSir.ModifiedChanged, _
                                                                                cboHinSyuCdJyu.ModifiedChanged, _
                                                                                cboHinSyuCdUri.ModifiedChanged, _
                                                                                cboHinSyuCdNsk.ModifiedChanged, _
                                                                                cboHinSyuCdPrd.ModifiedChanged, _
                                                                                txtHinKbn1.ModifiedChanged, _
                                                                                txtHinKbn2.ModifiedChanged, _
                                                                                txtHinKbn3.ModifiedChanged, _
                                                                                txtHinKbn4.ModifiedChanged, _
                                                                                txtHinKbn5.ModifiedChanged, _
                                                                                cboTaniNm.ModifiedChanged, _
                                                                                cboJurTaniNm.ModifiedChanged, _
                                                                                txtHiriSur.ModifiedChanged, _
                                                                                txtTaniJur.ModifiedChanged, _
                                                                                txtHatuLotto.ModifiedChanged, _
                                                                                txtLeadTime.ModifiedChanged, _
                                                                                cboKngHsuFl.ModifiedChanged, _
                                                                                cboKakerituYouhi.ModifiedChanged, _
                                                                                cboTanaHou.ModifiedChanged, _
                                                                                cboGenkaHou.ModifiedChanged, _
                                                                                cboYoteiSurYouhi.ModifiedChanged, _
                                                                                txtYoteiSur.ModifiedChanged, _
                                                                                cboTankaFl.ModifiedChanged, _
                                                                                txtTokskCd.ModifiedChanged, _
                                                                                txtSirskCd.ModifiedChanged, _
                                                                                txtBikou.ModifiedChanged, _
                                                                                txtBikou2.ModifiedChanged, _
                                                                                txtBikou3.ModifiedChanged, _
                                                                                txtGazoPath.ModifiedChanged, _
                                                                                txtJanCd.ModifiedChanged, _
                                                                                txtHsirTnkKomi.ModifiedChanged, _
                                                                                txtHsirTnkNuki.ModifiedChanged, _
                                                                                txtHuriTnkKomi.ModifiedChanged, _
                                                                                txtHuriTnkNuki.ModifiedChanged, _
                                                                                txtUriTnk1_Komi.ModifiedChanged, _
                                                                                txtUriTnk1_Nuki.ModifiedChanged, _
                                                                                txtUriTnk2_Komi.ModifiedChanged, _
                                                                                txtUriTnk2_Nuki.ModifiedChanged, _
                                                                                txtUriTnk3_Komi.ModifiedChanged, _
                                                                                txtUriTnk3_Nuki.ModifiedChanged, _
                                                                                txtUriTnk4_Komi.ModifiedChanged, _
                                                                                txtUriTnk4_Nuki.ModifiedChanged, _
                                                                                txtHgenTnkNuki.ModifiedChanged


        If lblMode.Text = "修正" Then
            If TypeOf sender Is GcTextBox Then
                If CType(sender, GcTextBox).Modified Then
                    Call SubChangeMode(MyMode.KobetuEditChanged)
                End If
            ElseIf TypeOf sender Is GcNumber Then
                If CType(sender, GcNumber).Modified Then
                    Call SubChangeMode(MyMode.KobetuEditChanged)
                End If
            ElseIf TypeOf sender Is GcDateTime Then
                If CType(sender, GcDateTime).Modified Then
                    Call SubChangeMode(MyMode.KobetuEditChanged)
                End If
            ElseIf TypeOf sender Is GcComboBox Then
                If CType(sender, GcComboBox).Modified Then
                    Call SubChangeMode(MyMode.KobetuEditChanged)
                End If
            Else

            End If
        End If

    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when radSiyoOn becomes checked and when it becomes unchecked.
    ''' Unlike the handler above, it does not test a Modified flag, so any change of this button in
    ''' edit mode counts as an edit.
    ''' </summary>
    Private Sub radSiyoOn_CheckedChanged(sender As Object, e As EventArgs) Handles radSiyoOn.CheckedChanged
        If lblMode.Text = "修正" Then
            Call SubChangeMode(MyMode.KobetuEditChanged)
        End If
    End Sub


    ''' <summary>
    ''' Runs on the worker thread. e.Result is set to -255 before KousinHin runs and any exception
    ''' is swallowed, so a failed update still reports -255 to whatever reads the result.
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        Try
            e.Result = -255
            Dim errval As Integer = -255

            '更新（登録）処理
            errval = KousinHin()
            ' On success, e.Result carries KousinHin's own return value in place of -255.
            e.Result = errval

        Catch ex As Exception

        End Try
    End Sub
    Private Sub bgWorkerKousin_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub
End Class
