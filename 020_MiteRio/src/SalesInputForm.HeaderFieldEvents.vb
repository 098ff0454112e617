Option Strict On
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports LornefenCmnFunc.StrFunc
Imports LornefenCmnFunc.DateFunc
Imports MiteRio.SpdComm2

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

    '---------------------------------------------------------------------------------
    '　機能：得意先債権情報を返す関数
    '　引数：PI_ShowUtiwake                : 内訳画面表示有無(IN)
    '　　　  PO_usrSaiken                  : 債権情報(OUT) (省略可能)
    '　戻値：0            ：  正常
    '　　　：0以外        ：  エラー
    '---------------------------------------------------------------------------------
    Private Function GetSaikenInfo(ByVal PI_ShowUtiwake As Boolean, _
                                   Optional ByRef PO_usrSaiken As FK20.typFK20Saiken = Nothing) As Integer

        ' The function returns -255 unless every step succeeds. Only the assignment near the end
        ' sets 0, so a failed calculation or an exception leaves -255.
        GetSaikenInfo = -255

        Dim strErrInfo As String = ""
        Dim frmUri As FRM_FK20_URI = Nothing
        Dim mySaiken As FK20.typFK20Saiken

        Try

            '債権情報の初期化
            mySaiken = New FK20.typFK20Saiken
            mySaiken.Initialize_Joken()

            '施英コードの退避
            mySaiken.SeqskCd = m_Seqsk.SEQSK_CD
            mySaiken.SeqskRm = m_Seqsk.SEQSK_RM
            '相手内部(相殺)コード
            mySaiken.SousaiSirskCd = m_Seqsk.SOUSAI_SIRSK_CD

            mySaiken.JogaiJDataNo = 0                           '除くデータNO
            ' The slip being edited is left out by its own DATA_NO. Its amounts come from the
            ' on-screen tax-rate totals added below, and only when PostedCheckBox is checked.
            mySaiken.JogaiUriDataNo = m_Target.DATA_NO          '除くデータNO
            mySaiken.JogaiNykDataNo = 0                         '除くデータNO

            '予算終端情報
            mySaiken.YSN_T_DAY = m_Seqsk.YSN_T_DAY              '日付
            mySaiken.YSN_T_GAK = m_Seqsk.YSN_T_GAK              '金額
            mySaiken.YSN_R_DAY = m_Seqsk.YSN_R_DAY              '日付
            mySaiken.YSN_R_GAK = m_Seqsk.YSN_R_GAK              '金額

            '得意先情報
            mySaiken.TAX_HSU_FL = m_Toksk.TAX_HSU_FL            '消費税端数処理区分

            '債権情報の取得
            If FK20.CalcTokskSaiken(Me.txtDenYmd.Text, mySaiken, strErrInfo) <> 0 Then

                ' Exit Try jumps to Finally, which shows this message. The out parameter stays
                ' unwritten and the return value stays -255.
                strErrInfo = "得意先債権情報の失敗しました。" & vbCrLf & vbCrLf & strErrInfo
                Exit Try
            End If

            ' The balance starts from UrikkZan_Other. This slip's totals are added only for a
            ' credit (Kake) slip with PostedCheckBox checked. A cash slip adds to neither balance.
            mySaiken.UrikkZan = mySaiken.UrikkZan_Other
            '本日発生残高を足す
            If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Kake AndAlso Me.PostedCheckBox.Checked Then
                ' Outer tax (Soto) adds ZEI plus ZEIOFF for each rate; any other mode adds
                ' IKKATUZEI plus ZEIOFF. For example, rows {ZEI 80, ZEIOFF 1000} and {ZEI 100,
                ' ZEIOFF 1000} add 2180. An empty g_TotalByZeirit adds nothing.
                For ii As Integer = 0 To g_TotalByZeirit.Count - 1
                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.Soto Then

                        mySaiken.UrikkZan += g_TotalByZeirit(ii).ZEI + g_TotalByZeirit(ii).ZEIOFF
                    Else

                        mySaiken.UrikkZan += g_TotalByZeirit(ii).IKKATUZEI + g_TotalByZeirit(ii).ZEIOFF
                    End If
                Next
            End If
            ' This must come after the loop so that UrikkSaiken includes this slip's amounts.
            mySaiken.UrikkSaiken = mySaiken.UrikkZan + mySaiken.MiotiUkete

            ' This is the same rule as for UrikkZan, but for an advance (Mae) slip. GENKAKE_FL
            ' holds one value, so at most one of the two loops runs.
            mySaiken.MukeZan = mySaiken.MukeZan_Other
            '本日発生残高を足す
            If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Mae AndAlso Me.PostedCheckBox.Checked Then
                For ii As Integer = 0 To g_TotalByZeirit.Count - 1
                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.Soto Then

                        mySaiken.MukeZan += g_TotalByZeirit(ii).ZEI + g_TotalByZeirit(ii).ZEIOFF
                    Else

                        mySaiken.MukeZan += g_TotalByZeirit(ii).IKKATUZEI + g_TotalByZeirit(ii).ZEIOFF
                    End If
                Next
            End If
            ' 3.	純売掛金債権残高 　売掛金債権残高 － 回収債務 － 精算業務の売掛金債権残高合計
            mySaiken.JunUrikkSaiken = mySaiken.UrikkSaiken - mySaiken.KaikkSaimu - mySaiken.MukeZan
            ' 4.	営業債券債務　 純売掛金債権残高 ＋ 受領書残高  'V4.8.0.1 Mod 20180607 印紙税対応：追加
            If Me.PostedCheckBox.Checked Then
                '表示行のうち、入力済み(高欄移動にて入力内容をコミット済み)のものを対象として受領書残高を算出し減じる。
                With Me.spd1_Main
                    ' Each record spans DanSuu spreadsheet rows, so the loop steps by DanSuu, and
                    ' the last DanSuu rows are never read. For example, with DanSuu 2 and RowCount
                    ' 10, ii takes 0, 2, 4 and 6, and rows 8 and 9 are not visited. DanSuu must be
                    ' above zero, because Step 0 never ends.
                    For ii As Integer = 0 To .RowCount - 1 - m_SpdInfo.DanSuu Step m_SpdInfo.DanSuu
                        Dim tmpKbn = SpdComm.GetCellValue_Boolean(spd1_Main, (m_SpdInfo.Fld(fldId.DelChk).Dan + ii), m_SpdInfo.Fld(fldId.DelChk).Retu)
                        Dim uriDataNo = SpdComm.GetCellValue_Integer(spd1_Main, (m_SpdInfo.Fld(fldId.JDATA_NO).Dan + ii), m_SpdInfo.Fld(fldId.JDATA_NO).Retu)
                        ' Only rows whose Fld(fldId.DelChk) flag is False and whose Fld(fldId.JDATA_NO) number is not 0
                        ' reduce JyuZan. Every other row is skipped.
                        If tmpKbn = False AndAlso uriDataNo <> 0 Then
                            ' wkZanGak starts at 0 for each row, so only that row's Fld(fldId.ZEIOFF) plus
                            ' Fld(fldId.ZEI) is taken off. For example, 3000 plus 1000 lowers JyuZan by
                            ' 4000.
                            Dim wkZanGak As Decimal = 0  'V4.8.0.2 Add
                            wkZanGak = wkZanGak + SpdComm.GetCellValue_Decimal(spd1_Main, (m_SpdInfo.Fld(fldId.ZEIOFF).Dan + ii), m_SpdInfo.Fld(fldId.ZEIOFF).Retu)   'V4.8.0.2 Add
                            wkZanGak = wkZanGak + SpdComm.GetCellValue_Decimal(spd1_Main, (m_SpdInfo.Fld(fldId.ZEI).Dan + ii), m_SpdInfo.Fld(fldId.ZEI).Retu)   'V4.8.0.2 Add
                            mySaiken.JyuZan -= wkZanGak     'V4.8.0.2 Mod
                        End If
                    Next
                End With
            End If
            ' This must run after the JyuZan loop above. For example, UrikkSaiken 120000,
            ' KaikkSaimu 20000 and MukeZan 30000 give JunUrikkSaiken 70000. JyuZan 10000, less
            ' 4000 from the rows, gives 6000, so EigyoSaiken is 76000.
            mySaiken.EigyoSaiken = mySaiken.JunUrikkSaiken + mySaiken.JyuZan

            ' The breakdown dialog is modal and shown only on request. The figures are returned
            ' either way.
            If PI_ShowUtiwake = True Then

                ' 売掛金・未収金内訳画面の表示
                ' displays the details of accounts receivables, revenues due and the like on the screen 
                frmUri = New FRM_FK20_URI(mySaiken)

                ' The system displays the current page as modal and enters the valid state.
                '現在のページを、モーダルで表示して有効な状態にする
                frmUri.ShowDialog(Me)

                ' Releases resources of the displayed component.
                '表示しているコンポーネントの資源を解放する
                frmUri.Dispose()
                ' Setting the form to Nothing after Dispose keeps Finally from disposing it a
                ' second time.
                frmUri = Nothing
            End If

            ' 債権情報の取得
            PO_usrSaiken = mySaiken.Clone()

            ' The function reaches here only when nothing above threw. PO_usrSaiken was given a
            ' clone just before, so it is written only on success.
            GetSaikenInfo = 0

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is this method. Its type and name are appended to the
            ' message.
            Dim currentMethod As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            strErrInfo = ex.Message & vbCrLf & vbCrLf & currentMethod.ReflectedType.ToString & vbCrLf & currentMethod.Name

        Finally

            ' If ShowDialog threw, the breakdown form is still alive here. Errors from Dispose are
            ' swallowed so the message below is still shown.
            If frmUri IsNot Nothing Then

                Try

                    ' Releases resources of the displayed component.
                    '表示しているコンポーネントの資源を解放する
                    frmUri.Dispose()
                    frmUri = Nothing

                Catch ex As Exception

                End Try
            End If

            ' A non-empty strErrInfo means either a failed calculation or an exception. An empty
            ' string means success, and no message is shown.
            If strErrInfo <> "" Then

                MessageBox.Show(strErrInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    '---------------------------------------------------------------------------------
    '　機能： 担当者CDテキスト キー押し条件処理
    '　引数： sender                       : イベントの発生元
    '　　　： e                            : イベントデータを格納しているオブジェクト
    '　戻値：なし
    '---------------------------------------------------------------------------------
    Private Sub txtTanCd_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles txtTanCd.KeyDown

        ' Enter and Space only move the focus. F4 also opens the search. Any other key exits
        ' without setting Handled.
        Select Case e.KeyCode    'キーコード

            Case Keys.Enter, Keys.Space    'Enter, Space

            Case Keys.F4    'F4

                'Read/Write可能の場合のみ実行
                If txtTanCd.ReadOnly = True Then

                    Exit Sub
                End If

                'キーイベント
                e.Handled = True

                '担当者CD検索
                If FK02_Search_Tanto(txtTanCd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", m_sKnskInitJigyouCd) <> 0 Then
                    ' A cancelled or failed search leaves e.Handled True and the focus unchanged.
                    Exit Sub
                End If

                'コードの変更があれば、更新ボタンを押せる状態に
                'If it has the change in code, changes the state to one in which an update button can be pushed
                If txtTanCd.Text <> gusrFK02_Tanto.TAN_CD Then

                    ' The comparison must come before Text is overwritten, or no change would ever
                    ' be detected.
                    ChangeKosinBtnStateToCanUse()
                End If

                '担当者情報の退避
                m_Tanto = gusrFK02_Tanto
                'データの表示
                'data is displayed
                With m_Tanto

                    Me.txtTanCd.Text = .TAN_CD
                    ' Modified is cleared before Validating is called, so that call returns at
                    ' once and does not repeat the lookup.
                    Me.txtTanCd.Modified = False
                    Me.lblTanRm.Text = .TAN_RM          'V4.8.0.1 Mod 20180612
                    Me.lblJigyouRm.Text = .JIGYOU_RM    'V4.8.0.1 Mod 20180612
                End With
                txtTanCd_Validating(Me.txtTanCd, Nothing)

            Case Else

                Exit Sub
        End Select

        'キーイベント
        e.Handled = True

        'Set focus to next control
        Call SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), Not e.Shift, CType(sender, System.Windows.Forms.Control).TabStop, True)
    End Sub

    '---------------------------------------------------------------------------------
    '　機能:  担当者CDテキスト Validatingコード
    '　引数:  sender                       : イベントの発生元
    '　　　 : e                            : イベントデータを格納しているオブジェクト
    '　戻値:  なし
    '---------------------------------------------------------------------------------
    Private Sub txtTanCd_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTanCd.Validating

        If Me.txtTanCd.Modified = False Then

            Exit Sub
        End If


        ' Has data been entered? 
        If Me.txtTanCd.Text <> "" Then

            '担当者CD検索
            If FK02_Search_Tanto(Me.txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "") = 0 Then

                'データの表示
                m_Tanto = gusrFK02_Tanto
                With m_Tanto

                    Me.txtTanCd.Text = .TAN_CD
                    Me.lblTanRm.Text = .TAN_RM
                    Me.lblJigyouRm.Text = .JIGYOU_RM    'V4.8.2.1 Mod 20190521
                    ' When approval is in use, a valid staff code resets the approval state to
                    ' Save and clears the approver. An unknown or blank code does not.
                    If gunyURI_APPROVAL_DENPYO = FKDef.genmSiyoKbn.SiyoOn Then
                        Call SetRadApprovalState(FKDef.genmApprovalFl.Save)
                        Me.lblApprovalFl_Nm.Text = ""
                        m_ApploverInfo.ApproverCd = ""
                    End If
                End With
            Else
                ' m_Tanto is cleared as well as the screen, so nothing later reads the previous
                ' staff member.
                m_Tanto.Initialize()
                'If there is not code in DB, The system displays the code and the abbreviated title with space, 
                'and releases the focus after making the state in which an error is generated. 
                'The error message is displayed in Validated events.
                'DBに存在しないコードの時はコードと略称にスペースを表示してエラーが発生する状態にしてフォーカスを外す
                'エラーメッセージはValidatedイベントで表示される
                Me.txtTanCd.Text = ""
                Me.lblTanRm.Text = ""
                Me.lblJigyouRm.Text = ""
            End If
        Else
            m_Tanto.Initialize()
            ' All the entries in a key item field are blank. 
            Me.txtTanCd.Text = ""
            Me.lblTanRm.Text = ""
            Me.lblJigyouRm.Text = ""
        End If

        ' Clearing Modified keeps later focus changes without edits from repeating the lookup.
        Me.txtTanCd.Modified = False
    End Sub

    '---------------------------------------------------------------------------------
    '　機能 :    課税区分/消費税 ボタンクリック
    '　引数 :    sender                   : イベントの発生元
    '　　   :    e                        : イベントデータを格納しているオブジェクト
    '　戻り値 :  なし
    '---------------------------------------------------------------------------------
    Private Sub btnChangeTaxProcFl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim strErr As String = ""
        Dim oldTaxProcFl As FKDef.genmTaxProcFl
        Dim frm As FRM_D11_009 = Nothing
        Dim bErr As Boolean = False

        Try
            ' The previous mode is kept so that RefreshHdAndBd_on_TaxProcFlChanged can recalculate
            ' from it.
            oldTaxProcFl = m_Target.TAX_PROC_FL

            '課税区分／消費税額処理選択画面へ渡すための得意先情報の締め区分を設定
            g_nSimeType = m_Toksk.SIME_TYPE

            ' The tax dialog reads and returns its values through g_nTaxProcFl and g_nSimeType, so
            ' both must be set before ShowDialog.
            g_nTaxProcFl = m_Target.TAX_PROC_FL
            frm = New FRM_D11_009
            frm.ShowDialog(Me)

            'データレコードの照会をして、変更個所があれば更新する
            'To ask the data record, it updates when there are changed parts
            If frm.DialogResult = DialogResult.OK Then

                ' The record changes only when the dialog returns OK and the mode differs.
                If g_nTaxProcFl <> m_Target.TAX_PROC_FL Then

                    'データレコードに値を反映させる
                    'Make the value reflect in the data record
                    m_Target.TAX_PROC_FL = g_nTaxProcFl

                    'コードの変更があれば、更新ボタンを押せる状態に
                    'If it has the change in code, changes the state to one in which an update button can be pushed
                    ChangeKosinBtnStateToCanUse()

                    ' SPREADの表示を更新する.(e.g.再計算)
                    If RefreshHdAndBd_on_TaxProcFlChanged(oldTaxProcFl, strErr) <> 0 Then

                        ' Exit Sub still runs Finally. There the dialog is disposed, the screen is
                        ' put into InitErr, and the restart message is shown. An exception sets
                        ' only strErr, so it shows the error without InitErr.
                        bErr = True
                        Exit Sub
                    End If
                End If
            End If

            ' This runs on the normal path only. Setting Nothing keeps Finally from disposing
            ' again.
            frm.Dispose()
            frm = Nothing
        Catch ex As Exception
            Dim currentMethod As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            strErr = ex.Message & vbCrLf & vbCrLf & currentMethod.ReflectedType.ToString & vbCrLf & currentMethod.Name
        Finally

            If frm IsNot Nothing Then
                Try
                    frm.Dispose()
                    'メモリの即時開放に備える.
                    'Preparing for the immediate release of memory
                    frm = Nothing
                Catch ex As Exception
                    '例外を無視する
                End Try
            End If

            ' The screen mode is reset before the messages are shown.
            If bErr Then
                ' 画面表示初期状態に戻して終了 
                Call SubChangeMode(MyMode.InitErr)
            End If

            If strErr <> "" Then
                MessageBox.Show(strErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If bErr Then
                MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" & vbCrLf &
                    "メニューから再度この画面を呼び出して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '---------------------------------------------------------------------------------
    '　機能： 納入先コードテキスト キー押し条件処理
    '　引数： sender                       : イベントの発生元
    '　　　： e                            : イベントデータを格納しているオブジェクト
    '　戻値：なし
    '---------------------------------------------------------------------------------
    Private Sub txtNounyuCd_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles txtNounyuCd.KeyDown

        ' Search conditions are rebuilt on each key press, so no filter carries over.
        Dim nounyuKnskInitJoken As New typNounyuKnskInitJoken                   'V4.6.0.2 Add 2019/02/20

        Select Case e.KeyCode    'キーコード

            Case Keys.Enter, Keys.Space  'Enter, Space

            Case Keys.F4    'F4

                'Read/Write可能の場合のみ実行
                If txtNounyuCd.ReadOnly = True Then

                    Exit Sub
                End If

                'キーイベント
                e.Handled = True

                '納入先検索
                nounyuKnskInitJoken.Initialize()                             'V4.6.0.2 Add 2019/02/20
                ' The F4 search is narrowed by the staff member's JIGYOU_CD or by the customer
                ' code, depending on gunyKNSK_INIT_URI_NOUNYU. Any other setting leaves both
                ' conditions as initialized.
                If gunyKNSK_INIT_URI_NOUNYU = FKDef.genmKnskInitUriNounyu.TanJigyou Then
                    nounyuKnskInitJoken.JigyouCd = m_Tanto.JIGYOU_CD                 '担当者の事業所を条件にセット
                ElseIf gunyKNSK_INIT_URI_NOUNYU = FKDef.genmKnskInitUriNounyu.Toksk Then
                    nounyuKnskInitJoken.TokskCd = txtTokskCd.Text                    '得意先を条件にセット
                End If
                ' The typed text is passed to the search window through gusrFK02_NounyuCdTop
                ' before the search opens.
                gusrFK02_NounyuCdTop = txtNounyuCd.Text
                If FK02_Search_Nounyusaki(nounyuKnskInitJoken.TokskCd, Me.txtNounyuCd.Text, True, FK02.FK02Siyokbn.SiyoOn, nounyuKnskInitJoken.JigyouCd) <> 0 Then
                    Exit Sub
                End If

                'コードの変更があれば、更新ボタンを押せる状態に
                'If it has the change in code, changes the state to one in which an update button can be pushed
                If Me.txtNounyuCd.Text <> gusrFK02_Nounyu.NOUNYU_CD Then

                    ChangeKosinBtnStateToCanUse()
                End If

                '納入先情報の退避
                With gusrFK02_Nounyu

                    Me.txtNounyuCd.Text = .NOUNYU_CD
                    Me.txtNounyuCd.Modified = False

                    '表示の設定
                    Me.txtNounyuNm1.Text = .NOUNYU_NM1
                    Me.txtNounyuNm2.Text = .NOUNYU_NM2
                    Me.txtPostNo.Text = .POST_NO
                    Me.txtAdr1.Text = .ADR1
                    Me.txtAdr2.Text = .ADR2

                    Me.txtTelNo.Text = .TELNO
                    Me.FaxBox.Text = .FAXNO
                    ' Adr3, Adr4 and Gotantou are filled only for overseas customers. Otherwise
                    ' they keep whatever they showed before.
                    If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then   '海外フラグが「海外」の時

                        Me.txtAdr3.Text = .ADR3
                        Me.txtAdr4.Text = .ADR4
                        Me.txtNounyuGotantou.Text = .GOTANTOU
                    End If
                End With

            Case Else

                Exit Sub
        End Select

        'キーイベント
        e.Handled = True

        'Set focus to next control
        Call SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), Not e.Shift, CType(sender, System.Windows.Forms.Control).TabStop, True)
    End Sub


    '---------------------------------------------------------------------------------
    '　機能:  納入先コードテキスト Validatingコード
    '　引数:  sender                       : イベントの発生元
    '　　　 : e                            : イベントデータを格納しているオブジェクト
    '　戻値:  なし
    '---------------------------------------------------------------------------------
    Private Sub txtNounyuCd_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNounyuCd.Validating

        If Me.txtNounyuCd.Modified = False Then

            Exit Sub
        End If

        ' Unlike F4, this lookup passes no customer or JIGYOU_CD, so a typed code is not narrowed.
        If Me.txtNounyuCd.Text <> "" Then

            '納入先検索
            If FK02_Search_Nounyusaki("", Me.txtNounyuCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "") = 0 Then

                'データの表示
                With gusrFK02_Nounyu

                    Me.txtNounyuCd.Text = .NOUNYU_CD
                    '表示の設定
                    Me.txtNounyuNm1.Text = .NOUNYU_NM1
                    Me.txtNounyuNm2.Text = .NOUNYU_NM2
                    Me.txtPostNo.Text = .POST_NO
                    Me.txtAdr1.Text = .ADR1
                    Me.txtAdr2.Text = .ADR2

                    Me.txtTelNo.Text = .TELNO
                    Me.FaxBox.Text = .FAXNO
                    If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then   '海外フラグが「海外」の時

                        Me.txtAdr3.Text = .ADR3
                        Me.txtAdr4.Text = .ADR4
                        Me.txtNounyuGotantou.Text = .GOTANTOU
                    End If
                End With

            Else
                'If there is not code in DB, The system displays the code and the abbreviated title with space, 
                'and releases the focus after making the state in which an error is generated. 
                'The error message is displayed in Validated events.
                'DBに存在しないコードの時はコードと略称にスペースを表示してエラーが発生する状態にしてフォーカスを外す
                'エラーメッセージはValidatedイベントで表示される
                Me.txtNounyuCd.Text = ""
                ' A failed lookup clears every destination field, including Adr3 and Adr4,
                ' whatever GAIKOKU_FL is.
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
            End If
        Else
            'All the entries in a key item field are blank. 
            ' There is displayed the message to tell whether the information of a fixed 
            ' destination is cleared 
            If MessageBox.Show("コード以外の納入先情報も表示クリアしますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                ' Answering No keeps the name and address on screen while the code stays blank.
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
            End If
        End If

        ' Modified is cleared on every path, including after the Yes/No prompt.
        Me.txtNounyuCd.Modified = False
    End Sub

    '---------------------------------------------------------------------------------
    '　機能： 部署CDテキスト キー押し条件処理
    '　引数： sender                       : イベントの発生元
    '　　　： e                            : イベントデータを格納しているオブジェクト
    '　戻値：なし
    '---------------------------------------------------------------------------------
    Private Sub txtBusyoCd_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles txtBusyoCd.KeyDown

        Select Case e.KeyCode    'キーコード

            Case Keys.Enter, Keys.Space    'Enter, Space

            Case Keys.F4    'F4

                'Read/Write可能の場合のみ実行
                If txtBusyoCd.ReadOnly = True Then

                    Exit Sub
                End If

                'キーイベント
                e.Handled = True

                '部署CD検索
                If FK02_Search_Busyo(Me.txtBusyoCd.Text, True) <> 0 Then
                    Exit Sub
                End If

                'コードの変更があれば、更新ボタンを押せる状態に
                'If it has the change in code, changes the state to one in which an update button can be pushed
                If Me.txtBusyoCd.Text <> gusrFK02_Busyo.BNR_CD Then

                    ChangeKosinBtnStateToCanUse()
                End If

                '部署情報の退避
                With gusrFK02_Busyo
                    ' The department name is shown from the selected record, and Modified is
                    ' cleared so Validating skips the lookup.
                    Me.txtBusyoCd.Text = .BNR_CD

                    Me.txtBusyoCd.Modified = False
                    Me.txtBusyoNm.Text = .BNR_NM
                End With

            Case Else

                Exit Sub
        End Select

        'キーイベント
        e.Handled = True

        'Set focus to next control
        Call SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), Not e.Shift, CType(sender, System.Windows.Forms.Control).TabStop, True)
    End Sub
    '---------------------------------------------------------------------------------
    '　機能:  部署CDテキスト Validatingコード
    '　引数:  sender                       : イベントの発生元
    '　　　 : e                            : イベントデータを格納しているオブジェクト
    '　戻値:  なし
    '---------------------------------------------------------------------------------
    Private Sub txtBusyoCd_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtBusyoCd.Validating

        If Me.txtBusyoCd.Modified = False Then

            Exit Sub
        End If

        ' A blank code leaves txtBusyoNm as it is.
        If Me.txtBusyoCd.Text <> "" Then

            '部署CD検索
            If FK02_Search_Busyo(Me.txtBusyoCd.Text, False) = 0 Then

                'データの表示
                With gusrFK02_Busyo
                    Me.txtBusyoCd.Text = .BNR_CD
                    Me.txtBusyoNm.Text = .BNR_NM
                End With
            Else
                'If there is not code in DB, The system displays the code and the abbreviated title with space, 
                'and releases the focus after making the state in which an error is generated. 
                'The error message is displayed in Validated events.
                'DBに存在しないコードの時はコードと略称にスペースを表示してエラーが発生する状態にしてフォーカスを外す
                'エラーメッセージはValidatedイベントで表示される
                Me.txtBusyoCd.Text = ""
                Me.txtBusyoNm.Text = ""
            End If
        End If

        Me.txtBusyoCd.Modified = False
    End Sub

    '---------------------------------------------------------------------------------
    '　機能:  通貨コンボボックス Validatingコード
    '　引数:  sender                       : イベントの発生元
    '　　　 : e                            : イベントデータを格納しているオブジェクト
    '　戻値:  なし
    '---------------------------------------------------------------------------------
    Private Sub cboTuka_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CurrencyCombo.Validating

        If Me.CurrencyCombo.Modified = False Then

            Exit Sub
        End If

        With Me

            ' Yen is identified by index m_nTukaIdx_Jpy. Its rate is fixed at 1 and locked.
            If .CurrencyCombo.SelectedIndex = m_nTukaIdx_Jpy Then

                '日本円の場合はレートを1固定にして入力不可とする
                With .txtRate

                    .Value = 1
                    .Modified = False
                    .ReadOnly = True
                End With
            Else

                '選択された通貨のレートを設定して入力可とする
                With .txtRate

                    ' The rate is read for the selected currency text at m_KjnDate.RateKjnYmd.
                    ' Modified is cleared so txtRate_Validating does not recalculate a second
                    ' time.
                    .Value = MDL_FK25.FK25_GetRate(Me.CurrencyCombo.SelectedItem.Text, m_KjnDate.RateKjnYmd)
                    .Modified = False
                    .ReadOnly = False
                End With
            End If

            ' The cell editor is hidden before every line is recalculated, then reopened at
            ' m_curRow and m_curCol.
            Call HideEditor(False)               'V4.2.0 Add()

            ' txtRate must hold a value here, because .Value on an empty Nullable throws. Totals
            ' are refreshed only when the result is above 0.
            Dim ret As Integer = ResetGaiTankaAndGaiKin_AllLine(.CurrencyCombo.SelectedIndex, .txtRate.Value.Value, True)       'V4.2.0 Add
            If ret > 0 Then
                Call RefreshTotal(-1)
            End If
            Call ShowEditor(m_curRow, m_curCol, False, False)
        End With

        Me.CurrencyCombo.Modified = False
    End Sub

    '---------------------------------------------------------------------------------
    '　機能:  レートのValidatingコード
    '　引数:  sender                       : イベントの発生元
    '　　　 : e                            : イベントデータを格納しているオブジェクト
    '　戻値:  なし
    '---------------------------------------------------------------------------------
    Private Sub txtRate_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRate.Validating

        If Me.txtRate.Modified = False Then

            Exit Sub
        End If

        ' This has the same precondition as the currency change: an empty rate throws on .Value.
        Dim ret As Integer = ResetGaiTankaAndGaiKin_AllLine(Me.CurrencyCombo.SelectedIndex, Me.txtRate.Value.Value, False)       'V4.5.0.0-3
        If ret > 0 Then
            Call RefreshTotal(-1)
        End If

        ' The open editor is reloaded from its cell after the recalculation.
        Call EditorUpdateFromCell()   ' V4.5.0.1

        Me.txtRate.Modified = False
    End Sub

    '---------------------------------------------------------------------------------
    '　機能： 摘要CDテキスト キー押し条件処理
    '　引数： sender                       : イベントの発生元
    '　　　： e                            : イベントデータを格納しているオブジェクト
    '　戻値：なし
    '---------------------------------------------------------------------------------
    Private Sub txtTekiCd_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles txtTekiCd.KeyDown

        Select Case e.KeyCode    'キーコード

            Case Keys.Enter, Keys.Space    'Enter, Space

            Case Keys.F4    'F4

                'Read/Write可能の場合のみ実行
                If txtTekiCd.ReadOnly = True Then

                    Exit Sub
                End If

                'キーイベント
                e.Handled = True

                ' 摘要のサーチウィンドウを呼ぶ
                If FK02_Search_Tekiyou(Me.txtTekiCd.Text, True) <> 0 Then
                    ' A cancelled or failed search leaves the summary fields unchanged.
                    Exit Sub
                End If

                'コードの変更があれば、更新ボタンを押せる状態に
                'If it has the change in code, changes the state to one in which an update button can be pushed
                If Me.txtTekiCd.Text <> gusrFK02_Tekiyou.TEKI_CD Then

                    ChangeKosinBtnStateToCanUse()
                End If

                With gusrFK02_Tekiyou
                    'データの表示

                    Me.txtTekiCd.Text = .TEKI_CD
                    Me.txtTekiCd.Modified = False

                    Me.txtTekiNm1.Text = .TEKI_NM1
                    Me.txtTekiNm2.Text = .TEKI_NM2
                End With

            Case Else

                Exit Sub
        End Select

        'キーイベント
        e.Handled = True

        'Set focus to next control
        Call SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), Not e.Shift, CType(sender, System.Windows.Forms.Control).TabStop, True)
    End Sub
    '---------------------------------------------------------------------------------
    '　機能:  摘要CDテキスト Validatingコード
    '　引数:  sender                       : イベントの発生元
    '　　　 : e                            : イベントデータを格納しているオブジェクト
    '　戻値:  なし
    '---------------------------------------------------------------------------------
    Private Sub txtTekiCd_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTekiCd.Validating

        If Me.txtTekiCd.Modified = False Then

            Exit Sub
        End If

        ' A blank code leaves txtTekiNm1 and txtTekiNm2 as they are.
        If Me.txtTekiCd.Text <> "" Then

            '摘要CD検索
            If FK02_Search_Tekiyou(Me.txtTekiCd.Text, False) = 0 Then

                'データの表示
                With gusrFK02_Tekiyou
                    Me.txtTekiCd.Text = .TEKI_CD
                    Me.txtTekiNm1.Text = .TEKI_NM1
                    Me.txtTekiNm2.Text = .TEKI_NM2
                End With
            Else
                'If there is not code in DB, The system displays the code and the abbreviated title with space, 
                'and releases the focus after making the state in which an error is generated. 
                'The error message is displayed in Validated events.
                'DBに存在しないコードの時はコードと略称にスペースを表示してエラーが発生する状態にしてフォーカスを外す
                'エラーメッセージはValidatedイベントで表示される
                Me.txtTekiCd.Text = ""
                Me.txtTekiNm1.Text = ""
                Me.txtTekiNm2.Text = ""
            End If
        End If

        Me.txtTekiCd.Modified = False
    End Sub

    '---------------------------------------------------------------------------------
    '　機能: 現金取引/前取引/掛取引 ラジオボタン選択処理
    '　引数: sender                       : イベントの発生元
    '　　　: e                            : イベントデータを格納しているオブジェクト
    '---------------------------------------------------------------------------------
    Private Sub radGenkakeFl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radGenkakeFl_Mae.Click, radGenkakeFl_Cash.Click, radGenkakeFl_Kake.Click

        Dim strErr As String = ""
        Dim updGenkakeFl As FKDef.genmGenKakeFl
        Dim bln_result As Boolean = False

        Try

            ' The radio button is matched by control name. Any sender other than Cash or Mae is
            ' treated as Kake.
            Select Case CType(sender, System.Windows.Forms.Control).Name

                Case radGenkakeFl_Cash.Name    '現金取引

                    updGenkakeFl = FKDef.genmGenKakeFl.Cash
                Case radGenkakeFl_Mae.Name     '前取引

                    updGenkakeFl = FKDef.genmGenKakeFl.Mae
                Case Else                       '掛取引

                    updGenkakeFl = FKDef.genmGenKakeFl.Kake

            End Select

            'フラグの変更がなければリターン
            If m_Target.GENKAKE_FL = updGenkakeFl Then

                ' bln_result must be True on this early return, or Finally would put the screen
                ' into InitErr.
                bln_result = True
                Exit Sub
            End If

            '更新用のフラグ変数に値を設定
            m_Target.GENKAKE_FL = updGenkakeFl

            ' GENKAKE_FL is already changed here. If the spread update fails, the new value stays
            ' and the screen goes into InitErr. Finally always re-enables the form.
            Me.Enabled = False

            '同じ画面で設定されるコントロールイベントなのでフォーカス移動はしない

            '掛/現金/手形コンボボックスの編集可否を元に戻す
            ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)

            ' Gets the default subscript of the bill
            Select Case m_Target.GENKAKE_FL

                Case FKDef.genmGenKakeFl.Cash        '現金
                    ' The default denku index depends on the trade type and is looked up in
                    ' m_DenkuUri.
                    m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuUri, "520")
                Case FKDef.genmGenKakeFl.Mae        '前取引
                    m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuUri, "530")
                Case Else

                    '売上なので掛取引から売掛金伝区を設定する
                    m_nInitDenkuIdx = FK07_GetDenkuIdx(m_DenkuUri, "510")
            End Select

            'スプレッドの表示を更新する.(e.g.再計算)
            If SpdReplaceDenku_ForGenkakeFlChanging(strErr) <> 0 Then

                ' bln_result stays False, so Finally resets the screen and shows both strErr and
                ' the restart message.
                Exit Sub
            End If

            ShowEditor(m_curRow, m_curCol, False, False)

            'コードの変更があれば、更新ボタンを押せる状態に
            'If it has the change in code, changes the state to one in which an update button can be pushed
            ChangeKosinBtnStateToCanUse()

            bln_result = True
        Catch ex As Exception

            Dim currentMethod As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            strErr = ex.Message & vbCrLf & vbCrLf & currentMethod.ReflectedType.ToString & vbCrLf & currentMethod.Name

        Finally
            '掛が不要なお客様の場合、再表示時にフォーカスがセットできないようにする
            ' ''V4.6.0.0-1 Add Start
            If Me.m_IsSkip_GenkakeFl Then

                ' TabStop is cleared again on every click while m_IsSkip_GenkakeFl is set.
                Me.radGenkakeFl_Kake.TabStop = False
                Me.radGenkakeFl_Cash.TabStop = False
                Me.radGenkakeFl_Mae.TabStop = False
            End If
            ' ''V4.6.0.0-1 Add End
            Me.Enabled = True

            If bln_result = False Then

                '画面表示初期状態に戻して終了
                Call SubChangeMode(MyMode.InitErr)
            End If

            If strErr <> "" Then

                MessageBox.Show(strErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If bln_result = False Then

                MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" & vbCrLf & _
                    "メニューから再度この画面を呼び出して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '---------------------------------------------------------------------------------
    '　機能 :    伝票摘要メモ追加/修正  ボタンクリック
    '　引数 :    sender                   : イベントの発生元
    '　　   :    e                        : イベントデータを格納しているオブジェクト
    '　戻り値 :  なし
    '---------------------------------------------------------------------------------
    Private Sub btnMemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMemo.Click

        Dim strErr As String = ""
        Dim frm As FRM_D11_002 = Nothing

        Try

            ' The memo goes to the dialog and comes back through g_sMemo.
            g_sMemo = m_Target.MEMO
            frm = New FRM_D11_002
            frm.ShowDialog(Me)

            'データレコードの照会をして、変更個所があれば更新する
            'To ask the data record, it updates when there are changed parts
            If frm.DialogResult = DialogResult.OK Then

                ' The memo is updated only when the dialog returns OK and the text differs.
                If g_sMemo <> m_Target.MEMO Then

                    'データレコードに値を反映させる
                    'Make the value reflect in the data record
                    m_Target.MEMO = g_sMemo
                    ' A memo of only spaces or line breaks is shown as no memo.
                    If m_Target.MEMO.Trim = "" Then
                        btnMemo.Text = "メモ 無"
                        btnMemo.BackColor = CtlDef.btnColorMemoOff
                    Else
                        btnMemo.Text = "メモ 有"
                        btnMemo.BackColor = CtlDef.btnColorMemoOn
                    End If
                    ' CR and LF are each replaced by a space, so the label stays on one line. For
                    ' example, "A" & vbCrLf & "B" shows as "A  B", with two spaces.
                    lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")
                    'コードの変更があれば、更新ボタンを押せる状態に
                    'If it has the change in code, changes the state to one in which an update button can be pushed
                    ChangeKosinBtnStateToCanUse()
                End If
            End If

            ' The focus moves only on the normal path. After an exception it stays where it was.
            frm.Dispose()
            frm = Nothing

            'フォーカス変更
            Call SetFocusToNextControl(Me, btnMemo, True, True, True)
        Catch ex As Exception

            Dim currentMethod As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            strErr = ex.Message & vbCrLf & vbCrLf & currentMethod.ReflectedType.ToString & vbCrLf & currentMethod.Name

        Finally

            ' Dispose errors are ignored so that the error message below is still shown.
            If frm IsNot Nothing Then

                Try

                    frm.Dispose()

                    frm = Nothing
                Catch ex As Exception

                    '例外を無視する
                End Try
            End If

            If strErr <> "" Then

                MessageBox.Show(strErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
