' Drives the settings form's page switching, the accounting-software choice, the explanation
' label, the FAQ link and the operation log. Three radio buttons share one handler that shows one
' of three panels, highlights its button and moves focus into that page. Pressing the tilde key in
' the accounting-software combo makes it editable and reveals the third page's button. The FAQ
' link text is rebuilt whenever the version or user box changes, and clicking it opens that text.
' Opedetail turns a list of change entries into operation-log lines, grouped or one per entry
' depending on the category number.
Partial Public Class FRM_C15_001
    Inherits MiteRio.FRM_COM01_001

    ' 定義体
    Private Enum MyMode
        InitErr
        Init
        Kakutei
    End Enum

    ''' <summary>
    ''' ColEnd takes the value 8, the number of members before it; KeyNm (1) and Caption (5) match
    ''' the column indexes ShowSetumei reads.
    ''' </summary>
    Public Enum enmCol
        UnyoKey
        KeyNm
        UnyoVal
        UnyoValHyoji
        UnyoValNew
        Caption
        HenkoOk
        HyojiOk
        ColEnd
    End Enum

    ' クラス内変数定義

    '---------------------------------------------------------------------------
    ' 機能　 : ボタンに合わせて、パネルの表示を切り替える
    '
    ' 返り値 : なし
    '
    ' 機能説明: DEFAULTページ(RadioButton1)、会計ソフトページ(RadioButton2)、表示項目ページ(RadioButton3)のいずれかの場合に、
    '           ・選択されたボタンを色反転、
    '           ・選択されたパネル(ページ)を表示、
    '           ・フォーカス設定
    '
    ' 備　考 :
    '---------------------------------------------------------------------------
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged
        ' All three buttons' CheckedChanged events land here, including the uncheck of the
        ' previous button; each pass sets all three panels and colors, so firing twice gives the
        ' same result.
        If RadioButton1.Checked Then
            pnlDefault.Visible = True
            RadioButton1.BackColor = m_colorSelected
            pnlKaikei.Visible = False
            RadioButton2.BackColor = gcolorButtonBack
            pnlHyoji.Visible = False
            RadioButton3.BackColor = gcolorButtonBack

            ActiveControl = spdMain
        ElseIf RadioButton2.Checked Then
            pnlDefault.Visible = False
            RadioButton1.BackColor = gcolorButtonBack
            pnlKaikei.Visible = True
            RadioButton2.BackColor = m_colorSelected
            pnlHyoji.Visible = False
            RadioButton3.BackColor = gcolorButtonBack

            ActiveControl = cboKAIKEI_SOFT
        Else
            pnlDefault.Visible = False
            RadioButton1.BackColor = gcolorButtonBack
            pnlKaikei.Visible = False
            RadioButton2.BackColor = gcolorButtonBack
            pnlHyoji.Visible = True
            RadioButton3.BackColor = m_colorSelected

            ActiveControl = spdHyoji
        End If
    End Sub

    '---------------------------------------------------------------------------
    ' 機能　 : コンボボックスのキー入力時処理
    '
    ' 返り値 : なし
    '
    ' 機能説明: [`]キーが押された場合、コンボボックスのReadOnlyを解除し、
    '           表示項目ページのボタンを表示する
    '
    ' 備　考 :
    '---------------------------------------------------------------------------
    Private Sub cboKAIKEI_SOFT_KeyDown(sender As Object, e As KeyEventArgs) Handles cboKAIKEI_SOFT.KeyDown
        If e.KeyCode = Keys.Oemtilde Then
            cboKAIKEI_SOFT.ReadOnly = False

            '表示項目ページのボタンを表示
            RadioButton3.Visible = True
        End If
    End Sub

    '---------------------------------------------------------------------------
    ' 機能　 : 会計ソフト選択時の表示切替
    '
    ' 返り値 : なし
    '
    ' 機能説明: コンボボックスの選択に合わせて、奉行i用の設定の表示を切り替える
    '
    ' 備　考 :
    '---------------------------------------------------------------------------
    Private Sub cboKAIKEI_SOFT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboKAIKEI_SOFT.SelectedIndexChanged
        ' The selected item's Tag must hold a value convertible to Integer that maps onto
        ' genmKaikeiSoft.
        Dim enmKaikei As FKDef.genmKaikeiSoft = CType(CInt(cboKAIKEI_SOFT.SelectedItem.Tag), FKDef.genmKaikeiSoft)

        ' Only Bugyo_i shows the group, with pnlBugyoI visible and pnlBugyo21 hidden; any other
        ' choice hides the whole group and leaves both panels as they were.
        If enmKaikei = FKDef.genmKaikeiSoft.Bugyo_i Then
            grpBugyo.Visible = True

            pnlBugyo21.Visible = False
            pnlBugyoI.Visible = True
        Else
            grpBugyo.Visible = False
        End If
    End Sub

    Private Sub ShowSetumei(PI_Row As Integer, PI_Col As Integer)
        ' Builds "【name】text" from columns 1 and 5 of the given row, for example 【A】B.
        lblSetumei.Text = "【" & spdMain.ActiveSheet.Cells(PI_Row, 1).Text & "】" & spdMain.ActiveSheet.Cells(PI_Row, 5).Text
    End Sub

    Private Sub txtFAQ_VerNo_TextChanged(sender As Object, e As EventArgs) Handles txtFAQ_UserId.TextChanged, txtFAQ_VerNo.TextChanged
        lblFAQ_Url.Text = FK01.GetFAQ_Url(txtFAQ_VerNo.Text, txtFAQ_UserId.Text)
    End Sub

    Private Sub lblFAQ_Url_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblFAQ_Url.LinkClicked
        Dim wMessage As String = ""

        Try
            System.Diagnostics.Process.Start(lblFAQ_Url.Text)

        Catch ex As Exception
            ' Frame 0 is this handler, so the message ends with its class and method name.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            wMessage = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name

        Finally
            ' The message box appears only when the Catch filled in the message, so a successful
            ' start shows nothing.
            If wMessage <> "" Then
                MessageBox.Show(wMessage, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' The list is emptied in category 1, and because List is a reference type the caller sees it
    ''' emptied; any exception ends the method without a message.
    ''' </summary>
    Private Sub Opedetail(ByVal PI_list As List(Of String), ByVal PI_Kbn As Integer)
        Dim wOpedtl As String = ""
        Dim wI As Integer = 0

        Try
            If PI_Kbn = 1 Then
                ' Each pass logs up to seven entries joined by ", ", then removes them. With ten
                ' entries, the first line holds entries 0–6; on the second pass the loop stops at
                ' index 2, since that is Count - 1, and the last three are removed.
                Do
                    wOpedtl = "導入/規定値設定: "
                    For wI = 0 To 6
                        wOpedtl = wOpedtl & PI_list(wI)
                        ' No separator after the last available entry or after the seventh one.
                        If wI <> PI_list.Count - 1 And wI <> 6 Then
                            wOpedtl = wOpedtl & ", "
                        Else
                            Exit For
                        End If
                    Next
                    If PI_list.Count >= 7 Then
                        PI_list.RemoveRange(0, 7)
                    Else
                        PI_list.RemoveRange(0, PI_list.Count)
                    End If
                    FK01_WriteOpeLog("更新", wOpedtl)
                Loop Until PI_list.Count = 0

            ElseIf PI_Kbn = 2 Then
                wOpedtl = "会計連動: "
                ' Each entry is logged on its own line, without grouping.
                For wI = 0 To PI_list.Count - 1
                    FK01_WriteOpeLog("更新", PI_list.Item(wI))
                Next

            Else
                wOpedtl = "オプション: "
                For wI = 0 To PI_list.Count - 1
                    FK01_WriteOpeLog("更新", PI_list.Item(wI))
                Next

            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
