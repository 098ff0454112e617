Imports System.ComponentModel
Imports FarPoint.Win.Spread
Imports ADODB
Imports Microsoft.Office.Interop
Imports System.Reflection
Imports FarPoint.Win.Spread.CellType


Partial Public Class frmSysMenu
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns "" until the success path assigns 0, which becomes "0" because the function returns
    ''' String. The Catch path leaves "", so a caller can tell success from failure only by
    ''' comparing with "0".
    ''' </summary>
    Public Function TsutiKousin() As String
        ' Passed to SyouninTsuti and then read to decide whether btnInfo and the panel are shown
        ' for approval notices.
        Dim blnTsutiArri As Boolean

        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      通知表示
        '返り値    処理結果
        '機能説明  承認履歴を含めて表示する通知を表示する
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
        Const THIS_PROCEDURE_NAME As String = "TsutiKousin" '自身のプロシージャ名(DEBUG用)
        TsutiKousin = ""
        Dim strMsg As String = ""   'エラーメッセージ
        Const FUNCTION_RETURN_SUCCESS As Integer = 0 '関数戻り値(成功)
        Const FUNCTION_RETURN_FALSE As Integer = -255 '関数戻り値(失敗)
        Dim intRtn As Integer = -255
        ' Set True when approval notices exist or when at least one Info.txt line is shown; only
        ' this flag decides whether pnlInfo is expanded at exitsubsyori.
        Dim blnInfoDisp As Boolean = False
        Try
            'パネル配置位置
            Dim pnlLoc As New Point(4, 8)
            ' Removes the labels from any earlier call, so calling this again (as
            ' menuItemKaisya_Click does) rebuilds the list instead of stacking duplicates.
            pnlInfoMain.Controls.Clear()
            ' Approval notices are skipped when the approval option is Nasi or all five document
            ' approval flags are SiyoOff. In that case btnInfo is hidden and blnInfoDisp stays
            ' False until an Info.txt line turns it on.
            If FK01.gunySYOUNIN_OPTION = genmSyouninOption.Nasi _
                Or (FK01.gunyMIT_APPROVAL_DENPYO = genmSiyoKbn.SiyoOff _
                And FK01.gunyJYU_APPROVAL_DENPYO = genmSiyoKbn.SiyoOff _
                And FK01.gunyURI_APPROVAL_DENPYO = genmSiyoKbn.SiyoOff _
                And FK01.gunyHTU_APPROVAL_DENPYO = genmSiyoKbn.SiyoOff _
                And FK01.gunySIR_APPROVAL_DENPYO = genmSiyoKbn.SiyoOff) Then
                btnInfo.Visible = False

            Else
                ' The Info.txt labels below are placed starting from pnlLoc as it stands after
                ' this call.
                Call SyouninTsuti(pnlLoc, blnTsutiArri)
                btnInfo.Visible = blnTsutiArri
                blnInfoDisp = blnTsutiArri
            End If
            Dim strInfo As String() = Nothing
            Try
                ' The file is read as code page 932 (Shift_JIS) from FK01.gstrDirNm. Any read
                ' error is swallowed and leaves strInfo Nothing, so approval notices alone can
                ' still open the panel.
                strInfo = IO.File.ReadAllLines(FK01.gstrDirNm & "\Info.txt", System.Text.Encoding.GetEncoding(932))
            Catch ex As Exception

            End Try
            If strInfo Is Nothing Then
                ' Jumps past the loop straight to the panel resize, so the approval result is
                ' still applied when Info.txt is absent.
                GoTo exitsubsyori
            End If

            Dim strRow As String()
            ' Each line must have at least six tab-separated fields: 1 title, 2 date, 3 second
            ' line, 4 body, 5 link target. A shorter line raises an exception that the outer Catch
            ' handles, which ends the loop and skips the panel resize.
            For i As Integer = 0 To strInfo.Length - 1
                strRow = strInfo(i).Split(vbTab)
                ' Only lines whose column-2 date, parsed as slash Y/M/D, is later than the current
                ' time become labels. Expired lines are skipped but still use up an index i.
                If Com06.Com06_ToDate(strRow(2), Com06.DATESTR_TYPE.SLASH_YMD) > Now Then
                    '通知数だけコントロール追加
                    InfoLinkLabel = New LinkLabel
                    ' The name uses the line index, so names stay unique even when earlier lines
                    ' were skipped.
                    InfoLinkLabel.Name = "LinkLabel" & i
                    InfoLinkLabel.Text = "■" & strRow(1) & vbCrLf & strRow(3) & vbCrLf & strRow(4)
                    InfoLinkLabel.AutoSize = False
                    InfoLinkLabel.Tag = strRow(5)
                    InfoLinkLabel.LinkBehavior = LinkBehavior.HoverUnderline
                    '内容ない場合は、ラインを非表示
                    If strRow(4) = "" Then
                        ' With an empty link area and black text the label reads as plain text.
                        ' The Click handler added below is still attached, so a non-empty Tag
                        ' still opens on click.
                        InfoLinkLabel.LinkArea = New LinkArea(0, 0)
                        InfoLinkLabel.ForeColor = Color.Black
                        InfoLinkLabel.LinkBehavior = LinkBehavior.NeverUnderline
                    Else
                        InfoLinkLabel.LinkBehavior = LinkBehavior.HoverUnderline
                    End If
                    '行数計算(30桁折り返し)
                    Dim tateLines As Integer = Math.Ceiling(SearchByte(strRow(4)) / 30)
                    '備考作成列は２行固定を加算
                    tateLines = (tateLines + 2) * 12
                    ' Worked example: if SearchByte gives 65, Ceiling(65/30)=3, and (3+2)*12=60,
                    ' so the label is 185 by 60 px. The extra 2 covers the title and second line
                    ' at 12 px per line.
                    InfoLinkLabel.Size = New System.Drawing.Size(185, tateLines)
                    InfoLinkLabel.Location = pnlLoc
                    pnlInfoMain.Controls.Add(InfoLinkLabel)
                    blnInfoDisp = True
                    Dim usedSize As Size = InfoLinkLabel.Size
                    Dim usedLoc As Point = InfoLinkLabel.Location
                    ' Next label starts 10 px below this one's bottom edge, e.g. Y=8 with height
                    ' 60 gives the next Y=78.
                    Dim newY As Integer = usedLoc.Y + usedSize.Height + 10
                    pnlLoc = New Point(4, newY)
                    ' Each label gets its own handler; labels cleared at the top of a later call
                    ' take theirs with them out of the panel.
                    AddHandler InfoLinkLabel.Click, AddressOf InfoLinkLabel_Click
                End If
            Next
' Reached after the loop and also straight from the missing-file jump.
exitsubsyori:
            If blnInfoDisp = True Then
                ' Width is added to the form only when the panel goes from hidden to visible, so
                ' repeated calls do not keep growing the form. Nothing here hides the panel or
                ' shrinks the form when there is nothing to show.
                If pnlInfo.Visible = False Then
                    pnlInfo.Width = C_npnlInfoWidth
                    Me.Width = Me.Width + C_npnlInfoWidth
                    pnlInfo.Visible = True
                End If
            End If
            '****************************************************************************************
            TsutiKousin = FUNCTION_RETURN_SUCCESS
            Exit Function

        Catch ex As Exception
            ' Frame 0 is this method, so the message names frmSysMenu and TsutiKousin.
            Dim st As New StackFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Opens the column-5 target stored in the clicked label's Tag by passing it to Process.Start.
    ''' An empty Tag does nothing. LinkVisited is set before the start, so the link shows as visited
    ''' even if the start throws. Unlike the other handlers, the error text here adds a line asking
    ''' the user to contact the administrator.
    ''' </summary>
    Private Sub InfoLinkLabel_Click(sender As Object, e As EventArgs)
        Dim strMsg As String = ""
        Try
            Dim l = DirectCast(sender, LinkLabel)
            Dim url As String = l.Tag
            If url <> "" Then
                l.LinkVisited = True
                System.Diagnostics.Process.Start(url)
            End If
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strMsg = ex.Message & vbCrLf & "管理者に連絡してください" & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' One handler serves eight main menu buttons. The clicked button is found by Name among
    ''' pnlflowMenu's controls and drawn dark blue, and every other control there is reset to
    ''' SteelBlue. The tab pages of tabMenu and TabTyouhyou are then matched against the button's
    ''' Tag.
    ''' </summary>
    Private Sub btnMenuUri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMenuUri.Click, btnMenuSir.Click, btnMenuZai.Click, btnMenuKai.Click, btnMenuMst.Click, btnMenuRireki.Click, btnMenuSys.Click, btnMenuBtoB.Click

        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      メインメニュー印のボタンクリックイベント
        '機能説明  ボタンの色を処理行にセットして、処理トップ番号とサブ番号をセットしてタブを移動する
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
        Const THIS_PROCEDURE_NAME As String = "btnMenuUri_Click" '自身のプロシージャ名(DEBUG用)

        '****************************************************************************************

        Dim strMsg As String = ""   'エラーメッセージ
        Const FUNCTION_RETURN_SUCCESS As Integer = 0 '関数戻り値(成功)
        Const FUNCTION_RETURN_FALSE As Integer = -1 '関数戻り値(失敗)
        Dim intRtn As Integer = -1

        Dim toptab As Integer = -1
        Dim subtab As Integer = -1

        Try

            'カーソルセット
            Dim btn As System.Windows.Forms.Button = sender
            For Each ctl As Control In pnlflowMenu.Controls
                If btn.Name = ctl.Name Then
                    ctl.BackColor = Color.FromArgb(40, 74, 102)
                Else
                    ctl.BackColor = Color.SteelBlue
                End If

            Next
            'タブセット
            For i As Integer = 0 To tabMenu.TabCount - 1

                ' CStr(Nothing) is "", so a button without a Tag matches the first page that has
                ' no Tag. When several pages share a Tag, the last one wins.
                If CStr(btn.Tag) = CStr(tabMenu.TabPages(i).Tag) Then
                    toptab = i
                End If

            Next
            For i As Integer = 0 To TabTyouhyou.TabCount - 1

                If CStr(btn.Tag) = CStr(TabTyouhyou.TabPages(i).Tag) Then
                    subtab = i
                End If

            Next
            ' -1 means no page matched, and the current selection is left unchanged.
            If toptab <> -1 Then
                tabMenu.SelectedTab = tabMenu.TabPages(toptab)
            End If
            If subtab <> -1 Then
                TabTyouhyou.SelectedTab = TabTyouhyou.TabPages(subtab)
            End If
            '****************************************************************************************
            Exit Sub

        Catch ex As Exception
            Dim st As New StackFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Runs on the BackgroundWorker thread. Terminal "AS01" returns after 50 ms without polling.
    ''' Otherwise ReadPgHandle is polled for mstrPgid every 100 ms: 0 stops, 15 retries, and any
    ''' other code leaves at once. strMsg is passed to it, and whatever strMsg holds on exit is
    ''' shown by the Finally.
    ''' </summary>
    Private Sub bgWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork
        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      初期画面起動中なのを確認
        '返り値    
        '機能説明  
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
        Const THIS_PROCEDURE_NAME As String = "bgWorker_DoWork" '自身のプロシージャ名(DEBUG用)
        Dim strMsg As String = ""   'エラーメッセージ

        Const FUNCTION_RETURN_SUCCESS As Integer = 0 '関数戻り値(成功)
        Const FUNCTION_RETURN_FALSE As Integer = -255 '関数戻り値(失敗)
        Try
            ' e.Result stays -255 on every path, and RunWorkerCompleted does not read it.
            e.Result = -255
            Dim retsts As Integer = -255
            If FK01.gstrTanmatu = "AS01" Then
                Threading.Thread.Sleep(50)
                Exit Sub
            End If
            Dim i = 0
            Do
                Threading.Thread.Sleep(100)
                retsts = ReadPgHandle(mstrPgid, strMsg)
                Select Case retsts
                    Case 0
                        Exit Do
                    Case 15
                        i = i + 1
                        ' Gives up after 201 results of 15, about 20 seconds of sleeps plus the
                        ' time of the calls.
                        If i > 200 Then
                            Exit Do
                        End If
                    Case Else
                        Exit Sub
                End Select
            Loop



        Catch ex As Exception
            Dim st As New StackFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub bgWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorker.ProgressChanged
        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      バックグラウンドプロセスの進捗報告機能(今回未使用)
        '返り値    
        '機能説明  
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
    End Sub

    ''' <summary>
    ''' Runs once DoWork has returned by any path. It re-enables the form, restores the default
    ''' cursor and ends the Ani_ProgressRev1 display. The Try is empty, so strMsg stays "" and no
    ''' message is shown.
    ''' </summary>
    Private Sub bgWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted
        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      バックグラウンドプロセスの終了完了機能
        '返り値    
        '機能説明  
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
        Const THIS_PROCEDURE_NAME As String = "bgWorker_RunWorkerCompleted" '自身のプロシージャ名(DEBUG用)
        Dim strMsg As String = ""   'エラーメッセージ

        Const FUNCTION_RETURN_SUCCESS As Integer = 0 '関数戻り値(成功)
        Const FUNCTION_RETURN_FALSE As Integer = -255 '関数戻り値(失敗)
        Try
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try
    End Sub
    ''' <summary>
    ''' Walks the drop-down tree depth first and hides items by their Tag code. Children are visited
    ''' before the item's own check. It only ever sets Visible False and never shows an item again.
    ''' An exception in a nested call shows its own message and returns -255, which the parent
    ''' ignores before continuing with its next item.
    ''' </summary>
    Private Function SetSyoriToolStrip(ByVal targetMenuItem As ToolStripMenuItem) As Integer
        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      登録メインメニュー
        '返り値    
        '機能説明  
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
        SetSyoriToolStrip = -255
        Dim strMsg As String = ""   'エラーメッセージ

        Const FUNCTION_RETURN_SUCCESS As Integer = 0 '関数戻り値(成功)
        Const FUNCTION_RETURN_FALSE As Integer = -255 '関数戻り値(失敗)
        Try
            For i As Integer = 0 To targetMenuItem.DropDownItems.Count - 1
                ' The exact type name is compared, so separators, other item types and any
                ' subclass of ToolStripMenuItem are skipped and not descended into.
                If targetMenuItem.DropDownItems(i).GetType().Name = "ToolStripMenuItem" Then
                    Dim childItem As ToolStripMenuItem
                    childItem = CType(targetMenuItem.DropDownItems(i), ToolStripMenuItem)
                    If childItem.DropDownItems.Count <> 0 Then '再帰的に自身を呼び出し
                        Call SetSyoriToolStrip(childItem)
                    End If
                    If childItem.Tag IsNot Nothing Then
                        Dim selectCode As String = childItem.Tag.ToString

                        ' When the unpaid-option flag is off, codes listed in m_mihaPgID are
                        ' hidden; in the same way, m_gaikokuPgID codes are hidden when
                        ' gunyGAIKOKU_RIYO is off. An item hidden by either list stays hidden.
                        If gunyMIHARAI_OPTION = False Then
                            If m_mihaPgID.Contains(selectCode) Then
                                childItem.Visible = False
                            End If
                        End If
                        If gunyGAIKOKU_RIYO = False Then
                            If m_gaikokuPgID.Contains(selectCode) Then
                                childItem.Visible = False
                            End If
                        End If


                    End If
                End If
            Next
            SetSyoriToolStrip = FUNCTION_RETURN_SUCCESS
            Exit Function

        Catch ex As Exception
            Dim st As New StackFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    '基本的に上のをコピペ
    '機能説明を変え、枝番を非表示にしたメニュー高速化
    Private Function SetSyoriToolStrip_other(ByVal targetMenuItem As ToolStripMenuItem) As Integer
        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      登録メインメニュー
        '返り値    
        '機能説明  
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
        SetSyoriToolStrip_other = -255
        ' Hides items of this one level by their exact Text, based on the DB server kind; it
        ' always returns 0 unless an exception occurs.
        Dim strMsg As String = ""   'エラーメッセージ

        Const FUNCTION_RETURN_SUCCESS As Integer = 0 '関数戻り値(成功)
        Const FUNCTION_RETURN_FALSE As Integer = -255 '関数戻り値(失敗)
        Try
            For i As Integer = 0 To targetMenuItem.DropDownItems.Count - 1
                If targetMenuItem.DropDownItems(i).GetType().Name = "ToolStripMenuItem" Then
                    Dim childItem As ToolStripMenuItem
                    childItem = CType(targetMenuItem.DropDownItems(i), ToolStripMenuItem)
                    If childItem.DropDownItems.Count <> 0 Then '再帰的に自身を呼び出し
                        ' Nested submenus go through SetSyoriToolStrip, so they get the tag-code
                        ' filtering and not the text rules below, which apply only to the direct
                        ' children of targetMenuItem.
                        Call SetSyoriToolStrip(childItem)
                    End If

                    '常に表示しない項目
                    If childItem.Text = "ライセンス追加・延長" Then
                        If FK01.gcnnMain.m_DBServerFl <> genmDBServerFl.Self Then
                            childItem.Visible = False
                        End If
                    End If
                    If childItem.Text = "自動更新設定(&J)" Then
                        If FK01.gcnnMain.m_DBServerFl = genmDBServerFl.Self Then
                            childItem.Visible = False
                        End If
                    End If
                    If childItem.Text = "リモート保守ソフト" Then
                        If FK01.gcnnMain.m_DBServerFl = genmDBServerFl.Self Then
                            childItem.Visible = False
                        End If
                    End If
                End If
            Next
            SetSyoriToolStrip_other = FUNCTION_RETURN_SUCCESS
            Exit Function

        Catch ex As Exception
            Dim st As New StackFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Opens company settings only when no other screen is showing. FK01_FncCheckHyojiPG with an
    ''' empty id gives a negative code on error, which shows strMsg as an error, and 15 when screens
    ''' are open, which shows a warning. After the modal dialog closes, the caption, option info,
    ''' button visibility, notices, process buttons and status strip are refreshed in that order.
    ''' </summary>
    Private Sub menuItemKaisya_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemKaisya.Click
        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      会社設定を起動
        '返り値    
        '機能説明  
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
        Const THIS_PROCEDURE_NAME As String = "menuItemKaisya_Click" '自身のプロシージャ名(DEBUG用)
        Dim strMsg As String = ""   'エラーメッセージ

        Const FUNCTION_RETURN_SUCCESS As Integer = 0 '関数戻り値(成功)
        Const FUNCTION_RETURN_FALSE As Integer = -255 '関数戻り値(失敗)
        Dim intRtn As Integer
        Dim ObjhWnd As IntPtr = Nothing
        Try
            'イニシャル画面での起動チェック
            intRtn = FK01.FK01_FncCheckHyojiPG("", ObjhWnd, strMsg)
            If intRtn < FUNCTION_RETURN_SUCCESS Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            '既に起動しているかをチェック
            If intRtn = 15 Then 'イニシャル画面と同じなら
                MessageBox.Show("表示中の画面があります。" & vbCrLf & "先に全ての画面を閉じてください。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim frmKaisyaSetForm As New frmKaisyaSet()
            frmKaisyaSetForm.ShowDialog()
            frmKaisyaSetForm.Dispose()

            '表題を変更
            Me.Text = "メインメニュー    " & FK01.gstrFormCaption

            '運用情報取得
            intRtn = FK01_GetUnyoInfoComm(strMsg)
            ' On failure the rest of the refresh is skipped; the Finally shows strMsg only if it
            ' is non-empty.
            If intRtn < 0 Then Exit Sub

            If FK01.gunyKAIKEI_SOFT = 0 Then
                btnMenuKai.Visible = False
            Else
                btnMenuKai.Visible = True
            End If

            If FK01.gunyBTOB_OPTION = 0 Then
                btnMenuBtoB.Visible = False
            Else
                btnMenuBtoB.Visible = True
            End If


            ' The return value is ignored; TsutiKousin shows its own errors.
            Call TsutiKousin()


            '処理ボタン設定
            intRtn = SetSyoriBtn(strMsg)
            If intRtn < FUNCTION_RETURN_SUCCESS Then Exit Sub

            ' The status text is built in three steps: connection kind here, then login user, then
            ' the version file name with every ".txt" removed.
            If FK01.gcnnMain.m_DBServerFl = Com01Def.genmDBServerFl.Cloud Then
                Me.stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " & FK01.gstrTanmatuName & "  /Connection : SQL Azure"
            ElseIf FK01.gcnnMain.m_DBServerFl = Com01Def.genmDBServerFl.Self Then
                Me.stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " & FK01.gstrTanmatuName & "  /Connection : SQL Azure(Self)"
            Else
                Me.stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " & FK01.gstrTanmatuName & "  /Connection : LAN"
            End If

            Me.stlblTanmatu.Text = Me.stlblTanmatu.Text & "  /ﾛｸﾞｲﾝ ： " & FK01.gstrInpMan & " " & MDL_Main.m_InpManNm

            Me.stlblTanmatu.Text = Me.stlblTanmatu.Text & "  / " & m_VerChkFileNm.Replace(".txt", "")

        Catch ex As Exception
            Dim st As New StackFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Colors whichever button raises it: mint green while enabled, Silver while disabled. The
    ''' sender is assumed to be a Button, and there is no Try here.
    ''' </summary>
    Private Sub btnSyori0_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      ボタンの有効状態が変更時の色変更処理
        '返り値    なし
        '機能説明  処理ボタンの色は、有効、無効で色をかえる
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
        Dim btn As System.Windows.Forms.Button = sender

        '有効 無効で色を変更する
        If btn.Enabled = True Then
            btn.BackColor = Color.FromArgb(153, 221, 187)
        Else
            btn.BackColor = Color.Silver
        End If
    End Sub

    ''' <summary>
    ''' Writes an operation log entry before opening the terminal status dialog modally and disposes
    ''' it once it closes.
    ''' </summary>
    Private Sub menuItemTanmatu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemTanmatu.Click
        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      端末状況表示元を起動
        '返り値    
        '機能説明  
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
        Const THIS_PROCEDURE_NAME As String = "menuItemTanmatu_Click" '自身のプロシージャ名(DEBUG用)
        Dim strMsg As String = ""   'エラーメッセージ

        Const FUNCTION_RETURN_SUCCESS As Integer = 0 '関数戻り値(成功)
        Const FUNCTION_RETURN_FALSE As Integer = -255 '関数戻り値(失敗)
        Try
            FK01.FK01_WriteOpeLog("起動", "端末稼働状況表示")
            Dim frmTanmatuStateForm As New frmTanmatuState()
            frmTanmatuStateForm.ShowDialog()
            frmTanmatuStateForm.Dispose()

        Catch ex As Exception
            Dim st As New StackFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for auto update: log, modal dialog, dispose.
    ''' </summary>
    Private Sub menuItemAutoUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemAutoUpdate.Click
        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      自動更新設定を起動
        '返り値    
        '機能説明  
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
        Const THIS_PROCEDURE_NAME As String = "menuItemAutoUpdate_Click" '自身のプロシージャ名(DEBUG用)
        Dim strMsg As String = ""   'エラーメッセージ

        Const FUNCTION_RETURN_SUCCESS As Integer = 0 '関数戻り値(成功)
        Const FUNCTION_RETURN_FALSE As Integer = -255 '関数戻り値(失敗)
        Try
            '↓ジャンル少ないのでウィンドウ表示に変更
            FK01.FK01_WriteOpeLog("起動", "自動更新設定")
            Dim frmAutoUpdateForm As New frmAutoUpdate()
            frmAutoUpdateForm.ShowDialog()
            frmAutoUpdateForm.Dispose()

        Catch ex As Exception
            Dim st As New StackFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the path to FkHb_C02.exe under FK01.gstrExeDirNm with Com05_PathBuild and starts it.
    ''' Process.Start returns Nothing when no new process is started, which is reported as a launch
    ''' failure. strMsg is still "" at that point, so the message is only the failure text.
    ''' </summary>
    Private Sub menuItemLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemLicense.Click
        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      ライセンス追加処理
        '返り値    
        '機能説明  
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
        Const THIS_PROCEDURE_NAME As String = "menuItemLicense_Click" '自身のプロシージャ名(DEBUG用)
        Dim strMsg As String = ""   'エラーメッセージ

        Const FUNCTION_RETURN_SUCCESS As Integer = 0 '関数戻り値(成功)
        Const FUNCTION_RETURN_FALSE As Integer = -255 '関数戻り値(失敗)
        Try
            Dim retPath As String = "" '実行ファイルパス
            Dim targetPGNm As String = "FkHb_C02.exe"
            Call Com05_PathBuild(FK01.gstrExeDirNm, targetPGNm, retPath)

            Dim retobj As System.Diagnostics.Process = System.Diagnostics.Process.Start(retPath)
            If retobj Is Nothing Then
                strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg
            End If

        Catch ex As Exception
            Dim st As New StackFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Launches the company data creation program and waits briefly for it to register. The form is
    ''' disabled with a wait cursor first, and the Finally restores both on every exit, including
    ''' the early Exit Sub paths.
    ''' </summary>
    Private Sub menuItemInsKaisya_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemInsKaisya.Click
        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      会社データ作成処理
        '返り値    
        '機能説明  
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
        Const THIS_PROCEDURE_NAME As String = "menuItemInsKaisya_Click" '自身のプロシージャ名(DEBUG用)
        Dim strMsg As String = ""   'エラーメッセージ

        Const FUNCTION_RETURN_SUCCESS As Integer = 0 '関数戻り値(成功)
        Const FUNCTION_RETURN_FALSE As Integer = -255 '関数戻り値(失敗)
        Dim intRtn As Integer
        Dim ObjhWnd As IntPtr = Nothing
        Try
            'イニシャル画面での起動チェック
            '起動チェックと同時に、処理中画面を表示
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '＜パラメータセット＞
            '招待者ＩＤ 利用者ID 端末ID 利用者名
            Dim pstrPrm As String = "9999 " & FK01.gstrInpMan & " " & FK01.gstrTanmatu & " " & FK01.gstrTanmatuName

            intRtn = FK01.FK01_FncCheckHyojiPG("M02", ObjhWnd, strMsg)
            ' A negative result exits without its own dialog; the Finally shows strMsg if the
            ' check filled it.
            If intRtn < FUNCTION_RETURN_SUCCESS Then
                Exit Sub
            End If
            '既に起動しているかをチェック
            If intRtn = 15 Then 'イニシャル画面と同じなら
                MessageBox.Show("会社データ作成表示中です。先に閉じてください", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            'ここまで来たら全てのチェックを回避する

            Dim retobj As System.Diagnostics.Process = System.Diagnostics.Process.Start(MDL_Main.m_exePath__InsKaisya, pstrPrm)
            If retobj Is Nothing Then
                strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg
                Exit Sub
            End If


            'すぐに会社データ作成の起動チェックするとタイムラグで起動しているのに初回起動と認識するので
            Dim i = 0
            ' Polls on the UI thread, so the form stays disabled while waiting. It stops on 0,
            ' gives up after 51 results of 15 (about 5 seconds), and leaves on any other code.
            Do
                Threading.Thread.Sleep(100)
                intRtn = ReadPgHandle(C_PGID_KAISYA_SAKUSEI, strMsg)
                '現在の状況ごとに処理を分ける
                Select Case intRtn
                    Case 0
                        Exit Do
                    Case 15
                        i = i + 1
                        If i > 50 Then
                            Exit Do
                        End If
                    Case Else
                        Exit Sub '処理
                End Select
            Loop


            Exit Sub

        Catch ex As Exception
            Dim st As New StackFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Logs the launch, then shows the company data deletion dialog modally and disposes it.
    ''' </summary>
    Private Sub menuItemDelKaisya_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemDelKaisya.Click
        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      会社データ削除処理
        '返り値    
        '機能説明  
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
        Const THIS_PROCEDURE_NAME As String = "menuItemDelKaisya_Click" '自身のプロシージャ名(DEBUG用)
        Dim strMsg As String = ""   'エラーメッセージ

        Const FUNCTION_RETURN_SUCCESS As Integer = 0 '関数戻り値(成功)
        Const FUNCTION_RETURN_FALSE As Integer = -255 '関数戻り値(失敗)
        Try

            FK01.FK01_WriteOpeLog("起動", "会社データ削除")
            Dim frmDelKaisyaDataForm As New frmDelKaisyaData()
            frmDelKaisyaDataForm.ShowDialog()
            frmDelKaisyaDataForm.Dispose()

            Exit Sub

        Catch ex As Exception
            Dim st As New StackFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The relative path resolves against the process's current directory, not the executable's
    ''' folder, so the manual opens only when that directory has a sibling Manual folder.
    ''' </summary>
    Private Sub ToolStripMenuItem_GyomuManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_GyomuManual.Click
        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      業務マニュアルを表示
        '機能説明  業務マニュアルの目次を開く
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
        Const THIS_PROCEDURE_NAME As String = "ToolStripMenuItem_GyomuManual_Click" '自身のプロシージャ名(DEBUG用)

        '****************************************************************************************

        Dim strMsg As String = ""   'エラーメッセージ
        Const FUNCTION_RETURN_SUCCESS As Integer = 0 '関数戻り値(成功)
        Const FUNCTION_RETURN_FALSE As Integer = -1 '関数戻り値(失敗)
        Dim intRtn As Integer = -1
        Try
            '****************************************************************************************
            Call System.Diagnostics.Process.Start("..\Manual\G_mokuji(hyojun).htm")
            Exit Sub

        Catch ex As Exception
            Dim st As New StackFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same as the business manual handler but opens the operation manual index; a failed open is
    ''' reported by the Finally.
    ''' </summary>
    Private Sub ToolStripMenuItem_SousaManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_SousaManual.Click
        ''''''''''''''''''''''''''''''''''''''''''''
        '機能      操作マニュアルを表示
        '機能説明  操作マニュアルの目次を開く
        '備考      
        ''''''''''''''''''''''''''''''''''''''''''''
        Const THIS_PROCEDURE_NAME As String = "ToolStripMenuItem_SousaManual_Click" '自身のプロシージャ名(DEBUG用)

        '****************************************************************************************

        Dim strMsg As String = ""   'エラーメッセージ
        Const FUNCTION_RETURN_SUCCESS As Integer = 0 '関数戻り値(成功)
        Const FUNCTION_RETURN_FALSE As Integer = -1 '関数戻り値(失敗)
        Dim intRtn As Integer = -1
        Try
            '****************************************************************************************
            Call System.Diagnostics.Process.Start("..\Manual\S_mokuji(hyojun).htm")
            Exit Sub

        Catch ex As Exception
            Dim st As New StackFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
