' Backs the detail ("Kobetu") and list ("Itiran") panels of the product-registration form. It
' builds the value/name choice lists once, copies them into combo boxes, clears the edited flags
' on the detail controls, sets numeric ranges, and handles the panel's events: completion of the
' background update, Enter-key focus moves, the warehouse lookup, the expense-account checkboxes
' and the product image. The m_list* fields are shared state: MakeSentakuList fills them,
' SetComboItem copies them into combos, and GetValListIdx looks up positions in them, so a list's
' order is also its combo's order. Most input handlers end with
' SubChangeMode(MyMode.KobetuEditChanged) to mark the detail as edited. Exceptions are caught per
' handler and shown in a message box titled with the form's caption.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors

Imports FkCom
Imports FkCom.FK01
Imports FkCom.MstDef

Partial Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    '------------------------------------------------------------------------------
    '   処理終了後処理
    '------------------------------------------------------------------------------
    Private Sub bgWorker_RunWorkerCompleted(ByVal sender As Object, _
                                            ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs _
                                            ) Handles bgWorkerKousin.RunWorkerCompleted
        ' An empty string means no error; the Finally block shows a message box only when a Catch
        ' has filled it.
        Dim strErrMsg As String = ""

        Try
            ' Reading e.Result rethrows, wrapped in a TargetInvocationException, when the worker
            ' ended with an error, so that case lands in the Catch below; a Nothing result
            ' converts to 0. A result of -255 returns to the top screen and skips the panel
            ' redisplay entirely.
            If CInt(e.Result) = -255 Then
                Call FkCom.FK01.FK01_FncToTopGamenEx(Me.Handle, strErrMsg)
                Exit Try
            End If

            ' m_curTaisyo decides which panel is refreshed after the update: the list panel, or
            ' the detail panel called with an empty string.
            If m_curTaisyo = enmTaisyo.Itiran Then
                Call ShowItiranPanel()                  '共通マスタ一覧表示
            Else
                Call ShowKobetuPanel("")
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' A fresh StackTrace's frame 0 is this handler, so the message carries the exception
            ' text followed by the handler's declaring type and method name.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '後処理
            Me.Enabled = True
            ' Runs on success, on the -255 exit and on error alike, so the form is always usable
            ' again and the progress animation always stops.
            Me.Cursor = Cursors.Default

            Call Ani_ProgressRev1.EndDsp()

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '------------------------------------------------------------------------------
    '   各種選択リストの作成(画面初期化時のみ1度だけ作成)
    '------------------------------------------------------------------------------
    Private Sub MakeSentakuList()
        ' typVal must be a Structure because its fields are set without New; each Add therefore
        ' stores a copy, and reusing typVal for the next entry leaves earlier entries unchanged.
        Dim typVal As MstDef.gtypValList
        Dim i As Integer
        Dim curList As System.Collections.Generic.List(Of MstDef.gtypValList)

        Dim Msg As String = ""
        Dim ww_Cbo As New Ctl_GcColorCombo

        Dim lstKazei As New List(Of CLS_M01_Kazei.gtypKazeiHd)

        '-- 金額処理区分 --'
        curList = m_listKngHsuFl
        ' Each list is cleared before it is refilled, so a second call does not duplicate entries.
        ' value holds the enum number as a string and nm the display text; the order of the Add
        ' calls becomes the combo's item order.
        curList.Clear()
        typVal.value = CStr(genmKngHsuFl.Kiritui)
        typVal.nm = "切り捨て"
        curList.Add(typVal)
        typVal.value = CStr(genmKngHsuFl.Kiriage)
        typVal.nm = "切り上げ"
        curList.Add(typVal)
        typVal.value = CStr(genmKngHsuFl.Sisyagonyu)
        typVal.nm = "四捨五入"
        curList.Add(typVal)

        '-- 掛率色付け --'
        curList = m_listKakerituYouhi
        curList.Clear()
        typVal.value = CStr(genmKakerituYouhi.NotNeed)
        typVal.nm = "不要"
        curList.Add(typVal)
        typVal.value = CStr(genmKakerituYouhi.Need)
        typVal.nm = "必要"
        curList.Add(typVal)

        '-- 在庫管理要否 --'
        curList = m_listZaikoYouhi
        curList.Clear()
        typVal.value = CStr(genmZaikoYouhi.NotNeed)
        typVal.nm = "不要"
        curList.Add(typVal)
        typVal.value = CStr(genmZaikoYouhi.Need)
        typVal.nm = "必要"
        curList.Add(typVal)

        '--  棚卸単価の計算方法
        curList = m_listTanaHou
        curList.Clear()
        typVal.value = CStr(genmTanaHou.Hyoujun_Genka)
        typVal.nm = "標準原価"
        curList.Add(typVal)
        typVal.value = CStr(genmTanaHou.Saisyuu_Sire)
        typVal.nm = "最終仕入"
        curList.Add(typVal)
        typVal.value = CStr(genmTanaHou.SouIdou_Heikin)
        typVal.nm = "倉庫別移動平均"
        curList.Add(typVal)

        '--  原単価の計算方法
        curList = m_listGenkaHou
        curList.Clear()
        typVal.value = CStr(genmGenkaHou.Hyoujun_Genka)
        typVal.nm = "標準原価"
        curList.Add(typVal)
        typVal.value = CStr(genmGenkaHou.Saisyuu_Sire)
        typVal.nm = "最終仕入"
        curList.Add(typVal)
        typVal.value = CStr(genmGenkaHou.SoukoMovingAvg)
        typVal.nm = "倉庫別移動平均"
        curList.Add(typVal)

        '-- 予定数量の要否 --'
        curList = m_listYoteiSurYouhi
        curList.Clear()
        typVal.value = CStr(genmYoteiSurYouhi.NotNeed)
        typVal.nm = "不要"
        curList.Add(typVal)
        typVal.value = CStr(genmYoteiSurYouhi.Need)
        typVal.nm = "必要"
        curList.Add(typVal)

        '-- 列No.1単価 --'
        curList = m_listTankaFl
        curList.Clear()
        typVal.value = CStr(genmTankaFl.parSur)
        typVal.nm = "数量"
        curList.Add(typVal)
        typVal.value = CStr(genmTankaFl.parCase)
        typVal.nm = "ケース"
        curList.Add(typVal)


        '--売上税分--'
        m_listKazeiUri.Clear()
        '--仕入税分--'
        m_listKazeiSir.Clear()

        ' Fills lstKazei from the consumption-tax master, and the loop then splits its rows
        ' between the sales and purchase lists.
        m_clsKazei.GetMstLst(lstKazei, True, Msg, True)
        '消費税区分マスタの値をVal=区分(VarChar),Text=区分名(VarChar)でリストに追加
        For i = 0 To lstKazei.Count - 1
            ' ZEIBUN 1 sends the row to the sales list and ZEIBUN 2 to the purchase list; both
            ' lists were cleared above, not inside the loop.
            If lstKazei(i).ZEIBUN = 1 Then
                curList = m_listKazeiUri
            ElseIf lstKazei(i).ZEIBUN = 2 Then
                curList = m_listKazeiSir
            End If
            typVal.value = lstKazei(i).KAZEI
            typVal.nm = lstKazei(i).KAZEI_RM
            curList.Add(typVal)
        Next

        '--売上品種--'
        curList = m_listHinSyuHtu
        ' ww_Cbo is never shown; it only carries the items that FK04_SetCombo_HinSyu loads for the
        ' given code, which are then copied here (Tag to value, Text to nm). The same combo is
        ' reused for each product-type list below.
        Call FK04.FK04_SetCombo_HinSyu(False, "0", Msg, ww_Cbo)
        curList.Clear()

        ' A blank first entry lets the combo represent "no product type", so real entries start at
        ' index 1 in this and the following product-type lists.
        typVal.value = ""
        typVal.nm = ""
        curList.Add(typVal)
        For i = 0 To ww_Cbo.Items.Count - 1
            ' CStr of a Nothing Tag yields an empty string, so an item without a Tag gets the same
            ' value as the blank entry.
            typVal.value = CStr(ww_Cbo.Items(i).Tag)
            typVal.nm = ww_Cbo.Items(i).Text
            curList.Add(typVal)
        Next

        '--仕入品種--'
        curList = m_listHinSyuSir
        Call FK04.FK04_SetCombo_HinSyu(False, "1", Msg, ww_Cbo)
        curList.Clear()

        typVal.value = ""
        typVal.nm = ""
        curList.Add(typVal)
        For i = 0 To ww_Cbo.Items.Count - 1
            typVal.value = CStr(ww_Cbo.Items(i).Tag)
            typVal.nm = ww_Cbo.Items(i).Text
            curList.Add(typVal)
        Next

        '--受領品種--'
        curList = m_listHinSyuJyu
        Call FK04.FK04_SetCombo_HinSyu(False, "4", Msg, ww_Cbo)
        curList.Clear()

        typVal.value = ""
        typVal.nm = ""
        curList.Add(typVal)
        For i = 0 To ww_Cbo.Items.Count - 1
            typVal.value = CStr(ww_Cbo.Items(i).Tag)
            typVal.nm = ww_Cbo.Items(i).Text
            curList.Add(typVal)
        Next

        '--受領返品品種--'
        curList = m_listHinSyuUri
        Call FK04.FK04_SetCombo_HinSyu(False, "5", Msg, ww_Cbo)
        curList.Clear()

        typVal.value = ""
        typVal.nm = ""
        curList.Add(typVal)
        For i = 0 To ww_Cbo.Items.Count - 1
            typVal.value = CStr(ww_Cbo.Items(i).Tag)
            typVal.nm = ww_Cbo.Items(i).Text
            curList.Add(typVal)
        Next

        '--支給品種--'
        curList = m_listHinSyuNsk
        Call FK04.FK04_SetCombo_HinSyu(False, "7", Msg, ww_Cbo)
        curList.Clear()

        typVal.value = ""
        typVal.nm = ""
        curList.Add(typVal)
        For i = 0 To ww_Cbo.Items.Count - 1
            typVal.value = CStr(ww_Cbo.Items(i).Tag)
            typVal.nm = ww_Cbo.Items(i).Text
            curList.Add(typVal)
        Next

        '--製造品種--'
        curList = m_listHinSyuPrd
        Call FK04.FK04_SetCombo_HinSyu(False, "A", Msg, ww_Cbo)
        curList.Clear()

        typVal.value = ""
        typVal.nm = ""
        curList.Add(typVal)
        For i = 0 To ww_Cbo.Items.Count - 1
            typVal.value = CStr(ww_Cbo.Items(i).Tag)
            typVal.nm = ww_Cbo.Items(i).Text
            curList.Add(typVal)
        Next

        '--使用区分
        curList = m_listSiyoKbn
        curList.Clear()

        ' Unlike the product-type lists, this list has no blank entry; it holds exactly the two
        ' on/off choices.
        typVal.value = CStr(genmSiyoKbn.SiyoOn)
        typVal.nm = "使用する"
        curList.Add(typVal)
        typVal.value = CStr(genmSiyoKbn.SiyoOff)
        typVal.nm = "使用しない"
        curList.Add(typVal)

    End Sub

    '------------------------------------------------------------------------------
    '   コンボボックスへの選択データセット
    '------------------------------------------------------------------------------
    Private Sub SetComboItem(ByRef PI_List As System.Collections.Generic.List(Of MstDef.gtypValList), ByRef PO_Cbo As Ctl_GcColorCombo)
        Dim i As Integer

        ' Items are added in list order, so index i in the combo matches index i in PI_List;
        ' positions returned by GetValListIdx for the list can therefore be used as SelectedIndex.
        ' The display name is passed first and the value second.
        PO_Cbo.Items.Clear()

        For i = 0 To PI_List.Count - 1
            PO_Cbo.AddList(PI_List.Item(i).nm, PI_List.Item(i).value)
        Next

    End Sub

    '------------------------------------------------------------------------------
    '   備忘フラグリセット(画面初期化時のみ1度だけ作成)
    '------------------------------------------------------------------------------
    Private Sub InitKobetuModified()
        Dim PI_Container As Control

        ' Only controls under pnlKobetuBody are reset; other panels keep their Modified state.
        PI_Container = pnlKobetuBody

        Call InitModifiedOnContainer(PI_Container)

    End Sub

    ''' <summary>
    ''' Walks a container's children recursively, resetting Modified on the four GrapeCity editor
    ''' types and descending only into Panel and GroupBox; other controls and other container types
    ''' are skipped.
    ''' </summary>
    Private Sub InitModifiedOnContainer(ByRef PI_Container As Control)
        Dim CurCtrls As System.Windows.Forms.Control

        For Each CurCtrls In PI_Container.Controls
            If TypeOf CurCtrls Is GrapeCity.Win.Editors.GcTextBox Then
                DirectCast(CurCtrls, GrapeCity.Win.Editors.GcTextBox).Modified = False
            ElseIf TypeOf CurCtrls Is GrapeCity.Win.Editors.GcNumber Then
                DirectCast(CurCtrls, GrapeCity.Win.Editors.GcNumber).Modified = False
            ElseIf TypeOf CurCtrls Is GrapeCity.Win.Editors.GcDateTime Then
                DirectCast(CurCtrls, GrapeCity.Win.Editors.GcDateTime).Modified = False
            ElseIf TypeOf CurCtrls Is GrapeCity.Win.Editors.GcComboBox Then
                DirectCast(CurCtrls, GrapeCity.Win.Editors.GcComboBox).Modified = False
            ElseIf TypeOf CurCtrls Is System.Windows.Forms.Panel OrElse _
                    TypeOf CurCtrls Is System.Windows.Forms.GroupBox Then
                Call InitModifiedOnContainer(CurCtrls)
            End If
        Next
    End Sub

    '-------------------------------------------------------------------------------
    '   ヘッダーの各項目のMAX/Min Value セット
    '-------------------------------------------------------------------------------
    Private Sub SetMaxMinValueKeta()
        Dim txtTemp As Ctl_GcColorNum

        ' In each block the first SetInputFields argument equals the digit count of orgMaxValue: 6
        ' for 999999, 7 for 9999999 and 4 for 9999. Decimal places come from the shared gKeta*
        ' settings, and the same value is used for display and for input.
        txtTemp = txtHiriSur
        txtTemp.orgMaxValue = 999999
        txtTemp.orgMinValue = 0
        txtTemp.SetDisplayFields(0, ",")
        txtTemp.SetInputFields(6, 0, gstrEditMaskStrInt)

        txtTemp = txtTaniJur
        txtTemp.orgMaxValue = 9999999
        txtTemp.orgMinValue = 0
        txtTemp.SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
        txtTemp.SetInputFields(7, gKetaJUR_SYOSU_DISP, gstrEditMaskStrDec)

        txtTemp = txtYoteiSur
        txtTemp.orgMaxValue = 9999999
        txtTemp.orgMinValue = 0
        txtTemp.SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
        txtTemp.SetInputFields(7, gKetaSUR_SYOSU_DISP, gstrEditMaskStrDec)

        txtTemp = txtHatuLotto
        ' Unlike the other fields here, txtHatuLotto gets no SetDisplayFields call, so its display
        ' format is left unchanged.
        txtTemp.orgMaxValue = 99999
        txtTemp.orgMinValue = 0
        txtTemp.SetInputFields(5, 0, gstrEditMaskStrInt)

        txtTemp = txtLeadTime
        txtTemp.orgMaxValue = 9999
        txtTemp.orgMinValue = 0
        txtTemp.SetDisplayFields(0, ",")
        txtTemp.SetInputFields(4, 0, gstrEditMaskStrInt)

        ' Every unit-price field, excluding and including tax, for single units and cases, shares
        ' one range and format through the loop below.
        Dim myObjList As New List(Of Ctl_GcColorNum)
        myObjList.Add(txtHgenTnkNuki)
        myObjList.Add(txtHgenCaseTnkNuki)
        myObjList.Add(txtHgenCaseTnkKomi)
        myObjList.Add(txtHuriTnkNuki)
        myObjList.Add(txtHuriTnkKomi)
        myObjList.Add(txtHuriCaseTnkNuki)
        myObjList.Add(txtHuriCaseTnkKomi)
        myObjList.Add(txtUriTnk1_Nuki)
        myObjList.Add(txtUriTnk1_Komi)
        myObjList.Add(txtUriTnk2_Nuki)
        myObjList.Add(txtUriTnk2_Komi)
        myObjList.Add(txtUriTnk3_Nuki)
        myObjList.Add(txtUriTnk3_Komi)
        myObjList.Add(txtUriTnk4_Nuki)
        myObjList.Add(txtUriTnk4_Komi)
        myObjList.Add(txtHsirTnkNuki)
        myObjList.Add(txtHsirTnkKomi)
        myObjList.Add(txtHsirCaseTnkNuki)
        myObjList.Add(txtHsirCaseTnkKomi)

        For Each TempCtl As Ctl_GcColorNum In myObjList
            txtTemp = TempCtl
            ' 999999999 has nine digits, matching the 9 passed to SetInputFields, with
            ' gKetaTANKA_SYOSU_DISP decimal places.
            txtTemp.orgMaxValue = 999999999
            txtTemp.orgMinValue = 0
            txtTemp.SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            txtTemp.SetInputFields(9, gKetaTANKA_SYOSU_DISP, gstrEditMaskStrDec)
        Next TempCtl

    End Sub

    '------------------------------------------------------------------------------
    '   現在編集中の名前をセット
    '------------------------------------------------------------------------------
    Private Sub SetCurrentName(PI_Row As Integer)
        ' Joins the text of columns 3, 4 and 5 of the given row on the active sheet with single
        ' spaces; empty cells still leave their separating spaces.
        lblCurrentName.Text = spdMaster.ActiveSheet.Cells(PI_Row, 3).Text & " " & _
                               spdMaster.ActiveSheet.Cells(PI_Row, 4).Text & " " & _
                               spdMaster.ActiveSheet.Cells(PI_Row, 5).Text

    End Sub

    '------------------------------------------------------------------------------
    '   データチェック正常時処理
    '------------------------------------------------------------------------------
    Private Sub cboTaniNm_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTaniNm.Validated,
                                                                                                cboJurTaniNm.Validated,
                                                                                                cboItiranTaniNm.Validated
        Dim w_cbo As GrapeCity.Win.Editors.GcComboBox

        w_cbo = DirectCast(sender, GrapeCity.Win.Editors.GcComboBox)
        ' All three unit-name combos write their trimmed text into the shared txtTaniNm, so the
        ' last combo validated decides its value. The trimmed text is then written back so the
        ' combo shows it without surrounding spaces.
        txtTaniNm.Text = Trim(w_cbo.Text)
        w_cbo.Text = txtTaniNm.Text
    End Sub

    Private Sub cboTaniNm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboTaniNm.KeyPress,
                                                                                                        cboJurTaniNm.KeyPress,
                                                                                                        cboItiranTaniNm.KeyPress

        Dim w_cbo As GrapeCity.Win.Editors.GcComboBox
        Dim w_ColorCbo As Ctl_GcColorCombo

        w_cbo = DirectCast(sender, GrapeCity.Win.Editors.GcComboBox)
        ' A full-width space keystroke is swallowed and toggles the dropdown instead of being
        ' typed. The cast of sender to Ctl_GcColorCombo assumes every handled combo is of that
        ' type.
        If e.KeyChar = CChar("　") Then
            e.Handled = True
            w_ColorCbo = sender
            w_ColorCbo.DroppedDown = Not w_ColorCbo.DroppedDown()
        End If
    End Sub

    '------------------------------------------------------------------------------
    '   Enterキー押下時、デフォルトの動作（TabStop順に移動）を無効にし、指定された
    '   順番にフォーカスを移動する（コントロールのTag属性を参照）
    '   ※例  Tag="1"：1番目       "5"：5番目  "1:5"：1番目の子コンテナの5番目
    '   但し、TabStopがfalseの項目はTagに設定があっても無視されます
    '   また、DropDown中は無効（デフォルトの動作をさせる）
    '------------------------------------------------------------------------------
    Private Sub txtDateNum_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHsirTnkKomi.KeyDown,
                                                                                txtUriTnk1_Komi.KeyDown,
                                                                                txtUriTnk2_Komi.KeyDown,
                                                                                txtUriTnk3_Komi.KeyDown,
                                                                                txtUriTnk4_Komi.KeyDown,
                                                                                txtHgenTnkNuki.KeyDown,
                                                                                txtHuriTnkKomi.KeyDown,
                                                                                txtHsirTnkNuki.KeyDown,
                                                                                txtUriTnk1_Nuki.KeyDown,
                                                                                txtUriTnk2_Nuki.KeyDown,
                                                                                txtUriTnk3_Nuki.KeyDown,
                                                                                txtUriTnk4_Nuki.KeyDown,
                                                                                txtHuriTnkNuki.KeyDown

        ' Only acts when no dropdown is open and the key is Enter; otherwise the control's default
        ' handling applies. SelectNextControl moves forward in tab order over tab-stop controls,
        ' including nested ones, and wraps around, while the active control named
        ' txtHsirCaseTnkKomi jumps to txtNm1 instead.
        If GetCustomControlIsDroppedDown(sender) = False AndAlso e.KeyCode = Keys.Enter Then
            Select Case ActiveControl.Name
                Case "txtHsirCaseTnkKomi"
                    e.Handled = True
                    ActiveControl = txtNm1
                Case Else
                    e.Handled = True
                    Me.SelectNextControl(CType(sender, Control), True, True, True, True)
            End Select
        End If
    End Sub

    Private Sub btnSoukoTouroku_Click(sender As Object, e As EventArgs) Handles btnSoukoTouroku.Click
        Dim ErrMsg As String = ""                       '関数戻り＝エラーメッセージ

        Try
            Dim DialogKobetu As New FRM_FK19            '個別画面モードのインスタンス生成
            DialogKobetu.ShowDialog(Me)  '個別画面表示（モーダル）※閉じる指示が来るまで次の行へは進まない
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
            ' explicitly once the modal dialog returns.
            DialogKobetu.Dispose()                        '個別画面モードのインスタンス破棄
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    '------------------------------------------------------------------------------
    '   起動時倉庫機能使用する場合
    '       倉庫コードF4入力機能
    '------------------------------------------------------------------------------
    Private Sub txtSoukoCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSoukoCd.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' When stock management is set to Need, Enter on an empty warehouse code opens the
            ' lookup, just as pressing F4 would, instead of moving on, so the user cannot pass the
            ' field blank; with a code, or when stock is not managed, focus simply moves forward.
            If CInt(cboZaikoYouhi.SelectedItem.Tag) = genmZaikoYouhi.Need Then
                If txtSoukoCd.Text <> "" Then
                    Me.SelectNextControl(txtSoukoCd, True, True, True, True)
                Else
                    txtSoukoCd.ShowSansyo(New KeyEventArgs(Keys.F4))
                End If
            Else
                Me.SelectNextControl(txtSoukoCd, True, True, True, True)
            End If
        End If
    End Sub

    '------------------------------------------------------------------------------
    '   詳細開閉
    '------------------------------------------------------------------------------
    Private Sub btnJokenSyosai_Click(sender As Object, e As EventArgs) Handles btnJokenSyosai.Click

        ' A height of exactly 20 means collapsed and any other height means expanded. Both parent
        ' panels change by the same difference; with m_grpSyosaiHeight at 120, expanding adds 100
        ' to each and collapsing takes 100 away.
        If grpJokenSyosai.Height = 20 Then
            grpJokenSyosai.Height = m_grpSyosaiHeight
            pnlItiranHead.Height += m_grpSyosaiHeight - 20
            pnlItiranJoken.Height += m_grpSyosaiHeight - 20
        Else
            grpJokenSyosai.Height = 20
            pnlItiranHead.Height -= m_grpSyosaiHeight - 20
            pnlItiranJoken.Height -= m_grpSyosaiHeight - 20
        End If
    End Sub

    '------------------------------------------------------------------------------
    '   出荷管理費用チェック時
    '   当処理は画面ロード時にも発生するため、変更状態遷移処理を含む
    '------------------------------------------------------------------------------
    Private Sub chkSyokeihiFl_CheckedChanged(sender As Object, e As EventArgs) Handles chkSyokeihiFl.CheckedChanged
        '-- 選択された場合、費用科目を入力可能と為す --'
        If chkSyokeihiFl.Checked = True Then

            '-- 費用科目有効 --'
            txtYayoiKariKmk.ReadOnly = False
            ' The three expense-account code fields become editable and reachable by Tab.
            txtYayoiKariKmk.TabStop = True
            txtBugyoKariKmk.ReadOnly = False
            txtBugyoKariKmk.TabStop = True
            txtDaijinKariKmk.ReadOnly = False
            txtDaijinKariKmk.TabStop = True

            chkKariHjoFl.Enabled = True
            chkKariHjoFl.BackColor = System.Drawing.Color.Transparent                 '費用科目表示の場合一括消し込みフラグは有効

            '-- 在庫管理要否初期値 --'
            cboZaikoYouhi.SelectedIndex = GetValListIdx(m_listZaikoYouhi, CStr(genmZaikoYouhi.NotNeed))

            '-- 倉庫在庫管理を強制使用不要  --'
            cboZaikoYouhi.ReadOnly = True
            cboZaikoYouhi.TabStop = False

            ' Stock management is forced to NotNeed and locked. It is selected by its position in
            ' m_listZaikoYouhi, so the combo must hold that list's items in the same order. The
            ' warehouse code is cleared because txtSoukoCd_KeyDown requires it only when stock is
            ' needed.
            txtSoukoCd.Text = ""

        Else
            '-- 選択が外された場合、費用科目を不能にし、データをクリア --'

            '-- 費用科目無効 --'
            txtYayoiKariKmk.Text = ""
            txtYayoiKariKmk.ReadOnly = True
            txtYayoiKariKmk.TabStop = False
            txtBugyoKariKmk.Text = ""
            txtBugyoKariKmk.ReadOnly = True
            txtBugyoKariKmk.TabStop = False
            txtDaijinKariKmk.Text = ""
            txtDaijinKariKmk.ReadOnly = True
            txtDaijinKariKmk.TabStop = False

            ' Unchecking the expense flag also forces the bulk-clearing flag off and disabled, so
            ' its sub-account fields are cleared as well.
            chkKariHjoFl.Enabled = False
            chkKariHjoFl.Checked = False
            chkKariHjoFl.BackColor = lockedBackColor                              '費用科目非表示の場合一括消し込みフラグは無効

            '-- 倉庫在庫管理を必要・不要選択可能と為す --'
            cboZaikoYouhi.ReadOnly = False
            cboZaikoYouhi.TabStop = True

        End If

        ' Called directly so the sub-account fields follow chkKariHjoFl's current state even when
        ' its Checked value did not change and so raised no event of its own.
        chkKariHjoFl_CheckedChanged(chkKariHjoFl, Nothing)

        Call SubChangeMode(MyMode.KobetuEditChanged)
    End Sub

    '------------------------------------------------------------------------------
    '   一括消し込み変更時
    '   当処理は画面ロード時にも発生するため、変更状態遷移処理を含む
    '------------------------------------------------------------------------------
    Private Sub chkKariHjoFl_CheckedChanged(sender As Object, e As EventArgs) Handles chkKariHjoFl.CheckedChanged
        '-- 選択された場合、費用科目を入力可能と為す --'
        If chkKariHjoFl.Checked = True Then
            '-- 費用科目有効 --'
            txtYayoiKariHjo.ReadOnly = False
            ' The three sub-account fields are editable only while the bulk-clearing flag is
            ' checked.
            txtYayoiKariHjo.TabStop = True
            txtBugyoKariHjo.ReadOnly = False
            txtBugyoKariHjo.TabStop = True
            txtDaijinKariHjo.ReadOnly = False
            txtDaijinKariHjo.TabStop = True

        Else
            '-- 選択が外された場合、費用科目を不能にし、データをクリア --'

            '-- 費用科目無効 --'
            txtYayoiKariHjo.Text = ""
            ' Unchecking clears each sub-account field before locking it, so no stale value stays
            ' on screen or is saved.
            txtYayoiKariHjo.ReadOnly = True
            txtYayoiKariHjo.TabStop = False
            txtBugyoKariHjo.Text = ""
            txtBugyoKariHjo.ReadOnly = True
            txtBugyoKariHjo.TabStop = False
            txtDaijinKariHjo.Text = ""
            txtDaijinKariHjo.ReadOnly = True
            txtDaijinKariHjo.TabStop = False

        End If
        ' Any change to this flag marks the detail as edited.
        Call SubChangeMode(MyMode.KobetuEditChanged)
    End Sub

    '------------------------------------------------------------------------------
    '   商品画像参照ボタン押下時
    '------------------------------------------------------------------------------
    Private Sub txtGazoSansyo_Click(sender As Object, e As EventArgs) Handles btnGazoSansyo.Click
        Dim ErrMsg As String = ""

        Try
            ' The dialog starts at the path already typed, and the filter limits the choice to
            ' common image formats.
            Dim openFD As New OpenFileDialog
            openFD.Filter = "画像ファイル|*.bmp;*.png;*.jpg;*.jpeg;*.gif"
            openFD.Title = "商品の画像ファイルを指定してください"
            openFD.FileName = txtGazoPath.Text

            If openFD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim strFolder As String = ""
                Dim strFilen As String = ""
                Call Com05.Com05_PathSeparate(openFD.FileName, strFolder, strFilen)
                ' The path is rebuilt from the folder and file name returned by
                ' Com05_PathSeparate, joined with a backslash.
                txtGazoPath.Text = strFolder & "\" & strFilen

                '選択されたファイルのフルパス
                picHinGazo.Image = ReadImageFile(txtGazoPath.Text)

                'ユーザー操作による変更
                Call SubChangeMode(MyMode.KobetuEditChanged)
                '画像を表示するPictureBoxコントロールの大きさに合わせて表示
                picHinGazo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
            End If

            'フォーカスセット
            ActiveControl = txtGazoPath
        Catch ex As Exception
            ' On any failure here (the dialog, the path split or the image read), the Finally
            ' block below shows the message and resets the path and picture.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '処理終了
            '後処理
            If ErrMsg <> "" Then
                ' Error reset: the path is cleared, focus goes back to the path box, and the
                ' picture shows its ErrorImage centered instead of zoomed.
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtGazoPath.Text = ""                           'ファイル名をクリア
                ActiveControl = txtGazoPath
                picHinGazo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
                picHinGazo.Image = picHinGazo.ErrorImage        '画像クリア
            End If
        End Try
    End Sub

    ''' <summary>
    ''' An image file read into a copy. An Image created by FromStream needs its stream for the
    ''' image's lifetime, so the copy is returned and the file is closed.
    ''' </summary>
    Private Function ReadImageFile(ByVal PI_Path As String) As System.Drawing.Image
        Using fs As New System.IO.FileStream(PI_Path, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Using img As System.Drawing.Image = System.Drawing.Image.FromStream(fs)
                ' The Bitmap constructor draws the image into new memory, so the returned copy
                ' stays valid after img and fs are disposed on return; for an animated GIF only
                ' the current frame is kept.
                Return New System.Drawing.Bitmap(img)
            End Using
        End Using
    End Function

    '------------------------------------------------------------------------------
    '   商品画像パスのTextBox.validated処理
    '------------------------------------------------------------------------------
    Private Sub txtGazoPath_Validated(sender As Object, e As EventArgs) Handles txtGazoPath.Validated
        Dim ErrMsg As String = ""
        Try
            ' Runs each time the path box passes validation. A non-empty path loads and shows the
            ' image and marks the detail as edited; an empty path just removes the picture.
            If txtGazoPath.Text <> "" Then
                '画像を表示するPictureBoxコントロールの大きさに合わせて表示
                picHinGazo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom

                ' A path beginning with "http" (case-sensitive) is handed to PictureBox.LoadAsync,
                ' which downloads in the background and returns at once; any other path is read
                ' synchronously through ReadImageFile.
                If txtGazoPath.Text.IndexOf("http") = 0 Then
                    picHinGazo.LoadAsync(txtGazoPath.Text)
                Else
                    picHinGazo.Image = ReadImageFile(txtGazoPath.Text)
                End If

                'ユーザー操作による変更
                Call SubChangeMode(MyMode.KobetuEditChanged)
                ActiveControl = txtNm1
            Else
                'バッファクリアの場合
                picHinGazo.Image = Nothing
            End If
        Catch ex1 As System.Net.WebException
            ' A web failure clears the path, returns focus to it and shows the ErrorImage, without
            ' a message box.
            txtGazoPath.Text = ""                           'ファイル名をクリア
            ActiveControl = txtGazoPath
            picHinGazo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
            picHinGazo.Image = picHinGazo.ErrorImage        '画像クリア
        Catch ex2 As System.IO.DirectoryNotFoundException
            ' A missing folder or file is handled silently in the same way: path cleared, focus
            ' returned, ErrorImage shown.
            picHinGazo.Image = Nothing                      '画像クリア
            txtGazoPath.Text = ""                           'ファイル名をクリア
            ActiveControl = txtGazoPath
            picHinGazo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
            picHinGazo.Image = picHinGazo.ErrorImage        '画像クリア
        Catch ex3 As System.IO.FileNotFoundException
            picHinGazo.Image = Nothing                      '画像クリア
            txtGazoPath.Text = ""                           'ファイル名をクリア
            ActiveControl = txtGazoPath
            picHinGazo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
            picHinGazo.Image = picHinGazo.ErrorImage        '画像クリア
        Catch ex As Exception
            ' Any other exception is reported in a message box by the Finally block, followed by
            ' the same reset as the silent cases.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '後処理
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtGazoPath.Text = ""                           'ファイル名をクリア
                ActiveControl = txtGazoPath
                picHinGazo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
                picHinGazo.Image = picHinGazo.ErrorImage        '画像クリア
            End If
        End Try
    End Sub

    '------------------------------------------------------------------------------
    '  PictureBoxコントロールダブルクリック時イベント
    '   ※画像ファイルを開く
    '------------------------------------------------------------------------------
    Private Sub picHinGazo_Click(sender As Object, e As EventArgs) Handles picHinGazo.DoubleClick
        Dim ErrMsg As String = ""
        Try
            ' A non-blank path is opened with Process.Start, so the shell opens a file with its
            ' associated program and an http address with the default browser; a failure there is
            ' shown as a message.
            If Trim(txtGazoPath.Text) <> "" Then
                'ファイルを開く
                System.Diagnostics.Process.Start(Trim(txtGazoPath.Text))
            End If
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '後処理
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' components is disposed only on an explicit Dispose (disposing True), and the base form
        ' is always disposed afterwards.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
