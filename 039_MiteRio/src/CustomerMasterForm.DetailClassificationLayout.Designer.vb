Partial Class CustomerMasterForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim DateTimeCellType1 As FarPoint.Win.Spread.CellType.DateTimeCellType = New FarPoint.Win.Spread.CellType.DateTimeCellType()
        Dim DateTimeCellType2 As FarPoint.Win.Spread.CellType.DateTimeCellType = New FarPoint.Win.Spread.CellType.DateTimeCellType()
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        DateTimeCellType1.Calendar = New System.Globalization.GregorianCalendar(System.Globalization.GregorianCalendarTypes.Localized)
        DateTimeCellType1.CalendarSurroundingDaysColor = System.Drawing.SystemColors.GrayText
        DateTimeCellType1.DateDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        DateTimeCellType1.DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDateWithTime
        DateTimeCellType1.MaximumTime = System.TimeSpan.Parse("23:59:59.9999999")
        DateTimeCellType1.TimeDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.Cells.Get(0, 4).CellType = DateTimeCellType1
        Me.spdMaster_Sheet1.Cells.Get(0, 4).Value = New Date(70, 7, 11, 0, 22, 0, 0)
        DateTimeCellType2.Calendar = New System.Globalization.GregorianCalendar(System.Globalization.GregorianCalendarTypes.Localized)
        DateTimeCellType2.CalendarSurroundingDaysColor = System.Drawing.SystemColors.GrayText
        DateTimeCellType2.DateDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        DateTimeCellType2.DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDateWithTime
        DateTimeCellType2.MaximumTime = System.TimeSpan.Parse("23:59:59.9999999")
        DateTimeCellType2.TimeDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.Cells.Get(0, 5).CellType = DateTimeCellType2
        Me.spdMaster_Sheet1.Cells.Get(0, 5).Value = New Date(70, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.Cells.Get(0, 6).Value = "ＫＫＫＫＱ"
        CType(Me.spdMaster_Sheet1.ColumnFooter.Columns.Default, FarPoint.Win.Spread.Column).VisualStyles = FarPoint.Win.VisualStyles.Auto
        CType(Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        CType(Me.spdMaster_Sheet1.ColumnFooter.Rows.Default, FarPoint.Win.Spread.Row).VisualStyles = FarPoint.Win.VisualStyles.Auto
        CType(Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "変更ﾌﾗｸﾞ"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "削除"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "ｺｰﾄﾞ"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "名称"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "登録日時"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "更新日時"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "入力担当者"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "更新回数"
        CType(Me.spdMaster_Sheet1.ColumnHeader.Columns.Default, FarPoint.Win.Spread.Column).VisualStyles = FarPoint.Win.VisualStyles.Off
        CType(Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        CType(Me.spdMaster_Sheet1.ColumnHeader.Rows.Default, FarPoint.Win.Spread.Row).VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ColumnHeader.Rows.Get(0).Height = 31.0!
        Me.spdMaster_Sheet1.Columns.Get(0).Label = "変更ﾌﾗｸﾞ"
        Me.spdMaster_Sheet1.Columns.Get(0).Width = 37.0!
        Me.spdMaster_Sheet1.Columns.Get(1).Label = "削除"
        Me.spdMaster_Sheet1.Columns.Get(1).Width = 37.0!
        Me.spdMaster_Sheet1.Columns.Get(2).Label = "ｺｰﾄﾞ"
        Me.spdMaster_Sheet1.Columns.Get(2).Width = 110.0!
        Me.spdMaster_Sheet1.Columns.Get(3).Label = "名称"
        Me.spdMaster_Sheet1.Columns.Get(3).Width = 291.0!
        Me.spdMaster_Sheet1.Columns.Get(4).Label = "登録日時"
        Me.spdMaster_Sheet1.Columns.Get(4).Width = 118.0!
        Me.spdMaster_Sheet1.Columns.Get(5).Label = "更新日時"
        Me.spdMaster_Sheet1.Columns.Get(5).Width = 111.0!
        Me.spdMaster_Sheet1.Columns.Get(6).Label = "入力担当者"
        Me.spdMaster_Sheet1.Columns.Get(6).Width = 81.0!
        Me.spdMaster_Sheet1.Columns.Get(7).Label = "更新回数"
        Me.spdMaster_Sheet1.Columns.Get(7).Width = 43.0!
        CType(Me.spdMaster_Sheet1.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.White
        CType(Me.spdMaster_Sheet1.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdMaster_Sheet1.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMaster_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        CType(Me.spdMaster_Sheet1.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdMaster_Sheet1.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdMaster_Sheet1.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        CType(Me.spdMaster_Sheet1.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdMaster_Sheet1.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdMaster_Sheet1.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMaster_Sheet1.FrozenColumnCount = 4
        Me.spdMaster_Sheet1.Protect = True
        CType(Me.spdMaster_Sheet1.RowHeader.Columns.Default, FarPoint.Win.Spread.Column).Resizable = True
        CType(Me.spdMaster_Sheet1.RowHeader.Columns.Default, FarPoint.Win.Spread.Column).VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.RowHeader.Columns.Get(0).Width = 37.0!
        CType(Me.spdMaster_Sheet1.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdMaster_Sheet1.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdMaster_Sheet1.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        CType(Me.spdMaster_Sheet1.RowHeader.Rows.Default, FarPoint.Win.Spread.Row).VisualStyles = FarPoint.Win.VisualStyles.Off
        CType(Me.spdMaster_Sheet1.Rows.Default, FarPoint.Win.Spread.Row).Height = 19.0!
        CType(Me.spdMaster_Sheet1.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdMaster_Sheet1.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdMaster_Sheet1.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMaster_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'pnlKobetu
        '
        Me.pnlKobetu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlKobetu.Controls.Add(Me.pnlKobetuBody)
        Me.pnlKobetu.Controls.Add(Me.Panel2)
        Me.pnlKobetu.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlKobetu.Location = New System.Drawing.Point(24, 50)
        Me.pnlKobetu.Name = "pnlKobetu"
        Me.pnlKobetu.Size = New System.Drawing.Size(830, 438)
        Me.pnlKobetu.TabIndex = 1
        '
        'pnlKobetuBody
        '
        Me.pnlKobetuBody.AutoScroll = True
        Me.pnlKobetuBody.Controls.Add(Me.Panel10)
        Me.pnlKobetuBody.Controls.Add(Me.Panel7)
        Me.pnlKobetuBody.Controls.Add(Me.pnlFurikae)
        Me.pnlKobetuBody.Controls.Add(Me.Panel9)
        Me.pnlKobetuBody.Controls.Add(Me.pnlKobetu_Kaikei)
        Me.pnlKobetuBody.Controls.Add(Me.pnlSeqsk)
        Me.pnlKobetuBody.Controls.Add(Me.Panel6)
        Me.pnlKobetuBody.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlKobetuBody.Location = New System.Drawing.Point(20, 41)
        Me.pnlKobetuBody.Name = "pnlKobetuBody"
        Me.pnlKobetuBody.Size = New System.Drawing.Size(805, 389)
        Me.pnlKobetuBody.TabIndex = 0
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.lblSeiqSim)
        Me.Panel10.Controls.Add(Me.lblSeiqKakutei)
        Me.Panel10.Controls.Add(Me.lblCnter)
        Me.Panel10.Controls.Add(Me.Label24)
        Me.Panel10.Controls.Add(Me.Label18)
        Me.Panel10.Controls.Add(Me.lblInpman)
        Me.Panel10.Controls.Add(Me.lblMntYmd)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel10.Location = New System.Drawing.Point(0, 1201)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(788, 73)
        Me.Panel10.TabIndex = 500
        '
        'lblSeiqSim
        '
        Me.lblSeiqSim.AutoSize = True
        Me.lblSeiqSim.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSeiqSim.Location = New System.Drawing.Point(440, 11)
        Me.lblSeiqSim.Name = "lblSeiqSim"
        Me.lblSeiqSim.Size = New System.Drawing.Size(189, 13)
        Me.lblSeiqSim.TabIndex = 44
        Me.lblSeiqSim.Text = "9999/99/99　請求書発行済み"
        Me.lblSeiqSim.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSeiqKakutei
        '
        Me.lblSeiqKakutei.AutoSize = True
        Me.lblSeiqKakutei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSeiqKakutei.Location = New System.Drawing.Point(440, 28)
        Me.lblSeiqKakutei.Name = "lblSeiqKakutei"
        Me.lblSeiqKakutei.Size = New System.Drawing.Size(147, 13)
        Me.lblSeiqKakutei.TabIndex = 44
        Me.lblSeiqKakutei.Text = "9999/99/99　請求確定"
        Me.lblSeiqKakutei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCnter
        '
        Me.lblCnter.AutoSize = True
        Me.lblCnter.Location = New System.Drawing.Point(597, 41)
        Me.lblCnter.Name = "lblCnter"
        Me.lblCnter.Size = New System.Drawing.Size(105, 13)
        Me.lblCnter.TabIndex = 197
        Me.lblCnter.Text = "更新回数非表示"
        Me.lblCnter.Visible = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(197, 11)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(63, 13)
        Me.Label24.TabIndex = 59
        Me.Label24.Text = "更新日時"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(12, 11)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(77, 13)
        Me.Label18.TabIndex = 58
        Me.Label18.Text = "登録担当者"
        '
        'lblInpman
        '
        Me.lblInpman.AutoSize = True
        Me.lblInpman.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInpman.Location = New System.Drawing.Point(96, 11)
        Me.lblInpman.Name = "lblInpman"
        Me.lblInpman.Size = New System.Drawing.Size(77, 13)
        Me.lblInpman.TabIndex = 16
        Me.lblInpman.Text = "登録担当者"
        '
        'lblMntYmd
        '
        Me.lblMntYmd.AutoSize = True
        Me.lblMntYmd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMntYmd.Location = New System.Drawing.Point(280, 11)
        Me.lblMntYmd.Name = "lblMntYmd"
        Me.lblMntYmd.Size = New System.Drawing.Size(140, 13)
        Me.lblMntYmd.TabIndex = 54
        Me.lblMntYmd.Text = "9999/99/99 99:99:99"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label36)
        Me.Panel7.Controls.Add(Me.lblTikuRm)
        Me.Panel7.Controls.Add(Me.txtTikuCd)
        Me.Panel7.Controls.Add(Me.lblTokskBnrNm1)
        Me.Panel7.Controls.Add(Me.Label60)
        Me.Panel7.Controls.Add(Me.lblGaiJyuPrnFl_Title)
        Me.Panel7.Controls.Add(Me.txtTokskBnrCd1)
        Me.Panel7.Controls.Add(Me.lblTokskBnrNm2)
        Me.Panel7.Controls.Add(Me.txtGotantou)
        Me.Panel7.Controls.Add(Me.cboGaiJyuPrnFl)
        Me.Panel7.Controls.Add(Me.txtTokskBnrCd2)
        Me.Panel7.Controls.Add(Me.lblUnsou)
        Me.Panel7.Controls.Add(Me.lblSoufuRm)
        Me.Panel7.Controls.Add(Me.lblTokskBnrNm3)
        Me.Panel7.Controls.Add(Me.txtTokskBnrCd3)
        Me.Panel7.Controls.Add(Me.lblTokskBnrNm4)
        Me.Panel7.Controls.Add(Me.txtTokskBnrCd4)
        Me.Panel7.Controls.Add(Me.lblTokskBnrNm5)
        Me.Panel7.Controls.Add(Me.txtSoufuCd)
        Me.Panel7.Controls.Add(Me.txtTokskBnrCd5)
        Me.Panel7.Controls.Add(Me.txtUnsouCd)
        Me.Panel7.Controls.Add(Me.Label61)
        Me.Panel7.Controls.Add(Me.Label44)
        Me.Panel7.Controls.Add(Me.lblUnsouRm)
        Me.Panel7.Controls.Add(Me.Label65)
        Me.Panel7.Controls.Add(Me.cboMitPrnFl)
        Me.Panel7.Controls.Add(Me.lblSoufu)
        Me.Panel7.Controls.Add(Me.txtTkaKakeRate)
        Me.Panel7.Controls.Add(Me.cboNhnPrnFl)
        Me.Panel7.Controls.Add(Me.txtTokskKbn5)
        Me.Panel7.Controls.Add(Me.Label20)
        Me.Panel7.Controls.Add(Me.Label13)
        Me.Panel7.Controls.Add(Me.Label28)
        Me.Panel7.Controls.Add(Me.Label41)
        Me.Panel7.Controls.Add(Me.lblTokskKbn1)
        Me.Panel7.Controls.Add(Me.lblTokskKbn2)
        Me.Panel7.Controls.Add(Me.lblTokskKbn3)
        Me.Panel7.Controls.Add(Me.lblTokskKbn4)
        Me.Panel7.Controls.Add(Me.lblTokskKbn5)
        Me.Panel7.Controls.Add(Me.txtTokskKbn1)
        Me.Panel7.Controls.Add(Me.txtTokskKbn2)
        Me.Panel7.Controls.Add(Me.txtTokskKbn3)
        Me.Panel7.Controls.Add(Me.txtTokskKbn4)
        Me.Panel7.Controls.Add(Me.cboTkaSyurui)
        Me.Panel7.Controls.Add(Me.Label16)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 902)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(788, 299)
        Me.Panel7.TabIndex = 5
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label36.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.Black
        Me.Label36.Location = New System.Drawing.Point(9, 89)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(95, 19)
        Me.Label36.TabIndex = 87
        Me.Label36.Text = "得意先区分"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTikuRm
        '
        Me.lblTikuRm.AutoSize = True
        Me.lblTikuRm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTikuRm.Location = New System.Drawing.Point(171, 221)
        Me.lblTikuRm.Name = "lblTikuRm"
        Me.lblTikuRm.Size = New System.Drawing.Size(49, 13)
        Me.lblTikuRm.TabIndex = 41
        Me.lblTikuRm.Text = "地区名"
        Me.lblTikuRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTikuCd
        '
        Me.txtTikuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTikuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTikuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTikuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTikuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTikuCd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTikuCd.Format = "Aa9#"
        Me.txtTikuCd.HighlightText = True
        Me.txtTikuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTikuCd.Location = New System.Drawing.Point(104, 218)
        Me.txtTikuCd.MaxLength = 4
        Me.txtTikuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTikuCd.Name = "txtTikuCd"
        Me.txtTikuCd.orgInvalidCdClear = True
        Me.txtTikuCd.orgLabelNm1 = Nothing
        Me.txtTikuCd.orgLabelNm2 = Nothing
        Me.txtTikuCd.orgLabelRm = Me.lblTikuRm
        Me.txtTikuCd.orgNeedKeyDownSansyo = True
        Me.txtTikuCd.orgNeedValidCheck = True
        Me.txtTikuCd.orgNeedZaikoYou = False
        Me.txtTikuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTikuCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tiku
        Me.txtTikuCd.Size = New System.Drawing.Size(60, 19)
        Me.txtTikuCd.TabIndex = 16
        Me.txtTikuCd.Text = "1234"
        '
        'lblTokskBnrNm1
        '
        Me.lblTokskBnrNm1.AutoSize = True
        Me.lblTokskBnrNm1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTokskBnrNm1.Location = New System.Drawing.Point(171, 114)
        Me.lblTokskBnrNm1.Name = "lblTokskBnrNm1"
        Me.lblTokskBnrNm1.Size = New System.Drawing.Size(147, 13)
        Me.lblTokskBnrNm1.TabIndex = 66
        Me.lblTokskBnrNm1.Text = "得意先分類６７８９０"
        Me.lblTokskBnrNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label60
        '
        Me.Label60.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label60.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label60.ForeColor = System.Drawing.Color.Black
        Me.Label60.Location = New System.Drawing.Point(403, 55)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(95, 19)
        Me.Label60.TabIndex = 236
        Me.Label60.Text = "先方担当者"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGaiJyuPrnFl_Title
        '
        Me.lblGaiJyuPrnFl_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGaiJyuPrnFl_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblGaiJyuPrnFl_Title.ForeColor = System.Drawing.Color.Black
        Me.lblGaiJyuPrnFl_Title.Location = New System.Drawing.Point(403, 10)
        Me.lblGaiJyuPrnFl_Title.Name = "lblGaiJyuPrnFl_Title"
        Me.lblGaiJyuPrnFl_Title.Size = New System.Drawing.Size(121, 19)
        Me.lblGaiJyuPrnFl_Title.TabIndex = 172
        Me.lblGaiJyuPrnFl_Title.Text = "海外文書(受注)"
        Me.lblGaiJyuPrnFl_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTokskBnrCd1
        '
        Me.txtTokskBnrCd1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskBnrCd1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskBnrCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskBnrCd1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskBnrCd1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskBnrCd1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTokskBnrCd1.Format = "Aa9#"
        Me.txtTokskBnrCd1.HighlightText = True
        Me.txtTokskBnrCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskBnrCd1.Location = New System.Drawing.Point(104, 111)
        Me.txtTokskBnrCd1.MaxLength = 4
        Me.txtTokskBnrCd1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskBnrCd1.Name = "txtTokskBnrCd1"
        Me.txtTokskBnrCd1.orgInvalidCdClear = True
        Me.txtTokskBnrCd1.orgLabelNm1 = Nothing
        Me.txtTokskBnrCd1.orgLabelNm2 = Nothing
        Me.txtTokskBnrCd1.orgLabelRm = Me.lblTokskBnrNm1
        Me.txtTokskBnrCd1.orgNeedKeyDownSansyo = True
        Me.txtTokskBnrCd1.orgNeedValidCheck = True
        Me.txtTokskBnrCd1.orgNeedZaikoYou = False
        Me.txtTokskBnrCd1.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskBnrCd1.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.TokskBnr1
        Me.txtTokskBnrCd1.Size = New System.Drawing.Size(60, 19)
        Me.txtTokskBnrCd1.TabIndex = 11
        Me.txtTokskBnrCd1.Text = "1234"
        '
        'lblTokskBnrNm2
        '
        Me.lblTokskBnrNm2.AutoSize = True
        Me.lblTokskBnrNm2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTokskBnrNm2.Location = New System.Drawing.Point(171, 135)
        Me.lblTokskBnrNm2.Name = "lblTokskBnrNm2"
        Me.lblTokskBnrNm2.Size = New System.Drawing.Size(147, 13)
        Me.lblTokskBnrNm2.TabIndex = 66
        Me.lblTokskBnrNm2.Text = "得意先分類６７８９０"
        Me.lblTokskBnrNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGotantou
        '
        Me.txtGotantou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtGotantou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtGotantou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGotantou.DropDown.AllowDrop = False
        Me.txtGotantou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGotantou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtGotantou.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtGotantou.HighlightText = True
        Me.txtGotantou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtGotantou.Location = New System.Drawing.Point(499, 55)
        Me.txtGotantou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGotantou.Name = "txtGotantou"
        Me.txtGotantou.Size = New System.Drawing.Size(154, 19)
        Me.txtGotantou.TabIndex = 5
        Me.txtGotantou.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'cboGaiJyuPrnFl
        '
        Me.cboGaiJyuPrnFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboGaiJyuPrnFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboGaiJyuPrnFl.DropDown.AllowResize = False
        Me.cboGaiJyuPrnFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGaiJyuPrnFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboGaiJyuPrnFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboGaiJyuPrnFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboGaiJyuPrnFl.ListHeaderPane.Visible = False
        Me.cboGaiJyuPrnFl.Location = New System.Drawing.Point(524, 10)
        Me.cboGaiJyuPrnFl.Name = "cboGaiJyuPrnFl"
        Me.cboGaiJyuPrnFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboGaiJyuPrnFl.Size = New System.Drawing.Size(198, 19)
        Me.cboGaiJyuPrnFl.TabIndex = 1
        '
        'txtTokskBnrCd2
        '
        Me.txtTokskBnrCd2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskBnrCd2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskBnrCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskBnrCd2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskBnrCd2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskBnrCd2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTokskBnrCd2.Format = "Aa9#"
        Me.txtTokskBnrCd2.HighlightText = True
        Me.txtTokskBnrCd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskBnrCd2.Location = New System.Drawing.Point(104, 132)
        Me.txtTokskBnrCd2.MaxLength = 4
        Me.txtTokskBnrCd2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskBnrCd2.Name = "txtTokskBnrCd2"
        Me.txtTokskBnrCd2.orgInvalidCdClear = True
        Me.txtTokskBnrCd2.orgLabelNm1 = Nothing
        Me.txtTokskBnrCd2.orgLabelNm2 = Nothing
        Me.txtTokskBnrCd2.orgLabelRm = Me.lblTokskBnrNm2
        Me.txtTokskBnrCd2.orgNeedKeyDownSansyo = True
        Me.txtTokskBnrCd2.orgNeedValidCheck = True
        Me.txtTokskBnrCd2.orgNeedZaikoYou = False
        Me.txtTokskBnrCd2.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskBnrCd2.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.TokskBnr2
        Me.txtTokskBnrCd2.Size = New System.Drawing.Size(60, 19)
        Me.txtTokskBnrCd2.TabIndex = 12
        Me.txtTokskBnrCd2.Text = "1234"
        '
        'lblUnsou
        '
        Me.lblUnsou.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblUnsou.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUnsou.ForeColor = System.Drawing.Color.Black
        Me.lblUnsou.Location = New System.Drawing.Point(9, 241)
        Me.lblUnsou.Name = "lblUnsou"
        Me.lblUnsou.Size = New System.Drawing.Size(95, 19)
        Me.lblUnsou.TabIndex = 184
        Me.lblUnsou.Text = "運送会社"
        Me.lblUnsou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoufuRm
        '
        Me.lblSoufuRm.AutoSize = True
        Me.lblSoufuRm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSoufuRm.Location = New System.Drawing.Point(640, 244)
        Me.lblSoufuRm.Name = "lblSoufuRm"
        Me.lblSoufuRm.Size = New System.Drawing.Size(77, 13)
        Me.lblSoufuRm.TabIndex = 185
        Me.lblSoufuRm.Text = "送付元略名"
        Me.lblSoufuRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTokskBnrNm3
        '
        Me.lblTokskBnrNm3.AutoSize = True
        Me.lblTokskBnrNm3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTokskBnrNm3.Location = New System.Drawing.Point(171, 157)
        Me.lblTokskBnrNm3.Name = "lblTokskBnrNm3"
        Me.lblTokskBnrNm3.Size = New System.Drawing.Size(147, 13)
        Me.lblTokskBnrNm3.TabIndex = 66
        Me.lblTokskBnrNm3.Text = "得意先分類６７８９０"
        Me.lblTokskBnrNm3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTokskBnrCd3
        '
        Me.txtTokskBnrCd3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskBnrCd3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskBnrCd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskBnrCd3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskBnrCd3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskBnrCd3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTokskBnrCd3.Format = "Aa9#"
        Me.txtTokskBnrCd3.HighlightText = True
        Me.txtTokskBnrCd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskBnrCd3.Location = New System.Drawing.Point(104, 154)
        Me.txtTokskBnrCd3.MaxLength = 4
        Me.txtTokskBnrCd3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskBnrCd3.Name = "txtTokskBnrCd3"
        Me.txtTokskBnrCd3.orgInvalidCdClear = True
        Me.txtTokskBnrCd3.orgLabelNm1 = Nothing
        Me.txtTokskBnrCd3.orgLabelNm2 = Nothing
        Me.txtTokskBnrCd3.orgLabelRm = Me.lblTokskBnrNm3
        Me.txtTokskBnrCd3.orgNeedKeyDownSansyo = True
        Me.txtTokskBnrCd3.orgNeedValidCheck = True
        Me.txtTokskBnrCd3.orgNeedZaikoYou = False
        Me.txtTokskBnrCd3.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskBnrCd3.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.TokskBnr3
        Me.txtTokskBnrCd3.Size = New System.Drawing.Size(60, 19)
        Me.txtTokskBnrCd3.TabIndex = 13
        Me.txtTokskBnrCd3.Text = "1234"
        '
        'lblTokskBnrNm4
        '
        Me.lblTokskBnrNm4.AutoSize = True
        Me.lblTokskBnrNm4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTokskBnrNm4.Location = New System.Drawing.Point(171, 178)
        Me.lblTokskBnrNm4.Name = "lblTokskBnrNm4"
        Me.lblTokskBnrNm4.Size = New System.Drawing.Size(147, 13)
        Me.lblTokskBnrNm4.TabIndex = 66
        Me.lblTokskBnrNm4.Text = "得意先分類６７８９０"
        Me.lblTokskBnrNm4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTokskBnrCd4
        '
        Me.txtTokskBnrCd4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskBnrCd4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskBnrCd4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskBnrCd4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskBnrCd4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskBnrCd4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTokskBnrCd4.Format = "Aa9#"
        Me.txtTokskBnrCd4.HighlightText = True
        Me.txtTokskBnrCd4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskBnrCd4.Location = New System.Drawing.Point(104, 175)
        Me.txtTokskBnrCd4.MaxLength = 4
        Me.txtTokskBnrCd4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskBnrCd4.Name = "txtTokskBnrCd4"
        Me.txtTokskBnrCd4.orgInvalidCdClear = True
        Me.txtTokskBnrCd4.orgLabelNm1 = Nothing
        Me.txtTokskBnrCd4.orgLabelNm2 = Nothing
        Me.txtTokskBnrCd4.orgLabelRm = Me.lblTokskBnrNm4
        Me.txtTokskBnrCd4.orgNeedKeyDownSansyo = True
        Me.txtTokskBnrCd4.orgNeedValidCheck = True
        Me.txtTokskBnrCd4.orgNeedZaikoYou = False
        Me.txtTokskBnrCd4.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskBnrCd4.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.TokskBnr4
        Me.txtTokskBnrCd4.Size = New System.Drawing.Size(60, 19)
        Me.txtTokskBnrCd4.TabIndex = 14
        Me.txtTokskBnrCd4.Text = "1234"
        '
        'lblTokskBnrNm5
        '
        Me.lblTokskBnrNm5.AutoSize = True
        Me.lblTokskBnrNm5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTokskBnrNm5.Location = New System.Drawing.Point(171, 199)
        Me.lblTokskBnrNm5.Name = "lblTokskBnrNm5"
        Me.lblTokskBnrNm5.Size = New System.Drawing.Size(147, 13)
        Me.lblTokskBnrNm5.TabIndex = 66
        Me.lblTokskBnrNm5.Text = "得意先分類６７８９０"
        Me.lblTokskBnrNm5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSoufuCd
        '
        Me.txtSoufuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSoufuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSoufuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoufuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSoufuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSoufuCd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSoufuCd.Format = "Aa9"
        Me.txtSoufuCd.HighlightText = True
        Me.txtSoufuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoufuCd.Location = New System.Drawing.Point(499, 241)
        Me.txtSoufuCd.MaxLength = 14
        Me.txtSoufuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSoufuCd.Name = "txtSoufuCd"
        Me.txtSoufuCd.orgInvalidCdClear = True
        Me.txtSoufuCd.orgLabelNm1 = Nothing
        Me.txtSoufuCd.orgLabelNm2 = Nothing
        Me.txtSoufuCd.orgLabelRm = Me.lblSoufuRm
        Me.txtSoufuCd.orgNeedKeyDownSansyo = True
        Me.txtSoufuCd.orgNeedValidCheck = True
        Me.txtSoufuCd.orgNeedZaikoYou = False
        Me.txtSoufuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSoufuCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Soufu
        Me.txtSoufuCd.Size = New System.Drawing.Size(135, 19)
        Me.txtSoufuCd.TabIndex = 18
        Me.txtSoufuCd.Text = "12345678901234"
        '
        'txtTokskBnrCd5
        '
        Me.txtTokskBnrCd5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskBnrCd5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskBnrCd5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskBnrCd5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskBnrCd5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskBnrCd5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTokskBnrCd5.Format = "Aa9#"
        Me.txtTokskBnrCd5.HighlightText = True
        Me.txtTokskBnrCd5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskBnrCd5.Location = New System.Drawing.Point(104, 196)
        Me.txtTokskBnrCd5.MaxLength = 4
        Me.txtTokskBnrCd5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskBnrCd5.Name = "txtTokskBnrCd5"
        Me.txtTokskBnrCd5.orgInvalidCdClear = True
        Me.txtTokskBnrCd5.orgLabelNm1 = Nothing
        Me.txtTokskBnrCd5.orgLabelNm2 = Nothing
        Me.txtTokskBnrCd5.orgLabelRm = Me.lblTokskBnrNm5
        Me.txtTokskBnrCd5.orgNeedKeyDownSansyo = True
        Me.txtTokskBnrCd5.orgNeedValidCheck = True
        Me.txtTokskBnrCd5.orgNeedZaikoYou = False
        Me.txtTokskBnrCd5.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskBnrCd5.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.TokskBnr5
        Me.txtTokskBnrCd5.Size = New System.Drawing.Size(60, 19)
        Me.txtTokskBnrCd5.TabIndex = 15
        Me.txtTokskBnrCd5.Text = "1234"
        '
        'txtUnsouCd
        '
        Me.txtUnsouCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtUnsouCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtUnsouCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtUnsouCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtUnsouCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtUnsouCd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtUnsouCd.Format = "Aa9"
        Me.txtUnsouCd.HighlightText = True
        Me.txtUnsouCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtUnsouCd.Location = New System.Drawing.Point(104, 241)
        Me.txtUnsouCd.MaxLength = 14
        Me.txtUnsouCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtUnsouCd.Name = "txtUnsouCd"
        Me.txtUnsouCd.orgInvalidCdClear = True
        Me.txtUnsouCd.orgLabelNm1 = Nothing
        Me.txtUnsouCd.orgLabelNm2 = Nothing
        Me.txtUnsouCd.orgLabelRm = Me.lblUnsouRm
        Me.txtUnsouCd.orgNeedKeyDownSansyo = True
        Me.txtUnsouCd.orgNeedValidCheck = True
        Me.txtUnsouCd.orgNeedZaikoYou = False
        Me.txtUnsouCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtUnsouCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Unsou
        Me.txtUnsouCd.Size = New System.Drawing.Size(135, 19)
        Me.txtUnsouCd.TabIndex = 17
        Me.txtUnsouCd.Text = "12345678901234"
        '
        'lblUnsouRm
        '
        Me.lblUnsouRm.AutoSize = True
        Me.lblUnsouRm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUnsouRm.Location = New System.Drawing.Point(245, 244)
        Me.lblUnsouRm.Name = "lblUnsouRm"
        Me.lblUnsouRm.Size = New System.Drawing.Size(77, 13)
        Me.lblUnsouRm.TabIndex = 191
        Me.lblUnsouRm.Text = "送付元略名"
        Me.lblUnsouRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label61
        '
        Me.Label61.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label61.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label61.ForeColor = System.Drawing.Color.Black
        Me.Label61.Location = New System.Drawing.Point(9, 10)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(95, 19)
        Me.Label61.TabIndex = 180
        Me.Label61.Text = "見積書種類"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label44.Location = New System.Drawing.Point(382, 58)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(21, 13)
        Me.Label44.TabIndex = 170
        Me.Label44.Text = "％"
        '
        'Label65
        '
        Me.Label65.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label65.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label65.ForeColor = System.Drawing.Color.Black
        Me.Label65.Location = New System.Drawing.Point(9, 32)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(95, 19)
        Me.Label65.TabIndex = 180
        Me.Label65.Text = "納品書種類"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboMitPrnFl
        '
        Me.cboMitPrnFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboMitPrnFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboMitPrnFl.DropDown.AllowResize = False
        Me.cboMitPrnFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMitPrnFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboMitPrnFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboMitPrnFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboMitPrnFl.ListHeaderPane.Visible = False
        Me.cboMitPrnFl.Location = New System.Drawing.Point(104, 10)
        Me.cboMitPrnFl.Name = "cboMitPrnFl"
        Me.cboMitPrnFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboMitPrnFl.Size = New System.Drawing.Size(135, 19)
        Me.cboMitPrnFl.TabIndex = 0
        '
        'lblSoufu
        '
        Me.lblSoufu.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSoufu.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSoufu.ForeColor = System.Drawing.Color.Black
        Me.lblSoufu.Location = New System.Drawing.Point(403, 241)
        Me.lblSoufu.Name = "lblSoufu"
        Me.lblSoufu.Size = New System.Drawing.Size(95, 19)
        Me.lblSoufu.TabIndex = 186
        Me.lblSoufu.Text = "送付元"
        Me.lblSoufu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTkaKakeRate
        '
        Me.txtTkaKakeRate.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTkaKakeRate.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField1.GroupSizes = New Integer() {0}
        Me.txtTkaKakeRate.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField1})
        Me.txtTkaKakeRate.DropDown.AllowDrop = False
        Me.txtTkaKakeRate.Fields.DecimalPart.MaxDigits = 0
        Me.txtTkaKakeRate.Fields.IntegerPart.GroupSizes = New Integer() {0}
        Me.txtTkaKakeRate.Fields.IntegerPart.MaxDigits = 9
        Me.txtTkaKakeRate.Fields.IntegerPart.MinDigits = 1
        Me.txtTkaKakeRate.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTkaKakeRate.HighlightText = True
        Me.txtTkaKakeRate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTkaKakeRate.Location = New System.Drawing.Point(339, 55)
        Me.txtTkaKakeRate.Name = "txtTkaKakeRate"
        Me.txtTkaKakeRate.orgDisableArrowKeys = False
        Me.txtTkaKakeRate.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Restore
        Me.txtTkaKakeRate.orgMaxValue = New Decimal(New Integer() {255, 0, 0, 0})
        Me.txtTkaKakeRate.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTkaKakeRate.Size = New System.Drawing.Size(38, 19)
        Me.txtTkaKakeRate.Spin.AllowSpin = False
        Me.txtTkaKakeRate.Spin.SpinOnKeys = False
        Me.txtTkaKakeRate.Spin.SpinOnWheel = False
        Me.txtTkaKakeRate.Spin.Wrap = False
        Me.txtTkaKakeRate.TabIndex = 4
        Me.txtTkaKakeRate.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'cboNhnPrnFl
        '
        Me.cboNhnPrnFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboNhnPrnFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboNhnPrnFl.DropDown.AllowResize = False
        Me.cboNhnPrnFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNhnPrnFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboNhnPrnFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboNhnPrnFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboNhnPrnFl.ListHeaderPane.Visible = False
        Me.cboNhnPrnFl.Location = New System.Drawing.Point(104, 32)
        Me.cboNhnPrnFl.Name = "cboNhnPrnFl"
        Me.cboNhnPrnFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboNhnPrnFl.Size = New System.Drawing.Size(135, 19)
        Me.cboNhnPrnFl.TabIndex = 2
        '
        'txtTokskKbn5
        '
        Me.txtTokskKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskKbn5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskKbn5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn5.DropDown.AllowDrop = False
        Me.txtTokskKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskKbn5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskKbn5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTokskKbn5.Format = "H"
        Me.txtTokskKbn5.HighlightText = True
        Me.txtTokskKbn5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskKbn5.Location = New System.Drawing.Point(648, 89)
        Me.txtTokskKbn5.MaxLength = 1
        Me.txtTokskKbn5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskKbn5.Name = "txtTokskKbn5"
        Me.txtTokskKbn5.Size = New System.Drawing.Size(23, 19)
        Me.txtTokskKbn5.TabIndex = 10
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(244, 55)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(95, 19)
        Me.Label20.TabIndex = 166
        Me.Label20.Text = "単価掛率"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(9, 218)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(95, 19)
        Me.Label13.TabIndex = 87
        Me.Label13.Text = "地区"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label28.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(10, 111)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(95, 19)
        Me.Label28.TabIndex = 87
        Me.Label28.Text = "得意先分類"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label41.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.Black
        Me.Label41.Location = New System.Drawing.Point(9, 55)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(95, 19)
        Me.Label41.TabIndex = 0
        Me.Label41.Text = "単価種類"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTokskKbn1
        '
        Me.lblTokskKbn1.BackColor = System.Drawing.Color.Transparent
        Me.lblTokskKbn1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTokskKbn1.ForeColor = System.Drawing.Color.Black
        Me.lblTokskKbn1.Location = New System.Drawing.Point(107, 89)
        Me.lblTokskKbn1.Name = "lblTokskKbn1"
        Me.lblTokskKbn1.Size = New System.Drawing.Size(80, 18)
        Me.lblTokskKbn1.TabIndex = 87
        Me.lblTokskKbn1.Text = "名称未設定"
        Me.lblTokskKbn1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTokskKbn2
        '
        Me.lblTokskKbn2.BackColor = System.Drawing.Color.Transparent
        Me.lblTokskKbn2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTokskKbn2.ForeColor = System.Drawing.Color.Black
        Me.lblTokskKbn2.Location = New System.Drawing.Point(222, 89)
        Me.lblTokskKbn2.Name = "lblTokskKbn2"
        Me.lblTokskKbn2.Size = New System.Drawing.Size(80, 18)
        Me.lblTokskKbn2.TabIndex = 87
        Me.lblTokskKbn2.Text = "名称未設定"
        Me.lblTokskKbn2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTokskKbn3
        '
        Me.lblTokskKbn3.BackColor = System.Drawing.Color.Transparent
        Me.lblTokskKbn3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTokskKbn3.ForeColor = System.Drawing.Color.Black
        Me.lblTokskKbn3.Location = New System.Drawing.Point(336, 89)
        Me.lblTokskKbn3.Name = "lblTokskKbn3"
        Me.lblTokskKbn3.Size = New System.Drawing.Size(80, 18)
        Me.lblTokskKbn3.TabIndex = 87
        Me.lblTokskKbn3.Text = "名称未設定"
        Me.lblTokskKbn3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTokskKbn4
        '
        Me.lblTokskKbn4.BackColor = System.Drawing.Color.Transparent
        Me.lblTokskKbn4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTokskKbn4.ForeColor = System.Drawing.Color.Black
        Me.lblTokskKbn4.Location = New System.Drawing.Point(451, 89)
        Me.lblTokskKbn4.Name = "lblTokskKbn4"
        Me.lblTokskKbn4.Size = New System.Drawing.Size(80, 18)
        Me.lblTokskKbn4.TabIndex = 87
        Me.lblTokskKbn4.Text = "名称未設定"
        Me.lblTokskKbn4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTokskKbn5
        '
        Me.lblTokskKbn5.BackColor = System.Drawing.Color.Transparent
        Me.lblTokskKbn5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTokskKbn5.ForeColor = System.Drawing.Color.Black
        Me.lblTokskKbn5.Location = New System.Drawing.Point(566, 89)
        Me.lblTokskKbn5.Name = "lblTokskKbn5"
    End Sub
End Class
