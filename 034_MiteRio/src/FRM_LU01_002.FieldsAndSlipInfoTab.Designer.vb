Partial Class FRM_LU01_002

    ' デザイナが作る部品 (InitializeComponent の New の順)。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents menuKoumoku As System.Windows.Forms.Panel
    Friend WithEvents cboJoken As MiteRio.Ctl_GcColorCombo
    Friend WithEvents btnHozonSakujo As System.Windows.Forms.Button
    Friend WithEvents btnHozonUwagaki As System.Windows.Forms.Button
    Friend WithEvents btnHozonNamae As System.Windows.Forms.Button
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents tab1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents pnlTab1 As System.Windows.Forms.Panel
    Friend WithEvents chkKesiZan As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkKesiAll As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkMeisaiMemoOn As MiteRio.Ctl_ColorCheck
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents lblSyukeiType As System.Windows.Forms.Label
    Friend WithEvents chkSouGokeiOn As MiteRio.Ctl_ColorCheck
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents lblLineCount As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents cboZeiSyutuHou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboKey1 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents chkGokeiOn3 As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkZeiKomi As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkGokeiOn2 As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkGokeiOn1 As MiteRio.Ctl_ColorCheck
    Friend WithEvents cboKey2 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboKey3 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents pnlTab2 As System.Windows.Forms.Panel
    Friend WithEvents pnlKoumokuGoukei As System.Windows.Forms.Panel
    Friend WithEvents lblKoumokuGoukei As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents spdOutputItem As FarPoint.Win.Spread.FpSpread
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents menuItemToLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemToRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents spdOutputItem_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdOutputItem_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents btnMoveLeft As System.Windows.Forms.Button
    Friend WithEvents btnDelColumn As System.Windows.Forms.Button
    Friend WithEvents btnAddColumn As System.Windows.Forms.Button
    Friend WithEvents btnMoveRight As System.Windows.Forms.Button
    Friend WithEvents btnSelectOutput As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents pnlTab3 As System.Windows.Forms.Panel
    Friend WithEvents txtApprovalYmdTo As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtApprovalYmdFr As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblSyouninYMD As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents lblSyouninTitle As System.Windows.Forms.Label
    Friend WithEvents lblApproverNm As System.Windows.Forms.Label
    Friend WithEvents txtApproverCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents chkAPPROVALFL_EndApprove As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkAPPROVALFL_Back As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkAPPROVALFL_Save As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkAPPROVALFL_Request As MiteRio.Ctl_ColorCheck
    Friend WithEvents lblSyouninState As System.Windows.Forms.Label
    Friend WithEvents lblSyukkaKennpinn As System.Windows.Forms.Label
    Friend WithEvents chkSyukka_KennpinnOn As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkSyukka_KennpinnOFF As MiteRio.Ctl_ColorCheck
    Friend WithEvents txtRateTo As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton15 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtRateFr As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton16 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblRate_Kara As System.Windows.Forms.Label
    Friend WithEvents lblRate_Title As System.Windows.Forms.Label
    Friend WithEvents lblTokskTnoHukumu As System.Windows.Forms.Label
    Friend WithEvents lblTokskTnoTitle As System.Windows.Forms.Label
    Friend WithEvents txtTokskTno As MiteRio.Ctl_GcColorText
    Friend WithEvents txtChgYmdTo As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtChgYmdFr As MiteRio.Ctl_GcColorDate
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents pnlTorihiki As System.Windows.Forms.Panel
    Friend WithEvents radTorihikiMae As MiteRio.Ctl_ColorRadio
    Friend WithEvents radTorihikiAll As MiteRio.Ctl_ColorRadio
    Friend WithEvents radTorihikiKake As MiteRio.Ctl_ColorRadio
    Friend WithEvents radTorihikiCash As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkKeijoOff As MiteRio.Ctl_ColorCheck
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkKeijoOn As MiteRio.Ctl_ColorCheck
    Friend WithEvents txtDenNoFr As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton11 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtDenNoTo As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton12 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblInpmanRm As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtInpman As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblNounyuTitle As System.Windows.Forms.Label
    Friend WithEvents lblTekiyouHukumu As System.Windows.Forms.Label
    Friend WithEvents txtTekiyou As MiteRio.Ctl_GcColorText
    Friend WithEvents lblKenmeiTitle As System.Windows.Forms.Label
    Friend WithEvents lblMemoHukumu As System.Windows.Forms.Label
    Friend WithEvents lblMemoTitle As System.Windows.Forms.Label
    Friend WithEvents lblKenmeiHukumu As System.Windows.Forms.Label
    Friend WithEvents lblVesselName_Fukumu As System.Windows.Forms.Label
    Friend WithEvents lblShipVia_Fukumu As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents lblGotantouHukumu As System.Windows.Forms.Label
    Friend WithEvents lblVesselName_Title As System.Windows.Forms.Label
    Friend WithEvents lblShipVia_Title As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents lblGotantouTitle As System.Windows.Forms.Label
    Friend WithEvents txtMemo As MiteRio.Ctl_GcColorText
    Friend WithEvents lblTikuTitle As System.Windows.Forms.Label
    Friend WithEvents txtKenmei As MiteRio.Ctl_GcColorText
    Friend WithEvents txtVesselName As MiteRio.Ctl_GcColorText
    Friend WithEvents lblTekiyouTitle As System.Windows.Forms.Label
    Friend WithEvents txtShipVia As MiteRio.Ctl_GcColorText
    Friend WithEvents txtBusyo As MiteRio.Ctl_GcColorText
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtGotantou As MiteRio.Ctl_GcColorText
    Friend WithEvents txtSimeYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblTanRm As System.Windows.Forms.Label
    Friend WithEvents cboJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtTikuNm As System.Windows.Forms.Label
    Friend WithEvents txtTokskCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblTokskRm As System.Windows.Forms.Label
    Friend WithEvents lblBukaRm As System.Windows.Forms.Label
    Friend WithEvents txtNounyuCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblNounyuRm As System.Windows.Forms.Label
    Friend WithEvents txtBukaCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtTukaCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtTikuCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtTanCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents pnlTab4 As System.Windows.Forms.Panel
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents lblJyuNoKara As System.Windows.Forms.Label
    Friend WithEvents lblJyuNoTitle As System.Windows.Forms.Label
    Friend WithEvents txtJyuNoFr As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton13 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtJyuNoTo As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton14 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtGaiKinTo As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton20 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtKinTo As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton10 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents cboDenkuRm As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtGaiTankaTo As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton19 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtTankaTo As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton9 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHinCdFr As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblHinRmFr As System.Windows.Forms.Label
    Friend WithEvents txtCaseSurTo As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtIriSurTo As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSurTo As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHinCdTo As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblHinRmTo As System.Windows.Forms.Label
    Friend WithEvents txtSirskCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblSirskRm As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblSoukoNm As System.Windows.Forms.Label
    Friend WithEvents pnlMark As System.Windows.Forms.Panel
    Friend WithEvents radMarkAll As MiteRio.Ctl_ColorRadio
    Friend WithEvents radMarkNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radMarkAri As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents txtKikaku As MiteRio.Ctl_GcColorText
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents lblGaiKin_Kara As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents cboKazeiRm As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboHinSyuRm As MiteRio.Ctl_GcColorCombo
    Friend WithEvents lblGaiTanka_Kara As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents txtCaseSurFr As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtIriSurFr As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSurFr As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton4 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents txtGaiTankaFr As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton18 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtTankaFr As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton5 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtGaiKinFr As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton17 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtKinFr As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents txtBikou As MiteRio.Ctl_GcColorText
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents lblCaseSurTitle As System.Windows.Forms.Label
    Friend WithEvents lblIriSurTitle As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents lblGaiTanka_Title As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents lblGaiKin_Title As System.Windows.Forms.Label
    Friend WithEvents lblSirskTitle As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents lblSoukoTitle As System.Windows.Forms.Label
    Friend WithEvents lblHinNm2Title As System.Windows.Forms.Label
    Friend WithEvents txtHinmei As MiteRio.Ctl_GcColorText
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents pnlTab5 As System.Windows.Forms.Panel
    Friend WithEvents lblHinBnrNm6 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd6 As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm5 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd5 As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm4 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd4 As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblGaikokuFl_Title As System.Windows.Forms.Label
    Friend WithEvents chkGaikoku_Soto As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkGaikoku_Uti As MiteRio.Ctl_ColorCheck
    Friend WithEvents lblHinBnrNm3 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd3 As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm2 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd2 As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents lblTokTanRm As System.Windows.Forms.Label
    Friend WithEvents txtTokskKbn1 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblTokBukaRm As System.Windows.Forms.Label
    Friend WithEvents txtTokSime As MiteRio.Ctl_GcColorText
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn1 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtTokskKbn2 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinBnrNm1 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn2 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblTokBnrNm5 As System.Windows.Forms.Label
    Friend WithEvents lblTokBnrNm4 As System.Windows.Forms.Label
    Friend WithEvents lblTokBnrNm3 As System.Windows.Forms.Label
    Friend WithEvents lblTokBnrNm2 As System.Windows.Forms.Label
    Friend WithEvents lblTokBnrNm1 As System.Windows.Forms.Label
    Friend WithEvents txtTokskKbn3 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinKbnNm5 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn3 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblTokskKbnNm5 As System.Windows.Forms.Label
    Friend WithEvents txtTokskKbn4 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinKbnNm4 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn4 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblTokskKbnNm4 As System.Windows.Forms.Label
    Friend WithEvents txtTokskKbn5 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinKbnNm3 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn5 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblTokskKbnNm3 As System.Windows.Forms.Label
    Friend WithEvents txtTokBnrCd5 As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtTokBnrCd4 As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtTokBnrCd3 As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtTokBnrCd2 As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtTokBnrCd1 As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblHinKbnNm2 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd1 As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblTokskKbnNm2 As System.Windows.Forms.Label
    Friend WithEvents cboNyukinGrpKbn As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboTokJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents lblHinKbnNm1 As System.Windows.Forms.Label
    Friend WithEvents txtTokBukaCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblTokskKbnNm1 As System.Windows.Forms.Label
    Friend WithEvents txtTokTanCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents pnl6 As System.Windows.Forms.Panel
    Friend WithEvents txtDesignSheetNm As MiteRio.Ctl_GcColorText
    Friend WithEvents btnShowDesignXls As System.Windows.Forms.Button
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents chkKaiPage As MiteRio.Ctl_ColorCheck
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents cboPrinter As MiteRio.Ctl_GcColorCombo

    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' 出力項目の列ボタン (出力項目選択タブ)、Sheet2、抜粋条件(伝票情報) タブ (pnlTab3) の部品。
    ' pnlTab3 の右の部品 (txtVesselName ～ txtTanCd) の設定は InitializeComponentPart3 にある。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        '
        'spdOutputItem_Sheet2
        '
        Me.spdOutputItem_Sheet2.Reset()
        Me.spdOutputItem_Sheet2.SheetName = "Sheet2"
        Me.spdOutputItem_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdOutputItem_Sheet2.ColumnCount = 1
        Me.spdOutputItem_Sheet2.RowCount = 1
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet2.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdOutputItem_Sheet2.DefaultStyle.Locked = True
        Me.spdOutputItem_Sheet2.Protect = True
        Me.spdOutputItem_Sheet2.RowHeader.Visible = False
        Me.spdOutputItem_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        Me.spdOutputItem_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'btnMoveLeft
        '
        Me.btnMoveLeft.Location = New System.Drawing.Point(9, 145)
        Me.btnMoveLeft.Name = "btnMoveLeft"
        Me.btnMoveLeft.Size = New System.Drawing.Size(110, 25)
        Me.btnMoveLeft.TabIndex = 4
        Me.btnMoveLeft.Text = "列を左に移動"
        Me.btnMoveLeft.UseVisualStyleBackColor = True
        '
        'btnMoveRight
        '
        Me.btnMoveRight.Location = New System.Drawing.Point(125, 145)
        Me.btnMoveRight.Name = "btnMoveRight"
        Me.btnMoveRight.Size = New System.Drawing.Size(110, 25)
        Me.btnMoveRight.TabIndex = 5
        Me.btnMoveRight.Text = "列を右移動"
        Me.btnMoveRight.UseVisualStyleBackColor = True
        '
        'btnAddColumn
        '
        Me.btnAddColumn.Location = New System.Drawing.Point(241, 145)
        Me.btnAddColumn.Name = "btnAddColumn"
        Me.btnAddColumn.Size = New System.Drawing.Size(110, 25)
        Me.btnAddColumn.TabIndex = 6
        Me.btnAddColumn.Text = "列追加"
        Me.btnAddColumn.UseVisualStyleBackColor = True
        '
        'btnDelColumn
        '
        Me.btnDelColumn.Location = New System.Drawing.Point(357, 145)
        Me.btnDelColumn.Name = "btnDelColumn"
        Me.btnDelColumn.Size = New System.Drawing.Size(110, 25)
        Me.btnDelColumn.TabIndex = 7
        Me.btnDelColumn.Text = "列削除"
        Me.btnDelColumn.UseVisualStyleBackColor = True
        '
        'btnSelectOutput
        '
        Me.btnSelectOutput.Location = New System.Drawing.Point(588, 145)
        Me.btnSelectOutput.Name = "btnSelectOutput"
        Me.btnSelectOutput.Size = New System.Drawing.Size(120, 25)
        Me.btnSelectOutput.TabIndex = 8
        Me.btnSelectOutput.Text = "出力項目変更"
        Me.btnSelectOutput.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.pnlTab3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(722, 313)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "抜粋条件(伝票情報)"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'pnlTab3
        '
        Me.pnlTab3.Controls.Add(Me.lblSyouninYMD)
        Me.pnlTab3.Controls.Add(Me.txtApprovalYmdFr)
        Me.pnlTab3.Controls.Add(Me.Label83)
        Me.pnlTab3.Controls.Add(Me.txtApprovalYmdTo)
        Me.pnlTab3.Controls.Add(Me.Label15)
        Me.pnlTab3.Controls.Add(Me.Label16)
        Me.pnlTab3.Controls.Add(Me.Label8)
        Me.pnlTab3.Controls.Add(Me.Label6)
        Me.pnlTab3.Controls.Add(Me.txtDenNoFr)
        Me.pnlTab3.Controls.Add(Me.Label30)
        Me.pnlTab3.Controls.Add(Me.txtDenNoTo)
        Me.pnlTab3.Controls.Add(Me.Label1)
        Me.pnlTab3.Controls.Add(Me.txtChgYmdFr)
        Me.pnlTab3.Controls.Add(Me.Label18)
        Me.pnlTab3.Controls.Add(Me.txtChgYmdTo)
        Me.pnlTab3.Controls.Add(Me.Label7)
        Me.pnlTab3.Controls.Add(Me.pnlTorihiki)
        Me.pnlTab3.Controls.Add(Me.Label12)
        Me.pnlTab3.Controls.Add(Me.chkKeijoOn)
        Me.pnlTab3.Controls.Add(Me.chkKeijoOff)
        Me.pnlTab3.Controls.Add(Me.Label9)
        Me.pnlTab3.Controls.Add(Me.lblTokskTnoTitle)
        Me.pnlTab3.Controls.Add(Me.txtTokskTno)
        Me.pnlTab3.Controls.Add(Me.lblTokskTnoHukumu)
        Me.pnlTab3.Controls.Add(Me.lblNounyuTitle)
        Me.pnlTab3.Controls.Add(Me.Label11)
        Me.pnlTab3.Controls.Add(Me.lblShipVia_Title)
        Me.pnlTab3.Controls.Add(Me.lblShipVia_Fukumu)
        Me.pnlTab3.Controls.Add(Me.Label10)
        Me.pnlTab3.Controls.Add(Me.lblVesselName_Title)
        Me.pnlTab3.Controls.Add(Me.lblVesselName_Fukumu)
        Me.pnlTab3.Controls.Add(Me.lblRate_Title)
        Me.pnlTab3.Controls.Add(Me.txtRateFr)
        Me.pnlTab3.Controls.Add(Me.lblRate_Kara)
        Me.pnlTab3.Controls.Add(Me.txtRateTo)
        Me.pnlTab3.Controls.Add(Me.lblGotantouTitle)
        Me.pnlTab3.Controls.Add(Me.lblGotantouHukumu)
        Me.pnlTab3.Controls.Add(Me.lblKenmeiTitle)
        Me.pnlTab3.Controls.Add(Me.txtKenmei)
        Me.pnlTab3.Controls.Add(Me.lblKenmeiHukumu)
        Me.pnlTab3.Controls.Add(Me.lblTikuTitle)
        Me.pnlTab3.Controls.Add(Me.lblMemoTitle)
        Me.pnlTab3.Controls.Add(Me.txtMemo)
        Me.pnlTab3.Controls.Add(Me.lblMemoHukumu)
        Me.pnlTab3.Controls.Add(Me.txtTekiyou)
        Me.pnlTab3.Controls.Add(Me.lblTekiyouHukumu)
        Me.pnlTab3.Controls.Add(Me.lblSyukkaKennpinn)
        Me.pnlTab3.Controls.Add(Me.chkSyukka_KennpinnOn)
        Me.pnlTab3.Controls.Add(Me.chkSyukka_KennpinnOFF)
        Me.pnlTab3.Controls.Add(Me.Label61)
        Me.pnlTab3.Controls.Add(Me.Label62)
        Me.pnlTab3.Controls.Add(Me.lblSyouninState)
        Me.pnlTab3.Controls.Add(Me.chkAPPROVALFL_Save)
        Me.pnlTab3.Controls.Add(Me.chkAPPROVALFL_Request)
        Me.pnlTab3.Controls.Add(Me.chkAPPROVALFL_Back)
        Me.pnlTab3.Controls.Add(Me.chkAPPROVALFL_EndApprove)
        Me.pnlTab3.Controls.Add(Me.txtInpman)
        Me.pnlTab3.Controls.Add(Me.lblInpmanRm)
        Me.pnlTab3.Controls.Add(Me.lblSyouninTitle)
        Me.pnlTab3.Controls.Add(Me.txtApproverCd)
        Me.pnlTab3.Controls.Add(Me.lblApproverNm)
        Me.pnlTab3.Controls.Add(Me.txtVesselName)
        Me.pnlTab3.Controls.Add(Me.lblTekiyouTitle)
        Me.pnlTab3.Controls.Add(Me.txtShipVia)
        Me.pnlTab3.Controls.Add(Me.txtBusyo)
        Me.pnlTab3.Controls.Add(Me.Label14)
        Me.pnlTab3.Controls.Add(Me.txtGotantou)
        Me.pnlTab3.Controls.Add(Me.txtSimeYmd)
        Me.pnlTab3.Controls.Add(Me.lblTanRm)
        Me.pnlTab3.Controls.Add(Me.cboJigyou)
        Me.pnlTab3.Controls.Add(Me.txtTikuNm)
        Me.pnlTab3.Controls.Add(Me.txtTokskCd)
        Me.pnlTab3.Controls.Add(Me.lblTokskRm)
        Me.pnlTab3.Controls.Add(Me.lblBukaRm)
        Me.pnlTab3.Controls.Add(Me.txtNounyuCd)
        Me.pnlTab3.Controls.Add(Me.lblNounyuRm)
        Me.pnlTab3.Controls.Add(Me.txtBukaCd)
        Me.pnlTab3.Controls.Add(Me.txtTukaCd)
        Me.pnlTab3.Controls.Add(Me.txtTikuCd)
        Me.pnlTab3.Controls.Add(Me.txtTanCd)
        Me.pnlTab3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab3.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab3.Name = "pnlTab3"
        Me.pnlTab3.Size = New System.Drawing.Size(716, 307)
        Me.pnlTab3.TabIndex = 0
        '
        'lblSyouninYMD
        '
        Me.lblSyouninYMD.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSyouninYMD.Location = New System.Drawing.Point(361, 10)
        Me.lblSyouninYMD.Name = "lblSyouninYMD"
        Me.lblSyouninYMD.Size = New System.Drawing.Size(77, 19)
        Me.lblSyouninYMD.TabIndex = 0
        Me.lblSyouninYMD.Text = "承認日"
        Me.lblSyouninYMD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtApprovalYmdFr
        '
        Me.txtApprovalYmdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtApprovalYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtApprovalYmdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtApprovalYmdFr.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtApprovalYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtApprovalYmdFr.Location = New System.Drawing.Point(438, 10)
        Me.txtApprovalYmdFr.Name = "txtApprovalYmdFr"
        Me.txtApprovalYmdFr.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtApprovalYmdFr.orgMaxValue = "9999/12/31"
        Me.txtApprovalYmdFr.orgMinValue = "0001/01/01"
        Me.txtApprovalYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtApprovalYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtApprovalYmdFr.Spin.AllowSpin = False
        Me.txtApprovalYmdFr.TabIndex = 1
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(540, 13)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(14, 13)
        Me.Label83.TabIndex = 0
        Me.Label83.Text = "～"
        '
        'txtApprovalYmdTo
        '
        Me.txtApprovalYmdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtApprovalYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtApprovalYmdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtApprovalYmdTo.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtApprovalYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtApprovalYmdTo.Location = New System.Drawing.Point(557, 10)
        Me.txtApprovalYmdTo.Name = "txtApprovalYmdTo"
        Me.txtApprovalYmdTo.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtApprovalYmdTo.orgMaxValue = "9999/12/31"
        Me.txtApprovalYmdTo.orgMinValue = "0001/01/01"
        Me.txtApprovalYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtApprovalYmdTo.Size = New System.Drawing.Size(99, 19)
        Me.txtApprovalYmdTo.Spin.AllowSpin = False
        Me.txtApprovalYmdTo.TabIndex = 2
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(9, 32)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(77, 19)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "事業所"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(218, 32)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 19)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "部課"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(447, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 19)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "担当"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(9, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 19)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "伝票No"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenNoFr
        '
        Me.txtDenNoFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtDenNoFr.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtDenNoFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenNoFr.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtDenNoFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDenNoFr.Format = "9"
        Me.txtDenNoFr.HighlightText = True
        Me.txtDenNoFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNoFr.Location = New System.Drawing.Point(86, 54)
        Me.txtDenNoFr.MaxLength = 9
        Me.txtDenNoFr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtDenNoFr.Name = "txtDenNoFr"
        Me.txtDenNoFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton11})
        Me.txtDenNoFr.Size = New System.Drawing.Size(99, 19)
        Me.txtDenNoFr.TabIndex = 3
        '
        'DropDownButton11
        '
        Me.DropDownButton11.Name = "DropDownButton11"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(188, 57)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(14, 13)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "～"
        '
        'txtDenNoTo
        '
        Me.txtDenNoTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtDenNoTo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtDenNoTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenNoTo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtDenNoTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDenNoTo.Format = "9"
        Me.txtDenNoTo.HighlightText = True
        Me.txtDenNoTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNoTo.Location = New System.Drawing.Point(205, 54)
        Me.txtDenNoTo.MaxLength = 9
        Me.txtDenNoTo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtDenNoTo.Name = "txtDenNoTo"
        Me.txtDenNoTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton12})
        Me.txtDenNoTo.Size = New System.Drawing.Size(99, 19)
        Me.txtDenNoTo.TabIndex = 4
        '
        'DropDownButton12
        '
        Me.DropDownButton12.Name = "DropDownButton12"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(361, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "変更日"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtChgYmdFr
        '
        Me.txtChgYmdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtChgYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtChgYmdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtChgYmdFr.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtChgYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtChgYmdFr.Location = New System.Drawing.Point(438, 54)
        Me.txtChgYmdFr.Name = "txtChgYmdFr"
        Me.txtChgYmdFr.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtChgYmdFr.orgMaxValue = "9999/12/31"
        Me.txtChgYmdFr.orgMinValue = "0001/01/01"
        Me.txtChgYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtChgYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtChgYmdFr.Spin.AllowSpin = False
        Me.txtChgYmdFr.TabIndex = 5
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(540, 57)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(14, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "～"
        '
        'txtChgYmdTo
        '
        Me.txtChgYmdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtChgYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtChgYmdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtChgYmdTo.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtChgYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtChgYmdTo.Location = New System.Drawing.Point(557, 54)
        Me.txtChgYmdTo.Name = "txtChgYmdTo"
        Me.txtChgYmdTo.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtChgYmdTo.orgMaxValue = "9999/12/31"
        Me.txtChgYmdTo.orgMinValue = "0001/01/01"
        Me.txtChgYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtChgYmdTo.Size = New System.Drawing.Size(99, 19)
        Me.txtChgYmdTo.Spin.AllowSpin = False
        Me.txtChgYmdTo.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(9, 76)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 19)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "取引"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTorihiki
        '
        Me.pnlTorihiki.Controls.Add(Me.radTorihikiAll)
        Me.pnlTorihiki.Controls.Add(Me.radTorihikiKake)
        Me.pnlTorihiki.Controls.Add(Me.radTorihikiCash)
        Me.pnlTorihiki.Controls.Add(Me.radTorihikiMae)
        Me.pnlTorihiki.Location = New System.Drawing.Point(86, 76)
        Me.pnlTorihiki.Name = "pnlTorihiki"
        Me.pnlTorihiki.Size = New System.Drawing.Size(260, 19)
        Me.pnlTorihiki.TabIndex = 7
        '
        'radTorihikiAll
        '
        Me.radTorihikiAll.AutoSize = True
        Me.radTorihikiAll.Checked = True
        Me.radTorihikiAll.Location = New System.Drawing.Point(0, 1)
        Me.radTorihikiAll.Name = "radTorihikiAll"
        Me.radTorihikiAll.Size = New System.Drawing.Size(58, 17)
        Me.radTorihikiAll.TabIndex = 0
        Me.radTorihikiAll.TabStop = True
        Me.radTorihikiAll.Text = "全て"
        Me.radTorihikiAll.UseVisualStyleBackColor = True
        '
        'radTorihikiKake
        '
        Me.radTorihikiKake.AutoSize = True
        Me.radTorihikiKake.Location = New System.Drawing.Point(64, 1)
        Me.radTorihikiKake.Name = "radTorihikiKake"
        Me.radTorihikiKake.Size = New System.Drawing.Size(58, 17)
        Me.radTorihikiKake.TabIndex = 1
        Me.radTorihikiKake.Text = "掛"
        Me.radTorihikiKake.UseVisualStyleBackColor = True
        '
        'radTorihikiCash
        '
        Me.radTorihikiCash.AutoSize = True
        Me.radTorihikiCash.Location = New System.Drawing.Point(128, 1)
        Me.radTorihikiCash.Name = "radTorihikiCash"
        Me.radTorihikiCash.Size = New System.Drawing.Size(58, 17)
        Me.radTorihikiCash.TabIndex = 2
        Me.radTorihikiCash.Text = "現金"
        Me.radTorihikiCash.UseVisualStyleBackColor = True
        '
        'radTorihikiMae
        '
        Me.radTorihikiMae.AutoSize = True
        Me.radTorihikiMae.Location = New System.Drawing.Point(192, 1)
        Me.radTorihikiMae.Name = "radTorihikiMae"
        Me.radTorihikiMae.Size = New System.Drawing.Size(58, 17)
        Me.radTorihikiMae.TabIndex = 3
        Me.radTorihikiMae.Text = "前受"
        Me.radTorihikiMae.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(361, 76)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(77, 19)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "計上"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkKeijoOn
        '
        Me.chkKeijoOn.AutoSize = True
        Me.chkKeijoOn.Location = New System.Drawing.Point(438, 77)
        Me.chkKeijoOn.Name = "chkKeijoOn"
        Me.chkKeijoOn.Size = New System.Drawing.Size(54, 17)
        Me.chkKeijoOn.TabIndex = 8
        Me.chkKeijoOn.Text = "計上"
        Me.chkKeijoOn.UseVisualStyleBackColor = True
        '
        'chkKeijoOff
        '
        Me.chkKeijoOff.AutoSize = True
        Me.chkKeijoOff.Location = New System.Drawing.Point(510, 77)
        Me.chkKeijoOff.Name = "chkKeijoOff"
        Me.chkKeijoOff.Size = New System.Drawing.Size(68, 17)
        Me.chkKeijoOff.TabIndex = 9
        Me.chkKeijoOff.Text = "未計上"
        Me.chkKeijoOff.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(9, 98)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 19)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "得意先"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTokskTnoTitle
        '
        Me.lblTokskTnoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTokskTnoTitle.Location = New System.Drawing.Point(361, 98)
        Me.lblTokskTnoTitle.Name = "lblTokskTnoTitle"
        Me.lblTokskTnoTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblTokskTnoTitle.TabIndex = 0
        Me.lblTokskTnoTitle.Text = "得意先TEL"
        Me.lblTokskTnoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTokskTno
        '
        Me.txtTokskTno.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTokskTno.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtTokskTno.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskTno.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTokskTno.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskTno.Format = "9#"
        Me.txtTokskTno.HighlightText = True
        Me.txtTokskTno.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskTno.Location = New System.Drawing.Point(438, 98)
        Me.txtTokskTno.MaxLength = 20
        Me.txtTokskTno.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTokskTno.Name = "txtTokskTno"
        Me.txtTokskTno.Size = New System.Drawing.Size(150, 19)
        Me.txtTokskTno.TabIndex = 10
        '
        'lblTokskTnoHukumu
        '
        Me.lblTokskTnoHukumu.AutoSize = True
        Me.lblTokskTnoHukumu.Location = New System.Drawing.Point(592, 101)
        Me.lblTokskTnoHukumu.Name = "lblTokskTnoHukumu"
        Me.lblTokskTnoHukumu.Size = New System.Drawing.Size(42, 13)
        Me.lblTokskTnoHukumu.TabIndex = 0
        Me.lblTokskTnoHukumu.Text = "を含む"
        '
        'lblNounyuTitle
        '
        Me.lblNounyuTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblNounyuTitle.Location = New System.Drawing.Point(9, 120)
        Me.lblNounyuTitle.Name = "lblNounyuTitle"
        Me.lblNounyuTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblNounyuTitle.TabIndex = 0
        Me.lblNounyuTitle.Text = "納入先"
        Me.lblNounyuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(361, 120)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 19)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "締日"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblShipVia_Title
        '
        Me.lblShipVia_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblShipVia_Title.Location = New System.Drawing.Point(9, 142)
        Me.lblShipVia_Title.Name = "lblShipVia_Title"
        Me.lblShipVia_Title.Size = New System.Drawing.Size(77, 19)
        Me.lblShipVia_Title.TabIndex = 0
        Me.lblShipVia_Title.Text = "出荷方法"
        Me.lblShipVia_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblShipVia_Fukumu
        '
        Me.lblShipVia_Fukumu.AutoSize = True
        Me.lblShipVia_Fukumu.Location = New System.Drawing.Point(240, 145)
        Me.lblShipVia_Fukumu.Name = "lblShipVia_Fukumu"
        Me.lblShipVia_Fukumu.Size = New System.Drawing.Size(42, 13)
        Me.lblShipVia_Fukumu.TabIndex = 0
        Me.lblShipVia_Fukumu.Text = "を含む"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(361, 142)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(77, 19)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "通貨"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVesselName_Title
        '
        Me.lblVesselName_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblVesselName_Title.Location = New System.Drawing.Point(9, 164)
        Me.lblVesselName_Title.Name = "lblVesselName_Title"
        Me.lblVesselName_Title.Size = New System.Drawing.Size(77, 19)
        Me.lblVesselName_Title.TabIndex = 0
        Me.lblVesselName_Title.Text = "船名"
        Me.lblVesselName_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVesselName_Fukumu
        '
        Me.lblVesselName_Fukumu.AutoSize = True
        Me.lblVesselName_Fukumu.Location = New System.Drawing.Point(240, 167)
        Me.lblVesselName_Fukumu.Name = "lblVesselName_Fukumu"
        Me.lblVesselName_Fukumu.Size = New System.Drawing.Size(42, 13)
        Me.lblVesselName_Fukumu.TabIndex = 0
        Me.lblVesselName_Fukumu.Text = "を含む"
        '
        'lblRate_Title
        '
        Me.lblRate_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblRate_Title.Location = New System.Drawing.Point(361, 164)
        Me.lblRate_Title.Name = "lblRate_Title"
        Me.lblRate_Title.Size = New System.Drawing.Size(77, 19)
        Me.lblRate_Title.TabIndex = 0
        Me.lblRate_Title.Text = "レート"
        Me.lblRate_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtRateFr
        '
        Me.txtRateFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtRateFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtRateFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtRateFr.HighlightText = True
        Me.txtRateFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtRateFr.Location = New System.Drawing.Point(438, 164)
        Me.txtRateFr.Name = "txtRateFr"
        Me.txtRateFr.orgDisableArrowKeys = False
        Me.txtRateFr.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtRateFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtRateFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtRateFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton16})
        Me.txtRateFr.Size = New System.Drawing.Size(99, 19)
        Me.txtRateFr.TabIndex = 11
        '
        'DropDownButton16
        '
        Me.DropDownButton16.Name = "DropDownButton16"
        '
        'lblRate_Kara
        '
        Me.lblRate_Kara.AutoSize = True
        Me.lblRate_Kara.Location = New System.Drawing.Point(540, 167)
        Me.lblRate_Kara.Name = "lblRate_Kara"
        Me.lblRate_Kara.Size = New System.Drawing.Size(14, 13)
        Me.lblRate_Kara.TabIndex = 0
        Me.lblRate_Kara.Text = "～"
        '
        'txtRateTo
        '
        Me.txtRateTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtRateTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtRateTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtRateTo.HighlightText = True
        Me.txtRateTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtRateTo.Location = New System.Drawing.Point(557, 164)
        Me.txtRateTo.Name = "txtRateTo"
        Me.txtRateTo.orgDisableArrowKeys = False
        Me.txtRateTo.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtRateTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtRateTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtRateTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton15})
        Me.txtRateTo.Size = New System.Drawing.Size(99, 19)
        Me.txtRateTo.TabIndex = 12
        '
        'DropDownButton15
        '
        Me.DropDownButton15.Name = "DropDownButton15"
        '
        'lblGotantouTitle
        '
        Me.lblGotantouTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGotantouTitle.Location = New System.Drawing.Point(9, 186)
        Me.lblGotantouTitle.Name = "lblGotantouTitle"
        Me.lblGotantouTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblGotantouTitle.TabIndex = 0
        Me.lblGotantouTitle.Text = "先方担当者"
        Me.lblGotantouTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGotantouHukumu
        '
        Me.lblGotantouHukumu.AutoSize = True
        Me.lblGotantouHukumu.Location = New System.Drawing.Point(240, 189)
        Me.lblGotantouHukumu.Name = "lblGotantouHukumu"
        Me.lblGotantouHukumu.Size = New System.Drawing.Size(42, 13)
        Me.lblGotantouHukumu.TabIndex = 0
        Me.lblGotantouHukumu.Text = "を含む"
        '
        'lblKenmeiTitle
        '
        Me.lblKenmeiTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKenmeiTitle.Location = New System.Drawing.Point(361, 186)
        Me.lblKenmeiTitle.Name = "lblKenmeiTitle"
        Me.lblKenmeiTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblKenmeiTitle.TabIndex = 0
        Me.lblKenmeiTitle.Text = "件名"
        Me.lblKenmeiTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKenmei
        '
        Me.txtKenmei.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKenmei.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtKenmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKenmei.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKenmei.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKenmei.HighlightText = True
        Me.txtKenmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKenmei.Location = New System.Drawing.Point(438, 186)
        Me.txtKenmei.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtKenmei.Name = "txtKenmei"
        Me.txtKenmei.Size = New System.Drawing.Size(150, 19)
        Me.txtKenmei.TabIndex = 13
        '
        'lblKenmeiHukumu
        '
        Me.lblKenmeiHukumu.AutoSize = True
        Me.lblKenmeiHukumu.Location = New System.Drawing.Point(592, 189)
        Me.lblKenmeiHukumu.Name = "lblKenmeiHukumu"
        Me.lblKenmeiHukumu.Size = New System.Drawing.Size(42, 13)
        Me.lblKenmeiHukumu.TabIndex = 0
        Me.lblKenmeiHukumu.Text = "を含む"
        '
        'lblTikuTitle
        '
        Me.lblTikuTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTikuTitle.Location = New System.Drawing.Point(9, 208)
        Me.lblTikuTitle.Name = "lblTikuTitle"
        Me.lblTikuTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblTikuTitle.TabIndex = 0
        Me.lblTikuTitle.Text = "地区"
        Me.lblTikuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMemoTitle
        '
        Me.lblMemoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblMemoTitle.Location = New System.Drawing.Point(361, 208)
        Me.lblMemoTitle.Name = "lblMemoTitle"
        Me.lblMemoTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblMemoTitle.TabIndex = 0
        Me.lblMemoTitle.Text = "メモ"
        Me.lblMemoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMemo
        '
        Me.txtMemo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtMemo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtMemo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtMemo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtMemo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtMemo.HighlightText = True
        Me.txtMemo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMemo.Location = New System.Drawing.Point(438, 208)
        Me.txtMemo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(150, 19)
        Me.txtMemo.TabIndex = 14
        '
        'lblMemoHukumu
        '
        Me.lblMemoHukumu.AutoSize = True
        Me.lblMemoHukumu.Location = New System.Drawing.Point(592, 211)
        Me.lblMemoHukumu.Name = "lblMemoHukumu"
        Me.lblMemoHukumu.Size = New System.Drawing.Size(42, 13)
        Me.lblMemoHukumu.TabIndex = 0
        Me.lblMemoHukumu.Text = "を含む"
        '
        'txtTekiyou
        '
        Me.txtTekiyou.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTekiyou.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtTekiyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiyou.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTekiyou.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTekiyou.HighlightText = True
        Me.txtTekiyou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTekiyou.Location = New System.Drawing.Point(86, 230)
        Me.txtTekiyou.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTekiyou.Name = "txtTekiyou"
        Me.txtTekiyou.Size = New System.Drawing.Size(150, 19)
        Me.txtTekiyou.TabIndex = 15
        '
        'lblTekiyouHukumu
        '
        Me.lblTekiyouHukumu.AutoSize = True
        Me.lblTekiyouHukumu.Location = New System.Drawing.Point(240, 233)
        Me.lblTekiyouHukumu.Name = "lblTekiyouHukumu"
        Me.lblTekiyouHukumu.Size = New System.Drawing.Size(42, 13)
        Me.lblTekiyouHukumu.TabIndex = 0
        Me.lblTekiyouHukumu.Text = "を含む"
        '
        'lblSyukkaKennpinn
        '
        Me.lblSyukkaKennpinn.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSyukkaKennpinn.Location = New System.Drawing.Point(361, 230)
        Me.lblSyukkaKennpinn.Name = "lblSyukkaKennpinn"
        Me.lblSyukkaKennpinn.Size = New System.Drawing.Size(77, 19)
        Me.lblSyukkaKennpinn.TabIndex = 0
        Me.lblSyukkaKennpinn.Text = "出荷検品"
        Me.lblSyukkaKennpinn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkSyukka_KennpinnOn
        '
        Me.chkSyukka_KennpinnOn.AutoSize = True
        Me.chkSyukka_KennpinnOn.Location = New System.Drawing.Point(438, 231)
        Me.chkSyukka_KennpinnOn.Name = "chkSyukka_KennpinnOn"
        Me.chkSyukka_KennpinnOn.Size = New System.Drawing.Size(68, 17)
        Me.chkSyukka_KennpinnOn.TabIndex = 16
        Me.chkSyukka_KennpinnOn.Text = "検品済"
        Me.chkSyukka_KennpinnOn.UseVisualStyleBackColor = True
        '
        'chkSyukka_KennpinnOFF
        '
        Me.chkSyukka_KennpinnOFF.AutoSize = True
        Me.chkSyukka_KennpinnOFF.Location = New System.Drawing.Point(510, 231)
        Me.chkSyukka_KennpinnOFF.Name = "chkSyukka_KennpinnOFF"
        Me.chkSyukka_KennpinnOFF.Size = New System.Drawing.Size(68, 17)
        Me.chkSyukka_KennpinnOFF.TabIndex = 17
        Me.chkSyukka_KennpinnOFF.Text = "未検品"
        Me.chkSyukka_KennpinnOFF.UseVisualStyleBackColor = True
        '
        'Label61
        '
        Me.Label61.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label61.Location = New System.Drawing.Point(9, 252)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(77, 19)
        Me.Label61.TabIndex = 0
        Me.Label61.Text = "部署"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(240, 255)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(42, 13)
        Me.Label62.TabIndex = 0
        Me.Label62.Text = "を含む"
        '
        'lblSyouninState
        '
        Me.lblSyouninState.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSyouninState.Location = New System.Drawing.Point(361, 252)
        Me.lblSyouninState.Name = "lblSyouninState"
        Me.lblSyouninState.Size = New System.Drawing.Size(77, 19)
        Me.lblSyouninState.TabIndex = 0
        Me.lblSyouninState.Text = "承認状態"
        Me.lblSyouninState.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkAPPROVALFL_Save
        '
        Me.chkAPPROVALFL_Save.AutoSize = True
        Me.chkAPPROVALFL_Save.Location = New System.Drawing.Point(438, 253)
        Me.chkAPPROVALFL_Save.Name = "chkAPPROVALFL_Save"
        Me.chkAPPROVALFL_Save.Size = New System.Drawing.Size(64, 17)
        Me.chkAPPROVALFL_Save.TabIndex = 18
        Me.chkAPPROVALFL_Save.Text = "未申請"
        Me.chkAPPROVALFL_Save.UseVisualStyleBackColor = True
        '
        'chkAPPROVALFL_Request
        '
        Me.chkAPPROVALFL_Request.AutoSize = True
        Me.chkAPPROVALFL_Request.Location = New System.Drawing.Point(506, 253)
        Me.chkAPPROVALFL_Request.Name = "chkAPPROVALFL_Request"
        Me.chkAPPROVALFL_Request.Size = New System.Drawing.Size(64, 17)
        Me.chkAPPROVALFL_Request.TabIndex = 19
        Me.chkAPPROVALFL_Request.Text = "申請中"
        Me.chkAPPROVALFL_Request.UseVisualStyleBackColor = True
        '
        'chkAPPROVALFL_Back
        '
        Me.chkAPPROVALFL_Back.AutoSize = True
        Me.chkAPPROVALFL_Back.Location = New System.Drawing.Point(574, 253)
        Me.chkAPPROVALFL_Back.Name = "chkAPPROVALFL_Back"
        Me.chkAPPROVALFL_Back.Size = New System.Drawing.Size(64, 17)
        Me.chkAPPROVALFL_Back.TabIndex = 20
        Me.chkAPPROVALFL_Back.Text = "差戻"
        Me.chkAPPROVALFL_Back.UseVisualStyleBackColor = True
        '
        'chkAPPROVALFL_EndApprove
        '
        Me.chkAPPROVALFL_EndApprove.AutoSize = True
        Me.chkAPPROVALFL_EndApprove.Location = New System.Drawing.Point(642, 253)
        Me.chkAPPROVALFL_EndApprove.Name = "chkAPPROVALFL_EndApprove"
        Me.chkAPPROVALFL_EndApprove.Size = New System.Drawing.Size(70, 17)
        Me.chkAPPROVALFL_EndApprove.TabIndex = 21
        Me.chkAPPROVALFL_EndApprove.Text = "承認済"
        Me.chkAPPROVALFL_EndApprove.UseVisualStyleBackColor = True
        '
        'txtInpman
        '
        Me.txtInpman.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtInpman.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtInpman.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpman.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtInpman.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtInpman.Format = "Aa9#"
        Me.txtInpman.HighlightText = True
        Me.txtInpman.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpman.Location = New System.Drawing.Point(86, 274)
        Me.txtInpman.MaxLength = 4
        Me.txtInpman.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtInpman.Name = "txtInpman"
        Me.txtInpman.orgInvalidCdClear = True
        Me.txtInpman.orgLabelNm1 = Nothing
        Me.txtInpman.orgLabelNm2 = Nothing
        Me.txtInpman.orgLabelRm = Me.lblInpmanRm
        Me.txtInpman.orgNeedKeyDownSansyo = True
        Me.txtInpman.orgNeedValidCheck = True
        Me.txtInpman.orgNeedZaikoYou = False
        Me.txtInpman.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtInpman.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtInpman.Size = New System.Drawing.Size(55, 19)
        Me.txtInpman.TabIndex = 22
        '
        'lblInpmanRm
        '
        Me.lblInpmanRm.AutoSize = True
        Me.lblInpmanRm.Location = New System.Drawing.Point(145, 277)
        Me.lblInpmanRm.Name = "lblInpmanRm"
        Me.lblInpmanRm.Size = New System.Drawing.Size(0, 13)
        Me.lblInpmanRm.TabIndex = 0
        '
        'lblSyouninTitle
        '
        Me.lblSyouninTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSyouninTitle.Location = New System.Drawing.Point(361, 274)
        Me.lblSyouninTitle.Name = "lblSyouninTitle"
        Me.lblSyouninTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblSyouninTitle.TabIndex = 0
        Me.lblSyouninTitle.Text = "承認者"
        Me.lblSyouninTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtApproverCd
        '
        Me.txtApproverCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtApproverCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtApproverCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtApproverCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtApproverCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtApproverCd.Format = "Aa9#"
        Me.txtApproverCd.HighlightText = True
        Me.txtApproverCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtApproverCd.Location = New System.Drawing.Point(438, 274)
        Me.txtApproverCd.MaxLength = 4
        Me.txtApproverCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtApproverCd.Name = "txtApproverCd"
        Me.txtApproverCd.orgInvalidCdClear = True
        Me.txtApproverCd.orgLabelNm1 = Nothing
        Me.txtApproverCd.orgLabelNm2 = Nothing
        Me.txtApproverCd.orgLabelRm = Me.lblApproverNm
        Me.txtApproverCd.orgNeedKeyDownSansyo = True
        Me.txtApproverCd.orgNeedValidCheck = True
        Me.txtApproverCd.orgNeedZaikoYou = False
        Me.txtApproverCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtApproverCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtApproverCd.Size = New System.Drawing.Size(55, 19)
        Me.txtApproverCd.TabIndex = 23
        '
        'lblApproverNm
        '
        Me.lblApproverNm.AutoSize = True
        Me.lblApproverNm.Location = New System.Drawing.Point(497, 277)
        Me.lblApproverNm.Name = "lblApproverNm"
        Me.lblApproverNm.Size = New System.Drawing.Size(0, 13)
        Me.lblApproverNm.TabIndex = 0

    End Sub

End Class
