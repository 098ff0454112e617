' Switches the sales input screen between its modes: error, new entry, slip edit, slip delete, and
' the three mode results after a key is confirmed. The main switching method sets menu items,
' group visibility, read-only fields and F5–F11 button states for the mode. It then refreshes the
' mode, slip-type and slip-info labels and records the mode in m_Mode. The recursive helpers walk
' nested Panel and GroupBox containers to toggle Enabled, clear Modified flags or allow drops on
' child editors. A final helper reads m_Mode, so it only gives the right result after the
' switching method has run.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "メソッド"
    ''' <summary>モード変更処理</summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        ' Used only to build the text of the invalid-mode message.
        Const THIS_METHOD_NAME As String = "SubChangeMode"

        ' msgText is the only error channel: the Finally block shows it whenever it is non-empty,
        ' whether it was set by the invalid-mode branch, an exception, or a helper before an early
        ' Exit Sub.
        Dim msgText As String = ""                  'メッセージボックス表示内容
        Dim kmkNm As String = ""

        ' These locals only receive output from Read_M29_TANTO; just kmkNm is read afterwards.
        Dim cntRec As Integer = 0
        Dim zeiRitu As Decimal = 0
        Dim zeiCalcMet As Decimal = 0

        Try
            Select Case PI_Mode
                Case MyMode.InitErr
                    'メニュー[Menu]

                    '-各種更新処理が選択できないようにする
                    FK01.FK01_SetMenuItemEnable(titleMenu, "税処理区分変更(&Z)", False)

                    '-得意先債権情報コマンド押下を禁止にする
                    FK01.FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", False)
                    'メニュー[End]

                    grpKey.Enabled = False
                    ' In the init-error mode the key, header and totals groups are all hidden and
                    ' disabled, so nothing on the form can be edited.
                    grpKey.Visible = False
                    HeaderGroup.Enabled = False
                    HeaderGroup.Visible = False
                    TotalsGroupBox.Enabled = False
                    TotalsGroupBox.Visible = False

                    'ボタン制御
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    ' Every function button from F5 to F11 is set out of use, leaving no
                    ' processing action available.
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.AddNew
                    'メニュー[Menu]

                    '-各種更新処理が選択できないようにする
                    FK01.FK01_SetMenuItemEnable(titleMenu, "税処理区分変更(&Z)", False)

                    '-得意先債権情報コマンド押下を禁止にする
                    FK01.FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", False)
                    'メニュー[End]

                    grpKey.Enabled = True
                    ' New-entry mode shows only the key area; its children are re-enabled, because
                    ' a cancel mode may have disabled them.
                    grpKey.Visible = True
                    SetChildCtrlEnabled(pnlKey, True)

                    '採番方法
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        ' When the numbering method is manual entry, the slip number is typed in
                        ' and editable. Otherwise the box shows the provisional-number caption and
                        ' stays read-only.
                        lblDenNo_Title.Text = "伝票No"  '2020/11/20 表示内容変更
                        CType(txtDenNo, EditBase).ReadOnly = False
                    Else
                        lblDenNo_Title.Text = "仮伝票No"  '2020/11/20 表示内容変更
                        CType(txtDenNo, EditBase).ReadOnly = True
                    End If
                    ' Hides the slip number's side button in new mode; edit and delete modes show
                    ' it always.
                    txtDenNo.SideButtons(0).Visible = ButtonVisibility.NotShown

                    ' When the order number is mandatory, the customer code is always locked.
                    ' Otherwise it is locked only if an order number has already been typed, so
                    ' editing the order number can change whether the code is editable.
                    If FK01.gunyURI_HISSU_JYUNO = FKDef.genmKyokaKbn.Ari Then
                        '受注No入力可
                        '(必須入力)
                        CType(OrderNoBox, EditBase).ReadOnly = False
                        '得意先コードを入力禁止
                        CType(txtTokskCd, EditBase).ReadOnly = True
                    Else
                        '(任意入力)
                        CType(OrderNoBox, EditBase).ReadOnly = False
                        '受注Noが入力無しの時
                        If Trim(OrderNoBox.Text) = "" Then
                            '得意先コード入力可
                            CType(txtTokskCd, EditBase).ReadOnly = False
                        Else
                            '受注No入力有り
                            '得意先コード入力禁止
                            CType(txtTokskCd, EditBase).ReadOnly = True
                        End If
                    End If
                    '得意先名1
                    CType(txtTokskNm1, EditBase).ReadOnly = False
                    '得意先名2
                    CType(txtTokskNm2, EditBase).ReadOnly = False
                    '税処理区分
                    CType(cboTaxProcFl, EditBase).ReadOnly = False

                    ' The header and totals stay hidden until a key is confirmed; the cancel-mode
                    ' branch shows them again.
                    HeaderGroup.Enabled = False
                    HeaderGroup.Visible = False
                    ' Restores the saved header height, unless the stored value equals Nothing
                    ' (zero for a numeric field). This undoes ShrinkHeaderPanel from an earlier
                    ' pass.
                    If m_grpHdHeight <> Nothing Then
                        HeaderGroup.Height = m_grpHdHeight
                    End If
                    TotalsGroupBox.Enabled = False
                    TotalsGroupBox.Visible = False

                    'ボタン制御
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    ' F7 is marked as the button of the current mode.
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.InUse)
                    ' CInt of a True Boolean is -1, so multiplying by -1 passes 1 when the right
                    ' is granted and 0 when it is not. For example, Edit=False and Syokai=True
                    ' gives 1.
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CInt((m_Kengen.Edit Or m_Kengen.Syokai)) * -1)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CInt(m_Kengen.Delete) * -1)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Edit and delete share one branch: the slip number becomes the editable key with
                ' its side button shown, and every customer header field is read-only.
                Case MyMode.EditingSlip, MyMode.DeletingSlip
                    'メニュー[Menu]

                    '-各種更新処理が選択できないようにする
                    FK01.FK01_SetMenuItemEnable(titleMenu, "税処理区分変更(&Z)", False)

                    '-得意先債権情報コマンド押下を禁止にする
                    FK01.FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", False)
                    'メニュー[End]

                    grpKey.Enabled = True
                    grpKey.Visible = True

                    SetChildCtrlEnabled(pnlKey, True)

                    lblDenNo_Title.Text = "伝票No"    '2020/11/20 表示内容変更
                    CType(txtDenNo, EditBase).ReadOnly = False
                    txtDenNo.SideButtons(0).Visible = ButtonVisibility.ShowAlways


                    '受注No入力不可
                    CType(OrderNoBox, EditBase).ReadOnly = True
                    '得意先コード
                    CType(txtTokskCd, EditBase).ReadOnly = True
                    '得意先名1
                    CType(txtTokskNm1, EditBase).ReadOnly = True
                    '得意先名2
                    CType(txtTokskNm2, EditBase).ReadOnly = True
                    '税処理区分
                    CType(cboTaxProcFl, EditBase).ReadOnly = True

                    HeaderGroup.Enabled = False
                    HeaderGroup.Visible = False

                    If m_grpHdHeight <> Nothing Then
                        HeaderGroup.Height = m_grpHdHeight
                    End If
                    TotalsGroupBox.Enabled = False
                    TotalsGroupBox.Visible = False

                    'ボタン制御
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CInt(m_Kengen.Add) * -1)
                    ' The button of the current mode (F8 for edit, F9 for delete) gets InUse; the
                    ' other one follows the user's permission through the same 1/0 conversion.
                    If PI_Mode = MyMode.EditingSlip Then
                        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.InUse)
                        SyoriBtnChg(SyoriBtnIdxCom.F9, CInt(m_Kengen.Delete) * -1)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F8, CInt((m_Kengen.Edit Or m_Kengen.Syokai)) * -1)
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                ' The three cancel modes show the full slip after a key is confirmed.
                Case MyMode.AddCancelToCustomer, MyMode.EditCancelToSlipSearch, MyMode.DeleteCancelToSlipSearch
                    ' Not binds after the comparison, so this reads "mode is not
                    ' AddCancelToCustomer and EditValue is True": tax-category change is offered
                    ' only for existing slips.
                    If Not PI_Mode = MyMode.AddCancelToCustomer AndAlso m_GamenKyoka.EditValue = True Then
                        'メニュー[Menu]
                        '-各種更新処理が選択できるようにする
                        FK01.FK01_SetMenuItemEnable(titleMenu, "税処理区分変更(&Z)", True)
                        'メニュー[End]
                    End If
                    'メニュー[Menu]

                    '-得意先債権情報コマンド押下を許可する
                    FK01.FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", True)
                    'メニュー[End]

                    grpKey.Enabled = True
                    ' The key panel's children are disabled right after it is shown, so the key
                    ' cannot change while the slip is open; the slip number is re-enabled just
                    ' below for manual numbering.
                    grpKey.Visible = True

                    'Zt623 Start 2013/02/18
                    SetChildCtrlEnabled(pnlKey, False)
                    'Zt623 End 2013/02/18

                    If PI_Mode = MyMode.AddCancelToCustomer And m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        '採番方法
                        With txtDenNo
                            .Enabled = True
                            CType(txtDenNo, EditBase).ReadOnly = False
                        End With

                    End If

                    '得意先コードは常に入力禁止とする
                    With txtTokskCd
                        ' The customer code stays enabled but read-only, so it remains readable
                        ' but cannot be changed.
                        .Enabled = True
                        CType(txtTokskCd, EditBase).ReadOnly = True
                    End With

                    '取引先名
                    If (PI_Mode <> MyMode.DeleteCancelToSlipSearch And m_ApploverInfo.ApprovalFl < 3 And m_ApploverInfo.ApprovalFl <> FKDef.genmApprovalFl.Request) _
                       OrElse PI_Mode = MyMode.AddCancelToCustomer Then
                        With txtTokskNm1
                            .Enabled = True
                            CType(txtTokskNm1, EditBase).ReadOnly = False
                        End With
                        With txtTokskNm2
                            .Enabled = True
                            CType(txtTokskNm2, EditBase).ReadOnly = False
                        End With
                    ElseIf PI_Mode = MyMode.EditCancelToSlipSearch And (m_ApploverInfo.ApprovalFl = FKDef.genmApprovalFl.EndApprove And m_UriOld.APPROVER_CD = m_UriOld.TAN_CD) Then
                        'Zt2291 2014/02/19 ADD START
                        '最終承認ステータスで,承認者(自分)の場合は,特別に得意先の変更を許可
                        With txtTokskNm1
                            .Enabled = True
                            CType(txtTokskNm1, EditBase).ReadOnly = False
                        End With
                        With txtTokskNm2
                            .Enabled = True
                            CType(txtTokskNm2, EditBase).ReadOnly = False
                        End With
                    End If
                    'Zt2291 2014/02/19 ADD END

                    '承認情報
                    If PI_Mode = MyMode.DeleteCancelToSlipSearch Then
                        ' Delete mode locks the approval panel and paints it with the locked
                        ' color.
                        With pnlApprove
                            .Enabled = False
                            .BackColor = CtlDef.lockedBackColor
                        End With
                    End If
                    If FK01.gunyURI_APPROVAL_DENPYO = FKDef.genmSiyoKbn.SiyoOn Then
                        If PI_Mode = MyMode.AddCancelToCustomer Then

                            ' A negative return ends the method at once, so the header, labels and
                            ' m_Mode are left unchanged; any text already in msgText still appears
                            ' from Finally.
                            If Me.Read_M29_TANTO(Me.txtTanCd.Text, cntRec, zeiRitu, zeiCalcMet, kmkNm, msgText) < 0 Then
                                Exit Sub
                            End If

                            ' When the lookup leaves kmkNm empty, the new slip is fixed to the
                            ' request state and the approval panel is locked, so the status cannot
                            ' be chosen.
                            If kmkNm = "" Then
                                '申請状態に固定する
                                Me.radApproval_Request.Checked = True
                                m_ApploverInfo.ApprovalFl = FKDef.genmApprovalFl.Request
                                pnlApprove.Enabled = False
                                pnlApprove.BackColor = CtlDef.lockedBackColor
                            End If
                        End If

                    End If

                    HeaderGroup.Enabled = True
                    HeaderGroup.Visible = True
                    ' The header is shown and then shrunk; the non-cancel branches restore its
                    ' saved height later.
                    ShrinkHeaderPanel("")

                    ' A non-zero result ends the method early, and m_Mode is not updated.
                    If HideControls_On_GaikokuFl(m_Toksk.GAIKOKU_FL, msgText) <> 0 Then
                        Exit Sub
                    End If

                    ' The cash radio is shown and enabled only when the target's TAX_PROC_FL is
                    ' non-zero.
                    If m_Target.TAX_PROC_FL <> 0 Then
                        With Me.radGenkakeFl_Cash
                            .Enabled = True
                            .Visible = True
                        End With
                    Else
                        With Me.radGenkakeFl_Cash
                            .Enabled = False
                            .Visible = False
                        End With
                    End If

                    TotalsGroupBox.Enabled = True
                    TotalsGroupBox.Visible = True

                    '売上金額または消費税額
                    If PI_Mode <> MyMode.AddCancelToCustomer And m_UriOld.DEN_NO = 999999999 Then
                        '消費税行の時
                        With m_SpdInfo.Fld(fldId.KIN)
                            ' The header cell is located by the field's Dan and Retu values in
                            ' m_SpdInfo.
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "消費税額"
                        End With
                        Me.lblArariGak_Title.Visible = False
                        Me.lblArariGak.Visible = False
                        Me.lblArariRitu_Title.Visible = False
                        Me.lblArariRitu.Visible = False

                        Me.lblInpKinSum_Title.Visible = False
                        Me.lblInpKinSum.Visible = False

                        Me.lblZeiSum_Title.Visible = False
                        Me.txtZeiSum.Visible = False
                    Else
                        '消費税行以外、新規行の時
                        With m_SpdInfo.Fld(fldId.KIN)
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "売上金額"
                        End With
                        ' The tax-sum items are not shown again here; this branch only restores
                        ' the profit and input-sum items.
                        Me.lblArariGak_Title.Visible = True
                        Me.lblArariGak.Visible = True

                        Me.lblArariRitu_Title.Visible = True
                        Me.lblArariRitu.Visible = True

                        Me.lblInpKinSum_Title.Visible = True
                        Me.lblInpKinSum.Visible = True
                    End If

                    ' Reads as (Not EditValue) OrElse (not new mode And DEN_NO = 999999999). For
                    ' example, editing a normal slip with EditValue False still enters this block.
                    If Not m_GamenKyoka.EditValue OrElse PI_Mode <> MyMode.AddCancelToCustomer And m_UriOld.DEN_NO = 999999999 Then
                        '編集不可、または消費税行の時
                        '取引先ヘッダー使用不可
                        SetChildCtrlEnabled(HeaderPanel, False)
                        '現金売掛区分
                        ChangeEnabled_Panel(pnlGenkakeFl, False)
                        '承認情報
                        SetChildCtrlEnabled(pnlApprove, True)
                        radApproval_Back.Enabled = False
                        radApproval_Approve.Enabled = False

                        '消費税額使用不可
                        With txtZeiSum
                            ' The tax sum and both names are disabled last, overriding the name
                            ' settings made above.
                            .Enabled = False
                        End With
                        '取引先名1
                        With txtTokskNm1
                            .Enabled = False
                        End With
                        '取引先名2
                        With txtTokskNm2
                            .Enabled = False
                        End With
                    End If

                    'ボタン制御
                    If PI_Mode = MyMode.EditCancelToSlipSearch Then
                        '非該当バグ:01761の対応
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Else
                        ' F5 is driven by the database-update permission, through the same -1 to 1
                        ' conversion.
                        SyoriBtnChg(SyoriBtnIdxCom.F5, CInt(m_GamenKyoka.DbKousin) * -1)
                    End If


                    ' For a delete with ApprovalFl 2 or more, F5 is first forced out of use. It is
                    ' restored only when slip approval is 0 or the slip is EndApprove with the
                    ' approver equal to TAN_CD. This must run after the general F5 line so it can
                    ' override it.
                    If PI_Mode = MyMode.DeleteCancelToSlipSearch And 2 <= m_ApploverInfo.ApprovalFl Then
                        'Zt1952 ADD START
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                        If FK01.gunyURI_APPROVAL_DENPYO = 0 OrElse _
                            (m_ApploverInfo.ApprovalFl = FKDef.genmApprovalFl.EndApprove And m_UriOld.APPROVER_CD = m_UriOld.TAN_CD) Then
                            SyoriBtnChg(SyoriBtnIdxCom.F5, CInt(m_GamenKyoka.DbKousin) * -1)
                        End If
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    ' Without the -1 multiplier these pass -1 for the matching mode and 0
                    ' otherwise. For example, AddCancelToCustomer gives F7 -1 and F8 and F9 0.
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CInt(PI_Mode = MyMode.AddCancelToCustomer))
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CInt(PI_Mode = MyMode.EditCancelToSlipSearch))
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CInt(PI_Mode = MyMode.DeleteCancelToSlipSearch))
                    ' F10 is offered only when editing a slip whose DEN_NO is not 999999999, the
                    ' order number is not mandatory, and the user has the Add right.
                    If PI_Mode = MyMode.EditCancelToSlipSearch AndAlso _
                       m_UriOld.DEN_NO <> 999999999 AndAlso _
                       FK01.gunyURI_HISSU_JYUNO <> FKDef.genmKyokaKbn.Ari AndAlso _
                       m_Kengen.Add Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    ' F6 and F11 are usable in every cancel mode.
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                Case Else
                    ' An unknown mode only sets the message. Execution continues, so the label is
                    ' cleared and m_Mode still takes the value.
                    msgText = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & CStr(PI_Mode) & "  " & THIS_METHOD_NAME & "プロシージャ"

            End Select

            ' Runs for every mode, including the invalid one, and only after the branch settings
            ' above.
            Call SetSokudenCheck(PI_Mode)

            'モード表示ラベル
            With lblMode
                ' The label text and color follow the mode family; init-error and unknown modes
                ' get empty text on a transparent background.
                Select Case PI_Mode
                    Case MyMode.AddNew, MyMode.AddCancelToCustomer
                        .Text = "新規伝票"
                        .BackColor = FK01.gcolorModeNew
                    Case MyMode.EditingSlip, MyMode.EditCancelToSlipSearch
                        .Text = "伝票修正"
                        .BackColor = FK01.gcolorModeEdt
                    Case MyMode.DeletingSlip, MyMode.DeleteCancelToSlipSearch
                        .Text = "伝票削除"
                        .BackColor = FK01.gcolorModeDel
                    Case Else
                        .Text = ""
                        .BackColor = Color.Transparent
                End Select
            End With

            Select Case PI_Mode
                Case MyMode.EditCancelToSlipSearch, MyMode.DeleteCancelToSlipSearch
                    ' Only existing slips opened for edit or delete can show the import caption;
                    ' it depends on m_UriOld.IMPORT_FL.
                    If m_UriOld.IMPORT_FL Then
                        '取込伝票の場合

                        Me.lblDenpyoSyu.Text = "インポート"
                    Else

                        Me.lblDenpyoSyu.Text = ""
                    End If

                Case Else
                    Me.lblDenpyoSyu.Text = ""

            End Select

            Select Case PI_Mode
                Case MyMode.EditCancelToSlipSearch, MyMode.DeleteCancelToSlipSearch
                    ' Shows the old slip's change timestamp and input person on two lines, for
                    ' edit and delete only.
                    Me.lblDenpyoInfo.Text = "更新日時：" & m_UriOld.CHG_YMD & vbCrLf & _
                                            "入力担当者：" & m_UriOld.INPMAN_RM

                Case Else
                    Me.lblDenpyoInfo.Text = ""

            End Select

            ' m_Mode is stored last, so a thrown exception or an early Exit Sub leaves the
            ' previous mode recorded.
            m_Mode = PI_Mode

        Catch ex As Exception
            Dim st As New StackTrace()
            ' A new StackTrace in the handler has the current method as frame 0, so the message
            ' names this method and its class, not the exact throwing call.
            msgText = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If msgText <> "" Then
                ' The caption is the screen name, and one OK button dismisses the dialog.
                MessageBox.Show(msgText, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>子コントロールのEnabledプロパティを設定する</summary>

    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)

        ' Only direct children are visited here; nested containers are reached by recursion, and
        ' the container's own Enabled state is left alone.
        For Each ctl As Control In PI_Container.Controls

            ' TypeName gives the exact runtime class name, so a derived control with a different
            ' class name falls through unchanged.
            Select Case TypeName(ctl)

                Case "Ctl_GcColorText", "Ctl_GcColorNum", "Ctl_GcColorDate", "Ctl_GcColorCombo", _
                     "Ctl_GcCdBox", "Ctl_ColorCheck", "Ctl_ColorRadio", "Button"

                    '子コントロールの変更
                    ctl.Enabled = PI_ChildEnabled

                ' The cash/credit panel is matched by name and handled by ChangeEnabled_Panel,
                ' which also sets its back color; its children are not recursed into.
                Case "Panel", "GroupBox"
                    If ctl.Name = pnlGenkakeFl.Name Then
                        '現金・売掛区分
                        ChangeEnabled_Panel(CType(ctl, Panel), PI_ChildEnabled)
                    Else
                        ' Containers without children are skipped.
                        If ctl.HasChildren Then
                            ' ネストしたコントロールの再帰呼出し
                            SetChildCtrlEnabled(ctl, PI_ChildEnabled)
                        End If
                    End If

            End Select
        Next

    End Sub

    ''' <summary>
    ''' Toggles a whole panel and signals the state by color: transparent when enabled, the locked
    ''' color when disabled.
    ''' </summary>
    Private Sub ChangeEnabled_Panel(ByRef PI_Panel As Panel, ByVal PI_Enabled As Boolean)
        With PI_Panel
            If PI_Enabled Then
                'パネル有効化
                .Enabled = True
                .BackColor = Color.Transparent
            Else
                'パネル無効化
                .Enabled = False
                .BackColor = CtlDef.lockedBackColor
            End If
        End With

    End Sub

    ''' <summary>使用不可コントロールの変更有りフラグを初期化する</summary>
    Private Sub InitChildCtrlModified(ByVal ParamArray PI_Container() As Control)

        Const THIS_METHOD_NAME As String = "InitChildCtrlModified"

        ' ParamArray lets callers pass several containers at once; the recursive call passes a
        ' single nested container.
        For i As Integer = 0 To PI_Container.Length - 1

            ' Resets Modified on the five editor types so later change checks start clean; check
            ' boxes, radios and buttons are not touched.
            For Each ctl As Control In PI_Container(i).Controls

                Select Case TypeName(ctl)
                    Case "Ctl_GcColorText"
                        CType(ctl, Ctl_GcColorText).Modified = False

                    Case "Ctl_GcColorNum"
                        CType(ctl, Ctl_GcColorNum).Modified = False

                    Case "Ctl_GcColorDate"
                        CType(ctl, Ctl_GcColorDate).Modified = False

                    Case "Ctl_GcColorCombo"
                        CType(ctl, Ctl_GcColorCombo).Modified = False

                    Case "Ctl_GcCdBox"
                        CType(ctl, Ctl_GcCdBox).Modified = False

                    Case "Panel", "GroupBox"
                        ' Recurses into Panel and GroupBox children so nested editors are reset
                        ' too.
                        If ctl.HasChildren Then
                            ' ネストしたコントロールの再帰呼出し
                            InitChildCtrlModified(ctl)
                        End If

                End Select
            Next

        Next

    End Sub

    ''' <summary>ドロップダウンリストを持っているコントロールについて、AllowDropプロパティをtrueに設定する</summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)

        Const THIS_METHOD_NAME As String = "InitChildCtrlAllowDrop"

        ' Like the Modified reset, this accepts one or more containers and recurses into nested
        ' ones.
        For i As Integer = 0 To PI_Container.Length - 1

            For Each ctl As Control In PI_Container(i).Controls

                ' TypeOf also matches subclasses, unlike the TypeName matching in the other
                ' helpers.
                Select Case True
                    Case TypeOf ctl Is Ctl_GcColorText
                        ' AndAlso keeps SideButtons(0) from being read when the list is empty.
                        ' Drop is allowed only when the first side button is visible in some form.
                        If CType(ctl, Ctl_GcColorText).SideButtons.Count > 0 AndAlso _
                            CType(ctl, Ctl_GcColorText).SideButtons(0).Visible <> ButtonVisibility.NotShown Then
                            CType(ctl, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If

                    Case TypeOf ctl Is Panel, TypeOf ctl Is GroupBox
                        If ctl.HasChildren Then
                            ' ネストしたコントロールの再帰呼出し
                            InitChildCtrlAllowDrop(ctl)
                        End If

                End Select
            Next

        Next

    End Sub


    'Zni909 Start  2013/02/02
    Private Sub ChangeKosinBtnStateToCanUse()    ''Zm072 ADD 2012/01/26  
        ' Enables F5 only in the edit-cancel mode, with the update permission and Edit right, and
        ' only while F5 is still disabled. It reads m_Mode, so it depends on SubChangeMode having
        ' finished.
        If (m_Mode = MyMode.EditCancelToSlipSearch) AndAlso (m_GamenKyoka.DbKousin) AndAlso (Not btnF5.Enabled) AndAlso (m_Kengen.Edit) Then
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End If
    End Sub
    'Zni909 End  2013/02/02
#End Region


End Class
