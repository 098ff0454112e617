' Starts the save of an edited sales slip from the update button, in two variants: the normal
' update and the bulk-tax update. Each variant resets its per-run form state and commits the cell
' being edited. It then disables the form and fills the m_UriNew structures from the spread and
' controls, checking the return code of each step. It also checks the billing close dates and asks
' for confirmation when warnings arise. Last, it fills m_BgKousin and starts bgwKousin. Whenever
' the worker was not started, the Finally block marks m_BgKousin as failed and calls
' SubAfterKousinBtn itself. The bulk-tax variant skips validation, header reading, collection
' plans, the instant-send choice and simultaneous purchases.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

    '-----------------------------------------------------------------------------------------------------------------------------------
    ' 定数定義
    '-----------------------------------------------------------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------------------------------------------------------
    ' インスタンス変数宣言
    '-----------------------------------------------------------------------------------------------------------------------------------

#Region "バックグラウンドの更新[データ更新ボタン用]：Sub SubDataUpdate()、Sub SubDataUpdate_IkkatuZei()"
    '概要：[データ更新]ボタン押下で開始する処理
    Private Sub SubDataUpdate()
        'エラー情報
        Dim wErrMsg As String = ""          'エラーメッセージ
        ' Every helper called here returns 0 on success. Any other value ends the method, and the
        ' error is reported through the Finally block.
        Dim wRtn As Integer
        'エラーとした場合のフォーカス移動用(Spread)
        Dim wMsg As String = ""                   '確認メッセージ表示用
        ' The focus target stays Nothing or -1 unless ValidateSalesSlip fills it. It is handed to
        ' m_BgKousin so the after-processing can move focus to the faulty field.
        Dim pFocusCtl As Control = Nothing
        Dim pFocusRow As Integer = -1
        Dim pFocusCol As Integer = -1
        Dim wRtnYN As DialogResult
        ' Set only after RunWorkerAsync returns, so a throw from that call still leaves it False.
        Dim wCommitted As Boolean = False   'バックグラウンド処理を開始した場合にTrue

        ' Filled by GetMinyuuHtuOnJMeiSeq for each order-linked line and reused across lines in
        ' the loop below.
        Dim wMinyuuHtu As New List(Of typMinyuuHtu)

        Try

            'インスタンス変数初期化（m_bLetDoujiSir)
            m_nSokudenType = enmSokudenType.None
            ' The mobile shipping option decides the default SyuKen type. The send type itself
            ' stays None unless the checkbox block below sets it.
            If (FK01.gunyMOBILE_SYUKKA_OPTION = FKDef.genmMobileSyukkaOption.Ari) Then
                m_nSokudenSyuKenType = enmSokudenSyuKenType.SyuKenLst
            Else
                m_nSokudenSyuKenType = enmSokudenSyuKenType.None
            End If
            m_bLetDoujiSir = False
            ' Leaves only slot 0, which the Length > 1 check further down treats as a dummy. The
            ' Add helpers append after it.
            ReDim _simultaneousOrders(0)

            'カレントセルの移動
            CellUpdateFromEditor(btnF5)

            '画面使用禁止
            Me.Enabled = False

            '操作履歴出力
            FK01_WriteOpeLog("修正", "売上No: " & Me.txtDenNo.Text &
                                    ", 得意先コード: " & Me.txtTokskCd.Text &
                                    ", 伝票日付: " & Me.txtDenYmd.Text.Trim)

            'SPREAD情報をListOf<CLS_D11_Uri.gtypUriBd>に設定
            wRtn = ReadSpdToList(wErrMsg)
            If (wRtn <> 0) Then
                Exit Sub
            End If

            'エラーチェック
            wRtn = ValidateSalesSlip(pFocusCtl, pFocusRow, pFocusCol, wErrMsg)
            If (wRtn <> 0) Then
                Exit Sub
            End If

            'ヘッダー項目をstructureに設定
            wRtn = ReadHdControlsToStruct(wErrMsg)
            If (wRtn <> 0) Then
                Exit Sub
            End If

            '明細情報をstructureに設定し直す
            wRtn = UpdateBdList(wErrMsg)
            If (wRtn <> 0) Then
                Exit Sub
            End If

            '回収予定の作成指示を設定
            If (m_UriNew.GENKAKE_FL = FKDef.genmGenKakeFl.Kake) AndAlso
               (m_Toksk.SIME_TYPE = FKDef.genmSimeType.Tudo) AndAlso
               (m_UriNew.KEIJO_FL = FKDef.genmKeijoFl.Sumi) Then     '完結済み売上伝票の都度締回収予定作成
                With m_UriNew
                    .AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.ReMake
                    ' The target amount is the line total, plus the tax sum when TAX_PROC_FL is
                    ' DenSoto or DenMeisaiSoto. For example, KIN 10000 with tax 1000 becomes
                    ' 11000.
                    .GokeiKin_for_KaisyuYoteiData = m_BdTotal.KIN
                    If (m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto) OrElse
                       (m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto) Then
                        .GokeiKin_for_KaisyuYoteiData += txtZeiSum.Value.Value
                    End If
                    .KaisyuMstRec.Initialize()
                    ' The collection method record is looked up by m_sKaisyuCd and the target
                    ' amount, and KaisyuMstRec is filled. It is cleared first, so a failed lookup
                    ' leaves no stale record.
                    wRtn = m_clsKaisyu.GetOneKaisyu(m_sKaisyuCd,
                                                    .GokeiKin_for_KaisyuYoteiData,
                                                    .KaisyuMstRec,
                                                    wErrMsg)
                    If (wRtn <> 0) Then
                        ' Return code 15 replaces wErrMsg with a detailed message naming the code
                        ' and the amount. Other non-zero codes keep whatever wErrMsg GetOneKaisyu
                        ' set.
                        If (wRtn = 15) Then
                            '回収方法未登録
                            wErrMsg = "回収・支払方法マスタのデータが不足しているため、" & vbCrLf &
                                      "都度締切の回収予定データを作成できません。" & vbCrLf &
                                      "（回収方法コード[" & m_sKaisyuCd & "]　" &
                                      "対象金額[" & .GokeiKin_for_KaisyuYoteiData & "]）" & vbCrLf &
                                      vbCrLf &
                                      "一旦、この画面を終了し、[メニュー]→[回収・支払方法登録]で" & vbCrLf &
                                      "回収・支払方法登録画面を開き、この回収方法コードでこの対象金額が" & vbCrLf &
                                      "範囲内になるデータが登録されているか確認して下さい。"
                        End If
                        Exit Sub
                    End If
                End With
            Else
                'すべての場合で回収予定削除必要
                With m_UriNew
                    .AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.DeleteOnly
                    .GokeiKin_for_KaisyuYoteiData = 0
                    .KaisyuMstRec.Initialize()
                End With
            End If


            '   if [現在の締日　<= 請求処理年月（SEIQ_KAKUTEI_YMD)] then　登録中止
            If (Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "") Then
                ' Both dates go through Com06_99toDD and are compared as strings. The slip is
                ' refused when the confirmed billing date is on or after the close date now in
                ' txtSimeYmd.
                Dim wKAKUTEI_YMD As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                Dim wSHIME_YMD2 As String = Com06.Com06_99toDD(Me.txtSimeYmd.Text)
                Dim wShime_YMD2_view As String = Com06.ToYMDFormat(Me.txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                If wKAKUTEI_YMD >= wSHIME_YMD2 Then
                    wErrMsg &= wShime_YMD2_view & "の請求確定済みのため、登録できません。"
                    Exit Sub
                End If
            End If

            '   請求済みの場合　注意メッセージ　※メッセージは連続して表示する。
            If (Trim(m_Seqsk.SEIQ_SIM_YMD) <> "") Then
                Dim wShime_YMD2 As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_SIM_YMD)
                Dim wSHIME_YMD As String = Com06.Com06_99toDD(m_UriOld.SIME_YMD)
                Dim wSHIME_YMD_view As String = Com06.ToYMDFormat(wSHIME_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                Dim wCHG_YMD As String = Com06.Com06_99toDD(Me.txtSimeYmd.Text)
                Dim wCHG_YMD_view As String = Me.txtSimeYmd.DisplayText
                '***msg「前締」write
                Select Case wShime_YMD2
                    ' A warning is added only when the billed close date is on or after the slip's
                    ' old close date. An exact match picks its text from SEIQ_FL and SEK_PRN_FL; a
                    ' later date gets a shorter text chosen by SEK_PRN_FL alone.
                    Case Is >= wSHIME_YMD
                        If (wShime_YMD2 = wSHIME_YMD) Then
                            '前締請求済みメッセージ
                            If (m_Seqsk.SEIQ_FL = 1) Then
                                If (m_Seqsk.SEK_PRN_FL = 0) Then
                                    wMsg &= wSHIME_YMD_view & "の請求締切済みです。" & vbCrLf &
                                            "（[はい]を押下した場合は、再度" & wSHIME_YMD_view & "の請求締切処理を行って下さい。）" & vbCrLf
                                Else
                                    wMsg &= wSHIME_YMD_view & "の請求締切済み、請求書発行済みです。" & vbCrLf &
                                            "（[はい]を押下した場合は、再度" & wSHIME_YMD_view & "の" &
                                                       "請求締切処理及び請求書発行を行って下さい。）" & vbCrLf
                                End If
                            Else
                                If (m_Seqsk.SEK_PRN_FL = 0) Then
                                    wMsg &= wSHIME_YMD_view & "の請求締切済みです。" & vbCrLf &
                                           "（[はい]を押下した場合は、再度" & wSHIME_YMD_view & "の請求締切処理を行って下さい。）" & vbCrLf
                                Else
                                    wMsg &= wSHIME_YMD_view & "の請求締切済み、請求書未発行です。" & vbCrLf &
                                           "（[はい]を押下した場合は、再度" & wSHIME_YMD_view & "の請求締切処理を行って下さい。）" & vbCrLf
                                End If
                            End If
                        Else
                            If (m_Seqsk.SEK_PRN_FL = 0) Then
                                wMsg &= wSHIME_YMD_view & "の請求締切済みです。" & vbCrLf &
                                         "（[はい]を押下した場合は、再度" & wSHIME_YMD_view & "の請求締切処理を行って下さい。）" & vbCrLf
                            Else
                                wMsg &= wSHIME_YMD_view & "の請求締切済みです。" & vbCrLf &
                                         "（[はい]を押下した場合は、再度" & wSHIME_YMD_view & "の請求締切処理及び請求書発行を行って下さい。）" & vbCrLf
                            End If
                        End If
                End Select
                ' When the close date was edited, the same check is repeated against the new date,
                ' so up to two warnings can be stacked.
                If (wSHIME_YMD <> wCHG_YMD) Then
                    Select Case wShime_YMD2
                        Case Is >= wCHG_YMD
                            If (wShime_YMD2 = wCHG_YMD) Then
                                '当締請求済みメッセージ
                                If (m_Seqsk.SEIQ_FL = 1) Then
                                    If (m_Seqsk.SEK_PRN_FL = 0) Then
                                        wMsg &= wCHG_YMD_view & "の請求締切済みです。" & vbCrLf &
                                                "（[はい]を押下した場合は、再度" & wCHG_YMD_view & "の請求締切処理を行って下さい。）" & vbCrLf
                                    Else
                                        wMsg &= wCHG_YMD_view & "の請求締切済み、請求書発行済みです。" & vbCrLf &
                                                "（[はい]を押下した場合は、再度" & wCHG_YMD_view & "の" &
                                                           "請求締切処理及び請求書発行を行って下さい。）" & vbCrLf
                                    End If
                                Else
                                    If (m_Seqsk.SEK_PRN_FL = 0) Then
                                        wMsg &= wCHG_YMD_view & "の請求締切済みです。" & vbCrLf &
                                               "（[はい]を押下した場合は、再度" & wCHG_YMD_view & "の請求締切処理を行って下さい。）" & vbCrLf
                                    Else
                                        wMsg &= wCHG_YMD_view & "の請求締切済み、請求書未発行です。" & vbCrLf &
                                               "（[はい]を押下した場合は、再度" & wCHG_YMD_view & "の請求締切処理を行って下さい。）" & vbCrLf
                                    End If
                                End If
                            Else
                                If (m_Seqsk.SEK_PRN_FL = 0) Then
                                    wMsg &= wCHG_YMD_view & "の請求締切済みです。" & vbCrLf &
                                           "（[はい]を押下した場合は、再度" & wCHG_YMD_view & "の請求締切処理を行って下さい。）" & vbCrLf
                                Else
                                    wMsg &= wCHG_YMD_view & "の請求締切済みです。" & vbCrLf &
                                           "（[はい]を押下した場合は、再度" & wCHG_YMD_view & "の請求締切処理及び請求書発行を行って下さい。）" & vbCrLf
                                End If
                            End If
                    End Select
                    '請求済みの場合に開始された請求締日変更を通知する。
                    If (wMsg <> "") Then
                        ' The header naming the old and new close dates goes in front of all
                        ' collected warnings, including those about the old date.
                        wMsg = "請求締日を" & wSHIME_YMD_view & "から" & wCHG_YMD_view & "へ変更しようとしています。" & vbCrLf & wMsg
                    End If
                End If
            End If

            '相違がある場合には、メッセージを出す。
            If (wMsg <> "") Then
                ' A blank line separates the billing warnings from the transfer warning that may
                ' follow.
                wMsg &= vbCrLf
            End If

            '転記済みの場合 - 赤黒伝票確認メッセージ
            If (m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi) Then
                wMsg &= "転記済みのデータを更新しようとしています。" & vbCrLf
                ' The second line of the warning depends on whether red/black slips are issued for
                ' transferred data.
                If (FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari) Then
                    wMsg &= "（[はい]を選択した場合は修正前赤伝と修正後黒伝を発行します。）" & vbCrLf
                Else
                    wMsg &= "（[はい]を選択した場合は会計データの修正もして下さい。）" & vbCrLf
                End If
                wMsg &= vbCrLf
            End If

            ' The dialog appears only when there is at least one warning, and No is the default
            ' button. Any answer other than Yes stops the save, with an empty error message.
            If (wMsg <> "") Then
                wRtnYN = MessageBox.Show(wMsg & "この内容で更新してもよろしいですか？",
                                      C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If (wRtnYN <> System.Windows.Forms.DialogResult.Yes) Then
                    Exit Sub
                End If
            End If

            'チェックボックスの値確認＋対象が送信可能かどうかチェック：通常用、外国用
            If (Me.chkSokuden_Uri.Checked = True) Then
                If (m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto) Then
                    '外国なら、m_nKyokaKbn_GaiLstUri
                    If (FK01_Kengen_CanUse(m_nKyokaKbn_GaiLstUri) = True) Then
                        m_nSokudenType = enmSokudenType.GaiLstUri
                    End If
                Else
                    '他なら、m_nKyokaKbn_NhnLst
                    If (FK01_Kengen_CanUse(m_nKyokaKbn_NhnLst) = True) Then
                        m_nSokudenType = enmSokudenType.NhnLst
                    End If
                End If
            End If

            '同時仕入に関する処理
            If gunyURI_USE_DOJISIR = FKDef.genmKyokaKbn.Ari Then

                Dim ii As Integer = 0
                ' Each line of m_UriNew.Bd is routed by its update instruction (Add, Upd or Del).
                ' A line without the needed purchase permission is skipped with Continue For,
                ' which does not stop the rest of the loop.
                For ii = 0 To m_UriNew.Bd.Count - 1

                    Select Case m_UriNew.Bd(ii).KousinSiji
                        Case CLS_D11_Uri.enmKouSiji.Add

                            '行追加時
                            If (m_UriNew.Bd(ii).JyuRelayHtuMeiCnt > 0) OrElse
                               (m_UriNew.Bd(ii).JyuRelaySirMeiCnt > 0) Then

                                If (m_UriNew.Bd(ii).JyuRelaySirMeiCnt > 0) Then
                                    '関連する受注仕入データが存在する場合
                                    '仕入登録権限無しの場合は、処理を飛ばす
                                    If (FK01_Kengen_CanEdit(m_nKyokaKbn_SirInp) = False) Then
                                        Continue For
                                    End If
                                    '同時仕入処理関連情報に受注発注仕入行追加
                                    With m_UriNew.Bd(ii)
                                        ' A non-zero return here aborts the whole save, not just
                                        ' this line.
                                        wRtn = AddToDoujiSirSijiArray_AsEditOrDelete_ByJyuMeisai(
                                                                .JDATA_NO, .JMEI_SEQ,
                                                                enmDoujiSirType.Edit, wErrMsg)
                                    End With
                                    If (wRtn <> 0) Then
                                        Exit Sub
                                    End If
                                Else
                                    '関連する受注発注が存在する場合
                                    With m_UriNew.Bd(ii)
                                        wRtn = GetMinyuuHtuOnJMeiSeq(.JDATA_NO, .JMEI_SEQ,
                                                                     wMinyuuHtu, wErrMsg)
                                    End With
                                    Select Case wRtn
                                        Case 0
                                            ' Case 0: every uninvoiced purchase order found is
                                            ' queued, but only with add permission and a supplier
                                            ' code on the line. This check does not trim the code,
                                            ' unlike the others.
                                            If (FK01_Kengen_CanAdd(m_nKyokaKbn_SirInp) = True) AndAlso
                                                (m_UriNew.Bd(ii).SIRSK_CD <> "") Then
                                                '仕入登録権限有り、行に仕入先コードがある場合
                                                '関連する発注行を同時仕入り対象として配列に追加する
                                                For jj As Integer = 0 To wMinyuuHtu.Count - 1
                                                    AddToDoujiSirSijiArray_AsHtuRelayAdd(wMinyuuHtu(jj))
                                                Next
                                            End If
                                        ' With 15, the line is queued by its supplier code and
                                        ' MEI_SEQ, like a line with no order link.
                                        Case 15
                                            '未仕入の発注が存在しない場合
                                            If (m_UriNew.Bd(ii).SIRSK_CD.Trim <> "") Then
                                                If (FK01_Kengen_CanAdd(m_nKyokaKbn_SirInp) = True) Then
                                                    '仕入登録権限有り、行に仕入先コードがある場合
                                                    '売上行を同時仕入り対象として配列に追加する
                                                    With m_UriNew.Bd(ii)
                                                        AddToDoujiSirSijiArray_AsUriRelayAdd(.SIRSK_CD.Trim, .MEI_SEQ)
                                                    End With
                                                End If
                                            End If
                                        ' Any other return code aborts the save.
                                        Case Else
                                            'エラー
                                            Exit Sub
                                    End Select
                                End If

                            Else
                                If (m_UriNew.Bd(ii).SIRSK_CD.Trim <> "") Then
                                    If (FK01_Kengen_CanAdd(m_nKyokaKbn_SirInp) = True) Then
                                        '仕入登録権限有り、行に仕入先コードがある場合
                                        '売上行を同時仕入り対象として配列に追加する
                                        With m_UriNew.Bd(ii)
                                            AddToDoujiSirSijiArray_AsUriRelayAdd(.SIRSK_CD.Trim, .MEI_SEQ)
                                        End With
                                    End If
                                End If
                            End If
                        Case CLS_D11_Uri.enmKouSiji.Upd

                            ' For an updated line, the checks run in this order: purchases linked
                            ' to the sale, purchases linked to the order, purchase orders linked
                            ' to the order, and finally the supplier code alone. Only the first
                            ' match is acted on.
                            If (m_UriNew.Bd(ii).UriRelaySirMeiCnt > 0) Then
                                '関連する仕入データが存在する場合
                                '仕入登録権限無しの場合は、処理を飛ばす
                                If (FK01_Kengen_CanEdit(m_nKyokaKbn_SirInp) = False) Then
                                    Continue For
                                End If
                                '同時仕入処理関連情報にゼロイチ伝票処理時の関連仕入行追加
                                wRtn = AddToDoujiSirSijiArray_AsEditOrDelete_ByUriMeisai(
                                            m_UriNew.DATA_NO, m_UriNew.Bd(ii).MEI_SEQ,
                                            enmDoujiSirType.Edit, wErrMsg)
                                If (wRtn <> 0) Then
                                    Exit Sub
                                End If
                            ElseIf (m_UriNew.Bd(ii).JyuRelaySirMeiCnt > 0) Then
                                '関連する受注仕入データが存在する場合
                                '仕入登録権限無しの場合は、処理を飛ばす
                                If (FK01_Kengen_CanEdit(m_nKyokaKbn_SirInp) = False) Then
                                    Continue For
                                End If
                                '同時仕入処理関連情報に受注発注仕入行追加
                                wRtn = AddToDoujiSirSijiArray_AsEditOrDelete_ByJyuMeisai(
                                                m_UriNew.Bd(ii).JDATA_NO, m_UriNew.Bd(ii).JMEI_SEQ,
                                                enmDoujiSirType.Edit, wErrMsg)
                                If (wRtn <> 0) Then
                                    Exit Sub
                                End If
                            ElseIf (m_UriNew.Bd(ii).JyuRelayHtuMeiCnt > 0) Then
                                '関連する受注発注が存在する場合：更新
                                With m_UriNew.Bd(ii)
                                    wRtn = GetMinyuuHtuOnJMeiSeq(.JDATA_NO, .JMEI_SEQ, wMinyuuHtu, wErrMsg)
                                End With
                                Select Case wRtn
                                    Case 0
                                        If (FK01_Kengen_CanAdd(m_nKyokaKbn_SirInp) = True) Then
                                            For jj As Integer = 0 To wMinyuuHtu.Count - 1
                                                AddToDoujiSirSijiArray_AsHtuRelayAdd(wMinyuuHtu(jj))
                                            Next
                                        End If
                                    ' Unlike the Add branch, 15 queues nothing here, and the line
                                    ' is left without a simultaneous purchase.
                                    Case 15
                                    Case Else
                                        Exit Sub
                                End Select
                            Else
                                If (m_UriNew.Bd(ii).SIRSK_CD.Trim <> "") Then
                                    If (FK01_Kengen_CanAdd(m_nKyokaKbn_SirInp) = True) Then
                                        '仕入登録権限有り、行に仕入先コードがある場合
                                        '売上行を同時仕入り対象として配列に追加する
                                        With m_UriNew.Bd(ii)
                                            AddToDoujiSirSijiArray_AsUriRelayAdd(.SIRSK_CD.Trim, .MEI_SEQ)
                                        End With
                                    End If
                                End If
                            End If
                        Case CLS_D11_Uri.enmKouSiji.Del
                            '行削除時
                            If (m_UriNew.Bd(ii).UriRelaySirMeiCnt > 0) Then
                                '関連する仕入データが存在する場合

                                '仕入行の削除対象化（削除するかは、DeleteRowのタイミングで）
                                '仕入権限がない場合は、飛ばす
                                If (FK01_Kengen_CanDelete(m_nKyokaKbn_SirInp) = False) Then
                                    Continue For
                                End If
                                '同時仕入処理関連情報にゼロイチ伝票処理時の関連仕入行追加
                                wRtn = AddToDoujiSirSijiArray_AsEditOrDelete_ByUriMeisai(
                                            m_UriNew.DATA_NO, m_UriNew.Bd(ii).MEI_SEQ,
                                            enmDoujiSirType.Delete, wErrMsg)
                                If (wRtn <> 0) Then
                                    Exit Sub
                                End If

                            End If
                    End Select
                Next

            End If

            '同時仕入指示が一件でもある場合には、終了後に同時仕入処理を促す
            If (_simultaneousOrders.Length > 1) Then         '0番目はダミー
                m_bLetDoujiSir = True
            End If

            'バックグラウンド処理を伴う更新処理開始
            With m_BgKousin
                .Initialize()
                '実行する処理の固有情報を設定
                .TaskType = bgKousinType.DataUpdate      '更新実行中
                ' The maintenance date comes from the server clock through gcnnMain, not from the
                ' client.
                .MntYmd = gcnnMain.GetSvrTime(False)
            End With

            'スレッドに対しキックとウエイトをかけて実行
            m_BgKick_WithWait.Initialize()
            bgwKousin.RunWorkerAsync()
            wCommitted = True

            ' The Finally block still runs after this Exit Sub, but with wCommitted True it leaves
            ' the after-processing to the background path.
            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ' The message names this class and method after the exception text. It becomes
            ' m_BgKousin.ErrMsg in the Finally block.
            wErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Sub
        Finally
            ' This runs on every early exit, including a No answer to the confirmation. Result is
            ' set to Err and SubAfterKousinBtn is called directly, because the worker was never
            ' started.
            If (wCommitted = False) Then
                'バックグラウンド処理を開始しなかった場合は、ここで後処理を実行
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataUpdate      '更新実行中
                    .Result = bgKousinResult.Err
                    .ErrMsg = wErrMsg
                    .FocusRow = pFocusRow
                    .FocusCol = pFocusCol
                    .FocusCtl = pFocusCtl
                End With
                SubAfterKousinBtn()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Bulk-tax variant of SubDataUpdate. It follows the same sequence but uses its own spread
    ''' reader and structure update, and it runs without validation, header reading, collection
    ''' plans, instant send or simultaneous purchases.
    ''' </summary>
    Private Sub SubDataUpdate_IkkatuZei()

        'エラー情報
        Dim wErrMsg As String = ""                          'エラーメッセージ
        Dim wRtn As Integer
        'エラーとした場合のフォーカス移動用(Spread)
        Dim wMsg As String = ""                   '確認メッセージ表示用
        Dim pFocusCtl As Control = Nothing
        Dim pFocusRow As Integer = -1
        Dim pFocusCol As Integer = -1
        Dim wRtnYN As DialogResult
        Dim wCommitted As Boolean = False   'バックグラウンド処理を開始した場合にTrue

        Try

            'インスタンス変数初期化（送信モバイル)
            m_nSokudenType = enmSokudenType.None
            ' Both send types are forced to None, regardless of the mobile shipping option used by
            ' the normal update.
            m_nSokudenSyuKenType = enmSokudenSyuKenType.None

            'インスタンス変数初期化（m_bLetDoujiSir)
            m_bLetDoujiSir = False
            ReDim _simultaneousOrders(0)

            'カレントセルの移動
            CellUpdateFromEditor(btnF5)

            '画面使用禁止
            Me.Enabled = False

            'SPREAD情報をListOf<CLS_D11_Uri.gtypUriBd>に設定(追加)
            wRtn = ReadSpdToList_IkkatuZei(wErrMsg)
            If (wRtn <> 0) Then
                Exit Sub
            End If

            'エラーチェックは必要無し

            '明細情報をstructureに設定し直す
            wRtn = UpdateUriNewStruct_IkkatuZei(wErrMsg)
            If (wRtn <> 0) Then
                Exit Sub
            End If

            '回収予定情報を初期化
            With m_UriNew
                ' The instruction is None, where the normal update uses DeleteOnly, so an existing
                ' collection plan is neither rebuilt nor deleted.
                .AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.None
                .GokeiKin_for_KaisyuYoteiData = 0
                .KaisyuMstRec.Initialize()
            End With

            '   if [現在の締日　<= 請求処理年月（SEIQ_KAKUTEI_YMD)] then　登録中止
            If (Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "") Then
                ' Same refusal rule as the normal update: a confirmed billing date on or after the
                ' close date in txtSimeYmd stops the save.
                Dim wKAKUTEI_YMD As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                Dim wSHIME_YMD2 As String = Com06.Com06_99toDD(Me.txtSimeYmd.Text)
                Dim wShime_YMD2_view As String = Com06.ToYMDFormat(Me.txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                If wKAKUTEI_YMD >= wSHIME_YMD2 Then
                    wErrMsg &= wShime_YMD2_view & "の請求確定済みのため、登録できません。"
                    Exit Sub
                End If
            End If

            '   請求済みの場合　注意メッセージ　※メッセージは連続して表示する。
            If (Trim(m_Seqsk.SEIQ_SIM_YMD) <> "") Then
                Dim wShime_YMD2 As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_SIM_YMD)
                Dim wSHIME_YMD As String = Com06.Com06_99toDD(m_UriOld.SIME_YMD)
                Dim wSHIME_YMD_view As String = Com06.ToYMDFormat(wSHIME_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                '***msg「前締」write
                Select Case wShime_YMD2
                    Case Is >= wSHIME_YMD
                        If (wShime_YMD2 = wSHIME_YMD) Then
                            '前締請求済みメッセージ
                            If (m_Seqsk.SEIQ_FL = 1) Then
                                If (m_Seqsk.SEK_PRN_FL = 0) Then
                                    wMsg &= wSHIME_YMD_view & "の請求締切済みです。" & vbCrLf &
                                            "（[はい]を押下した場合は、再度" & wSHIME_YMD_view & "の請求締切処理を行って下さい。）" & vbCrLf
                                Else
                                    wMsg &= wSHIME_YMD_view & "の請求締切済み、請求書発行済みです。" & vbCrLf &
                                            "（[はい]を押下した場合は、再度" & wSHIME_YMD_view & "の" &
                                                       "請求締切処理及び請求書発行を行って下さい。）" & vbCrLf
                                End If
                            Else
                                If (m_Seqsk.SEK_PRN_FL = 0) Then
                                    wMsg &= wSHIME_YMD_view & "の請求締切済みです。" & vbCrLf &
                                           "（[はい]を押下した場合は、再度" & wSHIME_YMD_view & "の請求締切処理を行って下さい。）" & vbCrLf
                                Else
                                    wMsg &= wSHIME_YMD_view & "の請求締切済み、請求書未発行です。" & vbCrLf &
                                           "（[はい]を押下した場合は、再度" & wSHIME_YMD_view & "の請求締切処理を行って下さい。）" & vbCrLf
                                End If
                            End If
                        Else
                            If (m_Seqsk.SEK_PRN_FL = 0) Then
                                wMsg &= wSHIME_YMD_view & "の請求締切済みです。" & vbCrLf &
                                         "（[はい]を押下した場合は、再度" & wSHIME_YMD_view & "の請求締切処理を行って下さい。）" & vbCrLf
                            Else
                                wMsg &= wSHIME_YMD_view & "の請求締切済みです。" & vbCrLf &
                                         "（[はい]を押下した場合は、再度" & wSHIME_YMD_view & "の請求締切処理及び請求書発行を行って下さい。）" & vbCrLf
                            End If
                        End If
                End Select

            End If

            '相違がある場合には、メッセージを出す。
            If (wMsg <> "") Then
                wMsg &= vbCrLf
            End If

            '転記済みの場合 - 赤黒伝票確認メッセージ
            If (m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi) Then
                wMsg &= "転記済みのデータを更新しようとしています。" & vbCrLf
                If (FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari) Then
                    wMsg &= "（[はい]を選択した場合は修正前赤伝と修正後黒伝を発行します。）" & vbCrLf
                Else
                    wMsg &= "（[はい]を選択した場合は会計データの修正もして下さい。）" & vbCrLf
                End If
                wMsg &= vbCrLf
            End If

            ' Same confirmation rule as the normal update: shown only when there is a warning,
            ' with No as the default.
            If wMsg <> "" Then
                wRtnYN = MessageBox.Show(wMsg & "この内容で更新してもよろしいですか？",
                                      C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If (wRtnYN <> System.Windows.Forms.DialogResult.Yes) Then
                    Exit Sub
                End If
            End If

            'バックグラウンド処理を伴う更新処理開始
            With m_BgKousin
                .Initialize()
                '実行する処理の固有情報を設定
                .TaskType = bgKousinType.DataUpdate_IkkatuZei      '一括税計算更新実行中
                .MntYmd = gcnnMain.GetSvrTime(False)
            End With

            'スレッドに対しキックとウエイトをかけて実行
            m_BgKick_WithWait.Initialize()
            bgwKousin.RunWorkerAsync()


            ' Set only after RunWorkerAsync returns, so a failed start is still reported by the
            ' Finally block.
            wCommitted = True

            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Sub
        Finally
            ' As in SubDataUpdate, every early exit is turned into an Err result with the
            ' collected message, and SubAfterKousinBtn is called here.
            If (wCommitted = False) Then
                'バックグラウンド処理を開始しなかった場合は、ここで後処理を実行
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataUpdate_IkkatuZei      '一括税計算更新実行中
                    .Result = bgKousinResult.Err
                    .ErrMsg = wErrMsg
                    .FocusRow = pFocusRow
                    .FocusCol = pFocusCol
                    .FocusCtl = pFocusCtl
                End With
                SubAfterKousinBtn()
            End If
        End Try

    End Sub

#End Region

End Class
