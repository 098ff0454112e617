' Validates a sales slip on this form before it is saved. It runs in a fixed order through the
' header fields, the approval and posting rules, each non-deleted detail line, the line count, the
' credit limit and the mobile shipment flags, and stops at the first failure. It returns 0 only
' when every check passes; otherwise it returns -255 and reports either a control to focus or a
' spread row and column, plus a message, through its ByRef outputs. Some checks are only warnings:
' the form is re-enabled, the offending cell is opened for editing, and a Yes/No prompt is shown,
' where Yes clears the row and column and validation continues. It reads operating settings from
' FK01 and slip state from m_UriNew, m_UriOld, m_BdTotal and m_Target, and the last prompts can
' change m_UriNew and the shipment check box.
Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "関数"

    ''' <summary>
    ''' 画面項目入力Check
    ''' </summary>
    ''' <param name="PO_FocusCtl">(OUT)エラーの時フォーカスを当てるコントロール</param>
    ''' <param name="PO_ErrRow">(OUT)エラーの時フォーカスを当てたコントロールにスプレッドの行インデックスを設定</param>
    ''' <param name="PO_ErrCol">(OUT)エラーの時フォーカスを当てたコントロールにスプレッドの列インデックスを設定</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0=OK,0<>NG</returns>
    ''' <remarks></remarks>
    Private Function ValidateSalesSlip(ByRef PO_FocusCtl As Control, ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer, ByRef PO_ErrMsg As String) As Integer

        ' The return value starts as failure, so every Exit Function and the Catch report NG with
        ' -255. Only the assignment at the very end turns the result into 0.
        ValidateSalesSlip = -255
        Dim iRet As Integer
        ' This list only receives the rows returned by the duplicate slip-number lookup below. Its
        ' contents are never read.
        Dim udtAllDenpyo As New List(Of CLS_D11_Uri.gtypUriHd)

        Try

            ' All four outputs are reset first. A caller can then tell which kind of target was
            ' set: a control when PO_FocusCtl is not Nothing, or a spread cell when the row and
            ' column are not -1.
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""

            '画面入力の時のErrCheckはかならず実行するので
            '運用情報はここで取得する
            FK01.FK01_GetUnyoInfoComm(PO_ErrMsg)

            ' ReDim without Preserve discards whatever the array held from an earlier validation
            ' run. It leaves one element before the per-line stock checks call ZaikoCheck.
            ReDim m_ZaikoChecked(0)

            ' Trim makes an entry of only spaces count as empty.
            If (Trim(txtTokskNm1.Text) = "") Then
                PO_FocusCtl = txtTokskNm1
                PO_ErrMsg = "得意先名を入力して下さい。"
                Exit Function
            End If


            '2017y12m22d 伝票番号最大値チェックに伴う修正
            If (m_Mode = MyMode.AddCancelToCustomer AndAlso m_Saiban.SAIBANHOU = genmSaibanHou.Nyuryoku) Then
                ' A manually entered slip number is required only when adding and only when the
                ' numbering method is manual entry. Otherwise the number is not checked here.
                If txtDenNo.Text = "" Then
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。"
                    Exit Function
                ElseIf CInt(txtDenNo.Text) = 999999999 Then
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "入力された伝票Noは、消費税伝票の伝票Noとしてシステムで使用されています。" & vbCrLf & _
                                "他の番号を入力して下さい。"
                    Exit Function
                Else
                    ' The shared query condition is reset before use so that leftover criteria
                    ' from another search cannot narrow it. Setting both bounds to the entered
                    ' number turns the range query into an exact-number lookup.
                    With m_clsUri.m_Joken
                        .Initialize()

                        .DenNo_Fr = txtDenNo.Text
                        .DenNo_To = txtDenNo.Text
                    End With

                    ' A result of 15 lets the check pass, meaning no existing slip was found. A
                    ' result of 0 means a slip with this number was returned, so the user is asked
                    ' whether to register a new slip under it anyway. Any other result exits with
                    ' the message that GetDenpyoLst filled in.
                    iRet = m_clsUri.GetDenpyoLst(udtAllDenpyo, PO_ErrMsg, True)
                    If (iRet = 15) Then
                    ElseIf (iRet = 0) Then
                        ' This prompt, like every prompt in this method, defaults to Button2 (No),
                        ' so pressing Enter declines. On No the method exits with focus on the
                        ' number field and an empty message.
                        If (MessageBox.Show("入力された伝票Noは既に存在していますが、" & vbCrLf & _
                                            "この伝票Noで新規伝票の登録を続行しますか？", _
                                            C_GAMEN_NAME, _
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                            MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes) Then
                            PO_FocusCtl = txtDenNo
                            Exit Function
                        End If
                    Else
                        Exit Function
                    End If
                End If
            End If

            ' This applies when approval slips are not in use. The confirmation appears only when
            ' the posted box is unchecked, and declining leaves focus on the box with no message.
            ' The approval branch below asks the same question under its own conditions.
            If ((FK01.gunyURI_APPROVAL_DENPYO = 0) _
                    AndAlso (PostedCheckBox.Checked = False) _
                    AndAlso (MessageBox.Show("計上チェックOFFです。そのまま登録しますか？", _
                                            C_GAMEN_NAME, _
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                            MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes)) Then
                PO_FocusCtl = PostedCheckBox
                Exit Function
            End If

            ' Edit and delete modes also check the slip as it was before editing, so a slip whose
            ' stored dates fall outside the allowed input window can be neither changed nor
            ' deleted. A blank bound skips its comparison.
            If (m_Mode = MyMode.EditCancelToSlipSearch OrElse m_Mode = MyMode.DeleteCancelToSlipSearch) Then

                ' The dates are compared as strings. The ordering is therefore only correct while
                ' both sides use the same fixed-width year-month-day text.
                If (Trim(FK01.gunyINP_MIN_YMD) <> "" AndAlso FK01.gunyINP_MIN_YMD > m_UriOld.DEN_YMD) Then
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "変更前データの売上日が入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")より前のため、変更・削除できません"
                    Exit Function
                End If

                If (Trim(FK01.gunyINP_MAX_YMD) <> "" AndAlso m_UriOld.DEN_YMD > FK01.gunyINP_MAX_YMD) Then
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "変更前データの売上日が入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")を超えているため、変更・削除できません"
                    Exit Function
                End If


                ' The stored shipping date gets the same window test as the stored sales date, and
                ' both errors focus the sales date box.
                If (Trim(FK01.gunyINP_MIN_YMD) <> "" AndAlso FK01.gunyINP_MIN_YMD > m_UriOld.HAIT_YMD) Then
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "変更前データの出庫日が入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")より前のため、変更・削除できません"
                    Exit Function
                End If

                If (Trim(FK01.gunyINP_MAX_YMD) <> "" AndAlso m_UriOld.HAIT_YMD > FK01.gunyINP_MAX_YMD) Then
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "変更前データの出庫日が入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")を超えているため、変更・削除できません"
                    Exit Function
                End If

            End If

            ' Every approval rule below relies on one in-range test: iJgyouCod = 1 and dblWHosyou
            ' <= total <= dblWJyougen. For example, with bounds 0 and 100000, a total of 50000 is
            ' in range and a total of 150000 is not. An empty sTaxCd is treated like in-range in
            ' most of the tests.
            If (FK01.gunyURI_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn) Then
                Dim udtBdTotal As typBdTotal
                udtBdTotal = m_BdTotal
                Dim sTaxCd As String = ""
                Dim iJgyouCod As Integer
                Dim dblWHosyou As Decimal
                Dim dblWJyougen As Decimal

                ' sTaxCd is cleared before the read, so that it stays empty unless Read_M29_TANTO
                ' fills it.
                sTaxCd = ""

                ' The staff lookup fills the division code, the two amount bounds and sTaxCd. Only
                ' a negative result aborts, with the lookup's message; zero and positive results
                ' continue.
                iRet = Read_M29_TANTO(Me.txtTanCd.Text, iJgyouCod, dblWHosyou, dblWJyougen, sTaxCd, PO_ErrMsg)
                If iRet < 0 Then Exit Function


                ' In add or edit mode, an approved status is refused when the total is out of
                ' range while all of the following hold: sTaxCd is set, the old slip is fully
                ' approved, its approver equals its non-empty staff code, and the Approve option
                ' is selected. No focus control is set for this error.
                If (m_Mode = MyMode.AddCancelToCustomer Or m_Mode = MyMode.EditCancelToSlipSearch) Then
                    If Not ((iJgyouCod = 1) AndAlso (dblWHosyou <= udtBdTotal.KIN) _
                            AndAlso (udtBdTotal.KIN <= dblWJyougen)) _
                            AndAlso Not (sTaxCd = "" OrElse m_UriOld.APPROVAL_FL <> genmApprovalFl.EndApprove _
                                OrElse m_UriOld.APPROVER_CD <> m_UriOld.TAN_CD OrElse m_UriOld.TAN_CD = "") _
                            AndAlso radApproval_Approve.Checked Then
                        PO_ErrMsg = "合計金額が承認を必要とする金額のため、" & vbCrLf & "承認済のままでは更新できません。"
                        Exit Function

                    End If
                End If


                '2012.02.01 即時発行処理を追加
                If chkSokuden_Uri.Checked = True Then
                    If m_Mode = MyMode.AddCancelToCustomer Then
                        ' In add mode, immediate issue is allowed only when the total is in range
                        ' or sTaxCd is empty, and in addition ApprovalFl is non-zero. Every other
                        ' combination is rejected.
                        If Not ((((iJgyouCod = 1) AndAlso (dblWHosyou <= udtBdTotal.KIN) _
                                AndAlso (udtBdTotal.KIN <= dblWJyougen)) _
                                OrElse (sTaxCd = "")) _
                                    AndAlso (m_ApploverInfo.ApprovalFl <> 0)) Then
                            PO_FocusCtl = chkSokuden_Uri
                            PO_ErrMsg = "承認されていないため、" & vbCrLf & "即時発行はできません。"
                            Exit Function
                        End If
                    Else
                        If m_Mode = MyMode.EditCancelToSlipSearch Then
                            ' In edit mode, a total that is out of range with sTaxCd set, or an
                            ' ApprovalFl of 0, blocks immediate issue unless ApprovalFl equals
                            ' EndApprove. Other modes skip this check entirely.
                            If (Not ((iJgyouCod = 1) AndAlso (dblWHosyou <= udtBdTotal.KIN) _
                                AndAlso (udtBdTotal.KIN <= dblWJyougen)) AndAlso (sTaxCd <> "")) _
                                        OrElse (m_ApploverInfo.ApprovalFl = 0) Then
                                If m_ApploverInfo.ApprovalFl <> genmApprovalFl.EndApprove Then
                                    PO_FocusCtl = chkSokuden_Uri
                                    PO_ErrMsg = "承認されていないため、" & vbCrLf & "即時発行はできません。"
                                    Exit Function
                                End If
                            End If
                        End If
                    End If
                End If

                If PostedCheckBox.Checked = True Then
                    ' When the posted box is checked, the empty Then branch is the pass. It passes
                    ' when the in-range or empty-sTaxCd case holds with a non-zero ApprovalFl, or
                    ' when ApprovalFl equals EndApprove. Anything else is an error on the check
                    ' box.
                    If ((((iJgyouCod = 1) AndAlso (dblWHosyou <= udtBdTotal.KIN) _
                                AndAlso (udtBdTotal.KIN <= dblWJyougen)) OrElse (sTaxCd = "")) _
                               AndAlso (m_ApploverInfo.ApprovalFl <> 0)) _
                                  OrElse (m_ApploverInfo.ApprovalFl = genmApprovalFl.EndApprove) Then
                    Else
                        PO_FocusCtl = PostedCheckBox
                        PO_ErrMsg = "承認されていないため、" & vbCrLf & "計上チェックONでの更新はできません。"
                        Exit Function

                    End If
                Else
                    ' When the posted box is unchecked, the confirmation is asked only in the
                    ' in-range or empty-sTaxCd case with a non-zero ApprovalFl. Declining exits
                    ' with focus on the box and no message.
                    If ((iJgyouCod = 1) AndAlso (dblWHosyou <= udtBdTotal.KIN) _
                                AndAlso (udtBdTotal.KIN <= dblWJyougen)) OrElse (sTaxCd = "") Then
                        If m_ApploverInfo.ApprovalFl <> 0 _
                                    AndAlso Not MessageBox.Show("計上チェックOFFです。そのまま登録しますか？", _
                                                C_GAMEN_NAME, _
                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                                MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                            PO_FocusCtl = PostedCheckBox
                            Exit Function
                        End If
                    End If
                End If
            End If

            ' A Value of Nothing means no date is entered, so the later text comparisons never see
            ' an empty date.
            If (txtDenYmd.Value Is Nothing) Then
                PO_FocusCtl = txtDenYmd
                PO_ErrMsg = "売上日を入力して下さい。"
                Exit Function
            End If

            ' The date window bounds are optional. Each bound is applied only when it is
            ' non-blank, and the comparison is done on text.
            If (Trim(FK01.gunyINP_MIN_YMD) <> "" AndAlso FK01.gunyINP_MIN_YMD > txtDenYmd.Text) Then

                PO_FocusCtl = txtDenYmd
                PO_ErrMsg = "売上日には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                Exit Function
            End If

            If (Trim(FK01.gunyINP_MAX_YMD) <> "" AndAlso txtDenYmd.Text > FK01.gunyINP_MAX_YMD) Then
                PO_FocusCtl = txtDenYmd
                PO_ErrMsg = "売上日には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                Exit Function
            End If

            If (txtSimeYmd.Value Is Nothing) Then
                PO_FocusCtl = txtSimeYmd
                PO_ErrMsg = "請求締日を入力して下さい。"
                Exit Function
            End If

            ' The billing closing date must not be earlier than the sales date, so equal dates
            ' pass. This is also a text comparison.
            If (txtSimeYmd.Text < txtDenYmd.Text) Then
                PO_FocusCtl = txtSimeYmd
                PO_ErrMsg = "請求締日には売上日以降の日付を入力して下さい。"
                Exit Function
            End If

            ' Further closing-date rules are left to FK01_CheckSimeYmd. It is given the stored
            ' check arguments and the collection code, and any non-zero result exits with its
            ' message and focus on the closing date.
            iRet = FK01.FK01_CheckSimeYmd(txtSimeYmd.Text, m_SimeYmdChkArgs, m_sKaisyuCd, "", PO_ErrMsg)
            If (iRet <> 0) Then
                PO_FocusCtl = txtSimeYmd
                Exit Function
            End If


            ' This missing-date error sets focus on the sales date box rather than the shipping
            ' date box. The range errors that follow focus the shipping date box.
            If (txtHaitYmd.Value Is Nothing) Then
                PO_FocusCtl = txtDenYmd
                PO_ErrMsg = "出庫日を入力して下さい。"
                Exit Function
            End If

            If (Trim(FK01.gunyINP_MIN_YMD) <> "" AndAlso FK01.gunyINP_MIN_YMD > txtHaitYmd.Text) Then
                PO_FocusCtl = txtHaitYmd
                PO_ErrMsg = "出庫日には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                Exit Function
            End If

            If (Trim(FK01.gunyINP_MAX_YMD) <> "" AndAlso txtHaitYmd.Text > FK01.gunyINP_MAX_YMD) Then
                PO_FocusCtl = txtHaitYmd
                PO_ErrMsg = "出庫日には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                Exit Function
            End If

            ' The staff code is required. Note that the approval branch above has already used
            ' this field for its lookup before this emptiness check runs.
            If (Trim(txtTanCd.Text) = "") Then
                PO_FocusCtl = txtTanCd
                PO_ErrMsg = "担当者を入力して下さい。"
                Exit Function
            End If

            ' Each detail entry takes DanSuu spread rows, and a cell's row is the block's top row
            ' plus the field's Dan offset. For example, with DanSuu 2, entry 3 starts at row 6,
            ' and a field with Dan 1 sits at row 7. Entries marked deleted are skipped.
            For iHyouIdx As Integer = 0 To m_UriNew.Bd.Count - 1
                Dim iTopRow As Integer = iHyouIdx * m_SpdInfo.DanSuu

                If (m_UriNew.Bd(iHyouIdx).DelChk <> True) Then

                    Dim iDenkuIdx As Integer

                    ' The slip-type code of this line is resolved to an index into m_DenkuUri.
                    ' That index selects the cash/credit flag and the three sign rules used below.
                    iDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, m_UriNew.Bd(iHyouIdx).DENKU_CD)

                    Dim bCaseEdit As Boolean
                    Dim bSurEdit As Boolean
                    Dim bGenTankaEdit As Boolean
                    Dim bTankaEdit As Boolean
                    Dim bGenKngEdit As Boolean
                    Dim bKngEdit As Boolean
                    ' The sign checks further down only flag values in cells the user can edit. A
                    ' value in a locked cell never raises the sign prompt.
                    bCaseEdit = SpdComm.GetCellState_Editable(spd1_Main, iTopRow + m_SpdInfo.Fld(fldId.CASE_SUR).Dan, m_SpdInfo.Fld(fldId.CASE_SUR).Retu)
                    bSurEdit = SpdComm.GetCellState_Editable(spd1_Main, iTopRow + m_SpdInfo.Fld(fldId.SUR).Dan, m_SpdInfo.Fld(fldId.SUR).Retu)
                    bGenTankaEdit = SpdComm.GetCellState_Editable(spd1_Main, iTopRow + m_SpdInfo.Fld(fldId.GENTANKA).Dan, m_SpdInfo.Fld(fldId.GENTANKA).Retu)
                    bTankaEdit = SpdComm.GetCellState_Editable(spd1_Main, iTopRow + m_SpdInfo.Fld(fldId.TANKA).Dan, m_SpdInfo.Fld(fldId.TANKA).Retu)
                    bGenKngEdit = SpdComm.GetCellState_Editable(spd1_Main, iTopRow + m_SpdInfo.Fld(fldId.GENKA).Dan, m_SpdInfo.Fld(fldId.GENKA).Retu)
                    bKngEdit = SpdComm.GetCellState_Editable(spd1_Main, iTopRow + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu)

                    ' A slip type with flag 0, or with the same flag as the slip, is allowed. Any
                    ' other value is an error on the line's slip-type cell.
                    Select Case m_DenkuUri(iDenkuIdx).GENKAKE_FL
                        Case 0, m_Target.GENKAKE_FL

                        Case Else
                            PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.DENKU_RM).Dan
                            PO_ErrCol = m_SpdInfo.Fld(fldId.DENKU_RM).Retu

                            PO_ErrMsg = "この伝票の現掛区分では、伝区に「" & m_DenkuUri(iDenkuIdx).DENKU_RM & "」を指定することはできません。"
                            Exit Function
                    End Select


                    ' These twelve slip-type codes require an item code. The warehouse check below
                    ' uses nine of them and the stock check six.
                    Select Case Trim(m_UriNew.Bd(iHyouIdx).DENKU_CD)
                        Case "510", "520", "530", _
                                "511", "521", "531", _
                                 "512", "522", "532", _
                                 "513", "523", "533"
                            If (Trim(m_UriNew.Bd(iHyouIdx).HIN_CD) = "") Then
                                PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                                PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu
                                PO_ErrMsg = "商品コードを入力して下さい。"
                                Exit Function
                            End If
                    End Select

                    If (m_UriNew.Bd(iHyouIdx).HIN_CD.Trim <> "") Then

                        ' The item is looked up across all usage states. Only the return code is
                        ' used here, along with the item record that FK02 keeps in gusrFK02_Hin.
                        iRet = FK02.FK02_Search_Hin(m_UriNew.Bd(iHyouIdx).HIN_CD, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, "", 0, 0)
                        If (iRet <> 0) Then
                            PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                            PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu

                            ' A result of 15 gets a message saying the item was deleted by another
                            ' terminal. Other non-zero results exit with the cell set and the
                            ' message unchanged.
                            If (iRet = 15) Then
                                PO_ErrMsg = "この商品コードは他の端末により割り込み削除されました。"
                            End If
                            Exit Function
                        Else
                            ' This field of the item record read after a successful search is only
                            ' valid because the search just succeeded. An item flagged as a
                            ' purchase-expense item is refused on sales slips.
                            If (FK02.gusrFK02_Hin.SYOKEIHI_FL = 1) Then
                                PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                                PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu
                                PO_ErrMsg = "この商品コードは仕入経費用商品のため、受注・売上伝票では入力できません。"
                                Exit Function
                            End If
                        End If
                    End If

                    ' A warehouse is required only when warehouses are in use, the item is
                    ' stock-managed, the warehouse is blank and the slip type is one of the nine
                    ' listed codes.
                    If (FK01.gunyUSE_SOUKO = genmKyokaKbn.Ari) Then
                        If (m_UriNew.Bd(iHyouIdx).Hin_ZAIKO_YOUHI = StockNeedFlag.Need) Then
                            If (m_UriNew.Bd(iHyouIdx).SOUKO_CD.Trim = "") Then
                                Select Case Trim(m_UriNew.Bd(iHyouIdx).DENKU_CD)
                                    Case "510", "520", "530", _
                                            "511", "521", "531", _
                                             "512", "522", "532"
                                        PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.SOUKO_CD).Dan
                                        PO_ErrCol = m_SpdInfo.Fld(fldId.SOUKO_CD).Retu

                                        PO_ErrMsg = "この明細の商品は在庫管理要否＝要のため、倉庫を入力して下さい。"
                                        Exit Function
                                End Select
                            End If
                        End If
                    End If

                    '----税区分コードチェック--------------------------------------
                    '------------------------------------------------------------------
                    If (m_UriNew.Bd(iHyouIdx).KAZEI_CD <> "") Then

                        ' The first entry in m_KazeiUri with a matching tax code supplies the
                        ' start date. bFound becomes True only if that entry is also in use, and
                        ' if there is no match, bFound stays False.
                        Dim bFound As Boolean
                        Dim strSekou As String
                        Dim i As Integer

                        bFound = False
                        strSekou = ""
                        For i = 0 To m_KazeiUri.Length - 1
                            If (m_UriNew.Bd(iHyouIdx).KAZEI_CD = m_KazeiUri(i).KAZEI) Then
                                strSekou = m_KazeiUri(i).MinSEKOU
                                If (m_KazeiUri(i).SIYO_KBN = genmSiyoKbn.SiyoOn) Then
                                    bFound = True
                                End If
                                Exit For
                            End If
                        Next

                        ' A tax code that is unknown or not in use is only a warning. If the user
                        ' continues, the start-date and tax-processing checks below still run for
                        ' this line.
                        If (bFound = False) Then
                            PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                            PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu
                            ' The form is enabled so the prompt and the highlighted cell can be
                            ' used. The editor is reopened on the offending cell, and afterwards
                            ' the form is set back to disabled. Every warning prompt in the loop
                            ' repeats this sequence.
                            Me.Enabled = True
                            HideEditor()
                            SalesSpread.Focus()
                            ShowEditor(PO_ErrRow, _
                                        PO_ErrCol, True)

                            iRet = MessageBox.Show("課税区分が「使用しない」に設定されています。" + vbCrLf + vbCrLf + _
                                            "このまま続行してもよろしいですか？", _
                                            C_GAMEN_NAME, _
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                            MessageBoxDefaultButton.Button2)
                            Me.Enabled = False
                            PO_ErrMsg = ""

                            ' MessageBox.Show returns a DialogResult that is stored as an integer
                            ' here. DialogResult.Yes and vbYes share the same value, so the
                            ' comparison works.
                            If (iRet = vbYes) Then
                                PO_ErrRow = -1
                                PO_ErrCol = -1
                            Else
                                Exit Function
                            End If
                        End If

                        '　画面の売上日が税区分コードの施行日以降でない時
                        If (Com06.Com06_99toDD(txtDenYmd.Text) < strSekou) Then
                            PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.KAZEI_RM).Dan
                            PO_ErrCol = m_SpdInfo.Fld(fldId.KAZEI_RM).Retu
                            PO_ErrMsg = "指定した税区分の施工日(" & Com06_DayFmt(strSekou) & ")より売上日が古い日付になっているため、登録できません。"
                            Exit Function

                        ElseIf (m_Target.TAX_PROC_FL = genmTaxProcFl.Nasi) Then
                            If m_UriNew.Bd(iHyouIdx).ZEIRIT <> 0 Then
                                PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.KAZEI_RM).Dan
                                PO_ErrCol = m_SpdInfo.Fld(fldId.KAZEI_RM).Retu
                                PO_ErrMsg = "税処理区分が「税計算なし」の場合は課税対象の税区分を登録できません。"
                                Exit Function
                            End If

                        End If
                    End If

                    '----在庫チェック------------------------------------------------------------------------
                    '----------------------------------------------------------------------------------------
                    If (FK01.gunyUSE_SOUKO = genmKyokaKbn.Ari) Then
                        ' The stock check runs only when warehouses are in use, a warehouse is
                        ' set, the stock-check setting is non-zero and the slip type is one of the
                        ' six listed codes.
                        If (Trim(m_UriNew.Bd(iHyouIdx).SOUKO_CD) <> "") Then
                            If (FK01.gunyCHECK_ZAIKO <> 0) Then
                                Select Case Trim(m_UriNew.Bd(iHyouIdx).DENKU_CD)
                                    Case "510", "520", "530", _
                                            "511", "521", "531"

                                        ' From ZaikoCheck, a result of 0 passes and 100 or 200 are
                                        ' findings. Any other result is a hard error that keeps
                                        ' the message ZaikoCheck set.
                                        iRet = ZaikoCheck(m_UriNew.Bd(iHyouIdx).SOUKO_CD, m_UriNew.Bd(iHyouIdx).SOUKO_RM, m_UriNew.Bd(iHyouIdx).HIN_CD, PO_ErrMsg)
                                        Select Case iRet
                                            Case 0
                                            Case 100
                                            Case 200
                                            Case Else
                                                PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                                                PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu
                                                Exit Function
                                        End Select
                                        If (iRet = 100 OrElse iRet = 200) Then
                                            ' Under the Warning setting, a finding is shown
                                            ' together with ZaikoCheck's own message as a continue
                                            ' prompt. Under any other non-zero setting, it exits
                                            ' as an error and keeps that message.
                                            If (FK01.gunyCHECK_ZAIKO = genmCheck3Type.Warning) Then
                                                PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                                                PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu
                                                Me.Enabled = True
                                                HideEditor()
                                                SalesSpread.Focus()
                                                ShowEditor(PO_ErrRow, _
                                                            PO_ErrCol, True)

                                                iRet = MessageBox.Show(PO_ErrMsg & vbCrLf + vbCrLf + _
                                                                "このまま続行してもよろしいですか？", _
                                                                C_GAMEN_NAME, _
                                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                                                MessageBoxDefaultButton.Button2)
                                                Me.Enabled = False
                                                PO_ErrMsg = ""

                                                If (iRet = vbYes) Then
                                                    PO_ErrRow = -1
                                                    PO_ErrCol = -1
                                                Else
                                                    Exit Function
                                                End If
                                            Else
                                                PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                                                PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu
                                                Exit Function
                                            End If


                                        End If
                                End Select
                            End If
                        End If

                    End If


                    ' These three strings describe the expected sign of quantity, unit price and
                    ' amount as +, - or 0. They are used only in the warning text.
                    Dim sFmtCase As String
                    Dim sFmtTanka As String
                    Dim sFmtKng As String


                    ' The sign rules are applied only when the slip-type index is zero or greater.
                    If (iDenkuIdx >= 0) Then
                        Dim bMinus As Boolean
                        bMinus = False

                        ' For each sign rule, 1 expects values of zero or more and -1 expects zero
                        ' or less; anything else expects exactly zero. bMinus is set on any
                        ' mismatch, including a non-zero value where zero is expected.
                        Select Case m_DenkuUri(iDenkuIdx).SUR_FUGO
                            Case 1
                                sFmtCase = "+"

                                If (bCaseEdit = True AndAlso m_UriNew.Bd(iHyouIdx).CASE_SUR < 0) Then
                                    bMinus = True
                                End If

                                If (bSurEdit = True AndAlso m_UriNew.Bd(iHyouIdx).SUR < 0) Then
                                    bMinus = True
                                End If

                            Case -1
                                sFmtCase = "-"

                                If (bCaseEdit = True AndAlso m_UriNew.Bd(iHyouIdx).CASE_SUR > 0) Then
                                    bMinus = True
                                End If

                                If (bSurEdit = True AndAlso m_UriNew.Bd(iHyouIdx).SUR > 0) Then
                                    bMinus = True
                                End If

                            Case Else
                                sFmtCase = "0"

                                If (bCaseEdit = True AndAlso m_UriNew.Bd(iHyouIdx).CASE_SUR <> 0) Then
                                    bMinus = True
                                End If

                                If (bSurEdit = True AndAlso m_UriNew.Bd(iHyouIdx).SUR <> 0) Then
                                    bMinus = True
                                End If
                        End Select

                        Select Case m_DenkuUri(iDenkuIdx).TANKA_FUGO
                            Case 1
                                sFmtTanka = "+"

                                If (bGenTankaEdit = True AndAlso m_UriNew.Bd(iHyouIdx).GENTANKA < 0) Then
                                    bMinus = True
                                End If

                                If (bTankaEdit = True AndAlso m_UriNew.Bd(iHyouIdx).TANKA < 0) Then
                                    bMinus = True
                                End If

                            Case -1
                                sFmtTanka = "-"

                                If (bGenTankaEdit = True AndAlso m_UriNew.Bd(iHyouIdx).GENTANKA > 0) Then
                                    bMinus = True
                                End If

                                If (bTankaEdit = True AndAlso m_UriNew.Bd(iHyouIdx).TANKA > 0) Then
                                    bMinus = True
                                End If

                            Case Else
                                sFmtTanka = "0"
                                If (bGenTankaEdit = True AndAlso m_UriNew.Bd(iHyouIdx).GENTANKA <> 0) Then
                                    bMinus = True
                                End If

                                If (bTankaEdit = True AndAlso m_UriNew.Bd(iHyouIdx).TANKA <> 0) Then
                                    bMinus = True
                                End If
                        End Select

                        ' When the quantity or price rule is 0, the amount rule KNG_FUGO is
                        ' applied directly.
                        If ((m_DenkuUri(iDenkuIdx).SUR_FUGO = 0) OrElse (m_DenkuUri(iDenkuIdx).TANKA_FUGO = 0)) Then

                            Select Case m_DenkuUri(iDenkuIdx).KNG_FUGO
                                Case 1
                                    sFmtKng = "+"
                                    If (bGenKngEdit = True AndAlso m_UriNew.Bd(iHyouIdx).GENKA < 0) Then
                                        bMinus = True
                                    End If

                                    If (bKngEdit = True AndAlso m_UriNew.Bd(iHyouIdx).KIN < 0) Then
                                        bMinus = True
                                    End If

                                Case -1
                                    sFmtKng = "-"
                                    If (bGenKngEdit = True AndAlso m_UriNew.Bd(iHyouIdx).GENKA > 0) Then
                                        bMinus = True
                                    End If

                                    If (bKngEdit = True AndAlso m_UriNew.Bd(iHyouIdx).KIN > 0) Then
                                        bMinus = True
                                    End If

                                Case Else
                                    sFmtKng = "0"
                                    If (bGenKngEdit = True AndAlso m_UriNew.Bd(iHyouIdx).GENKA <> 0) Then
                                        bMinus = True
                                    End If

                                    If (bKngEdit = True AndAlso m_UriNew.Bd(iHyouIdx).KIN <> 0) Then
                                        bMinus = True
                                    End If
                            End Select
                        Else
                            ' When both the quantity and price rules are non-zero, a KNG_FUGO of
                            ' ±1 takes its sign from their product. For example, -1 × 1 gives -1,
                            ' so amounts are expected to be zero or less. -1 × -1 gives 1, so they
                            ' are expected to be zero or more.
                            Select Case m_DenkuUri(iDenkuIdx).KNG_FUGO
                                Case -1, 1

                                    If (m_DenkuUri(iDenkuIdx).SUR_FUGO * m_DenkuUri(iDenkuIdx).TANKA_FUGO = 1) Then
                                        sFmtKng = "+"

                                        If (bGenKngEdit = True AndAlso m_UriNew.Bd(iHyouIdx).GENKA < 0) Then
                                            bMinus = True
                                        End If

                                        If (bKngEdit = True AndAlso m_UriNew.Bd(iHyouIdx).KIN < 0) Then
                                            bMinus = True
                                        End If

                                    Else
                                        sFmtKng = "-"

                                        If (bGenKngEdit = True AndAlso m_UriNew.Bd(iHyouIdx).GENKA > 0) Then
                                            bMinus = True
                                        End If

                                        If (bKngEdit = True AndAlso m_UriNew.Bd(iHyouIdx).KIN > 0) Then
                                            bMinus = True
                                        End If

                                    End If

                                Case Else
                                    sFmtKng = "0"
                                    If (bGenKngEdit = True AndAlso m_UriNew.Bd(iHyouIdx).GENKA <> 0) Then
                                        bMinus = True
                                    End If

                                    If (bKngEdit = True AndAlso m_UriNew.Bd(iHyouIdx).KIN <> 0) Then
                                        bMinus = True
                                    End If
                            End Select
                        End If

                        ' Any sign mismatch produces one continue prompt for the line. The prompt
                        ' shows the expected signs and the line number and points at the slip-type
                        ' cell.
                        If (bMinus = True) Then
                            PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.DENKU_RM).Dan
                            PO_ErrCol = m_SpdInfo.Fld(fldId.DENKU_RM).Retu
                            Me.Enabled = True
                            HideEditor()
                            SalesSpread.Focus()
                            ShowEditor(PO_ErrRow, _
                                        PO_ErrCol, True)

                            iRet = MessageBox.Show("伝区が " & m_DenkuUri(iDenkuIdx).DENKU_RM & " の場合、通常は" + vbCrLf + vbCrLf + _
                                "   数量＝ " & sFmtCase & " 、単価･原単価＝ " & sFmtTanka & _
                                " 、金額･原価＝ " & sFmtKng & vbCrLf + vbCrLf + _
                                "で入力しておく必要があります。（行No＝" & m_UriNew.Bd(iHyouIdx).LINE_NO & "）" & vbCrLf & _
                                "このまま続行してもよろしいですか？", _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                MessageBoxDefaultButton.Button2)
                            Me.Enabled = False
                            If (iRet = vbYes) Then
                                PO_ErrRow = -1
                                PO_ErrCol = -1
                                PO_ErrMsg = ""
                            Else
                                PO_ErrMsg = ""
                                Exit Function
                            End If
                        End If

                    End If

                    ' The cost check and the planned-quantity check apply only to slip types 510,
                    ' 520 and 530.
                    Select Case Trim(m_UriNew.Bd(iHyouIdx).DENKU_CD)
                        Case "510", "520", "530"

                            ' A setting of 0 skips the check. Warning allows the user to continue
                            ' when cost exceeds the amount; any other non-zero setting makes it a
                            ' hard error on the cost cell. Equal cost and amount pass.
                            If (FK01.gunyCHECK_GENKAWARE <> 0) Then
                                If (m_UriNew.Bd(iHyouIdx).GENKA > m_UriNew.Bd(iHyouIdx).KIN) Then
                                    If (FK01.gunyCHECK_GENKAWARE = genmCheck3Type.Warning) Then
                                        PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.GENKA).Dan
                                        PO_ErrCol = m_SpdInfo.Fld(fldId.GENKA).Retu
                                        Me.Enabled = True
                                        HideEditor()
                                        SalesSpread.Focus()
                                        ShowEditor(PO_ErrRow, _
                                                    PO_ErrCol, True)

                                        iRet = MessageBox.Show("売上原価が売上金額を超えています。（行No＝" & m_UriNew.Bd(iHyouIdx).LINE_NO & "）" & vbCrLf & _
                                                                "このまま続行してもよろしいですか？", _
                                                                C_GAMEN_NAME, _
                                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                                                MessageBoxDefaultButton.Button2)
                                        Me.Enabled = False
                                        PO_ErrMsg = ""
                                        If (iRet = vbYes) Then
                                            PO_ErrRow = -1
                                            PO_ErrCol = -1
                                        Else
                                            Exit Function
                                        End If
                                    Else
                                        PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.GENKA).Dan
                                        PO_ErrCol = m_SpdInfo.Fld(fldId.GENKA).Retu
                                        PO_ErrMsg = "売上原価が売上金額を超えています。（行No＝" & m_UriNew.Bd(iHyouIdx).LINE_NO & "）"
                                        Exit Function
                                    End If
                                End If
                            End If

                            If (m_UriNew.Bd(iHyouIdx).Hin_YOTEI_SUR_YOUHI = genmYoteiSurYouhi.Need) Then

                                Dim dblRuiSur As Decimal = 0
                                Dim dblDenpRuiSur As Decimal = 0

                                ' The cumulative sold quantity comes from FK11, and the quantity
                                ' on this line is added to it. For example, with a planned
                                ' quantity of 100 and 95 already sold, a line of 5 gives 100
                                ' ("reached"), while a line of 10 gives 105 ("exceeded"). Both
                                ' cases prompt the user.
                                iRet = FK11.GetUriRuiSur(m_UriNew.Bd(iHyouIdx).HIN_CD, dblRuiSur, dblDenpRuiSur, PO_ErrMsg)
                                If (iRet <> 0) Then
                                    PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.SUR).Dan
                                    PO_ErrCol = m_SpdInfo.Fld(fldId.SUR).Retu
                                    Exit Function
                                End If
                                dblRuiSur = dblRuiSur + m_UriNew.Bd(iHyouIdx).SUR

                                If (m_UriNew.Bd(iHyouIdx).Hin_YOTEI_SUR <= dblRuiSur) Then
                                    PO_ErrRow = iTopRow + m_SpdInfo.Fld(fldId.TANKA).Dan
                                    PO_ErrCol = m_SpdInfo.Fld(fldId.TANKA).Retu
                                    Me.Enabled = True
                                    HideEditor()
                                    SalesSpread.Focus()
                                    ShowEditor(PO_ErrRow, _
                                                PO_ErrCol, True)

                                    Dim sTanMosiAgeSurSel As String
                                    sTanMosiAgeSurSel = "を超えました。"
                                    If (m_UriNew.Bd(iHyouIdx).Hin_YOTEI_SUR = dblRuiSur) Then
                                        sTanMosiAgeSurSel = "に達しました。"
                                    End If
                                    iRet = MessageBox.Show("売上累計数量(" & Format(dblRuiSur, FK01.gstrFmtSurSyosuDisp) & ")が、償却予定数量(" & _
                                            Format(m_UriNew.Bd(iHyouIdx).Hin_YOTEI_SUR, FK01.gstrFmtSurSyosuDisp) & ")" & _
                                            sTanMosiAgeSurSel & vbCrLf & _
                                            "（行No＝" & m_UriNew.Bd(iHyouIdx).LINE_NO & "）" & vbCrLf & _
                                                "この単価のまま続行してもよろしいですか？", _
                                                C_GAMEN_NAME, _
                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                                MessageBoxDefaultButton.Button2)
                                    Me.Enabled = False
                                    If (iRet = vbYes) Then
                                        PO_ErrRow = -1
                                        PO_ErrCol = -1
                                        PO_ErrMsg = ""
                                    Else
                                        PO_ErrMsg = ""
                                        Exit Function
                                    End If
                                End If
                            End If

                    End Select
                End If

            Next

            ' m_BdTotal.LineCnt is read here, not computed. Zero lines is an error on the first
            ' line's item cell, and outside add mode the message also explains how to delete the
            ' slip.
            If (m_BdTotal.LineCnt = 0) Then
                '明細なし
                PO_ErrRow = 0 + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu
                PO_ErrMsg = "明細を1行以上入力して下さい。"
                If (m_Mode <> MyMode.AddCancelToCustomer) Then
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf & "伝票を削除したい場合は「取消」ボタンクリック→「削除」ボタンクリックして削除モードで伝票を表示後、「更新」ボタンをクリックしてください"
                End If

                Exit Function

            ElseIf (m_BdTotal.LineCnt > 255) Then
                ' More than 255 lines points at the slip-type cell of the last entry. For example,
                ' with 300 entries and DanSuu 2, the row is 598 plus that field's Dan.
                PO_ErrRow = (m_UriNew.Bd.Count - 1) * m_SpdInfo.DanSuu + m_SpdInfo.Fld(fldId.DENKU_RM).Dan
                PO_ErrCol = m_SpdInfo.Fld(fldId.DENKU_RM).Retu
                PO_ErrMsg = "明細が" & 255 & "行を超えています。"
                Exit Function

            End If

            ' The credit limit check runs only when one of the customer's credit dates is set, the
            ' check setting is non-zero and the slip is on credit or prepaid terms.
            If (m_Seqsk.YSN_T_DAY.Trim <> "" _
                    OrElse m_Seqsk.YSN_R_DAY.Trim <> "") Then


                If (FK01.gunyCHECK_YOSINGAKU <> 0) Then
                    If (m_Target.GENKAKE_FL = genmGenKakeFl.Kake _
                            OrElse m_Target.GENKAKE_FL = genmGenKakeFl.Mae) Then
                        Dim udtsFK20_Saiken As New FK20.typFK20Saiken
                        iRet = GetSaikenInfo(False, udtsFK20_Saiken)

                        ' 15 skips the limit comparison. Any other non-zero result exits with
                        ' no message set here, before the shipment questions below.
                        Select Case iRet
                            Case 0

                                ' One setting chooses which balance is compared with the credit
                                ' limit: net receivables when it is 0, sales receivables
                                ' otherwise. A balance exactly equal to the limit passes.
                                If FK01.gunyJYU_YOSHIN_CHECK = 0 Then

                                    If (udtsFK20_Saiken.JunUrikkSaiken <= udtsFK20_Saiken.YsnLimGak) Then
                                    Else
                                        Dim strMsgA As String = ""
                                        Dim strMsgB As String = ""

                                        ' A blank limit date makes the message say "current".
                                        ' Otherwise the message names the limit date.
                                        If (udtsFK20_Saiken.YsnLimDay.Trim = "") Then
                                            strMsgA = "現在の"
                                        Else
                                            strMsgA = Com06.ToYMDFormat(udtsFK20_Saiken.YsnLimDay, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & " までの"
                                        End If
                                        strMsgA = strMsgA & "登録済み伝票の純売掛債権額は" & vbCrLf & _
                                                    Format(udtsFK20_Saiken.JunUrikkSaiken, "#,##0") & "円です。"

                                        strMsgB = "純売掛債権が与信限度額を超えています。"

                                        ' Under Warning, declining the prompt exits with an empty
                                        ' message. Under any other non-zero setting, the failure
                                        ' is a hard error, and the message tells the user to raise
                                        ' the limit in customer registration.
                                        If (FK01.gunyCHECK_YOSINGAKU = genmCheck3Type.Warning) Then
                                            If (MessageBox.Show(strMsgA & vbCrLf & _
                                                                vbCrLf & _
                                                                strMsgB & vbCrLf & _
                                                                "このまま続行してもよろしいですか？", _
                                                                C_GAMEN_NAME, _
                                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                                                MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes) Then
                                            Else
                                                Exit Function
                                            End If
                                        Else
                                            PO_ErrMsg = strMsgA & vbCrLf & _
                                                        vbCrLf & _
                                                        strMsgB & _
                                                        "ので登録できません。" & vbCrLf & _
                                                        "この画面を一旦終了し、[メニュー]→[得意先登録]で" & _
                                                        "与信限度額を増額して下さい。"
                                            Exit Function
                                        End If
                                    End If
                                Else

                                    If (udtsFK20_Saiken.EigyoSaiken <= udtsFK20_Saiken.YsnLimGak) Then
                                    Else
                                        Dim strMsgA As String = ""
                                        Dim strMsgB As String = ""

                                        If (udtsFK20_Saiken.YsnLimDay.Trim = "") Then
                                            strMsgA = "現在の"
                                        Else
                                            strMsgA = Com06.ToYMDFormat(udtsFK20_Saiken.YsnLimDay, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & " までの"
                                        End If
                                        strMsgA = strMsgA & "登録済み伝票の営業債権額は" & vbCrLf & _
                                                    Format(udtsFK20_Saiken.EigyoSaiken, "#,##0") & "円です。"

                                        strMsgB = "営業債権額が与信限度額を超えています。"

                                        If (FK01.gunyCHECK_YOSINGAKU = genmCheck3Type.Warning) Then
                                            If (MessageBox.Show(strMsgA & vbCrLf & _
                                                                vbCrLf & _
                                                                strMsgB & vbCrLf & _
                                                                "このまま続行してもよろしいですか？", _
                                                                C_GAMEN_NAME, _
                                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                                                MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes) Then
                                            Else
                                                Exit Function
                                            End If
                                        Else
                                            PO_ErrMsg = strMsgA & vbCrLf & _
                                                        vbCrLf & _
                                                        strMsgB & _
                                                        "ので登録できません。" & vbCrLf & _
                                                        "この画面を一旦終了し、[メニュー]→[得意先登録]で" & _
                                                        "与信限度額を増額して下さい。"
                                            Exit Function
                                        End If
                                    End If
                                End If
                            Case 15

                            Case Else
                                Exit Function
                        End Select
                    End If
                End If
            End If

            ' Asked whenever the mobile shipment option is on, whether or not the credit
            ' check above ran.
            If (FK01.gunyMOBILE_SYUKKA_OPTION = genmMobileSyukkaOption.Ari) Then
                ' These prompts never fail validation, because declining just continues. Answering
                ' Yes changes state that will be saved: the shipment check box and
                ' m_UriNew.SYU_LIST_FL.
                If (m_UriOld.SYU_FL = 1) Then
                    If MessageBox.Show("修正前は出荷検品済でしたがが、未検品に戻しますか？", _
                        C_GAMEN_NAME, _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                        MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                        Me.MobileShipmentCheck.Checked = False
                        m_UriNew.SYU_LIST_FL = 0
                    End If
                Else
                    ' The list-issued flag is offered for reset only when the old slip was not
                    ' inspected but its inspection list was issued.
                    If (m_UriOld.SYU_FL = 0 And m_UriOld.SYU_LIST_FL = 1) Then
                        If MessageBox.Show("修正前は出荷検品リスト発行済でしたが、未発行に戻しますか？", _
                            C_GAMEN_NAME, _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                            MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                            m_UriNew.SYU_LIST_FL = 0
                        End If
                    End If
                End If
            End If

            ' Only this line sets the success result, after every check has passed or been
            ' confirmed.
            ValidateSalesSlip = 0
        Catch ex As Exception
            ' Any exception leaves the result at -255. The message gets the exception text plus
            ' the type and name of the current method, taken from frame 0 of a new stack trace.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + New StackTrace().GetFrame(0).GetMethod.Name
        End Try

    End Function

#End Region
End Class
