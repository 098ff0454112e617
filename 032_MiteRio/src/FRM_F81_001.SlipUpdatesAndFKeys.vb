' Applies the approval state chosen in column 0 of the spd1_Main grid to order, sales,
' purchase-order or purchase slips, with one MakeListTo_ function per slip kind. Each function
' reads a flagged row's slip by the number in column 16, stamps approver and server times, marks
' the header and bodies for update and saves it, with all rows inside a single gcnnMain
' transaction. Any read, lookup or save failure leaves the Try early, so Finally rolls back every
' row; only a full pass commits and returns 0. The save outcome goes into m_JikkouResult, which
' SubAfterJikkouBtn reads to reset the screen, restore focus and show messages. The remaining
' overrides run the main process on F5, discard the display on F6 after confirmation, and leave F7
' to F11 with no action.
Option Strict On
Option Explicit On

Partial Public Class FRM_F81_001
    Inherits FRM_COM01_001


    ''' <summary>
    ''' Saves the approval choice of every flagged grid row to its order slip. Returns 0 only when
    ''' all flagged rows were saved and committed, otherwise -255. Read failures go to PO_ErrMsg
    ''' (and PO_ErrRow/PO_ErrCol for a deleted slip), while save failures go to m_JikkouResult.
    ''' </summary>
    Private Function MakeListTo_Jyu(ByRef PO_FocusCtl As Control, ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer, ByRef PO_ErrMsg As String) As Integer
        Const strFunctionName As String = "MakeListTo_Jyu"

        ' -255 stays the result for every early exit and every exception; only the step right
        ' after Commit sets 0.
        Dim intRet As Integer = -255

        Dim intProcRet As Integer

        Dim intJyuNO As Integer

        Dim typJyuHd As CLS_D06_Jyu.gtypJyuHd = New CLS_D06_Jyu.gtypJyuHd
        Dim typJyuBd As CLS_D06_Jyu.gtypJyuBd = New CLS_D06_Jyu.gtypJyuBd
        Dim typJyuDts As New List(Of CLS_D06_Jyu.gtypJyuHd)

        ' True only while a transaction is open and not yet committed, so Finally rolls back
        ' exactly when Commit was not reached.
        Dim blnTran As Boolean = False

        Dim listTypJyuBd As New List(Of CLS_D06_Jyu.gtypJyuBd)

        Try
            '---- 初期化 ----
            PO_FocusCtl = Nothing
            ' -1 means no cell to point at; only the deleted-slip case below sets a row and
            ' column.
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""

            'トランザクション開始
            If gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnTran = True

            ' All flagged rows share the one transaction, so a failure on a later row also undoes
            ' rows already saved earlier in this loop.
            For intPos As Integer = 0 To spd1_Main.RowCount - 1

                ' Reset on every row so fields from the previous row's slip are not carried into
                ' the next read.
                typJyuHd.Initialize()

                ' Column 0 holds the approval choice as a number, and 0 means the row is skipped.
                ' Non-numeric text makes CInt throw, which reaches Catch and rolls back.
                If CInt(spd1_Main.Cells(intPos, 0).Text) <> 0 Then

                    intJyuNO = CInt(spd1_Main.Cells(intPos, 16).Value)

                    intProcRet = m_clsJyu.GetOneDenpyo(intJyuNO, typJyuHd, PO_ErrMsg, False)
                    If intProcRet <> 0 Then
                        ' A return of 15 is reported as the slip having already been deleted, with
                        ' the row index and column 1 so the caller can point at the cell. Any
                        ' other non-zero return gives a generic read-failure message.
                        If intProcRet = 15 Then
                            PO_ErrRow = intPos : PO_ErrCol = 1
                            PO_ErrMsg = "指定された受注伝票は既に削除されています。"
                        Else
                            PO_ErrMsg = "受注伝票の読み込みに失敗しました"
                        End If
                        Exit Try
                    End If

                    ' The cell value is cast straight to genmApprovalFl, so the numbers kept in
                    ' column 0 must match that enum's values.
                    typJyuHd.APPROVAL_FL = CType(spd1_Main.Cells(intPos, 0).Value, genmApprovalFl)
                    typJyuHd.APPROVER_CD = gstrInpMan

                    ' Stored dates use GetSvrTime(True), while UpdateOneDenpyo below receives
                    ' GetSvrTime(False).
                    typJyuHd.APPROVAL_YMD = gcnnMain.GetSvrTime(True)
                    typJyuHd.MNT_YMD = gcnnMain.GetSvrTime(True)
                    typJyuHd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Upd

                    ' The same list is reused on every row. Clear empties it, the loop refills it
                    ' with each body marked Upd and stamped, and the list then becomes Bd of the
                    ' header passed to UpdateOneDenpyo.
                    listTypJyuBd.Clear()
                    For intPos2 As Integer = 0 To typJyuHd.Bd.Count - 1
                        typJyuBd = typJyuHd.Bd(intPos2)
                        typJyuBd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Upd
                        typJyuBd.MNT_YMD = gcnnMain.GetSvrTime(True)
                        listTypJyuBd.Add(typJyuBd)
                    Next
                    typJyuHd.Bd = listTypJyuBd


                    ''追加（2008/04/28）---------------------------------
                    If spd1_Main.GetText(intPos, 0) = "2" Then
                        FK01_WriteOpeLog("更新", "差戻, 受注No: " + typJyuHd.JYU_NO + ", 伝票日付: " + typJyuHd.DEN_YMD)
                    ElseIf spd1_Main.GetText(intPos, 0) = "4" Then
                        FK01_WriteOpeLog("更新", "承認, 受注No: " + typJyuHd.JYU_NO + ", 伝票日付: " + typJyuHd.DEN_YMD)
                    End If
                    ''ここまで追加---------------------------------------------------------------------------------

                    intProcRet = m_clsJyu.UpdateOneDenpyo(typJyuHd, gcnnMain.GetSvrTime(False), False, m_JikkouResult.ErrMsg)

                    ' -150 and -100 map to Warikomi. SubAfterJikkouBtn resets the screen for that
                    ' result just as for Ok, yet here the Exit Try still rolls back every row of
                    ' this pass.
                    If intProcRet = -150 OrElse intProcRet = -100 Then
                        m_JikkouResult.Result = enmJikkouResult.Warikomi
                        Exit Try
                    ElseIf intProcRet <> 0 Then
                        m_JikkouResult.Result = enmJikkouResult.Err
                        Exit Try
                    Else
                        ' Result reflects only the last saved row. With no flagged rows the loop
                        ' never sets it, and the method still commits and returns 0.
                        m_JikkouResult.Result = enmJikkouResult.Ok
                    End If

                End If

            Next intPos

            'コミット
            gcnnMain.Commit()
            blnTran = False

            intRet = 0

        Catch ex As Exception

            ' Frame 0 is the running method, so the message ends with this form's type name and
            ' the method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name

        Finally

            'ロールバック
            If blnTran Then
                gcnnMain.RollBack()
                blnTran = False
            End If
        End Try

        Return intRet

    End Function

    ''' <summary>
    ''' Follows the same transaction, row and result flow as MakeListTo_Jyu for sales slips. Before
    ''' saving, it also sets the posting flag and prepares the collection-schedule data that the
    ''' save uses.
    ''' </summary>
    Private Function MakeListTo_Uri(ByRef PO_FocusCtl As Control, ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer, ByRef PO_ErrMsg As String) As Integer
        Const strFunctionName As String = "MakeListTo_Uri"

        Dim intRet As Integer = -255

        Dim intProcRet As Integer

        Dim intJyuNO As Integer

        Dim typUriHd As CLS_D11_Uri.gtypUriHd = New CLS_D11_Uri.gtypUriHd
        Dim typUriBd As CLS_D11_Uri.gtypUriBd = New CLS_D11_Uri.gtypUriBd
        Dim typUriDts As New List(Of CLS_D11_Uri.gtypUriHd)

        Dim blnTran As Boolean = False

        Dim listTypUriBd As New List(Of CLS_D11_Uri.gtypUriBd)

        Try
            '---- 初期化 ----
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""

            'トランザクション開始
            If gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnTran = True

            For intPos As Integer = 0 To spd1_Main.RowCount - 1

                typUriHd.Initialize()

                If CInt(spd1_Main.Cells(intPos, 0).Text) <> 0 Then

                    intJyuNO = CInt(spd1_Main.Cells(intPos, 16).Value)

                    intProcRet = m_clsUri.GetOneDenpyo(intJyuNO, typUriHd, PO_ErrMsg, False)
                    If intProcRet <> 0 Then
                        If intProcRet = 15 Then
                            PO_ErrRow = intPos : PO_ErrCol = 1
                            PO_ErrMsg = "指定された売上伝票は既に削除されています。"
                        Else
                            PO_ErrMsg = "売上伝票の読み込みに失敗しました"
                        End If
                        Exit Try
                    End If

                    typUriHd.APPROVAL_FL = CType(spd1_Main.Cells(intPos, 0).Value, genmApprovalFl)
                    ' When sales-slip approval is in use, only EndApprove marks the slip posted
                    ' (Sumi) and every other state leaves it unposted (Mi). When approval is not
                    ' in use, every saved slip is marked posted.
                    If gunyURI_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn Then
                        If typUriHd.APPROVAL_FL = genmApprovalFl.EndApprove Then
                            typUriHd.KEIJO_FL = genmKeijoFl.Sumi

                            ' intProcRet still holds 0 from GetOneDenpyo here, because non-zero
                            ' reads already left the Try above, so this sets m_BgKousin.Result to
                            ' Ok.
                            If intProcRet = -150 OrElse intProcRet = -100 Then
                                m_BgKousin.Result = bgKousinResult.Warikomi
                            ElseIf intProcRet <> 0 Then
                                m_BgKousin.Result = bgKousinResult.Err
                            Else
                                m_BgKousin.Result = bgKousinResult.Ok
                            End If

                        Else
                            typUriHd.KEIJO_FL = genmKeijoFl.Mi
                        End If
                    Else
                        typUriHd.KEIJO_FL = genmKeijoFl.Sumi
                    End If

                    typUriHd.APPROVER_CD = gstrInpMan
                    typUriHd.APPROVAL_YMD = gcnnMain.GetSvrTime(True)
                    typUriHd.MNT_YMD = gcnnMain.GetSvrTime(True)
                    typUriHd.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd

                    listTypUriBd.Clear()
                    For intPos2 As Integer = 0 To typUriHd.Bd.Count - 1
                        typUriBd = typUriHd.Bd(intPos2)
                        typUriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                        typUriBd.MNT_YMD = gcnnMain.GetSvrTime(True)
                        listTypUriBd.Add(typUriBd)
                    Next
                    typUriHd.Bd = listTypUriBd

                    '追加 2014/10/28 start-----------------------------
                    '回収定期保留マスタへの更新をする場合
                    If typUriHd.GENKAKE_FL = genmGenKakeFl.Kake AndAlso _
                    typUriHd.SIME_TYPE = genmSimeType.Tudo AndAlso _
                    typUriHd.KEIJO_FL = genmKeijoFl.Sumi Then

                        typUriHd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.ReMake

                        ' typUriBd still holds the last body taken by the loop above, or one from
                        ' an earlier row if this slip has no bodies, so the base amount is that
                        ' element's KIN.
                        typUriHd.GokeiKin_for_KaisyuYoteiData = typUriBd.KIN

                        ' For the two outside-tax modes, each body's ZEIOFF and IKKATUZEI are
                        ' added. Example: base KIN 10000 and two bodies whose ZEIOFF plus
                        ' IKKATUZEI are 500 and 300 give 10800.
                        If typUriHd.TAX_PROC_FL = genmTaxProcFl.DenSoto OrElse _
                           typUriHd.TAX_PROC_FL = genmTaxProcFl.DenMeisaiSoto Then
                            ' The inclusive bound reads LINE_CNT + 1 bodies, so Bd must hold at
                            ' least that many. A shorter list throws, and Catch plus Finally roll
                            ' back the whole pass.
                            For intPos3 As Integer = 0 To typUriHd.LINE_CNT
                                typUriHd.GokeiKin_for_KaisyuYoteiData = typUriHd.GokeiKin_for_KaisyuYoteiData + typUriHd.Bd(intPos3).ZEIOFF + typUriHd.Bd(intPos3).IKKATUZEI
                            Next
                        End If

                        typUriHd.KaisyuMstRec.Initialize()
                        ' The master record is looked up by KAISYU_CD_TUDO and the computed
                        ' amount. A return of 15 gets a message naming both values and the
                        ' registration screen where they are maintained. Other non-zero returns
                        ' keep whatever text GetOneKaisyu left in PO_ErrMsg.
                        intProcRet = m_clsKaisyu.GetOneKaisyu(typUriHd.KAISYU_CD_TUDO, typUriHd.GokeiKin_for_KaisyuYoteiData, typUriHd.KaisyuMstRec, PO_ErrMsg)

                        If intProcRet <> 0 Then
                            If intProcRet = 15 Then
                                PO_ErrMsg = "回収・支払方法マスタのデータが不足しているため、" + vbCrLf + _
                                            "都度締切の回収予定データを作成できません。" + vbCrLf + _
                                            "（回収方法コード[" + CStr(typUriHd.KAISYU_CD_TUDO) + "]　対象金額[" + CStr(typUriHd.GokeiKin_for_KaisyuYoteiData) + "]）" + vbCrLf + vbCrLf + _
                                            "一旦、この画面を終了し、[メニュー]→[回収・支払方法登録]で" + vbCrLf + _
                                            "回収・支払方法登録画面を開き、この回収方法コードでこの対象金額が" + vbCrLf + _
                                            "範囲内になるデータが登録されているか確認して下さい。"
                            End If
                            Exit Try
                        End If
                    Else
                        typUriHd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.DeleteOnly
                        typUriHd.GokeiKin_for_KaisyuYoteiData = 0
                        typUriHd.KaisyuMstRec.Initialize()
                    End If
                    '追加 2014/10/28 end-----------------------------

                    '追加----------------------------------------------------
                    If spd1_Main.GetText(intPos, 0) = "2" Then
                        ' Sales slips are identified in the operation log by DEN_NO, converted
                        ' with CStr.
                        FK01_WriteOpeLog("更新", "差戻, 売上No: " + CStr(typUriHd.DEN_NO) + ", 伝票日付: " + typUriHd.DEN_YMD)
                    ElseIf spd1_Main.GetText(intPos, 0) = "4" Then
                        FK01_WriteOpeLog("更新", "承認, 売上No: " + CStr(typUriHd.DEN_NO) + ", 伝票日付: " + typUriHd.DEN_YMD)
                    End If

                    ''20151019 ここから
                    If CInt(spd1_Main.Cells(intPos, 6).Value) = 999999999 Then
                        intProcRet = m_clsUri.UpdateOneDenpyo_IkkatuZei(typUriHd, gcnnMain.GetSvrTime(False), False, m_JikkouResult.ErrMsg, True)
                    Else
                        intProcRet = m_clsUri.UpdateOneDenpyo(typUriHd, gcnnMain.GetSvrTime(False), False, m_JikkouResult.ErrMsg, True)
                    End If
                    ''20151019 ここまで

                    If intProcRet = -150 OrElse intProcRet = -100 Then
                        ' The result handling matches MakeListTo_Jyu: Warikomi and Err both leave
                        ' the Try early and roll back every row of this pass.
                        m_JikkouResult.Result = enmJikkouResult.Warikomi
                        Exit Try
                    ElseIf intProcRet <> 0 Then
                        m_JikkouResult.Result = enmJikkouResult.Err
                        Exit Try
                    Else
                        m_JikkouResult.Result = enmJikkouResult.Ok
                    End If

                End If

            Next intPos

            'コミット
            gcnnMain.Commit()
            blnTran = False

            intRet = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name

        Finally

            'ロールバック
            If blnTran Then
                gcnnMain.RollBack()
                blnTran = False
            End If
        End Try

        Return intRet

    End Function

    ''' <summary>
    ''' Handles purchase-order slips with the same flow as MakeListTo_Jyu. It sets no posting flag
    ''' and prepares no schedule data.
    ''' </summary>
    Private Function MakeListTo_Htu(ByRef PO_FocusCtl As Control, ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer, ByRef PO_ErrMsg As String) As Integer
        Const strFunctionName As String = "MakeListTo_Htu"

        Dim intRet As Integer = -255

        Dim intProcRet As Integer

        Dim intJyuNO As Integer

        Dim typHtuHd As CLS_D21_Htu.gtypHtuHd = New CLS_D21_Htu.gtypHtuHd
        Dim typHtuBd As CLS_D21_Htu.gtypHtuBd = New CLS_D21_Htu.gtypHtuBd
        Dim typHtuDts As New List(Of CLS_D21_Htu.gtypHtuHd)

        Dim blnTran As Boolean = False

        Dim listTypHtuBd As New List(Of CLS_D21_Htu.gtypHtuBd)

        Try
            '---- 初期化 ----
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""

            'トランザクション開始
            If gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnTran = True

            For intPos As Integer = 0 To spd1_Main.RowCount - 1

                typHtuHd.Initialize()

                If CInt(spd1_Main.Cells(intPos, 0).Text) <> 0 Then

                    ' Column 16 holds the key here too, despite the variable's name.
                    intJyuNO = CInt(spd1_Main.Cells(intPos, 16).Value)

                    intProcRet = m_clsHtu.GetOneDenpyo(intJyuNO, typHtuHd, PO_ErrMsg, False)
                    If intProcRet <> 0 Then
                        ' As in the other slip kinds, 15 means the purchase-order slip was already
                        ' deleted, and the row and column 1 are reported.
                        If intProcRet = 15 Then
                            PO_ErrRow = intPos : PO_ErrCol = 1
                            PO_ErrMsg = "指定された発注伝票は既に削除されています。"
                        Else
                            PO_ErrMsg = "発注伝票の読み込みに失敗しました"
                        End If
                        Exit Try
                    End If


                    typHtuHd.APPROVAL_FL = CType(spd1_Main.Cells(intPos, 0).Value, genmApprovalFl)
                    typHtuHd.APPROVER_CD = gstrInpMan

                    typHtuHd.APPROVAL_YMD = gcnnMain.GetSvrTime(True)
                    typHtuHd.MNT_YMD = gcnnMain.GetSvrTime(True)
                    typHtuHd.KousinSiji = CLS_D21_Htu.enmKouSiji.Upd

                    listTypHtuBd.Clear()
                    For intPos2 As Integer = 0 To typHtuHd.Bd.Count - 1
                        typHtuBd = typHtuHd.Bd(intPos2)
                        typHtuBd.KousinSiji = CLS_D21_Htu.enmKouSiji.Upd
                        typHtuBd.MNT_YMD = gcnnMain.GetSvrTime(True)
                        listTypHtuBd.Add(typHtuBd)
                    Next
                    typHtuHd.Bd = listTypHtuBd

                    '追加（2008/04/28）------------------------------------
                    If spd1_Main.GetText(intPos, 0) = "2" Then
                        ' Purchase-order slips are identified in the log by HTU_NO.
                        FK01_WriteOpeLog("更新", "差戻, 発注No: " + CStr(typHtuHd.HTU_NO) + ", 伝票日付: " + typHtuHd.DEN_YMD)
                    ElseIf spd1_Main.GetText(intPos, 0) = "4" Then
                        FK01_WriteOpeLog("更新", "承認, 発注No: " + CStr(typHtuHd.HTU_NO) + ", 伝票日付: " + typHtuHd.DEN_YMD)
                    End If
                    'ここまで追加-------—0508------------------------

                    intProcRet = m_clsHtu.UpdateOneDenpyo(typHtuHd, gcnnMain.GetSvrTime(False), False, m_JikkouResult.ErrMsg)

                    ' -150 and -100 again map to Warikomi; any other non-zero return is an error,
                    ' and both exit and roll back.
                    If intProcRet = -150 OrElse intProcRet = -100 Then
                        m_JikkouResult.Result = enmJikkouResult.Warikomi
                        Exit Try
                    ElseIf intProcRet <> 0 Then
                        m_JikkouResult.Result = enmJikkouResult.Err
                        Exit Try
                    Else
                        m_JikkouResult.Result = enmJikkouResult.Ok
                    End If

                End If

            Next intPos

            'コミット
            gcnnMain.Commit()
            blnTran = False

            intRet = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name

        Finally

            'ロールバック
            If blnTran Then
                gcnnMain.RollBack()
                blnTran = False
            End If
        End Try

        Return intRet

    End Function

    ''' <summary>
    ''' Handles purchase slips like MakeListTo_Uri, but prepares payment-schedule data with three
    ''' amounts instead of one and sets no m_BgKousin result.
    ''' </summary>
    Private Function MakeListTo_Sir(ByRef PO_FocusCtl As Control, ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer, ByRef PO_ErrMsg As String) As Integer
        Const strFunctionName As String = "MakeListTo_Sir"

        Dim intRet As Integer = -255

        Dim intProcRet As Integer

        Dim intJyuNO As Integer

        Dim typSirHd As CLS_D31_Sir.gtypSirHd = New CLS_D31_Sir.gtypSirHd
        Dim typSirBd As CLS_D31_Sir.gtypSirBd = New CLS_D31_Sir.gtypSirBd
        Dim typSirDts As New List(Of CLS_D31_Sir.gtypSirHd)

        Dim blnTran As Boolean = False

        Dim listTypSirBd As New List(Of CLS_D31_Sir.gtypSirBd)

        Try
            '---- 初期化 ----
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""

            'トランザクション開始
            If gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnTran = True

            For intPos As Integer = 0 To spd1_Main.RowCount - 1

                typSirHd.Initialize()

                If CInt(spd1_Main.Cells(intPos, 0).Text) <> 0 Then

                    intJyuNO = CInt(spd1_Main.Cells(intPos, 16).Value)

                    intProcRet = m_clsSir.GetOneDenpyo(intJyuNO, typSirHd, PO_ErrMsg, False)
                    If intProcRet <> 0 Then
                        If intProcRet = 15 Then
                            PO_ErrRow = intPos : PO_ErrCol = 1
                            PO_ErrMsg = "指定された仕入伝票は既に削除されています。"
                        Else
                            PO_ErrMsg = "仕入伝票の読み込みに失敗しました"
                        End If
                        Exit Try
                    End If


                    typSirHd.APPROVAL_FL = CType(spd1_Main.Cells(intPos, 0).Value, genmApprovalFl)

                    ' Purchase-slip approval use is checked through gunySIR_APPROVAL_DENPYO. The
                    ' outcome matches sales: only EndApprove is posted while approval is in use,
                    ' and every slip is posted when it is not.
                    If gunySIR_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn Then
                        If typSirHd.APPROVAL_FL = genmApprovalFl.EndApprove Then
                            typSirHd.KEIJO_FL = genmKeijoFl.Sumi
                        Else
                            typSirHd.KEIJO_FL = genmKeijoFl.Mi
                        End If
                    Else
                        typSirHd.KEIJO_FL = genmKeijoFl.Sumi
                    End If
                    typSirHd.APPROVER_CD = gstrInpMan

                    typSirHd.APPROVAL_YMD = gcnnMain.GetSvrTime(True)
                    typSirHd.MNT_YMD = gcnnMain.GetSvrTime(True)
                    typSirHd.KousinSiji = CLS_D31_Sir.enmKouSiji.Upd

                    listTypSirBd.Clear()
                    For intPos2 As Integer = 0 To typSirHd.Bd.Count - 1
                        typSirBd = typSirHd.Bd(intPos2)
                        typSirBd.KousinSiji = CLS_D31_Sir.enmKouSiji.Upd
                        typSirBd.MNT_YMD = gcnnMain.GetSvrTime(True)
                        listTypSirBd.Add(typSirBd)
                    Next
                    typSirHd.Bd = listTypSirBd


                    '追加 2014/10/28 start-----------------------------
                    '支払定期保留マスタへの更新をする場合
                    If typSirHd.GENKAKE_FL = genmGenKakeFl.Kake AndAlso _
                    typSirHd.SIME_TYPE = genmSimeType.Tudo AndAlso _
                    typSirHd.KEIJO_FL = genmKeijoFl.Sumi Then

                        ' Each of the three amounts starts from the last body left in typSirBd:
                        ' KIN for the total, KAIK_IKKATUZEI for the first breakdown and
                        ' MIHA_IKKATUZEI for the second.
                        typSirHd.AutoMake_KesaiYoteiData = CLS_D31_Sir.enmAutoMakeKesaiYotei.ReMake

                        typSirHd.GokeiKin_for_KesaiYoteiData = typSirBd.KIN
                        typSirHd.UtiKaikKin_for_KesaiYoteiData = typSirBd.KAIK_IKKATUZEI
                        typSirHd.UtiMihaKin_for_KesaiYoteiData = typSirBd.MIHA_IKKATUZEI

                        ' Under the outside-tax modes, each loop adds every body's ZEIOFF plus its
                        ' own tax field. Example: base KIN 5000, KAIK_IKKATUZEI 0 and one extra
                        ' body with ZEIOFF 400 and IKKATUZEI 100 give a total of 5500.
                        If typSirHd.TAX_PROC_FL = genmTaxProcFl.DenSoto OrElse _
                           typSirHd.TAX_PROC_FL = genmTaxProcFl.DenMeisaiSoto Then
                            ' The bounds include LINE_CNT, so Bd needs LINE_CNT + 1 entries or the
                            ' exception rolls back the pass.
                            For intPos3 As Integer = 0 To typSirHd.LINE_CNT
                                typSirHd.GokeiKin_for_KesaiYoteiData = typSirHd.GokeiKin_for_KesaiYoteiData + typSirHd.Bd(intPos3).ZEIOFF + typSirHd.Bd(intPos3).IKKATUZEI
                            Next
                            For intPos3 As Integer = 0 To typSirHd.LINE_CNT
                                typSirHd.UtiKaikKin_for_KesaiYoteiData = typSirHd.UtiKaikKin_for_KesaiYoteiData + typSirHd.Bd(intPos3).ZEIOFF + typSirHd.Bd(intPos3).KAIK_IKKATUZEI
                            Next
                            For intPos3 As Integer = 0 To typSirHd.LINE_CNT
                                typSirHd.UtiMihaKin_for_KesaiYoteiData = typSirHd.UtiMihaKin_for_KesaiYoteiData + typSirHd.Bd(intPos3).ZEIOFF + typSirHd.Bd(intPos3).MIHA_IKKATUZEI
                            Next
                        End If

                        typSirHd.KaisyuMstRec.Initialize()
                        ' Only the total amount drives the master lookup; the two breakdown
                        ' amounts travel with the header into the save.
                        intProcRet = m_clsKaisyu.GetOneKaisyu(typSirHd.KAISYU_CD_TUDO, typSirHd.GokeiKin_for_KesaiYoteiData, typSirHd.KaisyuMstRec, PO_ErrMsg)

                        If intProcRet <> 0 Then
                            If intProcRet = 15 Then
                                ' The text speaks of payment schedule data, but the code and
                                ' amount it reports are the same fields used in the lookup above.
                                PO_ErrMsg = "回収・支払方法マスタのデータが不足しているため、" + vbCrLf + _
                                            "都度締切の支払予定データを作成できません。" + vbCrLf + _
                                            "（回収方法コード[" + CStr(typSirHd.KAISYU_CD_TUDO) + "]　対象金額[" + CStr(typSirHd.GokeiKin_for_KesaiYoteiData) + "]）" + vbCrLf + vbCrLf + _
                                            "一旦、この画面を終了し、[メニュー]→[回収・支払方法登録]で" + vbCrLf + _
                                            "回収・支払方法登録画面を開き、この回収方法コードでこの対象金額が" + vbCrLf + _
                                            "範囲内になるデータが登録されているか確認して下さい。"
                            End If
                            Exit Try
                        End If
                    Else
                        ' Non-qualifying slips reset all three amounts to 0 so no values from a
                        ' read slip reach the save.
                        typSirHd.AutoMake_KesaiYoteiData = CLS_D31_Sir.enmAutoMakeKesaiYotei.DeleteOnly
                        typSirHd.GokeiKin_for_KesaiYoteiData = 0
                        typSirHd.UtiKaikKin_for_KesaiYoteiData = 0
                        typSirHd.UtiMihaKin_for_KesaiYoteiData = 0

                        typSirHd.KaisyuMstRec.Initialize()
                    End If
                    '追加 2014/10/28 end-----------------------------


                    If spd1_Main.GetText(intPos, 0) = "2" Then
                        FK01_WriteOpeLog("更新", "差戻, 仕入No: " + CStr(typSirHd.DEN_NO) + ", 伝票日付: " + typSirHd.DEN_YMD)
                    ElseIf spd1_Main.GetText(intPos, 0) = "4" Then
                        FK01_WriteOpeLog("更新", "承認, 仕入No: " + CStr(typSirHd.DEN_NO) + ", 伝票日付: " + typSirHd.DEN_YMD)
                    End If

                    ' Column 6 selects the save method here as for sales slips, with 999999999
                    ' sending the row to UpdateOneDenpyo_IkkatuZei.
                    If CInt(spd1_Main.Cells(intPos, 6).Value) = 999999999 Then
                        intProcRet = m_clsSir.UpdateOneDenpyo_IkkatuZei(typSirHd, gcnnMain.GetSvrTime(False), False, m_JikkouResult.ErrMsg, True)
                    Else
                        intProcRet = m_clsSir.UpdateOneDenpyo(typSirHd, gcnnMain.GetSvrTime(False), False, m_JikkouResult.ErrMsg, True)
                    End If

                    If intProcRet = -150 OrElse intProcRet = -100 Then
                        m_JikkouResult.Result = enmJikkouResult.Warikomi
                        Exit Try
                    ElseIf intProcRet <> 0 Then
                        m_JikkouResult.Result = enmJikkouResult.Err
                        Exit Try
                    Else
                        m_JikkouResult.Result = enmJikkouResult.Ok
                    End If

                End If

            Next intPos

            'コミット
            gcnnMain.Commit()
            blnTran = False

            intRet = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name

        Finally

            'ロールバック
            If blnTran Then
                gcnnMain.RollBack()
                blnTran = False
            End If
        End Try

        Return intRet

    End Function

    ''' <summary>
    ''' Restores the screen after a save run by reading m_JikkouResult. It resets the mode on
    ''' success or Warikomi, re-shows and re-enables the form, restores focus, then displays any
    ''' save or local error.
    ''' </summary>
    Private Sub SubAfterJikkouBtn()

        Dim strErrMsg As String = ""

        Try

            Select Case m_JikkouResult.Result

                ' Warikomi is grouped with Ok, so the screen is reset to its initial mode and
                ' focus is sent to the start-date box. Any other result leaves the grid as it is
                ' so the user can correct it.
                Case enmJikkouResult.Ok, enmJikkouResult.Warikomi
                    '//正常終了または割込
                    'モード設定
                    SubChangeMode(MyMode.Init)
                    m_JikkouResult.FocusCtl = Me.txtDenYmdFr

                Case Else

            End Select

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name

        Finally

            ' Everything in Finally runs even when the mode change threw, so the form is always
            ' brought to the front, shown and re-enabled.
            FK01_FncToTopGamen(Me.Handle, "")
            Me.Show()


            Me.Enabled = True

            Try
                ' A grid cell position takes priority over a control. FocusRow -1 means no cell,
                ' in which case the stored control gets focus only if it is enabled.
                If m_JikkouResult.FocusRow <> -1 Then
                    HideEditor(False)
                    Me.spd1.Focus()
                    ShowEditor(m_JikkouResult.FocusRow, m_JikkouResult.FocusCol)
                ElseIf Not m_JikkouResult.FocusCtl Is Nothing Then
                    If m_JikkouResult.FocusCtl.Enabled Then
                        m_JikkouResult.FocusCtl.Focus()
                    End If
                End If

                ' The stored control is cleared so a later run cannot refocus a stale control.
                ' Exceptions while restoring focus are ignored so the messages below still appear.
                m_JikkouResult.FocusCtl = Nothing
            Catch ex As Exception

            End Try

            ' The save error is shown before any error raised in this method. ErrMsg is not
            ' cleared here.
            If m_JikkouResult.ErrMsg <> "" Then
                MessageBox.Show(m_JikkouResult.ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' F5 runs the screen's main process.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        '///F5処理
        SubMainProc()
    End Sub

    ''' <summary>
    ''' F6 throws away the displayed contents after a Yes/No confirmation.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        '///F6処理
        Dim strErrMsg As String = ""

        Try
            ' The grid editor is closed first so the confirmation dialog does not appear over an
            ' open edit.
            HideEditor(True)

            If MessageBox.Show("表示内容を破棄してよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then

                ' On No, editing resumes at the last current cell, or at row 0, column 1 when no
                ' current row is recorded (m_curRow below 0).
                If m_curRow < 0 Then
                    ShowEditor(0, 1)
                Else
                    ShowEditor(m_curRow, m_curCol)
                End If
                Exit Try

            End If

            ' On Yes, the screen returns to initial mode and cboDenpyo becomes the active control.
            SubChangeMode(MyMode.Init)
            Me.ActiveControl = Me.cboDenpyo

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name

        Finally

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' These empty overrides replace the base class handlers without calling them, so F7 through
    ''' F11 do nothing on this screen.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()

    End Sub

    Protected Overrides Sub SubF8Syori()

    End Sub

    Protected Overrides Sub SubF9Syori()

    End Sub

    Protected Overrides Sub SubF10Syori()

    End Sub

    Protected Overrides Sub SubF11Syori()

    End Sub


End Class
