' Implements the search side of a payment cutoff screen: it toggles input controls, shows a help
' line per focused control, checks the search conditions, reads matching payees and their tax rows
' from the database into m_Result, and hands them to the result grid. SubSearchData drives the
' flow: it logs the search, clears spd1_Main, then calls ErrCheck_Joken, ReadData and
' SpdDataSetting in that order, stopping at the first nonzero result. After a successful load it
' selects every row, sets btnSankou and switches to MyMode.Kekka. Whatever the outcome, its
' Finally block re-enables the form, restores focus and shows any collected message.
Imports System.Reflection
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Spread.ExtendedDataType

Partial Public Class FRM_LS10_001
    Inherits FRM_COM01_001

#Region "定数定義"

#End Region

#Region "変数"

#End Region

#Region "コントロール"

#End Region

#Region "メソッド"

    ''' <summary>
    ''' 子コントロール使用可/不可の切替
    ''' </summary>
    ''' <param name="PI_Container">親コントロール</param>
    ''' <param name="PI_ChildEnabled">使用可/不可</param>
    ''' <remarks></remarks>
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, _
                                    ByVal PI_ChildEnabled As Boolean)
        Dim ctl As Control

        ' Only direct children are visited here; controls inside nested containers are reached by
        ' the recursive call further down.
        For Each ctl In PI_Container.Controls
            ' TypeName yields the runtime class name without namespace, so matching is on exact
            ' names; a control whose class is named differently (even a subclass) keeps its
            ' current Enabled state.
            Select Case TypeName(ctl)
                Case "Ctl_GcColorText", _
                     "Ctl_GcColorNum", _
                     "Ctl_GcColorDate", _
                     "Ctl_GcColorCombo", _
                     "Ctl_GcCdBox", _
                     "Ctl_ColorCheck", _
                     "Ctl_ColorRadio", _
                     "Button"
                    ctl.Enabled = PI_ChildEnabled

                Case "Panel", _
                     "GroupBox"
                    ' pnlSimeType is toggled as a whole through ChangeEnabled_SimeType and its
                    ' children are not visited; every other Panel or GroupBox is recursed into.
                    Select Case ctl.Name

                        Case "pnlSimeType"
                            ChangeEnabled_SimeType(PI_ChildEnabled)

                        Case Else
                            ' Containers with no children are skipped, which also ends the
                            ' recursion.
                            If ctl.HasChildren Then
                                SetChildCtrlEnabled(ctl, PI_ChildEnabled)
                            End If

                    End Select

            End Select

        Next

    End Sub

    ''' <summary>
    ''' 完了区分使用可/不可の切替
    ''' </summary>
    ''' <param name="PI_Enabled">使用可/不可</param>
    ''' <remarks></remarks>
    Private Sub ChangeEnabled_SimeType(ByVal PI_Enabled As Boolean)

        With pnlSimeType
            ' Besides Enabled, the back color changes: a disabled panel takes
            ' CtlDef.lockedBackColor so it looks locked, and an enabled one goes back to
            ' Transparent so the parent background shows through.
            If PI_Enabled = True Then
                .Enabled = True
                .BackColor = Color.Transparent
            Else
                .Enabled = False
                .BackColor = CtlDef.lockedBackColor
            End If
        End With

    End Sub

    ''' <summary>
    ''' 操作説明の表示
    ''' </summary>
    ''' <param name="PI_CtrlName">操作説明を表示するコントロール名</param>
    ''' <remarks></remarks>
    Private Sub ShowSetumei(ByVal PI_CtrlName As String)

        ' Cleared first so a name that matches no case, or one of the empty F7 to F11 cases,
        ' leaves the label blank rather than showing the previous control's text.
        lblSetumei.Text = ""

        ' Cases compare against the controls' Name properties at run time, so renaming a control
        ' keeps its help text working.
        Select Case PI_CtrlName

            Case radSimeType_Syuu.Name, _
                 radSimeType_Tuki.Name
                lblSetumei.Text = "【締区分】締切対象の支払先の締区分を選択します"

            Case txtSimeYmd.Name
                lblSetumei.Text = "【支払締切日】締切処理を行う伝票の支払締日を入力します。必須項目です"

            Case txtKariSimeYmd.Name
                lblSetumei.Text = "【仮支払締切日】支払先決算で6/20締分を5/31で仮発行要請あった時等に使用します"

            Case btnSearch.Name
                lblSetumei.Text = "【検索】検索条件および詳細条件に該当する支払先を検索し検索結果に表示します"

            Case btnSyousai.Name
                lblSetumei.Text = "【詳細条件表示切替】詳細条件の表示/非表示を切り替えます"

            Case txtSihskCd_Fr.Name, _
                 txtSihskCd_To.Name
                lblSetumei.Text = "【支払先】締切対象の支払先をコードで範囲指定します"

            Case txtSirskBnr.Name
                lblSetumei.Text = "【仕入先分類】締切対象の支払先の仕入先分類を指定します"

            Case cboJigyou.Name
                lblSetumei.Text = "【支払先事業所】締切対象の支払先の事業所を指定します"

            Case txtTanCd.Name
                lblSetumei.Text = "【支払先営業担当者】締切対象の支払先の営業担当者を指定します"

            Case txtSirskKbn1.Name, _
                 txtSirskKbn2.Name, _
                 txtSirskKbn3.Name, _
                 txtSirskKbn4.Name, _
                 txtSirskKbn5.Name
                lblSetumei.Text = "【仕入先区分】締切対象の支払先の仕入先区分を指定します"

            Case btnSankou.Name
                lblSetumei.Text = "【支払額参考】検索結果のフォーカス行の支払先の支払額参考画面を表示します"

            Case btnAll.Name
                lblSetumei.Text = "【全て選択】検索結果に表示されている支払先を全て選択状態にします"

            Case btnNone.Name
                lblSetumei.Text = "【全て解除】検索結果に表示されている支払先を全て選択解除します"

            Case spd1.Name
                lblSetumei.Text = "【検索結果】検索条件に該当する支払先が一覧表示されます。"

            Case btnF5.Name
                lblSetumei.Text = "【実行】検索結果で選択した支払先について支払締切処理を行います"

            Case btnF6.Name
                lblSetumei.Text = "【取消】締切処理を行わずに検索条件入力に戻ります"

            ' These function-key cases assign nothing, so the label stays empty for them.
            Case btnF7.Name


            Case btnF8.Name


            Case btnF9.Name


            Case btnF10.Name


            Case btnF11.Name


            Case btnF12.Name
                lblSetumei.Text = "【終了】この画面を終了します"

        End Select

    End Sub

    ''' <summary>
    ''' 検索処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubSearchData()
        Dim strErrMsg As String
        Dim ctlFocus As Control

        strErrMsg = ""
        ctlFocus = Nothing

        Try
            ' The form is disabled while the search runs to block further input; the Finally block
            ' always turns it back on.
            Me.Enabled = False

            'ログ書込
            Call FK01_WriteOpeLog("検索", _
                                  "支払締切日: " & txtSimeYmd.Text & _
                                  ", 事業所コード: " & cboJigyou.Text & _
                                  ", 支払先コード: " & txtSihskCd_Fr.Text & " ～ " & txtSihskCd_To.Text)

            '検索結果クリア
            spd1_Main.RowCount = 0

            '入力エラーチェック
            If Not ErrCheck_Joken(ctlFocus, strErrMsg) = 0 Then
                ' Every Return inside the Try still runs Finally, which sets focus to ctlFocus and
                ' shows strErrMsg, so validation errors reach the user there.
                Return
            End If

            'データ読込(DB=>配列)
            Select Case ReadData(strErrMsg)
                ' 0 continues; 15 is ReadData's no-data result and gets its own message; any other
                ' code keeps the message ReadData already set.
                Case 0
                Case 15
                    strErrMsg = "この条件に合う支払先がありません。"
                    Return
                Case Else
                    Return
            End Select

            '検索結果セット(配列=>画面)
            If Not SpdDataSetting(strErrMsg) = 0 Then
                Return
            End If

            'すべて選択
            SelectRowsAllOrNone(True)

            '	支払額参考ボタン使用可/不可の切替
            btnSankou.Enabled = GetSankouBtnEnabled(0)

            'モードを「検索後」にする。
            SubChangeMode(MyMode.Kekka)

            ' On success the grid receives focus; on any earlier Return, ctlFocus is whatever
            ' ErrCheck_Joken chose, or Nothing.
            ctlFocus = spd1

        Catch ex As Exception
            ' GetFrame(0) is the frame of this method, so the message names this method and its
            ' class rather than where the exception was thrown.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            Me.Enabled = True

            Try
                If Not ctlFocus Is Nothing Then
                    ' A control inside a panel whose name starts with pnlJoken2 is hidden while
                    ' that section is collapsed, so DispJoken2(True) shows it before focusing. A
                    ' parent name shorter than nine characters makes Substring throw, and the
                    ' empty inner Catch then skips the rest of this focus step.
                    If ctlFocus.Parent.Name.Substring(0, 9) = "pnlJoken2" AndAlso Not m_IsDispJoken2 Then
                        Call DispJoken2(True)
                    End If

                    If ctlFocus.Enabled Then
                        ctlFocus.Focus()
                    End If
                    ctlFocus.Focus()
                Else
                    ' With no target, the form moves focus to the next tab-stop control after
                    ' pnlJoken1, searching nested controls and wrapping around.
                    SelectNextControl(pnlJoken1, True, True, True, True)
                    ActiveControl.Focus()
                End If
                ctlFocus = Nothing
            Catch ex As Exception
            End Try

            ' An empty message shows nothing; this happens, for example, when the user answers No
            ' to the office confirmation or when FK01_CalcKessanYmd returns a code other than
            ' -100.
            If Not strErrMsg = "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' 検索条件の入力エラーチェック
    ''' </summary>
    ''' <param name="PO_FocusCtl">エラーの場合、フォーカスを設定するコントロール</param>
    ''' <param name="PO_ErrMsg">エラーの場合、エラー内容</param>
    ''' <returns>0:正常、0以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function ErrCheck_Joken(ByRef PO_FocusCtl As Control, _
                                    ByRef PO_ErrMsg As String) As Integer
        ' -255 stays the result for every early return and for any exception; only reaching the
        ' end sets 0.
        Dim intRtn As Integer = -255
        Dim intSts As Integer
        Dim strStsMsg As String

        Try
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '支払締切日
            If txtSimeYmd.Value Is Nothing Then
                PO_FocusCtl = txtSimeYmd
                PO_ErrMsg = "支払締切日を入力して下さい。"
                Return intRtn
            Else
                strStsMsg = ""
                ' A nonzero status always moves focus to txtSimeYmd and fails the check, but only
                ' -100 has a message; other codes abort the search silently.
                intSts = FK01_CalcKessanYmd(txtSimeYmd.Text, strStsMsg)
                If Not intSts = 0 Then
                    PO_FocusCtl = txtSimeYmd
                    Select Case intSts
                        Case -100
                            PO_ErrMsg = "登録されている販売年度情報の最古の決算期より古い日付を" & vbCrLf & "" & _
                                        "支払締切日に入力することはできません。"
                    End Select
                    Return intRtn
                End If
            End If

            '仮支払締切日
            If Not txtKariSimeYmd.Value Is Nothing AndAlso _
               txtKariSimeYmd.Text > txtSimeYmd.Text Then
                ' The check above compares Text strings, not dates, so it orders correctly only
                ' when both boxes show the same fixed-width, year-first format.
                PO_FocusCtl = txtKariSimeYmd
                PO_ErrMsg = "仮支払締切日には支払締切日以前の日付を入力して下さい。"
                Return intRtn
            End If

            '支払先コード
            If Not Trim(txtSihskCd_Fr.Text) = "" AndAlso _
               Not Trim(txtSihskCd_To.Text) = "" Then

                ' This is also a string comparison: Fr "00200" with To "00100" is rejected, while
                ' codes of unequal width compare by character. With only one bound filled in, no
                ' range check is made.
                If txtSihskCd_Fr.Text > txtSihskCd_To.Text Then
                    PO_FocusCtl = txtSihskCd_To
                    PO_ErrMsg = "支払先の範囲指定が不正です。"
                    Return intRtn
                End If
            End If

            '事業所コード
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                '	ログイン事業所が初期表示の場合
                If Trim(CType(cboJigyou.SelectedItem.Tag, String)) <> Trim(gstrInpJigyou) Then
                    '	プルダウン表示された事業所コードとログイン事業所コードが異なる場合
                    Dim msgRtn As DialogResult
                    ' Asked only when the login office is the initial office setting and the
                    ' selected office's Tag differs from gstrInpJigyou. Button2 (No) is the
                    ' default.
                    msgRtn = MessageBox.Show("ログイン担当者の事業所と異なる事業所の締切処理をしようとしています。" & vbCrLf & _
                                             "続けますか？", _
                                             C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    ' Yes falls through to success; No sets focus on cboJigyou but leaves
                    ' PO_ErrMsg empty, so the search stops without a warning.
                    If msgRtn = Windows.Forms.DialogResult.Yes Then
                    Else
                        '	No選択時、終了（検索中止）
                        PO_FocusCtl = cboJigyou
                        Return intRtn
                    End If
                End If
            End If

            intRtn = 0 '正常終了

        Catch ex As Exception
            ' Exceptions become a message text; the return value stays -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' データ読込
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーの場合、エラー内容</param>
    ''' <returns>0:正常、0以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function ReadData(ByRef PO_ErrMsg As String) As Integer
        ' -255 is returned for any failure; 15 means the main query found nothing; 0 means
        ' m_Result is filled.
        Dim intRtn As Integer = -255
        Dim drSho As DataRow
        Dim typZeirit As typZeirit
        Dim sqlMstRead As String
        Dim sqlSirDenpRead As String
        Dim sqlWk As String
        Dim dtsWk As DataSet
        Dim errCodeDb As Com01Def.Com01Err

        sqlMstRead = ""
        sqlSirDenpRead = ""
        sqlWk = ""
        dtsWk = Nothing

        Try
            PO_ErrMsg = ""
            ' m_Result is reset first, so a failed or empty read leaves no results from an earlier
            ' search.
            m_Result = Nothing

            'マスタ読込SQL作成
            If MakeSqlRead_from_Mst(sqlMstRead, PO_ErrMsg) <> 0 Then
                ' Exit Try jumps to Finally and then returns -255 with the message the SQL builder
                ' set.
                Exit Try
            End If

            '仕入データ読込SQL作成
            If MakeSqlRead_from_Denpyo(sqlSirDenpRead, PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            'データ読込SQL作成
            If MakeSqlRead(sqlMstRead, sqlSirDenpRead, sqlWk, PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            'データ読込
            dtsWk = New DataSet
            ' The query text built from the master and slip parts is run once into dtsWk; its
            ' first table drives the loop below.
            errCodeDb = gcnnMain.ExecuteAdapter(sqlWk, dtsWk, "")

            If Not errCodeDb = Com01Def.Com01Err.Ok Then
                ' Com01Err.Inv is read as no matching rows; this Return still runs Finally, so
                ' dtsWk is disposed.
                If errCodeDb = Com01Def.Com01Err.Inv Then
                    '該当データなし
                    Return 15
                End If
                PO_ErrMsg = "仕入データ、仕入先マスタの読み込みに失敗しました。"
                Exit Try
            End If

            '読み込んだデータを配列に格納
            ReDim m_Result(dtsWk.Tables(0).Rows.Count - 1)

            '●取得したレコードセットをすべて＜Resultに格納
            For i As Integer = 0 To dtsWk.Tables(0).Rows.Count - 1 Step 1

                'レコード分繰り返し
                drSho = dtsWk.Tables(0).Rows(i)

                '仕入・課税税率別データセット
                Dim dts As DataSet
                'SQLバッファ
                Dim sqlSirZeirit As String
                ' For each payee, two more queries fill one DataSet as the tables SirZeirit and
                ' SirZeirit_Mae. For example, 3 payees cost 1 + 3 × 2 = 7 queries.
                sqlSirZeirit = ""
                dts = New DataSet
                '課税区分・税率別データSQL作成
                If MakeSqlRead_from_Denpyo_Zeirit(sqlSirZeirit, CStr(drSho("SIHSK_CD")).Trim, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If
                '課税区分・税率別データ取得
                errCodeDb = gcnnMain.ExecuteAdapter(sqlSirZeirit, dts, "SirZeirit")
                ' Inv counts as an acceptable empty result here; only other errors abort the whole
                ' read.
                Select Case errCodeDb
                    Case Com01Def.Com01Err.Ok
                    Case Com01Def.Com01Err.Inv
                    Case Else
                        PO_ErrMsg = "課税・税率別データの読み込みに失敗しました。"
                        Exit Try
                End Select

                sqlSirZeirit = ""
                '課税区分・税率別データSQL作成(前払)
                If MakeSqlRead_from_Denpyo_Zeirit_Mae(sqlSirZeirit, CStr(drSho("SIHSK_CD")).Trim, PO_ErrMsg) <> 0 Then
                    Exit Try
                End If
                '課税区分・税率別データ取得(前払)
                errCodeDb = gcnnMain.ExecuteAdapter(sqlSirZeirit, dts, "SirZeirit_Mae")
                Select Case errCodeDb
                    Case Com01Def.Com01Err.Ok
                    Case Com01Def.Com01Err.Inv
                    Case Else
                        PO_ErrMsg = "課税・税率別データ(前払)の読み込みに失敗しました。"
                        Exit Try
                End Select

                With m_Result(i)
                    '基本項目
                    .Initialize()
                    '支払先コード
                    .SIHSK_CD = CStr(drSho("SIHSK_CD")).Trim
                    '支払先名称１
                    .SIHSK_NM1 = CStr(drSho("SIRSK_NM1")).Trim
                    '支払先名称２
                    .SIHSK_NM2 = CStr(drSho("SIRSK_NM2")).Trim
                    '支払先略称
                    .SIHSK_RM = CStr(drSho("SIRSK_RM")).Trim
                    '前回支払年月日
                    .ST_SHZN_YMD = CStr(drSho("ST_SHZN_YMD")).Trim
                    '前回支払額
                    .ST_SHZN_KIN = CDec(drSho("ST_SHZN_KIN"))
                    '地区コード
                    .TIKU_CD = CStr(drSho("TIKU_CD")).Trim
                    '旧勘定科目補正フラグ
                    .KNG_HSU_FL = CInt(drSho("KNG_HSU_FL"))
                    '営業担当者コード
                    .EIG_TNT_CD = CStr(drSho("EIG_TNT_CD")).Trim
                    '仕入先分類コード1
                    .SIRSK_BNR_CD1 = CStr(drSho("SIRSK_BNR_CD1")).Trim
                    '消費税処理フラグ
                    .TAX_PROC_FL = CInt(drSho("TAX_PROC_FL"))
                    '消費税補正フラグ
                    .TAX_HSU_FL = CInt(drSho("TAX_HSU_FL"))
                    '社内処理年月日
                    .SHA_SIM_YMD = CStr(drSho("SHA_SIM_YMD")).Trim
                    '未承認件数
                    .MI_APPROVAL_CNT = CInt(drSho("MI_APPROVAL_CNT"))
                    'カウンタ
                    .CNTER = CInt(drSho("CNTER"))
                    'マスタ部課コード
                    .M29_BUKA_CD = CStr(drSho("M29_BUKA_CD")).Trim
                    'マスタ事業所コード
                    .M28_JIGYOU_CD = CStr(drSho("M28_JIGYOU_CD")).Trim
                    '伝票件数
                    .DENPYO_CNT = CInt(drSho("DENPYO_CNT"))

                    '締区分チェック用項目
                    With .SimeYmdChkArgs
                        .SIME_TYPE = CInt(drSho("SIME_TYPE"))
                        For j As Integer = 1 To 3
                            ' CInt then PadLeft gives two-digit day strings: a stored 5 becomes
                            ' "05" and 31 stays "31". The loop fills indices 1 to 3 only.
                            .SIME_YMD(j) = CStr(CInt(drSho("SIME_YMD" & j))).PadLeft(2, "0"c)
                            .KAISYU_CD(j) = CStr(drSho("KAISYU_CD" & j)).Trim
                            .KAISYU_NM(j) = CStr(drSho("KAISYU_NM" & j)).Trim
                        Next
                        ' Indices 0 and 1 of the KET arrays are reset to empty strings for every
                        ' payee.
                        .KET_MD(0) = ""
                        .KET_KAISYU_CD(0) = ""
                        .KET_KAISYU_NM(0) = ""
                        .KET_MD(1) = ""
                        .KET_KAISYU_CD(1) = ""
                        .KET_KAISYU_NM(1) = ""
                    End With

                    '課税区分・税率別
                    If dts.Tables("SirZeirit").Rows.Count > 0 Then
                        .lstZeirit.Clear()
                        For j As Integer = 0 To dts.Tables("SirZeirit").Rows.Count - 1
                            ' Assigning Nothing resets every field of typZeirit before it is
                            ' reused for the next row.
                            typZeirit = Nothing
                            typZeirit.SIHSK_CD = CStr(drSho("SIHSK_CD")).Trim
                            typZeirit.KAZEI_CD = CStr(dts.Tables("SirZeirit").Rows(j).Item("KAZEI_CD")).Trim
                            typZeirit.ZEIRIT = CInt(dts.Tables("SirZeirit").Rows(j).Item("ZEIRIT"))
                            .lstZeirit.Add(typZeirit)
                        Next
                    End If

                    '課税区分・税率別(前払)
                    If dts.Tables("SirZeirit_Mae").Rows.Count > 0 Then
                        .lstZeirit_Mae.Clear()
                        For j As Integer = 0 To dts.Tables("SirZeirit_Mae").Rows.Count - 1
                            typZeirit = Nothing
                            typZeirit.SIHSK_CD = CStr(drSho("SIHSK_CD")).Trim
                            typZeirit.KAZEI_CD = CStr(dts.Tables("SirZeirit_Mae").Rows(j).Item("KAZEI_CD")).Trim
                            typZeirit.ZEIRIT = CInt(dts.Tables("SirZeirit_Mae").Rows(j).Item("ZEIRIT"))
                            .lstZeirit_Mae.Add(typZeirit)
                        Next
                    End If
                End With

            Next

            ' Reached only after every payee row and both of its tax tables were stored.
            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            Try
                ' dtsWk is released on every path, including the early Return 15 and exceptions;
                ' the inner Try keeps a disposal error from replacing the result.
                If Not dtsWk Is Nothing Then
                    dtsWk.Dispose()
                    dtsWk = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        ' Returns 0 on success; on failure PO_ErrMsg holds the reason, which SubSearchData shows.
        Return intRtn

    End Function

#End Region

End Class
