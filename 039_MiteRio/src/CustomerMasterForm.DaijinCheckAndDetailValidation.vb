' Validates customer master input before it is saved: one routine checks an accounting auxiliary
' code typed into a row of the list spread, the other checks the single-customer edit fields. Both
' start from a -255 result and set 0 only when every check passes or the user confirms each
' warning. Every error text goes into wkMsg and is shown once in the Finally block, so each early
' Exit Function still produces exactly one message. A rule break ends the check at once and moves
' focus to the offending control.
Imports FarPoint.Win

Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

    'ふくろうBtoBオプション使用会社の場合はふくろうBtoBオプションの得意先をキープしておくリスト

    ''' <summary>
    ''' 入力された大蔵大臣補助を既に設定してある得意先が存在するかチェック
    ''' </summary>
    ''' <returns>0:先に進む -1 エラー終了</returns>
    ''' <remarks></remarks>
    Private Function ErrCheckItiranDaijinHjo(ByVal PI_RowIdx As Integer _
                                                           , ByRef PI_HjoList As List(Of hjoCheck) _
                                                           ) As Integer
        Dim wkMsg As String = ""
        Dim sResult As Integer
        Dim wkToksk As String = ""
        Dim idx As Integer

        Const const_Func As String = "ErrCheckItiranDaijinHjo"

        ' Every early Exit Function below leaves this -255, so the caller gets -255 when the user
        ' declines, when the check call fails, or when an exception is caught.
        ErrCheckItiranDaijinHjo = -255

        Try
            With spdMaster.ActiveSheet
                ' m_targetHjo is filled before the FindIndex call below, which passes only each
                ' list element to FindSameHjoIdx, so any comparison against this row has to read
                ' it from the field.
                m_targetHjo = New hjoCheck
                m_targetHjo.hjoCd = .Cells(PI_RowIdx, ItiranCol.R_DaijinHjo).Text
                m_targetHjo.rowIdx = PI_RowIdx

                ' FncCheckDaijinHjo looks the code up against saved customers; -100 means another
                ' customer already uses it, and wkToksk then holds that customer for the question
                ' text.
                sResult = m_clsToksk.FncCheckDaijinHjo(.Cells(PI_RowIdx, m_cdCol).Text, m_targetHjo.hjoCd, wkToksk, wkMsg)

                If sResult = -100 Then
                    '処理続行の場合

                    Me.Enabled = True
                    ' The form is re-enabled and the spread editor opened on this row's cell so
                    ' the user sees which input the question refers to.
                    Me.ActiveControl = spdMaster

                    Call ShowEditor(PI_RowIdx, ItiranCol.R_DaijinHjo)

                    ' No is the default button; on No the form stays enabled with the editor open
                    ' and the function returns -255.
                    If MessageBox.Show("大蔵大臣補助「" & m_targetHjo.hjoCd & "」は他の得意先「" & wkToksk & "」で既に使用されていますがよろしいですか？", "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                        '処理中止
                        Exit Function
                    Else
                        ' On Yes the editor is closed and the form is disabled before the check
                        ' carries on.
                        Call HideEditor(True)
                        Me.Enabled = False
                    End If

                ElseIf sResult < 0 Then
                    ' Any other negative result ends the check; text the call left in wkMsg is
                    ' shown by Finally.
                    Exit Function

                Else
                    ' With no clash among saved customers, the codes collected so far in
                    ' PI_HjoList are searched for the same value, which finds duplicates that
                    ' exist only on screen.
                    idx = PI_HjoList.FindIndex(AddressOf FindSameHjoIdx)
                    If idx <> -1 Then
                        ' The clashing customer is shown as its code and name, read from the
                        ' spread row stored in the matched list entry.
                        wkToksk = .Cells(PI_HjoList(idx).rowIdx, Col.R_ToksakiCd).Text & " " & .Cells(PI_HjoList(idx).rowIdx, Col.R_ToksakiNm).Text
                        Me.Enabled = True
                        Me.ActiveControl = spdMaster

                        Call ShowEditor(PI_RowIdx, ItiranCol.R_DaijinHjo)

                        If MessageBox.Show("大蔵大臣補助「" & m_targetHjo.hjoCd & "」は他の得意先「" & wkToksk & "」で既に使用されていますがよろしいですか？", "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                            '処理中止
                            Exit Function
                        Else
                            Call HideEditor(True)
                            Me.Enabled = False
                        End If

                    End If

                End If

            End With

            ' Reached when there is no clash or when the user answered Yes.
            ErrCheckItiranDaijinHjo = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The message names the exception and the method where it was caught, taken from the
            ' current stack frame.
            wkMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
            If wkMsg <> "" Then
                ' Runs after Exit Function as well, so messages set in any branch are shown here.
                MessageBox.Show(wkMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Function

    ''' <summary>
    ''' Checks run in a fixed order: mode-specific code checks, required fields, billing customer,
    ''' tax and closing rules, then billing-parent settings. The first failure wins, and it returns
    ''' 0 only after all of them pass.
    ''' </summary>
    Private Function FncErrCheckKobetu() As Integer
        Dim wkMsg As String = ""
        Dim sResult As Integer
        Dim clsCdMst As New CLS_M32_Toksk(FK01.gcnnMain)
        Dim wkToksk As String
        Dim btobInfo As New BtoBSiyoChechk

        Const const_Func As String = "FncErrCheckKobetu"
        ' Stays -255 on every early exit, including when a confirmation is answered No.
        FncErrCheckKobetu = -255

        Try
            ' New records must have a code no customer already has, whatever its use state.
            If lblMode.Text = "新規" Then

                '得意先コードチェック
                '重複確認
                sResult = clsCdMst.GetOneToksk(txtCd.Text, wkMsg, MstDef.defFindSiyoKbn.All)
                ' A negative result is a lookup failure whose text is already in wkMsg.
                If sResult < 0 Then
                    Exit Function
                ElseIf sResult = 0 Then
                    wkMsg = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & _
                            "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf & _
                            "画面に同じｺｰﾄﾞの得意先が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf & _
                            "一度、画面を閉じてから再度開いてください。"
                    Me.ActiveControl = txtCd
                    Exit Function
                End If

                '大文字小文字を区別で重複の可能性を確認
                sResult = m_clsToksk.CheckCd_Lower(txtCd.Text, wkMsg)

                ' CheckCd_Lower returns -100 when a code differing only in letter case exists;
                ' other negatives keep the message the call produced.
                If sResult < 0 Then
                    If sResult = -100 Then
                        wkMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                        Me.ActiveControl = txtCd
                    End If
                    Exit Function
                End If
            ElseIf lblMode.Text = "修正" Then

                '得意先の中親チェック
                If ParentAccountCheck.Checked = False And m_clsToksk.myData.OYA_FL = FKDef.genmOyaFl.Oya Then
                    'ｺｰﾄﾞと請求先が一致する得意先があれば、それは重複が必須なのでチェックしない
                    wkToksk = ""
                    ' Runs only when an existing billing parent is being unticked; -100 means
                    ' other customers still name it as their billing customer, listed in wkToksk.
                    sResult = m_clsToksk.FncCheckOyaSiyo(txtCd.Text, wkToksk, wkMsg)

                    If sResult < 0 Then
                        If sResult = -100 Then
                            wkMsg = "この得意先は" & vbCrLf & wkToksk & vbCrLf & "で請求先に指定されています" & vbCrLf & "他の得意先から請求先に指定されている場合は請求先として「使用しない」にはできません"
                            Me.ActiveControl = ParentAccountCheck
                        End If
                        Exit Function
                    End If
                End If

                'ふくろうBtoBオプション使用会社の場合は、BtoB用得意先コードと非表示で保存していた得意先名と異なる場合は
                'ワーニングメッセージを表示し、先に進む場合はBtoB用得意先の名称も更新する

                Dim ite = From i In m_BtoBCheckList Where i.TokskCd = Trim(txtCd.Text)

                ' If no entry in m_BtoBCheckList matches the trimmed code, btobInfo keeps the
                ' values set by Initialize; if several match, the last one is kept.
                btobInfo.Initialize()
                For Each btob In ite
                    btobInfo = btob
                Next

                ' Only an entry with a BtoB user code triggers the question, and only when either
                ' name differs from the name stored in that entry.
                If btobInfo.BtoBUserTokskCd <> "" Then
                    If btobInfo.OldNm1 <> txtNm1.Text _
                        Or btobInfo.OldNm2 <> txtNm2.Text Then
                        ' On No, focus goes to the changed name field, txtNm1 taking precedence
                        ' when both changed because it is assigned last; wkMsg stays empty so no
                        ' extra message appears.
                        If MessageBox.Show("当得意先（ｺｰﾄﾞ " & btobInfo.TokskCd & " は、ふくろうBtoBオプションの得意先として使用されていますが、得意先名を変更してもよろしいですか？ ", "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                            If btobInfo.OldNm2 <> txtNm2.Text Then
                                Me.ActiveControl = txtNm2
                            End If
                            If btobInfo.OldNm1 <> txtNm1.Text Then
                                Me.ActiveControl = txtNm1
                            End If
                            Exit Function
                        End If
                    End If
                End If
            End If

            '通貨コード
            If Trim(txtTukaCd.Text) = "" Then
                ' Currency, name and short name are required; blanks-only counts as empty because
                ' the text is trimmed first.
                wkMsg = "通貨を入力して下さい。"
                Me.ActiveControl = txtTukaCd
                Exit Function
            End If

            '得意先名
            If Trim(txtNm1.Text) = "" Then
                wkMsg = "得意先名を入力して下さい。"
                Me.ActiveControl = txtNm1
                Exit Function
            End If

            '得意先名　略名
            If Trim(txtRm.Text) = "" Then
                wkMsg = "得意先略名を入力して下さい。"
                Me.ActiveControl = txtRm
                Exit Function
            End If

            '営業担当者check
            If txtEigTntCd.Text = "" Then
                ' The sales staff code is tested without trimming.
                wkMsg = "営業担当者を入力して下さい。"
                Me.ActiveControl = txtEigTntCd
                Exit Function
            End If

            '請求先チェック
            If ParentAccountCheck.Checked = True Then
                '中親なら請求先に自分のコードを入れる
                BillingCustomerCodeBox.Text = txtCd.Text
            Else
                ' A non-parent customer needs a billing customer, and it must be a different code,
                ' because billing to itself is expressed by ticking the parent box instead.
                If BillingCustomerCodeBox.Text = "" Then
                    wkMsg = "請求先を指定してください。"
                    Me.ActiveControl = BillingCustomerCodeBox
                    Exit Function
                ElseIf txtCd.Text = BillingCustomerCodeBox.Text Then
                    wkMsg = "この得意先を請求先として使用する場合は「" & ParentAccountCheck.Text & "」をチェックONしてください" & vbCrLf & "別の得意先を請求先にする場合は別コードの得意先を請求先に指定してください"
                    Me.ActiveControl = ParentAccountCheck
                    Exit Function
                End If
            End If

            '海外
            If radGaikoku_Yes.Checked = True Then

                ' An overseas customer is expected to use per-invoice closing with no tax
                ' calculation; anything else gives a Yes/No warning rather than an error.
                If radSimeTudo.Checked = False OrElse CInt(cboTaxProcFl.SelectedItem.Tag) <> FKDef.taxProcFl.ZeiKeisanNasi Then
                    If MessageBox.Show("この得意先は海外の設定ですが「税処理区分＝税計算なし」「締切形式＝都度」になっていません。よろしいですか？" _
                                        , "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                        ' On No, focus goes to the checked closing-type radio when closing is not
                        ' per-invoice, otherwise to the tax combo.
                        If radSimeTudo.Checked = False Then
                            If radSimeTuki.Checked = True Then
                                Me.ActiveControl = radSimeTuki
                            Else
                                Me.ActiveControl = radSimeSyu
                            End If
                        Else
                            Me.ActiveControl = cboTaxProcFl
                        End If

                        Exit Function
                    End If
                End If
            End If

            '締切形式が「都度」の場合は税処理区分に「請求時外税」は選択できない
            If radSimeTudo.Checked = True And CInt(cboTaxProcFl.SelectedItem.Tag) = FKDef.taxProcFl.SeikyuJiGazei Then
                ' Per-invoice closing cannot be combined with tax added at billing time.
                wkMsg = "都度請求の場合、税処理区分で請求時外税は選択できません"

                Me.ActiveControl = cboTaxProcFl

                Exit Function
            End If

            '現掛区分が現金の場合は、税処理区分は一括かつ、締形式が都度以外は指定不可
            '画面の現掛区分選択コンボは現金選択できなくしているので本来下記エラーは発生しないが
            'プログラムで勝手に変更しないように的にチェック追加
            If CInt(cboTaxProcFl.SelectedItem.Tag) = FKDef.taxProcFl.SeikyuJiGazei And _
                CInt(cboGenkakeFl.SelectedItem.Tag) = FKDef.genkakeFl.Genkin Then
                ' Tax added at billing time cannot be combined with the cash payment type.
                wkMsg = "税処理区分が請求時一括の場合、現掛区分に現金は設定できません"

                Me.ActiveControl = cboGenkakeFl

                Exit Function
            End If

            ' Closing days, settlement dates, collection codes, accounting codes, credit dates and
            ' auto debit are checked only for billing-parent customers.
            If ParentAccountCheck.Checked = True Then
                '締日関連
                If radSimeTuki.Checked = True Then
                    '月締なら締め日は小さい順に
                    If (cboSimeYmd2.Text <> "0" And CInt(cboSimeYmd1.Text) >= CInt(cboSimeYmd2.Text)) Or _
                        (cboSimeYmd3.Text <> "0" And CInt(cboSimeYmd2.Text) >= CInt(cboSimeYmd3.Text)) Then
                        wkMsg = "締日は　締日1＜締日2＜締日3　でなければいけません"

                        Me.ActiveControl = cboSimeYmd1

                        Exit Function
                    End If
                ElseIf radSimeSyu.Checked = True Then
                    '週締は締め日について何もしない
                End If

                ' Monthly and weekly closing need settlement dates and a collection code per
                ' closing day; the else branch covers per-invoice closing.
                If radSimeTuki.Checked = True Or radSimeSyu.Checked = True Then
                    '中間と本決算の checked
                    If cboChuketM.SelectedIndex <> 0 Then
                        ' Index 0 is the unset entry: a chosen interim month needs a day, and an
                        ' unset month forces the day back to unset.
                        If cboChuketD.SelectedIndex = 0 Then
                            wkMsg = "中間決算日を指定してください"

                            Me.ActiveControl = cboChuketD

                            Exit Function
                        End If
                    Else
                        cboChuketD.SelectedIndex = 0
                    End If

                    If cboHonketM.SelectedIndex <> 0 Then
                        If cboHonketD.SelectedIndex = 0 Then
                            wkMsg = "本決算日を指定してください"

                            Me.ActiveControl = cboHonketD

                            Exit Function
                        End If
                    Else
                        ' Same rule for the final settlement, so an orphan day is never saved.
                        cboHonketD.SelectedIndex = 0
                    End If

                    If cboChuketM.SelectedIndex <> 0 And cboHonketM.SelectedIndex <> 0 Then
                        ' Both months set to the same index is rejected.
                        If cboChuketM.SelectedIndex = cboHonketM.SelectedIndex Then
                            wkMsg = "中間決算と本決算の月が同じです。別の月を指定してください"

                            Me.ActiveControl = cboChuketM

                            Exit Function
                        End If
                    End If

                    ' The closing-type test is always true inside this branch, so collection code
                    ' 1 is always required and only the first missing code is reported.
                    If (radSimeTuki.Checked = True Or radSimeSyu.Checked = True) And txtKaisyuCd1.Text = "" Then
                        wkMsg = "締日１の回収方法を指定してください"

                        Me.ActiveControl = txtKaisyuCd1

                        Exit Function
                    ElseIf cboSimeYmd2.SelectedIndex <> 0 And txtKaisyuCd2.Text = "" Then
                        wkMsg = "締日２の回収方法を指定してください"

                        Me.ActiveControl = txtKaisyuCd2

                        Exit Function
                    ElseIf cboSimeYmd3.SelectedIndex <> 0 And txtKaisyuCd3.Text = "" Then
                        wkMsg = "締日３の回収方法を指定してください"

                        Me.ActiveControl = txtKaisyuCd3

                        Exit Function
                    ElseIf cboChuketD.SelectedIndex <> 0 And txtChuketKaisyuCd.Text = "" Then
                        wkMsg = "中間決算の回収方法を指定してください"

                        Me.ActiveControl = txtChuketKaisyuCd

                        Exit Function
                    ElseIf cboHonketM.SelectedIndex <> 0 And txtHonketKaisyuCd.Text = "" Then
                        wkMsg = "本決算の回収方法を指定してください"

                        Me.ActiveControl = txtHonketKaisyuCd

                        Exit Function
                    End If
                Else
                    ' Per-invoice closing uses one collection code of its own.
                    If PerInvoiceCollectionCodeBox.Text = "" Then
                        wkMsg = "回収方法を指定してください"

                        Me.ActiveControl = PerInvoiceCollectionCodeBox

                        Exit Function
                    End If
                End If

                ' wkTsk is shared by the three lookups below and receives the customer already
                ' using the code.
                Dim wkTsk As String = ""
                If m_canUseYayoi = True Then
                    If Trim(YayoiAuxText.Text) <> "" Then

                        ' -100 means another customer already uses this code; Yes lets the save go
                        ' on, No returns focus, and other negatives end with the call's message.
                        sResult = m_clsToksk.FncCheckYayoiHjo(txtCd.Text, YayoiAuxText.Text, wkTsk, wkMsg)

                        If sResult = -100 Then
                            If MessageBox.Show("弥生補助「" & YayoiAuxText.Text & "」は他の得意先「" & wkTsk & "」で既に使用されていますがよろしいですか？" _
                                                , "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then

                                Me.ActiveControl = YayoiAuxText

                                Exit Function
                            Else
                            End If
                        ElseIf sResult < 0 Then
                            Exit Function
                        End If
                    End If
                End If

                '部行取引先チェック
                If m_canUseBugyo_i = True Then
                    If Trim(txtBugyoTorisk.Text) <> "" Then

                        ' Same pattern for the trading-partner code, used only when
                        ' m_canUseBugyo_i is set.
                        sResult = m_clsToksk.FncCheckBugyoTorisk(txtCd.Text, txtBugyoTorisk.Text, wkTsk, wkMsg)

                        If sResult = -100 Then
                            If MessageBox.Show("奉行取引先「" & txtBugyoTorisk.Text & "」は他の得意先「" & wkTsk & "」で既に使用されていますがよろしいですか？" _
                                                , "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then

                                Me.ActiveControl = txtBugyoTorisk

                                Exit Function
                            Else
                            End If
                        ElseIf sResult < 0 Then
                            Exit Function
                        End If
                    End If
                End If

                '大蔵大臣補助チェック
                If m_canUseDaijin = True Then
                    If Trim(MinistryAuxText.Text) <> "" Then

                        ' Same pattern for the ministry auxiliary code, used only when
                        ' m_canUseDaijin is set.
                        sResult = m_clsToksk.FncCheckDaijinHjo(txtCd.Text, MinistryAuxText.Text, wkTsk, wkMsg)

                        If sResult = -100 Then
                            If MessageBox.Show("大蔵大臣補助「" & MinistryAuxText.Text & "」は他の得意先「" & wkTsk & "」で既に使用されていますがよろしいですか？" _
                                                , "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then

                                Me.ActiveControl = MinistryAuxText

                                Exit Function
                            Else
                            End If
                        ElseIf sResult < 0 Then
                            Exit Function
                        End If
                    End If
                End If

                '与信調査
                If Trim(txtYsn_t_day.Text) <> "" AndAlso Trim(txtYsn_r_day.Text) <> "" Then
                    ' Both credit end dates are compared as text, and the temporary one must come
                    ' strictly before the normal one.
                    If Trim(txtYsn_t_day.Text) <= Trim(txtYsn_r_day.Text) Then
                        wkMsg = "与信臨時終了日には、与信通常終了日より前の日付を指定してください"
                        Me.ActiveControl = txtYsn_r_day
                        Exit Function
                    End If
                End If

                '自動引落
                If AutoDebitRequiredCheck.Checked Then
                    ' Auto debit from the trading account only needs that account chosen; a
                    ' separate debit account needs all six fields.
                    If radJidoHikiKozaFl_KozaCd.Checked Then
                        '引落口座に「取引口座」を使用
                        If BankAccountCodeBox.Text.Trim = "" Then
                            wkMsg = "振替依頼で引落の口座に取引口座を使用する場合は取引口座を指定してください"
                            Me.ActiveControl = BankAccountCodeBox
                            Exit Function
                        End If
                    Else
                        '引落口座を入力
                        If txtJidoBankCd.Text.Trim = "" OrElse txtJidoBankNm.Text.Trim = "" OrElse txtJidoSitenCd.Text.Trim = "" OrElse txtJidoSitenNm.Text.Trim = "" OrElse txtJidoKozaNo.Text.Trim = "" OrElse txtJidoMeigi.Text.Trim = "" Then
                            wkMsg = "引落口座の情報が抜けています。引落銀行コード～引落口座名義まで全て指定してください"
                            Me.ActiveControl = txtJidoBankCd
                            Exit Function
                        End If

                        Dim strLen As Integer
                        ' Trimmed lengths must be exactly 4 for the bank code, 3 for the branch
                        ' code and 7 for the account number.
                        strLen = 4
                        If txtJidoBankCd.Text.Trim.Length <> strLen Then
                            wkMsg = "引落口座の銀行ｺｰﾄﾞは" & strLen & "桁を指定してください"
                            Me.ActiveControl = txtJidoBankCd
                            Exit Function
                        End If

                        strLen = 3
                        If txtJidoSitenCd.Text.Trim.Length <> strLen Then
                            wkMsg = "引落口座の支店ｺｰﾄﾞは" & strLen & "桁を指定してください"
                            Me.ActiveControl = txtJidoSitenCd
                            Exit Function
                        End If

                        strLen = 7
                        If txtJidoKozaNo.Text.Trim.Length <> strLen Then
                            wkMsg = "引落口座の口座番号は" & strLen & "桁を指定してください"
                            Me.ActiveControl = txtJidoKozaNo
                            Exit Function
                        End If
                    End If

                    Dim ctrl As Control
                    Dim DataList As New Generic.List(Of CLS_M23_Kaisyu.gtypKaisyu)
                    ' Slots 0 to 5 map to the three closing-day codes, the interim and final
                    ' settlement codes, and the per-invoice code; a slot is checked only when its
                    ' setting is in use. Example: monthly days 10, 25, 0 check slots 0 and 1 and
                    ' skip slot 2.
                    For i As Integer = 0 To 5
                        ctrl = Nothing
                        Select Case i
                            Case 0
                                If CInt(cboSimeYmd1.Text) <> 0 Then ctrl = txtKaisyuCd1
                            Case 1
                                If CInt(cboSimeYmd2.Text) <> 0 Then ctrl = txtKaisyuCd2
                            Case 2
                                If CInt(cboSimeYmd3.Text) <> 0 Then ctrl = txtKaisyuCd3
                            Case 3
                                If cboChuketM.Text.Trim <> "" Then ctrl = txtChuketKaisyuCd
                            Case 4
                                If cboHonketM.Text.Trim <> "" Then ctrl = txtHonketKaisyuCd
                            Case 5
                                If radSimeTudo.Checked Then ctrl = PerInvoiceCollectionCodeBox
                        End Select

                        If ctrl IsNot Nothing Then
                            '使用する回収方法はすべて口振の回収方法のみかCHK

                            DataList.Clear()
                            sResult = m_clsKaisyu.GetKaisyu(DataList, wkMsg, ctrl.Text.Trim, 0)
                            ' Any nonzero result from GetKaisyu is treated as failure and replaces
                            ' the call's own message with a generic one.
                            If sResult <> 0 Then
                                wkMsg = "回収方法マスタのチェックに失敗しました"
                                Me.ActiveControl = ctrl
                                Exit Function
                            Else
                                ' An auto-debit customer's collection code must have exactly one
                                ' row, and that row's type must be bank transfer.
                                If DataList.Count > 1 Then
                                    wkMsg = "振替依頼する得意先の場合、回収方法コードには回収方法が１行のみのコードを指定してください"
                                    Me.ActiveControl = ctrl
                                    Exit Function
                                End If

                                If DataList.Item(0).KAISYU_SYU_FL_1 <> FKDef.genmKaisyuSyuFl.Koufuri Then
                                    wkMsg = "振替依頼する得意先の場合、回収種別が「口振」の回収方法コードを指定してください"
                                    Me.ActiveControl = ctrl
                                    Exit Function
                                End If
                            End If
                        End If
                    Next
                End If
            End If

            ' Reached only when every applicable check passed or was confirmed with Yes.
            FncErrCheckKobetu = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wkMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
            ' Unlike the row check, this Finally also re-enables the form so the user can correct
            ' the field that received focus.
            If wkMsg <> "" Then
                Me.Enabled = True
                MessageBox.Show(wkMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

End Class
