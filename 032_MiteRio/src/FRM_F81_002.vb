''' <summary>
''' Shows a mail for the user to review and edit before it is sent. In the constructor, InitControl
''' fills the recipient combo from the M29_TANTO table and copies DenNo, TanNm, Kenmei and Body from
''' m_Mail into the controls. OK (or F5) runs ErrCheck, which trims the inputs and asks for
''' confirmation when the recipient, subject or body is blank. SetMail then writes the edited values
''' back into m_Mail, and the form closes with DialogResult.OK. Escape or Cancel closes without
''' writing back. Each helper starts its result at -255 and sets 0 only on success, and it passes
''' any error text out through a ByRef string that its caller shows.
''' </summary>
Public Class FRM_F81_002
    ''' <summary>
    ''' Initialize sets every string to "" so later Trim calls on these fields cannot meet Nothing,
    ''' and it defaults MailKbn to Syanai, the only kind for which InitControl fills the recipient
    ''' combo.
    ''' </summary>
    Public Structure Mail
        Public DenNo As String
        Public TanCd As String
        Public TanNm As String
        Public Atesaki As String
        Public Cc As String
        Public Bcc As String
        Public Reply As String
        Public Kenmei As String
        Public Body As String
        Public MailKbn As FKDef.genmMailKbn
        Public Sub Initialize()
            Me.DenNo = ""
            Me.TanCd = ""
            Me.TanNm = ""
            Me.Atesaki = ""
            Me.Cc = ""
            Me.Bcc = ""
            Me.Reply = ""
            Me.Kenmei = ""
            Me.Body = ""
            Me.MailKbn = FKDef.genmMailKbn.Syanai
        End Sub
    End Structure

    Public Structure gtypMailInfo
        Public DenNo As String
        Public TanNm As String
        Public blnEditValue As Boolean

        Public Sub Initialize()
            DenNo = ""
            TanNm = ""
            blnEditValue = True
        End Sub
    End Structure
    '情報Get用構造体
    Public m_MailInfo As gtypMailInfo

    ''' <summary>
    ''' Records the outcome of the last confirmation prompt. Initialize resets it to Err with no
    ''' focus target (-1 row and column, no control), and ErrCheck sets Result to Cancel when the
    ''' user declines.
    ''' </summary>
    Private Structure typJikkouResult
        Public Result As enmJikkouResult
        Public ErrMsg As String     '(O )ｴﾗｰﾒｯｾｰｼﾞ

        Public FocusRow As Integer  '(O )ﾌｫｰｶｽを当てる行
        Public FocusCol As Integer  '(O )ﾌｫｰｶｽを当てる項目
        Public FocusCtl As Windows.Forms.Control    '(O)フォーカスを当てる項目
        '初期化
        Public Sub Initialize()
            Result = enmJikkouResult.Err
            ErrMsg = ""
            FocusRow = -1
            FocusCol = -1
            FocusCtl = Nothing
        End Sub
    End Structure
    Private m_JikkouResult As typJikkouResult

    Private Enum enmJikkouResult
        Ok = 0      '0:確定実行はされたが対象データ無し
        Cancel = 1  '1:キャンセルされた
        Warikomi = 2    '2:割り込みにより中止
        Err = 3     '3:処理エラー
    End Enum

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strErrMsg As String = ""
        ' If InitControl fails, its message reaches Finally, which shows it and sets DialogResult
        ' to Abort. The TopLeft alignment is skipped in that case.
        Try
            If InitControl(strErrMsg) < 0 Then Exit Try
            txtBody.ContentAlignment = ContentAlignment.TopLeft
        Catch ex As Exception
            ' Frame 0 of StackTrace(0) is the current method, so the message ends with this class
            ' name and the running method's name.
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                        & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "承認確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub FRM_F81_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Keys are ignored while a custom combo's list is dropped down, so Escape and F5 go to
        ' that list rather than closing or confirming the form. Keys are also ignored while the
        ' form is disabled.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                ' Passing Nothing works because neither click handler reads sender or e.
                btnCancel_Click(Nothing, Nothing)
            Case Keys.F5
                e.Handled = True
                btnOk_Click(Nothing, Nothing)
        End Select

    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        Dim strErrMsg As String = ""
        Try
            'エラーチェック
            If ErrCheck(strErrMsg) < 0 Then Exit Try

            ' If SetMail fails, the form stays open and Finally shows the message. DialogResult.OK
            ' is set only after m_Mail has been updated.
            If SetMail(strErrMsg) < 0 Then
            Else
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                        & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "承認確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click

        ' Closes without touching m_Mail, so the values passed in stay as they were.
        Me.Close()

    End Sub

    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer
        'エラーチェック
        ErrCheck = -255
        Try

            PO_ErrMsg = ""

            ' The trimmed text is written back into the controls. The user sees it, and SetMail
            ' copies the recipient as trimmed here, since SetMail trims only Kenmei and Body
            ' itself.
            cboAtesaki.Text = Trim(cboAtesaki.Text)
            txtKenmei.Text = Trim(txtKenmei.Text)
            txtBody.Text = Trim(txtBody.Text)

            ' Each blank field raises a Yes/No prompt with No as the default. Declining stops at
            ' once with a -255 result. Accepting goes on to the next field. For example, a blank
            ' recipient and a blank subject that are both accepted give two prompts and a result
            ' of 0.
            If Trim(cboAtesaki.Text) = "" Then
                m_JikkouResult.Initialize()
                If MessageBox.Show("宛先が空白の場合はメールを送信しません" & vbCrLf &
                                   "よろしいですか？", "承認確認",
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                   MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                    m_JikkouResult.Result = enmJikkouResult.Cancel
                    Exit Try
                End If
            End If
            If Trim(txtKenmei.Text) = "" Then
                m_JikkouResult.Initialize()
                If MessageBox.Show("件名が空白ですがよろしいですか？", "承認確認",
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                   MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                    m_JikkouResult.Result = enmJikkouResult.Cancel
                    Exit Try
                End If
            End If
            If Trim(txtBody.Text) = "" Then
                m_JikkouResult.Initialize()
                If MessageBox.Show("本文が空白ですがよろしいですか？", "承認確認",
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                   MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                    m_JikkouResult.Result = enmJikkouResult.Cancel
                    Exit Try
                End If
            End If

            ErrCheck = 0
        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                        & st.GetFrame(0).GetMethod.Name
        End Try
    End Function

    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer

        InitControl = -255

        Try

            ' For any MailKbn other than Syanai, the combo is left as the designer built it.
            ' SetCombo_Tanto puts a non-empty Atesaki first, so index 0 selects it. With an empty
            ' Atesaki and False passed, no blank item is added and nothing is selected.
            Select Case m_Mail.MailKbn
                Case FKDef.genmMailKbn.Syanai
                    ' The return value is not checked, but any message left in PO_ErrMsg still
                    ' reaches the constructor, which shows it and sets Abort.
                    SetCombo_Tanto(False, PO_ErrMsg, cboAtesaki)
                    If m_Mail.Atesaki.Trim <> "" Then
                        cboAtesaki.SelectedIndex = 0
                    Else
                        cboAtesaki.SelectedIndex = -1
                    End If
            End Select

            cboDenNo.Text = m_Mail.DenNo
            lblTanNm.Text = m_Mail.TanNm

            txtKenmei.Text = m_Mail.Kenmei
            txtBody.Text = m_Mail.Body

            InitControl = 0
        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                        & st.GetFrame(0).GetMethod.Name
        End Try
    End Function

    Private Function SetMail(ByRef PO_ErrMsg As String) As Integer

        SetMail = -255

        Try
            With m_Mail
                ' Atesaki is copied as ErrCheck left it, already trimmed.
                .DenNo = cboDenNo.Text
                .TanNm = lblTanNm.Text
                .Atesaki = cboAtesaki.Text
                .Kenmei = txtKenmei.Text.Trim
                .Body = txtBody.Text.Trim
            End With

            SetMail = 0
        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                        & st.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' 担当者情報のコンボボックスに初期値をセットする
    ''' </summary>
    ''' <param name="PI_FirstBlank">先頭にブランクをセットする場合はTrue</param>
    Public Function SetCombo_Tanto(ByVal PI_FirstBlank As Boolean, ByRef PO_ErrMsg As String,
                                   ByVal ParamArray PO_CboBox() As Object) As Integer
        Dim Com01Err As Com01Def.Com01Err
        Dim SQL As String
        Dim CboBox As Ctl_GcColorCombo

        Dim dstTmp As DataSet = Nothing

        Dim Cnt As Integer
        Dim i As Integer

        SetCombo_Tanto = -255

        Try
            PO_ErrMsg = ""

            'コンボをクリアする時のためにブランクをセットしておく
            For i = 0 To UBound(PO_CboBox)
                ' Each combo is cleared and then given the current Atesaki as its first item. When
                ' Atesaki is empty, it gets a blank first item only if PI_FirstBlank is True.
                CboBox = PO_CboBox(i)
                CboBox.Items.Clear()
                If m_Mail.Atesaki.Trim <> "" Then
                    CboBox.AddList(m_Mail.Atesaki.Trim, "")
                Else
                    If PI_FirstBlank Then
                        CboBox.AddList("", "")
                    End If
                End If
            Next

            '取得したデータをコンボにセット
            SQL = ""
            ' Selects the non-empty MAIL values for the company in gstrKaiCd. Single quotes in the
            ' code are doubled so the value stays inside the string literal, e.g. ab'c becomes
            ' 'ab''c'.
            SQL += "SELECT"
            SQL += " A.MAIL "
            SQL += "FROM"
            SQL += " M29_TANTO AS A "
            SQL += "WHERE"
            SQL += " A.MAIL <> '' AND "
            SQL += " A.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            dstTmp = New DataSet

            Com01Err = gcnnMain.ExecuteAdapter(SQL, dstTmp, "")
            ' A negative result means the read failed, and the function returns -255. Inv means no
            ' rows, and it returns 15 with a message. Callers that test only for < 0 treat 15 as
            ' success. In both cases the combos keep only the item added above.
            If Com01Err < 0 Then
                PO_ErrMsg = "担当者マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf Com01Err = Com01Def.Com01Err.Inv Then
                SetCombo_Tanto = 15
                PO_ErrMsg = "担当者マスタにデータが登録されていません。"
                Exit Try
            End If

            For i = 0 To UBound(PO_CboBox)
                CboBox = PO_CboBox(i)

                For Cnt = 0 To dstTmp.Tables(0).Rows.Count - 1
                    ' Blank addresses are skipped, and so is the current Atesaki, which is already
                    ' the first item. Duplicates between rows are kept. Example: with Atesaki
                    ' "x@y" and rows "x@y", " ", "z@w", the items become x@y and z@w.
                    If dstTmp.Tables(0).Rows(Cnt).Item("MAIL").ToString.Trim <> "" And
                        dstTmp.Tables(0).Rows(Cnt).Item("MAIL").ToString.Trim <> m_Mail.Atesaki.Trim Then
                        CboBox.AddList(dstTmp.Tables(0).Rows(Cnt).Item("MAIL").ToString.Trim, "")
                    End If
                Next
            Next

            SetCombo_Tanto = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                        & st.GetFrame(0).GetMethod.Name
        Finally
            Try
                ' The DataSet is disposed whether or not the query ran. Errors from Dispose are
                ' swallowed so they cannot replace the result or message already set.
                If Not dstTmp Is Nothing Then dstTmp.Dispose()
            Catch ex As Exception
            End Try
        End Try
    End Function
End Class
