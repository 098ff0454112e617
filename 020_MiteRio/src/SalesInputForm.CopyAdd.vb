' Turns the form into a new slip copied from the one loaded in m_UriOld. It checks the staff
' entry, takes a new slip number, and clones m_UriOld into m_UriNew with numbers, print flags and
' timestamps reset. It then applies the customer, staff, date, tax and cash/credit values from
' MDL_Main.g_CopySetting and recalculates amounts according to which of them changed. Last, it
' fills the header controls, the spread and the totals, and switches mode. m_Target, m_Toksk,
' m_Tanto and m_BdTotal are shared with the other form methods. Any path that does not reach the
' end leaves the form in InitErr mode with a message.
Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "定数&列挙"
#End Region

#Region "プロパティ"
#End Region

#Region "内部変数"

#End Region

#Region "コントロール"
#End Region

#Region "コピー新規画面制御"
    ''' <summary>
    ''' コピー新規の画面設定
    ''' </summary>
    Private Sub StartCopyAdd()
        ' Called steps return 0 on success; any nonzero result (negative for Read_M29_TANTO and
        ' FK02_Search_Tanto) leaves the method through Exit Sub, which still runs Finally.
        Dim nRet As Integer

        Dim sMsg As String = ""
        Dim oFocusControl As System.Windows.Forms.Control = Nothing

        Dim sOldDenNo As String = ""

        ' Filled by PullOutTaxInfoFromBdList_ForCopyAdd. When True, the tax total is rebuilt from
        ' m_TaxLineOldData after RefreshTotal.
        Dim bIsIkkatu As Boolean = False
        ' Becomes True only on the last line of the success path. Every Exit Sub or exception
        ' leaves it False, so Finally switches to InitErr and shows the message asking the user to
        ' reopen the screen.
        Dim bLeaveModeCopyAdd2 As Boolean = False

        ' 2020/12/18 データエラーでのコピー新規処理を実行中止する対応
        Dim nSearchCd As Integer
        Dim decSearchKin As Decimal
        Dim decTotalKin As Decimal
        Dim sTanCd As String = ""

        Try
            ' The outputs nSearchCd, decSearchKin, decTotalKin and sTanCd are used only to decide
            ' the PostedCheckBox state further down. An early exit here comes before Me.Enabled =
            ' False, but Finally still sets InitErr mode.
            nRet = Me.Read_M29_TANTO(Me.txtTanCd.Text, nSearchCd, decSearchKin, decTotalKin, sTanCd, sMsg)
            If nRet < 0 Then
                Exit Sub
            End If

            ' The form stays disabled while it is rebuilt; Finally re-enables it on every path.
            Me.Enabled = False
            Me.HensuuClear_On_DataInput()

            ' 1)採番
            nRet = FK01.FK01_GetSaiban(False, "5", _
                                MDL_Main.g_CopySetting.New_DEN_YMD, _
                                m_Saiban.SAIBANHOU, _
                                m_Saiban.DATA_NO, m_Saiban.DEN_NO, _
                                sMsg, _
                                m_Saiban.MIN_NO, m_Saiban.MAX_NO)
            ' The number is taken against the new slip's date, which is applied to the slip
            ' below.
            If nRet <> 0 Then
                Exit Sub
            End If

            ' When the numbering method is Nyuryoku, sOldDenNo stays "", so txtDenNo starts blank
            ' for the user to fill in.
            If m_Saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                sOldDenNo = m_Saiban.DEN_NO
            End If

            With MDL_Main.g_CopySetting

                ' With slip approval in use, the copy starts as Request with the Request radio
                ' checked. Otherwise it starts as EndApprove.
                If FK01.gunyURI_APPROVAL_DENPYO = FKDef.genmSiyoKbn.SiyoOn Then
                    radApproval_Request.Checked = True
                    Me.m_ApploverInfo.ApprovalFl = FKDef.genmApprovalFl.Request
                Else
                    Me.m_ApploverInfo.ApprovalFl = FKDef.genmApprovalFl.EndApprove
                End If
                SetRadApprovalState(Me.m_ApploverInfo.ApprovalFl)
                lblApprovalFl_Nm.Text = ""

                ' 新しい伝票番号が決定 
                Me.txtDenNo.Text = sOldDenNo
                ' Each box filled from code has Modified cleared, so its content counts as
                ' unedited.
                Me.txtDenNo.Modified = False

                ' 注文番号をクリア
                Me.OrderNoBox.Text = ""
                Me.OrderNoBox.Modified = False

                ' 新しい得意先の基本項目 取得
                Me.txtTokskCd.Text = .New_TOKSK_CD.Trim
                Me.txtTokskCd.Modified = False
                Me.txtTokskNm1.Text = .New_TOKSK_NM1.Trim
                Me.txtTokskNm2.Text = .New_TOKSK_NM2.Trim

                ' 新しい得意先マスタの情報により、課税区分と現掛区分を設定
                Me.SetSelectedIndex_CboTaxProcFl(.New_TAX_PROC_FL)

                ' m_Target takes the new cash/credit and tax processing flags first.
                ' SetRadGenkakeFl, ChangeVisible_cboDenkuList, the denku selection and the tax
                ' total layout below all read m_Target, not m_UriNew.
                With Me.m_Target
                    .GENKAKE_FL = MDL_Main.g_CopySetting.New_GENKAKE_FL
                    .TAX_PROC_FL = MDL_Main.g_CopySetting.New_TAX_PROC_FL
                End With

                ' 新しい得意先コードのマスタ情報取得
                nRet = Me.GetTokskStruct(MDL_Main.g_CopySetting.New_TOKSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn)
                If nRet <> 0 Then
                    ' Only return code 15 gets its own message. Any other nonzero code skips the
                    ' whole rebuild, and Finally then reports that processing cannot continue.
                    If nRet = 15 Then
                        sMsg = "新伝票に指定された得意先コードは、他端末もしくは自端末で" & vbCrLf & _
                                    "割り込み削除されたか、もしくは使用区分をOFFにされました。"
                    End If
                Else
                    Me.SubChangeMode(MyMode.AddNew)

                    ' この時点では旧DataNo がコピーされているので次の処理をした。(伝票番号のみ代入されている)
                    m_UriNew = Me.m_UriOld.Clone
                    With m_UriNew
                        ' まずIS NULL項目。
                        .DATA_NO = 0        ' データ番号付番は確定時
                        .DEN_NO = 0         ' 伝票番号の採番フラグによる
                        .JDATA_NO = 0       ' 常に１から採番なので０
                        .JYU_NO = ""        ' 常に付番条件クリア
                        .CHECK_FL = 0       ' 常にチェック無し
                        .DEN_FL = 0         ' 伝票印刷済みフラグ
                        .OKURI_FL = 0       ' 送り状印刷済みフラグ
                        .RABEL_FL = 0       ' ラベル印刷済みフラグ
                        .PACKLIST_FL = 0    ' パックリスト印刷済みフラグ
                        .INVOICE_FL = 0     ' インボイス印刷済みフラグ
                        .SYU_LIST_FL = 0    ' 出荷リスト印刷済みフラグ
                        .TENSO_FL = FKDef.genmTensoFl.Mi     ' 常に未転送
                        .SEIQ_FL = 0        ' 常に請求書未発行
                        ' 画面制御が残ったままになると不都合な項目をクリア
                        .TRK_YMD = ""
                        .MNT_YMD = ""
                        .CHG_YMD = ""
                        .INPMAN = ""
                        .CNTER = -1
                        .CNTER_Jyu = -1
                        .CNTER_Tok = m_Toksk.CNTER
                    End With

                    ' さらに画面制御を移送していく
                    With m_Target
                        .DATA_NO = 0
                        .JDATA_NO = 0
                        .MEMO = m_UriNew.MEMO
                        .SHIP_VIA = m_UriNew.SHIP_VIA
                        .VESSEL_NAME = m_UriNew.VESSEL_NAME
                    End With

                    With m_UriNew
                        ' 伝票日付入力と締日取得
                        .DEN_YMD = MDL_Main.g_CopySetting.New_DEN_YMD
                        ' The closing date is derived from the new slip date and m_Toksk.SIME_TYPE
                        ' into .SIME_YMD, and HAIT_YMD is set equal to DEN_YMD. ResetKjnDate runs
                        ' before m_KjnDate.RateKjnYmd is read below for the exchange rate.
                        nRet = FK01.FK01_CalcSimeYmd(.DEN_YMD, m_Toksk.SIME_TYPE, m_SimeYmdChkArgs.SIME_YMD, m_SimeYmdChkArgs.KET_MD, .SIME_YMD)
                        .HAIT_YMD = .DEN_YMD
                        Me.ResetKjnDate(m_UriNew.DEN_YMD, m_UriNew.HAIT_YMD, False, False, False, False)
                    End With

                    ' Because this is an ElseIf, the staff branch runs only when the trimmed old
                    ' and new customer codes are equal.
                    If MDL_Main.g_CopySetting.Old_TOKSK_CD.Trim <> MDL_Main.g_CopySetting.New_TOKSK_CD.Trim Then
                        ' ---------------------------------------------
                        ' 得意先変か？
                        ' ---------------------------------------------
                        ' 得意先が変わったのならすべて置き換える
                        ' (自端末対象だがマスタ項目に関しては旧伝票上のデータを保持)
                        nRet = Me.ReplaceHdFields_ForTokskChanging(sMsg)
                        If nRet <> 0 Then
                            Exit Sub
                        End If
                    ElseIf MDL_Main.g_CopySetting.Old_TAN_CD.Trim <> MDL_Main.g_CopySetting.New_TAN_CD.Trim Then
                        ' ---------------------------------------------
                        ' 担当者変か？
                        ' (自端末対象だがマスタ項目に関しては旧伝票上のデータを保持)
                        ' --------------------------------------------
                        ' 担当者変更
                        With m_UriNew
                            .TAN_CD = MDL_Main.g_CopySetting.New_TAN_CD
                            ' The found record is read from the shared
                            ' FK02.gusrFK02_Tanto, so it must be taken right after
                            ' this call and before any other search.
                            nRet = FK02.FK02_Search_Tanto(.TAN_CD, False, FK02.FK02Siyokbn.SiyoAll, "", "")
                            ' A negative result aborts. Otherwise the found staff record supplies
                            ' the name, section and business unit fields of the new slip.
                            If nRet < 0 Then
                                Exit Sub
                            Else
                                m_Tanto = FK02.gusrFK02_Tanto
                                .TAN_RM = m_Tanto.TAN_RM
                                .BUKA_CD = m_Tanto.BUKA_CD
                                .JIGYOU_CD = m_Tanto.JIGYOU_CD
                                .JIGYOU_RM = m_Tanto.JIGYOU_RM
                            End If
                        End With
                    End If

                    ' The rate is fetched again when the currency differs or when the old slip
                    ' date differs from the rate base date. Example: old date 20240101 with a new
                    ' rate base of 20240301 and currency USD calls FK25_GetRate for USD on the new
                    ' base date.
                    If m_UriOld.TUKA_CD.Trim <> m_UriNew.TUKA_CD.Trim _
                        OrElse m_UriOld.DEN_YMD.Trim <> m_KjnDate.RateKjnYmd.Trim Then

                        ' 0.ヘッダの通貨,換算レート
                        With m_UriNew
                            ' JPY is compared here without trimming, unlike the currency
                            ' comparisons around it.
                            If m_UriNew.TUKA_CD = "JPY" Then
                                .RATE = 1
                            Else
                                .RATE = MDL_FK25.FK25_GetRate(.TUKA_CD, m_KjnDate.RateKjnYmd)
                            End If
                        End With
                    End If

                    ' Applies the new cash/credit flag to m_UriNew before
                    ' ReplaceDenku_ForGenkakeFlChanging reworks the slip types.
                    If MDL_Main.g_CopySetting.Old_GENKAKE_FL <> MDL_Main.g_CopySetting.New_GENKAKE_FL Then
                        ' ---------------------------------------------
                        ' 現掛区分変か？
                        ' (自端末対象だがマスタ項目に関しては旧伝票上のデータを保持)
                        ' ---------------------------------------------
                        ' 現掛区分変更の時
                        m_UriNew.GENKAKE_FL = MDL_Main.g_CopySetting.New_GENKAKE_FL
                        nRet = Me.ReplaceDenku_ForGenkakeFlChanging(sMsg)
                        If nRet <> 0 Then
                            Exit Sub
                        End If
                    End If
                    ' ----------------------------------------------
                    ' 通貨、レートに関与
                    ' ----------------------------------------------
                    ' ----------------------------------------------
                    ' 課税区分関与（主に消費税額等）
                    ' ----------------------------------------------
                    If m_UriNew.TUKA_CD <> "JPY" AndAlso m_UriOld.TUKA_CD.Trim = m_UriNew.TUKA_CD.Trim Then
                        ' 外貨関連（同一通貨）
                        If MDL_Main.g_CopySetting.Old_TOKSK_CD.Trim <> MDL_Main.g_CopySetting.New_TOKSK_CD.Trim OrElse _
                                MDL_Main.g_CopySetting.Old_TAX_PROC_FL <> MDL_Main.g_CopySetting.New_TAX_PROC_FL OrElse _
                                MDL_Main.g_CopySetting.Old_DEN_YMD <> MDL_Main.g_CopySetting.New_DEN_YMD OrElse _
                                m_UriOld.RATE <> m_UriNew.RATE Then
                            ' 得意先変更/課税変更	その得意先の消費税計算区分、伝票日付、通貨
                            ' 単価末尾処理に対する再計算
                            m_UriNew.TAX_PROC_FL = MDL_Main.g_CopySetting.New_TAX_PROC_FL   ' 2012.1.30 RSV2 内税直入力/外税単価ワリコミ v2.0.0.2
                            nRet = Me.ReCalcKinFields_ForTaxProcFlChanging_SameGaika(sMsg)
                            If nRet <> 0 Then
                                Exit Sub
                            End If
                        Else

                            'ここでもし、消費税の行は一括消費税かチェックし、一括消費税の場合
                            '一括消費税の値を掴んでおく
                            nRet = PullOutTaxInfoFromBdList_ForCopyAdd(bIsIkkatu, sMsg)
                            If nRet <> 0 Then
                                Exit Sub
                            End If

                        End If
                    Else
                        ' ---------------------------------------------
                        ' 課税区分関与（主に消費税額等）
                        ' ---------------------------------------------
                        ' 国内関連
                        If MDL_Main.g_CopySetting.Old_TOKSK_CD.Trim <> MDL_Main.g_CopySetting.New_TOKSK_CD.Trim OrElse _
                                 MDL_Main.g_CopySetting.Old_TAX_PROC_FL <> MDL_Main.g_CopySetting.New_TAX_PROC_FL OrElse _
                                 MDL_Main.g_CopySetting.Old_DEN_YMD <> MDL_Main.g_CopySetting.New_DEN_YMD Then
                            ' 得意先変更/課税変更	その得意先の消費税計算区分、伝票日付、通貨
                            ' 単価末尾処理に対する再計算
                            ' 円にて計算した 消費税 消費税込 の値を切り捨てる(外貨関連は関与しない)
                            m_UriNew.TAX_PROC_FL = MDL_Main.g_CopySetting.New_TAX_PROC_FL
                            nRet = Me.ReCalcKinFields_ForTaxProcFlChanging(sMsg)
                            If nRet <> 0 Then
                                Exit Sub
                            End If
                        Else
                            'ここでもし、消費税の行は一括消費税かチェックし、一括消費税の場合
                            '一括消費税の値を掴んでおく
                            nRet = PullOutTaxInfoFromBdList_ForCopyAdd(bIsIkkatu, sMsg)
                            If nRet <> 0 Then
                                Exit Sub
                            End If
                        End If

                        If MDL_Main.g_CopySetting.Old_TOKSK_CD.Trim <> MDL_Main.g_CopySetting.New_TOKSK_CD.Trim OrElse _
                                MDL_Main.g_CopySetting.Old_TAX_PROC_FL <> MDL_Main.g_CopySetting.New_TAX_PROC_FL OrElse _
                                m_UriOld.TUKA_CD <> m_UriNew.TUKA_CD OrElse m_UriOld.RATE <> m_UriNew.RATE Then
                            ' 消費税区分変更/外貨変更
                            nRet = Me.ReCalcGaiTankaAndGaiKin_ForCopyAdd(m_UriNew.TUKA_CD, m_UriNew.RATE, sMsg)
                            If nRet <> 0 Then
                                Exit Sub
                            End If
                        End If

                    End If

                    ' 旧状態を初期化
                    m_UriOld.Initialize()

                    Me.SetHdDateDisplayFormat(m_Toksk.SIME_TYPE)

                    ' ヘッダの表示
                    With m_UriNew

                        ' The old posted flag is kept when approval is not in use, or when
                        ' nSearchCd is 1 and ZEIOFF lies within decSearchKin..decTotalKin, or when
                        ' sTanCd is empty. Otherwise the box starts unchecked. Example: with
                        ' limits 0 and 100000 and ZEIOFF 50000, the flag is kept. m_BdTotal is
                        ' read here, before SetSpdFromList and RefreshTotal run below.
                        If FK01.gunyURI_APPROVAL_DENPYO = 0 OrElse (nSearchCd = 1 And
                                        decSearchKin <= m_BdTotal.ZEIOFF _
                                        And m_BdTotal.ZEIOFF <= decTotalKin) OrElse sTanCd = "" Then
                            Me.PostedCheckBox.Checked = CBool(.KEIJO_FL)
                            Me.PostedCheckBox.Enabled = True
                        Else
                            Me.PostedCheckBox.Checked = False
                            Me.PostedCheckBox.Enabled = True
                        End If

                        Me.txtDenYmd.Text = .DEN_YMD
                        Me.txtDenYmd.Modified = False
                        Me.txtSimeYmd.Text = Com06.Com06_99toDD(.SIME_YMD)
                        Me.txtSimeYmd.Modified = False
                        Me.txtHaitYmd.Text = .HAIT_YMD
                        Me.txtHaitYmd.Modified = False

                        ' m_Tanto is rewritten from m_UriNew, so it matches the slip's staff
                        ' whether or not the staff changed.
                        With m_Tanto
                            .TAN_CD = m_UriNew.TAN_CD
                            .TAN_RM = m_UriNew.TAN_RM
                            .BUKA_CD = m_UriNew.BUKA_CD
                            .JIGYOU_CD = m_UriNew.JIGYOU_CD
                            .JIGYOU_RM = m_UriNew.JIGYOU_RM
                            txtTanCd.Text = .TAN_CD.Trim
                            txtTanCd.Modified = False
                            lblTanRm.Text = .TAN_RM.Trim
                            lblJigyouRm.Text = .JIGYOU_RM
                        End With

                        Me.txtGotantou.Text = .GOTANTOU

                        ' 納入先
                        Me.txtNounyuCd.Text = ""
                        Me.txtNounyuCd.Modified = False
                        Me.txtNounyuNm1.Text = ""
                        Me.txtNounyuNm2.Text = ""
                        Me.txtPostNo.Text = ""
                        Me.txtAdr1.Text = ""
                        Me.txtAdr2.Text = ""
                        Me.txtAdr3.Text = ""
                        Me.txtAdr4.Text = ""
                        Me.txtTelNo.Text = ""
                        Me.FaxBox.Text = ""
                        Me.txtNounyuGotantou.Text = ""
                        Me.txtNounyuCd.Text = .NOUNYU_CD
                        Me.txtNounyuCd.Modified = False
                        Me.txtNounyuNm1.Text = .NOUNYU_NM1
                        Me.txtNounyuNm2.Text = .NOUNYU_NM2
                        Me.txtPostNo.Text = .POST_NO
                        Me.txtAdr1.Text = .ADR1
                        Me.txtAdr2.Text = .ADR2
                        Me.txtTelNo.Text = .TELNO
                        Me.FaxBox.Text = .FAXNO
                        If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                            Me.txtAdr3.Text = .ADR3
                            Me.txtAdr4.Text = .ADR4
                            Me.txtNounyuGotantou.Text = .NOUNYU_GOTANTOU
                        End If

                        Me.txtBusyoCd.Text = .BUSYO_CD
                        Me.txtBusyoCd.Modified = False
                        Me.txtBusyoNm.Text = .BUSYO_NM

                        Me.txtTikuCd.Text = .TIKU_CD
                        Me.ZoneNameLabel.Text = .TIKU_NM
                        ' 得意先通知番号
                        Me.txtTokskTno.Text = .TOKSK_TNO
                        Me.txtKenmei.Text = .KENMEI
                        ' 航空便名
                        If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                            Me.m_Target.SHIP_VIA = .SHIP_VIA
                            Me.lblShipVia.Text = .SHIP_VIA.Replace(ControlChars.CrLf, " ")     ' 2013.02.19
                        Else
                            Me.m_Target.SHIP_VIA = ""
                            Me.lblShipVia.Text = ""     ' 2013.02.19
                        End If
                        ' VESSEL NAME
                        Dim strVesselNameTitle As String
                        ' The title is compared with spaces removed and in lower case, so
                        ' "Tracking Number" selects index 1 and any other text selects 0. Non-Soto
                        ' customers always get index 0 and an empty vessel name.
                        If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                            strVesselNameTitle = .VESSEL_NAME_TITLE.Replace(" ", "").ToLower
                            If strVesselNameTitle = "trackingnumber" Then
                                Me.cboVesselNameTitle.SelectedIndex = 1
                            Else
                                Me.cboVesselNameTitle.SelectedIndex = 0
                            End If
                            Me.m_Target.VESSEL_NAME = .VESSEL_NAME
                            Me.lblVessel.Text = .VESSEL_NAME.Replace(ControlChars.CrLf, " ")     ' 2013.02.19
                        Else
                            Me.cboVesselNameTitle.SelectedIndex = 0
                            Me.m_Target.VESSEL_NAME = ""
                            Me.lblVessel.Text = ""     ' 2013.02.19
                        End If
                        ' 通貨
                        Me.CurrencyCombo.SelectedIndex = MDL_FK25.FK25_GetTukaIdx(_currencyList, .TUKA_CD)
                        ' The currency combo is locked only for an Uti customer with the yen entry
                        ' selected. The rate box is locked whenever yen is selected.
                        Me.CurrencyCombo.ReadOnly = (m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Uti) And Me.CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy
                        ' レート
                        Me.txtRate.Value = .RATE
                        Me.txtRate.ReadOnly = (Me.CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy)
                        ' 摘要区分
                        Me.txtTekiCd.Text = .TEKI_CD
                        Me.txtTekiCd.Modified = False
                        Me.txtTekiNm1.Text = .TEKI_NM1
                        Me.txtTekiNm2.Text = .TEKI_NM2

                        Me.SetRadGenkakeFl(Me.m_Target.GENKAKE_FL)

                        Me.m_Target.MEMO = .MEMO
                        ' The memo button shows whether the trimmed memo is empty. The label
                        ' replaces CR and LF separately, so each CRLF becomes two spaces.
                        If Me.m_Target.MEMO.Trim = "" Then
                            btnMemo.Text = "メモ 無"
                            btnMemo.BackColor = CtlDef.btnColorMemoOff
                        Else
                            btnMemo.Text = "メモ 有"
                            btnMemo.BackColor = CtlDef.btnColorMemoOn
                        End If
                        Me.lblMemo.Text = Me.m_Target.MEMO.Trim.Replace(ControlChars.Cr, " ").Replace(ControlChars.Lf, " ")
                    End With

                    ' 現掛区分により伝区選択リストの表示を制御
                    Me.ChangeVisible_cboDenkuList(Me.m_Target.GENKAKE_FL)

                    ' 現掛区分によりメインとなる伝区コードを決定
                    Select Case m_Target.GENKAKE_FL
                        Case FKDef.genmGenKakeFl.Cash
                            m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, "520")
                        Case FKDef.genmGenKakeFl.Mae
                            m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, "530")
                        Case Else
                            m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, "510")
                    End Select

                    ' m_Target.JDATA_NO was set to 0 above, so unless a later call set it, the
                    ' order number column is hidden.
                    spd1_Main.Columns(m_SpdInfo.Fld(fldId.JYU_NO).Retu).Visible = (Me.m_Target.JDATA_NO <> 0)

                    ' 3.1,3.2,3.3計上(以降も一部再計算有り)
                    nRet = Me.SetSpdFromList(m_UriNew.Bd, sMsg)
                    If nRet <> 0 Then
                        Exit Sub
                    End If

                    ' 4.external tax
                    ' まずは初期化
                    With txtZeiSum
                        .Value = 0
                        .Modified = False
                    End With
                    ' 消費税計
                    Select Case m_Target.TAX_PROC_FL
                        Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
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
                        Case Else   ' MeisaiUti, Non
                            With lblZeiSum_Title
                                .Text = ""
                                .Visible = False
                            End With
                            With txtZeiSum
                                .ReadOnly = True
                                .Visible = False
                            End With
                    End Select

                    ' 5外貨総計
                    If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                        Me.lblGokeiGaika_Title.Visible = True
                        Me.TotalForeignLabel.Visible = True
                    Else
                        Me.lblGokeiGaika_Title.Visible = False
                        Me.TotalForeignLabel.Visible = False
                    End If

                    ' Totals are refreshed first, so in the bulk tax case the summed value below
                    ' replaces the computed tax total.
                    Me.RefreshTotal(-1)

                    ' 一括消費税の場合
                    If bIsIkkatu Then
                        ' Example: two saved tax lines with IKKATUZEI 800 and 1000 give 1800.
                        ' Modified is set and the validating handler is called directly with
                        ' Nothing for its event argument, so that handler must accept a null
                        ' argument.
                        With txtZeiSum
                            .Value = 0
                            For i As Integer = 0 To m_TaxLineOldData.Count - 1
                                .Value += m_TaxLineOldData(i).IKKATUZEI
                                Me.Uwagaki_TotalByZeirit(i)
                            Next
                            .Modified = True
                        End With
                        txtZeiSum_Validating(txtZeiSum, Nothing)
                    End If


                    ' 画面モード変更 コピー新規（全項目入力状態）
                    Me.SubChangeMode(MyMode.AddCancelToCustomer)

                    ' The empty Then branch means the flag is raised only when the customer, tax
                    ' processing flag or billing code differs; when all three match it keeps its
                    ' earlier value.
                    If MDL_Main.g_CopySetting.Old_TOKSK_CD.Trim = MDL_Main.g_CopySetting.New_TOKSK_CD.Trim _
                    AndAlso MDL_Main.g_CopySetting.Old_TAX_PROC_FL = MDL_Main.g_CopySetting.New_TAX_PROC_FL _
                    AndAlso MDL_Main.g_CopySetting.Old_SEQSK_CD.Trim = m_Seqsk.CD.Trim Then
                    Else
                        m_bCopyAddExMode = True
                    End If

                    '正常起動したのでtrue
                    bLeaveModeCopyAdd2 = True
                End If

            End With
        Catch ex As Exception
            ' Frame 0 is StartCopyAdd itself, so the message names this class and method.
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            sMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & sf.GetMethod().ReflectedType.ToString() & ControlChars.CrLf _
                        & sf.GetMethod().Name

        Finally
            ' The order here is fixed: enable the form, switch to InitErr on failure, set focus,
            ' then show messages. Focus runs in its own Try so that an exception there cannot stop
            ' the messages.
            Me.Enabled = True

            ' False ならば エラーメッセージで「この画面での処理を継続できない状態となりました。」
            ' が必要。
            If bLeaveModeCopyAdd2 = False Then
                SubChangeMode(MyMode.InitErr)
            End If

            ' 2.0.0.8 フォーカス設定に例外が発生する
            Try
                If oFocusControl IsNot Nothing AndAlso oFocusControl.Enabled Then
                    oFocusControl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, HeaderPanel, True, True, True)
                End If
                oFocusControl = Nothing
            Catch ex As Exception
                '
            End Try

            ' Both dialogs can appear in turn: first the collected error text, then the notice to
            ' close and reopen the screen.
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If Not bLeaveModeCopyAdd2 Then
                MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" & ControlChars.CrLf _
                    & "メニューから再度この画面を呼び出して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

End Class
