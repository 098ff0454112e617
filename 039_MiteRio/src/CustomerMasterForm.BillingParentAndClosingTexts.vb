' Loads the billing-parent-dependent fields of the customer master form, locks or unlocks them,
' and builds the closing-status texts for a customer row. ReadOyaIzonKoumoku fetches the parent
' customer through CLS_M32_Toksk and copies it either into the detail controls or into fixed
' columns of a row on the active spdMaster sheet. SetStatusOyaIzonKoumoku then opens those
' controls for a parent or locks them for a child, and it reads the closing-type radios that the
' load has just set. InitKobetuModified clears the Modified flags under pnlKobetuBody so that
' loaded values do not count as user edits. The Create*String functions format closing dates, and
' the closing-type summary reads the same sheet columns (40, 42, 44 to 51) that the load writes.
Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

    ''' <summary>親依存項目の読込み時処理</summary>
    ''' <param name="PI_OyaCd">(I )親コード</param>
    ''' <param name="PI_SpdRowNo">(I )対象行Index（-1=画面へセット）</param>
    ''' <param name="PO_ErrMsg">(i/o)エラー情報</param>
    ''' <returns>0=成功、-255=失敗</returns>
    Private Function ReadOyaIzonKoumoku(PI_OyaCd As String, PI_SpdRowNo As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Starts at the failure code and only the last step of the Try sets 0, so an early Exit
        ' Try or any exception returns -255.
        Dim intRetCd As Integer = -255

        Try
            '画面項目・グリッドの編集不可（排他）
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Dim clsToksk As New CLS_M32_Toksk(gcnnMain)
            ' Looks up the parent by code with defFindSiyoKbn.All as the usage filter; on a
            ' nonzero result it leaves with PO_ErrMsg as the lookup set it, and Finally still
            ' runs.
            If clsToksk.GetOneToksk(PI_OyaCd, PO_ErrMsg, MstDef.defFindSiyoKbn.All) <> 0 Then
                Exit Try
            End If

            ' -1 targets the detail controls; any other value is used directly as a row index of
            ' the active sheet, so callers must pass a valid row.
            If PI_SpdRowNo = -1 Then
                '親データを画面にセット
                With clsToksk.OyaData
                    '入金グループ
                    FK04_GetComboSelectIndex(cboNyukinGrpKbn, .NYUKIN_GRP_KBN, True, 0, 1)
                    '締種別
                    Select Case .SIME_TYPE
                        Case genmSimeType.Tuki
                            radSimeTuki.Checked = True
                        Case genmSimeType.Syu
                            radSimeSyu.Checked = True
                        ' Case Else takes every SIME_TYPE that is neither monthly nor weekly; only
                        ' this case loads the per-invoice collection code, so for the other two
                        ' types that box keeps whatever it held before.
                        Case Else
                            radSimeTudo.Checked = True
                            PerInvoiceCollectionCodeBox.Text = .KAISYU_CD_TUDO
                            PerInvoiceCollectionCodeBox.m_Rm = .KAISYU_NM_TUDO
                    End Select
                    '締１～３
                    FK04_GetComboSelectIndex(cboSimeYmd1, .SIME_YMD1, True, 0, 1)
                    ' Each closing day goes to its combo, and its collection code goes to Text
                    ' with the matching name in m_Rm.
                    txtKaisyuCd1.Text = .KAISYU_CD1
                    txtKaisyuCd1.m_Rm = .KAISYU_NM1
                    FK04_GetComboSelectIndex(cboSimeYmd2, .SIME_YMD2, True, 0, 1)
                    txtKaisyuCd2.Text = .KAISYU_CD2
                    txtKaisyuCd2.m_Rm = .KAISYU_NM2
                    FK04_GetComboSelectIndex(cboSimeYmd3, .SIME_YMD3, True, 0, 1)
                    txtKaisyuCd3.Text = .KAISYU_CD3
                    txtKaisyuCd3.m_Rm = .KAISYU_NM3
                    '中決
                    FK04_GetComboSelectIndex(cboChuketM, Strings.Left(.CHUKET_MD, 2), True, 0, 1)
                    FK04_GetComboSelectIndex(cboChuketD, Strings.Right(.CHUKET_MD, 2), True, 0, 1)
                    txtChuketKaisyuCd.Text = .CHUKET_KAISYU_CD
                    txtChuketKaisyuCd.m_Rm = .CHUKET_KAISYU_NM
                    '本決
                    FK04_GetComboSelectIndex(cboHonketM, Strings.Left(.HONKET_MD, 2), True, 0, 1)
                    FK04_GetComboSelectIndex(cboHonketD, Strings.Right(.HONKET_MD, 2), True, 0, 1)
                    txtHonketKaisyuCd.Text = .HONKET_KAISYU_CD
                    txtHonketKaisyuCd.m_Rm = .HONKET_KAISYU_NM
                    '得意先種別
                    cboTokskSyubetu.SelectedIndex = .TOKSK_SYUBETU
                    '請求書印字有無
                    cboSekPrnFl.SelectedIndex = .SEK_PRN_FL
                    '手数料有無
                    FK04_GetComboSelectIndex(cboTesuuryoFl, CInt(.TESUURYO_FL), True, 0, 0)
                    '手形サイト
                    txtTegataSite.Value = .TEGATA_SITE
                    BankAccountCodeBox.Text = .KOZA_CD
                    ' CdCheck runs after Text is set, so it works on the parent's account code and
                    ' not on the previous one.
                    BankAccountCodeBox.CdCheck()
                    '依頼人
                    txtIraininNm.Text = .IRAININ_NM.Trim
                    '自動引き落とし要否
                    AutoDebitRequiredCheck.Checked = (.JIDO_HIKI_YOUHI = 1)
                    '指定口座
                    radJidoHikiKozaFl_KozaCd.Checked = (If(.JIDO_HIKI_KOZA_FL <> 0, 0, 1))
                    ''自動振込銀行
                    txtJidoBankCd.Text = .JIDO_BANK_CD.Trim
                    ' Trim strips surrounding spaces so the boxes show the bare stored value.
                    txtJidoBankNm.Text = .JIDO_BANK_NM.Trim
                    txtJidoSitenCd.Text = .JIDO_SITEN_CD.Trim
                    txtJidoSitenNm.Text = .JIDO_SITEN_NM.Trim
                    ''自動振込口座
                    radJidoKozaSyu_Futu.Checked = (.JIDO_KOZA_SYU = FKDef.genmKozaSyu.Futu)
                    txtJidoKozaNo.Text = .JIDO_KOZA_NO.Trim
                    txtJidoMeigi.Text = .JIDO_MEIGI.Trim
                End With
            Else
                ' The row branch writes to fixed column indexes; they must match the sheet layout
                ' and the columns CreateSimeTypeString reads (40 type, 42, 44 to 51).
                Dim objSheet As FarPoint.Win.Spread.SheetView = spdMaster.ActiveSheet
                '親データをSpreadにセット
                With clsToksk.OyaData
                    '入金グループ
                    objSheet.Cells(PI_SpdRowNo, 39).Value = .NYUKIN_GRP_KBN
                    '締種別
                    objSheet.Cells(PI_SpdRowNo, 40).Value = .SIME_TYPE
                    '回収方法(締種別=都度の場合)
                    objSheet.Cells(PI_SpdRowNo, 42).Value = .KAISYU_CD_TUDO
                    ' Code and name sit in adjacent columns, the code as Value and the name as
                    ' Text.
                    objSheet.Cells(PI_SpdRowNo, 43).Text = .KAISYU_NM_TUDO
                    '締１
                    objSheet.Cells(PI_SpdRowNo, 44).Value = .SIME_YMD1
                    objSheet.Cells(PI_SpdRowNo, 45).Text = .KAISYU_CD1
                    objSheet.Cells(PI_SpdRowNo, 46).Text = .KAISYU_NM1
                    '締２
                    objSheet.Cells(PI_SpdRowNo, 47).Value = .SIME_YMD2
                    objSheet.Cells(PI_SpdRowNo, 48).Text = .KAISYU_CD2
                    objSheet.Cells(PI_SpdRowNo, 49).Text = .KAISYU_NM2
                    '締３
                    objSheet.Cells(PI_SpdRowNo, 50).Value = .SIME_YMD3
                    objSheet.Cells(PI_SpdRowNo, 51).Text = .KAISYU_CD3
                    objSheet.Cells(PI_SpdRowNo, 52).Text = .KAISYU_NM3
                    '中決
                    objSheet.Cells(PI_SpdRowNo, 53).Text = .CHUKET_MD
                    objSheet.Cells(PI_SpdRowNo, 54).Text = .CHUKET_KAISYU_CD
                    objSheet.Cells(PI_SpdRowNo, 55).Text = .CHUKET_KAISYU_NM
                    '本決
                    objSheet.Cells(PI_SpdRowNo, 56).Text = .HONKET_MD
                    objSheet.Cells(PI_SpdRowNo, 57).Text = .HONKET_KAISYU_CD
                    objSheet.Cells(PI_SpdRowNo, 58).Text = .HONKET_KAISYU_NM
                    '得意先種別
                    cboTokskSyubetu.SelectedIndex = .TOKSK_SYUBETU
                    '請求書印字有無
                    cboSekPrnFl.SelectedIndex = .SEK_PRN_FL
                    ' Columns 63 to 68 come in pairs: the stored value first, then the text
                    ' GetValListNm returns for it from the matching m_list, e.g. TOKSK_SYUBETU in
                    ' 65 and its name in 66.
                    objSheet.Cells(PI_SpdRowNo, 65).Value = .TOKSK_SYUBETU
                    objSheet.Cells(PI_SpdRowNo, 66).Text = GetValListNm(m_listTokskSyubetu, .TOKSK_SYUBETU)
                    objSheet.Cells(PI_SpdRowNo, 63).Value = .SEK_PRN_FL
                    objSheet.Cells(PI_SpdRowNo, 64).Text = GetValListNm(m_listSekPrnFl, .SEK_PRN_FL)
                    '手数料有無
                    objSheet.Cells(PI_SpdRowNo, 67).Value = .TESUURYO_FL
                    objSheet.Cells(PI_SpdRowNo, 68).Text = GetValListNm(m_listTesuuryoFl, .TESUURYO_FL)
                    '手形サイト
                    objSheet.Cells(PI_SpdRowNo, 69).Value = .TEGATA_SITE
                    objSheet.Cells(PI_SpdRowNo, 70).Text = .KOZA_CD
                    objSheet.Cells(PI_SpdRowNo, 71).Text = .KOZA_NM
                    '依頼人
                    objSheet.Cells(PI_SpdRowNo, 72).Text = .IRAININ_NM.Trim
                    '自動引き落とし要否
                    objSheet.Cells(PI_SpdRowNo, 73).Value = (.JIDO_HIKI_YOUHI = 1)
                    '指定口座
                    objSheet.Cells(PI_SpdRowNo, 74).Value = .JIDO_HIKI_KOZA_FL
                    ''自動振込銀行
                    objSheet.Cells(PI_SpdRowNo, 76).Text = .JIDO_BANK_CD
                    objSheet.Cells(PI_SpdRowNo, 77).Text = .JIDO_BANK_NM
                    objSheet.Cells(PI_SpdRowNo, 78).Text = .JIDO_SITEN_CD
                    objSheet.Cells(PI_SpdRowNo, 79).Text = .JIDO_SITEN_NM
                    ''自動振込口座
                    objSheet.Cells(PI_SpdRowNo, 80).Value = .JIDO_KOZA_SYU
                    objSheet.Cells(PI_SpdRowNo, 81).Text = GetValListNm(m_listJidoKozaSyu, .JIDO_KOZA_SYU)
                    objSheet.Cells(PI_SpdRowNo, 82).Text = .JIDO_KOZA_NO.Trim
                    objSheet.Cells(PI_SpdRowNo, 83).Text = .JIDO_MEIGI.Trim
                End With
            End If

            ' Reached only after every assignment above has succeeded.
            intRetCd = 0

        Catch ex As Exception
            Dim clsStackTrace As New StackTrace()
            Dim objFrame As StackFrame = clsStackTrace.GetFrame(0) '0は、現在のメソッドを表す
            ' Frame 0 is this method, so the message reads: exception text, a blank line, the
            ' declaring class, then the method name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod().ReflectedType.ToString & vbCrLf & objFrame.GetMethod().Name
        Finally
            '画面項目・グリッドの編集不可（排他）解除
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try

        Return intRetCd

    End Function

    ''' <summary>親依存項目の入力可否をセット</summary>
    ''' <param name="PI_IsOya">True=親（請求先に自コードをセット）、False=子（請求先をクリア）</param>
    Private Sub SetStatusOyaIzonKoumoku(PI_IsOya As Boolean)

        ' The two flags are always opposites; DisabledFlg drives ReadOnly and EnableFlg drives
        ' TabStop, so a locked control also drops out of the tab order.
        Dim DisabledFlg As Boolean = Not PI_IsOya
        Dim EnableFlg As Boolean = PI_IsOya

        If PI_IsOya Then
            '請求先コード
            BillingCustomerCodeBox.ReadOnly = True
            ' A parent bills itself, so its own code from txtCd becomes the billing code and is
            ' locked.
            BillingCustomerCodeBox.Text = txtCd.Text
            BillingCustomerCodeBox.TabStop = False

            '入金グループ区分
            cboNyukinGrpKbn.ReadOnly = False
            cboNyukinGrpKbn.TabStop = True

            '外国
            radGaikoku_No.Enabled = True
            radGaikoku_Yes.Enabled = True
            ' Radio panels show their lock state only by color, Transparent here and
            ' lockedBackColor in the child branch.
            pnlGaikoku.BackColor = Color.Transparent

            '締種別
            radSimeTuki.Enabled = True
            radSimeSyu.Enabled = True
            radSimeTudo.Enabled = True
            pnlSime.BackColor = Color.Transparent
        Else
            '請求先コード
            BillingCustomerCodeBox.ReadOnly = False
            ' A child must name its parent, so the billing code is cleared and opened for entry,
            ' and its name label is cleared with it.
            BillingCustomerCodeBox.Text = ""
            BillingCustomerCodeBox.TabStop = True
            lblSeqskRm.Text = ""

            '入金グループ区分
            cboNyukinGrpKbn.ReadOnly = True
            cboNyukinGrpKbn.TabStop = False

            '締種別
            radSimeTuki.Enabled = False
            radSimeSyu.Enabled = False
            radSimeTudo.Enabled = False
            pnlSime.BackColor = lockedBackColor

            '前回請求・入金、相殺先をクリア
            txtYsn_t_day.Text = ""
            txtYsn_t_gak.Value = 0
            txtYsn_r_day.Text = ""
            txtYsn_r_gak.Value = 0
            txtSousaiSirskCd.Text = ""
            lblSousaiSirskRm.Text = ""
        End If

        ''都度コード
        PerInvoiceCollectionCodeBox.ReadOnly = DisabledFlg
        PerInvoiceCollectionCodeBox.TabStop = EnableFlg

        '都度でない場合に締関係を切り替える
        If (radSimeTuki.Checked Or radSimeSyu.Checked) Then
            '締1
            cboSimeYmd1.ReadOnly = DisabledFlg
            cboSimeYmd1.TabStop = EnableFlg

            '回収コード1
            txtKaisyuCd1.ReadOnly = DisabledFlg
            txtKaisyuCd1.TabStop = EnableFlg

            '締種別=月締の場合
            If radSimeTuki.Checked Then
                '締2
                cboSimeYmd2.ReadOnly = DisabledFlg
                cboSimeYmd2.TabStop = EnableFlg

                '回収コード2
                txtKaisyuCd2.ReadOnly = DisabledFlg
                txtKaisyuCd2.TabStop = EnableFlg

                '締3
                cboSimeYmd3.ReadOnly = DisabledFlg
                cboSimeYmd3.TabStop = EnableFlg

                '回収コード3
                txtKaisyuCd3.ReadOnly = DisabledFlg
                txtKaisyuCd3.TabStop = EnableFlg

            End If

            '中決
            cboChuketM.ReadOnly = DisabledFlg
            cboChuketM.TabStop = EnableFlg

            cboChuketD.ReadOnly = DisabledFlg
            cboChuketD.TabStop = EnableFlg

            '中決回収コード
            txtChuketKaisyuCd.ReadOnly = DisabledFlg
            txtChuketKaisyuCd.TabStop = EnableFlg

            '本決
            cboHonketM.ReadOnly = DisabledFlg
            cboHonketM.TabStop = EnableFlg

            cboHonketD.ReadOnly = DisabledFlg
            cboHonketD.TabStop = EnableFlg

            '本決回収コード
            txtHonketKaisyuCd.ReadOnly = DisabledFlg
            txtHonketKaisyuCd.TabStop = EnableFlg

        End If

        '前回請求・入金
        txtYsn_t_day.ReadOnly = DisabledFlg
        txtYsn_t_day.TabStop = EnableFlg
        txtYsn_t_gak.ReadOnly = DisabledFlg
        txtYsn_t_gak.TabStop = EnableFlg
        txtYsn_r_day.ReadOnly = DisabledFlg
        txtYsn_r_day.TabStop = EnableFlg
        txtYsn_r_gak.ReadOnly = DisabledFlg
        txtYsn_r_gak.TabStop = EnableFlg

        '会計連携用コード
        YayoiAuxText.ReadOnly = DisabledFlg
        txtBugyoTorisk.ReadOnly = DisabledFlg
        MinistryAuxText.ReadOnly = DisabledFlg

        '相殺先コード
        txtSousaiSirskCd.ReadOnly = DisabledFlg

        '得意先種別
        cboTokskSyubetu.ReadOnly = DisabledFlg
        cboTokskSyubetu.TabStop = EnableFlg

        '請求書印字
        cboSekPrnFl.ReadOnly = DisabledFlg
        cboSekPrnFl.TabStop = EnableFlg

        '手数料有無
        cboTesuuryoFl.ReadOnly = DisabledFlg
        cboTesuuryoFl.TabStop = EnableFlg

        '手形サイト
        txtTegataSite.ReadOnly = DisabledFlg
        txtTegataSite.TabStop = EnableFlg

        '口座コード
        BankAccountCodeBox.ReadOnly = DisabledFlg
        BankAccountCodeBox.TabStop = EnableFlg

        '依頼人
        txtIraininNm.ReadOnly = DisabledFlg
        txtIraininNm.TabStop = EnableFlg

        '自動引落要否
        AutoDebitRequiredCheck.Enabled = Not DisabledFlg
        If DisabledFlg Then
            AutoDebitRequiredCheck.BackColor = lockedBackColor
        Else
            AutoDebitRequiredCheck.BackColor = Color.Transparent
        End If

        '指定口座
        radJidoHikiKozaFl_KozaCd.Enabled = Not DisabledFlg
        radJidoHikiKozaFl_Toksk.Enabled = Not DisabledFlg
        If DisabledFlg Then
            pnlJidoHikiKozaFl.BackColor = lockedBackColor
        Else
            pnlJidoHikiKozaFl.BackColor = Color.Transparent
        End If

        ''自動振込銀行
        txtJidoBankCd.ReadOnly = DisabledFlg
        txtJidoBankCd.TabStop = EnableFlg

        txtJidoBankCd.ReadOnly = DisabledFlg
        txtJidoBankCd.TabStop = EnableFlg

        txtJidoBankNm.ReadOnly = DisabledFlg
        txtJidoBankNm.TabStop = EnableFlg

        txtJidoSitenCd.ReadOnly = DisabledFlg
        txtJidoSitenCd.TabStop = EnableFlg

        txtJidoSitenNm.ReadOnly = DisabledFlg
        txtJidoSitenNm.TabStop = EnableFlg

        ''自動振込口座
        radJidoKozaSyu_Toza.Enabled = Not DisabledFlg
        radJidoKozaSyu_Futu.Enabled = Not DisabledFlg
        If DisabledFlg Then
            pnlJidoKozaSyu.BackColor = lockedBackColor
        Else
            pnlJidoKozaSyu.BackColor = Color.Transparent
        End If

        '口座番号
        txtJidoKozaNo.ReadOnly = DisabledFlg
        txtJidoKozaNo.TabStop = EnableFlg

        '名義
        txtJidoMeigi.ReadOnly = DisabledFlg
        txtJidoMeigi.TabStop = EnableFlg

    End Sub

    ''' <summary>詳細領域の変更フラグを初期化</summary>
    Private Sub InitKobetuModified()

        ' Resets every editor under pnlKobetuBody, including nested panels and group boxes, so
        ' changes are counted only after this point.
        InitContainerModified(pnlKobetuBody)

    End Sub

    ''' <summary>コンテナ(panel,groupbox)内全てのコントロールの変更フラグを初期化</summary>
    ''' <param name="PI_Container">コンテナ(panel,groupbox)</param>
    Private Sub InitContainerModified(ByRef PI_Container As Control)

        Dim strMsg As String = ""

        Try

            Dim objControl As Control
            ' Only the direct children are listed here; deeper levels are reached through the
            ' recursive call below.
            For Each objControl In PI_Container.Controls()

                ' Select Case True runs the first matching TypeOf branch; controls of any other
                ' type, including other container kinds and their children, are skipped.
                Select Case True
                    Case TypeOf objControl Is GrapeCity.Win.Editors.GcTextBox
                        DirectCast(objControl, GrapeCity.Win.Editors.GcTextBox).Modified = False

                    Case TypeOf objControl Is GrapeCity.Win.Editors.GcNumber
                        DirectCast(objControl, GrapeCity.Win.Editors.GcNumber).Modified = False

                    Case TypeOf objControl Is GrapeCity.Win.Editors.GcDateTime
                        DirectCast(objControl, GrapeCity.Win.Editors.GcDateTime).Modified = False

                    Case TypeOf objControl Is GrapeCity.Win.Editors.GcComboBox
                        DirectCast(objControl, GrapeCity.Win.Editors.GcComboBox).Modified = False

                    Case TypeOf objControl Is Panel _
                         OrElse TypeOf objControl Is GroupBox
                        'コンテナ配下

                        InitContainerModified(objControl)

                End Select

            Next

        Catch ex As Exception
            Dim clsStackTrace As New StackTrace()
            Dim objFrame As StackFrame = clsStackTrace.GetFrame(0) '0は、現在のメソッドを表す
            ' An exception stops the walk at that control, and the error is shown here instead of
            ' reaching the caller.
            strMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod().ReflectedType.ToString & vbCrLf & objFrame.GetMethod().Name
        Finally
            ' strMsg stays empty unless the Catch ran, so no box appears on success.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '''<summary>請求書発行締切文字情報取得</summary>
    '''<param name="PI_SeiqSimYmd">(I )請求書発行締切YMD</param>
    '''<param name="PI_SeiqFl">(I )請求書発行フラグ　※未締めの場合は0としてコール可</param>
    '''<returns>請求書発行状況文字列</returns>
    Private Function CreateSeiqSimString(PI_SeiqSimYmd As String, PI_SeiqFl As Integer) As String

        ' A blank or all-space date means not yet closed, whatever the flag says.
        If Trim(PI_SeiqSimYmd) = "" Then
            Return "最終締切　未締処理"
        ElseIf PI_SeiqFl = 1 Then
            ' The date is read as YYYYMMDD and split 4/2/2; "12345678" becomes "1234/56/78". Flag
            ' 1 means issued.
            Return "最終締切　" _
                & Strings.Left(PI_SeiqSimYmd, 4) & "/" _
                & Mid(PI_SeiqSimYmd, 5, 2) & "/" _
                & Mid(PI_SeiqSimYmd, 7, 2) _
                & " 請求書発行済み"
        Else
            ' Any flag other than 1, including the 0 passed for unclosed records, reports not
            ' issued.
            Return "最終締切　" _
                & Strings.Left(PI_SeiqSimYmd, 4) & "/" _
                & Mid(PI_SeiqSimYmd, 5, 2) & "/" _
                & Mid(PI_SeiqSimYmd, 7, 2) _
                & " 請求書未発行"
        End If

    End Function

    ''' <summary>
    ''' Formats the last billing-confirmation date the same way, YYYYMMDD into slashes, and reports
    ''' unconfirmed when it is blank or all spaces.
    ''' </summary>
    Private Function CreateSeiqKakuteiString(PI_SeiqSimYmd As String) As String

        If Trim(PI_SeiqSimYmd) = "" Then
            Return "最終請求確定　未確定"
        Else
            Return "最終請求確定　" _
                & Strings.Left(PI_SeiqSimYmd, 4) & "/" _
                & Mid(PI_SeiqSimYmd, 5, 2) & "/" _
                & Mid(PI_SeiqSimYmd, 7, 2)
        End If

    End Function

    ''' <summary>
    ''' Builds the closing-type summary for one sheet row from the columns ReadOyaIzonKoumoku fills:
    ''' 40 type, 44/45 closing 1, 47/48 closing 2, 50/51 closing 3, 42 per-invoice method.
    ''' </summary>
    Private Function CreateSimeTypeString(PI_Row As Integer) As String

        Dim strRet As String = ""

        Dim strTukiYobi As String = ""

        With spdMaster.ActiveSheet
            ' Type 0 is monthly, 1 weekly, and any other value per-invoice; CInt turns an empty
            ' Value (Nothing) into 0, so an empty cell takes the monthly branch.
            If CInt(.Cells(PI_Row, 40).Value) = 0 Then
                strRet = "月締 "
                ' "{0, 2}" right-aligns the day to width 2: "5" becomes " 5", and "25" is
                ' unchanged.
                strRet &= "締１=" & String.Format("{0, 2}", .Cells(PI_Row, 44).Text) _
                    & "日締め 回収方法:" & .Cells(PI_Row, 45).Text
                ' Closings 2 and 3 are appended, each after a "/", only when their day cell is
                ' nonzero.
                If CInt(.Cells(PI_Row, 47).Value) <> 0 Then
                    strRet &= "/締２=" & String.Format("{0, 2}", .Cells(PI_Row, 47).Text) _
                        & "日締め 回収方法:" & .Cells(PI_Row, 48).Text
                End If
                If CInt(.Cells(PI_Row, 50).Value) <> 0 Then
                    strRet &= "/締３=" & String.Format("{0, 2}", .Cells(PI_Row, 50).Text) _
                        & "日締め 回収方法:" & .Cells(PI_Row, 51).Text
                End If
            ElseIf CInt(.Cells(PI_Row, 40).Value) = 1 Then
                strRet = "週締 "
                ' Besides building the string, the weekly branch also replaces the help text in
                ' lblSetumei.
                lblSetumei.Text = "【締日】リストから選択してください。91=月曜、92=火曜、93=水曜、94=木曜、95=金曜、96=土曜、97=日曜です"
                ' Codes 91 to 97 map to Monday to Sunday, as the help text says; any other code
                ' leaves strTukiYobi empty and only the number is shown, so "93" yields "93水曜締め".
                Select Case .Cells(PI_Row, 44).Text
                    Case "91"
                        strTukiYobi = "月曜"
                    Case "92"
                        strTukiYobi = "火曜"
                    Case "93"
                        strTukiYobi = "水曜"
                    Case "94"
                        strTukiYobi = "木曜"
                    Case "95"
                        strTukiYobi = "金曜"
                    Case "96"
                        strTukiYobi = "土曜"
                    Case "97"
                        strTukiYobi = "日曜"
                End Select
                strRet &= String.Format("{0, 2}", .Cells(PI_Row, 44).Text) & strTukiYobi _
                    & "締め 回収方法:" & .Cells(PI_Row, 45).Text
            Else
                ' For per-invoice closing only the collection method from column 42 is shown; no
                ' closing days are involved.
                strRet = "都度請求 回収方法:" & .Cells(PI_Row, 42).Text
            End If
        End With

        Return strRet

    End Function

End Class
