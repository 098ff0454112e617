' Searches for slips that are in approval, sent back or approved, and lists them in the spread
' grid; it also holds the background-worker handlers for display and update. SubSearchData copies
' the screen's conditions into m_Joken, picks a SQL builder from the slip-type combo's Tag, and
' loads the result into m_ds. It then passes the first table to SetSpdFromDs, which filters each
' row against m_Joken and the approver code gstrInpMan and writes the rows that pass into
' spd1_Main. m_frmSyori is the progress form both methods use: SubSearchData creates it before the
' load and closes it in Finally, so SetSpdFromDs must run only while it exists. The Kousin worker
' runs one slip update described by m_BgKousin and writes the outcome back into that same object.
Imports System.Data
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors           'GcTextBox
Imports System.ComponentModel
Imports MimeKit
Imports MailKit.Net.Smtp
Imports MailKit
Imports MailKit.Security
Imports MimeKit.Text
Imports MimeKit.Utils
Imports FKDef             'マクロ定義

Partial Public Class FRM_F81_001
    Inherits FRM_COM01_001

    '********************************************************************************************************
    Private Sub SubSearchData()
        ' Single error channel for the whole search: any text left here when Finally runs is shown
        ' once as a warning, so early Exit Sub paths only need to set it.
        Dim strErrMsg As String = ""
        ' Nothing in this method assigns LastFocused, so Finally always takes the branch that
        ' moves focus to the control after pnl2.
        Dim LastFocused As Control = Nothing
        Dim typErr As Com01Def.Com01Err
        Dim strSql As String = ""

        Try
            Dim WK_Mess As String = ""
            ' Because this is an ElseIf chain, only the first ticked status goes into the log
            ' text, even though m_Joken below receives all three check boxes.
            If chkApplying.Checked = True Then
                WK_Mess = WK_Mess + "申請中　"
            ElseIf chkBack.Checked = True Then
                WK_Mess = WK_Mess + "差戻 "
            ElseIf chkApproved.Checked = True Then
                WK_Mess = WK_Mess + "承認済"
            End If
            FK01_WriteOpeLog("検索", "対象伝票: " & cboDenpyo.Text & ", 承認状況: " & WK_Mess & ", 伝票日付: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)
            ' Clears the grid and the mail controls before loading, so a search that fails or
            ' finds nothing leaves an empty list rather than stale rows.
            spd1_Main.RowCount = 0
            btnEditor_MailText.Visible = False
            btnEditor_MailText.Enabled = True
            chkApproveMail.Checked = False
            chkBackMail.Checked = False

            'ダウンロード処理待ちクラスの起動
            m_frmSyori = New FRM_COM09_001(Me, True, {"承認伝票取得中"})

            ' m_Joken is the search condition that SetSpdFromDs reads later; its Approve_* flags,
            ' ApproverSub and ApproverCd decide which rows are kept. Initialize runs first so no
            ' value from an earlier search carries over.
            With m_Joken
                .Initialize()
                .Approve_Applying = chkApplying.Checked               'チェック条件追加（2019/06/12)
                .Approve_Back = chkBack.Checked                       '      〃          〃
                .Approve_Approved = chkApproved.Checked               '      〃          〃
                .ApproverCd = gstrInpMan
                .TanCd = Trim(txtTanCd.Text)
                .DenYmdFr = Trim(txtDenYmdFr.Text)
                .DenYmdTo = Trim(txtDenYmdTo.Text)
                .ApprovalYmd = Trim(txtApprovalYmd.Text)
                .ApproverSub = chkApproverSub.Checked
                .Relayzumi = chkRelayzumi.Checked
                ' SelectedIndex is -1 when no sort item is chosen, and that value is passed on as
                ' is.
                .Sort = cboSort.SelectedIndex
            End With

            ' Starts the progress display for the load step; SetSpdFromDs later resets it to one
            ' step per data row.
            m_frmSyori.ShowProgress(0, 0, 1)

            '文字列を設定
            If cboDenpyo.Text = "見積" Or cboDenpyo.Text = "受注" Or cboDenpyo.Text = "売上" Then
                spd1_Main.Columns(enmCol.TorisakiNm).Label = "得意先名1"
            ElseIf cboDenpyo.Text = "発注" Or cboDenpyo.Text = "仕入" Then
                spd1_Main.Columns(enmCol.TorisakiNm).Label = "仕入先名1"
            End If

            m_ds = New DataSet()

            ' The combo Tag selects the SQL builder. A Tag outside these five cases leaves strSql
            ' empty when it goes to MakeSqlRead.
            Select Case CStr(cboDenpyo.SelectedItem.Tag)
                Case "C"    '見積
                    strSql = MakeSql_Mit()
                Case "4"    '受注
                    strSql = MakeSql_Jyu()
                Case "5"    '売上
                    strSql = MakeSql_Uri()
                Case "0"    '発注
                    strSql = MakeSql_Htu()
                Case "1"    '仕入
                    strSql = MakeSql_Sir()
            End Select

            ' MakeSqlRead takes the slip-specific SQL and returns the statement that is actually
            ' executed.
            strSql = MakeSqlRead(strSql)

            '読み込み・表示
            typErr = gcnnMain.ExecuteAdapter(strSql, m_ds, "")

            ' Inv is treated as "no slips to approve", and any result other than OK as a read
            ' failure. Both exits still run Finally, which closes the progress form and shows the
            ' message.
            Select Case typErr
                Case Com01Def.Com01Err.Inv
                    strErrMsg = "承認対象の伝票はありません。"
                    Exit Sub
                Case Com01Def.Com01Err.OK
                Case Else
                    strErrMsg = "承認対象のデータの読み込みに失敗しました。"
                    Exit Sub
            End Select

            m_frmSyori.CountUp(1)
            ' DoEvents lets the progress form handle a click on its cancel button. A cancel here
            ' leaves with strErrMsg empty, so no dialog appears.
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then Exit Sub

            '明細を表示
            If SetSpdFromDs(m_ds.Tables(0), strErrMsg) <> 0 Then Exit Sub

            SubChangeMode(MyMode.Itiran)

        Catch ex As Exception
            ' A new StackTrace's frame 0 is the current method, so the message names SubSearchData
            ' rather than the method where the exception was thrown.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            Try
                ' The progress form is closed and released even after errors or a cancel; any
                ' failure while closing is ignored so the rest of the cleanup still runs.
                If m_frmSyori IsNot Nothing Then m_frmSyori.Close() : m_frmSyori = Nothing
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Try
                If LastFocused IsNot Nothing Then
                    If LastFocused.Enabled = True Then LastFocused.Focus()
                Else
                    ' Moves focus forward from pnl2 to the next selectable control, including
                    ' nested ones, and wraps around if needed.
                    Me.SelectNextControl(pnl2, True, True, True, True) : Me.ActiveControl.Focus()
                End If
                LastFocused = Nothing
            Catch ex As Exception
            End Try

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    '*********************************************************************************
    '　処理概要：Spread にデータを表示する
    '　引　数：[I]ApprovalData：データセット
    '　　　　　[O]ErrMSg:エラーメッセージ
    '  戻り値　：0=OK -100=中断 -255=NG
    '　備　考：
    '*********************************************************************************
    Private Function SetSpdFromDs(ByRef PI_ApprovalData As DataTable, ByRef PO_ErrMsg As String) As Integer
        ' enm is declared once, outside the row loop, and keeps its value between rows; only the
        ' branches that assign it change it. It ends up in the Sinsei column.
        Dim enm As genmApprovalFl
        Dim defReturn As Integer = -255
        ' Grid row index, kept apart from the table index i because filtered rows are skipped.
        ' Example: if table rows 0, 1 and 2 exist and row 1 is masked, grid rows 0 and 1 hold
        ' table rows 0 and 2.
        Dim intRowIdx As Integer = -1
        Dim i As Integer

        Try
            PO_ErrMsg = ""

            m_frmSyori.ShowProgress(1, 0, PI_ApprovalData.Rows.Count - 1)

            ' The mail arrays are sized to the table's full row count, not to the number of rows
            ' kept, so any table index i is in range.
            ReDim Mail_Atesaki(PI_ApprovalData.Rows.Count - 1)
            ReDim Mail_Kenmei(PI_ApprovalData.Rows.Count - 1)
            ReDim Mail_Honbun(PI_ApprovalData.Rows.Count - 1)

            For i = 0 To PI_ApprovalData.Rows.Count - 1
                Dim wkRow As DataRow = PI_ApprovalData.Rows(i)

                ' Non-approval mask: the row is skipped when NOT_APPROVAL_FL is 1 and
                ' -NOT_APPROVAL_KIN <= ZEIOFF <= NOT_APPROVAL_KIN. Example: with a limit of
                ' 100000, ZEIOFF -50000 is skipped and 150000 is kept.
                If CInt(wkRow.Item("NOT_APPROVAL_FL")) = 1 And (CDec(wkRow.Item("ZEIOFF")) <= CDec(wkRow.Item("NOT_APPROVAL_KIN")) And CDec(wkRow.Item("NOT_APPROVAL_KIN")) * -1 <= CDec(wkRow.Item("ZEIOFF"))) Then
                    Continue For                        '非承認マスクされている
                End If

                Dim BlnAdd As Boolean
                BlnAdd = False

                ' Status "in approval" with APPROVAL_FL 1. Three cases match the current approver:
                ' the first-stage approver when the amount is within ±FIRST_APPROVAL_KIN; the end
                ' approver when there is no first stage; and the end approver when a first stage
                ' exists but the amount is outside that range. The amount tests of the first and
                ' third cases are exact complements.
                If m_Joken.Approve_Applying = True Then
                    If m_Joken.ApproverSub = False Then                                                       '(2019/06/12）
                        If CInt(wkRow.Item("APPROVAL_FL")) = 1 And CInt(wkRow.Item("FIRST_APPROVAL_FL")) = 1 And CStr(wkRow.Item("FIRST_APPROVER_MAIN")).Trim() = m_Joken.ApproverCd And (CDec(wkRow.Item("ZEIOFF")) <= CDec(wkRow.Item("FIRST_APPROVAL_KIN")) And CDec(wkRow.Item("FIRST_APPROVAL_KIN")) * -1 <= CDec(wkRow.Item("ZEIOFF"))) Then
                            BlnAdd = True
                            enm = genmApprovalFl.EndApprove           '（２）１→１ 主 2019/6/10 ver1.30以降の基準　'：２)改定にて2件目の承認者の場合は2件目より終了に変更(2020/5/25)
                        End If
                        If CInt(wkRow.Item("APPROVAL_FL")) = 1 And CInt(wkRow.Item("FIRST_APPROVAL_FL")) = 0 And CStr(wkRow.Item("END_APPROVER_MAIN")).Trim() = m_Joken.ApproverCd Then
                            BlnAdd = True
                            enm = genmApprovalFl.EndApprove           '（１）０→１ 主 2019/6/10 ver1.30以降の基準　'：１)基本的に全てこのパターンで「終了」となる(2020/5/25)
                        End If
                        If CInt(wkRow.Item("APPROVAL_FL")) = 1 And CInt(wkRow.Item("FIRST_APPROVAL_FL")) = 1 And CStr(wkRow.Item("END_APPROVER_MAIN")).Trim() = m_Joken.ApproverCd And (CDec(wkRow.Item("FIRST_APPROVAL_KIN")) < CDec(wkRow.Item("ZEIOFF")) Or CDec(wkRow.Item("ZEIOFF")) < CDec(wkRow.Item("FIRST_APPROVAL_KIN")) * -1) Then
                            BlnAdd = True
                            enm = genmApprovalFl.EndApprove           '（３）１→１ 主 かつ １件目の金額超えの場合も依頼終了　'：３)の場合は依頼終了(2020/5/25)
                        End If
                    Else
                        If CInt(wkRow.Item("APPROVAL_FL")) = 1 And CInt(wkRow.Item("FIRST_APPROVAL_FL")) = 1 And (CStr(wkRow.Item("FIRST_APPROVER_MAIN")).Trim() = m_Joken.ApproverCd Or CStr(wkRow.Item("FIRST_APPROVER_SUB")).Trim() = m_Joken.ApproverCd) And (CDec(wkRow.Item("ZEIOFF")) <= CDec(wkRow.Item("FIRST_APPROVAL_KIN")) And CDec(wkRow.Item("FIRST_APPROVAL_KIN")) * -1 <= CDec(wkRow.Item("ZEIOFF"))) Then
                            BlnAdd = True
                            enm = genmApprovalFl.EndApprove
                        End If
                        If CInt(wkRow.Item("APPROVAL_FL")) = 1 And CInt(wkRow.Item("FIRST_APPROVAL_FL")) = 0 And (CStr(wkRow.Item("END_APPROVER_MAIN")).Trim() = m_Joken.ApproverCd Or CStr(wkRow.Item("END_APPROVER_SUB")).Trim() = m_Joken.ApproverCd) Then
                            BlnAdd = True
                            enm = genmApprovalFl.EndApprove
                        End If
                        If CInt(wkRow.Item("APPROVAL_FL")) = 1 And CInt(wkRow.Item("FIRST_APPROVAL_FL")) = 1 And (CStr(wkRow.Item("END_APPROVER_MAIN")).Trim() = m_Joken.ApproverCd Or CStr(wkRow.Item("END_APPROVER_SUB")).Trim() = m_Joken.ApproverCd) And (CDec(wkRow.Item("FIRST_APPROVAL_KIN")) < CDec(wkRow.Item("ZEIOFF")) Or CDec(wkRow.Item("ZEIOFF")) < CDec(wkRow.Item("FIRST_APPROVAL_KIN")) * -1) Then
                            BlnAdd = True
                            enm = genmApprovalFl.EndApprove
                        End If
                    End If
                End If

                ' Sent-back rows (APPROVAL_FL 2) are listed only for the approver recorded in
                ' APPROVER_CD. enm is set only if that code is also a first or end approver;
                ' without sub approvers only the main ones count.
                If m_Joken.Approve_Back = True Then
                    If CInt(wkRow.Item("APPROVAL_FL")) = 2 And CStr(wkRow.Item("APPROVER_CD")).Trim() = m_Joken.ApproverCd Then
                        BlnAdd = True
                        If m_Joken.ApproverSub = False Then
                            If CStr(wkRow.Item("FIRST_APPROVER_MAIN")).Trim() = m_Joken.ApproverCd Or CStr(wkRow.Item("END_APPROVER_MAIN")).Trim() = m_Joken.ApproverCd Then
                                enm = genmApprovalFl.EndApprove
                            End If
                        Else
                            If CStr(wkRow.Item("END_APPROVER_MAIN")).Trim() = m_Joken.ApproverCd Or CStr(wkRow.Item("END_APPROVER_SUB")).Trim() = m_Joken.ApproverCd Or (CStr(wkRow.Item("FIRST_APPROVER_MAIN")).Trim() = m_Joken.ApproverCd Or CStr(wkRow.Item("FIRST_APPROVER_SUB")).Trim() = m_Joken.ApproverCd) Then
                                enm = genmApprovalFl.EndApprove
                            End If
                        End If
                    End If
                End If

                ' This block runs last, so when it matches, its Back assignment replaces any enm
                ' set above.
                If m_Joken.Approve_Approved = True Then
                    If (CInt(wkRow.Item("APPROVAL_FL")) = genmApprovalFl.EndApprove Or CInt(wkRow.Item("APPROVAL_FL")) = genmApprovalFl.EndRequest) And CStr(wkRow.Item("APPROVER_CD")).Trim() = m_Joken.ApproverCd Then
                        BlnAdd = True
                        enm = genmApprovalFl.Back
                    End If
                End If

                If BlnAdd = True Then
                    spd1_Main.AddRows(spd1_Main.RowCount, 1)

                    intRowIdx = intRowIdx + 1

                    '一行の書式設定
                    spd1_Main.Cells(intRowIdx, 1, intRowIdx, 14).StyleName = C_STYLENAME_TEXT
                    spd1_Main.Cells(intRowIdx, 9, intRowIdx, 11).StyleName = C_STYLENAME_KIN
                    spd1_Main.Cells(intRowIdx, 12).StyleName = C_STYLENAME_RITU
                    spd1_Main.Cells(intRowIdx, 15, intRowIdx, 16).StyleName = C_STYLENAME_TEXT
                    spd1_Main.Cells(intRowIdx, enmCol.MailAtesaki).StyleName = C_STYLENAME_TEXT_CENTER

                    Dim WK_str As String

                    SpdComm.SetCellValue_String(spd1_Main, intRowIdx, enmCol.No, 0, False)
                    SpdComm.SetCellValue_String(spd1_Main, intRowIdx, enmCol.Print, "", False)
                    ' An unlocked address cell labelled "宛先 無" is editable. Otherwise the cell is
                    ' locked and blank, and ReleaseMailBody is given this grid row's mail slots
                    ' together with the row's Print cell text.
                    If spd1_Main.Cells(intRowIdx, enmCol.ApprovalNm).Text = "承認" Or spd1_Main.Cells(intRowIdx, enmCol.ApprovalNm).Text = "差戻" Then '２）改定（２）申請中、差戻作業の時、宛先の確認にチェックを入れるようにデフォルト設定(2020/5/25)
                        spd1.ActiveSheet.Cells(intRowIdx, enmCol.MailAtesaki).Locked = False
                        SpdComm.SetCellValue_String(spd1_Main, intRowIdx, enmCol.MailAtesaki, "宛先 無", False)
                    Else
                        spd1.ActiveSheet.Cells(intRowIdx, enmCol.MailAtesaki).Locked = True
                        SpdComm.SetCellValue_String(spd1_Main, intRowIdx, enmCol.MailAtesaki, "", False)
                        ReleaseMailBody(Mail_Atesaki(intRowIdx), Mail_Kenmei(intRowIdx), Mail_Honbun(intRowIdx), intRowIdx, spd1.ActiveSheet.Cells(intRowIdx, enmCol.Print, intRowIdx, enmCol.Print).Text)
                    End If
                    Mail_Atesaki(i) = "" : Mail_Kenmei(i) = "" : Mail_Honbun(i) = ""
                    SpdComm.SetCellValue_String(spd1_Main, intRowIdx, enmCol.TanCd, wkRow.Item("TAN_CD"), False)
                    SpdComm.SetCellValue_String(spd1_Main, intRowIdx, enmCol.TanNm, wkRow.Item("TAN_NM"), False)

                    ' APPROVAL_FL is cast to the enum; any value not listed here shows an empty
                    ' status.
                    Select Case CType(wkRow.Item("APPROVAL_FL"), genmApprovalFl)
                        Case genmApprovalFl.Request : WK_str = "申請中"
                        Case genmApprovalFl.Back : WK_str = "差戻"
                        Case genmApprovalFl.EndApprove : WK_str = "承認済"
                        Case Else : WK_str = ""
                    End Select

                    SpdComm.SetCellValue_String(spd1_Main, intRowIdx, enmCol.Jyokyo, WK_str, False)
                    SpdComm.SetCellValue_String(spd1_Main, intRowIdx, enmCol.DenNo, wkRow.Item("DEN_NO"), False)
                    SpdComm.SetCellValue_String(spd1_Main, intRowIdx, enmCol.DenYmd, Com06_DayFmt(wkRow.Item("DEN_YMD")), False)
                    SpdComm.SetCellValue_String(spd1_Main, intRowIdx, enmCol.TorisakiNm, wkRow.Item("TORIHIKI_NM"), False)

                    SpdComm.SetCellValue_Decimal(spd1_Main, intRowIdx, enmCol.Kingaku, wkRow.Item("ZEIOFF"), False)

                    ' For purchase order (Tag "0") and purchase (Tag "1") slips, the range of
                    ' columns from cost to margin rate is hidden. For other slip types it is shown
                    ' and filled in.
                    Select Case CStr(cboDenpyo.SelectedItem.Tag)
                        Case "0", "1"               '０）発注、１）仕入の時、原価、粗利を非表示にする。(2020/5/25)
                            spd1_Main.Columns(enmCol.GEN_ZEIOFF, enmCol.ARARIRITU).Visible = False
                        Case Else
                            spd1_Main.Columns(enmCol.GEN_ZEIOFF, enmCol.ARARIRITU).Visible = True
                            SpdComm.SetCellValue_Decimal(spd1_Main, intRowIdx, enmCol.GEN_ZEIOFF, wkRow.Item("GEN_ZEIOFF"), False)
                            SpdComm.SetCellValue_Decimal(spd1_Main, intRowIdx, enmCol.ARARI, wkRow.Item("ARARI"), False)
                            Dim enmRitu As Decimal = 0
                            ' Margin rate is ARARI / ZEIOFF × 100, rounded to one decimal place by
                            ' COM07_RoundDecimal. Example: 2000 / 8000 × 100 = 25.0. When ZEIOFF
                            ' is 0 the rate stays 0, which avoids dividing by zero.
                            If CDec(wkRow.Item("ZEIOFF")) <> 0 Then
                                enmRitu = COM07_RoundDecimal(CDec(wkRow.Item("ARARI")) / CDec(wkRow.Item("ZEIOFF")) * 100, 1, Com07_RoundKbn.UpDown, False)
                            End If
                            SpdComm.SetCellValue_Decimal(spd1_Main, intRowIdx, enmCol.ARARIRITU, enmRitu, False)
                    End Select

                    SpdComm.SetCellValue_String(spd1_Main, intRowIdx, enmCol.ApprovalYmd, Com06_DayFmt(wkRow.Item("APPROVAL_YMD")), False)
                    ' This column holds the action chosen above (enm), not the slip's current
                    ' status. The current status is shown in Jyokyo.
                    SpdComm.SetCellValue_String(spd1_Main, intRowIdx, enmCol.Sinsei, enm, False)
                    SpdComm.SetCellValue_String(spd1_Main, intRowIdx, enmCol.Cnter, wkRow.Item("CNTER"), False)
                    SpdComm.SetCellValue_String(spd1_Main, intRowIdx, enmCol.Data_No, wkRow.Item("DATA_NO"), False)
                    ' Progress advances once for each row added. Cancelling returns -100 and
                    ' leaves the rows already added in the grid.
                    m_frmSyori.CountUp(0)
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked = True Then
                        Return -100
                    End If
                End If
            Next

            ' Rows may exist in the table but all be filtered out; that case is reported with the
            ' same "no slips" message and returns -255.
            If spd1_Main.RowCount = 0 Then
                PO_ErrMsg = "承認対象の伝票はありません"
                Return defReturn
            End If

            ' Cell locking is applied across every grid row in one call, after all rows are
            ' filled.
            If SetSpdCellLock(0, spd1_Main.RowCount - 1, PO_ErrMsg) < 0 Then Return defReturn

            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try
        Return defReturn
    End Function

    '****************************************************************************************************
    '　処理概要：バックグラウンドワーカー表示用データセット処理
    '　戻り値　：なし
    '　備　考：
    '****************************************************************************************************
    Private Sub bgWorkerHyoji_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork
        Dim strErrMsg As String = ""
        Try
            ' No work happens between these two assignments, so the worker always finishes with
            ' Result 0.
            e.Result = -255

            e.Result = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    Private Sub bgWorkerHyoji_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged
    End Sub

    Private Sub bgWorkerHyoji_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted
        Dim strErrMsg As String = ""
        ' The Try block is empty, so strErrMsg stays empty. Completion only re-enables the form,
        ' restores the cursor and stops the progress animation.
        Try
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    '********************************************************************************************************
    '　処理概要：バックグラウンドワーカークラス データを更新するスレッド
    '　パラメタ：IN  m_BgKousin バックグラウンドワーカークラスの更新依頼データ
    '　　　　：OUT m_BgKousin.Result 更新結果
    '　備　考：スレッド内からの直接処理不可のため、スレッドからはこのデータを使って依頼
    '********************************************************************************************************
    Private Sub bgWorkerKousin_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        ' Input and output travel through the shared m_BgKousin and m_UriNew rather than
        ' e.Argument and e.Result. A TaskType other than these two leaves m_BgKousin.Result
        ' unchanged.
        Select Case m_BgKousin.TaskType
            Case bgKousinType.DataUpdate
                Dim UpdRes As Integer
                UpdRes = m_clsUri.UpdateOneDenpyo(m_UriNew, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, True)
                ' A return of -150 or -100 means the slip is being handled elsewhere and maps to
                ' Warikomi, 0 maps to Ok, and every other value maps to Err. Any error text
                ' arrives in m_BgKousin.ErrMsg through the call.
                Select Case UpdRes
                    Case -150, -100
                        m_BgKousin.Result = bgKousinResult.Warikomi            '取扱中
                    Case 0
                        m_BgKousin.Result = bgKousinResult.Ok
                    Case Else
                        m_BgKousin.Result = bgKousinResult.Err
                End Select

            Case bgKousinType.DataUpdate_IkkatuZei
                Dim UpdRes As Integer
                ' Same flow as DataUpdate, but it calls the variant of the update that has the
                ' IkkatuZei suffix.
                UpdRes = m_clsUri.UpdateOneDenpyo_IkkatuZei(m_UriNew, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, True)
                Select Case UpdRes
                    Case -150, -100
                        m_BgKousin.Result = bgKousinResult.Warikomi            '取扱中
                    Case 0
                        m_BgKousin.Result = bgKousinResult.Ok
                    Case Else
                        m_BgKousin.Result = bgKousinResult.Err
                End Select

        End Select
    End Sub
    ''' <summary>
    ''' No progress is reported during the update, so this handler has nothing to do.
    ''' </summary>
    Private Sub bgWorkerKousin_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged
    End Sub

End Class
