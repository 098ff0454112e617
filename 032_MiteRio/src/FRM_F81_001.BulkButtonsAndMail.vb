' Handles the bulk approve and clear buttons, per-row mail drafting and editing, and SMTP sending
' for the approval confirmation grid. Each row's draft lives in three row-indexed arrays:
' Mail_Atesaki for the recipient, Mail_Kenmei for the subject and Mail_Honbun for the body.
' SetMailBody fills a draft from grid columns plus a staff lookup, and ReleaseMailBody clears one.
' The mail checkboxes apply either call to every row with a matching label.
' btnEditor_MailText_Click passes a draft to FRM_F81_002 through the shared MDL_F81_001.m_Mail and
' copies the result back, while MailSending turns a row's arrays into a MIME message and sends it,
' so a row must have a draft before it can be sent.
Option Strict Off
Option Explicit On
Imports CASTCommon
Imports FarPoint.Win.Spread.CellType
Imports MailKit.Net.Smtp
Imports MailKit
Imports MimeKit
Imports MimeKit.Text

Partial Public Class FRM_F81_001
    Inherits FRM_COM01_001

    '---------------------------------------------------------------------------
    '   Class   : FRM_F81_001
    '   Remarks : 承認確認
    '---------------------------------------------------------------------------

#Region "定数定義..."

#End Region

#Region "変数定義..."

#End Region

#Region "コントロール定義..."

#End Region

    '''=========================================================================
    ''' <summary>エラーチェック</summary>
    ''' <returns>0:エラー無し、0以外:エラー有り</returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function FncErrCheck_Key() As Integer
        ' Starts at -255 so that an exception leaves a nonzero result; only reaching the end of
        ' the Try sets 0, and since no checks precede it the result is 0 unless something throws.
        Dim returnVal As Integer = -255
        Dim sMsg As String = ""

        Try
            '-----------------------------------------------------------------------
            'エラーチェック終了
            '-----------------------------------------------------------------------

            returnVal = 0

        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is this method's own frame, so the message names
            ' the class and method where the error was caught; every handler below builds its
            ' error text the same way.
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf &
                   objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf &
                   objStackFrame.GetMethod().Name
        Finally
            ' Validation messages set before Exit Try and caught exceptions both end up in this
            ' single dialog; an empty sMsg means nothing went wrong and nothing is shown.
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Assigning to the function name sets the return value.
        FncErrCheck_Key = returnVal
    End Function

    ''' <summary>
    ''' Long operations only need to toggle Me.Enabled: disabling shows the wait cursor and starts
    ''' the progress animation, and re-enabling restores the cursor and stops it.
    ''' </summary>
    Private Sub FRM_F81_001_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        '-----------------------------------------------------------------------
        '   処理内容
        '       処理開始時と終了時にマウスカーソルの表示を変える
        '       NOTE:マウスカーソル制御と進捗バー表示を追加
        '-----------------------------------------------------------------------
        If Me.Enabled = True Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    ''' <summary>
    ''' Approves every row whose column 14 reads 4: column 0 becomes "4", column 1 becomes the
    ''' approval label, and the recipient cell in column 2 is unlocked.
    ''' </summary>
    Private Sub btnAllApproval_Click(sender As Object, e As EventArgs) Handles btnAllApproval.Click

        Dim sMsg As String = ""

        Try
            'エディター非表示
            HideEditor(True)

            For ii As Integer = 0 To spd1_Main.RowCount - 1
                ' CInt on the cell text throws on empty or non-numeric text; the Catch then
                ' reports the error, rows already updated keep their new values and the rest are
                ' left as they were.
                If CInt(spd1_Main.Cells(ii, 14).Text) = 4 Then
                    'スプレッドの更新
                    Call SpdComm.SetCellValue_String(spd1_Main, ii, 0, CStr(4))
                    Call SpdComm.SetCellValue_String(spd1_Main, ii, 1, "承認")
                    ' Unlocks column 2 so the row's recipient indicator can be used; the clear-all
                    ' handler locks it again.
                    Call SpdComm.SetCellState(spd1.ActiveSheet, ii, 2, ii, 2, SpdComm.genmCellState.Editable_NoSkip)

                    '宛先の有無を表示
                    If Mail_Atesaki(ii) <> "" Then
                        ' Mail_Atesaki(ii) is non-empty only when a draft was set earlier by a
                        ' checkbox or the editor, so the indicator reflects any existing draft
                        ' rather than creating one.
                        Call SpdComm.SetCellValue_String(spd1_Main, ii, 2, "宛先 有")
                    Else
                        Call SpdComm.SetCellValue_String(spd1_Main, ii, 2, "宛先 無")
                    End If
                End If
            Next ii

            'エディター復元
            ShowEditor(m_curRow, m_curCol)

            ' Marks the form as changed so the new approvals count as unsaved edits.
            Call SubChangeMode(MyMode.Changed)

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf &
                   objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf &
                   objStackFrame.GetMethod().Name
        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Resets every row, whatever its column 14 value, to the unapproved state and drops its mail
    ''' draft.
    ''' </summary>
    Private Sub btnAllNotApproval_Click(sender As Object, e As EventArgs) Handles btnAllNotApproval.Click

        Dim sMsg As String = ""

        Try
            'エディター非表示
            HideEditor(True)

            ' Unchecking fires the CheckedChanged handlers at once while column 1 still holds the
            ' approve and send-back labels, so those handlers still find the matching rows and
            ' release their drafts before this loop blanks the labels.
            chkApproveMail.Checked = False
            chkBackMail.Checked = False

            '承認、差戻しクリア
            For ii As Integer = 0 To spd1_Main.RowCount - 1
                ' Column 0 returns to "0", and columns 1 and 2 are blanked so no label or
                ' recipient indicator remains.
                Call SpdComm.SetCellValue_String(spd1_Main, ii, 0, CStr(0))
                Call SpdComm.SetCellValue_String(spd1_Main, ii, 1, "")
                Call SpdComm.SetCellValue_String(spd1_Main, ii, 2, "")

                '宛先、件名、本文クリア
                Call ReleaseMailBody(Mail_Atesaki(ii), Mail_Kenmei(ii), Mail_Honbun(ii), ii, spd1.ActiveSheet.Cells(ii, 1, ii, 1).Text)

                'ロックをかける
                Call SpdComm.SetCellState(spd1.ActiveSheet, ii, 2, ii, 2, SpdComm.genmCellState.UnEditable_Skip)
            Next ii

            'エディター復元
            ShowEditor(m_curRow, m_curCol)

            'スプレッドの更新
            Call CellUpdateFromEditor()

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf &
                   objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf &
                   objStackFrame.GetMethod().Name
        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Opens the mail editor for the current row, seeding it with either the saved draft or a
    ''' freshly built default, and stores the edited recipient, subject and body back into that
    ''' row's arrays.
    ''' </summary>
    Private Sub btnEditor_MailText_Click(sender As Object, e As EventArgs) Handles btnEditor_MailText.Click
        Dim sMsg As String = ""
        Dim Ret As Integer = 0
        Dim FRM_F81_002 As FRM_F81_002 = Nothing
        Dim Denno As String = ""
        Dim Mail_TanCd As String = ""
        Dim Mail_TanNm As String = ""
        Dim AtesakiMail As String = ""
        Dim strbdr As New System.Text.StringBuilder
        Dim mailBody As String = ""
        Dim message As New System.Net.Mail.MailMessage
        Dim Str_mail As String = ""
        Dim Kenmei As String = ""
        Dim MailAtesaki As String = ""

        Try
            ' Sending needs both a server name and a nonzero port, so the editor refuses to open
            ' without them.
            If FK01.gunySMTP_SERVER.Trim = "" OrElse FK01.gunyMAIL_PORT = 0 Then
                sMsg = "運用設定でメール送信SMTPサーバ＆メール送信ポート番号を設定して下さい"
                Exit Try
            End If

            ' The sender's address, account and password are all needed later, so each one is
            ' checked separately to give a specific message.
            If m_InpMan.MAIL.Trim = "" Then
                sMsg = "メール送信者（担当者コード[" & m_InpMan.TAN_CD.Trim & "]）のメールアドレスが設定されていません"
                Exit Try
            End If
            If m_InpMan.MAIL_ACCOUNT.Trim = "" Then
                sMsg = "メール送信者（担当者コード[" & m_InpMan.TAN_CD.Trim & "]）のメールアカウントが設定されていません"
                Exit Try
            End If
            If m_InpMan.MAIL_PASS.Trim = "" Then
                sMsg = "メール送信者（担当者コード[" & m_InpMan.TAN_CD.Trim & "]）のメールパスワードが設定されていません"
                Exit Try
            End If

            ' Works on m_curRow, the row the grid editor currently sits on.
            Dim ii As Integer = m_curRow

            ' Builds the default draft into local variables only; the row arrays stay untouched
            ' unless the dialog returns OK.
            Call SetMailBody(MailAtesaki, Kenmei, mailBody, ii, spd1.ActiveSheet.Cells(ii, 1, ii, 1).Text)

            With spd1_Main

                ' Columns 3, 4, 6 and 16 hold the staff code, staff name, slip number and a mail
                ' address.
                Mail_TanCd = SpdComm.GetCellValue_String(spd1_Main, ii, 3)
                Mail_TanNm = SpdComm.GetCellValue_String(spd1_Main, ii, 4)
                Denno = SpdComm.GetCellValue_String(spd1_Main, ii, 6)
                Str_mail = SpdComm.GetCellValue_String(spd1_Main, ii, 16)

            End With

            Dim sSql As String
            Dim cmErr As Com01Def.Com01Err

            '担当者データの読み込み
            sSql = ""
            ' A new DataSet replaces m_ds for each lookup, so earlier results are discarded.
            m_ds = New DataSet()

            sSql = MDL_F81_001.GetTanAtesaki(Mail_TanCd)

            '更新処理の実行
            cmErr = FK01.gcnnMain.ExecuteAdapter(sSql, m_ds, "")
            ' The first row is read before the status is examined; an empty result table raises
            ' here and is reported through the Catch.
            Dim dr As DataRow = m_ds.Tables(0).Rows(0)

            ' Only an Ok status yields the recipient, taken from the Mail column; Inv and any
            ' other status show a message and leave without opening the dialog.
            Select Case cmErr
                Case Com01Def.Com01Err.Ok
                    ' 正常終了
                    AtesakiMail = dr("Mail")

                Case Com01Def.Com01Err.Inv
                    ' 無効な排他親キー
                    sMsg = "承認者に設定されていないため" & vbCrLf & "起動できません"
                    Exit Try
                Case Else
                    '終了ステータス設定
                    sMsg = "宛先の担当者データの読み込みに失敗しました。"
                    Exit Try
            End Select

            ' An empty saved body means this row has no draft yet, so the lookup address and the
            ' default body are used; otherwise the saved recipient, subject and body are passed on
            ' unchanged.
            If Mail_Honbun(ii) = "" Then
                MDL_F81_001.m_Mail.DenNo = Denno
                MDL_F81_001.m_Mail.TanCd = Mail_TanCd
                MDL_F81_001.m_Mail.TanNm = Mail_TanNm
                MDL_F81_001.m_Mail.Atesaki = AtesakiMail.Trim
                ' In both branches Cc, Bcc and Reply-To are the sender's own address.
                MDL_F81_001.m_Mail.Cc = m_InpMan.MAIL.Trim
                MDL_F81_001.m_Mail.Bcc = m_InpMan.MAIL.Trim
                MDL_F81_001.m_Mail.Reply = m_InpMan.MAIL.Trim
                ' The subject follows the column 1 label; a row with neither label leaves Kenmei
                ' at whatever m_Mail already held.
                If spd1.ActiveSheet.Cells(ii, 1, ii, 1).Text = "承認" Then
                    MDL_F81_001.m_Mail.Kenmei = "伝票承認メール"
                ElseIf spd1.ActiveSheet.Cells(ii, 1, ii, 1).Text = "差戻" Then
                    MDL_F81_001.m_Mail.Kenmei = "伝票差戻メール"
                End If
                MDL_F81_001.m_Mail.Body = mailBody
                MDL_F81_001.m_Mail.MailKbn = FKDef.genmMailKbn.Syanai
            Else
                MDL_F81_001.m_Mail.DenNo = Denno
                MDL_F81_001.m_Mail.TanCd = Mail_TanCd
                MDL_F81_001.m_Mail.TanNm = Mail_TanNm
                MDL_F81_001.m_Mail.Atesaki = Mail_Atesaki(ii)
                MDL_F81_001.m_Mail.Cc = m_InpMan.MAIL.Trim
                MDL_F81_001.m_Mail.Bcc = m_InpMan.MAIL.Trim
                MDL_F81_001.m_Mail.Reply = m_InpMan.MAIL.Trim
                MDL_F81_001.m_Mail.Kenmei = Mail_Kenmei(ii)
                MDL_F81_001.m_Mail.Body = Mail_Honbun(ii)
                MDL_F81_001.m_Mail.MailKbn = FKDef.genmMailKbn.Syanai
            End If

            ' The dialog receives only the slip number and staff name directly; the recipient,
            ' subject and body travel through MDL_F81_001.m_Mail and are read back from there
            ' after OK.
            FRM_F81_002 = New FRM_F81_002
            With FRM_F81_002.m_MailInfo
                .Initialize()
                .DenNo = Denno
                .TanNm = Mail_TanNm
            End With

            Ret = FRM_F81_002.ShowDialog(Me)

            ' Any result other than OK leaves the row's arrays and indicators as they were.
            If Ret <> System.Windows.Forms.DialogResult.OK Then
                Exit Try
            End If

            ' Copies the edited values into the row arrays, so this draft now takes priority on
            ' the next open and is the one MailSending sends.
            Mail_Atesaki(ii) = MDL_F81_001.m_Mail.Atesaki
            Mail_Kenmei(ii) = MDL_F81_001.m_Mail.Kenmei
            Mail_Honbun(ii) = MDL_F81_001.m_Mail.Body

            ' The button and column 2 both show whether a recipient is set; an emptied recipient
            ' switches them to the off state.
            If Mail_Atesaki(ii) <> "" Then
                btnEditor_MailText.BackColor = CtlDef.btnColorMemoOn
                btnEditor_MailText.Text = "宛先 有"

                'スプレッドの更新
                Call SpdComm.SetCellValue_String(spd1_Main, ii, 2, "宛先 有")
            Else
                btnEditor_MailText.BackColor = CtlDef.btnColorMemoOff
                btnEditor_MailText.Text = "宛先 無"

                'スプレッドの更新
                Call SpdComm.SetCellValue_String(spd1_Main, ii, 2, "宛先 無")
            End If

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf &
                   objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf &
                   objStackFrame.GetMethod().Name
        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Runs on OK, cancel and error alike, so the dialog is always disposed.
            If FRM_F81_002 IsNot Nothing Then
                FRM_F81_002.Dispose()
                FRM_F81_002 = Nothing
            End If

        End Try

    End Sub
    ''' <summary>
    ''' Sends one row's draft and increments MailAriSur only after a successful send, which lets a
    ''' caller count the mails sent; a row with no recipient or marked "宛先 無" is skipped without any
    ''' message.
    ''' </summary>
    Private Sub MailSending(ii As Integer, ByRef MailAriSur As Integer)

        Dim sMsg As String = ""
        Dim FRM_F81_002 As FRM_F81_002 = Nothing

        Try
            If Mail_Atesaki(ii) = "" Then Exit Try
            If spd1.ActiveSheet.Cells(ii, 2).Text = "宛先 無" Then Exit Try

            Dim Mail_TanCd As String = ""
            Dim Mail_TanNm As String = ""
            Dim Denno As String = ""
            Dim AtesakiMail As String = ""

            With spd1_Main
                Mail_TanCd = SpdComm.GetCellValue_String(spd1_Main, ii, 3)
                Mail_TanNm = SpdComm.GetCellValue_String(spd1_Main, ii, 4)
                Denno = SpdComm.GetCellValue_String(spd1_Main, ii, 6)
                ' The staff lookup that follows decides whether sending goes ahead: Inv or any
                ' other failure status shows a message and sends nothing.
                AtesakiMail = SpdComm.GetCellValue_String(spd1_Main, ii, 16)

            End With
            Dim sSql As String
            Dim cmErr As Com01Def.Com01Err

            '担当者データの読み込み
            sSql = ""
            m_ds = New DataSet()

            sSql = MDL_F81_001.GetTanAtesaki(Mail_TanCd)

            '更新処理の実行
            cmErr = FK01.gcnnMain.ExecuteAdapter(sSql, m_ds, "")
            Dim dr As DataRow = m_ds.Tables(0).Rows(0)

            Select Case cmErr
                Case Com01Def.Com01Err.Ok
                    ' 正常終了
                    AtesakiMail = dr("Mail")

                Case Com01Def.Com01Err.Inv
                    ' 無効な排他親キー
                    sMsg = "承認者に設定されていないため" & vbCrLf & "起動できません"
                    Exit Try
                Case Else
                    '終了ステータス設定
                    sMsg = "宛先の担当者データの読み込みに失敗しました。"
                    Exit Try
            End Select

            'メール作成
            Dim msg As MimeMessage = New MimeMessage
            ' Subject and body are encoded as ISO-2022-JP, a 7-bit Japanese encoding, which is why
            ' the transfer encoding below can be SevenBit.
            Dim cEncode As System.Text.Encoding = System.Text.Encoding.GetEncoding("iso-2022-jp")
            msg.Headers.Replace(HeaderId.Subject, cEncode, Mail_Kenmei(ii))
            Dim textPart As TextPart = New TextPart(TextFormat.Plain)
            textPart.SetText(cEncode, Mail_Honbun(ii))
            textPart.ContentTransferEncoding = ContentEncoding.SevenBit
            msg.Body = textPart
            ' Addresses are added with empty display names; From is the sender and To is the row's
            ' saved recipient.
            msg.From.Add(New MailboxAddress("", m_InpMan.MAIL.Trim))
            msg.To.Add(New MailboxAddress("", Mail_Atesaki(ii)))
            ' Cc, Bcc and Reply-To come from the shared MDL_F81_001.m_Mail, so they hold whatever
            ' SetMailBody or the editor last wrote; SetMailBody sets only Cc and Reply, and the
            ' editor also sets Bcc.
            If MDL_F81_001.m_Mail.Cc.Trim <> "" Then msg.Cc.Add(New MailboxAddress("", MDL_F81_001.m_Mail.Cc))
            If MDL_F81_001.m_Mail.Bcc.Trim <> "" Then msg.Bcc.Add(New MailboxAddress("", MDL_F81_001.m_Mail.Bcc))
            If MDL_F81_001.m_Mail.Reply.Trim <> "" Then msg.ReplyTo.Add(New MailboxAddress("", MDL_F81_001.m_Mail.Reply))

            '接続
            Using client As SmtpClient = New SmtpClient()

                ' The server certificate is accepted only when the SSL policy check reports no
                ' errors.
                client.ServerCertificateValidationCallback =
                    Function(s, certificate, chain, sslPolicyErrors) sslPolicyErrors = System.Net.Security.SslPolicyErrors.None

                ' The SSL setting uses TLS from the first byte; any other setting connects in
                ' plain text and then upgrades with STARTTLS, which the server must offer.
                If FK01.gunyMAIL_SECURITY = FKDef.genmMailSecurity.SSL Then
                    client.Connect(FK01.gunySMTP_SERVER, FK01.gunyMAIL_PORT, MailKit.Security.SecureSocketOptions.SslOnConnect)
                Else
                    client.Connect(FK01.gunySMTP_SERVER, FK01.gunyMAIL_PORT, MailKit.Security.SecureSocketOptions.StartTls)
                End If

                ' Logs in with the sender's account and password, trimmed the same way they were
                ' checked.
                client.Authenticate(m_InpMan.MAIL_ACCOUNT.Trim, m_InpMan.MAIL_PASS.Trim)

                'SMTPサーバーにメール送信
                client.Send(msg)

                ' Passing True sends QUIT before closing, and the Using block then releases the
                ' client.
                client.Disconnect(True)
            End Using
            ' Reached only after Send succeeds; an exception skips the increment.
            MailAriSur += 1

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf &
                   objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf &
                   objStackFrame.GetMethod().Name
        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If FRM_F81_002 IsNot Nothing Then
                FRM_F81_002.Dispose()
                FRM_F81_002 = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Turning approval mail on builds a default draft for every row labelled for approval, and
    ''' turning it off releases those drafts; drafts already edited in the dialog are overwritten or
    ''' cleared as well.
    ''' </summary>
    Private Sub chkApproveMail_CheckedChanged(sender As Object, e As EventArgs) Handles chkApproveMail.CheckedChanged

        Dim sMsg As String = ""

        Try
            ' Reverting Checked re-enters this handler with Checked False, which runs the release
            ' branch over approved rows before this call shows its message.
            If (FK01.gunySMTP_SERVER.Trim = "" OrElse FK01.gunyMAIL_PORT = 0) And chkApproveMail.Checked = True Then
                sMsg = "運用設定でメール送信SMTPサーバ＆メール送信ポート番号を設定して下さい"
                chkApproveMail.Checked = False
                Exit Try
            End If

            ' Any one of the sender's address, account or password being blank blocks turning the
            ' option on.
            If (m_InpMan.MAIL.Trim = "" OrElse m_InpMan.MAIL_ACCOUNT.Trim = "" OrElse m_InpMan.MAIL_PASS.Trim = "") _
                And chkApproveMail.Checked = True Then
                sMsg = "メール送信者（担当者コード[" & m_InpMan.TAN_CD.Trim & "]）のメール設定がされていません"
                chkApproveMail.Checked = False
                Exit Try
            End If

            ' Only rows whose column 1 reads the approval label are touched; send-back rows keep
            ' their drafts.
            If chkApproveMail.Checked = True Then
                For ii As Integer = 0 To spd1_Main.RowCount - 1
                    If spd1_Main.Cells(ii, 1).Text <> "承認" Then Continue For

                    Call SetMailBody(Mail_Atesaki(ii), Mail_Kenmei(ii), Mail_Honbun(ii), ii, spd1.ActiveSheet.Cells(ii, 1, ii, 1).Text)
                    'ボタン点灯
                    Call SetEditor(ii)

                Next ii
            Else
                For ii As Integer = 0 To spd1_Main.RowCount - 1
                    If spd1_Main.Cells(ii, 1).Text <> "承認" Then Continue For
                    Call ReleaseMailBody(Mail_Atesaki(ii), Mail_Kenmei(ii), Mail_Honbun(ii), ii, spd1.ActiveSheet.Cells(ii, 1, ii, 1).Text)
                    'ボタン点灯
                    Call SetEditor(ii)
                Next ii
            End If

            ' Both branches mark the form as changed.
            Call SubChangeMode(MyMode.Changed)

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf &
                   objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf &
                   objStackFrame.GetMethod().Name
        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Works like the approval-mail handler but acts only on rows labelled for send-back.
    ''' </summary>
    Private Sub chkBackMail_CheckedChanged(sender As Object, e As EventArgs) Handles chkBackMail.CheckedChanged
        Dim sMsg As String = ""

        Try
            ' Reverting Checked re-enters this handler, which then releases the send-back drafts.
            If (FK01.gunySMTP_SERVER.Trim = "" OrElse FK01.gunyMAIL_PORT = 0) And chkBackMail.Checked = True Then
                sMsg = "運用設定でメール送信SMTPサーバ＆メール送信ポート番号を設定して下さい"
                chkBackMail.Checked = False
                Exit Try
            End If

            If (m_InpMan.MAIL.Trim = "" OrElse m_InpMan.MAIL_ACCOUNT.Trim = "" OrElse m_InpMan.MAIL_PASS.Trim = "") _
                And chkBackMail.Checked = True Then
                sMsg = "メール送信者（担当者コード[" & m_InpMan.TAN_CD.Trim & "]）のメール設定がされていません"
                chkBackMail.Checked = False
                Exit Try
            End If

            ' Rows labelled for approval are never touched here.
            If chkBackMail.Checked = True Then
                For ii As Integer = 0 To spd1_Main.RowCount - 1
                    If spd1_Main.Cells(ii, 1).Text <> "差戻" Then Continue For

                    Call SetMailBody(Mail_Atesaki(ii), Mail_Kenmei(ii), Mail_Honbun(ii), ii, spd1.ActiveSheet.Cells(ii, 1, ii, 1).Text)
                    'ボタン点灯
                    Call SetEditor(ii)
                Next ii
            Else
                For ii As Integer = 0 To spd1_Main.RowCount - 1
                    If spd1_Main.Cells(ii, 1).Text <> "差戻" Then Continue For
                    Call ReleaseMailBody(Mail_Atesaki(ii), Mail_Kenmei(ii), Mail_Honbun(ii), ii, spd1.ActiveSheet.Cells(ii, 1, ii, 1).Text)
                    'ボタン点灯
                    Call SetEditor(ii)
                Next ii
            End If

            ' Marks the form as changed after drafting or releasing.
            Call SubChangeMode(MyMode.Changed)

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf &
                   objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf &
                   objStackFrame.GetMethod().Name
        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Fills the recipient, subject and body arguments from row sRow and a staff lookup, and sets
    ''' the shared Cc and Reply-To to the sender's address; on an Inv or failure status it exits
    ''' before any assignment, so the ByRef arguments keep their previous values.
    ''' </summary>
    Private Sub SetMailBody(ByRef sMailAtesaki As String, ByRef sMailKenmei As String, ByRef sMailBody As String, ByVal sRow As Integer, ByVal sApprove As String)

        Dim sMsg As String = ""
        Dim strDenno As String = ""
        Dim strDenDt As String = ""
        Dim strTokiNa As String = ""
        Dim AtesakiMail As String = ""
        Dim strbdr As New System.Text.StringBuilder
        Dim message As New System.Net.Mail.MailMessage
        Try

            'メール設定

            Dim Mail_TanCd As String = ""
            Dim Mail_address As String = ""

            With spd1_Main
                ' Column 6 is the slip number, 16 a mail address, 7 the slip date, 8 the customer
                ' or supplier name and 3 the staff code looked up below.
                strDenno = SpdComm.GetCellValue_String(spd1_Main, sRow, 6)
                Mail_address = SpdComm.GetCellValue_String(spd1_Main, sRow, 16)
                strDenDt = SpdComm.GetCellValue_String(spd1_Main, sRow, 7)
                strTokiNa = SpdComm.GetCellValue_String(spd1_Main, sRow, 8)

                Mail_TanCd = SpdComm.GetCellValue_String(spd1_Main, sRow, 3)
            End With

            Dim sSql As String
            Dim cmErr As Com01Def.Com01Err

            '担当者データの読み込み
            sSql = ""
            m_ds = New DataSet()

            sSql = MDL_F81_001.GetTanAtesaki(Mail_TanCd)

            '更新処理の実行
            cmErr = FK01.gcnnMain.ExecuteAdapter(sSql, m_ds, "")
            ' As in the editor handler, an empty result table raises here and goes to the Catch.
            Dim dr As DataRow = m_ds.Tables(0).Rows(0)

            Select Case cmErr
                Case Com01Def.Com01Err.Ok
                    ' 正常終了
                    AtesakiMail = dr("Mail")

                Case Com01Def.Com01Err.Inv
                    ' 無効な排他親キー
                    sMsg = "承認者に設定されていないため" & vbCrLf & "起動できません"
                    Exit Try
                Case Else
                    '終了ステータス設定
                    sMsg = "宛先の担当者データの読み込みに失敗しました。"
                    Exit Try
            End Select

            ' The recipient is the looked-up Mail value, trimmed, and does not come from column
            ' 16.
            sMailAtesaki = AtesakiMail.Trim
            MDL_F81_001.m_Mail.Cc = m_InpMan.MAIL.Trim
            MDL_F81_001.m_Mail.Reply = m_InpMan.MAIL.Trim

            ' An sApprove other than the two labels leaves sMailKenmei unchanged.
            If sApprove = "承認" Then
                sMailKenmei = "伝票承認メール"
            ElseIf sApprove = "差戻" Then
                sMailKenmei = "伝票差戻メール"
            End If

            '本文
            strbdr.Length = 0
            ' The body starts with an empty line; for an approval with slip type "受注" it reads:
            ' blank line, slip number line, date line, the customer name line, then
            ' "上記の受注伝票が、承認者：" followed by the approver and "によって承認されました。".
            strbdr.AppendLine("")
            strbdr.AppendLine("伝票No　：" & strDenno.Trim)
            strbdr.AppendLine("伝票日付：" & strDenDt)
            ' Quote, order and sales slips label the name as a customer, purchase order and
            ' purchase slips label it as a supplier, and any other slip type omits the name line.
            If cboDenpyo.Text = "見積" Or cboDenpyo.Text = "受注" Or cboDenpyo.Text = "売上" Then
                strbdr.AppendLine("得意先名：" & strTokiNa)
            ElseIf cboDenpyo.Text = "発注" Or cboDenpyo.Text = "仕入" Then
                strbdr.AppendLine("仕入先名：" & strTokiNa)
            End If

            ' With neither label the body ends after the header lines, with no closing sentence.
            If sApprove = "承認" Then
                strbdr.AppendLine("上記の" & cboDenpyo.Text & "伝票が、承認者：" & lblApprover.Text & "によって承認されました。")
            ElseIf sApprove = "差戻" Then
                strbdr.AppendLine("上記の" & cboDenpyo.Text & "伝票が、承認者：" & lblApprover.Text & "によって差戻されました。")
            End If

            ' Only this assignment sets the body, so an exception earlier in the Try leaves the
            ' caller's body unchanged.
            sMailBody = strbdr.ToString

        Catch ex As Exception
            message.Dispose()
            message.To.Clear()
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf &
                   objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf &
                   objStackFrame.GetMethod().Name
        Finally
            ' The same single dialog reports lookup failures and exceptions; callers keep going
            ' afterwards.
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If


        End Try

    End Sub

End Class
