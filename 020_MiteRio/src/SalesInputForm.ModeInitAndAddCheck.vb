' Code for a sales slip entry form that resets the screen state and moves between its input modes,
' and validates the header before a new slip is started. SubModeInit handles cancel modes: it asks
' for confirmation, switches mode and places focus. HensuuClear_On_DataInput empties the grid,
' editor and per-slip working data, including the g_TotalByZeirit list that Uwagaki_TotalByZeirit
' later updates. ErrCheck_Add_1 checks the slip number, the customer or the approved order. It
' loads m_Toksk and the derived cash/credit flag, then prepares the unit-price arguments used
' later.
Option Strict On

Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports System.Windows.Forms
Imports GrapeCity.Win.Editors

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001


    ''' <summary>
    ''' 内消費税の計算をする際に集計に使用する領域に、
    ''' 指定された行の内消費税をもとに一括消費税額の値を設定する
    ''' </summary>
    ''' <param name="PI_idx"></param>
    ''' <remarks></remarks>
    Private Sub Uwagaki_TotalByZeirit(PI_idx As Integer)

        ' Overwrites the bulk tax amount of the first g_TotalByZeirit entry whose tax code and
        ' rate match row PI_idx of m_TaxLineOldData. An empty list or no match leaves everything
        ' unchanged, and PI_idx must be a valid index into m_TaxLineOldData.
        Dim TBZ As typTotalByZeirit

        TBZ = New typTotalByZeirit

        If g_TotalByZeirit.Count > 0 Then
            For ii As Integer = 0 To g_TotalByZeirit.Count - 1
                TBZ = g_TotalByZeirit(ii)

                '件数・小計を合計する
                If TBZ.KAZEI_CD = m_TaxLineOldData(PI_idx).KAZEI_CD AndAlso TBZ.ZEIRIT = m_TaxLineOldData(PI_idx).ZEIRIT Then

                    TBZ.IKKATUZEI = m_TaxLineOldData(PI_idx).IKKATUZEI

                    ' Storing TBZ back into the list is what keeps the change, because TBZ is read
                    ' out of the list as its own variable.
                    g_TotalByZeirit(ii) = TBZ

                    ' Stops at the first match, so if two entries share a tax code and rate, only
                    ' the earlier one is updated.
                    Exit For
                End If

            Next
        End If

    End Sub


    ''' <summary>
    ''' サブモード移動時の画面初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubModeInit()

        ' Errors are collected here and shown only after focus has been placed in Finally.
        Dim strErrInfo As String = ""
        Dim FocusCtl As Control = Nothing

        Try
            Select Case m_Mode

                Case MyMode.AddCancelToCustomer
                    ' Confirmation is asked only while btnF5 is enabled. Answering No returns
                    ' early, and Finally still runs with FocusCtl Nothing, so focus goes to the
                    ' next control of HeaderPanel.
                    If Me.btnF5.Enabled Then
                        If MessageBox.Show("入力内容を破棄し、得意先指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                            Return
                        End If
                    End If

                    Call SubChangeMode(MyMode.AddNew)

                    ' With the Nyuryoku numbering method the user types the slip number, so focus
                    ' starts there; otherwise it goes to the order number box if that box is a tab
                    ' stop, or to the customer code.
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        FocusCtl = txtDenNo
                    Else
                        If OrderNoBox.TabStop Then
                            FocusCtl = OrderNoBox
                        Else
                            FocusCtl = txtTokskCd
                        End If
                    End If

                Case MyMode.EditCancelToSlipSearch
                    If Me.btnF5.Enabled Then
                        If MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                            Return
                        End If
                    End If

                    SubChangeMode(MyMode.EditingSlip)
                    FocusCtl = txtDenNo

                    ' Simulating F4 on the slip number box runs that box's own key handling, as if
                    ' the user had pressed it.
                    If m_bAutoDenpyoBox Then
                        txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                    End If

                ' Unlike the two other cancel modes, this one switches without asking for
                ' confirmation.
                Case MyMode.DeleteCancelToSlipSearch
                    SubChangeMode(MyMode.DeletingSlip)
                    FocusCtl = txtDenNo

                    If m_bAutoDenpyoBox Then
                        txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                    End If

            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrInfo = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
        Finally
            Try
                ' A chosen control is focused only if it is enabled; otherwise focus falls back to
                ' the next control in HeaderPanel. Any failure while focusing is ignored, so the
                ' error message below is still shown.
                If FocusCtl IsNot Nothing AndAlso FocusCtl.Enabled = True Then
                    FocusCtl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, HeaderPanel, True, True, True)
                End If
                FocusCtl = Nothing
            Catch ex As Exception

            End Try

            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' データ入力状態に依存する変数の初期化及び、画面クリア
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HensuuClear_On_DataInput()

        Dim strErrInfo As String = ""

        Try
            ' Header controls and the cash/credit panel are re-enabled first, so the next slip
            ' starts editable whatever the previous mode had disabled.
            Call SetChildCtrlEnabled(CType(HeaderPanel, Control), True)
            Call ChangeEnabled_Panel(pnlGenkakeFl, True)
            txtZeiSum.Enabled = True

            Call InitChildCtrlModified(New Control() {pnlKey, HeaderPanel, pnlBd_Total})

            ' -1 for both row and column means no current cell is recorded.
            m_curRow = -1
            m_curCol = -1

            ' The active grid editor is hidden before its reference is dropped, so no stray editor
            ' stays visible over the emptied grid.
            If m_curEditor IsNot Nothing Then
                m_curEditor.Hide()
                m_curEditor = Nothing
            End If

            spd1_Main.RowCount = 0

            Call m_GamenKyoka.Initialize()

            Call m_UriNew.Initialize()
            Call m_TaxLineOldData.Clear()

            Call m_ApploverInfo.Initialize()

            Call m_BdTotal.Initialize()

            ' g_TotalByZeirit is cleared with the rest of the per-slip data, so
            ' Uwagaki_TotalByZeirit finds nothing to update until new totals are added.
            Call g_TotalByZeirit.Clear()

            Call OrderDetailLookup.EndSansyo()
            ' ReDim (0) leaves a one-element array, not an empty one.
            ReDim _simultaneousOrders(0)

            m_bCopyAddExMode = False
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrInfo = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' ヘッダー部の日付項目の表示形式を設定する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetHdDateDisplayFormat(PI_SimeType As FKDef.genmSimeType)

        ' The format lists are cleared first because AddRange appends, so repeated calls would
        ' otherwise stack formats.
        txtDenYmd.DisplayFields.Clear()
        txtSimeYmd.DisplayFields.Clear()

        ' Only the Syu closing type shows the weekday after the date, for example 2024/04/01(Mon)
        ' rather than 2024/04/01.
        If PI_SimeType = FKDef.genmSimeType.Syu Then
            txtDenYmd.DisplayFields.AddRange("yyyy/MM/dd(ddd)")
            txtSimeYmd.DisplayFields.AddRange("yyyy/MM/dd(ddd)")
        Else
            txtDenYmd.DisplayFields.AddRange("yyyy/MM/dd")
            txtSimeYmd.DisplayFields.AddRange("yyyy/MM/dd")
        End If

    End Sub

    ''' <summary>
    ''' 新規入力モード時点でのエラーチェック処理
    ''' </summary>
    ''' <param name="PO_FocusCtl"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ErrCheck_Add_1(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 on every Exit Try and becomes 0 only at the end of a full pass.
        ' The caller then uses PO_FocusCtl and PO_ErrMsg to report the failure.
        Dim iReturn As Integer = -255
        Dim iRet As Integer

        Dim lstUri As New List(Of CLS_D11_Uri.gtypUriHd)

        Dim clsJyu_HD As CLS_D06_Jyu.gtypJyuHd = New CLS_D06_Jyu.gtypJyuHd

        Try
            ' Both outputs are reset so that a passing check returns no stale focus target or
            ' message.
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            ' Called before the FK01 values below are read.
            Call FK01.FK01_GetUnyoInfoComm(PO_ErrMsg)

            ' The slip number is checked only when numbering is manual.
            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then

                If txtDenNo.Text = "" Then
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。"
                    Exit Try
                End If

                '消費税の仕訳で使用される番号であるかを確認する
                If CInt(txtDenNo.Text) = 999999999 Then
                    ' CInt on non-numeric text throws; the Catch below then turns the exception
                    ' into PO_ErrMsg and the result stays -255.
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "入力された伝票Noは、消費税伝票の伝票Noとしてシステムで使用されています。" & vbNewLine & _
                                "他の番号を入力して下さい。"
                    Exit Try
                Else
                    ' The search condition is reset and the range narrowed to this single number,
                    ' so the lookup only tests whether that slip number already exists.
                    With m_clsUri.m_Joken
                        .Initialize()

                        .DenNo_Fr = txtDenNo.Text
                        .DenNo_To = txtDenNo.Text
                    End With

                    iRet = m_clsUri.GetDenpyoLst(lstUri, PO_ErrMsg, True)

                    ' A result of 15 is treated as not found and the check continues. A result of
                    ' 0 means a slip already exists, and the user may still go on. Any other
                    ' result fails with whatever message the lookup returned.
                    If iRet = 15 Then
                        'Nothing to do

                    ElseIf iRet = 0 Then
                        ' The default button is No, so pressing Enter keeps the user from reusing
                        ' an existing number by accident.
                        If MessageBox.Show("入力された伝票Noは既に存在していますが、" & vbNewLine & _
                                           "この伝票Noで新規伝票の作成を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

                        Else
                            PO_FocusCtl = txtDenNo
                            Exit Try
                        End If
                    Else
                        Exit Try
                    End If
                End If

            End If

            ' A JDATA_NO of 0 means no order is linked, so the customer is taken from the code
            ' box; otherwise everything is read from the order header.
            If m_Target.JDATA_NO = 0 Then
                '得意先指定
                '受注Noのチェック
                If FK01.gunyURI_HISSU_JYUNO = FKDef.genmKyokaKbn.Ari Then
                    ' Reaching this point means no order number was given, so the check fails
                    ' whenever the setting makes an order number required.
                    PO_FocusCtl = OrderNoBox
                    PO_ErrMsg = "受注Noを入力して下さい。"
                    Exit Try
                End If

                '得意先コードのチェック
                If txtTokskCd.Text = "" Then
                    PO_FocusCtl = txtTokskCd
                    PO_ErrMsg = "得意先コードを入力して下さい。"
                    Exit Try
                End If

                iRet = GetTokskStruct(txtTokskCd.Text, "", MstDef.defFindSiyoKbn.All)

                If iRet <> 0 Then

                    PO_FocusCtl = txtTokskCd
                    If iRet = 15 Then
                        PO_ErrMsg = "入力された得意先コードは存在しません。"
                    End If
                    Exit Try
                Else
                    '取得に成功

                    With m_Toksk
                        ' The code is rewritten in its trimmed form and marked unmodified, so
                        ' change handlers do not treat it as a new user edit.
                        txtTokskCd.Text = Trim(.CD)
                        txtTokskCd.Modified = False
                    End With

                    If m_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                        PO_ErrMsg = "指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" & vbNewLine & _
                                    "得意先登録で使用区分の設定を変更して下さい。"
                        Exit Try
                    Else
                        ' A Tudo (per-transaction billing) customer cannot use the Ryosyu tax
                        ' handling; focus goes to the tax-handling combo box.
                        If m_Toksk.SIME_TYPE = FKDef.genmSimeType.Tudo AndAlso m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.Ryosyu Then
                            PO_FocusCtl = cboTaxProcFl
                            PO_ErrMsg = "指定された得意先は締切形式が都度請求のため、税処理区分を請求時外税にすることはできません。"
                            Exit Try
                        End If

                        With m_Target
                            ' Under Ryosyu a Cash setting becomes Kake, and any other value is
                            ' copied as is. Example: customer flag Cash with Ryosyu gives Kake,
                            ' while Cash with any other tax handling stays Cash.
                            If .TAX_PROC_FL = FKDef.genmTaxProcFl.Ryosyu Then
                                If m_Toksk.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                                    .GENKAKE_FL = FKDef.genmGenKakeFl.Kake
                                Else
                                    .GENKAKE_FL = m_Toksk.GENKAKE_FL
                                End If
                            Else
                                .GENKAKE_FL = m_Toksk.GENKAKE_FL
                            End If
                        End With

                        ' Resets the reference dates to the default slip date before entry
                        ' continues.
                        Call ResetKjnDate(m_KjnDate.DefaultDenYmd, m_KjnDate.DefaultDenYmd, False, False, False, False)

                    End If
                End If

            Else
                '受注伝票指定
                '確定済の受注伝票であることを確認し、データを取得する

                iRet = _orderRecord.GetOneDenpyo(m_Target.JDATA_NO, clsJyu_HD, PO_ErrMsg, False)

                ' Any failure points focus at the order number box; only result 15 gets its own
                ' not-found message here.
                If iRet <> 0 Then
                    PO_FocusCtl = OrderNoBox

                    If iRet = 15 Then
                        PO_ErrMsg = "入力された受注Noは存在しません。"
                    End If

                    Exit Try
                ElseIf iRet = 0 Then

                    ' Orders that are not fully approved are rejected before any customer or slip
                    ' data is built from them.
                    If clsJyu_HD.APPROVAL_FL <> FKDef.genmApprovalFl.EndApprove Then
                        PO_FocusCtl = OrderNoBox
                        PO_ErrMsg = "入力された受注Noは承認されていません"
                        Exit Try
                    End If

                    Call ResetKjnDate(m_KjnDate.DefaultDenYmd, m_KjnDate.DefaultDenYmd, False, False, False, False)

                    ' The customer comes from the order header, not from the text box. A not-found
                    ' result here is reported as a system error because the order refers to a
                    ' deleted customer.
                    iRet = GetTokskStruct(clsJyu_HD.TOKSK_CD, "", MstDef.defFindSiyoKbn.All)

                    If iRet <> 0 Then
                        PO_FocusCtl = OrderNoBox
                        If iRet = 15 Then
                            PO_ErrMsg = "システムエラーです。" & vbNewLine & vbNewLine & _
                                        "指定受注伝票の得意先コード（" & clsJyu_HD.TOKSK_CD & "）が得意先マスタから削除されているため、" & vbNewLine & _
                                        "処理を続行できません"
                        End If
                        Exit Try
                    Else
                        '取得に成功

                        With m_Toksk
                            txtTokskCd.Text = Trim(.CD)
                            txtTokskCd.Modified = False
                        End With

                        If m_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                            PO_ErrMsg = "指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" & vbNewLine & _
                                        "得意先登録で使用区分の設定を変更して下さい。"
                            Exit Try
                        Else
                            If m_Toksk.SIME_TYPE = FKDef.genmSimeType.Tudo AndAlso m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.Ryosyu Then
                                PO_FocusCtl = cboTaxProcFl
                                PO_ErrMsg = "指定された得意先は締切形式が都度請求のため、税処理区分を請求時外税にすることはできません。"
                                Exit Try
                            End If

                            With m_Target
                                ' Same cash-to-credit rule as the customer branch, but applied to
                                ' the order header's flag instead of the customer's.
                                If .TAX_PROC_FL = FKDef.genmTaxProcFl.Ryosyu Then
                                    If clsJyu_HD.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                                        .GENKAKE_FL = FKDef.genmGenKakeFl.Kake
                                    Else
                                        .GENKAKE_FL = clsJyu_HD.GENKAKE_FL
                                    End If
                                Else
                                    .GENKAKE_FL = clsJyu_HD.GENKAKE_FL
                                End If
                            End With

                            ' Builds m_UriNew from the order header; a failure keeps the message
                            ' set by that call.
                            iRet = MakeUriData_From_JyuData(clsJyu_HD, m_UriNew, PO_ErrMsg)

                            If iRet <> 0 Then
                                PO_FocusCtl = OrderNoBox
                                Exit Try
                            End If
                        End If
                    End If
                End If
            End If

            '単価取得処理で使用するためのデータを作成しておく
            With m_FK08UriTnkArg
                ' Both branches reach this point only after m_Toksk was loaded successfully, so
                ' the price arguments always reflect the validated customer.
                .TOKSK_CD = m_Toksk.CD
                .TKA_SYURUI = m_Toksk.TKA_SYURUI
                .TKA_KAKE_RATE = m_Toksk.TKA_KAKE_RATE

                ' Only DenUti gives tax-inclusive pricing (Komi); every other tax handling gives
                ' tax-exclusive pricing (Nuki).
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                    .ZeiType = FK08.FK08ZeiType.Komi
                Else
                    .ZeiType = FK08.FK08ZeiType.Nuki
                End If

                .TAX_HSU_FL = m_Toksk.TAX_HSU_FL
                .KNG_HSU_FL = m_Toksk.KNG_HSU_FL
                .TOKHIN_TANKA_KBN = FK01.gunyTOKHIN_TANKA_KBN
            End With

            iReturn = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' An exception leaves PO_FocusCtl as whatever was set before it and the result at
            ' -255.
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
        End Try

        Return iReturn

    End Function

End Class
