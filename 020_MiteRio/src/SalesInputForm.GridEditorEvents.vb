' Handles the header lookup buttons, the outer-tax total box and the floating editors over the
' sales form's detail grid. The ship-via, vessel and tax-processing dialogs pass values through
' shared globals (g_sShipVia, g_sVessel, g_TotalByZeirit). The result is then copied into m_Target
' or the labels, and the update button is enabled. The code editor's key handler opens order-line,
' item, warehouse or supplier lookups, depending on which grid field its Tag names. It writes each
' pick back through CellUpdateFromEditor and passes keys it leaves unhandled to FncItiranKeyDown.
' Drop-down opening and full-width space are replayed into that handler as F4 or Space.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "定数定義"

    ''' <summary>
    ''' Program id and executable of the item master screen. Both the double-click path and the F3
    ''' path hand them, together with the trimmed item code, to KickMstExe_NoWait.
    ''' </summary>
    Private Const C_HINMST_PGID As String = "M52"
    Private Const C_HINMST_EXENAME As String = "FkHb_M52.exe"

#End Region

#Region "メンバー変数定義"

    '読込時のデータ保持用領域

#End Region

    ''' <summary>
    ''' Opens the ship-via search modally and uses g_sShipVia as both input and output. It is seeded
    ''' with the current m_Target value before ShowDialog and read back afterwards. The record, the
    ''' label and the update button change only when the dialog ends with OK and the value differs.
    ''' Cancelling, or picking the same value again, leaves the form unmodified.
    ''' </summary>
    Private Sub btnShipVia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShipVia.Click

        Dim sGetMsg As String = ""
        Dim frmD11_005 As ShipViaSearchForm = Nothing

        Try
            g_sShipVia = m_Target.SHIP_VIA

            frmD11_005 = New ShipViaSearchForm()
            frmD11_005.ShowDialog(Me)

            If frmD11_005.DialogResult = DialogResult.OK AndAlso g_sShipVia <> m_Target.SHIP_VIA Then
                m_Target.SHIP_VIA = g_sShipVia

                ' A blank or whitespace-only value clears the label. Otherwise each CR-LF pair
                ' becomes a space so a multi-line value fits the one-line label; "A" & CrLf & "B"
                ' shows as "A B".
                If m_Target.SHIP_VIA.Trim = "" Then
                    lblShipVia.Text = ""
                Else
                    lblShipVia.Text = m_Target.SHIP_VIA.Replace(ControlChars.CrLf, " ")
                End If

                ChangeKosinBtnStateToCanUse()
            End If

            ' Disposed here on the normal path and set to Nothing, so the Finally block does not
            ' dispose it a second time. Finally only disposes the form when an exception skipped
            ' these lines.
            frmD11_005.Dispose()
            frmD11_005 = Nothing

            ' Focus then moves on from the button to the next control, whichever way the dialog
            ' ended.
            Com09.SetFocusToNextControl(Me, btnShipVia, True, True, True)

        Catch ex As Exception
            ' Frame 0 is this handler itself, so the message names the form class and the event
            ' method. It is shown from Finally instead of being rethrown, so the form stays open;
            ' every handler in the class follows this pattern.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sGetMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        Finally
            If Not IsNothing(frmD11_005) Then
                Try
                    frmD11_005.Dispose()
                    frmD11_005 = Nothing
                Catch ex As Exception

                End Try
            End If

            If sGetMsg <> "" Then
                MessageBox.Show(sGetMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the ship-via button, with g_sVessel as the exchange value and
    ''' m_Target.VESSEL_NAME as the field. The label gets the same blank and CR-LF handling.
    ''' </summary>
    Private Sub btnVessel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVessel.Click

        Dim sGetMsg As String = ""
        Dim frmD11_006 As VesselSearchForm = Nothing

        Try
            g_sVessel = m_Target.VESSEL_NAME

            frmD11_006 = New VesselSearchForm()
            frmD11_006.ShowDialog(Me)

            If frmD11_006.DialogResult = DialogResult.OK AndAlso g_sVessel <> m_Target.VESSEL_NAME Then
                m_Target.VESSEL_NAME = g_sVessel

                If m_Target.VESSEL_NAME.Trim = "" Then
                    lblVessel.Text = ""
                Else
                    lblVessel.Text = m_Target.VESSEL_NAME.Replace(ControlChars.CrLf, " ")
                End If

                ChangeKosinBtnStateToCanUse()
            End If

            frmD11_006.Dispose()
            frmD11_006 = Nothing


            Com09.SetFocusToNextControl(Me, btnVessel, True, True, True)

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sGetMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        Finally
            If Not IsNothing(frmD11_006) Then
                Try
                    frmD11_006.Dispose()
                    frmD11_006 = Nothing
                Catch ex As Exception

                End Try
            End If

            If sGetMsg <> "" Then
                MessageBox.Show(sGetMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Enter moves focus forward, or backward with Shift, and marks the key handled so the box does
    ''' not act on it. F4 or Space opens the tax-processing selector only when the box's first side
    ''' button is displayed; otherwise the key is left alone.
    ''' </summary>
    Private Sub txtZeiSum_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtZeiSum.KeyDown

        Dim sGetMsg As String = ""

        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                Case Keys.F4, Keys.Space
                    If txtZeiSum.SideButtons(0).Visible = ButtonVisibility.NotShown Then
                        Exit Sub
                    End If

                    e.Handled = True

                    Dim frmD11_007 As TaxProcSelectForm = Nothing

                    ' The selector receives the current TAX_PROC_FL. After OK the box is rebuilt
                    ' as the sum of IKKATUZEI over every g_TotalByZeirit entry: entries of 80 and
                    ' 100 give 180, and an empty list gives 0.
                    frmD11_007 = New TaxProcSelectForm(m_Target.TAX_PROC_FL)
                    If frmD11_007.ShowDialog(Me) = DialogResult.OK Then
                        txtZeiSum.Value = 0
                        For i As Integer = 0 To g_TotalByZeirit.Count - 1
                            txtZeiSum.Value += g_TotalByZeirit(i).IKKATUZEI
                        Next
                        ' The box is marked modified and the validating handler is called
                        ' directly, with Nothing for both arguments. This makes the total label
                        ' pick up the new tax at once instead of waiting for focus to leave the
                        ' box.
                        txtZeiSum.Modified = True

                        txtZeiSum_Validating(Nothing, Nothing)
                        ChangeKosinBtnStateToCanUse()
                    End If
            End Select

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sGetMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        Finally
            If sGetMsg <> "" Then
                MessageBox.Show(sGetMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Acts only when the box was changed, so validating again without an edit does nothing. For
    ''' the two outer-tax modes DenSoto and DenMeisaiSoto, the total label becomes body amount plus
    ''' this tax; KIN 10000 with tax 1000 shows 11000. In every other mode the label is left as it
    ''' is.
    ''' </summary>
    Private Sub txtZeiSum_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtZeiSum.Validating

        Dim sGetMsg As String = ""

        Try
            If txtZeiSum.Modified = True Then

                Select Case m_Target.TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                        SetNumericLabelText(TotalAmountLabel, m_BdTotal.KIN + txtZeiSum.Value.Value)
                    Case Else
                End Select

                '変更フラグクリア
                txtZeiSum.Modified = False
            End If

        Catch oveflowex As OverflowException
            ' An overflow resets the tax to 0 and redraws the total from the body amount alone.
            ' When called as a real Validating event it also cancels, so focus stays in the box.
            ' Direct calls pass Nothing, hence the IsNothing check.
            sGetMsg = "入力した外税計が大きすぎます。"
            txtZeiSum.Value = 0
            SetNumericLabelText(TotalAmountLabel, m_BdTotal.KIN + txtZeiSum.Value.Value)

            If Not IsNothing(e) Then
                e.Cancel = True
            End If
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sGetMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        Finally
            If sGetMsg <> "" Then
                MessageBox.Show(sGetMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Cancels the editors' own drop-down and replays it as an F4 key on the matching key handler,
    ''' so the drop-down button and F4 open the same lookup. The sender is matched by control name;
    ''' any other sender does nothing.
    ''' </summary>
    Private Sub txtEditor_DropDownOpen(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtEditorStr_Cd.DropDownOpening, txtEditorNum.DropDownOpening, txtEditorStr_Nm.DropDownOpening

        e.Cancel = True

        '起動
        Dim _senderName As String = CType(sender, Control).Name
        Dim KeyEList As KeyEventArgs = New KeyEventArgs(Keys.F4)

        If _senderName = txtEditorStr_Cd.Name Then
            'コード入力
            txtEditorStr_Cd_KeyDown(sender, KeyEList)
        ElseIf _senderName = txtEditorStr_Nm.Name Then
            txtEditorStr_Nm_KeyDown(sender, KeyEList)
        ElseIf _senderName = txtEditorNum.Name Then
            txtEditorNum_KeyDown(sender, KeyEList)
        Else
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the field help for the current grid cell each time one of these editors gets
    ''' focus. For the date editor, when it holds a value, the two characters starting at position 4
    ''' are preselected so typing replaces just that part.
    ''' </summary>
    Private Sub txtEditor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEditorStr_Cd.GotFocus, txtEditorStr_Nm.GotFocus, txtEditorNum.GotFocus,
                                                                                       cboEditor_Denku.GotFocus, cboEditor_Tani.GotFocus, cboEditor_Hinsyu.GotFocus,
                                                                                       txtEditorYmd.GotFocus, cboEditor_Kazei.GotFocus, cboEditor_Syukka.GotFocus
        '①
        '説明
        ShowSetumei("", m_curRow, m_curCol)

        '⑥
        If TypeName(sender) = "Ctl_GcColorDate" Then
            With CType(sender, Ctl_GcColorDate)
                If Not IsNothing(.Value) Then
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Shared key handler for the date and combo editors. Keys are ignored while a drop-down list
    ''' is open so that they act inside the list, and keys already handled are skipped. The rest go
    ''' to FncItiranKeyDown for grid navigation.
    ''' </summary>
    Private Sub txtEditor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorYmd.KeyDown, cboEditor_Kazei.KeyDown, cboEditor_Syukka.KeyDown,
                                                                                                          cboEditor_Denku.KeyDown, cboEditor_Hinsyu.KeyDown, cboEditor_Tani.KeyDown
        '①
        If CtlDef.GetCustomControlIsDroppedDown(sender) Then Exit Sub

        '②
        If e.Handled Then Exit Sub

        '③④⑤⑥
        FncItiranKeyDown(sender, e)

    End Sub

    ''' <summary>
    ''' Opens the item master only when all of these hold: the editor stands on the item code field,
    ''' it holds a non-blank code, and the user may use the item master. The master is launched
    ''' without the form waiting on it.
    ''' </summary>
    Private Sub txtEditorStr_Cd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEditorStr_Cd.DoubleClick


        Select Case CType(txtEditorStr_Cd.Tag, Integer)
            Case fldId.HIN_CD  '商品コード
                'マウスクリック時はコード指定された時のみマスタ呼出し
                If txtEditorStr_Cd.Text.Trim <> "" _
                AndAlso FK01_Kengen_CanUse(m_nKyokaKbn_HinMst) Then
                    KickMstExe_NoWait("商品登録",
                                      C_HINMST_PGID,
                                      C_HINMST_EXENAME,
                                      txtEditorStr_Cd.Text.Trim)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' The code editor serves several grid fields; its Tag holds the fldId of the field being
    ''' edited and selects the behaviour. Each successful lookup writes back the same way: set the
    ''' text, raise Modified, call CellUpdateFromEditor, then lower Modified. Any key not marked
    ''' handled falls through to FncItiranKeyDown.
    ''' </summary>
    Private Sub txtEditorStr_Cd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorStr_Cd.KeyDown
        'トップコード取得（共通処理では、現在の入力値を取得出来なかった時のみ）
        Dim sGetMsg As String = ""
        Dim iRetCD As Integer
        Dim iDirtyRow As Integer
        Dim typHinKnskInitJoken As typHinKnskInitJoken = New typHinKnskInitJoken
        ' Text as it was when the key arrived. It is passed to the order, item and supplier
        ' lookups as their starting code.
        Dim sKeyOKFocus As String = txtEditorStr_Cd.Text
        Dim typFK03SelData As OrderDetailLookup.OrderDetailRef = Nothing
        Dim IsWritable As Boolean = False
        Dim typFK13SelData As FK13.gtypFK13SelData = Nothing

        Try
            ' Snaps the current row to the first row of its record, since one record spans DanSuu
            ' grid rows. With DanSuu 3 and m_curRow 7, this gives 7 - (7 Mod 3) = 6. IsWritable is
            ' used only by the warehouse lookup.
            iDirtyRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)
            With m_SpdInfo.Fld(CType(txtEditorStr_Cd.Tag, Integer))
                IsWritable = SpdComm.GetCellState_Editable(spd1_Main, iDirtyRow + .Dan, .Retu)
            End With

            Select Case e.KeyCode
                ' F3 on the item code opens the item master under the same conditions as
                ' double-click. Otherwise F3 is left for grid handling.
                Case Keys.F3
                    Select Case CType(txtEditorStr_Cd.Tag, Integer)
                        Case fldId.HIN_CD  '商品コード
                            If txtEditorStr_Cd.Text.Trim <> "" _
                            AndAlso FK01_Kengen_CanUse(m_nKyokaKbn_HinMst) Then
                                e.Handled = True

                                KickMstExe_NoWait("商品登録",
                                                  C_HINMST_PGID,
                                                  C_HINMST_EXENAME,
                                                  txtEditorStr_Cd.Text.Trim)
                            End If
                    End Select

                Case Keys.Space, Keys.F4
                    Select Case CType(txtEditorStr_Cd.Tag, Integer)
                        ' Order-line lookup filtered by the current customer code. Its
                        ' order-screen permission argument is the And of the use right and the
                        ' view right for the order screen.
                        Case fldId.JYU_NO  '受注行No
                            e.Handled = True

                            '参照
                            iRetCD = OrderDetailLookup.ShowSansyo(Me,
                                                                  m_Toksk.CD,
                                                                  True,
                                                                  OrderDetailLookup.genmFK03JyuMei_SyukkaFlBit.Mbc7,
                                                                  OrderDetailLookup.genmFK03JyuMei_KanseiOnlyBit.CheckOff,
                                                                  typFK03SelData,
                                                                  FK01_Kengen_CanUse(m_nKyokaKbn_JyuDsp) And FK01_Kengen_CanSyokai(m_nKyokaKbn_JyuDsp),
                                                                  "",
                                                                  False,
                                                                  False,
                                                                  sKeyOKFocus,
                                                                  "5")
                            FK01_FncToTopGamen(Me.Handle, "")
                            If iRetCD = 0 Then
                                'その行で、別のJ行番が入力されていないか
                                iRetCD = SearchJMeiSeq_In_SpdRows(typFK03SelData.JDATA_NO, typFK03SelData.JMEI_SEQ, iDirtyRow)

                                If iRetCD = 15 Then 'データ抽出時はD07,D50を抽出し、D10未存在がこの戻り値
                                    '他でD07が更新された場合は、他端末更新の可能性があるため、選択し直しを促す
                                    iRetCD = Read_D07_JYU_BD_Misyukka(typFK03SelData.JDATA_NO, typFK03SelData.JMEI_SEQ, m_MeisaiInput_JLineNo, sGetMsg)
                                    If iRetCD = 0 Then
                                        txtEditorStr_Cd.Text = m_MeisaiInput_JLineNo.Hd_JYU_NO

                                        txtEditorStr_Cd.Modified = True

                                        '再描画
                                        CellUpdateFromEditor(Nothing)

                                        '変更フラグ
                                        txtEditorStr_Cd.Modified = False

                                    Else
                                        m_MeisaiInput_JLineNo.Initialize()

                                        If iRetCD = 15 Then
                                            sGetMsg = "選択した受注明細は、他端末もしくは自端末により割り込み更新されたため、出荷対象ではなくなりました。" & ControlChars.CrLf _
                                                    & "再度、受注明細検索画面で検索し、選択し直してください。"
                                        End If
                                        MessageBox.Show(sGetMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        ' Cleared after showing so that the Finally block does not
                                        ' display the same message again.
                                        sGetMsg = ""

                                    End If
                                Else
                                    m_MeisaiInput_JLineNo.Initialize()
                                    If iRetCD = 0 Then
                                        MessageBox.Show("選択された受注行Noは既に他の行で入力済みのため、指定できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    End If
                                End If
                            End If

                        ' Item code lookup, skipped when the editor is read-only. The initial
                        ' filter follows gunyKNSK_INIT_URI_HIN: the staff member's JIGYOU_CD, the
                        ' header customer code, or neither. The result arrives in gusrFK02_Hin and
                        ' is kept in m_MeisaiInput_Hin as well as written to the cell.
                        Case fldId.HIN_CD  '商品コード
                            If Me.txtEditorStr_Cd.ReadOnly Then
                                '何もしない
                            Else
                                e.Handled = True

                                typHinKnskInitJoken.Initialize()
                                'Selectはマスタメンテの引数が多数なので、gusrFK02_*に入る
                                '初期絞込みにより、選択必須
                                If gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.TanJigyou Then
                                    typHinKnskInitJoken.JigyouCd = m_Tanto.JIGYOU_CD
                                ElseIf gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.Toksk Then
                                    typHinKnskInitJoken.TokskCd = txtTokskCd.Text
                                End If
                                gusrFK02_HinCdTop = sKeyOKFocus
                                iRetCD = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text,
                                                                        True,
                                                                        FK02.FK02Siyokbn.SiyoOn,
                                                                        typHinKnskInitJoken.TokskCd,
                                                                        "",
                                                                        typHinKnskInitJoken.JigyouCd,
                                                                        0,
                                                                        0,
                                                                        0,
                                                                        "",
                                                                        0,
                                                                        0
                                                                        )
                                If iRetCD = 0 Then
                                    m_MeisaiInput_Hin = gusrFK02_Hin

                                    txtEditorStr_Cd.Text = gusrFK02_Hin.HIN_CD

                                    txtEditorStr_Cd.Modified = True

                                    '再描画
                                    CellUpdateFromEditor(Nothing)

                                    '変更フラグ
                                    txtEditorStr_Cd.Modified = False

                                End If
                            End If

                        ' The stock box opens even when the cell is not writable, but its
                        ' selection is applied only when the cell is writable and the box returned
                        ' 0.
                        Case fldId.SOUKO_CD  '倉庫コード
                            e.Handled = True
                            iRetCD = ShowZaikoBox(iDirtyRow, IsWritable, typFK13SelData)

                            If IsWritable AndAlso iRetCD = 0 Then
                                m_MeisaiInput_Souko = typFK13SelData

                                txtEditorStr_Cd.Text = m_MeisaiInput_Souko.SOUKO_CD

                                txtEditorStr_Cd.Modified = True

                                '再描画
                                CellUpdateFromEditor(Nothing)

                                '変更フラグ
                                txtEditorStr_Cd.Modified = False

                            End If

                        ' Supplier lookup filtered by m_sKnskInitJigyouCd and skipped when the
                        ' editor is read-only. The chosen code is trimmed before it goes into the
                        ' editor.
                        Case fldId.SIRSK_CD '仕入先コード
                            If Me.txtEditorStr_Cd.ReadOnly Then
                                '何もしない
                            Else
                                e.Handled = True

                                gusrFK02_SirskCdTop = sKeyOKFocus
                                iRetCD = FK02.FK02_Search_Sirsk(txtEditorStr_Cd.Text,
                                                                          True,
                                                                          FK02.FK02Siyokbn.SiyoOn,
                                                                          m_sKnskInitJigyouCd,
                                                                          0,
                                                                          0)

                                If iRetCD = 0 Then
                                    m_MeisaiInput_Sirsk = gusrFK02_Sirsk

                                    txtEditorStr_Cd.Text = gusrFK02_Sirsk.SIRSK_CD.Trim

                                    txtEditorStr_Cd.Modified = True

                                    '再描画
                                    CellUpdateFromEditor(Nothing)

                                    '変更フラグ
                                    txtEditorStr_Cd.Modified = False
                                End If
                            End If

                    End Select

                ' Back or Delete on a non-empty order-line field clears the whole link, both the
                ' stored line and the cell, instead of deleting one character. On an empty field
                ' the key goes on to grid handling.
                Case Keys.Delete, Keys.Back

                    Select Case CType(txtEditorStr_Cd.Tag, Integer)
                        Case fldId.JYU_NO  '受注行No
                            If txtEditorStr_Cd.Text <> "" Then
                                e.Handled = True

                                m_MeisaiInput_JLineNo.Initialize()

                                txtEditorStr_Cd.Text = ""

                                txtEditorStr_Cd.Modified = True

                                '再描画
                                CellUpdateFromEditor(Nothing)

                                '変更フラグ
                                txtEditorStr_Cd.Modified = False

                            End If

                    End Select


                ' Enter on an empty item code opens the item lookup, the same as Space. With a
                ' code typed, or on any other field, Enter is left unhandled and moves through the
                ' grid.
                Case Keys.Return
                    If Me.txtEditorStr_Cd.ReadOnly Then
                        '何もしない
                    ElseIf txtEditorStr_Cd.Text = "" Then
                        Select Case CType(txtEditorStr_Cd.Tag, Integer)
                            Case fldId.HIN_CD  '商品コード
                                e.Handled = True

                                typHinKnskInitJoken.Initialize()
                                'Selectはマスタメンテの引数が多数なので、gusrFK02_*に入る
                                '初期絞込みにより、選択必須
                                If gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.TanJigyou Then
                                    typHinKnskInitJoken.JigyouCd = m_Tanto.JIGYOU_CD
                                ElseIf gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.Toksk Then
                                    typHinKnskInitJoken.TokskCd = txtTokskCd.Text
                                End If
                                gusrFK02_HinCdTop = sKeyOKFocus
                                iRetCD = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text,
                                                                        True,
                                                                        FK02.FK02Siyokbn.SiyoOn,
                                                                        typHinKnskInitJoken.TokskCd,
                                                                        "",
                                                                        typHinKnskInitJoken.JigyouCd,
                                                                        0,
                                                                        0,
                                                                        0,
                                                                        "",
                                                                        0,
                                                                        0
                                                                        )
                                If iRetCD = 0 Then
                                    m_MeisaiInput_Hin = gusrFK02_Hin

                                    txtEditorStr_Cd.Text = gusrFK02_Hin.HIN_CD

                                    txtEditorStr_Cd.Modified = True


                                    '再描画
                                    CellUpdateFromEditor(Nothing)

                                    '変更フラグ
                                    txtEditorStr_Cd.Modified = False

                                End If
                        End Select
                    End If


                ' Ctrl+F, without Alt or Shift, on the supplier field copies the supplier code
                ' from the same field of the record above. The first record has nothing above it
                ' and is skipped. With DanSuu 2 and iDirtyRow 4, the value is read from row 2 +
                ' Dan.
                Case Keys.F
                    If e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If iDirtyRow < m_SpdInfo.DanSuu Then
                            Exit Select
                        End If

                        Select Case CType(txtEditorStr_Cd.Tag, Integer)
                            Case fldId.SIRSK_CD     '仕入先コード
                                Dim sCopyValue As String = ""

                                e.Handled = True

                                With m_SpdInfo.Fld(fldId.SIRSK_CD)
                                    sCopyValue = SpdComm.GetCellValue_String(spd1_Main, iDirtyRow - m_SpdInfo.DanSuu + .Dan, .Retu)
                                End With

                                txtEditorStr_Cd.Text = sCopyValue

                                txtEditorStr_Cd.Modified = True

                                '再描画
                                CellUpdateFromEditor(Nothing)

                                '変更フラグ
                                txtEditorStr_Cd.Modified = False
                        End Select

                    End If

            End Select

            If Not e.Handled Then
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sGetMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        Finally
            If sGetMsg <> "" Then
                MessageBox.Show(sGetMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' A full-width space typed in the code editor is swallowed and replayed as a Space key, so it
    ''' opens the same lookup as the half-width space.
    ''' </summary>
    Private Sub txtEditorStr_Cd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress
        '全角スペース押下でも商品検索

        If e.KeyChar = "　" Then
            e.Handled = True
            Dim keyEList As KeyEventArgs = New KeyEventArgs(Keys.Space)
            txtEditorStr_Cd_KeyDown(sender, keyEList)
        End If
    End Sub
End Class
