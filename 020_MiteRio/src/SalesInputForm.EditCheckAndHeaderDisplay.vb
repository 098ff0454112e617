' Checks a stored sales slip before it is shown for editing or deletion and fills the header from
' it, with helpers for header radio buttons, number labels and date-driven recalculation.
' ErrCheck_Edit_1 reloads operation settings, reads the slip into m_UriOld, works on its clone
' m_UriNew and loads the customer. It then narrows the shared m_GamenKyoka flags by closing date,
' input date range, numbering range, tax slip, transfer, customer status and mobile lock, warning
' each time. ResetKjnDate derives reference dates in m_KjnDate and recalculates only when they
' differ from m_PreVal. SetRadApprovalState clears some of the same m_GamenKyoka flags.
Option Explicit On

Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors.Fields

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

    'ｴﾗｰﾁｪｯｸ　編集時チェック
    Private Function ErrCheck_Edit_1(ByRef PO_FocusCtl As System.Windows.Forms.Control, _
                                     ByRef PO_ErrMsg As String, _
                                     Optional ByVal PI_IsQuickEdit As Boolean = False) As Integer

        'PI_IsQuickEdit True時（一覧画面からの修正・削除の場合）は、
        'エラーメッセージ内部での一覧画面再表示を行わない

        'PO_FocusCtl          :エラー時のフォーカスコントロール（OUT)
        'PO_ErrMsg            :エラーの場合のメッセージ
        '戻り値               :0  (チェック完了)
        '                      0以外 (エラー)
        '                               （処理が失敗した場合は、PO_ErrMsg　に理由を返す）

        ErrCheck_Edit_1 = -255

        ' The function returns -255 unless it reaches one of the two assignments of 0. Every Exit
        ' Try leaves -255 with PO_FocusCtl set to txtDenNo and, where this code writes one, a
        ' message in PO_ErrMsg.
        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '★★★ 運用情報を読み直す ★★★
            Call FK01_GetUnyoInfoComm(PO_ErrMsg)

            ' Both modes locate the slip by m_Target.DATA_NO, and only the normal mode insists on
            ' a typed slip number.
            If PI_IsQuickEdit = False Then
                '通常（変更処理）の場合は、伝票Noが必須
                If txtDenNo.Text = "" Then
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。"
                    Exit Try
                End If
            End If

            '該当する伝票のヘッダ情報を m_UriOld に読み込み
            Dim intCR As Integer = m_clsUri.GetOneDenpyo(m_Target.DATA_NO, m_UriOld, PO_ErrMsg, False)
            ' A result of 0 means the slip was found and 15 is treated as not found, with a
            ' message that differs by mode. Any other code fails and leaves PO_ErrMsg as it stands
            ' after the call.
            Select Case intCR
                Case 0
                    '該当レコード有り
                Case 15
                    PO_FocusCtl = txtDenNo
                    If PI_IsQuickEdit = True Then
                        PO_ErrMsg = _
                            "指定された売上伝票は既に削除されています。" + vbCrLf + _
                            "（売上データヘッダ　データNo[" & m_Target.DATA_NO & "]）"
                    Else
                        PO_ErrMsg = "入力された伝票Noは存在しません。"
                    End If
                    Exit Try
                Case Else
                    PO_FocusCtl = txtDenNo
                    Exit Try
            End Select

            ' The slip number box is overwritten with the slip's own number. Modified is cleared
            ' after each programmatic write here and below, so the control reports no user edit.
            If PI_IsQuickEdit = True Then
                '転記済み伝票修正時に1度一覧画面を再表示している為、
                '（一覧画面の場合、操作によっては入力伝票番号と表示されているデータ番号は一致しない）
                '再度入力された伝票番号で，指定された伝票番号のデータを表示する
                txtDenNo.Text = m_UriOld.DEN_NO
                txtDenNo.Modified = False
            End If

            '削除、または、更新データとして利用するのは、常にデータコピーの方
            m_UriNew = m_UriOld.Clone

            '表示用に使われるプロパティをセット
            With m_Target
                ' m_Target takes its header fields from the clone. m_UriOld keeps the values as
                ' read, and SetRadApprovalState later reads the approval date, approver and
                ' entering person from it.
                .JDATA_NO = m_UriNew.JDATA_NO
                .GENKAKE_FL = m_UriNew.GENKAKE_FL
                .TAX_PROC_FL = m_UriNew.TAX_PROC_FL
                .MEMO = m_UriNew.MEMO
                .SHIP_VIA = m_UriNew.SHIP_VIA
                .VESSEL_NAME = m_UriNew.VESSEL_NAME
            End With

            '（伝票毎単位に保持している項目）
            With m_UriNew
                '受注No
                OrderNoBox.Text = .JYU_NO
                OrderNoBox.Modified = False

                '得意先コード
                txtTokskCd.Text = .TOKSK_CD
                txtTokskCd.Modified = False

                '得意先名称１
                txtTokskNm1.Text = .TOKSK_NM1
                '得意先名称２
                txtTokskNm2.Text = .TOKSK_NM2

                '税処理区分
                SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
            End With

            '得意先マスタの読み込み(および仕込み作業)
            intCR = GetTokskStruct(m_UriNew.TOKSK_CD, m_UriNew.SEQSK_CD, MstDef.defFindSiyoKbn.All)
            Dim StrKeep1 As String
            Dim StrKeep2 As String
            ' The customer is loaded with SiyoKbn All, so customers not in use still load; their
            ' status is checked later and only narrows permissions. Code 15 here means the slip's
            ' customer is gone from the master. A tax type that differs from the customer's
            ' current one only triggers an information message; the slip's own type keeps driving
            ' the calculation.
            Select Case intCR
                Case 0
                    '取得OK
                    If m_Toksk.TAX_PROC_FL <> m_Target.TAX_PROC_FL Then
                        ' Both Select blocks map a tax processing type to its display name, with
                        ' any unlisted value shown as untaxed. StrKeep1 is the customer's current
                        ' type and StrKeep2 the slip's.
                        Select Case m_Toksk.TAX_PROC_FL
                            Case FKDef.genmTaxProcFl.SeiqSoto
                                StrKeep1 = "請求時外税"
                            Case FKDef.genmTaxProcFl.DenSoto
                                StrKeep1 = "伝票毎外税"
                            Case FKDef.genmTaxProcFl.DenUti
                                StrKeep1 = "伝票毎内税"
                            Case FKDef.genmTaxProcFl.DenMeisaiSoto
                                StrKeep1 = "明細毎外税"
                            Case Else
                                StrKeep1 = "不課税"
                        End Select

                        Select Case m_Target.TAX_PROC_FL
                            Case FKDef.genmTaxProcFl.SeiqSoto
                                StrKeep2 = "請求時外税"
                            Case FKDef.genmTaxProcFl.DenSoto
                                StrKeep2 = "伝票毎外税"
                            Case FKDef.genmTaxProcFl.DenUti
                                StrKeep2 = "伝票毎内税"
                            Case FKDef.genmTaxProcFl.DenMeisaiSoto
                                StrKeep2 = "明細毎外税"
                            Case Else
                                StrKeep2 = "不課税"
                        End Select

                        MessageBox.Show("【注意】" + vbCrLf + _
                                        "この伝票の税処理区分は " + StrKeep2 + " ですが、" + vbCrLf + _
                                        "得意先の税処理区分は " + StrKeep1 + " に変更されています。", _
                                        Me.C_GAMEN_NAME, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    '売上単価計算方式用構造体の設定
                    With m_FK08UriTnkArg
                        .TOKSK_CD = m_Toksk.CD
                        .TKA_SYURUI = m_Toksk.TKA_SYURUI
                        .TKA_KAKE_RATE = m_Toksk.TKA_KAKE_RATE
                        ' ZeiType follows the slip's stored tax type, not the customer's. Only
                        ' per-slip tax-inclusive gives Komi, and every other type, including
                        ' per-line and billing-time exclusive, gives Nuki.
                        If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                            '伝票毎内税
                            .ZeiType = FK08.FK08ZeiType.Komi
                        Else
                            '伝票毎内税以外
                            .ZeiType = FK08.FK08ZeiType.Nuki
                        End If
                        .TAX_HSU_FL = m_Toksk.TAX_HSU_FL
                        .KNG_HSU_FL = m_Toksk.KNG_HSU_FL
                        .TOKHIN_TANKA_KBN = gunyTOKHIN_TANKA_KBN
                    End With

                    '基準日付の設定
                    Call ResetKjnDate(m_UriNew.DEN_YMD, m_UriNew.HAIT_YMD, False, False, False, False)

                    '計算消費税伝票以外の場合、消費税情報を読み込み
                    If m_UriNew.DEN_NO <> 999999999 Then
                        ' ResetKjnDate was just called with all four flags False. It records the
                        ' reference dates and may refresh the rate box, but it recalculates no
                        ' detail line. Tax information is then pulled only for slips whose DEN_NO
                        ' is not 999999999, the value the comments mark as the calculated
                        ' consumption tax slip. A failure here stops the check.
                        intCR = PullOutTaxInfoFromBdList(PO_ErrMsg)
                        If intCR <> 0 Then
                            PO_FocusCtl = txtDenNo
                            Exit Try
                        End If
                    End If

                    ' The display is logged only after the header, customer and tax information
                    ' have all loaded. The checks that follow only clear permission flags and
                    ' never make the function fail.
                    FK01_WriteOpeLog("表示", _
                                     "売上No: " + txtDenNo.Text + ", " + _
                                     "得意先コード: " + txtTokskCd.Text + ", " + _
                                     "伝票日付: " + m_UriNew.DEN_YMD)

                Case Else
                    'DBアクセスエラーまたはレコード無し
                    PO_FocusCtl = txtDenNo
                    If intCR = 15 Then
                        PO_ErrMsg = _
                            "システムエラーです。" + vbCrLf + vbCrLf + _
                            "指定伝票の得意先コード（" + m_UriNew.TOKSK_CD + "）が得意先マスタから削除されているため、" + vbCrLf + _
                            "処理を続行できません"
                    End If
                    Exit Try
            End Select

            Dim strT As String

            '今回の運用上の締日を取得
            Dim strKakuteiYmd As String
            Dim strSimeYmd As String
            Dim strSimeYmdDisp As String
            ' The closing check runs only when the billing customer has a confirmed closing date.
            ' Both dates pass through Com06_99toDD and are compared as strings, so they must share
            ' one fixed-width format to order correctly.
            strT = Trim(m_Seqsk.SEIQ_KAKUTEI_YMD)
            If strT <> "" Then
                '締め確定済
                strKakuteiYmd = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD) '請求確定済として記録した締日
                strSimeYmd = Com06.Com06_99toDD(m_UriNew.SIME_YMD) '予定の締日
                strSimeYmdDisp = Com06.ToYMDFormat(strSimeYmd, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                ' A slip whose planned closing date is on or before the confirmed one becomes
                ' fully read-only. All six flags are cleared and 0 is returned at once, so the
                ' caller gets success and none of the later checks or warnings run.
                If strKakuteiYmd >= strSimeYmd Then
                    '請求確定済みの締日の伝票は変更できない
                    m_GamenKyoka.EditValue = False
                    m_GamenKyoka.RowAdd = False
                    m_GamenKyoka.RowIns = False
                    m_GamenKyoka.RowDel = False
                    m_GamenKyoka.RowMov = False
                    m_GamenKyoka.DbKousin = False
                    If PI_IsQuickEdit = True Then
                        MyBase.Show()
                    End If
                    MessageBox.Show(strSimeYmdDisp + "の請求確定済みのため、変更できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ErrCheck_Edit_1 = 0
                    Exit Try
                End If
            End If

            Dim blnT As Boolean

            'データアクセスモードとデータのステータスによる各不許可の設定
            Select Case m_Mode
                ' The editing modes apply the full set of checks, and only when the user has Edit
                ' authority. Any other mode is handled as deletion, where most checks clear only
                ' DbKousin.
                Case MyMode.EditingSlip, MyMode.EditCancelToSlipSearch
                    If m_Kengen.Edit = True Then

                        '入力可能年月日からの制御
                        '（入力可能年月日外の場合，項目入力不許可、行挿入不許可、行削除不許可）
                        If Trim(gunyINP_MIN_YMD) <> "" Then
                            ' Dates are compared as strings against the input window, and an empty
                            ' bound is skipped. The checks are independent, so a slip failing
                            ' several shows one warning per failure. No flag cleared here is set
                            ' back.
                            If gunyINP_MIN_YMD > m_UriNew.DEN_YMD Then
                                m_GamenKyoka.EditValue = False
                                m_GamenKyoka.RowAdd = False
                                m_GamenKyoka.RowIns = False
                                m_GamenKyoka.RowDel = False
                                m_GamenKyoka.RowMov = False
                                m_GamenKyoka.DbKousin = False
                                If PI_IsQuickEdit = True Then
                                    MyBase.Show()
                                End If
                                MessageBox.Show("指定されたデータは、入力可能年月日自(" + Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")未満のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                        If Trim(gunyINP_MAX_YMD) <> "" Then
                            If m_UriNew.DEN_YMD > gunyINP_MAX_YMD Then
                                m_GamenKyoka.EditValue = False
                                m_GamenKyoka.RowAdd = False
                                m_GamenKyoka.RowIns = False
                                m_GamenKyoka.RowDel = False
                                m_GamenKyoka.RowMov = False
                                m_GamenKyoka.DbKousin = False
                                If PI_IsQuickEdit = True Then
                                    MyBase.Show()
                                End If
                                MessageBox.Show("指定されたデータは、入力可能年月日至(" + Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")超のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If

                        '採番管理マスタからの制御
                        '（採番管理マスタに存在しない伝票番号の場合，項目入力（伝票Ｎｏ以外）不許可）
                        blnT = False
                        ' A MAX_NO of 0 means there is no upper bound. For example, MIN_NO 1000
                        ' with MAX_NO 1999 rejects DATA_NO 2000, while MIN_NO 1000 with MAX_NO 0
                        ' accepts 5000 and rejects 999.
                        If m_Saiban.MAX_NO <> 0 Then
                            If m_Saiban.MIN_NO > m_UriNew.DATA_NO OrElse m_UriNew.DATA_NO > m_Saiban.MAX_NO Then
                                blnT = True
                            End If
                        Else
                            If m_Saiban.MIN_NO > m_UriNew.DATA_NO Then
                                blnT = True
                            End If
                        End If
                        If blnT = True Then
                            m_GamenKyoka.EditValue = False
                            m_GamenKyoka.RowAdd = False
                            m_GamenKyoka.RowIns = False
                            m_GamenKyoka.RowDel = False
                            m_GamenKyoka.RowMov = False
                            m_GamenKyoka.DbKousin = False
                            If PI_IsQuickEdit = True Then
                                MyBase.Show()
                            End If
                            MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。" + vbCrLf + vbCrLf + _
                                            "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" + vbCrLf + _
                                            "　拠点間で採番範囲が重複しないように設定されています。）", _
                                            Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                        '運用設定「消費税伝票管理方法」の計算消費税伝票は行操作できない
                        If m_UriNew.DEN_NO = 999999999 Then
                            '行関連の操作禁止
                            m_GamenKyoka.RowAdd = False
                            m_GamenKyoka.RowIns = False
                            m_GamenKyoka.RowDel = False
                            m_GamenKyoka.RowMov = False
                            ' For the calculated tax slip, row operations are blocked in every
                            ' case. Value editing and saving are blocked as well only when
                            ' gunyUSE_ZEIDENPYU is NoUse.
                            If gunyUSE_ZEIDENPYU = FKDef.genmUseZeiDenpyu.NoUse Then
                                m_GamenKyoka.EditValue = False
                                m_GamenKyoka.DbKousin = False
                                If PI_IsQuickEdit = True Then
                                    MyBase.Show()
                                End If
                                MessageBox.Show("指定されたデータは請求時一括消費税データです。" + vbCrLf + _
                                                "現在の運用設定では、この画面で修正することはできません。", Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If

                        ' A transferred slip is locked unless gunyTENKIKYOKA_KBN is Ari.
                        If m_UriNew.TENSO_FL = FKDef.genmTensoFl.Sumi AndAlso _
                            gunyTENKIKYOKA_KBN <> FKDef.genmKyokaKbn.Ari Then
                            '転記制限中は修正できない
                            m_GamenKyoka.EditValue = False
                            m_GamenKyoka.RowAdd = False
                            m_GamenKyoka.RowIns = False
                            m_GamenKyoka.RowDel = False
                            m_GamenKyoka.RowMov = False
                            m_GamenKyoka.DbKousin = False
                            If PI_IsQuickEdit = True Then
                                MyBase.Show()
                            End If
                            MessageBox.Show("指定されたデータは転記済みのため、修正できません。", Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                        '得意先マスタのステータス区分が「使用する」の場合のみデータ更新できる
                        If m_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                            m_GamenKyoka.EditValue = False
                            m_GamenKyoka.RowAdd = False
                            m_GamenKyoka.RowIns = False
                            m_GamenKyoka.RowDel = False
                            m_GamenKyoka.RowMov = False
                            m_GamenKyoka.DbKousin = False
                            If PI_IsQuickEdit = True Then
                                MyBase.Show()
                            End If
                            MessageBox.Show("指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、修正できません。", Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                        ' SYU_LOCK_FL 1 blocks all six operations, and the delete branch repeats
                        ' the same check and message.
                        If m_UriNew.SYU_LOCK_FL = 1 Then
                            m_GamenKyoka.RowAdd = False
                            m_GamenKyoka.RowIns = False
                            m_GamenKyoka.RowDel = False
                            m_GamenKyoka.RowMov = False
                            m_GamenKyoka.EditValue = False
                            m_GamenKyoka.DbKousin = False
                            If PI_IsQuickEdit = True Then
                                MyBase.Show()
                            End If
                            MessageBox.Show("指定されたデータはモバイル端末にて出荷処理中す。" + vbCrLf + _
                                            "この画面で修正・削除することはできません。", Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                    End If
                ' Deletion needs only DbKousin, and this branch makes no authority check. The
                ' customer-status and mobile-lock checks below still clear all six flags and show
                ' the form in quick-edit mode, like the edit checks.
                Case Else
                    '削除時

                    '入力可能年月日からの制御
                    '（入力可能年月日外の場合，更新不許可）
                    If Trim(gunyINP_MIN_YMD) <> "" Then
                        If gunyINP_MIN_YMD > m_UriNew.DEN_YMD Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、入力可能年月日自(" + _
                                            Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + _
                                            ")未満のため、削除できません。", _
                                            Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                    If Trim(gunyINP_MAX_YMD) <> "" Then
                        If m_UriNew.DEN_YMD > gunyINP_MAX_YMD Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、入力可能年月日至(" + _
                                            Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + _
                                            ")超のため、削除できません。", _
                                            Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If

                    '採番管理マスタからの制御
                    blnT = False
                    ' As in the edit branch, the slip's DATA_NO is checked. A MAX_NO of 0 again
                    ' means there is no upper bound.
                    If m_Saiban.MAX_NO <> 0 Then
                        If m_Saiban.MIN_NO > m_UriNew.DATA_NO OrElse m_UriNew.DATA_NO > m_Saiban.MAX_NO Then
                            blnT = True
                        End If
                    Else
                        If m_Saiban.MIN_NO > m_UriNew.DATA_NO Then
                            blnT = True
                        End If
                    End If
                    If blnT = True Then
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、削除できません。" + vbCrLf + vbCrLf + _
                                        "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" + vbCrLf + _
                                        "　拠点間で採番範囲が重複しないように設定されています。）", _
                                        Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                    '運用設定「消費税伝票管理方法」の計算消費税伝票の場合
                    If m_UriNew.DEN_NO = 999999999 Then
                        ' In delete mode the calculated tax slip blocks only saving, and only when
                        ' gunyUSE_ZEIDENPYU is NoUse.
                        If gunyUSE_ZEIDENPYU = FKDef.genmUseZeiDenpyu.NoUse Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは請求時一括消費税データです。" + vbCrLf + _
                                            "現在の運用設定では、この画面で削除することはできません。", _
                                            Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If

                    If m_UriNew.TENSO_FL = FKDef.genmTensoFl.Sumi AndAlso _
                        gunyTENKIKYOKA_KBN <> FKDef.genmKyokaKbn.Ari Then
                        '転記制限中は削除できない
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは転記済みのため、削除できません。", _
                                        Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                    '得意先マスタのステータス区分が「使用する」の場合のみデータ更新できる
                    If m_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                        m_GamenKyoka.EditValue = False
                        m_GamenKyoka.RowAdd = False
                        m_GamenKyoka.RowIns = False
                        m_GamenKyoka.RowDel = False
                        m_GamenKyoka.RowMov = False
                        m_GamenKyoka.DbKousin = False
                        If PI_IsQuickEdit = True Then
                            MyBase.Show()
                        End If
                        MessageBox.Show("指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、削除できません。", _
                                        Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                    If m_UriNew.SYU_LOCK_FL = 1 Then
                        m_GamenKyoka.RowAdd = False
                        m_GamenKyoka.RowIns = False
                        m_GamenKyoka.RowDel = False
                        m_GamenKyoka.RowMov = False
                        m_GamenKyoka.EditValue = False
                        m_GamenKyoka.DbKousin = False
                        If PI_IsQuickEdit = True Then
                            MyBase.Show()
                        End If
                        MessageBox.Show("指定されたデータはモバイル端末にて出荷処理中す。" + vbCrLf + _
                                        "この画面で修正・削除することはできません。", Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
            End Select

            ' Reaching here returns 0 even when checks cleared permissions. The caller learns of
            ' those through m_GamenKyoka, not through the return value.
            ErrCheck_Edit_1 = 0

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this function, so the message names this class and
            ' function, and the return value stays -255.
            Dim objStack As StackTrace = New StackTrace()
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        objStack.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + _
                        objStack.GetFrame(0).GetMethod.Name
        End Try

    End Function


    ''' <summary>
    ''' Any value other than Cash or Mae selects the Kake button. When m_IsSkip_GenkakeFl is set,
    ''' all three buttons leave the tab order; TabStop is only ever switched off here.
    ''' </summary>
    Private Sub SetRadGenkakeFl(ByVal PI_GenkakeFl As FKDef.genmGenKakeFl)

        '現掛区分の表示
        Select Case PI_GenkakeFl
            Case FKDef.genmGenKakeFl.Cash
                radGenkakeFl_Cash.Checked = True
            Case FKDef.genmGenKakeFl.Mae
                radGenkakeFl_Mae.Checked = True
            Case Else
                radGenkakeFl_Kake.Checked = True
        End Select
        If m_IsSkip_GenkakeFl = True Then
            'フォーカスは移動させない
            radGenkakeFl_Kake.TabStop = False
            radGenkakeFl_Cash.TabStop = False
            radGenkakeFl_Mae.TabStop = False
        End If

    End Sub

    ''' <summary>
    ''' Save, Request and Back are stored in m_ApploverInfo.ApprovalFl as given. Every other state
    ''' is shown as approved, with the approval date and approver from m_UriOld, and is stored as
    ''' EndApprove.
    ''' </summary>
    Private Sub SetRadApprovalState(ByVal PI_ApprovalState As FKDef.genmApprovalFl)

        '承認状態の表示
        Select Case PI_ApprovalState

            Case FKDef.genmApprovalFl.Save
                radApproval_Save.Checked = True
                m_ApploverInfo.ApprovalFl = FKDef.genmApprovalFl.Save
                lblApprovalFl_Nm.Text = ""

            Case FKDef.genmApprovalFl.Request
                radApproval_Request.Checked = True
                m_ApploverInfo.ApprovalFl = FKDef.genmApprovalFl.Request
                lblApprovalFl_Nm.Text = ""

            Case FKDef.genmApprovalFl.Back
                radApproval_Back.Checked = True
                m_ApploverInfo.ApprovalFl = FKDef.genmApprovalFl.Back
                lblApprovalFl_Nm.Text = ""

            Case Else
                '承認済、最終承認済、その他
                radApproval_Approve.Checked = True
                lblApprovalFl_Nm.Text = "【承認日】" & _
                                        Com06.ToYMDFormat(m_UriOld.APPROVAL_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + _
                                        "  【承認者】" & m_UriOld.APPROVER_NM
                m_ApploverInfo.ApprovalFl = FKDef.genmApprovalFl.EndApprove

        End Select

        ' The Back and Approve buttons are disabled on every call, whatever the state.
        radApproval_Back.Enabled = False
        radApproval_Approve.Enabled = False

        'パネル内のボタンの使用可否
        If m_ApploverInfo.ApprovalFl >= FKDef.genmApprovalFl.Request Then
            '依頼済，申請待，承認済
            If gunyURI_APPROVAL_DENPYO = FKDef.genmApprovalDenpyoKbn.NoUse OrElse _
                (m_ApploverInfo.ApprovalFl = FKDef.genmApprovalFl.EndApprove And m_UriOld.APPROVER_CD = m_UriOld.TAN_CD) Then
                '運用設定上，承認処理を行わない
                '又は，入力した本人が承認作業する場合
                ChangeEnabled_Panel(pnlApprove, True)
            Else
                '自分以外の人が入力した伝票
                ChangeEnabled_Panel(pnlApprove, False)
                ' The branch test relies on the numeric order of genmApprovalFl. The panel stays
                ' usable when approval is not in use, or when the slip is finally approved and its
                ' approver code equals its TAN_CD. Otherwise the panel is disabled and five edit
                ' flags are cleared, while DbKousin keeps whatever the earlier checks left.
                m_GamenKyoka.EditValue = False
                m_GamenKyoka.RowAdd = False
                m_GamenKyoka.RowIns = False
                m_GamenKyoka.RowDel = False
                m_GamenKyoka.RowMov = False
            End If
        ElseIf m_ApploverInfo.ApprovalFl = FKDef.genmApprovalFl.Back Then
            '差戻済
            ChangeEnabled_Panel(pnlApprove, True)
            ' A returned slip keeps the approval panel usable, but its values and rows cannot be
            ' changed.
            m_GamenKyoka.EditValue = False
            m_GamenKyoka.RowAdd = False
            m_GamenKyoka.RowIns = False
            m_GamenKyoka.RowDel = False
            m_GamenKyoka.RowMov = False
        Else
            '以外
            ChangeEnabled_Panel(pnlApprove, True)
        End If

        ' As with the cash/credit buttons, TabStop is only switched off here.
        If m_IsSkip_ApprovalState = True Then
            'フォーカスは移動させない
            radApproval_Save.TabStop = False
            radApproval_Request.TabStop = False
            radApproval_Back.TabStop = False
            radApproval_Approve.TabStop = False
        End If
    End Sub

    '数量、金額項目（ラベル）へのセット
    Private Sub SetNumericLabelText(ByVal PI_Label As System.Windows.Forms.Label, ByVal PI_Value As Object)

        ' A Nothing label is ignored. Negative numbers are drawn red and all others black. A
        ' non-numeric value leaves the text empty.
        If PI_Label Is Nothing = False Then
            With PI_Label
                If IsNumeric(PI_Value) AndAlso CDec(PI_Value) < 0 Then
                    .ForeColor = Color.Red
                Else
                    .ForeColor = Color.Black
                End If

                .Text = ""
                If IsNumeric(PI_Value) Then
                    ' The label is picked by Name. The margin label uses CInt, which rounds halves
                    ' to even, so 12.5 shows 12% and 13.5 shows 14%. The foreign total uses the
                    ' selected currency's KIN_KETA decimals, so KIN_KETA 2 turns 1234.5 into
                    ' 1,234.50. CurrencyCombo must therefore have a selection. Every other label
                    ' gets whole numbers with thousands separators.
                    Select Case PI_Label.Name
                        Case Me.lblArariRitu.Name
                            .Text = CStr(CInt(PI_Value)) & "%"
                        Case Me.TotalForeignLabel.Name
                            If _currencyList(CurrencyCombo.SelectedIndex).KIN_KETA = 0 Then
                                .Text = Format(CDec(PI_Value), "#,##0")
                            Else
                                .Text = Format(CDec(PI_Value), "#,##0." & New String("0"c, _currencyList(CurrencyCombo.SelectedIndex).KIN_KETA))
                            End If
                        Case Else
                            .Text = Format(CDec(PI_Value), "#,##0")
                    End Select
                End If

            End With
        End If

    End Sub


    '伝票日付 PI_DenYmd、配達日付 PI_HaitYmd から以下の基準日付を更新する
    'm_KjnDate.TaxKjnYmd
    'm_KjnDate.RateKjnYmd
    'm_KjnDate.GenkaKjnYmd
    'm_KjnDate.ZaikoKjnYmd
    '    m_KjnDate.TaxKjnYmd、m_KjnDate.GenkaKjnYmd を m_PreVal.TaxKjnYmd、m_PreVal.GenkaKjnYmd　と
    '    比較し、変更されていれば、
    '    PI_ResetZeirit_AllLine = True 　の場合、全ての明細行に対し、消費税率を取得し直す
    '    PI_ResetGentnk_AllLine = True 　の場合、全ての明細行に対し、原単価を取得し直す
    '    m_KjnDate.RateKjnYmd を m_PreVal.RateKjnYmd　と比較し、
    '    変更されていれば、為替レートを取得し、表示中のレートと異なる場合、
    '    PI_ResetGaiTankaAndGaiKin_AllLine = True なら全明細行の外貨単価、外貨金額を再計算する
    Private Sub ResetKjnDate(ByVal PI_DenYmd As String, _
                             ByVal PI_HaitYmd As String, _
                             Optional ByVal PI_ResetZeirit_AllLine As Boolean = True, _
                             Optional ByVal PI_ResetGaiTankaAndGaiKin_AllLine As Boolean = True, _
                             Optional ByVal PI_ResetGentnk_AllLine As Boolean = True, _
                             Optional ByVal PI_RefreshGenZaiko As Boolean = True)
        'PI_DenYmd                  :伝票日付
        'PI_HaitYmd                 :配達日付
        'PI_ResetZeirit_AllLine     :消費税率付け替え処理を行うか(省略可)
        'PI_ResetGaiTankaAndGaiKin_AllLine :外貨単価、外貨金額の再計算を行うか(省略可)
        'PI_ResetGentnk_AllLine    :原単価取得処理を行うか(省略可)

        Dim strSysErrMsg As String = ""

        '消費税率の取得対象日付
        Dim strTaxYmd As String = ""
        '商品原単価の取得対象日付
        Dim strGenkaYmd As String = ""

        '消費税率、原単価が変更されたか
        Dim blnAnythingChanged_Zeirt_Gentnk As Boolean = False

        ' Inputs are trimmed first, so blank dates fall back to StartUpSysYmd. The tax, rate and
        ' cost dates all follow the slip date. The stock date uses the delivery date only when
        ' gunyZAIKO_KJN is HaitYmd and a delivery date exists; otherwise it uses the slip date,
        ' then the start-up date.
        Try
            PI_DenYmd = PI_DenYmd.Trim
            PI_HaitYmd = PI_HaitYmd.Trim

            With m_KjnDate
                '消費税率取得の基準日付は当該伝票の伝票日付
                If PI_DenYmd <> "" Then
                    .TaxKjnYmd = PI_DenYmd
                Else
                    .TaxKjnYmd = .StartUpSysYmd
                End If

                '為替レート取得の基準日付は当該伝票の伝票日付
                If PI_DenYmd <> "" Then
                    .RateKjnYmd = PI_DenYmd
                Else
                    .RateKjnYmd = .StartUpSysYmd
                End If

                '原単価取得の基準日付は、 当該伝票の伝票日付を使用する
                If PI_DenYmd <> "" Then
                    .GenkaKjnYmd = PI_DenYmd
                Else
                    .GenkaKjnYmd = .StartUpSysYmd
                End If

                '在庫基準日付
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd AndAlso PI_HaitYmd <> "" Then
                    .ZaikoKjnYmd = PI_HaitYmd
                Else
                    If PI_DenYmd <> "" Then
                        .ZaikoKjnYmd = PI_DenYmd
                    Else
                        .ZaikoKjnYmd = .StartUpSysYmd
                    End If
                End If

            End With

            ' m_PreVal is updated whenever a date differs, even when the matching flag is False,
            ' so each change is consumed once. For example, ErrCheck_Edit_1 calls with all flags
            ' False and records the slip's dates. A later call with flags True and the same slip
            ' date leaves strTaxYmd and strGenkaYmd empty, and nothing is recalculated.
            If m_PreVal.TaxKjnYmd <> m_KjnDate.TaxKjnYmd Then
                'PI_DenYmd changed
                m_PreVal.TaxKjnYmd = m_KjnDate.TaxKjnYmd
                If PI_ResetZeirit_AllLine = True Then strTaxYmd = m_KjnDate.TaxKjnYmd
            End If

            If m_PreVal.GenkaKjnYmd <> m_KjnDate.GenkaKjnYmd Then
                'PI_DenYmd changed
                m_PreVal.GenkaKjnYmd = m_KjnDate.GenkaKjnYmd
                If PI_ResetGentnk_AllLine = True Then strGenkaYmd = m_KjnDate.GenkaKjnYmd
            End If

            ' ResetZeiritAndGentanka_AllLine is called only when at least one date is set, with an
            ' empty string for the other. A positive return marks the totals for refreshing at the
            ' end.
            If strTaxYmd <> "" OrElse strGenkaYmd <> "" Then
                If Me.ResetZeiritAndGentanka_AllLine(strTaxYmd, strGenkaYmd) > 0 Then
                    '表示値が再計算されている可能性あり
                    blnAnythingChanged_Zeirt_Gentnk = True
                End If
            End If

            If m_PreVal.RateKjnYmd <> m_KjnDate.RateKjnYmd Then
                m_PreVal.RateKjnYmd = m_KjnDate.RateKjnYmd
                '再計算処理
                '伝票の通貨が邦貨以外の場合のみレートを取得し直す
                If CurrencyCombo.SelectedIndex <> m_nTukaIdx_Jpy Then
                    ' The rate is fetched only for a non-yen currency, by currency text and rate
                    ' reference date. It replaces txtRate only when the box already holds a
                    ' different value, so an empty box stays empty. The box is updated regardless
                    ' of the flag, while line amounts are recalculated only when the flag allows
                    ' it.
                    Dim decNew As Decimal = MDL_FK25.FK25_GetRate(Me.CurrencyCombo.SelectedItem.Text, m_KjnDate.RateKjnYmd)
                    If txtRate.Value IsNot Nothing AndAlso CDec(txtRate.Value) <> decNew Then
                        txtRate.Value = decNew
                        txtRate.Modified = False
                        If PI_ResetGaiTankaAndGaiKin_AllLine = True Then
                            Me.ResetGaiTankaAndGaiKin_AllLine(Me.CurrencyCombo.SelectedIndex, decNew, False)
                        End If
                    End If
                End If
            End If

            '再表示
            If blnAnythingChanged_Zeirt_Gentnk = True Then
                ' Totals are redrawn only after a tax rate or cost price change; a rate change
                ' alone does not trigger this call.
                Me.RefreshTotal(-1)
            End If

        Catch ex As Exception
            Dim objStack As StackTrace = New StackTrace()
            strSysErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        objStack.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + _
                        objStack.GetFrame(0).GetMethod.Name
        Finally
            ' Exceptions are shown as a message here instead of reaching the caller.
            If strSysErrMsg <> "" Then
                MessageBox.Show(strSysErrMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
