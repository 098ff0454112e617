Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "バックグラウンドの更新 (bgwKousin)"
    ''' <summary>
    ''' 登録・修正・削除を一つのトランザクションで行う: 売上伝票を CLS_D11_Uri で書き、削除予約の同時仕入
    ''' (売上明細にひもづく仕入明細) を CLS_D31_Sir で消す。結果は m_BgKousin に返す。
    ''' </summary>
    Private Sub bgwKousin_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKousin.DoWork
        Dim nRet As Integer = -255
        Dim strMsg As String = ""
        Dim blnTran As Boolean = False

        Try
            With m_BgKousin
                ' Result starts as Err, so any Exit Try below leaves Err unless a step sets
                ' KenGen, DupErr or NG first; in each of these cases Finally fills ErrMsg.
                .Result = bgKousinResult.Err
                .ErrMsg = ""
                .SaiWrnMsg = ""
                .DenNoMsg = ""

                '権限 (起動後に変わっていないか)
                Dim nKyoka As Integer
                ' Permission is read again at save time, and a failed read stops the save as an
                ' error.
                If FK01_GetKengen(gstrPgID, gstrInpMan, nKyoka, strMsg) <> 0 Then Exit Try
                Dim bKengen As Boolean
                ' Case Else covers both delete kinds, plain and IkkatuZei, so they need delete
                ' permission.
                Select Case .TaskType
                    Case bgKousinType.DataInsert
                        bKengen = FK01_Kengen_CanAdd(nKyoka)
                    Case bgKousinType.DataUpdate, bgKousinType.DataUpdate_IkkatuZei
                        bKengen = FK01_Kengen_CanEdit(nKyoka)
                    Case Else
                        bKengen = FK01_Kengen_CanDelete(nKyoka)
                End Select
                If Not bKengen Then
                    .Result = bgKousinResult.KenGen
                    strMsg = "この処理の権限がありません。"
                    Exit Try
                End If

                '入力採番の伝票Noが他で使われていないか
                If .TaskType = bgKousinType.DataInsert AndAlso m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                    Dim ds As New DataSet
                    ' Inv lets the save go on, Ok stops it as a duplicate, and any other result
                    ' stops it as a read error.
                    Select Case gcnnMain.ExecuteAdapter("SELECT DATA_NO FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DEN_NO = @P2", ds, "", gstrKaiCd, m_UriNew.DEN_NO)
                        Case Com01Def.Com01Err.Inv
                        Case Com01Def.Com01Err.Ok
                            .Result = bgKousinResult.DupErr
                            strMsg = "入力された伝票No[" & m_UriNew.DEN_NO & "]は、他端末もしくは自端末で既に登録されています。"
                            Exit Try
                        Case Else
                            strMsg = "売上データの読み込みに失敗しました。"
                            Exit Try
                    End Select
                End If

                ' blnTran turns True only after the transaction has started, so Finally never
                ' rolls back one that never began.
                If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    strMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True

                ' The slip number is kept before the insert so that after the commit the code can
                ' tell the user if the slip was saved under a different number.
                Dim denNoOnScreen As Integer = m_UriNew.DEN_NO
                Select Case .TaskType
                    Case bgKousinType.DataInsert
                        nRet = m_clsUri.InsertOneDenpyo(m_UriNew, .MntYmd, False, strMsg, .SaiWrnMsg)
                    Case bgKousinType.DataUpdate
                        nRet = m_clsUri.UpdateOneDenpyo(m_UriNew, .MntYmd, False, strMsg)
                    Case bgKousinType.DataUpdate_IkkatuZei
                        nRet = m_clsUri.UpdateOneDenpyo_IkkatuZei(m_UriNew, .MntYmd, False, strMsg)
                    Case bgKousinType.DataDelete
                        nRet = m_clsUri.DeleteOneDenpyo(m_UriNew, .MntYmd, False, strMsg)
                    Case bgKousinType.DataDelete_IkkatuZei
                        nRet = m_clsUri.DeleteOneDenpyo_IkkatuZei(m_UriNew, .MntYmd, False, strMsg)
                End Select
                ' The linked purchase deletions run only after the sales write returns 0 and share
                ' its transaction, so a failure in either rolls back both.
                If nRet = 0 Then nRet = DeleteDoujiSir(strMsg)
                If nRet <> 0 Then
                    ' 他で更新・削除済み、請求確定済みは登録できなかった (NG)、それ以外はエラー
                    If nRet = -100 OrElse nRet = -150 OrElse nRet = -200 Then .Result = bgKousinResult.NG
                    Exit Try
                End If

                If gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
                    strMsg = "トランザクションの確定に失敗しました。"
                    Exit Try
                End If
                ' Clearing the flag after a good commit stops Finally from rolling back saved
                ' work.
                blnTran = False

                If .TaskType = bgKousinType.DataInsert AndAlso m_UriNew.DEN_NO <> denNoOnScreen Then
                    .DenNoMsg = "売上No[" & m_UriNew.DEN_NO & "]で登録しました。"
                End If
                .Result = bgKousinResult.OK
            End With

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If blnTran Then gcnnMain.RollBack()
            If m_BgKousin.Result <> bgKousinResult.OK Then
                ' An empty message is replaced with a generic failure text, so the screen always
                ' gets a message on a non-OK result.
                m_BgKousin.ErrMsg = If(strMsg = "", "更新処理に失敗しました。", strMsg)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 更新の後: 成功なら同時仕入の仕入入力を順に起動し (終わりを待つ)、即時発行を起動してから画面を戻す。
    ''' </summary>
    Private Sub bgwKousin_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKousin.RunWorkerCompleted
        Try
            ' An exception that escaped DoWork turns the result into Err even if DoWork had set
            ' OK.
            If e.Error IsNot Nothing Then
                m_BgKousin.Result = bgKousinResult.Err
                m_BgKousin.ErrMsg = e.Error.Message
            End If

            ' NextDoujiSirIdx(0) finds the first add or edit entry; delete entries were already
            ' handled inside the transaction.
            If m_BgKousin.Result = bgKousinResult.OK AndAlso m_bLetDoujiSir Then
                Dim idx As Integer = NextDoujiSirIdx(0)
                If idx > 0 AndAlso MessageBox.Show("この売上伝票にひもづく仕入があります。続けて仕入入力を行いますか？", C_GAMEN_NAME,
                                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' Once a purchase entry has been started, FinishKousin is left to the
                    ' completion of bgwKick_WithWait after the last entry in the chain.
                    If KickDoujiSir(idx) Then Exit Sub
                End If
            End If
        Catch ex As Exception
            m_BgKick_WithWait.ErrMsg = ex.Message
        End Try
        ' FinishKousin runs here when nothing was started or starting failed, whatever the result.
        FinishKousin()
    End Sub

    ''' <summary>即時発行を起動し (成功時)、画面を戻して、伝票No・採番の知らせを出す。</summary>
    Private Sub FinishKousin()
        If m_BgKousin.Result = bgKousinResult.OK Then
            If m_nSokudenType <> enmSokudenType.None Then Sokuden_NoWait()
            If m_nSokudenSyuKenType = enmSokudenSyuKenType.SyuKenLst Then
                ' 即時発行の待ちは一つずつ
                Do While bgwKick_NoWait.IsBusy
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(50)
                Loop
                SokudenSyuKen_NoWait()
            End If
        End If

        ' The screen is restored even when the save failed; only the issue jobs above depend on
        ' OK.
        SubAfterKousinBtn()

        ' The slip number notice comes before the numbering warning, and empty messages are
        ' skipped.
        For Each msg As String In New String() {m_BgKousin.DenNoMsg, m_BgKousin.SaiWrnMsg}
            If msg <> "" Then MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Next
        RaiseEvent_AfterBgwKousin()
    End Sub

    ''' <summary>
    ''' 削除予約の同時仕入: 仕入伝票から、この売上伝票の削除する明細にひもづく仕入明細を消す (残る明細がなければ伝票ごと)。
    ''' </summary>
    ''' <returns>0=正常、-100/-150=他で更新・削除済み、-255=エラー</returns>
    Private Function DeleteDoujiSir(ByRef PO_ErrMsg As String) As Integer
        Dim clsSir As New CLS_D31_Sir(gcnnMain)
        ' Index 0 is never read; entries start at 1, as in NextDoujiSirIdx.
        For ai As Integer = 1 To _simultaneousOrders.Length - 1
            With _simultaneousOrders(ai)
                If .SyoriType <> enmDoujiSirType.Delete Then Continue For
                Dim sir As New CLS_D31_Sir.gtypSirHd
                ' 0 goes on, 15 skips this entry with nothing deleted, and any other result
                ' returns -255.
                Select Case clsSir.GetOneDenpyo(.SDATA_NO, sir, PO_ErrMsg)
                    Case 0
                    Case 15
                        Continue For
                    Case Else
                        Return -255
                End Select

                Dim bRest As Boolean = False
                For bi As Integer = 0 To sir.Bd.Count - 1
                    Dim b As CLS_D31_Sir.gtypSirBd = sir.Bd(bi)
                    If b.UDATA_NO = m_UriNew.DATA_NO AndAlso .UMEI_SEQ.Contains(b.UMEI_SEQ) Then
                        b.KousinSiji = CLS_D31_Sir.enmKouSiji.Del
                        sir.Bd(bi) = b
                    ElseIf b.LINE_NO < gunyTAX_LAST_LINE_NO Then
                        bRest = True
                    End If
                Next

                Dim nRet As Integer
                If bRest Then
                    sir.KousinSiji = CLS_D31_Sir.enmKouSiji.Upd
                    nRet = clsSir.UpdateOneDenpyo(sir, m_BgKousin.MntYmd, False, PO_ErrMsg)
                Else
                    sir.KousinSiji = CLS_D31_Sir.enmKouSiji.Del
                    nRet = clsSir.DeleteOneDenpyo(sir, m_BgKousin.MntYmd, False, PO_ErrMsg)
                End If
                ' The first nonzero result returns at once; the caller then rolls back every
                ' change made so far, sales slip included.
                If nRet <> 0 Then Return nRet
            End With
        Next
        Return 0
    End Function
#End Region

#Region "同時仕入の仕入入力 (bgwKick_WithWait)"
    ''' <summary>
    ''' Set by KickDoujiSir, waited on by bgwKick_WithWait_DoWork, and disposed in its completion
    ''' handler, so only one purchase entry program runs at a time.
    ''' </summary>
    Private m_DoujiSirProcess As Process

    ''' <summary>PI_Idx の次の、仕入入力で行う同時仕入 (追加・修正) の番号。なければ 0。</summary>
    Private Function NextDoujiSirIdx(ByVal PI_Idx As Integer) As Integer
        ' Returns the first non-delete entry after PI_Idx. Example: with entries 1=Delete, 2=Edit,
        ' 3=Add, calls from 0, 2 and 3 give 2, 3 and 0; 0 is free to mean none because index 0 is
        ' never a candidate.
        For ai As Integer = PI_Idx + 1 To _simultaneousOrders.Length - 1
            If _simultaneousOrders(ai).SyoriType <> enmDoujiSirType.Delete Then Return ai
        Next
        Return 0
    End Function

    ''' <summary>
    ''' 同時仕入 PI_Idx の仕入入力を起動し、終わるのをバックグラウンドで待つ。
    ''' 修正は仕入伝票を「即時修正」(データNo) で、追加は売上明細・発注明細を渡して開く。
    ''' </summary>
    ''' <returns>起動して待ち始めたら True</returns>
    Private Function KickDoujiSir(ByVal PI_Idx As Integer) As Boolean
        Dim strErrMsg As String = ""
        Dim strTgtTanId As String = ""
        Dim strTgtPgNm As String = ""
        Dim bStarted As Boolean = False

        With m_BgKick_WithWait
            Try
                .TaskType = bgKickType.SirInp
                .DoujiSirIdx = PI_Idx
                .TargetPgId = C_SIRINP_PGID
                .TargetPgNm = "仕入入力"
                .TargetExeNm = C_SIRINP_EXENAME
                .IsEntryOk = False
                .IsKickOk = False

                Dim args As String
                With _simultaneousOrders(PI_Idx)
                    Select Case .SyoriType
                        Case enmDoujiSirType.Edit
                            Dim sir As New CLS_D31_Sir.gtypSirHd
                            ' For an edit, the purchase slip must read back before the program is
                            ' launched; a failure ends here with its message.
                            If New CLS_D31_Sir(gcnnMain).GetOneDenpyo(.SDATA_NO, sir, strErrMsg, True) <> 0 Then Exit Try
                            args = "即時修正 " & .SDATA_NO
                        Case enmDoujiSirType.UriRelayAdd
                            args = "売上同時仕入 " & m_UriNew.DATA_NO & " " & .SIRSK_CD.Trim & " " & String.Join(",", .UMEI_SEQ)
                        Case Else
                            args = "発注同時仕入 " & m_UriNew.DEN_YMD & " " & .MinyuuHtu.HDATA_NO & " " & String.Join(",", .MinyuuHtu.HMEI_SEQ)
                    End Select
                End With

                Com05.Com05_PathBuild(gstrExeDirNm, .TargetExeNm, .ExeFullPath)
                ' The command line is company, user, terminal, terminal name and this window's
                ' handle, then the kind-specific arguments.
                .ExeCmdLine = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " " & CInt(Me.Handle) & " " & args

                If CheckHyojiPG(.TargetPgId, .TargetPgNm, "同時仕入", strErrMsg) <> 0 Then Exit Try

                ' A positive result means the program is already running under strTgtTanId; a
                ' negative one ends with the message the call returned.
                Select Case FK01_FncEntry_PGID(.TargetPgId, strTgtTanId, strTgtPgNm, strErrMsg, False)
                    Case 0
                    Case Is > 0
                        strErrMsg = "他端末もしくは自端末で 『" & strTgtTanId & "』 が起動されているため、" & vbCrLf &
                                    "この端末で 『" & .TargetPgNm & "』 を起動することはできません。"
                        Exit Try
                    Case Else
                        Exit Try
                End Select
                ' From here the program registration exists, so Finally must clear it if anything
                ' later fails.
                .IsEntryOk = True

                m_DoujiSirProcess = Process.Start(.ExeFullPath, .ExeCmdLine)
                If m_DoujiSirProcess Is Nothing Then
                    strErrMsg = "『" & .TargetPgNm & "』の起動に失敗しました。"
                    Exit Try
                End If
                .IsKickOk = True

                ' After the worker starts, the registration is kept until
                ' bgwKick_WithWait_RunWorkerCompleted clears it.
                bgwKick_WithWait.RunWorkerAsync()
                bStarted = True

            Catch ex As Exception
                strErrMsg = ex.Message
            Finally
                If Not bStarted Then
                    If .IsEntryOk Then FK01_FncClear_PGID(.TargetPgId, "")
                    ' Errors pile up in ErrMsg, separated by a blank line, across the entries
                    ' tried in one chain.
                    If strErrMsg <> "" Then .ErrMsg &= If(.ErrMsg = "", "", vbCrLf & vbCrLf) & strErrMsg
                End If
            End Try
        End With
        Return bStarted
    End Function

    ''' <summary>起動した仕入入力が終わるまで待つ。</summary>
    Private Sub bgwKick_WithWait_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick_WithWait.DoWork
        ' Waiting on the worker thread keeps the window free while the purchase program is open.
        m_DoujiSirProcess.WaitForExit()
    End Sub

    ''' <summary>仕入入力が終わった: 起動登録を消し、次の同時仕入へ。なければ更新の後処理へ。</summary>
    Private Sub bgwKick_WithWait_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick_WithWait.RunWorkerCompleted
        Try
            m_DoujiSirProcess.Dispose()
            m_DoujiSirProcess = Nothing
            ' The registration is cleared before the next entry starts, since the next launch
            ' registers the same program ID again.
            FK01_FncClear_PGID(m_BgKick_WithWait.TargetPgId, "")
            RaiseEvent_AfterBgwKick()

            Dim idx As Integer = NextDoujiSirIdx(m_BgKick_WithWait.DoujiSirIdx)
            ' If there is no next entry or it fails to start, control falls through to
            ' FinishKousin, so it runs once for the chain.
            If idx > 0 AndAlso KickDoujiSir(idx) Then Exit Sub
        Catch ex As Exception
            m_BgKick_WithWait.ErrMsg = ex.Message
        End Try
        FinishKousin()
    End Sub
#End Region

End Class
