' Loads a saved sales slip, chosen by its DATA_NO, into the form's header controls, its detail
' grid and its totals, in two variants. EnterQuickEditMode leaves the header controls enabled and
' lets m_Kengen shape the permission flags in m_GamenKyoka; SubModeRef disables the header,
' approval panel, customer key fields and F5–F11 keys for reference viewing. Both follow the same
' order: clear working variables, set a provisional mode, store the key in m_Target, set
' m_GamenKyoka, let ErrCheck_Edit_1 refresh state, copy m_UriNew into the controls, fill the grid
' through SetSpdFromList, recompute totals, then apply the final mode. Shared form state
' (m_Target, m_UriNew, m_UriOld, m_Tanto, m_ApploverInfo, m_TaxLineOldData) passes data between
' these steps. Errors are collected in strErrMsg and shown once, after the form is re-enabled and
' focus is placed.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports FarPoint.Win
Imports LornefenCtl.CtlDefine
Imports LornefenCtl.MyCtl

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region " データ 共通処理＋α"
    ''' <summary>
    ''' Fills the form from a stored slip and leaves the header controls editable. PI_Mode picks the
    ''' provisional mode and the permission rules, and it is applied as the final mode only if
    ''' loading completes; any early Exit Sub keeps the provisional EditingSlip or DeletingSlip
    ''' mode.
    ''' </summary>
    Private Sub EnterQuickEditMode(ByVal PI_DataNo As Integer, ByVal PI_Mode As MyMode)
        Dim strErrMsg As String = ""
        Dim ctlNextFocuTarget As Control = Nothing

        Try
            ' The form stays disabled for the whole load so the user cannot type into half-filled
            ' controls. The Finally block re-enables it even after an Exit Sub or an exception.
            Me.Enabled = False

            '変数初期設定
            HensuuClear_On_DataInput()   '仮設定
            m_UriOld.Initialize()        '仮設定
            ' Any mode other than EditCancelToSlipSearch is treated as deletion here, both for the
            ' provisional mode and for the permission flags below.
            If PI_Mode = MyMode.EditCancelToSlipSearch Then
                SubChangeMode(MyMode.EditingSlip)    '仮設定
            Else
                SubChangeMode(MyMode.DeletingSlip)    '仮設定
            End If
            '検索キーセット
            m_Target.DATA_NO = PI_DataNo
            'For Header
            Select Case PI_Mode
                ' With edit rights, m_GamenKyoka is left exactly as the earlier steps set it. Only
                ' a user without m_Kengen.Edit has every flag, including the DB update flag,
                ' turned off.
                Case MyMode.EditCancelToSlipSearch
                    If m_Kengen.Edit = False Then
                        With m_GamenKyoka
                            .EditValue = False
                            .RowAdd = False
                            .RowIns = False
                            .RowDel = False
                            .RowMov = False
                            .DbKousin = False
                        End With
                    End If
                ' For every other mode, value and row edits are blocked, and a database update is
                ' allowed only when the user has m_Kengen.Delete.
                Case Else
                    With m_GamenKyoka
                        .EditValue = False
                        .RowAdd = False
                        .RowIns = False
                        .RowDel = False
                        .RowMov = False
                        .DbKousin = m_Kengen.Delete
                    End With
            End Select

            'DB情報で変数を更新
            If ErrCheck_Edit_1(ctlNextFocuTarget, strErrMsg, True) <> 0 Then
                ' Leaving here still runs the Finally block, which re-enables the form, sets focus
                ' and shows any message ErrCheck_Edit_1 wrote to strErrMsg.
                Exit Sub
            Else
                ' The date display format is set from the customer's SIME_TYPE before the date
                ' texts are assigned below.
                Call SetHdDateDisplayFormat(m_Toksk.SIME_TYPE)
                '****************************** Header ＡＣＴ ******************************
                With m_UriNew
                    '承認関連項目
                    lblApprovalFl_Nm.Text = ""
                    m_ApploverInfo.ApprovalFl = .APPROVAL_FL
                    SetRadApprovalState(m_ApploverInfo.ApprovalFl)
                    m_ApploverInfo.ApproverCd = .APPROVER_CD
                    m_ApploverInfo.ApproverNm = .APPROVER_NM
                    m_ApploverInfo.ApproveYMD = .APPROVAL_YMD

                    ' The posted checkbox keeps the stored KEIJO_FL and stays usable when
                    ' gunyURI_APPROVAL_DENPYO is 0, or when approval has ended and m_UriOld's
                    ' approver code equals its TAN_CD. Otherwise it is forced unchecked and
                    ' disabled. Plain And evaluates both comparisons.
                    If (gunyURI_APPROVAL_DENPYO = 0) OrElse _
                       (m_ApploverInfo.ApprovalFl = genmApprovalFl.EndApprove And m_UriOld.APPROVER_CD = m_UriOld.TAN_CD) Then
                        PostedCheckBox.Checked = CBool(.KEIJO_FL)
                        PostedCheckBox.Enabled = True
                    Else
                        PostedCheckBox.Checked = False
                        PostedCheckBox.Enabled = False
                    End If

                    ' Each text box's Modified flag is reset after a programmatic assignment, so
                    ' the loaded value counts as unchanged.
                    txtDenYmd.Text = .DEN_YMD
                    txtDenYmd.Modified = False
                    txtSimeYmd.Text = Com06_99toDD(.SIME_YMD)
                    txtSimeYmd.Modified = False
                    txtHaitYmd.Text = .HAIT_YMD
                    txtHaitYmd.Modified = False


                    ' The staff fields are copied into m_Tanto so later logic reads the slip's
                    ' staff from there. Code and name are trimmed for display, but JIGYOU_RM is
                    ' shown as stored.
                    With m_Tanto
                        .TAN_CD = m_UriNew.TAN_CD
                        .TAN_RM = m_UriNew.TAN_RM
                        .BUKA_CD = m_UriNew.BUKA_CD
                        .JIGYOU_CD = m_UriNew.JIGYOU_CD
                        .JIGYOU_RM = m_UriNew.JIGYOU_RM
                    End With
                    With m_Tanto
                        txtTanCd.Text = .TAN_CD.Trim
                        txtTanCd.Modified = False
                        lblTanRm.Text = .TAN_RM.Trim
                        lblJigyouRm.Text = .JIGYOU_RM
                    End With

                    txtGotantou.Text = .GOTANTOU

                    '納入先変更のため、コントロールの枠外を押下した時にタイミングコードが設定されるため、一旦クリアする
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

                    ' ADR3, ADR4 and NOUNYU_GOTANTOU are reloaded only for a foreign customer
                    ' (Soto). For other customers these boxes stay empty after the clearing above.
                    txtNounyuCd.Text = .NOUNYU_CD
                    txtNounyuCd.Modified = False
                    txtNounyuNm1.Text = .NOUNYU_NM1
                    txtNounyuNm2.Text = .NOUNYU_NM2
                    txtPostNo.Text = .POST_NO
                    txtAdr1.Text = .ADR1
                    txtAdr2.Text = .ADR2
                    txtTelNo.Text = .TELNO
                    FaxBox.Text = .FAXNO
                    If m_Toksk.GAIKOKU_FL = genmGaikokuFl.Soto Then
                        txtAdr3.Text = .ADR3
                        txtAdr4.Text = .ADR4
                        txtNounyuGotantou.Text = .NOUNYU_GOTANTOU
                    End If


                    txtBusyoCd.Text = .BUSYO_CD
                    txtBusyoCd.Modified = False
                    txtBusyoNm.Text = .BUSYO_NM
                    txtTikuCd.Text = .TIKU_CD
                    ZoneNameLabel.Text = .TIKU_NM
                    txtTokskTno.Text = .TOKSK_TNO
                    txtKenmei.Text = .KENMEI

                    Dim sWkCol As String

                    '得意先(外国区分)が外国の場合
                    If m_Toksk.GAIKOKU_FL = genmGaikokuFl.Soto Then

                        m_Target.SHIP_VIA = .SHIP_VIA
                        ' Only CRLF pairs become a single space in the label. The raw SHIP_VIA is
                        ' kept in m_Target; for a non-foreign customer it is emptied.
                        lblShipVia.Text = .SHIP_VIA.Replace(vbCrLf, " ")

                    Else
                        m_Target.SHIP_VIA = ""
                        lblShipVia.Text = ""
                    End If

                    '得意先(外国区分)が外国の場合
                    If m_Toksk.GAIKOKU_FL = genmGaikokuFl.Soto Then
                        '送り状番号のスペースを削除 
                        sWkCol = .VESSEL_NAME_TITLE.Replace(" ", "").ToLower
                        ' The title comparison ignores spaces and case, so "Tracking Number"
                        ' becomes "trackingnumber" and selects index 1. Any other title, including
                        ' an empty one, selects index 0.
                        If sWkCol = "trackingnumber" Then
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

                    ' The currency index comes from the stored TUKA_CD. The combo is read-only
                    ' only when the customer is domestic (Uti) and the index is the yen index. A
                    ' foreign customer billed in yen keeps the currency editable but the rate
                    ' read-only.
                    CurrencyCombo.SelectedIndex = MDL_FK25.FK25_GetTukaIdx(_currencyList, .TUKA_CD)
                    CurrencyCombo.ReadOnly = (m_Toksk.GAIKOKU_FL = genmGaikokuFl.Uti) And (CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy)

                    txtRate.Value = .RATE
                    ' The rate is read-only whenever yen is selected, whatever the customer type.
                    txtRate.ReadOnly = (CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy)

                    txtTekiCd.Text = .TEKI_CD
                    txtTekiCd.Modified = False
                    txtTekiNm1.Text = .TEKI_NM1
                    txtTekiNm2.Text = .TEKI_NM2

                    ' The cash/credit radio is set from m_Target.GENKAKE_FL, not from m_UriNew, so
                    ' that field must already have been filled by the earlier steps.
                    SetRadGenkakeFl(m_Target.GENKAKE_FL)

                    m_Target.MEMO = .MEMO
                    ' A memo that is blank after trimming counts as no memo for the button text
                    ' and colour. The label replaces CR and LF separately, so a CRLF shows as two
                    ' spaces.
                    If m_Target.MEMO.Trim() = "" Then
                        btnMemo.Text = "メモ 無"
                        btnMemo.BackColor = btnColorMemoOff
                    Else
                        btnMemo.Text = "メモ 有"
                        btnMemo.BackColor = btnColorMemoOn
                    End If
                    lblMemo.Text = m_Target.MEMO.Trim().Replace(vbCr, " ").Replace(vbLf, " ")

                    '現掛区分により電区リストボックスをセット
                    Call ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)

                    ' The initial slip-type index is looked up in m_DenkuUri with a fixed code per
                    ' GENKAKE_FL: Cash uses "520", Mae uses "530", and every other value uses
                    ' "510".
                    Select Case m_Target.GENKAKE_FL
                        Case genmGenKakeFl.Cash
                            m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuUri, "520")
                        Case genmGenKakeFl.Mae
                            m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuUri, "530")
                        Case Else
                            m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuUri, "510")
                    End Select

                    '条件との整合性チェック
                    spd1_Main.Columns(m_SpdInfo.Fld(fldId.JYU_NO).Retu).Visible = (m_Target.JDATA_NO <> 0)

                    '****************************** Grid ＡＣＴ ******************************
                    'ここまでで、以下確定
                    '・m_Target.MNOTAX_KEY
                    '・Flag for Plutoスプレッド名
                    '・キー情報を元に、gUriHeader_Rec Type Variable
                    If SetSpdFromList(m_UriNew.Bd, strErrMsg) <> 0 Then
                        ' A non-zero return from SetSpdFromList ends the load after the grid step.
                        ' The mode stays provisional, and strErrMsg, as filled by that call, is
                        ' shown by Finally.
                        Exit Sub
                    End If
                End With
                '****************************** SET CTL ｘｘｘｘｘ ******************************
                txtZeiSum.Value = 0
                ' The tax total is zeroed before its visibility is chosen. For outer-tax slips it
                ' is refilled from m_TaxLineOldData further down.
                txtZeiSum.Modified = False

                'グリッド未入力時の外税計・内税計の表示をSPD値入力時と同じにする
                If m_Target.TAX_PROC_FL = genmTaxProcFl.DenSoto OrElse _
                        m_Target.TAX_PROC_FL = genmTaxProcFl.DenMeisaiSoto Then
                    ' The two outer-tax kinds show "外税計" and the inner-tax kind shows "内税計"; both
                    ' keep the box read-only with its side button enabled. Any other TAX_PROC_FL
                    ' hides the label and the box.
                    With lblZeiSum_Title
                        .Text = "外税計"
                        .Visible = True
                    End With
                    With txtZeiSum
                        .ReadOnly = True
                        .SideButtons(0).Enabled = True
                        .Visible = True
                    End With
                Else
                    If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                        With lblZeiSum_Title
                            .Text = "内税計"
                            .Visible = True
                        End With
                        With txtZeiSum
                            .ReadOnly = True
                            .SideButtons(0).Enabled = True
                            .Visible = True
                        End With
                    Else
                        With lblZeiSum_Title
                            .Text = ""
                            .Visible = False
                        End With
                        With txtZeiSum
                            .ReadOnly = True
                            .Visible = False
                        End With
                    End If

                End If

                '20171005 追加↓
                If m_Toksk.GAIKOKU_FL = genmGaikokuFl.Soto Then
                    ' The foreign-currency total title and label are shown only for foreign (Soto)
                    ' customers.
                    lblGokeiGaika_Title.Visible = True
                    TotalForeignLabel.Visible = True
                Else
                    lblGokeiGaika_Title.Visible = False
                    TotalForeignLabel.Visible = False
                End If

                '取消伝票当時明細が１行のみ且つ伝票番号が999999999(トレイル登録してない？）の場合
                If m_UriNew.DEN_NO = 999999999 Then

                    'SPD1の加算
                    Dim d税抜合計 As Decimal = 0
                    ' For DEN_NO 999999999 the total is the sum of IKKATUZEI over all body rows
                    ' instead of RefreshTotal. For example, rows of 100 and 250 show 350, and an
                    ' empty body shows 0.
                    For i As Integer = 0 To m_UriNew.Bd.Count - 1
                        d税抜合計 += m_UriNew.Bd(i).IKKATUZEI
                    Next

                    SetNumericLabelText(TotalAmountLabel, d税抜合計)
                Else
                    ' Every other slip takes its totals from RefreshTotal, with -1 passed as its
                    ' argument.
                    RefreshTotal(-1)
                End If
                '20171005 追加↑
                If (m_Target.TAX_PROC_FL = genmTaxProcFl.DenSoto) OrElse _
                    (m_Target.TAX_PROC_FL = genmTaxProcFl.DenMeisaiSoto) Then
                    ' For outer-tax slips with saved tax lines, the box is rebuilt as the sum of
                    ' those lines' IKKATUZEI. For example, lines of 80 and 20 give 100.
                    ' Uwagaki_TotalByZeirit runs once per line index.
                    If m_TaxLineOldData.Count > 0 Then
                        txtZeiSum.Value = 0
                        For i As Integer = 0 To m_TaxLineOldData.Count - 1
                            txtZeiSum.Value += m_TaxLineOldData(i).IKKATUZEI
                            Call Uwagaki_TotalByZeirit(i)
                        Next
                        ' Modified is set to True and the Validating handler is called directly
                        ' with a Nothing event argument, so that handler must accept a null e.
                        txtZeiSum.Modified = True
                        txtZeiSum_Validating(Me.txtZeiSum, Nothing)
                    End If
                End If
            End If

            ' The requested mode replaces the provisional one, but only after every step above has
            ' succeeded.
            SubChangeMode(PI_Mode)    'モード設定

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method, so the message names this form
            ' and method, not where the exception was raised.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString() + vbCrLf + st.GetMethod.Name
        Finally
            '画面項目を使用可能にする
            Me.Enabled = True
            '最前面に表示
            Me.Show()
            '最終入力フィールドへ
            Try
                ' Focus goes to the control ErrCheck_Edit_1 returned if it is enabled, otherwise
                ' to the next control in HeaderPanel. Any exception while focusing is swallowed so
                ' it cannot hide the message below.
                If ctlNextFocuTarget IsNot Nothing AndAlso ctlNextFocuTarget.Enabled() = True Then
                    ctlNextFocuTarget.Focus()
                Else
                    Call SetFocusToNextControl(Me, Me.HeaderPanel, True, True, True)
                End If
                ctlNextFocuTarget = Nothing
            Catch ex As Exception
            End Try
            'メッセージ表示
            If strErrMsg <> "" Then
                ' Only a non-empty strErrMsg is shown, as a single warning box, after the form has
                ' been re-enabled and brought forward.
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>登録済みレコードの情報を画面上に設定する</summary>
    ''' <param name="PI_DataNo">画面上に表示する売上伝票番号</param>
    ''' <param name="PI_Mode">画面上のモード・種別を指定する</param>
    ''' <remarks></remarks>
    Private Sub SubModeRef(ByVal PI_DataNo As Integer, ByVal PI_Mode As MyMode)
        '// Note:参照モードと更新モードと削除モードにおいて、若干の処理の差異あり.
        Dim strErrMsg As String = ""
        Dim ctlNextFocuTarget As Control = Nothing

        ' Same load sequence as EnterQuickEditMode, but every header input is disabled after it is
        ' filled, so the slip can only be viewed.
        Try
            Me.Enabled = False

            '変数初期設定
            HensuuClear_On_DataInput()   '仮設定
            m_UriOld.Initialize()        '仮設定
            If PI_Mode = MyMode.EditCancelToSlipSearch Then
                SubChangeMode(MyMode.EditingSlip)    '仮設定
            Else
                SubChangeMode(MyMode.DeletingSlip)    '仮設定
            End If
            '検索キーセット
            m_Target.DATA_NO = PI_DataNo
            'For Header
            Select Case PI_Mode
                ' Unlike EnterQuickEditMode, this mode turns off every permission flag, including
                ' the DB update flag, regardless of m_Kengen.Edit.
                Case MyMode.EditCancelToSlipSearch
                    '更新モード時
                    With m_GamenKyoka
                        .EditValue = False
                        .RowAdd = False
                        .RowIns = False
                        .RowDel = False
                        .RowMov = False
                        .DbKousin = False
                    End With
                Case Else
                    With m_GamenKyoka
                        .EditValue = False
                        .RowAdd = False
                        .RowIns = False
                        .RowDel = False
                        .RowMov = False
                        ' Non-edit modes still allow a database update when the user has
                        ' m_Kengen.Delete, even though every entry flag is off.
                        .DbKousin = m_Kengen.Delete
                    End With
            End Select
            'DB情報で変数を更新
            If ErrCheck_Edit_1(ctlNextFocuTarget, strErrMsg, True) <> 0 Then
                Exit Sub
            Else
                Call SetHdDateDisplayFormat(m_Toksk.SIME_TYPE)
                '****************************** Header ＡＣＴ ******************************
                With m_UriNew

                    '承認関連項目
                    lblApprovalFl_Nm.Text = ""
                    m_ApploverInfo.ApprovalFl = .APPROVAL_FL
                    SetRadApprovalState(m_ApploverInfo.ApprovalFl)
                    ' The approval panel is disabled, and the entry flags are cleared again.
                    ' DbKousin is not touched here, so it keeps the value chosen by PI_Mode above.
                    Call ChangeEnabled_Panel(pnlApprove, False)

                    With m_GamenKyoka
                        .EditValue = False
                        .RowAdd = False
                        .RowIns = False
                        .RowDel = False
                        .RowMov = False
                    End With

                    m_ApploverInfo.ApproverCd = .APPROVER_CD
                    m_ApploverInfo.ApproverNm = .APPROVER_NM
                    m_ApploverInfo.ApproveYMD = .APPROVAL_YMD

                    ' In this view the posted checkbox is always unchecked and disabled, whatever
                    ' KEIJO_FL holds.
                    PostedCheckBox.Checked = False
                    PostedCheckBox.Enabled = False

                    txtDenYmd.Text = .DEN_YMD
                    txtDenYmd.Modified = False
                    ' Each header control is filled first and then disabled, so the values stay
                    ' visible but cannot be edited.
                    txtDenYmd.Enabled = False

                    txtSimeYmd.Text = Com06_99toDD(.SIME_YMD)
                    txtSimeYmd.Modified = False
                    txtSimeYmd.Enabled = False

                    txtHaitYmd.Text = .HAIT_YMD
                    txtHaitYmd.Modified = False
                    txtHaitYmd.Enabled = False

                    With m_Tanto
                        .TAN_CD = m_UriNew.TAN_CD
                        .TAN_RM = m_UriNew.TAN_RM
                        .BUKA_CD = m_UriNew.BUKA_CD
                        .JIGYOU_CD = m_UriNew.JIGYOU_CD
                        .JIGYOU_RM = m_UriNew.JIGYOU_RM
                    End With
                    With m_Tanto
                        txtTanCd.Text = .TAN_CD.Trim
                        txtTanCd.Modified = False
                        lblTanRm.Text = .TAN_RM.Trim
                        lblJigyouRm.Text = .JIGYOU_RM
                    End With
                    txtTanCd.Enabled = False
                    txtGotantou.Text = .GOTANTOU
                    txtGotantou.Enabled = False

                    '納入先変更のため、コントロールの枠外を押下した時にタイミングコードが設定されるため、一旦クリアする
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
                    If m_Toksk.GAIKOKU_FL = genmGaikokuFl.Soto Then
                        txtAdr3.Text = .ADR3
                        txtAdr4.Text = .ADR4
                        txtNounyuGotantou.Text = .NOUNYU_GOTANTOU
                    End If

                    ' The delivery-address boxes are disabled only after all of them are refilled.
                    ' The foreign-only boxes stay empty for domestic customers.
                    txtNounyuCd.Enabled = False
                    txtNounyuCd.Modified = False
                    txtNounyuNm1.Enabled = False
                    txtNounyuNm2.Enabled = False
                    txtPostNo.Enabled = False
                    txtAdr1.Enabled = False
                    txtAdr2.Enabled = False
                    txtAdr3.Enabled = False
                    txtAdr4.Enabled = False
                    txtTelNo.Enabled = False
                    FaxBox.Enabled = False
                    txtNounyuGotantou.Enabled = False

                    txtBusyoCd.Text = .BUSYO_CD
                    txtBusyoCd.Modified = False
                    txtBusyoNm.Text = .BUSYO_NM
                    txtBusyoCd.Enabled = False
                    txtTikuCd.Text = .TIKU_CD
                    ZoneNameLabel.Text = .TIKU_NM
                    txtTikuCd.Enabled = False
                    txtTokskTno.Text = .TOKSK_TNO
                    txtTokskTno.Enabled = False
                    txtKenmei.Text = .KENMEI
                    txtKenmei.Enabled = False

                    Dim sWkCol As String

                    '得意先(外国区分)が外国の場合
                    If m_Toksk.GAIKOKU_FL = genmGaikokuFl.Soto Then
                        m_Target.SHIP_VIA = .SHIP_VIA
                        lblShipVia.Text = .SHIP_VIA.Replace(vbCrLf, " ")
                    Else
                        m_Target.SHIP_VIA = ""
                        lblShipVia.Text = ""
                    End If

                    '得意先(外国区分)が外国の場合
                    If m_Toksk.GAIKOKU_FL = genmGaikokuFl.Soto Then
                        '送り状番号(VESSEL_NAME_TITLE)のスペースを削除 
                        sWkCol = .VESSEL_NAME_TITLE.Replace(" ", "").ToLower
                        If sWkCol = "trackingnumber" Then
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
                    ' The title combo is disabled after its index is chosen by the same space- and
                    ' case-insensitive match on "trackingnumber".
                    cboVesselNameTitle.Enabled = False

                    CurrencyCombo.SelectedIndex = MDL_FK25.FK25_GetTukaIdx(_currencyList, .TUKA_CD)
                    CurrencyCombo.ReadOnly = (m_Toksk.GAIKOKU_FL = genmGaikokuFl.Uti) And (CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy)
                    ' The currency and rate controls get the same read-only rules as in
                    ' EnterQuickEditMode and are then disabled outright, so those rules have no
                    ' visible effect in this view.
                    CurrencyCombo.Enabled = False
                    txtRate.Value = .RATE
                    txtRate.ReadOnly = CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy
                    txtRate.Enabled = False

                    txtTekiCd.Text = .TEKI_CD
                    txtTekiCd.Modified = False
                    txtTekiNm1.Text = .TEKI_NM1
                    txtTekiNm2.Text = .TEKI_NM2

                    txtTekiCd.Enabled = False
                    txtTekiNm1.Enabled = False
                    txtTekiNm2.Enabled = False

                    SetRadGenkakeFl(m_Target.GENKAKE_FL)
                    pnlGenkakeFl.Enabled = False

                    m_Target.MEMO = .MEMO
                    If m_Target.MEMO.Trim() = "" Then
                        btnMemo.Text = "メモ 無"
                        btnMemo.BackColor = btnColorMemoOff

                    Else
                        btnMemo.Text = "メモ 有"
                        btnMemo.BackColor = btnColorMemoOn
                    End If
                    ' The memo button is disabled, so the memo can only be read from the label,
                    ' with CR and LF each shown as a space.
                    btnMemo.Enabled = False
                    lblMemo.Text = m_Target.MEMO.Trim().Replace(vbCr, " ").Replace(vbLf, " ")

                    '現掛区分により電区リストボックスをセット
                    Call ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)

                    Select Case m_Target.GENKAKE_FL
                        Case genmGenKakeFl.Cash
                            m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuUri, "520")
                        Case genmGenKakeFl.Mae
                            m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuUri, "530")
                        Case Else
                            m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuUri, "510")
                    End Select

                    '条件との整合性チェック
                    spd1_Main.Columns(m_SpdInfo.Fld(fldId.JYU_NO).Retu).Visible = (m_Target.JDATA_NO <> 0)

                    '****************************** Grid ＡＣＴ ******************************
                    'ここまでで、以下確定
                    '・m_Target.MNOTAX_KEY
                    '・Flag for Plutoスプレッド名
                    '・キー情報を元に、gUriHeader_Rec Type Variable
                    If SetSpdFromList(m_UriNew.Bd, strErrMsg) <> 0 Then
                        ' A grid load failure leaves the header filled and disabled but skips the
                        ' totals, the final mode and the reference-mode settings below.
                        Exit Sub
                    End If
                End With
                '****************************** SET CTL ｘｘｘｘｘ ******************************
                txtZeiSum.Value = 0
                txtZeiSum.Modified = False

                If m_Target.TAX_PROC_FL = genmTaxProcFl.DenSoto OrElse _
                        m_Target.TAX_PROC_FL = genmTaxProcFl.DenMeisaiSoto Then
                    With lblZeiSum_Title
                        .Text = "外税計"
                        .Visible = True
                    End With
                    With txtZeiSum
                        ' In this method the exclusive tax total is read-only, and its side
                        ' button is not touched.
                        .ReadOnly = True
                        .Visible = True
                    End With
                Else
                    If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                        With lblZeiSum_Title
                            .Text = "内税計"
                            .Visible = True
                        End With
                        With txtZeiSum
                            .ReadOnly = True
                            .Visible = True
                        End With
                    Else
                        With lblZeiSum_Title
                            .Text = ""
                            .Visible = False
                        End With
                        With txtZeiSum
                            .ReadOnly = True
                            .Visible = False
                        End With
                    End If
                End If

                If m_Toksk.GAIKOKU_FL = genmGaikokuFl.Soto Then
                    lblGokeiGaika_Title.Visible = True
                    TotalForeignLabel.Visible = True
                Else
                    lblGokeiGaika_Title.Visible = False
                    TotalForeignLabel.Visible = False
                End If

                '取消伝票当時明細が１行のみ且つ伝票番号が999999999(トレイル登録してない？）の場合
                If m_UriNew.DEN_NO = 999999999 Then
                    ' Unlike EnterQuickEditMode, this branch shows only the first body row's
                    ' IKKATUZEI, so it needs at least one row in m_UriNew.Bd.
                    SetNumericLabelText(TotalAmountLabel, m_UriNew.Bd(0).IKKATUZEI)
                Else
                    ' Every other DEN_NO takes its totals from RefreshTotal, with -1 passed as its
                    ' argument.
                    RefreshTotal(-1)
                End If

                If (m_Target.TAX_PROC_FL = genmTaxProcFl.DenSoto) OrElse _
                   (m_Target.TAX_PROC_FL = genmTaxProcFl.DenMeisaiSoto) Then
                    ' The outer-tax box is rebuilt from the saved tax lines exactly as in
                    ' EnterQuickEditMode, including the direct call to the Validating handler with
                    ' a Nothing argument.
                    If m_TaxLineOldData.Count > 0 Then
                        txtZeiSum.Value = 0
                        For i As Integer = 0 To m_TaxLineOldData.Count - 1
                            txtZeiSum.Value += m_TaxLineOldData(i).IKKATUZEI
                            Call Uwagaki_TotalByZeirit(i)
                        Next
                        txtZeiSum.Modified = True
                        txtZeiSum_Validating(Me.txtZeiSum, Nothing)
                    End If
                End If
            End If

            ' Everything from here to the end of the Try runs after the final SubChangeMode, so it
            ' takes precedence over whatever that call sets on the mode label, the customer boxes
            ' or the function keys.
            SubChangeMode(PI_Mode)    'モード設定
            ' The mode label always reads "伝票参照" in YellowGreen, whatever PI_Mode was passed.
            lblMode.Text = "伝票参照"
            lblMode.BackColor = Color.YellowGreen
            'KEY情報の入力域を使用不能に
            txtTokskCd.Enabled = False
            ' The customer code and both name boxes are disabled so the slip being shown cannot be
            ' switched from the header.
            txtTokskNm1.Enabled = False
            txtTokskNm2.Enabled = False

            '参照・登録・削除時のF5-F11ボタンを非活性にする
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
            ' Function keys F5 through F11 are each set to OutOfUse. Keys outside that range keep
            ' whatever state SubChangeMode gave them.
            SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

        Catch ex As Exception
            ' As in EnterQuickEditMode, the message names this method from a new stack trace, and
            ' display is left to Finally.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString() + vbCrLf + st.GetMethod.Name
        Finally
            '画面項目を使用可能にする
            Me.Enabled = True
            '最前面に表示
            Me.Show()
            '最終入力フィールドへ
            Try
                If ctlNextFocuTarget IsNot Nothing AndAlso ctlNextFocuTarget.Enabled() = True Then
                    ctlNextFocuTarget.Focus()
                Else
                    ' With every header control disabled, the fallback focus search in HeaderPanel
                    ' runs with the same arguments as in edit mode. Any failure while focusing is
                    ' ignored.
                    Call SetFocusToNextControl(Me, Me.HeaderPanel, True, True, True)
                End If
                ctlNextFocuTarget = Nothing
            Catch ex As Exception
            End Try
            'メッセージ表示
            If strErrMsg <> "" Then
                ' The single warning box appears only after the form is enabled again and shown,
                ' so it is not hidden behind a disabled form.
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

#End Region

End Class
