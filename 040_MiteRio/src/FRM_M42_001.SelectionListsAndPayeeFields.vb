' Part of the supplier registration form: it fills the value/name lists behind the selection
' combos, arranges the closing-day fields for the chosen closing pattern, and copies a parent
' supplier's dependent fields either into the form or into a grid row. It also locks or unlocks
' those parent-dependent fields and restores the screen after the background update finishes.
' MakeSentakuList has to run before SetComboItem and before MstDef.GetValListNm lookups, because
' both read the lists it fills. Validating txtSihskCd leads to ReadOyaIzonKoumoku. Checking a
' closing radio there re-runs radSimeTuki_CheckedChanged, which resets the closing fields before
' the parent's values are written.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FK01 = MiteRio.FK01
Imports FK04 = MiteRio.FK04

Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

    '************************************************************************************************
    '* クラス名       :FRM_M42_001
    '* クラス説明     :仕入先登録
    '*---------------------------------------------------------------------------------------------------
    '************************************************************************************************

#Region "End&Cancel処理"

    '----------------------------------------------------------------------------------------------------------------------------------------
    '　非同期更新処理
    '----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub bgWorkerKousin_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        ' Two things can put text here: the exception handler below, or FK01_FncToTopGamenEx
        ' through its ByRef argument. The message box in Finally appears only when the text is not
        ' empty.
        Dim LW_ErrMsg As String = ""

        Try

            ' If the worker threw, reading e.Result rethrows that exception, so a failed update
            ' goes to the Catch block. A result of Nothing converts to 0 and takes the normal
            ' redisplay path.
            If CType(e.Result, Integer) = -255 Then
                ' -255 is also the "not yet succeeded" status that ReadOyaIzonKoumoku starts with.
                ' This outcome leaves the normal redisplay and hands the window handle to the FK01
                ' routine.
                FK01.FK01_FncToTopGamenEx(Me.Handle, LW_ErrMsg)
            Else
                ' Any other result redisplays whichever panel m_curTaisyo records as current, so
                ' the user returns to the list or to the individual entry they came from.
                If m_curTaisyo = enmTaisyo.Itiran Then
                    ShowItiranPanel()
                Else
                    ShowKobetuPanel("")
                End If
            End If

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this handler itself, so the message names
            ' this class and method, not the frame where the exception arose.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            LW_ErrMsg = ex.Message + vbCrLf + vbCrLf + _
                    st.GetMethod.ReflectedType.ToString + vbCrLf + _
                    st.GetMethod.Name
        Finally
            ' Runs on success, on the -255 path and on failure alike, so the form is never left
            ' disabled with a busy cursor. The message is shown only after this, while the form is
            ' usable again.
            Me.Enabled = True
            Me.Cursor = Cursors.Default             'マウスカーソルをビジー状態からもどす
            Ani_ProgressRev1.EndDsp()               'progressBarを停止

            If LW_ErrMsg <> "" Then
                MessageBox.Show(LW_ErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "補助処理"

    '----------------------------------------------------------------------------------------------------------------------------------------
    '　選択リストを作成する
    '----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub MakeSentakuList()
        ' LW_Atai is one reused holder: each entry sets its value and name, then adds it. Display
        ' order is the order of the Add calls.
        Dim LW_Atai As MstDef.gtypValList
        Dim LW_List As List(Of MstDef.gtypValList)

        '----------------------------------------------------------------------------------------------
        'コンボリストに項目をセットする
        LW_List = m_listGaikokuFl
        ' LW_List points at the same list object as the field, so Clear and Add here change
        ' m_listGaikokuFl itself. Later, GetValListNm and SetComboItem read these fields.
        LW_List.Clear()
        LW_Atai.value = FKDef.genmGaikokuFl.Not_Soto : LW_Atai.nm = "国内"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmGaikokuFl.Soto : LW_Atai.nm = "海外"
        LW_List.Add(LW_Atai)

        ' ReadOyaIzonKoumoku sets cboSirskSyubetu.SelectedIndex straight from a stored
        ' SIRSK_SYUBETU code. That only selects the right item if this list's order matches the
        ' code values.
        LW_List = m_listSirskSyubetu
        LW_Atai.value = FKDef.genmSirskSyubetu.TuujousSirsk : LW_Atai.nm = "通常仕入先"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmSirskSyubetu.Zisya : LW_Atai.nm = "自社"
        LW_List.Add(LW_Atai)

        LW_List = m_listTaxProcFl
        LW_Atai.value = FKDef.genmTaxProcType.Syaraikagai : LW_Atai.nm = "支払時外税"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmTaxProcType.Dempyoukagai : LW_Atai.nm = "伝票毎外税"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmTaxProcType.Dempyoukanai : LW_Atai.nm = "伝票毎内税"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmTaxProcType.Meisaikagai : LW_Atai.nm = "伝票明細毎外税"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmTaxProcType.Zeinasi : LW_Atai.nm = "税計算なし"
        LW_List.Add(LW_Atai)

        LW_List = m_listGenkakeFl
        LW_Atai.value = FKDef.genmGenkakeFl.Kake : LW_Atai.nm = "掛仕入"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmGenkakeFl.Genkin : LW_Atai.nm = "現金仕入"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmGenkakeFl.Maebarai : LW_Atai.nm = "前払仕入"
        LW_List.Add(LW_Atai)

        ' The tax rounding list and the amount rounding list below get the same three entries in
        ' the same order, so one stored rounding code shows the same name in both combos.
        LW_List = m_listTaxHsuFl
        LW_Atai.value = FKDef.genmHasuuProcType.Kirisute : LW_Atai.nm = "切り捨て"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmHasuuProcType.Kiriage : LW_Atai.nm = "切り上げ"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmHasuuProcType.Sisyagonyu : LW_Atai.nm = "四捨五入"
        LW_List.Add(LW_Atai)

        LW_List = m_listKngHsuFL
        LW_Atai.value = FKDef.genmHasuuProcType.Kirisute : LW_Atai.nm = "切り捨て"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmHasuuProcType.Kiriage : LW_Atai.nm = "切り上げ"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmHasuuProcType.Sisyagonyu : LW_Atai.nm = "四捨五入"
        LW_List.Add(LW_Atai)

        LW_List = m_listTkaSyurui
        LW_Atai.value = FKDef.genmTankaSyurui.Uriage : LW_Atai.nm = "標準売上単価"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmTankaSyurui.Sirsk : LW_Atai.nm = "標準仕入単価"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmTankaSyurui.Genka : LW_Atai.nm = "標準原価単価"
        LW_List.Add(LW_Atai)

        LW_List = m_listChuPrnFl
        LW_Atai.value = FKDef.genmTyuuninFl.Huyou : LW_Atai.nm = "不要"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmTyuuninFl.Hyoujun : LW_Atai.nm = "標準"
        LW_List.Add(LW_Atai)

        LW_List = m_listTesuuryoFl
        LW_Atai.value = FKDef.genmTesuuryoFl.Sakata : LW_Atai.nm = "先方"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmTesuuryoFl.Toukata : LW_Atai.nm = "当方"
        LW_List.Add(LW_Atai)

        LW_List = m_listSihSiyoKbn
        LW_List.Clear()
        LW_Atai.value = FKDef.genmSiyoKbn.Siyousuru : LW_Atai.nm = "使用する"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmSiyoKbn.Siyousinai : LW_Atai.nm = "使用しない"
        LW_List.Add(LW_Atai)

        ' Unlike m_listSihSiyoKbn above, this usage list has a third, middle state for a stopped
        ' supplier between "use" and "do not use".
        LW_List = m_listSiyoKbn
        LW_List.Clear()
        LW_Atai.value = FKDef.genmSiyoKbn.Siyousuru : LW_Atai.nm = "使用する"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmSiyoKbn.Siyoutei : LW_Atai.nm = "仕入停止"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmSiyoKbn.Siyousinai : LW_Atai.nm = "使用しない"
        LW_List.Add(LW_Atai)

        LW_List = m_listFbFl
        LW_List.Clear()
        LW_Atai.value = FKDef.genmFbFl.Not_Fb : LW_Atai.nm = "作成しない"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmFbFl.Fb : LW_Atai.nm = "作成する"
        LW_List.Add(LW_Atai)

        LW_List = m_listFbKozaSyu
        LW_List.Clear()
        LW_Atai.value = FKDef.genmFbKozaSyu.Putuu : LW_Atai.nm = "普通"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmFbKozaSyu.Tousa : LW_Atai.nm = "当座"
        LW_List.Add(LW_Atai)

        ' Tako is the default that SetStatusOyaIzonKoumoku selects when it clears the transfer
        ' fields for a supplier that is not its own parent.
        LW_List = m_listFbTakoFl
        LW_List.Clear()
        LW_Atai.value = FKDef.genmFbTakoFl.Sougyou_second : LW_Atai.nm = "同行同店"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmFbTakoFl.Sougyou_not_second : LW_Atai.nm = "同行他店"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmFbTakoFl.Tako : LW_Atai.nm = "他行"
        LW_List.Add(LW_Atai)

        LW_List = m_listFbTesuryoFl
        LW_List.Clear()
        LW_Atai.value = FKDef.genmFbTesuuryoFl.Auto : LW_Atai.nm = "自動"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmFbTesuuryoFl.Fix : LW_Atai.nm = "固定"
        LW_List.Add(LW_Atai)

        LW_List = m_listFbFuriHouFl
        LW_List.Clear()
        LW_Atai.value = FKDef.genmFurikaeHouhou.Dennsin : LW_Atai.nm = "電信"
        LW_List.Add(LW_Atai)
        LW_Atai.value = FKDef.genmFurikaeHouhou.Mongon : LW_Atai.nm = "文書"
        LW_List.Add(LW_Atai)

    End Sub

    '----------------------------------------------------------------------------------------
    Private Sub SetComboItem(ByRef PI_List As List(Of MstDef.gtypValList), ByRef PO_Cbo As Ctl_GcColorCombo)
        ' The combo is emptied first, so repeat calls never duplicate items. Item i shows
        ' PI_List(i).nm and carries PI_List(i).value, so combo positions follow the list order
        ' exactly.
        PO_Cbo.Items.Clear()
        For ii As Integer = 0 To PI_List.Count - 1
            PO_Cbo.AddList(PI_List(ii).nm, PI_List(ii).value)
        Next
    End Sub

    '----------------------------------------------------------------------------------------
    Private Sub radSimeTuki_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radSimeTuki.CheckedChanged, radSimeSyu.CheckedChanged, radSimeTudo.CheckedChanged
        ' The handler serves all three radios, and the radio being unchecked also raises
        ' CheckedChanged. Returning early makes one switch rebuild the fields once, from the newly
        ' checked radio.
        If CType(sender, RadioButton).Checked = False Then
            Return
        End If

        Dim ii As Integer

        ' Monthly closing allows up to three closing-day/collection pairs. The per-cycle
        ' collection code field is hidden and blanked, since only the third pattern uses it.
        If radSimeTuki.Checked Then
            lblKaisyuTudo.Visible = False
            With txtKaisyuCdTudo
                .Text = ""
                .Visible = False
            End With

            cboSimeYmd1.Items.Clear()
            cboSimeYmd2.Items.Clear()
            cboSimeYmd3.Items.Clear()

            ' The first closing day offers 1 to 27 plus "99". That is 28 items, so the
            ' SelectedIndex of Count - 1 = 27 below defaults it to "99".
            For ii = 1 To 27
                cboSimeYmd1.Items.Add(CStr(ii))
            Next ii
            cboSimeYmd1.Items.Add("99")

            ' The second and third closing days add 0, meaning unused, ahead of 1 to 27 plus "99":
            ' 29 items, defaulting to index 0, which is "0".
            For ii = 0 To 27
                cboSimeYmd2.Items.Add(CStr(ii))
                cboSimeYmd3.Items.Add(CStr(ii))
            Next ii
            cboSimeYmd2.Items.Add("99")
            cboSimeYmd3.Items.Add("99")

            ' Fields are only unlocked when chkOyaFl is checked. Otherwise their read-only and tab
            ' state stay as SetStatusOyaIzonKoumoku left them. Collection codes and their names
            ' (m_Rm) are blanked on every switch.
            With cboSimeYmd1
                If chkOyaFl.Checked Then
                    .ReadOnly = False
                    .TabStop = True
                End If
                .SelectedIndex = .Items.Count - 1
            End With
            With txtKaisyuCd1
                If chkOyaFl.Checked Then
                    .ReadOnly = False
                    .TabStop = True
                End If
                .Text = ""
                .m_Rm = ""
            End With

            With cboSimeYmd2
                If chkOyaFl.Checked Then
                    .ReadOnly = False
                    .TabStop = True
                End If
                .SelectedIndex = 0
            End With
            With txtKaisyuCd2
                If chkOyaFl.Checked Then
                    .ReadOnly = False
                    .TabStop = True
                End If
                .Text = ""
                .m_Rm = ""
            End With

            With cboSimeYmd3
                If chkOyaFl.Checked Then
                    .ReadOnly = False
                    .TabStop = True
                End If
                .SelectedIndex = 0
            End With
            With txtKaisyuCd3
                If chkOyaFl.Checked Then
                    .ReadOnly = False
                    .TabStop = True
                End If
                .Text = ""
                .m_Rm = ""
            End With

        ElseIf radSimeSyu.Checked Then
            lblKaisyuTudo.Visible = False
            With txtKaisyuCdTudo
                .Text = ""
                .Visible = False
            End With

            cboSimeYmd1.Items.Clear()
            cboSimeYmd2.Items.Clear()
            cboSimeYmd3.Items.Clear()

            ' Weekly closing offers only 91 to 97 (seven items, default 91) for the first day.
            ' Days two and three get a single "0" and are locked whatever chkOyaFl says.
            For ii = 91 To 97
                cboSimeYmd1.Items.Add(CStr(ii))
            Next ii
            cboSimeYmd2.Items.Add("0")
            cboSimeYmd3.Items.Add("0")

            With cboSimeYmd1
                If chkOyaFl.Checked Then
                    .ReadOnly = False
                    .TabStop = True
                End If
                .SelectedIndex = 0
            End With
            With txtKaisyuCd1
                If chkOyaFl.Checked Then
                    .ReadOnly = False
                    .TabStop = True
                End If
                .Text = ""
                .m_Rm = ""
            End With

            ' Under weekly closing only the first pair applies, so the second and third pairs are
            ' forced read-only, left out of the tab order, and blanked.
            With cboSimeYmd2
                .ReadOnly = True
                .TabStop = False
                .SelectedIndex = 0
            End With
            With txtKaisyuCd2
                .ReadOnly = True
                .TabStop = False
                .Text = ""
                .m_Rm = ""
            End With

            With cboSimeYmd3
                .ReadOnly = True
                .TabStop = False
                .SelectedIndex = 0
            End With
            With txtKaisyuCd3
                .ReadOnly = True
                .TabStop = False
                .Text = ""
                .m_Rm = ""
            End With

        Else
            ' The remaining pattern uses only the per-cycle collection code. That field becomes
            ' visible; it is editable only when chkOyaFl is checked. All three day/collection
            ' pairs are locked to "0".
            lblKaisyuTudo.Visible = True
            With txtKaisyuCdTudo
                If chkOyaFl.Checked Then
                    .ReadOnly = False
                    .TabStop = True
                End If
                .Visible = True
            End With

            cboSimeYmd1.Items.Clear()
            cboSimeYmd2.Items.Clear()
            cboSimeYmd3.Items.Clear()

            ' Each day combo gets a single "0" item, so SelectedIndex 0 below always exists and a
            ' stored day of 0 can be matched.
            cboSimeYmd1.Items.Add("0")
            cboSimeYmd2.Items.Add("0")
            cboSimeYmd3.Items.Add("0")

            With cboSimeYmd1
                .ReadOnly = True
                .TabStop = False
                .SelectedIndex = 0
            End With
            With txtKaisyuCd1
                .ReadOnly = True
                .TabStop = False
                .Text = ""
                .m_Rm = ""
            End With

            With cboSimeYmd2
                .ReadOnly = True
                .TabStop = False
                .SelectedIndex = 0
            End With
            With txtKaisyuCd2
                .ReadOnly = True
                .TabStop = False
                .Text = ""
                .m_Rm = ""
            End With

            With cboSimeYmd3
                .ReadOnly = True
                .TabStop = False
                .SelectedIndex = 0
            End With
            With txtKaisyuCd3
                .ReadOnly = True
                .TabStop = False
                .Text = ""
                .m_Rm = ""
            End With

        End If

    End Sub

    '----------------------------------------------------------------------------------------
    Private Sub txtSihskCd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSihskCd.Validated
        Dim LW_ExcMsg As String = ""

        Try

            ' When chkOyaFl is checked, the parent code is the supplier's own code
            ' (SetStatusOyaIzonKoumoku copies txtCd into it). There is then no other supplier to
            ' copy from.
            If chkOyaFl.Checked Then
                Return
            End If

            ' The code check runs first. The parent's dependent fields are read only when the box
            ' still holds a code afterwards.
            txtSihskCd.CdCheck()

            If txtSihskCd.Text <> "" Then
                '親取引先以外の項目を読み込む
                ReadOyaIzonKoumoku(txtSihskCd.Text, -1, LW_ExcMsg)
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            LW_ExcMsg = ex.Message + vbCrLf + vbCrLf + _
                    st.GetMethod.ReflectedType.ToString + vbCrLf + _
                    st.GetMethod.Name
        Finally
            '例外が発生していたら、check処理の元でmsgboxを表示し、処理を抜ける
            If LW_ExcMsg <> "" Then
                ' LW_ExcMsg also receives ReadOyaIzonKoumoku's error text through its ByRef
                ' argument. So a failed lookup that returns a message ends up here, as an
                ' exception does, even though that function's return value is ignored.
                MessageBox.Show(LW_ExcMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Setting DialogResult closes a form shown modally with Abort as the result.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    '************************************************************************************************
    '* メソッド名     :親仕入先以外の項目を読み込む（仕入先コードValidated時）
    '* 　　　　　　　 :項目（国内外区分、通貨、締め日に該当する項目）
    '*────────────────────────────────────────────────────────────────────────────
    '************************************************************************************************
    Private Function ReadOyaIzonKoumoku(ByVal PI_OyaCd As String, ByVal PI_SpdRowNo As Integer, _
                                        ByRef PO_ErrMsg As String) As Integer
        ' Starts as -255 and becomes 0 only after every copy step succeeds. Any early Exit Try or
        ' exception therefore returns -255.
        Dim LW_RtnSts As Integer = -255

        Try
            ' Disabling the form stops input while the supplier is read and controls are
            ' rewritten. Finally re-enables it even if the caller had disabled it.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '----------------------------------------------------------------------------------------------
            Dim CN As New CLS_M42_Sirsk(FK01.gcnnMain)
            ' The lookup passes MstDef.defFindSiyoKbn.All, so a parent can be found whatever its
            ' usage state. When the lookup returns nonzero, PO_ErrMsg holds its message, Exit Try
            ' jumps to Finally, and -255 is returned.
            If CN.GetOneSirsk(PI_OyaCd, PO_ErrMsg, MstDef.defFindSiyoKbn.All) <> 0 Then
                Exit Try
            End If

            ' A row number of -1 writes into the form's own controls. Any other value writes the
            ' same parent data into that row of spdMaster's active sheet.
            If PI_SpdRowNo = -1 Then
                With CN.OyaData
                    ' Any GAIKOKU_FL other than Soto selects domestic.
                    If .GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                        radGaikoku_Yes.Checked = True
                    Else
                        radGaikoku_No.Checked = True
                    End If
                    txtTukaCd.Text = .TUKA_CD
                    ' Checking a radio fires radSimeTuki_CheckedChanged, which rebuilds the day
                    ' combos and blanks the collection codes. So the pattern must be set before
                    ' the day and code assignments below, or they would be wiped. Any SIME_TYPE
                    ' other than Tuki or Syu falls to the per-cycle pattern.
                    If .SIME_TYPE = FKDef.genmSimeType.Tuki Then
                        radSimeTuki.Checked = True
                    ElseIf .SIME_TYPE = FKDef.genmSimeType.Syu Then
                        radSimeSyu.Checked = True
                    Else
                        radSimeTudo.Checked = True
                        txtKaisyuCdTudo.Text = .KAISYU_CD_TUDO
                        txtKaisyuCdTudo.m_Rm = .KAISYU_NM_TUDO
                    End If
                    ' The day is matched by its text, e.g. SIME_YMD1 = 99 is looked up as "99".
                    ' The combo items rebuilt above must therefore contain that text for the
                    ' stored day.
                    Dim cb As Object = cboSimeYmd1
                    FK04.FK04_GetComboSelectIndex(cb, CStr(.SIME_YMD1), True, 0, 1)
                    txtKaisyuCd1.Text = .KAISYU_CD1
                    txtKaisyuCd1.m_Rm = .KAISYU_NM1
                    cb = cboSimeYmd2
                    FK04.FK04_GetComboSelectIndex(cb, CStr(.SIME_YMD2), True, 0, 1)
                    txtKaisyuCd2.Text = .KAISYU_CD2
                    txtKaisyuCd2.m_Rm = .KAISYU_NM2
                    cb = cboSimeYmd3
                    FK04.FK04_GetComboSelectIndex(cb, CStr(.SIME_YMD3), True, 0, 1)
                    txtKaisyuCd3.Text = .KAISYU_CD3
                    txtKaisyuCd3.m_Rm = .KAISYU_NM3

                    ' The stored code is used directly as a position, so code 1 selects the second
                    ' combo item.
                    cboSirskSyubetu.SelectedIndex = .SIRSK_SYUBETU
                End With
            Else
                ' 指定されたgridrowへ書き込む内容は、親取引先のデータそのもの
                Dim LW_Sheet As FarPoint.Win.Spread.SheetView = spdMaster.ActiveSheet
                ' Grid cells get the raw code in one column and, where a name list exists, the
                ' display name in the next. The names come from the lists MakeSentakuList builds.
                ' SIME_TYPE is written without a display name.
                With CN.OyaData
                    LW_Sheet.Cells(PI_SpdRowNo, 8).Value = .GAIKOKU_FL
                    LW_Sheet.Cells(PI_SpdRowNo, 9).Text = MstDef.GetValListNm(m_listGaikokuFl, .GAIKOKU_FL)
                    LW_Sheet.Cells(PI_SpdRowNo, 10).Value = .TUKA_CD
                    LW_Sheet.Cells(PI_SpdRowNo, 31).Value = .SIME_TYPE
                    LW_Sheet.Cells(PI_SpdRowNo, 33).Value = .KAISYU_CD_TUDO
                    LW_Sheet.Cells(PI_SpdRowNo, 34).Text = .KAISYU_NM_TUDO
                    LW_Sheet.Cells(PI_SpdRowNo, 35).Value = .SIME_YMD1
                    LW_Sheet.Cells(PI_SpdRowNo, 36).Text = .KAISYU_CD1
                    LW_Sheet.Cells(PI_SpdRowNo, 37).Text = .KAISYU_NM1
                    LW_Sheet.Cells(PI_SpdRowNo, 38).Value = .SIME_YMD2
                    LW_Sheet.Cells(PI_SpdRowNo, 39).Text = .KAISYU_CD2
                    LW_Sheet.Cells(PI_SpdRowNo, 40).Text = .KAISYU_NM2
                    LW_Sheet.Cells(PI_SpdRowNo, 41).Value = .SIME_YMD3
                    LW_Sheet.Cells(PI_SpdRowNo, 42).Text = .KAISYU_CD3
                    LW_Sheet.Cells(PI_SpdRowNo, 43).Text = .KAISYU_NM3
                    LW_Sheet.Cells(PI_SpdRowNo, 65).Value = .SIRSK_SYUBETU
                    LW_Sheet.Cells(PI_SpdRowNo, 66).Text = MstDef.GetValListNm(m_listSirskSyubetu, .SIRSK_SYUBETU)

                    ' Of the transfer fields, only the account type is copied from the parent into
                    ' the grid row.
                    LW_Sheet.Cells(PI_SpdRowNo, 98).Value = .FB_KOZA_SYU
                    LW_Sheet.Cells(PI_SpdRowNo, 99).Text = MstDef.GetValListNm(m_listFbKozaSyu, .FB_KOZA_SYU)

                End With
            End If

            ' Reached only if nothing above threw, so the caller sees 0 only for a complete copy.
            LW_RtnSts = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + _
                    st.GetMethod.ReflectedType.ToString + vbCrLf + _
                    st.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try

        ' Returns 0 on success and -255 otherwise. Error details travel only through PO_ErrMsg.
        Return LW_RtnSts

    End Function

    '************************************************************************************************
    '* メソッド名     :親仕入先以外の項目の状態を設定する
    '*────────────────────────────────────────────────────────────────────────────
    '************************************************************************************************
    Private Sub SetStatusOyaIzonKoumoku(ByVal PI_IsOya As Boolean)

        ' When the supplier is its own parent, the dependent fields are editable and
        ' tab-reachable. Otherwise both values flip, so each field below is locked and skipped by
        ' Tab.
        Dim LW_Updatable As Boolean = Not PI_IsOya
        Dim LW_TabStop As Boolean = PI_IsOya
        If PI_IsOya Then
            txtSihskCd.ReadOnly = True
            ' As its own parent, the supplier's parent code mirrors txtCd and is locked. That is
            ' why txtSihskCd_Validated skips the lookup when chkOyaFl is checked.
            txtSihskCd.Text = txtCd.Text
            txtSihskCd.TabStop = False

            radGaikoku_No.Enabled = True
            radGaikoku_Yes.Enabled = True
            pnlGaikoku.BackColor = Color.Transparent

            radSimeTuki.Enabled = True
            radSimeSyu.Enabled = True
            radSimeTudo.Enabled = True
            pnlSime.BackColor = Color.Transparent

            chkFbFl.Enabled = True
        Else
            ' For a child supplier, the parent code is opened for input and blanked. The dependent
            ' values are then expected to come from the parent through txtSihskCd_Validated.
            txtSihskCd.ReadOnly = False
            txtSihskCd.Text = ""
            txtSihskCd.TabStop = True
            lblSihskRm.Text = ""

            radGaikoku_No.Enabled = False
            radGaikoku_Yes.Enabled = False
            pnlGaikoku.BackColor = CtlDef.lockedBackColor

            radSimeTuki.Enabled = False
            radSimeSyu.Enabled = False
            radSimeTudo.Enabled = False
            pnlSime.BackColor = CtlDef.lockedBackColor

            txtSousaiTokskCd.Text = ""
            lblSousaiTokskRm.Text = ""

            ' Transfer data is not kept for a child supplier. The flag is unchecked, bank and
            ' account text cleared, and the combos reset to Tako, Auto and Dennsin with a fee of
            ' 0.
            chkFbFl.Enabled = False
            chkFbFl.Checked = False

            txtFbBankCd.Text = ""
            txtFbBankNm.Text = ""
            txtFbBankkn.Text = ""
            txtFbSitenCd.Text = ""
            txtFbSitenNm.Text = ""
            txtFbSitenKn.Text = ""
            txtFbKozaNo.Text = ""
            txtFbKozaKn.Text = ""

            Dim cb As Object = cboFbTakoFl
            FK04.FK04_GetComboSelectIndex(cb, CStr(FKDef.genmFbTakoFl.Tako), True, 0, 0)
            cb = cboFbTesuryoFl
            FK04.FK04_GetComboSelectIndex(cb, CStr(FKDef.genmFbTesuuryoFl.Auto), True, 0, 0)
            txtFbTesuryo.Value = 0
            cb = cboFbFuriHouFl
            FK04.FK04_GetComboSelectIndex(cb, CStr(FKDef.genmFurikaeHouhou.Dennsin), True, 0, 0)
            txtFbTesuryo.Value = 0

        End If

        ' The per-cycle field always follows the parent state. When hidden by another closing
        ' pattern, its read-only flag just has no visible effect.
        txtKaisyuCdTudo.ReadOnly = LW_Updatable
        txtKaisyuCdTudo.TabStop = LW_TabStop

        ' Only the pairs the current pattern uses are unlocked or locked here: the first pair for
        ' monthly and weekly, the second and third only for monthly. Unused pairs stay locked as
        ' radSimeTuki_CheckedChanged left them.
        If radSimeTuki.Checked = True Or radSimeSyu.Checked = True Then
            cboSimeYmd1.ReadOnly = LW_Updatable
            cboSimeYmd1.TabStop = LW_TabStop
            txtKaisyuCd1.ReadOnly = LW_Updatable
            txtKaisyuCd1.TabStop = LW_TabStop

            If radSimeTuki.Checked = True Then
                cboSimeYmd2.ReadOnly = LW_Updatable
                cboSimeYmd2.TabStop = LW_TabStop
                txtKaisyuCd2.ReadOnly = LW_Updatable
                txtKaisyuCd2.TabStop = LW_TabStop
                cboSimeYmd3.ReadOnly = LW_Updatable
                cboSimeYmd3.TabStop = LW_TabStop

                txtKaisyuCd3.ReadOnly = LW_Updatable
                txtKaisyuCd3.TabStop = LW_TabStop
            End If
        End If

        ' These three codes and the offset code only change read-only state. Their tab stops are
        ' left as they are.
        txtYayoiHjo.ReadOnly = LW_Updatable
        txtBugyoTorisk.ReadOnly = LW_Updatable
        txtDaijinHjo.ReadOnly = LW_Updatable

        txtSousaiTokskCd.ReadOnly = LW_Updatable
        cboSirskSyubetu.ReadOnly = LW_Updatable
        cboSirskSyubetu.TabStop = LW_TabStop

        ' All transfer fields share one lock state. For a child supplier they stay read-only after
        ' being cleared above.
        txtFbBankCd.ReadOnly = LW_Updatable
        txtFbBankNm.ReadOnly = LW_Updatable
        txtFbBankkn.ReadOnly = LW_Updatable
        txtFbSitenCd.ReadOnly = LW_Updatable
        txtFbSitenNm.ReadOnly = LW_Updatable
        txtFbSitenKn.ReadOnly = LW_Updatable
        txtFbKozaNo.ReadOnly = LW_Updatable
        cboFbKozaSyu.ReadOnly = LW_Updatable
        txtFbKozaKn.ReadOnly = LW_Updatable
        cboFbTakoFl.ReadOnly = LW_Updatable
        cboFbTesuryoFl.ReadOnly = LW_Updatable
        txtFbTesuryo.ReadOnly = LW_Updatable
        cboFbFuriHouFl.ReadOnly = LW_Updatable

    End Sub

    '************************************************************************************************
    '* メソッド名     :個別入力項目の変更状態を初期化する
    '----------------------------------------------------------------------------------------
    Private Sub InitKobetuModified()

        ' Only controls reached from pnlKobetuBody are passed to InitContainerModified, which
        ' limits the reset to the individual-entry panel.
        Dim LW_Ctl As Control = pnlKobetuBody
        InitContainerModified(LW_Ctl)

    End Sub

#End Region

End Class
