' Loads and saves the accounting and option settings of the company form. The two loaders look up
' rows of a settings table by key code and copy them into labels, combos and number controls. Each
' loader stores the loaded value in the control's Tag. The update builder later compares each
' control with that Tag and collects only the settings the user changed, so the loaders must run
' first. Changed settings go into parallel key and value lists for saving, readable lines go into
' separate accounting and option logs, and a flag is raised when the accounting software choice
' changes.
Option Explicit On

Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors


Partial Public Class FRM_C15_001
    Inherits MiteRio.FRM_COM01_001

    '----------------------------------
    '　メンバー変数
    '----------------------------------
    '会計ソフトチェック

    '----------------------------------
    '　ファンクション
    '----------------------------------
    ''' <summary>
    ''' 会計の全選択情報の更新
    ''' </summary>
    ''' <param name="PO_KeyList">[O]キー項目のリスト</param>
    ''' <param name="PO_ValList">[O]更新項目のリスト</param>
    ''' <param name="PO_KaikeiOpeLog">[O]オペレーションログデータ</param>
    ''' <param name="PO_OptionOpeLog">[O]オペレーションログデータ</param>
    ''' <param name="PO_ErrMsg">[O]エラーメッセージ</param>
    ''' <returns>0:OK 0以外:NG</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function SetKousinList_kaisyaAll(ByRef PO_KeyList As List(Of String) _
                                            , ByRef PO_ValList As List(Of String) _
                                            , ByRef PO_KaikeiOpeLog As List(Of String) _
                                            , ByRef PO_OptionOpeLog As List(Of String) _
                                            , ByRef PO_ErrMsg As String) As Integer

        ' Starts at -255 and only the final assignment sets 0, so any exception raised along the
        ' way leaves -255 as the result and puts the message in PO_ErrMsg.
        SetKousinList_kaisyaAll = -255

        Try
            ' The lists are only appended to and never cleared, so the caller must pass created
            ' lists, and anything already in them stays. A Nothing list raises an exception that
            ' the Catch turns into -255. PO_KeyList and PO_ValList stay index-aligned, because
            ' each Add to one is paired with an Add to the other.
            PO_ErrMsg = ""

            'KAIKEI_SOFT	O	2	X		"会計ソフト（01：なし、02～06：各会計ソフト）
            '→会計ソフト先を入力することによりエビデンスコード毎にCSV仕訳日記帳を出力することが可能
            '（画面遷移なし）"
            If CStr(cboKAIKEI_SOFT.SelectedItem.Tag) <> CStr(cboKAIKEI_SOFT.Tag) Then
                ' Each combo is compared through its selected item's Tag against the combo's own
                ' Tag, which the loaders set to the stored value, so an untouched field matches
                ' and adds nothing. A combo with no selection makes SelectedItem Nothing, and the
                ' method ends in the Catch.
                PO_KeyList.Add("KAIKEI_SOFT")
                PO_ValList.Add(cboKAIKEI_SOFT.SelectedItem.Tag)
                ' Accounting-side fields write their log lines to PO_KaikeiOpeLog, while the
                ' option fields further down write to PO_OptionOpeLog.
                PO_KaikeiOpeLog.Add(lblTitleKAIKEI_SOFT.Text & ": " & cboKAIKEI_SOFT.SelectedItem.Text)
                ' Set only when the accounting software actually changes, and never set back to
                ' False here, so once raised it stays True for later calls.
                m_chkKaikeiSoft = True

            End If

            'SIWAKE_BMN	O	1	0		"仕訳部門、科目コードを利用するのか否かを設定する=1の場合、
            '科目コード番号を利用する、=0の場合は利用しない。"
            If CStr(cboSIWAKE_BMN.SelectedItem.Tag) <> CStr(cboSIWAKE_BMN.Tag) Then
                PO_KeyList.Add("SIWAKE_BMN")
                PO_ValList.Add(cboSIWAKE_BMN.SelectedItem.Tag)
                PO_KaikeiOpeLog.Add(lblTitleSIWAKE_BMN.Text & ": " & cboSIWAKE_BMN.SelectedItem.Text)
            End If

            'AKAKUROTENKI_KBN	O	1	0		"赤黒転記区分（0:通常 1:会社定義）
            '借方科目と貸方科目の赤黒反転区分"
            If CStr(cboAKAKUROTENKI_KBN.SelectedItem.Tag) <> CStr(cboAKAKUROTENKI_KBN.Tag) Then
                PO_KeyList.Add("AKAKUROTENKI_KBN")
                PO_ValList.Add(cboAKAKUROTENKI_KBN.SelectedItem.Tag)
                PO_KaikeiOpeLog.Add(lblTitleAKAKUROTENKI_KBN.Text & ": " & cboAKAKUROTENKI_KBN.SelectedItem.Text)
            End If

            'TENKIKYOKA_KBN	O	1	0		"転記許可区分（0:当期 1:翌期）
            '当期の決算処理後、翌期に転記するか判断。"
            If CStr(cboTENKIKYOKA_KBN.SelectedItem.Tag) <> CStr(cboTENKIKYOKA_KBN.Tag) Then
                PO_KeyList.Add("TENKIKYOKA_KBN")
                PO_ValList.Add(cboTENKIKYOKA_KBN.SelectedItem.Tag)
                PO_KaikeiOpeLog.Add(lblTitleTENKIKYOKA_KBN.Text & ": " & cboTENKIKYOKA_KBN.SelectedItem.Text)
            End If

            'BUGYO_21_WAREKI_HOSEI	O	2	0		"エビデンスコード部の西暦から和暦を表すときに減算すべき数値"
            If Trim(txtBUGYO_21_WAREKI_HOSEI.Text) <> CStr(txtBUGYO_21_WAREKI_HOSEI.Tag) Then
                ' Text is trimmed before comparing and saving, so padding alone is not a change.
                ' For example, with a Tag of 3, a text of " 3 " trims to "3" and nothing is added.
                ' The log line uses the untrimmed text.
                PO_KeyList.Add("BUGYO_21_WAREKI_HOSEI")
                PO_ValList.Add(Trim(txtBUGYO_21_WAREKI_HOSEI.Text))
                PO_KaikeiOpeLog.Add(lblTitleBUGYO_21_WAREKI_HOSEI.Text & ": " & txtBUGYO_21_WAREKI_HOSEI.Text)
            End If

            'BUGYO_I_KETA_KMK_CD	O	1	1		"科目コードの開始位置"
            If Trim(txtBUGYO_I_KETA_KMK_CD.Text) <> CStr(txtBUGYO_I_KETA_KMK_CD.Tag) Then
                PO_KeyList.Add("BUGYO_I_KETA_KMK_CD")
                PO_ValList.Add(Trim(txtBUGYO_I_KETA_KMK_CD.Text))
                PO_KaikeiOpeLog.Add(lblTitleBUGYO_I_KETA_KMK_CD.Text & ": " & txtBUGYO_I_KETA_KMK_CD.Text)
            End If

            'BUGYO_I_KETA_HJO_CD	O	1	0		"補助コードの開始位置"
            If Trim(txtBUGYO_I_KETA_HJO_CD.Text) <> CStr(txtBUGYO_I_KETA_HJO_CD.Tag) Then
                PO_KeyList.Add("BUGYO_I_KETA_HJO_CD")
                PO_ValList.Add(Trim(txtBUGYO_I_KETA_HJO_CD.Text))
                PO_KaikeiOpeLog.Add(lblTitleBUGYO_I_KETA_HJO_CD.Text & ": " & txtBUGYO_I_KETA_HJO_CD.Text)
            End If

            'BUGYO_I_KETA_BMN_CD	O	1	0		"部門コードの開始位置"
            If Trim(txtBUGYO_I_KETA_BMN_CD.Text) <> CStr(txtBUGYO_I_KETA_BMN_CD.Tag) Then
                PO_KeyList.Add("BUGYO_I_KETA_BMN_CD")
                PO_ValList.Add(Trim(txtBUGYO_I_KETA_BMN_CD.Text))
                PO_KaikeiOpeLog.Add(lblTitleBUGYO_I_KETA_BMN_CD.Text & ": " & txtBUGYO_I_KETA_BMN_CD.Text)
            End If

            'BUGYO_I_KETA_TORSK_CD	O	1	0		"取引先コードの開始位置"
            If Trim(txtBUGYO_I_KETA_TORSK_CD.Text) <> CStr(txtBUGYO_I_KETA_TORSK_CD.Tag) Then
                PO_KeyList.Add("BUGYO_I_KETA_TORSK_CD")
                PO_ValList.Add(Trim(txtBUGYO_I_KETA_TORSK_CD.Text))
                PO_KaikeiOpeLog.Add(lblTitleBUGYO_I_KETA_TORSK_CD.Text & ": " & txtBUGYO_I_KETA_TORSK_CD.Text)
            End If

            'BUGYO_I_KETA_DENNO	O	1	0		"伝票番号の開始位置"
            If Trim(txtBUGYO_I_KETA_DENNO.Text) <> CStr(txtBUGYO_I_KETA_DENNO.Tag) Then
                PO_KeyList.Add("BUGYO_I_KETA_DENNO")
                PO_ValList.Add(Trim(txtBUGYO_I_KETA_DENNO.Text))
                PO_KaikeiOpeLog.Add(lblTitleBUGYO_I_KETA_DENNO.Text & ": " & txtBUGYO_I_KETA_DENNO.Text)
            End If

            'SYOUNIN_OPTION	O	1	0		"承認オプション機能利用のチェック（0:利用しない 1:利用する）"
            If CStr(cboSYOUNIN_OPTION.SelectedItem.Tag) <> CStr(cboSYOUNIN_OPTION.Tag) Then
                ' The approval option and the settings after it belong to the option group and are
                ' logged to PO_OptionOpeLog.
                PO_KeyList.Add("SYOUNIN_OPTION")
                PO_ValList.Add(cboSYOUNIN_OPTION.SelectedItem.Tag)
                PO_OptionOpeLog.Add(lblTitleSYOUNIN_OPTION.Text & ": " & cboSYOUNIN_OPTION.SelectedItem.Text)

                'MIT_APPROVAL_DENPYO	○	1	0			"見積承認オプション利用時伝票承認機能（利用しない場合は必ずゼロとする）
                'JYU_APPROVAL_DENPYO	○	1	0			"受注承認オプション利用時伝票承認機能（利用しない場合は必ずゼロとする）
                'URI_APPROVAL_DENPYO	○	1	0			"売上承認オプション利用時伝票承認機能（利用しない場合は必ずゼロとする）
                'HTU_APPROVAL_DENPYO	○	1	0			"発注承認オプション利用時伝票承認機能（利用しない場合は必ずゼロとする）
                'SIR_APPROVAL_DENPYO	○	1	0			"仕入承認オプション利用時伝票承認機能（利用しない場合は必ずゼロとする）
                If CStr(cboSYOUNIN_OPTION.SelectedItem.Tag) = "0" Then
                    ' Switching the approval option to "0" also forces the five per-slip approval
                    ' flags to "0", with no log lines of their own. Example: with a Tag of "1" and
                    ' a selected item Tag of "0", six key/value pairs and one option log line are
                    ' added. Changing the option to "1" adds only the SYOUNIN_OPTION pair and
                    ' leaves the flags alone.
                    PO_KeyList.Add("MIT_APPROVAL_DENPYO")
                    PO_ValList.Add("0")

                    PO_KeyList.Add("JYU_APPROVAL_DENPYO")
                    PO_ValList.Add("0")

                    PO_KeyList.Add("URI_APPROVAL_DENPYO")
                    PO_ValList.Add("0")

                    PO_KeyList.Add("HTU_APPROVAL_DENPYO")
                    PO_ValList.Add("0")

                    PO_KeyList.Add("SIR_APPROVAL_DENPYO")
                    PO_ValList.Add("0")
                End If
            End If

            'MIHARAI_OPTION	O	1	0		"未払オプション利用のチェック（0:利用しない 1:利用する）"
            If CStr(cboMIHARAI_OPTION.SelectedItem.Tag) <> CStr(cboMIHARAI_OPTION.Tag) Then
                PO_KeyList.Add("MIHARAI_OPTION")
                PO_ValList.Add(cboMIHARAI_OPTION.SelectedItem.Tag)
                PO_OptionOpeLog.Add(lblTitleMIHARAI_OPTION.Text & ": " & cboMIHARAI_OPTION.SelectedItem.Text)
            End If

            'BTOB_OPTION	O	1	0		"BtoBオプション利用のチェック（0:利用しない 1:利用する）
            '発注時の仕入伝票に数量を入力するフィールド"
            If CStr(cboBTOB_OPTION.SelectedItem.Tag) <> CStr(cboBTOB_OPTION.Tag) Then
                PO_KeyList.Add("BTOB_OPTION")
                PO_ValList.Add(cboBTOB_OPTION.SelectedItem.Tag)
                PO_OptionOpeLog.Add(lblTitleBTOB_OPTION.Text & ": " & cboBTOB_OPTION.SelectedItem.Text)
            End If

            'GAIKOKU_RIYO	O	1	0		"外国税利用時のチェック（0:利用しない 1:利用する）
            '消費税を計算するときに外国税を考慮する"
            If CStr(cboGAIKOKU_RIYO.SelectedItem.Tag) <> CStr(cboGAIKOKU_RIYO.Tag) Then
                PO_KeyList.Add("GAIKOKU_RIYO")
                PO_ValList.Add(cboGAIKOKU_RIYO.SelectedItem.Tag)
                PO_OptionOpeLog.Add(lblTitleGAIKOKU_RIYO.Text & ": " & cboGAIKOKU_RIYO.SelectedItem.Text)
            End If

            'FB_HIKI_NYUKIN_OPTION	O	1	0		"FB-CSVインポート時取込区分（0:利用しない 1:利用する）"
            If CStr(cboFB_HIKI_NYUKIN_OPTION.SelectedItem.Tag) <> CStr(cboFB_HIKI_NYUKIN_OPTION.Tag) Then
                PO_KeyList.Add("FB_HIKI_NYUKIN_OPTION")
                PO_ValList.Add(cboFB_HIKI_NYUKIN_OPTION.SelectedItem.Tag)
                PO_OptionOpeLog.Add(lblTitleFB_HIKI_NYUKIN_OPTION.Text & ": " & cboFB_HIKI_NYUKIN_OPTION.SelectedItem.Text)
            End If

            'FAQ_VerNo	O	変	表示しない
            If Trim(txtFAQ_VerNo.Text).Trim <> CStr(txtFAQ_VerNo.Tag).Trim Then
                ' Both sides are trimmed for the comparison, but the saved value and the log line
                ' take the text as typed.
                PO_KeyList.Add("FAQ_VerNo")
                PO_ValList.Add(txtFAQ_VerNo.Text)
                PO_OptionOpeLog.Add("FAQバージョン管理用 " & lblTitleFAQ_VerNo.Text & ": " & txtFAQ_VerNo.Text)
            End If

            'FAQ_UserId	O	変	表示しない
            If Trim(txtFAQ_UserId.Text).Trim <> CStr(txtFAQ_UserId.Tag).Trim Then
                PO_KeyList.Add("FAQ_UserId")
                PO_ValList.Add(txtFAQ_UserId.Text)
                PO_OptionOpeLog.Add("FAQバージョン管理用 " & lblTitleFAQ_UserId.Text & ": " & txtFAQ_UserId.Text)
            End If

            ' Reached only when every comparison above has run without an exception.
            SetKousinList_kaisyaAll = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method that created it, so the message names this
            ' class and method after the exception text.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                        sf.GetMethod().Name

            ' Leaves the Try with the result still -255.
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' 会計　コントロールの値設定（会計管理以外の部分）
    ''' </summary>
    ''' <param name="PO_dt">[O]設定値データテーブル</param>
    ''' <param name="PI_kaisiYmd">[I]開始日付</param>
    ''' <remarks></remarks>
    Private Sub SetCtrlKaikeiBugyo(ByRef PO_dt As DataTable, ByVal PI_kaisiYmd As String)

        Dim drSS As DataRow
        Dim strKey_CD As String
        Dim lblTitle As Label
        Dim cboKeyCtrl As Ctl_GcColorCombo
        Dim txtKeyCtrl As Ctl_GcColorText
        Dim numKeyCtrl As Ctl_GcColorNum
        Dim lblKeyCtrl As Label
        Dim i As Integer

        ' Walks ten fixed settings: indexes 0 to 3 map to combos and 4 to 9 to number controls.
        ' Each pass first resets the control variables to Nothing, so only the control chosen by
        ' the case is set, and the Nothing checks below pick the matching branch.
        For i = 0 To 9 Step 1

            cboKeyCtrl = Nothing
            txtKeyCtrl = Nothing
            numKeyCtrl = Nothing
            Select Case i
                Case 0
                    strKey_CD = "KAIKEI_SOFT"
                    lblTitle = Me.lblTitleKAIKEI_SOFT
                    cboKeyCtrl = Me.cboKAIKEI_SOFT
                    lblKeyCtrl = Me.lblKAIKEI_SOFT
                Case 1
                    strKey_CD = "SIWAKE_BMN"
                    lblTitle = Me.lblTitleSIWAKE_BMN
                    cboKeyCtrl = Me.cboSIWAKE_BMN
                    lblKeyCtrl = Me.lblSIWAKE_BMN
                Case 2
                    strKey_CD = "AKAKUROTENKI_KBN"
                    lblTitle = Me.lblTitleAKAKUROTENKI_KBN
                    cboKeyCtrl = Me.cboAKAKUROTENKI_KBN
                    lblKeyCtrl = Me.lblAKAKUROTENKI_KBN
                Case 3
                    strKey_CD = "TENKIKYOKA_KBN"
                    lblTitle = Me.lblTitleTENKIKYOKA_KBN
                    cboKeyCtrl = Me.cboTENKIKYOKA_KBN
                    lblKeyCtrl = Me.lblTENKIKYOKA_KBN
                Case 4
                    strKey_CD = "BUGYO_21_WAREKI_HOSEI"
                    lblTitle = Me.lblTitleBUGYO_21_WAREKI_HOSEI
                    numKeyCtrl = Me.txtBUGYO_21_WAREKI_HOSEI
                    lblKeyCtrl = Me.lblBUGYO_21_WAREKI_HOSEI
                Case 5
                    strKey_CD = "BUGYO_I_KETA_KMK_CD"
                    lblTitle = Me.lblTitleBUGYO_I_KETA_KMK_CD
                    numKeyCtrl = Me.txtBUGYO_I_KETA_KMK_CD
                    lblKeyCtrl = Me.lblBUGYO_I_KETA_KMK_CD
                Case 6
                    strKey_CD = "BUGYO_I_KETA_HJO_CD"
                    lblTitle = Me.lblTitleBUGYO_I_KETA_HJO_CD
                    numKeyCtrl = Me.txtBUGYO_I_KETA_HJO_CD
                    lblKeyCtrl = Me.lblBUGYO_I_KETA_HJO_CD
                Case 7
                    strKey_CD = "BUGYO_I_KETA_BMN_CD"
                    lblTitle = Me.lblTitleBUGYO_I_KETA_BMN_CD
                    numKeyCtrl = Me.txtBUGYO_I_KETA_BMN_CD
                    lblKeyCtrl = Me.lblBUGYO_I_KETA_BMN_CD
                Case 8
                    strKey_CD = "BUGYO_I_KETA_TORSK_CD"
                    lblTitle = Me.lblTitleBUGYO_I_KETA_TORSK_CD
                    numKeyCtrl = Me.txtBUGYO_I_KETA_TORSK_CD
                    lblKeyCtrl = Me.lblBUGYO_I_KETA_TORSK_CD
                Case Else
                    strKey_CD = "BUGYO_I_KETA_DENNO"
                    lblTitle = Me.lblTitleBUGYO_I_KETA_DENNO
                    numKeyCtrl = Me.txtBUGYO_I_KETA_DENNO
                    lblKeyCtrl = Me.lblBUGYO_I_KETA_DENNO
            End Select

            ' Rows.Find searches by the table's primary key, so PO_dt must have one whose values
            ' are these key codes. A setting with no row leaves its controls as they were.
            drSS = PO_dt.Rows.Find(strKey_CD)
            If drSS IsNot Nothing Then
                '表示OK=1の場合
                If CStr(drSS("HYOJI_OK")) = "1" Then
                    ' A HYOJI_OK of "1" shows the title, the value control and its caption label;
                    ' any other value hides all of them.
                    lblTitle.Visible() = True
                    If cboKeyCtrl IsNot Nothing Then cboKeyCtrl.Visible = True
                    If txtKeyCtrl IsNot Nothing Then txtKeyCtrl.Visible = True
                    If numKeyCtrl IsNot Nothing Then numKeyCtrl.Visible = True
                    If lblKeyCtrl IsNot Nothing Then lblKeyCtrl.Visible = True

                    lblTitle.Text = Trim(drSS("KEY_NM"))

                    '設定値を設定
                    If cboKeyCtrl IsNot Nothing Then
                        ' UNYO_VAL is used directly as the item index, so a stored "2" selects the
                        ' third entry. The Tag keeps the string, and SetKousinList_kaisyaAll then
                        ' sees no change as long as the selected item's Tag equals it.
                        cboKeyCtrl.SelectedIndex = drSS("UNYO_VAL")
                        cboKeyCtrl.Tag = CStr(drSS("UNYO_VAL"))
                    End If

                    '設定値を設定
                    If txtKeyCtrl IsNot Nothing Then
                        txtKeyCtrl.Text = Trim(drSS("UNYO_VAL"))
                        txtKeyCtrl.Tag = CStr(drSS("UNYO_VAL"))
                    End If

                    '設定値を設定
                    If numKeyCtrl IsNot Nothing Then
                        ' Number controls take the integer value and keep it in the Tag. The
                        ' update builder turns the Tag back into a string, so 3 becomes "3" for
                        ' comparison with the trimmed text.
                        numKeyCtrl.Value = CInt(drSS("UNYO_VAL"))
                        numKeyCtrl.Tag = CInt(drSS("UNYO_VAL"))
                    End If

                    ' After the caption label is filled from CAPTION, the field locks when a start
                    ' date is given, is not later than today, and HENKO_OK is not "1". The date
                    ' test compares yyyyMMdd strings, which sort correctly because both have eight
                    ' digits. A start date equal to today also locks the field, and an empty start
                    ' date always leaves it editable.
                    lblKeyCtrl.Text = Trim(drSS("CAPTION"))

                    '開始日付が現在日付以前　かつ　変更ＯＫ<>1の場合、項目を使用不可
                    If PI_kaisiYmd <> "" And PI_kaisiYmd <= Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) And
                       CStr(drSS("HENKO_OK")) <> "1" Then

                        '項目を使用不可
                        If cboKeyCtrl IsNot Nothing Then cboKeyCtrl.ReadOnly = True
                        If txtKeyCtrl IsNot Nothing Then txtKeyCtrl.ReadOnly = True
                        If numKeyCtrl IsNot Nothing Then numKeyCtrl.ReadOnly = True
                    Else

                        '項目を使用可
                        If cboKeyCtrl IsNot Nothing Then cboKeyCtrl.ReadOnly = False
                        ' Clearing ReadOnly here lifts a lock left by an earlier load once the
                        ' conditions no longer hold.
                        If txtKeyCtrl IsNot Nothing Then txtKeyCtrl.ReadOnly = False
                        If numKeyCtrl IsNot Nothing Then numKeyCtrl.ReadOnly = False
                    End If
                Else
                    '表示しない
                    lblTitle.Visible = False
                    ' Hiding changes only visibility. The control keeps its previous value and
                    ' Tag, and SetKousinList_kaisyaAll still compares them.
                    If cboKeyCtrl IsNot Nothing Then cboKeyCtrl.Visible = False
                    If txtKeyCtrl IsNot Nothing Then txtKeyCtrl.Visible = False
                    If numKeyCtrl IsNot Nothing Then numKeyCtrl.Visible = False
                    lblKeyCtrl.Visible = False
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' 会計　コントロールの値設定（承認オプションや未払オプション、海外利用オプションなど）
    ''' </summary>
    ''' <param name="PO_dt">[O]設定値データテーブル</param>
    ''' <param name="PI_kaisiYmd">[I]開始日付</param>
    ''' <remarks></remarks>
    Private Sub SetCtrlOption(ByRef PO_dt As DataTable, PI_kaisiYmd As String)

        Dim drSS As DataRow
        Dim strKey_CD As String = ""
        Dim lblTitle As Label
        Dim cboKeyCtrl As Ctl_GcColorCombo
        Dim lblKeyCtrl As Label
        Dim i As Integer

        ' Five option combos. Unlike the accounting loader, there is no HYOJI_OK test and no
        ' read-only rule, so a found row is always shown and the control's ReadOnly state is not
        ' touched.
        For i = 0 To 4 Step 1

            cboKeyCtrl = Nothing
            Select Case i
                Case 0
                    strKey_CD = "SYOUNIN_OPTION"
                    lblTitle = Me.lblTitleSYOUNIN_OPTION
                    cboKeyCtrl = Me.cboSYOUNIN_OPTION
                    lblKeyCtrl = Me.lblSYOUNIN_OPTION
                Case 1
                    strKey_CD = "MIHARAI_OPTION"
                    lblTitle = Me.lblTitleMIHARAI_OPTION
                    cboKeyCtrl = Me.cboMIHARAI_OPTION
                    lblKeyCtrl = Me.lblMIHARAI_OPTION
                Case 2
                    strKey_CD = "BTOB_OPTION"
                    lblTitle = Me.lblTitleBTOB_OPTION
                    cboKeyCtrl = Me.cboBTOB_OPTION
                    lblKeyCtrl = Me.lblBTOB_OPTION
                Case 3
                    strKey_CD = "GAIKOKU_RIYO"
                    lblTitle = Me.lblTitleGAIKOKU_RIYO
                    cboKeyCtrl = Me.cboGAIKOKU_RIYO
                    lblKeyCtrl = Me.lblGAIKOKU_RIYO
                Case 4
                    strKey_CD = "FB_HIKI_NYUKIN_OPTION"
                    lblTitle = Me.lblTitleFB_HIKI_NYUKIN_OPTION
                    cboKeyCtrl = Me.cboFB_HIKI_NYUKIN_OPTION
                    lblKeyCtrl = Me.lblFB_HIKI_NYUKIN_OPTION
            End Select
            ' A missing row leaves that option's title, combo, caption and Tag as they were.
            drSS = PO_dt.Rows.Find(strKey_CD)
            If drSS IsNot Nothing Then

                '項目表示
                lblTitle.Visible() = True
                If cboKeyCtrl IsNot Nothing Then cboKeyCtrl.Visible = True
                If lblKeyCtrl IsNot Nothing Then lblKeyCtrl.Visible = True
                lblTitle.Text = Trim(drSS("KEY_NM"))

                '設定値を設定
                If cboKeyCtrl IsNot Nothing Then
                    ' The selection is made by FK04.FK04_GetComboSelectIndex from the stored value
                    ' rather than by index. The Tag keeps the raw string for the later change
                    ' test.
                    FK04.FK04_GetComboSelectIndex(cboKeyCtrl, drSS("UNYO_VAL"), True, 0, 0)
                    cboKeyCtrl.Tag = CStr(drSS("UNYO_VAL"))
                End If
                lblKeyCtrl.Text = Trim(drSS("CAPTION"))

            End If
        Next

        'FAQ_バージョン番号
        drSS = PO_dt.Rows.Find("FAQ_VerNo")
        ' A missing row sets both Text and Tag to empty, so the field counts as unchanged until
        ' something is typed into it.
        If drSS Is Nothing Then
            txtFAQ_VerNo.Text = ""
            txtFAQ_VerNo.Tag = ""
        Else
            ' Text and Tag are both trimmed, which matches the trimmed comparison in
            ' SetKousinList_kaisyaAll.
            txtFAQ_VerNo.Text = CStr(drSS("UNYO_VAL")).Trim
            txtFAQ_VerNo.Tag = CStr(drSS("UNYO_VAL")).Trim

        End If

        'FAQ_ユーザID
        drSS = PO_dt.Rows.Find("FAQ_UserId")
        If drSS Is Nothing Then
            txtFAQ_UserId.Text = ""
            txtFAQ_UserId.Tag = ""
        Else
            ' Both FAQ fields must be filled before the URL line below, which builds the link from
            ' their current text.
            txtFAQ_UserId.Text = CStr(drSS("UNYO_VAL")).Trim
            txtFAQ_UserId.Tag = CStr(drSS("UNYO_VAL")).Trim
        End If

        'FAQのURL
        lblFAQ_Url.Text = FK01.GetFAQ_Url(txtFAQ_VerNo.Text, txtFAQ_UserId.Text)

        'オペレーションログ保存期間
        drSS = PO_dt.Rows.Find("LOGSAVE_MONTH")
        ' The log retention period follows the same pattern: a missing row clears the text, the
        ' caption and the Tag together.
        If drSS Is Nothing Then
            txtOpelogSaveMo.Text = ""
            lblOpelogSaveMo.Text = ""
            txtOpelogSaveMo.Tag = ""
        Else
            ' The value is trimmed for both Text and Tag, while the caption goes to its own label.
            txtOpelogSaveMo.Text = CStr(drSS("UNYO_VAL")).Trim
            lblOpelogSaveMo.Text = Trim(drSS("CAPTION"))
            txtOpelogSaveMo.Tag = CStr(drSS("UNYO_VAL")).Trim
        End If


    End Sub

End Class
