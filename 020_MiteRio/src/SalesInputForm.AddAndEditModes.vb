' Populates the sales slip entry form for adding a slip (EnterAddMode) or for opening an existing
' one (EnterEditMode). Each fills the header boxes, approval state, slip-type index, detail grid,
' tax-total row and foreign-currency totals, then hands control to SubChangeMode. Both methods
' disable the form and reset input state with HensuuClear_On_DataInput and m_UriOld.Initialize,
' then run an error check. They read customer data from m_Toksk and slip data from m_UriNew and
' m_Target, so those must already be loaded. Every early exit or exception still reaches Finally,
' which re-enables the form, places focus and shows any collected message.
Option Strict Off
Option Explicit On

Partial Public Class SalesInputForm
	Inherits FRM_COM01_001

	''' <summary>
	''' Builds the add screen in one of two ways. When m_Target.JDATA_NO is 0 it takes defaults from
	''' the customer and the login settings; otherwise it copies header values from m_UriNew. An
	''' Exit Sub anywhere still runs Finally, so the form is re-enabled and strMSG is shown.
	''' </summary>
	Private Sub EnterAddMode()
		Const THIS_FUNC_NAME As String = "EnterAddMode"
		'---------------------------------------------------------------------------
		'機能：データ入力モード－２（変更後）処理
		'引数：なし
		'戻値：なし
		'---------------------------------------------------------------------------
		Dim strMSG As String = ""
        Dim objERRCTL As Control = Nothing
		Dim strSIME_YMD As String = ""
        Dim v_Result As Integer
        Dim v_Num1 As Decimal
        Dim v_Num2 As Decimal
        Dim strHasDEN_NO As String = ""
		Try
			' The form stays disabled while controls are filled, so the user cannot edit
			' half-loaded values; Finally turns it back on.
			Me.Enabled = False

			'データ入力系項目の初期化
			HensuuClear_On_DataInput()
			m_UriOld.Initialize()

			'入力チェック
            If ErrCheck_Add_1(objERRCTL, strMSG) <> 0 Then
                Exit Sub
            End If

            '日付の表示書式をセット（システム日付の期間に応じて）
            SetHdDateDisplayFormat(m_Toksk.SIME_TYPE)

			'伝票日付にシステム日付
			txtDenYmd.Text = m_KjnDate.DefaultDenYmd
			txtDenYmd.Modified = False 'テキスト変更以外でイベントを走らせることがある為、値を確定したのでModifiedフラグをクリア

			'締日
            If FK01.FK01_CalcSimeYmd(txtDenYmd.Text, m_Toksk.SIME_TYPE, m_SimeYmdChkArgs.SIME_YMD, m_SimeYmdChkArgs.KET_MD, strSIME_YMD) = 0 Then
                txtSimeYmd.Text = strSIME_YMD
            End If
			txtSimeYmd.Text = strSIME_YMD
			txtSimeYmd.Modified = False

			'入金予定日
			txtHaitYmd.Text = txtDenYmd.Text
			txtHaitYmd.Modified = False

			'現掛区分
            SetRadGenkakeFl(m_Target.GENKAKE_FL)

            '担当者
            If m_Target.JDATA_NO = 0 Then
                With txtTanCd
                    ' With the Login input setting the logged-in user code is used; any other
                    ' setting falls back to the customer's sales staff code.
                    If FK01.gunyINP_TAN_KBN = FKDef.genmInpTanKbn.Login Then
                        .Text = FK01.gstrInpMan
                    Else
                        .Text = Trim(m_Toksk.EIG_TNT_CD)
                    End If
                    .Modified = False
                End With

                '担当者名称
                If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0 Then
                    '検索処理失敗
                    Exit Sub
                End If
                m_Tanto = FK02.gusrFK02_Tanto
                With m_Tanto
                    lblTanRm.Text = .TAN_RM.Trim()
                    lblJigyouRm.Text = .JIGYOU_RM
                End With

                'ご担当
                txtGotantou.Text = m_Toksk.GOTANTOU.Trim()

                '納入先
				With txtNounyuCd
					.Text = ""
					.Modified = False
				End With

				txtNounyuNm1.Text = ""
				txtNounyuNm2.Text = ""
				txtPostNo.Text = ""
				txtAdr1.Text = ""
				txtAdr2.Text = ""
				txtAdr3.Text = ""
				txtAdr4.Text = ""
				txtTelNo.Text = ""
				FaxBox.Text = ""
				txtNounyuGotantou.Text = ""

                '部課
                With txtBusyoCd
					.Text = ""
					.Modified = False
				End With
				txtBusyoNm.Text = ""

                '地区区分(一旦自動入力のままとする
                txtTikuCd.Text = Trim(m_Toksk.TIKU_CD)
                ZoneNameLabel.Text = Trim(m_Toksk.TIKU_NM)

                '顧客注文No
				txtTokskTno.Text = ""

                '件名
                txtKenmei.Text = ""

                '船名,通貨単位,前払/着払,レート
                cboVesselNameTitle.SelectedIndex = 0
                ' A foreign customer gets its own currency and an editable combo. A domestic
                ' customer is forced to the yen index and locked.
                If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                    CurrencyCombo.SelectedIndex = MDL_FK25.FK25_GetTukaIdx(_currencyList, m_Toksk.TUKA_CD)
                    CurrencyCombo.ReadOnly = False
                Else
                    CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy
                    CurrencyCombo.ReadOnly = True
                End If
                ' The rate is keyed off the selected index, not the customer flag. A foreign
                ' customer whose currency resolves to the yen index gets rate 1 and a locked rate
                ' box, while the currency combo stays editable.
                If CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then
                    txtRate.Value = 1
                    txtRate.ReadOnly = True
                Else
                    txtRate.Value = MDL_FK25.FK25_GetRate(m_Toksk.TUKA_CD, txtDenYmd.Text)
                    txtRate.ReadOnly = False
                End If

                '摘要
                With txtTekiCd
                    .Text = ""
                    .Modified = False
                End With
                txtTekiNm1.Text = ""
                txtTekiNm2.Text = ""
                'メモ
                m_Target.MEMO = ""
                If m_Target.MEMO.Trim() = "" Then
                    btnMemo.Text = "メモ 無"
                    btnMemo.BackColor = CtlDef.btnColorMemoOff
                Else
                    btnMemo.Text = "メモ 有"
                    btnMemo.BackColor = CtlDef.btnColorMemoOn
                End If
                ' CR and LF are replaced separately, so "a" CR LF "b" becomes "a" plus two spaces
                ' plus "b" in the one-line label.
                lblMemo.Text = m_Target.MEMO.Trim().Replace(vbCr, " ").Replace(vbLf, " ")

                m_Target.SHIP_VIA = ""
                lblShipVia.Text = ""
                m_Target.VESSEL_NAME = ""
                lblVessel.Text = ""
            Else
                ' Copies the stored slip header into the controls. m_Tanto is rebuilt from
                ' m_UriNew instead of being looked up again.
                With m_UriNew
                    '担当者
                    With m_Tanto
                        .TAN_CD = m_UriNew.TAN_CD
                        .TAN_RM = m_UriNew.TAN_RM
                        .BUKA_CD = m_UriNew.BUKA_CD
                        .JIGYOU_CD = m_UriNew.JIGYOU_CD
                        .JIGYOU_RM = m_UriNew.JIGYOU_RM
                    End With
                    With m_Tanto
                        '担当者
                        txtTanCd.Text = .TAN_CD.Trim()
                        txtTanCd.Modified = False
                        '担当者名称
                        lblTanRm.Text = .TAN_RM.Trim()
                        lblJigyouRm.Text = .JIGYOU_RM
                    End With
                    'ご担当
                    txtGotantou.Text = .GOTANTOU

                    '納入先
                    txtNounyuCd.Text = ""
                    txtNounyuCd.Modified = False
                    txtNounyuNm1.Text = ""
                    txtNounyuNm2.Text = ""
                    txtPostNo.Text = ""
                    txtAdr1.Text = ""
                    txtAdr2.Text = ""
                    txtAdr3.Text = ""
                    txtAdr4.Text = ""
                    txtTelNo.Text = ""
                    FaxBox.Text = ""
                    txtNounyuGotantou.Text = ""

                    txtNounyuCd.Text = .NOUNYU_CD
                    txtNounyuCd.Modified = False
                    txtNounyuNm1.Text = .NOUNYU_NM1
                    txtNounyuNm2.Text = .NOUNYU_NM2
                    txtPostNo.Text = .POST_NO
                    txtAdr1.Text = .ADR1
                    txtAdr2.Text = .ADR2

                    txtTelNo.Text = .TELNO
                    FaxBox.Text = .FAXNO
                    ' The third and fourth address lines and the delivery contact are restored
                    ' only for foreign customers; for domestic ones they keep the blanks set
                    ' above.
                    If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                        txtAdr3.Text = .ADR3
                        txtAdr4.Text = .ADR4
                        txtNounyuGotantou.Text = .NOUNYU_GOTANTOU
                    End If

                    '部課
                    txtBusyoCd.Text = .BUSYO_CD
                    txtBusyoCd.Modified = False
                    txtBusyoNm.Text = .BUSYO_NM

                    '地区
                    txtTikuCd.Text = .TIKU_CD
                    ZoneNameLabel.Text = .TIKU_NM

                    '顧客注文No
                    txtTokskTno.Text = .TOKSK_TNO

                    '件名
                    txtKenmei.Text = .KENMEI

                    'CLSとSHIP_VIAの表現統一
                    If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                        m_Target.SHIP_VIA = .SHIP_VIA
                        ' Only the CR LF pair is replaced here, so a lone CR or LF in SHIP_VIA is
                        ' kept in the label.
                        lblShipVia.Text = .SHIP_VIA.Replace(vbCrLf, " ")
                    Else
                        '条件と違うなら空文字列を入れる
                        m_Target.SHIP_VIA = ""
                        lblShipVia.Text = ""
                    End If

                    Dim chng_Stri As String

                    '外国対応 Start
                    If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                        '船名タイトル
                        chng_Stri = .VESSEL_NAME_TITLE.Replace(" ", "").ToLower
                        If chng_Stri = "trackingnumber" Then
                            cboVesselNameTitle.SelectedIndex = 1
                        Else
                            cboVesselNameTitle.SelectedIndex = 0
                        End If

                        m_Target.VESSEL_NAME = .VESSEL_NAME
                        lblVessel.Text = .VESSEL_NAME.Replace(vbCrLf, " ")
                    Else
                        cboVesselNameTitle.SelectedIndex = 0
                        m_Target.VESSEL_NAME = ""
                        lblVessel.Text = ""
                    End If
                    '外国対応 End

                    '通貨単位
                    CurrencyCombo.SelectedIndex = MDL_FK25.FK25_GetTukaIdx(_currencyList, .TUKA_CD)

                    With CurrencyCombo
                        ' Locked only when the customer is domestic and the currency is yen. For
                        ' example, a foreign customer billed in yen can still change currency.
                        .ReadOnly = (m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Uti) And (.SelectedIndex = m_nTukaIdx_Jpy)
                    End With
                    'レート
                    txtRate.Value = .RATE
                    ' The rate box is locked exactly when yen is selected, whatever the customer
                    ' type.
                    txtRate.ReadOnly = (CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy)

                    '摘要
                    txtTekiCd.Text = .TEKI_CD
                    txtTekiCd.Modified = False
                    txtTekiNm1.Text = .TEKI_NM1
                    txtTekiNm2.Text = .TEKI_NM2

                    'メモ
                    m_Target.MEMO = .MEMO
                    If m_Target.MEMO.Trim() = "" Then
                        btnMemo.Text = "メモ 無"
                        btnMemo.BackColor = CtlDef.btnColorMemoOff
                    Else
                        btnMemo.Text = "メモ 有"
                        btnMemo.BackColor = CtlDef.btnColorMemoOn
                    End If
                    lblMemo.Text = m_Target.MEMO.Trim().Replace(vbCr, " ").Replace(vbLf, " ")
                End With
            End If

            '承認担当者

            If Read_M29_TANTO(txtTanCd.Text, v_Result, v_Num1, v_Num2, strHasDEN_NO, strMSG) < 0 Then
                '検索失敗
                Exit Sub
            End If

            '伝票承認機能場合 かつ この担当者に承認権限がない場合変更を強制する
            If (FK01.gunyURI_APPROVAL_DENPYO = 0) OrElse (strHasDEN_NO = "") Then
                PostedCheckBox.Checked = True
                PostedCheckBox.Enabled = True
            Else
                PostedCheckBox.Checked = False
                PostedCheckBox.Enabled = True
            End If
            '使用区分が承認あり
            If FK01.gunyURI_APPROVAL_DENPYO = FKDef.genmSiyoKbn.SiyoOn Then
                'ラベルのテキストを空にする
                lblApprovalFl_Nm.Text = ""
                m_ApploverInfo.ApprovalFl = FKDef.genmApprovalFl.Save
                SetRadApprovalState(FKDef.genmApprovalFl.Save)
            Else '使用区分が承認なし
                'ラベルのテキストOK
                m_ApploverInfo.ApprovalFl = FKDef.genmApprovalFl.EndApprove
                SetRadApprovalState(FKDef.genmApprovalFl.EndApprove)
            End If
            '承認者コード
            m_ApploverInfo.ApproverCd = ""
            '承認者名称
            m_ApploverInfo.ApproverNm = ""
            '承認日時
            m_ApploverInfo.ApproveYMD = ""
            '伝票区分
            ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)
            ' Stores the starting slip-type index by looking up code "520" for Cash, "530" for Mae
            ' and "510" for every other GENKAKE_FL value.
            Select Case m_Target.GENKAKE_FL
                Case FKDef.genmGenKakeFl.Cash
                    m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, "520")
                Case FKDef.genmGenKakeFl.Mae
                    m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, "530")
                Case Else
                    m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, "510")
            End Select


            '請求データであれば続きから修正用の項目を表示
            spd1_Main.Columns(m_SpdInfo.Fld(fldId.JYU_NO).Retu).Visible = (m_Target.JDATA_NO <> 0)
			'明細部の初期化
            If SetSpdFromList(m_UriNew.Bd, strMSG) <> 0 Then
				Exit Sub
			End If

            '伝票計行
            '-- 伝票単位計算方式：外税計算,外税(明細単位) --
            '  1行目：合計
            '  2行目：外税
            'それ以外：なし
            With txtZeiSum
                .Value = 0
                .Modified = False
            End With
			' Both outer-tax modes label the box 外税計 and the inner-tax mode labels it 内税計. Any
			' other mode hides both label and box. The box is read-only in every case, and its
			' side button is enabled only when it is shown.
			Select Case m_Target.TAX_PROC_FL
				Case FKDef.genmTaxProcFl.DenMeisaiSoto, FKDef.genmTaxProcFl.DenSoto
					With lblZeiSum_Title
						.Text = "外税計"
						.Visible = True
					End With
					With txtZeiSum
						.ReadOnly = True
						.SideButtons(0).Enabled = True
						.Visible = True
					End With
				Case FKDef.genmTaxProcFl.DenUti
					'消費税計(内消費税)
					With lblZeiSum_Title
						.Text = "内税計"
						.Visible = True
					End With

					With txtZeiSum
						.ReadOnly = True
						.SideButtons(0).Enabled = True
						.Visible = True
					End With
				Case Else
					With lblZeiSum_Title
						.Text = ""
						.Visible = False
					End With
					With txtZeiSum
						.ReadOnly = True
						.Visible = False
					End With
			End Select

            '外貨建ての時のみ表示する
            If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                lblGokeiGaika_Title.Visible = True
                TotalForeignLabel.Visible = True
            Else
                lblGokeiGaika_Title.Visible = False
                TotalForeignLabel.Visible = False
            End If

			' Runs after the grid is filled, because the totals are taken from the grid rows.
			RefreshTotal(-1)

			'コントロールの表示／非表示、入力可否
			'伝票追加２の場合
            SubChangeMode(MyMode.AddCancelToCustomer)

        Catch ex As Exception
			' The message combines the exception text, the declaring type and the method name;
			' Finally shows it.
			Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
			strMSG = ex.Message & vbCrLf & vbCrLf _
					& objFrame.GetMethod().ReflectedType.ToString & vbCrLf _
					& objFrame.GetMethod().Name
		Finally
			' The form is re-enabled before focus is set, because controls on a disabled form
			' cannot take focus.
			Me.Enabled = True
			Try
				' Focus goes to the control flagged by the error check if it can take it;
				' otherwise it goes to the next focusable control in HeaderPanel. Errors while
				' focusing are swallowed so the message below still appears.
				If objERRCTL IsNot Nothing AndAlso objERRCTL.Enabled Then
					objERRCTL.Focus()
				Else
					Call Com09.SetFocusToNextControl(Me, Me.HeaderPanel, True, True, True)
				End If
				objERRCTL = Nothing
			Catch ex As Exception
			End Try
			If strMSG <> "" Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
		End Try

    End Sub

    ''' <summary>
    ''' Fills the form from a stored slip for the edit and delete modes, then applies PI_Mode
    ''' through SubChangeMode. Unlike the add path, the dates, approval state and posted flag come
    ''' from m_UriNew instead of being calculated.
    ''' </summary>
    Private Sub EnterEditMode(ByVal PI_Mode As MyMode)
        Const THIS_FUNC_NAME As String = "EnterEditMode"
        '---------------------------------------------------------------------------
        '機能：編集--２（変更後）モード処理
        '引数：PI_Mode
        '戻値：なし
        '---------------------------------------------------------------------------
        Dim strMSG As String = ""
        Dim objERRCTL As Control = Nothing
        Try
            Me.Enabled = False

            'データ入力系項目の初期化
            HensuuClear_On_DataInput()
            m_UriOld.Initialize()

            '権限チェック
            If (PI_Mode = MyMode.EditCancelToSlipSearch And m_Kengen.Edit = False) Or (PI_Mode = MyMode.DeleteCancelToSlipSearch) Then
                '修正、削除の場合、すべての操作不能
                With m_GamenKyoka
                    .EditValue = False
                    .RowAdd = False
                    .RowIns = False
                    .RowDel = False
                    .RowMov = False
                End With
            End If

            '入力チェック
            If ErrCheck_Edit_1(objERRCTL, strMSG, False) <> 0 Then
                Exit Sub
            End If

            '日付の表示書式をセット（システム日付の期間に応じて）
            SetHdDateDisplayFormat(m_Toksk.SIME_TYPE)

            With m_UriNew

                ' 承認担当者

                'ラベルのテキストを空に
                lblApprovalFl_Nm.Text = ""
                ' The approval state is restored from the record. In the Request state the
                ' approval panel, value edits, row operations and both customer name boxes are all
                ' locked.
                m_ApploverInfo.ApprovalFl = m_UriNew.APPROVAL_FL
                SetRadApprovalState(m_ApploverInfo.ApprovalFl)
                If m_ApploverInfo.ApprovalFl = FKDef.genmApprovalFl.Request Then
                    'ユーザーに画面操作させない
                    ChangeEnabled_Panel(pnlApprove, False)

                    '権限チェック
                    With m_GamenKyoka
                        .EditValue = False
                        .RowAdd = False
                        .RowIns = False
                        .RowDel = False
                        .RowMov = False
                    End With

                    txtTokskNm1.Enabled = False
                    txtTokskNm2.Enabled = False
                End If

                '承認者コード
                m_ApploverInfo.ApproverCd = m_UriNew.APPROVER_CD
                '承認者名称
                m_ApploverInfo.ApproverNm = m_UriNew.APPROVER_NM
                '承認日時
                m_ApploverInfo.ApproveYMD = m_UriNew.APPROVAL_YMD

                '□汎用8項目 M_DENPYO.KEIJO_FL という項目がある
                PostedCheckBox.Checked = CBool(.KEIJO_FL)
                PostedCheckBox.Enabled = True

                '伝票日付
                txtDenYmd.Text = .DEN_YMD
                txtDenYmd.Modified = False
                '締日
				txtSimeYmd.Text = Com06.Com06_99toDD(.SIME_YMD)
				txtSimeYmd.Modified = False

                '入金予定日
				txtHaitYmd.Text = .HAIT_YMD
				txtHaitYmd.Modified = False

                '担当者
                With m_Tanto
                    .TAN_CD = m_UriNew.TAN_CD
                    .TAN_RM = m_UriNew.TAN_RM
                    .BUKA_CD = m_UriNew.BUKA_CD
                    .JIGYOU_CD = m_UriNew.JIGYOU_CD
                    .JIGYOU_RM = m_UriNew.JIGYOU_RM
                End With
                With m_Tanto
                    '担当者
                    txtTanCd.Text = .TAN_CD.Trim()
					txtTanCd.Modified = False
					'担当者名称
                    lblTanRm.Text = .TAN_RM.Trim()
                    lblJigyouRm.Text = .JIGYOU_RM
                End With
                'ご担当
                txtGotantou.Text = .GOTANTOU

                '納入先
				txtNounyuCd.Text = ""
				txtNounyuCd.Modified = False
				txtNounyuNm1.Text = ""
				txtNounyuNm2.Text = ""
				txtPostNo.Text = ""
				txtAdr1.Text = ""
				txtAdr2.Text = ""
				txtAdr3.Text = ""
				txtAdr4.Text = ""
				txtTelNo.Text = ""
				FaxBox.Text = ""
				txtNounyuGotantou.Text = ""

                ' The boxes cleared just above are refilled from the record; the third and fourth
                ' address lines and the delivery contact are refilled only for foreign customers.
                txtNounyuCd.Text = .NOUNYU_CD
				txtNounyuCd.Modified = False
				txtNounyuNm1.Text = .NOUNYU_NM1
				txtNounyuNm2.Text = .NOUNYU_NM2
				txtPostNo.Text = .POST_NO
				txtAdr1.Text = .ADR1
                txtAdr2.Text = .ADR2

                txtTelNo.Text = .TELNO
                FaxBox.Text = .FAXNO
                If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                    txtAdr3.Text = .ADR3
                    txtAdr4.Text = .ADR4
                    txtNounyuGotantou.Text = .NOUNYU_GOTANTOU
                End If

                '部課
                txtBusyoCd.Text = .BUSYO_CD
                txtBusyoCd.Modified = False
                txtBusyoNm.Text = .BUSYO_NM

                '地区
                txtTikuCd.Text = .TIKU_CD
                ZoneNameLabel.Text = .TIKU_NM

                '顧客注文No
                txtTokskTno.Text = .TOKSK_TNO

                '件名
                txtKenmei.Text = .KENMEI

                'CLSとSHIP_VIAの表現統一
                If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                    m_Target.SHIP_VIA = .SHIP_VIA
                    lblShipVia.Text = .SHIP_VIA.Replace(vbCrLf, " ")
                Else
                    '条件と違うなら空文字列を入れる
                    m_Target.SHIP_VIA = ""
                    lblShipVia.Text = ""
                End If

                Dim chng_Stri As String

                '外国対応 Start
                If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                    '船名タイトル
                    chng_Stri = .VESSEL_NAME_TITLE.Replace(" ", "").ToLower
                    If chng_Stri = "trackingnumber" Then
                        cboVesselNameTitle.SelectedIndex = 1
                    Else
                        cboVesselNameTitle.SelectedIndex = 0
                    End If

                    m_Target.VESSEL_NAME = .VESSEL_NAME
                    lblVessel.Text = .VESSEL_NAME.Replace(vbCrLf, " ")
                Else
                    cboVesselNameTitle.SelectedIndex = 0
                    m_Target.VESSEL_NAME = ""
                    lblVessel.Text = ""
                End If
                '外国対応 End

                '通貨単位
                CurrencyCombo.SelectedIndex = MDL_FK25.FK25_GetTukaIdx(_currencyList, .TUKA_CD)

                With CurrencyCombo
                    .ReadOnly = (m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Uti) And (.SelectedIndex = m_nTukaIdx_Jpy)
                End With
                'レート
                txtRate.Value = .RATE
                txtRate.ReadOnly = (CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy)
            End With
            '摘要
            With txtTekiCd
                .Text = m_UriNew.TEKI_CD
                .Modified = False
            End With
            txtTekiNm1.Text = m_UriNew.TEKI_NM1
            txtTekiNm2.Text = m_UriNew.TEKI_NM2

            '現掛区分
            SetRadGenkakeFl(m_Target.GENKAKE_FL)

            'メモ
            m_Target.MEMO = m_UriNew.MEMO

            If m_Target.MEMO.Trim = "" Then
                btnMemo.Text = "メモ 無"
                btnMemo.BackColor = CtlDef.btnColorMemoOff
            Else
                btnMemo.Text = "メモ 有"
                btnMemo.BackColor = CtlDef.btnColorMemoOn
            End If
            lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

            '伝票区分
            ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)
            Select Case m_Target.GENKAKE_FL
                Case FKDef.genmGenKakeFl.Cash
                    m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, "520")
                Case FKDef.genmGenKakeFl.Mae
                    m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, "530")
                Case Else
                    m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, "510")

            End Select


            '請求データであれば続きから修正用の項目を表示
            spd1_Main.Columns(m_SpdInfo.Fld(fldId.JYU_NO).Retu).Visible = (m_Target.JDATA_NO <> 0)


            If SetSpdFromList(m_UriNew.Bd, strMSG) <> 0 Then
				Exit Sub
			End If


            '伝票計行
            '-- 伝票単位計算方式：外税計算,外税(明細単位) --
            '  1行目：合計
            '  2行目：外税
            'それ以外：なし
            With txtZeiSum
                .Value = 0
                .Modified = False
            End With

            Select Case m_Target.TAX_PROC_FL
                Case FKDef.genmTaxProcFl.DenMeisaiSoto, FKDef.genmTaxProcFl.DenSoto
                    With lblZeiSum_Title
                        .Text = "外税計"
                        .Visible = True
                    End With

                    With txtZeiSum
                        .ReadOnly = True
                        .SideButtons(0).Enabled = True
                        .Visible = True
                    End With
                Case FKDef.genmTaxProcFl.DenUti
                    With lblZeiSum_Title
                        .Text = "内税計"
                        .Visible = True
                    End With

                    With txtZeiSum
                        .ReadOnly = True
                        .SideButtons(0).Enabled = True
                        .Visible = True
                    End With
                Case Else
                    With lblZeiSum_Title
                        .Text = ""
                        .Visible = False
                    End With
                    With txtZeiSum
                        .ReadOnly = True
                        .Visible = False
                    End With

            End Select

            '外貨建ての時のみ表示する
            If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                lblGokeiGaika_Title.Visible = True
                TotalForeignLabel.Visible = True
            Else
                lblGokeiGaika_Title.Visible = False
                TotalForeignLabel.Visible = False
            End If

            '伝票単位の計ラベル設定(明細からの合計の為、後で対応）
            If m_UriNew.DEN_NO = 999999999 Then
                Dim v_Num As Decimal
                v_Num = 0
                For ii As Integer = 0 To m_UriNew.Bd.Count - 1
                    v_Num += m_UriNew.Bd(ii).IKKATUZEI
                Next
                SetNumericLabelText(TotalAmountLabel, v_Num)
            Else
                RefreshTotal(-1)
            End If

            '明細を再計算 消費税の計を再計算
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto OrElse m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto Then
                If m_TaxLineOldData.Count > 0 Then
                    With txtZeiSum
                        .Value = 0
                        For ii As Integer = 0 To m_TaxLineOldData.Count - 1
                            .Value += m_TaxLineOldData(ii).IKKATUZEI
                            Call Uwagaki_TotalByZeirit(ii)
                        Next
                        .Modified = True
                    End With
                    Call txtZeiSum_Validating(txtZeiSum, Nothing)

                End If
            End If


            '権限チェック
            SubChangeMode(PI_Mode)

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf _
                    & objFrame.GetMethod().ReflectedType.ToString & vbCrLf _
                    & objFrame.GetMethod().Name
        Finally
            Me.Enabled = True
            Try
                If objERRCTL IsNot Nothing AndAlso objERRCTL.Enabled Then
                    objERRCTL.Focus()
                Else
                    Call Com09.SetFocusToNextControl(Me, Me.HeaderPanel, True, True, True)
                End If
                objERRCTL = Nothing
            Catch ex As Exception
            End Try
            If strMSG <> "" Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
End Class
