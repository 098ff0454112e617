''' <summary>
''' [FRM_M29_004]     複写先の担当者選択
''' </summary>
Public Class FRM_M29_004

    ''' <summary>
    ''' Filled in by the caller before the form is shown; m_CopyTanCd is reset to "" in the
    ''' constructor and stays "" unless btnOK_Click passes every check, so an empty value after the
    ''' form closes means nothing was chosen.
    ''' </summary>
    Public m_SrcTanCd As String         '複写元の担当者コード
    Public m_SrcTanNm As String         '複写元の担当者名称
    Public m_CopyTanCd As String        '複写先の担当者コード
    Public m_CopyTanNm As String        '複写先の担当者名称

    ''' <summary>
    ''' Codes of the copy source's level 1 and level 2 approvers and substitutes; a target equal to
    ''' any of them is rejected, and a Nothing value never matches because the entered code is
    ''' already known to be non-empty.
    ''' </summary>
    Public m_SrcFirstAppproverMain As String
    Public m_SrcFirstAppproverSub As String
    Public m_SrcEndAppproverMain As String
    Public m_SrcEndAppproverSub As String

    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナーで必要です。
        InitializeComponent()

        '初期化
        txtTanCd.Text = ""              '担当者コード
        lblTanNm.Text = ""              '担当者名称

        '担当者コードの状態遷移
        txtTanCd.CdCheck()

        'プロパティのメンバー初期化
        Me.m_CopyTanCd = ""
    End Sub

    ' フォーム キーダウンイベント
    Private Sub FRM_M30_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode

            Case Keys.Escape    'Esc

                ' Closing here leaves m_CopyTanCd as "".
                e.Handled = True
                Me.Close()
                Exit Select

            Case Keys.Enter     'Enter

                ' Enter only moves focus from the code box to OK and is not marked handled; other
                ' controls get no special handling.
                Select Case Me.ActiveControl.Name

                    Case "txtTanCd"     '担当者コード
                        Me.ActiveControl = btnOK
                        Exit Select

                End Select

            Case Keys.F5        'F5

                e.Handled = True
                ' F5 runs the same validation as clicking OK; the handler ignores its arguments,
                ' so passing Nothing is harmless.
                btnOK_Click(Nothing, Nothing)
                Exit Select

        End Select
    End Sub

    ''' <summary>
    ''' OKボタンクリックイベント
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        '担当者が選択されていない場合
        If (txtTanCd.Text = "") Then
            ' The empty check comes first, so the later equality checks always compare a real
            ' code.
            MessageBox.Show("複写先の担当者コードを指定してください", MDL_M29_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK)
            Exit Sub
        End If

        '自分自身には複写できない
        If m_SrcTanCd = txtTanCd.Text Then
            MessageBox.Show("複写元と同じ担当者は指定できません", MDL_M29_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK)
            Exit Sub
        End If

        '既に複写元に設定されている担当者には複写できない
        If m_SrcFirstAppproverMain = txtTanCd.Text Then
            MessageBox.Show("この複写先の担当者は" & vbCrLf & _
                            "承認レベル1の承認者に設定されています", MDL_M29_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK)
            Exit Sub
        End If
        If m_SrcFirstAppproverSub = txtTanCd.Text Then
            MessageBox.Show("この複写先の担当者は" & vbCrLf & _
                            "承認レベル1の代理承認者に設定されています", MDL_M29_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK)
            Exit Sub
        End If
        If m_SrcEndAppproverMain = txtTanCd.Text Then
            MessageBox.Show("この複写先の担当者は" & vbCrLf & _
                            "承認レベル2の承認者に設定されています", MDL_M29_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK)
            Exit Sub
        End If
        If m_SrcEndAppproverSub = txtTanCd.Text Then
            MessageBox.Show("この複写先の担当者は" & vbCrLf & _
                            "承認レベル2の代理承認者に設定されています", MDL_M29_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK)
            Exit Sub
        End If

        ' Reached only when every check passes, and the result is handed back only here.
        m_CopyTanCd = txtTanCd.Text '複写先に選択された担当者コード
        m_CopyTanNm = lblTanNm.Text

        '処理終了
        Me.Close()
    End Sub

End Class
