' Builds the fixed value/label option lists behind the customer master's selection fields, copies
' such a list into a color combo, and switches the closing-day and collection-code controls among
' three closing modes. MakeSentakuList fills the shared m_list fields, and SetComboItem later
' moves any one of them into a combo, keeping list order. The radio handler rebuilds the three
' closing-day combos and resets every collection-code box whenever one of the three closing radios
' becomes checked. Fields are unlocked only while ParentAccountCheck is checked. When the billing
' customer code validates on a non-parent customer, the code goes through CdCheck and
' ReadOyaIzonKoumoku loads the dependent fields, with any failure shown in a warning box.
Imports GrapeCity.Win.Editors
Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 選択リスト設定
    ''' </summary>
    Private Sub MakeSentakuList()
        ' Each value/nm pair set below is added as one entry. SetComboItem later uses nm as the
        ' text shown in the combo and value as the item's stored value.
        Dim regCb As MstDef.gtypValList = New MstDef.gtypValList

        '国内海外区分
        With m_listGaikokuFl
            ' Every list is cleared before it is filled, so calling MakeSentakuList again rebuilds
            ' the lists instead of appending a second copy of each entry.
            .Clear()
            regCb.value = 0 : regCb.nm = "国内" : .Add(regCb)
            regCb.value = 1 : regCb.nm = "海外" : .Add(regCb)
        End With
        '得意先種別
        With m_listTokskSyubetu
            .Clear()
            regCb.value = 0 : regCb.nm = "通常得意先" : .Add(regCb)
            regCb.value = 1 : regCb.nm = "自社" : .Add(regCb)
        End With
        '内税区分
        With m_listTaxProcFl
            .Clear()
            regCb.value = 0 : regCb.nm = "請求時外税" : .Add(regCb)
            regCb.value = 1 : regCb.nm = "伝票毎外税" : .Add(regCb)
            regCb.value = 2 : regCb.nm = "伝票毎内税" : .Add(regCb)
            regCb.value = 3 : regCb.nm = "伝票明細毎外税" : .Add(regCb)
            ' The codes in this list are not contiguous (0 to 3, then 9). A selection must
            ' therefore be mapped through its stored value; for example, list position 4 holds
            ' code 9.
            regCb.value = 9 : regCb.nm = "税計算なし" : .Add(regCb)
        End With
        '現掛区分
        With m_listGenkakeFl
            .Clear()
            ' This list starts at code 1 and has no 0 entry, so code 0 matches no item here.
            regCb.value = 1 : regCb.nm = "掛売上" : .Add(regCb)
            regCb.value = 2 : regCb.nm = "現金売上" : .Add(regCb)
            regCb.value = 3 : regCb.nm = "前受売上" : .Add(regCb)
        End With
        '内税丸め方法区分
        With m_listTaxHsuFl
            .Clear()
            regCb.value = 0 : regCb.nm = "切り捨て" : .Add(regCb)
            regCb.value = 1 : regCb.nm = "切り上げ" : .Add(regCb)
            regCb.value = 2 : regCb.nm = "四捨五入" : .Add(regCb)
        End With
        '金額丸め方法区分
        With m_listKngHsuFl
            .Clear()
            regCb.value = 0 : regCb.nm = "切り捨て" : .Add(regCb)
            regCb.value = 1 : regCb.nm = "切り上げ" : .Add(regCb)
            regCb.value = 2 : regCb.nm = "四捨五入" : .Add(regCb)
        End With
        '売上単価種類
        With m_listTkaSyurui
            .Clear()
            regCb.value = 0 : regCb.nm = "標準売上単価" : .Add(regCb)
            regCb.value = 1 : regCb.nm = "売上単価1" : .Add(regCb)
            regCb.value = 2 : regCb.nm = "売上単価2" : .Add(regCb)
            regCb.value = 3 : regCb.nm = "売上単価3" : .Add(regCb)
            regCb.value = 4 : regCb.nm = "売上単価4" : .Add(regCb)
        End With
        '見積書発行
        With m_listMitPrnFl
            .Clear()
            regCb.value = 0 : regCb.nm = "不要" : .Add(regCb)
            regCb.value = 1 : regCb.nm = "標準" : .Add(regCb)
            regCb.value = 2 : regCb.nm = "標準（税抜）" : .Add(regCb)
        End With
        '納品書発行
        With m_listNhnPrnFl
            .Clear()
            regCb.value = 0 : regCb.nm = "不要" : .Add(regCb)
            regCb.value = 1 : regCb.nm = "売上伝票タイプ" : .Add(regCb)
            regCb.value = 2 : regCb.nm = "請求書タイプ" : .Add(regCb)
        End With
        '仕入先発行
        With m_listSekPrnFl
            .Clear()
            regCb.value = 0 : regCb.nm = "不要" : .Add(regCb)
            regCb.value = 1 : regCb.nm = "標準" : .Add(regCb)
        End With
        '外書き発行
        With m_listGaiJyuPrnFl
            .Clear()
            regCb.value = 0 : regCb.nm = "不要" : .Add(regCb)
            regCb.value = 1 : regCb.nm = "Order Confirmation" : .Add(regCb)
            regCb.value = 2 : regCb.nm = "Proforma Invoice" : .Add(regCb)
        End With
        '手数料負担区分
        With m_listTesuuryoFl
            .Clear()
            regCb.value = 0 : regCb.nm = "当方" : .Add(regCb)
            regCb.value = 1 : regCb.nm = "先方" : .Add(regCb)
        End With
        'シーケンス使用
        With m_listSeqSiyoKbn
            .Clear()
            ' The entries are added as 1 then 0, so the first item (index 0) carries value 1.
            ' Position and code differ in this list.
            regCb.value = 1 : regCb.nm = "使用する" : .Add(regCb)
            regCb.value = 0 : regCb.nm = "使用しない" : .Add(regCb)
        End With
        '使用区分
        With m_listSiyoKbn
            .Clear()
            ' The entry order is 1, 2, 0, so value 0 sits at index 2. The code must be read from
            ' the item value, not from the index.
            regCb.value = 1 : regCb.nm = "使用する" : .Add(regCb)
            regCb.value = 2 : regCb.nm = "売上停止" : .Add(regCb)
            regCb.value = 0 : regCb.nm = "使用しない" : .Add(regCb)
        End With
        '自動引落口座フラグ
        With m_listJidoHikiKozaFl
            .Clear()
            ' These values are assigned as string literals, while every other list here assigns
            ' numeric literals.
            regCb.value = "0" : regCb.nm = "取引口座を使用" : .Add(regCb)
            regCb.value = "1" : regCb.nm = "得意先で設定" : .Add(regCb)
        End With
        '自動震替口座科目
        With m_listJidoKozaSyu
            .Clear()
            ' Code 2 is added before code 1, so index 0 holds value 2.
            regCb.value = 2 : regCb.nm = "当座" : .Add(regCb)
            regCb.value = 1 : regCb.nm = "普通" : .Add(regCb)
        End With

    End Sub

    ''' <summary>
    ''' Combo設定
    ''' </summary>
    Private Sub SetComboItem(ByRef PI_List As List(Of MstDef.gtypValList), ByRef PO_Cbo As Ctl_GcColorCombo)
        ' Clears the combo, then adds each list entry in list order through AddList with nm as the
        ' text and value as the value. An empty list leaves the combo with no items. Neither ByRef
        ' argument is reassigned.
        Dim i As Integer
        PO_Cbo.Items.Clear()
        For i = 0 To PI_List.Count - 1
            PO_Cbo.AddList(PI_List(i).nm, PI_List(i).value)
        Next
    End Sub

    ''' <summary>
    ''' ラジオボタンの選択切替イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub radSimeTuki_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radSimeTuki.CheckedChanged, radSimeSyu.CheckedChanged, radSimeTudo.CheckedChanged

        ' CheckedChanged fires both for the radio losing its check and for the one gaining it.
        ' This guard lets only the newly checked one through, so a switch resets the fields once.
        ' The branch is then chosen by which radio is checked, not by sender.
        If DirectCast(sender, System.Windows.Forms.RadioButton).Checked = True Then
            If radSimeTuki.Checked = True Then
                '集計締め期間の締め月ラジオ選択時
                lblKaisyuTudo.Visible = False
                With PerInvoiceCollectionCodeBox
                    .Text = ""
                    .Visible = False
                End With


                ' All three closing-day combos are emptied and refilled, so their items always
                ' match the mode just chosen.
                cboSimeYmd1.Items.Clear()
                cboSimeYmd2.Items.Clear()
                cboSimeYmd3.Items.Clear()
                ' The first closing day offers 1 to 27, then "99". The second and third also start
                ' with "0", giving 29 items each against 28 here.
                For inti As Integer = 1 To 27
                    cboSimeYmd1.Items.Add(CStr(inti))
                Next
                cboSimeYmd1.Items.Add("99")
                For inti As Integer = 0 To 27
                    cboSimeYmd2.Items.Add(CStr(inti))
                    cboSimeYmd3.Items.Add(CStr(inti))
                Next
                cboSimeYmd2.Items.Add("99")
                cboSimeYmd3.Items.Add("99")

                '月末をデフォルト選択
                With cboSimeYmd1
                    ' Fields are unlocked only when ParentAccountCheck is checked. Otherwise this
                    ' branch leaves ReadOnly and TabStop as they were, and never locks anything
                    ' itself.
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    ' Count - 1 picks the last item, "99". With 28 items (1 to 27 plus 99), that
                    ' is index 27.
                    .SelectedIndex = .Items.Count - 1
                End With
                With txtKaisyuCd1
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    ' Both the visible code and its m_Rm companion are cleared, so no collection
                    ' code from the earlier mode survives the switch.
                    .Text = "" : .m_Rm = ""
                End With
                With cboSimeYmd2
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    ' Index 0 is the "0" entry added first to this combo.
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd2
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .Text = "" : .m_Rm = ""
                End With
                With cboSimeYmd3
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd3
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .Text = "" : .m_Rm = ""
                End With

                ' The two month/day combo pairs are only reset to their first item. Their item
                ' lists are not rebuilt here, so they must already have items before this runs.
                With cboChuketM
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With
                With cboChuketD
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With
                With txtChuketKaisyuCd
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .Text = "" : .m_Rm = ""
                End With
                With cboHonketM
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With
                With cboHonketD
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With
                With txtHonketKaisyuCd
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .Text = "" : .m_Rm = ""
                End With

            ElseIf radSimeSyu.Checked = True Then
                '集計締め期間の週間ラジオ選択時
                lblKaisyuTudo.Visible = False
                ' In weekly mode the per-invoice collection code box is cleared and hidden, the
                ' same as in monthly mode.
                With PerInvoiceCollectionCodeBox
                    .Text = ""
                    .Visible = False
                End With

                cboSimeYmd1.Items.Clear()
                cboSimeYmd2.Items.Clear()
                cboSimeYmd3.Items.Clear()
                ' Adds the seven codes 91 to 97, and index 0 selects 91 by default. The second and
                ' third combos hold only "0".
                For inti As Integer = 91 To 97
                    cboSimeYmd1.Items.Add(CStr(inti))
                Next
                cboSimeYmd2.Items.Add("0")
                cboSimeYmd3.Items.Add("0")

                With cboSimeYmd1
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd1
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .Text = "" : .m_Rm = ""
                End With
                With cboSimeYmd2
                    ' In weekly mode the second and third closing days and their collection codes
                    ' are always locked, whatever the parent flag.
                    .ReadOnly = True : .TabStop = False
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd2
                    .ReadOnly = True : .TabStop = False
                    .Text = "" : .m_Rm = ""
                End With
                With cboSimeYmd3
                    .ReadOnly = True : .TabStop = False
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd3
                    .ReadOnly = True : .TabStop = False
                    .Text = "" : .m_Rm = ""
                End With

                With cboChuketM
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With
                With cboChuketD
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With
                With txtChuketKaisyuCd
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .Text = "" : .m_Rm = ""
                End With
                With cboHonketM
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With
                With cboHonketD
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .SelectedIndex = 0
                End With
                With txtHonketKaisyuCd
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .Text = "" : .m_Rm = ""
                End With

            Else
                ' This branch covers the remaining radio, radSimeTudo. The label and the
                ' per-invoice code box become visible, and the box is unlocked only for a parent
                ' account. Unlike the other branches, its text is not cleared here.
                lblKaisyuTudo.Visible = True
                With PerInvoiceCollectionCodeBox
                    If ParentAccountCheck.Checked = True Then
                        .ReadOnly = False : .TabStop = True
                    End If
                    .Visible = True
                End With

                cboSimeYmd1.Items.Clear()
                cboSimeYmd2.Items.Clear()
                cboSimeYmd3.Items.Clear()
                ' Every closing-day combo gets the single item "0", so each SelectedIndex = 0
                ' below selects it.
                cboSimeYmd1.Items.Add("0")
                cboSimeYmd2.Items.Add("0")
                cboSimeYmd3.Items.Add("0")
                '締め月日
                With cboSimeYmd1
                    ' In this mode all closing-day, order and final-decision fields are locked and
                    ' left out of the tab order, regardless of ParentAccountCheck.
                    .ReadOnly = True : .TabStop = False
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd1
                    .ReadOnly = True : .TabStop = False
                    .Text = "" : .m_Rm = ""
                End With
                With cboSimeYmd2
                    .ReadOnly = True : .TabStop = False
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd2
                    .ReadOnly = True : .TabStop = False
                    .Text = "" : .m_Rm = ""
                End With
                With cboSimeYmd3
                    .ReadOnly = True : .TabStop = False
                    .SelectedIndex = 0
                End With
                With txtKaisyuCd3
                    .ReadOnly = True : .TabStop = False
                    .Text = "" : .m_Rm = ""
                End With
                '注文
                With cboChuketM
                    ' The order month and day combos keep their existing items and are only reset
                    ' to index 0 and locked.
                    .ReadOnly = True : .TabStop = False
                    .SelectedIndex = 0
                End With
                With cboChuketD
                    .ReadOnly = True : .TabStop = False
                    .SelectedIndex = 0
                End With
                With txtChuketKaisyuCd
                    .ReadOnly = True : .TabStop = False
                    .Text = "" : .m_Rm = ""
                End With
                '本決定
                With cboHonketM
                    ' The final-decision month and day combos are reset and locked in the same way
                    ' as the order combos above.
                    .ReadOnly = True : .TabStop = False
                    .SelectedIndex = 0
                End With
                With cboHonketD
                    .ReadOnly = True : .TabStop = False
                    .SelectedIndex = 0
                End With
                With txtHonketKaisyuCd
                    .ReadOnly = True : .TabStop = False
                    .Text = "" : .m_Rm = ""
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' 親以外の項目の読込み
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtSeqskCd_Validated(sender As Object, e As System.EventArgs) Handles BillingCustomerCodeBox.Validated

        ' strErr collects either text left by ReadOyaIzonKoumoku or the exception summary. The
        ' Finally block shows it only when it is non-empty.
        Dim strErr As String = ""

        Try

            ' Parent customers skip the load. Exit Sub inside Try still runs Finally, which resets
            ' Enabled and Cursor even though they were not changed yet.
            If ParentAccountCheck.Checked Then Exit Sub
            ' The form is disabled and the wait cursor shown during the load. Finally restores
            ' both on success, early exit or exception.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'テキストを全て大文字に変換しとく
            BillingCustomerCodeBox.CdCheck()

            ' An empty code loads nothing and raises no message.
            If BillingCustomerCodeBox.Text <> "" Then
                ' Any text left in strErr after this call is shown by the Finally block as a
                ' warning.
                ReadOyaIzonKoumoku(BillingCustomerCodeBox.Text, -1, strErr)
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            ' The StackTrace is created here, so frame 0 is this handler itself. The message
            ' therefore names this method, not the place where the exception was thrown.
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErr <> "" Then
                MessageBox.Show(strErr, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' When the form is shown as a dialog, setting DialogResult closes it with Abort
                ' after the warning.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try


    End Sub


End Class
