' Checks supplier registration input before saving, both for a 大蔵大臣 auxiliary code in one row of
' the spdMaster grid and for the detail fields of the single-record edit area. Both functions set
' their result to -255 first and return 0 only if the end of the Try is reached, so every Exit Try
' means failure. Error text is collected in WW_ErrMsg and shown once from the Finally block. An
' Exit Try with no message means the user answered No to a confirmation, or the called check set
' no text of its own. Before exiting, focus is moved to the offending control so the user can
' correct it there.
Option Strict On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Runtime.InteropServices
Imports GrapeCity.Win.Editors
Imports JBCls03
Imports FarPoint.Win
Imports LornefenProjLib

Partial Public Class FRM_M42_001
    Inherits MiteRio.FRM_COM01_001


    ''' <summary>
    ''' Looks for duplicates of the auxiliary code in column 69 of row PI_RowIdx in two places:
    ''' other suppliers, through FncCheckDaijinHjo, and the entries already collected in PI_HjoList,
    ''' through FindIndex. A hit in either place asks the user to confirm rather than rejecting
    ''' outright. PI_HjoList is only searched here and is never changed.
    ''' </summary>
    Private Function ErrCheckItiranDaijinHjo(PI_RowIdx As Integer, ByRef PI_HjoList As List(Of hjoCheck)) As Integer

        Dim WW_ErrMsg As String = ""
        Dim WW_Ret As Integer
        Dim WW_SetumeiEx As String = ""
        Dim WW_FindIdx As Integer

        ' Default failure value; it is replaced only by the Return 0 at the end of the Try.
        ErrCheckItiranDaijinHjo = -255

        Try

            With spdMaster.ActiveSheet

                ' A fresh hjoCheck holding this row's code and index is placed in m_targetHjo
                ' before the FindSameHjoIdx search over PI_HjoList.
                m_targetHjo = New hjoCheck
                m_targetHjo.hjoCd = .Cells(PI_RowIdx, 69).Text
                m_targetHjo.rowIdx = PI_RowIdx

                ' The row's supplier code from column m_cdCol is passed along with the auxiliary
                ' code. On -100, WW_SetumeiEx receives the description of the other supplier that
                ' is named in the prompt.
                WW_Ret = MDL_M42_Main.m_clsSirsk.FncCheckDaijinHjo(.Cells(PI_RowIdx, m_cdCol).Text, m_targetHjo.hjoCd, WW_SetumeiEx, WW_ErrMsg)

                ' -100 means the code is already used by another supplier. The form is enabled and
                ' the cell editor opened so the user can see the cell while the question is asked,
                ' and the default button is No.
                If WW_Ret = -100 Then
                    Me.Enabled = True
                    Me.ActiveControl = spdMaster
                    ShowEditor(PI_RowIdx, 69)
                    If MessageBox.Show("大蔵大臣補助「" & m_targetHjo.hjoCd & "」は他の仕入先「" & WW_SetumeiEx & "」で既に使用されていますがよろしいですか？", "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                        Exit Try
                    Else
                        ' On Yes the editor is closed and the form disabled again, so processing
                        ' continues as it was before the prompt.
                        HideEditor(True)
                        Me.Enabled = False
                    End If
                ElseIf WW_Ret < 0 Then
                    ' Any other negative result fails; a message the check put into WW_ErrMsg is
                    ' shown in Finally.
                    Exit Try
                Else
                    WW_FindIdx = -1
                    ' FindIndex returns -1 when no collected entry matches, which skips the second
                    ' prompt.
                    WW_FindIdx = PI_HjoList.FindIndex(AddressOf FindSameHjoIdx)

                    If WW_FindIdx <> -1 Then
                        ' The other row is described by its column 2 and column 6 text joined with
                        ' a space, so the prompt names the conflicting grid row.
                        WW_SetumeiEx = .Cells(PI_HjoList(WW_FindIdx).rowIdx, 2).Text & " " & .Cells(PI_HjoList(WW_FindIdx).rowIdx, 6).Text
                        Me.Enabled = True
                        Me.ActiveControl = spdMaster
                        ShowEditor(PI_RowIdx, 69)
                        If MessageBox.Show("大蔵大臣補助「" & m_targetHjo.hjoCd & "」は他の仕入先「" & WW_SetumeiEx & "」で既に使用されていますがよろしいですか？", "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                            Exit Try
                        Else
                            HideEditor(True)
                            Me.Enabled = False
                        End If
                    End If
                End If

            End With

            ' Reached when no duplicate was found or the user accepted every duplicate.
            Return 0

        Catch ex As Exception
            ' The message holds the exception text followed by the type and name of the method in
            ' frame 0 of a new stack trace taken inside this function.
            Dim st As New StackTrace
            WW_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetFrame(0).GetMethod.Name

        Finally
            ' The message is shown only when text was set, so a declined confirmation ends
            ' quietly.
            If Not WW_ErrMsg = "" Then
                MessageBox.Show(WW_ErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

#Region "エラーチェック(個別)"

    ''' <summary>
    ''' 個別エラーチェック用処理
    ''' </summary>
    Private Function FncErrCheckKobetu() As Integer

        Dim WW_ErrMsg As String = ""
        Dim WW_Ret As Integer
        ' The existence check in new mode runs on this separate instance bound to FK01.gcnnMain
        ' rather than on m_clsSirsk.
        Dim WW_Sirsk As New CLS_M42_Sirsk(FK01.gcnnMain)
        Dim WW_SetumeiEx As String = ""

        FncErrCheckKobetu = -255

        Try

            If lblMode.Text = "新規" Then
                ' In new mode the code is looked up across all usage states. A result of 0 means a
                ' supplier with that code already exists, so registration is refused; a negative
                ' result is a lookup error.
                WW_Ret = WW_Sirsk.GetOneSirsk(txtCd.Text, WW_ErrMsg, MstDef.defFindSiyoKbn.All)
                If WW_Ret < 0 Then
                    Exit Try
                ElseIf WW_Ret = 0 Then
                    WW_ErrMsg = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf &
                                "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf &
                                "画面に同じｺｰﾄﾞの仕入先が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf &
                                "一度、画面を閉じてから再度開いてください。"
                    Me.ActiveControl = txtCd
                    Exit Try
                End If

                ' -100 means the same code differing only in letter case is already registered;
                ' other negative results end the check with whatever message the call set.
                WW_Ret = m_clsSirsk.CheckCd_Lower(txtCd.Text, WW_ErrMsg)
                If WW_Ret < 0 Then
                    If WW_Ret = -100 Then
                        WW_ErrMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                        Me.ActiveControl = txtCd
                    End If
                    Exit Try
                End If
            ElseIf lblMode.Text = "修正" Then
                ' In edit mode the check runs only when the user unchecks the payee flag on a
                ' supplier saved as a payee (Oya). -100 means other suppliers name it as their
                ' payee, and the flag may not be cleared.
                If Not chkOyaFl.Checked And m_clsSirsk.myData.OYA_FL = FKDef.genmOyaFl.Oya Then
                    WW_SetumeiEx = ""
                    WW_Ret = m_clsSirsk.FncCheckOyaSiyo(txtCd.Text, WW_SetumeiEx, WW_ErrMsg)
                    If WW_Ret < 0 Then
                        If WW_Ret = -100 Then
                            WW_ErrMsg = "この仕入先は" & vbCrLf &
                                        "" & WW_SetumeiEx & vbCrLf &
                                        "で支払先に指定されています" & vbCrLf &
                                        "他の仕入先から支払先に指定されている場合は支払先として「使用しない」にはできません"
                            Me.ActiveControl = chkOyaFl
                        End If
                        Exit Try
                    End If
                End If

                ' Or evaluates both comparisons. Changing either the FB fee or the FB 他行 flag only
                ' warns that existing payment slips keep their old fee. A combo with no selected
                ' item raises an exception here, which is reported through the Catch.
                If txtFbTesuryo.Value <> m_clsSirsk.myData.FB_TESURYO _
                    Or CDec(cboFbTakoFl.SelectedItem.Tag) <> m_clsSirsk.myData.FB_TAKO_FL Then

                    If MessageBox.Show("既に作成済みの支払伝票の振込手数料は再計算されません。" & vbCrLf &
                                       "必要に応じて支払伝票を修正してください。" & vbCrLf &
                                       "このまま続行してもよろしいですか？", "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                        Me.ActiveControl = txtFbTesuryo
                        Exit Try
                    End If
                End If
            End If

            ' Required fields are checked in a fixed order, and the first empty one stops the
            ' check. The first three are trimmed, while the sales staff code is compared as it is.
            If Trim(txtTukaCd.Text) = "" Then
                WW_ErrMsg = "通貨を入力して下さい。"
                Me.ActiveControl = txtTukaCd
                Exit Try
            End If

            If Trim(txtNm1.Text) = "" Then
                WW_ErrMsg = "仕入先名を入力して下さい。"
                Me.ActiveControl = txtNm1
                Exit Try
            End If
            If Trim(txtRm.Text) = "" Then
                WW_ErrMsg = "仕入先略名を入力して下さい。"
                Me.ActiveControl = txtRm
                Exit Try
            End If
            If txtEigTntCd.Text = "" Then
                WW_ErrMsg = "営業担当者を入力して下さい。"
                Me.ActiveControl = txtEigTntCd
                Exit Try
            End If

            ' A payee supplier pays for itself, so its payee code is overwritten with its own
            ' code. Otherwise a different supplier must be named, because naming itself is only
            ' allowed through the checkbox.
            If chkOyaFl.Checked Then
                txtSihskCd.Text = txtCd.Text
            Else
                If txtSihskCd.Text = "" Then
                    WW_ErrMsg = "支払先を指定してください。"
                    Me.ActiveControl = txtSihskCd
                    Exit Try
                End If
                If txtCd.Text = txtSihskCd.Text Then
                    WW_ErrMsg = "この仕入先を支払先として使用する場合は「" & chkOyaFl.Text & "」をチェックONしてください" & vbCrLf &
                                "別の仕入先を支払先にする場合は別コードの仕入先を支払先に指定してください"
                    Me.ActiveControl = chkOyaFl
                    Exit Try
                End If
            End If

            If radGaikoku_Yes.Checked Then
                ' An overseas supplier should use 都度 closing and no tax calculation; if either is
                ' missing, the user is only asked to confirm. On No, focus goes to the selected
                ' closing radio button, or to the tax combo when 都度 is already selected.
                If Not radSimeTudo.Checked OrElse CInt(cboTaxProcFl.SelectedItem.Tag) <> FKDef.taxProcFl.nasi Then
                    If MessageBox.Show("この仕入先は海外の設定ですが「税処理区分＝税計算なし」「締切形式＝都度」になっていません。よろしいですか？",
                                       "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                        If Not radSimeTudo.Checked Then
                            If radSimeTuki.Checked Then
                                Me.ActiveControl = radSimeTuki
                            Else
                                Me.ActiveControl = radSimeSyu
                            End If
                        Else
                            Me.ActiveControl = cboTaxProcFl
                        End If
                        Exit Try
                    End If
                End If
            End If

            ' Tax processed at payment (hatyu) cannot be combined with 都度 closing.
            If radSimeTudo.Checked And CInt(cboTaxProcFl.SelectedItem.Tag) = FKDef.taxProcFl.hatyu Then
                WW_ErrMsg = "都度支払の場合、税処理区分で支払時外税は選択できません"
                Me.ActiveControl = cboTaxProcFl
                Exit Try
            End If

            If CInt(cboTaxProcFl.SelectedItem.Tag) = FKDef.taxProcFl.hatyu And CInt(cboGenkakeFl.SelectedItem.Tag) = FKDef.genmGenkakeFl.genkin Then
                WW_ErrMsg = "税処理区分が支払時一括の場合、現掛区分に現金は設定できません"
                Me.ActiveControl = cboGenkakeFl
                Exit Try
            End If

            ' Closing days, payment methods, accounting codes and FB data are only validated for
            ' payee suppliers.
            If chkOyaFl.Checked Then
                If radSimeTuki.Checked Then
                    ' A text of "0" means the closing day is unused, and used days must rise
                    ' strictly. For example 10, 20, 0 passes, while 20, 10, 0 fails on the first
                    ' part. A 0 in the second slot only skips the first comparison, and the second
                    ' still compares it with the third.
                    If (cboSimeYmd2.Text <> "0" And CInt(cboSimeYmd1.Text) >= CInt(cboSimeYmd2.Text)) _
                        Or (cboSimeYmd3.Text <> "0" And CInt(cboSimeYmd2.Text) >= CInt(cboSimeYmd3.Text)) Then
                        WW_ErrMsg = "締日は　締日1＜締日2＜締日3　でなければいけません"
                        Me.ActiveControl = cboSimeYmd1
                        Exit Try
                    End If
                ElseIf radSimeSyu.Checked Then

                End If
                ' For monthly or weekly closing, closing day 1 always needs a payment method. Days
                ' 2 and 3 need one only when their combo is not at index 0; otherwise the single
                ' 都度 payment method is required.
                If radSimeTuki.Checked Or radSimeSyu.Checked Then
                    If (radSimeTuki.Checked Or radSimeSyu.Checked) _
                                    And txtKaisyuCd1.Text = "" Then
                        WW_ErrMsg = "締日１の支払方法を指定してください"
                        Me.ActiveControl = txtKaisyuCd1
                        Exit Try
                    ElseIf cboSimeYmd2.SelectedIndex <> 0 And txtKaisyuCd2.Text = "" Then
                        WW_ErrMsg = "締日２の支払方法を指定してください"
                        Me.ActiveControl = txtKaisyuCd2
                        Exit Try
                    ElseIf cboSimeYmd3.SelectedIndex <> 0 And txtKaisyuCd3.Text = "" Then
                        WW_ErrMsg = "締日３の支払方法を指定してください"
                        Me.ActiveControl = txtKaisyuCd3
                        Exit Try
                    End If
                Else
                    If txtKaisyuCdTudo.Text = "" Then
                        WW_ErrMsg = "支払方法を指定してください"
                        Me.ActiveControl = txtKaisyuCdTudo
                        Exit Try
                    End If
                End If

                ' One description buffer is shared by the three accounting-code checks below, and
                ' each call refills it before its prompt.
                Dim WW_HjoSetumei As String = ""

                ' Each linked accounting code is checked only when its feature flag is on and the
                ' field is not blank. -100 means another supplier uses the code, and the user may
                ' accept it. These prompts set no default button, unlike the grid check.
                If m_canUseYayoi And Trim(txtYayoiHjo.Text) <> "" Then
                    WW_Ret = m_clsSirsk.FncCheckYayoiHjo(txtCd.Text, txtYayoiHjo.Text, WW_HjoSetumei, WW_ErrMsg)
                    If WW_Ret = -100 Then
                        If MessageBox.Show("弥生補助「" & txtYayoiHjo.Text & "」は他の仕入先「" & WW_HjoSetumei & "」で既に使用されていますがよろしいですか？",
                                       "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                            Me.ActiveControl = txtYayoiHjo
                            Exit Try
                        End If
                    ElseIf WW_Ret < 0 Then
                        Exit Try
                    End If
                End If

                If m_canUseBugyo_i And Trim(txtBugyoTorisk.Text) <> "" Then
                    WW_Ret = m_clsSirsk.FncCheckBugyoTorisk(txtCd.Text, txtBugyoTorisk.Text, WW_HjoSetumei, WW_ErrMsg)
                    If WW_Ret = -100 Then
                        If MessageBox.Show("奉行取引先「" & txtBugyoTorisk.Text & "」は他の仕入先「" & WW_HjoSetumei & "」で既に使用されていますがよろしいですか？",
                                       "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                            Me.ActiveControl = txtBugyoTorisk
                            Exit Try
                        End If
                    ElseIf WW_Ret < 0 Then
                        Exit Try
                    End If
                End If

                If m_canUseDaijin And Trim(txtDaijinHjo.Text) <> "" Then
                    WW_Ret = m_clsSirsk.FncCheckDaijinHjo(txtCd.Text, txtDaijinHjo.Text, WW_HjoSetumei, WW_ErrMsg)
                    If WW_Ret = -100 Then
                        If MessageBox.Show("大蔵大臣補助「" & txtDaijinHjo.Text & "」は他の仕入先「" & WW_HjoSetumei & "」で既に使用されていますがよろしいですか？",
                                       "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                            Me.ActiveControl = txtDaijinHjo
                            Exit Try
                        End If
                    ElseIf WW_Ret < 0 Then
                        Exit Try
                    End If
                End If

                ' When FB data is produced, every bank, branch and account field must be filled.
                ' The three kana fields must also pass Com06_IsZenginString on their trimmed text.
                If chkFbFl.Checked Then
                    If txtFbBankCd.Text = "" Then
                        WW_ErrMsg = "FBデータを作成する場合は" & vbCrLf &
                                    "FB取引銀行番号を指定してください"
                        Me.ActiveControl = txtFbBankCd
                        Exit Try
                    End If
                    If txtFbBankkn.Text = "" Then
                        WW_ErrMsg = "FBデータを作成する場合は" & vbCrLf &
                                    "FB銀行カナを指定してください"
                        Me.ActiveControl = txtFbBankkn
                        Exit Try
                    End If
                    If Com06_IsZenginString(txtFbBankkn.Text.Trim) = False Then
                        WW_ErrMsg = "FB銀行カナに全銀ﾌｫｰﾏｯﾄで許可されていない文字が含まれています"
                        Me.ActiveControl = txtFbBankkn
                        Exit Try
                    End If
                    If txtFbSitenCd.Text = "" Then
                        WW_ErrMsg = "FBデータを作成する場合は" & vbCrLf &
                                    "FB銀行支店番号を指定してください"
                        Me.ActiveControl = txtFbSitenCd
                        Exit Try
                    End If
                    If txtFbSitenKn.Text = "" Then
                        WW_ErrMsg = "FBデータを作成する場合は" & vbCrLf &
                                    "FB銀行支店カナを指定してください"
                        Me.ActiveControl = txtFbSitenKn
                        Exit Try
                    End If
                    If Com06_IsZenginString(txtFbSitenKn.Text.Trim) = False Then
                        WW_ErrMsg = "FB銀行支店カナに全銀ﾌｫｰﾏｯﾄで許可されていない文字が含まれています"
                        Me.ActiveControl = txtFbSitenKn
                        Exit Try
                    End If
                    If txtFbKozaNo.Text = "" Then
                        WW_ErrMsg = "FBデータを作成する場合は" & vbCrLf &
                                    "FB口座番号を指定してください"
                        Me.ActiveControl = txtFbKozaNo
                        Exit Try
                    End If
                    If txtFbKozaKn.Text = "" Then
                        WW_ErrMsg = "FBデータを作成する場合は" & vbCrLf &
                                    "FB口座名義カナを指定してください"
                        Me.ActiveControl = txtFbKozaKn
                        Exit Try
                    End If
                    If Com06_IsZenginString(txtFbKozaKn.Text.Trim) = False Then
                        WW_ErrMsg = "FB口座名義カナに全銀ﾌｫｰﾏｯﾄで許可されていない文字が含まれています"
                        Me.ActiveControl = txtFbKozaKn
                        Exit Try
                    End If
                End If

            End If

            ' All checks passed or were accepted by the user.
            Return 0

        Catch ex As Exception
            Dim st As New StackTrace
            WW_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetFrame(0).GetMethod.Name

        Finally
            ' The form is re-enabled before the error dialog so it is usable afterwards. On a
            ' silent exit its enabled state is left as the caller set it.
            If Not WW_ErrMsg = "" Then
                Me.Enabled = True
                MessageBox.Show(WW_ErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

#End Region

End Class
