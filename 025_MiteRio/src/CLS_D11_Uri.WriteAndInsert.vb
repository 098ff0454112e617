Imports FKCOM

Partial Public Class CLS_D11_Uri

    ''' <summary>
    ''' ヘッダ情報リスト（複数）を元に伝票の追加、修正、削除を行なう。
    ''' </summary>
    ''' <param name="PI_HdList">売上伝票の情報をまとめたリスト(ref)</param>
    ''' <param name="PI_MntYmd">システム日付</param>
    ''' <param name="PI_CanCommit">この関数内でトランザクションをコミットもしくはロールバックできるかどうか</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納用(ref)</param>
    ''' <param name="PO_SaiWrnMsg">採番処理に関する警告メッセージ格納用(ref)</param>
    ''' <param name="PI_AutoUpdate_JyuSyukkaFl">受注データの出荷済フラグの自動更新処理を行うかどうか(省略可)</param>
    ''' <returns>
    ''' <para> 復帰値=0 正常終了  : 出力項目有り</para>
    ''' <para> 復帰値>0 エラー終了: 復帰値はエラー番号</para>
    ''' </returns>
    Public Function WriteFromList(ByRef PI_HdList As List(Of gtypUriHd) _
                                , ByVal PI_MntYmd As String _
                                , ByVal PI_CanCommit As Boolean _
                                , ByRef PO_ErrMsg As String _
                                , ByRef PO_SaiWrnMsg As String _
                                , Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True) As Integer

        ' Applies each header in list order according to its KousinSiji. Headers whose KousinSiji
        ' is not Add, Upd or Del are skipped without error. Processing stops at the first failure.
        Dim FUNCNM As String = "WriteFromList"

        ' -255 is the generic failure result. It stays in place on every exit that does not set
        ' RtnCode explicitly.
        Dim RtnCode As Integer = -255
        ' SubRtn holds the result of each per-slip call. Only a lock error or a no-data result
        ' from an update or delete is copied into RtnCode. Every other failure leaves RtnCode at
        ' -255, with the reason in PO_ErrMsg.
        Dim SubRtn As Integer
        ' TraStarted is True only while a transaction opened by this method is still uncommitted.
        ' The Finally block rolls back only when it is set, and the commit clears it, so a
        ' committed batch is never rolled back.
        Dim TraStarted As Boolean = False

        Try
            ' Cleared first so an early return never shows a message left over from an earlier
            ' call. The insert calls also clear it on entry, so a failed insert leaves only that
            ' slip's message.
            PO_ErrMsg = ""

            ' A null or empty list returns 0 without starting a transaction or touching the
            ' database.
            If PI_HdList Is Nothing Then
                RtnCode = 0
                GoTo ExitProc
            End If

            If PI_HdList.Count = 0 Then
                RtnCode = 0
                GoTo ExitProc
            End If

            ' With PI_CanCommit False the caller owns the transaction, and nothing is begun,
            ' committed or rolled back here. After a failure, the slips already written stay in
            ' the caller's open transaction until the caller commits or rolls back.
            If PI_CanCommit = True Then
                ' If the transaction cannot be started, TraStarted stays False, so the Finally
                ' block has nothing to roll back. The method then returns -255 before touching any
                ' slip.
                If m_Com01.BeginTrans <> CONSTANTS_Renamed.DB_FUNCTION_OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo ExitProc
                End If
                TraStarted = True
            End If

            Dim IDX_I As Integer
            ' Slips are processed strictly in list order. No slip after a failing one is
            ' attempted, because every failure leaves the loop through GoTo ExitProc.
            For IDX_I = 0 To PI_HdList.Count - 1

                Select Case PI_HdList(IDX_I).KousinSiji

                    Case enmKouSiji.Add
                        ' A DEN_NO of 999999999 marks a bulk consumption-tax slip, which must go
                        ' to the _IkkatuZei variants; the plain variants reject that number and
                        ' the bulk variants reject any other. PI_CanCommit is passed as False to
                        ' every per-slip call so the whole list shares this method's single
                        ' transaction. One failing slip therefore rolls back every slip already
                        ' written in the batch.
                        If PI_HdList(IDX_I).DEN_NO = 999999999 Then
                            ' Each insert call clears PO_SaiWrnMsg on entry, so after a batch only
                            ' the warning from the last inserted slip is left for the caller.
                            SubRtn = InsertOneDenpyo_IkkatuZei(PI_HdList(IDX_I), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, True)
                        Else
                            ' Ordinary slips receive the caller's PI_AutoUpdate_JyuSyukkaFl, which
                            ' decides whether order detail rows are updated. In the bulk call
                            ' above, the trailing True fills PI_NeedTokskLock instead, so bulk
                            ' slips in a batch always pass True as the customer-lock flag.
                            SubRtn = InsertOneDenpyo(PI_HdList(IDX_I), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, PI_AutoUpdate_JyuSyukkaFl)
                        End If
                        ' Any failed insert ends the batch with RtnCode still -255, including a
                        ' lock error, a no-data result or -100. Unlike the update and delete
                        ' branches, insert results are not passed through to the caller.
                        If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                            GoTo ExitProc
                        End If

                    Case enmKouSiji.Upd
                        If PI_HdList(IDX_I).DEN_NO = 999999999 Then
                            SubRtn = UpdateOneDenpyo_IkkatuZei(PI_HdList(IDX_I), PI_MntYmd, False, PO_ErrMsg, True)
                            ' Lock and no-data results are passed back as the return code so the
                            ' caller can tell them from other failures. Any other failure leaves
                            ' RtnCode at -255, with the reason in PO_ErrMsg.
                            If SubRtn = CONSTANTS_Renamed.RTN_LOCK_ERR OrElse SubRtn = CONSTANTS_Renamed.RTN_SEARCH_NO_DATA Then
                                ' Copying SubRtn here is what lets a lock or no-data code reach
                                ' the caller. GoTo ExitProc leaves the Try block, so Finally still
                                ' runs and rolls back the batch when this method owns the
                                ' transaction.
                                RtnCode = SubRtn
                                GoTo ExitProc
                            ElseIf SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                                GoTo ExitProc
                            End If
                        Else
                            ' The ordinary update receives the same auto-update flag as the
                            ' ordinary insert. Both update variants are called with PI_CanCommit
                            ' False, so their writes stay inside this method's transaction.
                            SubRtn = UpdateOneDenpyo(PI_HdList(IDX_I), PI_MntYmd, False, PO_ErrMsg, PI_AutoUpdate_JyuSyukkaFl)
                            If SubRtn = CONSTANTS_Renamed.RTN_LOCK_ERR OrElse SubRtn = CONSTANTS_Renamed.RTN_SEARCH_NO_DATA Then
                                RtnCode = SubRtn
                                GoTo ExitProc
                            ElseIf SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                                GoTo ExitProc
                            End If
                        End If

                    Case enmKouSiji.Del
                        If PI_HdList(IDX_I).DEN_NO = 999999999 Then
                            SubRtn = DeleteOneDenpyo_IkkatuZei(PI_HdList(IDX_I), PI_MntYmd, False, PO_ErrMsg, True)
                            If SubRtn = CONSTANTS_Renamed.RTN_LOCK_ERR OrElse SubRtn = CONSTANTS_Renamed.RTN_SEARCH_NO_DATA Then
                                RtnCode = SubRtn
                                GoTo ExitProc
                            ElseIf SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                                GoTo ExitProc
                            End If
                        Else
                            ' Deletes follow the same routing and result handling as updates: the
                            ' bulk variant for the marker number, the ordinary one otherwise, and
                            ' lock and no-data codes passed back.
                            SubRtn = DeleteOneDenpyo(PI_HdList(IDX_I), PI_MntYmd, False, PO_ErrMsg, PI_AutoUpdate_JyuSyukkaFl)
                            If SubRtn = CONSTANTS_Renamed.RTN_LOCK_ERR OrElse SubRtn = CONSTANTS_Renamed.RTN_SEARCH_NO_DATA Then
                                RtnCode = SubRtn
                                GoTo ExitProc
                            ElseIf SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                                GoTo ExitProc
                            End If
                        End If

                End Select
            Next

            ' Reached only when every slip succeeded or was skipped. The single commit makes the
            ' batch all-or-nothing when this method owns the transaction.
            If PI_CanCommit = True Then
                m_Com01.Commit()
                TraStarted = False
            End If

            ' RtnCode becomes RTN_OK only here, so every GoTo ExitProc above returns -255 or a
            ' copied lock or no-data code instead.
            RtnCode = CONSTANTS_Renamed.RTN_OK

        Catch Ex As Exception
            ' Frame 0 is this method's own frame, so the message names this class and this method,
            ' not the frame where the exception was thrown.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = Ex.Message & vbCrLf & vbCrLf _
                      & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                      & sf.GetMethod.Name
            ' Leaving Catch by GoTo still passes through Finally, so an exception in any slip
            ' rolls back the whole batch and returns -255 with the exception text.
            GoTo ExitProc

        Finally
            '全体をTry-Catchで囲えばFinallyでエラー発生時のロールバック処理を実行できる
            If PI_CanCommit = True Then
                ' Finally runs on every exit from the Try block: normal completion, each GoTo
                ' ExitProc and after Catch. TraStarted still being True here means the commit was
                ' not reached.
                If TraStarted Then
                    m_Com01.RollBack()
                    TraStarted = False
                End If
            End If

        End Try

        '復帰処理
ExitProc:
        ' Empty or null input returns the literal 0 set above. Every other path returns RTN_OK, a
        ' copied lock or no-data code, or -255.
        Return RtnCode

    End Function

    ''' <summary>
    ''' 売上伝票を追加する。
    ''' </summary>
    ''' <param name="PI_HdStruct">売上ヘッダー情報</param>
    ''' <param name="PI_MntYmd">システム日付</param>
    ''' <param name="PI_CanCommit">この関数内でトランザクションをコミットもしくはロールバックできるかどうか</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納用 (ref)</param>
    ''' <param name="PO_SaiWrnMsg">採番処理に関する警告メッセージ (ref)</param>
    ''' <param name="PI_AutoUpdate_JyuSyukkaFl">受注データの出荷済フラグの自動更新処理を行うかどうか(省略可)</param>
    ''' <returns>
    ''' <para> 復帰値=0 正常終了  : 出力項目有り</para>
    ''' <para> 復帰値>0 エラー終了: 復帰値はエラー番号</para>
    ''' </returns>
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypUriHd _
                                  , ByVal PI_MntYmd As String _
                                  , ByVal PI_CanCommit As Boolean _
                                  , ByRef PO_ErrMsg As String _
                                  , ByRef PO_SaiWrnMsg As String _
                                  , Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True) As Integer

        ' Adds one ordinary slip. It assigns numbers, locks and updates the linked order headers,
        ' locks the customer, and inserts the header, detail rows, shipment rows, work tables,
        ' optional collection schedule and history rows. It returns the lock or no-data code when
        ' a lock fails, -100 when MakeJyuUpdList returns -100, and -255 for any other failure.
        Dim FUNCNM As String = "InsertOneDenpyo"

        ' Stays -255 on any failure that is not a lock error, a no-data result or -100 from
        ' MakeJyuUpdList; only those three are copied into RtnCode.
        Dim RtnCode As Integer = -255
        Dim SubRtn As Integer
        Dim TraStarted As Boolean = False
        ' saiban receives from FK01_GetSaiban the numbering method, the new DATA_NO and DEN_NO,
        ' and the range MIN_NO to MAX_NO. MAX_NO later drives the range warning.
        Dim saiban As New typSaiban
        ' Reused for every detail row. It is refilled by GetSyukkaNoMax before each D08 insert,
        ' which numbers the new shipment row SyukkaNoMax + 1.
        Dim SyukkaNoMax As Integer
        ' Filled by MakeJyuUpdList before any write, then walked inside the transaction to lock
        ' and update each order header it lists.
        Dim JyuUpdList As New List(Of typJyuUpd)
        Dim JdataWork As typJyuUpd

        Try
            PO_ErrMsg = ""
            ' Cleared together with PO_ErrMsg so a failed insert never returns a warning. The
            ' warning is set only after every write has succeeded.
            PO_SaiWrnMsg = ""

            ' Bulk tax slips need a different write sequence with no order or warehouse updates,
            ' so they are refused here.
            If PI_HdStruct.DEN_NO = 999999999 Then
                PO_ErrMsg = "請求時一括消費税伝票の追加処理をこの関数で行うことはできません。" & vbCrLf _
                          & "InsertOneDenpyo_IkkatuZei関数の方を利用してください。" & vbCrLf _
                          & "（PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbCrLf _
                          & vbCrLf & "<CLS_D11_Uri.InsertOneDenpyo関数>"
                GoTo ExitProc
            End If

            '---------------------------------------------------------------
            '   入力可能年月日のチェック
            '---------------------------------------------------------------
            If Trim(FK01.gunyINP_MIN_YMD) <> "" AndAlso FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                ' Reached when a lower bound is set and is greater than DEN_YMD. A blank bound
                ' disables that side, and a DEN_YMD equal to either bound passes, so the allowed
                ' range is inclusive. Both checks compare the strings directly, which orders the
                ' dates correctly only when both sides use the same fixed-width form.
                PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                GoTo ExitProc
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                GoTo ExitProc
            End If

            '---------------------------------------------------------------
            '   Ｄ０６受注データ更新リスト作成（本関数で更新は行わない）
            '---------------------------------------------------------------
            SubRtn = MakeJyuUpdList(enmKouSiji.Add, PI_HdStruct, JyuUpdList, PO_ErrMsg)
            ' MakeJyuUpdList runs before the transaction starts, so a failure here writes nothing
            ' and needs no rollback. -100 is passed back unchanged; any other failure code becomes
            ' -255.
            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                If SubRtn = -100 Then
                    RtnCode = -100
                End If
                GoTo ExitProc
            End If

            '---------------------------------------------------------------
            '   トランザクション開始 
            '---------------------------------------------------------------
            If PI_CanCommit = True Then
                ' Started after validation and MakeJyuUpdList, so those early exits never open a
                ' transaction. From here on, Finally rolls back every failure exit when this
                ' method owns the transaction.
                If m_Com01.BeginTrans <> CONSTANTS_Renamed.DB_FUNCTION_OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo ExitProc
                End If
                TraStarted = True
            End If

            '---------------------------------------------------------------
            '   採番（売上）  データキー、伝票No
            '---------------------------------------------------------------
            SubRtn = FK01.FK01_GetSaiban(True _
                                       , "5" _
                                       , PI_HdStruct.DEN_YMD _
                                       , saiban.SAIBANHOU _
                                       , saiban.DATA_NO _
                                       , saiban.DEN_NO _
                                       , PO_ErrMsg _
                                       , saiban.MIN_NO _
                                       , saiban.MAX_NO)
            ' PO_ErrMsg is handed to FK01_GetSaiban. Any numbering failure returns -255 before
            ' DATA_NO is changed on the header.
            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                GoTo ExitProc
            End If

            'データキーをセット
            PI_HdStruct.DATA_NO = saiban.DATA_NO

            ' With the manual-entry numbering method the caller's DEN_NO is kept. Otherwise it is
            ' overwritten with the assigned number. DATA_NO is always replaced, because every row
            ' written below is keyed on it.
            If saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                PI_HdStruct.DEN_NO = saiban.DEN_NO
            End If

            '---------------------------------------------------------------
            '   Ｄ０６ 受注データロック＆更新
            '---------------------------------------------------------------
            Dim Jup As Integer
            Dim JdataWork_Jup As typJyuUpd
            ' Each listed order header is locked before it is updated. The first lock or update
            ' that fails stops the slip.
            For Jup = 0 To JyuUpdList.Count - 1
                ' The lock reads the list element through JdataWork and the update reads it
                ' through JdataWork_Jup. Both locals are reset to Nothing after use, so no value
                ' from one order header carries into the next iteration.
                JdataWork = JyuUpdList(Jup)

                SubRtn = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD _
                                       , JdataWork.JDATA_NO _
                                       , PO_ErrMsg _
                                       , JdataWork.CNTER)
                JdataWork = Nothing

                ' An order header that is locked elsewhere or no longer exists stops the slip with
                ' that code. The caller can then tell a busy or vanished order from other
                ' failures.
                If SubRtn = CONSTANTS_Renamed.RTN_LOCK_ERR OrElse SubRtn = CONSTANTS_Renamed.RTN_SEARCH_NO_DATA Then
                    RtnCode = SubRtn
                    GoTo ExitProc
                ElseIf SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                    GoTo ExitProc
                End If

                JdataWork_Jup = JyuUpdList(Jup)
                SubRtn = Update_D06_JYU_HD(PI_HdStruct.KAISYA_CD _
                                         , JdataWork_Jup.JDATA_NO _
                                         , PO_ErrMsg)

                JdataWork_Jup = Nothing

                ' An update failure on an order header returns -255. If this method owns the
                ' transaction, order headers already updated in this loop are rolled back by
                ' Finally.
                If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                    GoTo ExitProc
                End If
            Next

            '---------------------------------------------------------------
            '   Ｍ３２得意先マスタのロック
            '---------------------------------------------------------------
            If PI_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                ' Both branches lock the same customer with the lock flag fixed to True. They
                ' differ only in the last argument, which carries SIME_YMD when KEIJO_FL is Sumi
                ' and an empty string otherwise.
                SubRtn = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD _
                                      , PI_HdStruct.TOKSK_CD _
                                      , True _
                                      , PO_ErrMsg _
                                      , PI_HdStruct.CNTER_Tok _
                                      , PI_HdStruct.SIME_YMD)
            Else
                SubRtn = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD _
                                      , PI_HdStruct.TOKSK_CD _
                                      , True _
                                      , PO_ErrMsg _
                                      , PI_HdStruct.CNTER_Tok _
                                      , "")
            End If
            ' RTN_OK falls through. Lock and no-data codes are returned as they are, and every
            ' other result returns -255.
            If SubRtn = CONSTANTS_Renamed.RTN_OK Then
                ' OK
            ElseIf SubRtn = CONSTANTS_Renamed.RTN_LOCK_ERR OrElse SubRtn = CONSTANTS_Renamed.RTN_SEARCH_NO_DATA Then
                RtnCode = SubRtn
                GoTo ExitProc
            Else
                GoTo ExitProc
            End If


            '---------------------------------------------------------------
            '   Ｍ３２得意先マスタの締後データの更新
            '---------------------------------------------------------------
            SubRtn = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.SEQSK_CD _
                                               , PI_HdStruct.SIME_YMD _
                                               , PI_MntYmd _
                                               , PO_ErrMsg)
            ' The post-closing update is keyed by the header's SEQSK_CD and SIME_YMD, and it runs
            ' only after the customer lock has succeeded.
            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                GoTo ExitProc
            End If

            '---------------------------------------------------------------
            '   Ｄ１１ 売上データヘッダーの追加
            '---------------------------------------------------------------
            SubRtn = Insert_D11_URI_HD(PI_HdStruct _
                                     , PI_MntYmd _
                                     , PO_ErrMsg)
            ' The header insert takes the whole header, so it must follow numbering. DATA_NO has
            ' already been written into it, and so has DEN_NO unless numbering is manual entry.
            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                GoTo ExitProc
            End If


            '---------------------------------------------------------------
            '   売上データ（Ｄ１２、Ｄ０７、Ｄ０８） 追加
            '---------------------------------------------------------------
            For MeiIdx As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Only detail rows marked Add are written; rows with any other KousinSiji are
                ' passed over.
                Select Case PI_HdStruct.Bd(MeiIdx).KousinSiji
                    Case enmKouSiji.Add
                        ' Each detail row is inserted under the header's KAISYA_CD and the new
                        ' DATA_NO, so the detail rows always share the header's key.
                        SubRtn = Insert_D12_URI_BD(PI_HdStruct.KAISYA_CD _
                                                 , PI_HdStruct.DATA_NO _
                                                 , PI_HdStruct.Bd(MeiIdx) _
                                                 , PI_MntYmd _
                                                 , PO_ErrMsg)
                        ' A failed detail insert returns -255 and stops before any order, shipment
                        ' or warehouse write for that row.
                        If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                            GoTo ExitProc
                        End If

                        '受注データの出荷数と出荷残を更新 【売上明細用】
                        If PI_HdStruct.Bd(MeiIdx).JMEI_SEQ > 0 Then
                            '-------------------------------------------
                            '   対象受注データ
                            '   - 受注データ出荷計をＤ７の出荷計に加算
                            '   - 出荷数をＤ７から減算する
                            '-------------------------------------------

                            'Ｄ０８出荷計(SYUKKA_NO)の最大値を取得
                            SubRtn = GetSyukkaNoMax(PI_HdStruct.KAISYA_CD _
                                                  , PI_HdStruct.Bd(MeiIdx).JDATA_NO _
                                                  , PI_HdStruct.Bd(MeiIdx).JMEI_SEQ _
                                                  , SyukkaNoMax _
                                                  , 0 _
                                                  , PO_ErrMsg)
                            ' Only detail rows linked to an order line, with JMEI_SEQ above zero,
                            ' reach this lookup. A failure here stops the slip before the D07
                            ' order line or the D08 shipment row is written.
                            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                                GoTo ExitProc
                            End If


                            '【売上処理でＤ７を更新するパターンの分岐(２)】
                            If PI_AutoUpdate_JyuSyukkaFl Then
                                '【デフォルト】 現仕様通り
                                SubRtn = Update_D07_JYU_BD(PI_HdStruct.KAISYA_CD _
                                                         , PI_HdStruct.Bd(MeiIdx).JDATA_NO _
                                                         , PI_HdStruct.Bd(MeiIdx).JMEI_SEQ _
                                                         , PI_HdStruct.Bd(MeiIdx).SYUKKA_FL _
                                                         , PI_MntYmd _
                                                         , PO_ErrMsg)
                                ' With PI_AutoUpdate_JyuSyukkaFl True, the order line is updated
                                ' from this detail's SYUKKA_FL. With False, the order line is left
                                ' untouched and only the D08 shipment row below is added.
                                If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                                    GoTo ExitProc
                                End If
                            Else
                                '【オプション】 売上処理ではＤ７の更新を行わない(Ｄ８だけ追加する)

                                '何もしない
                            End If


                            'Ｄ０８出荷データを追加
                            SubRtn = Insert_D08_JYU_SYUKKA(PI_HdStruct.KAISYA_CD _
                                                         , PI_HdStruct.Bd(MeiIdx).JDATA_NO _
                                                         , PI_HdStruct.Bd(MeiIdx).JYU_NO _
                                                         , PI_HdStruct.Bd(MeiIdx).JMEI_SEQ _
                                                         , SyukkaNoMax + 1 _
                                                         , PI_HdStruct.DATA_NO _
                                                         , PI_HdStruct.Bd(MeiIdx).MEI_SEQ _
                                                         , PI_HdStruct.Bd(MeiIdx).SUR _
                                                         , PI_HdStruct.Bd(MeiIdx).JUR _
                                                         , PI_HdStruct.Bd(MeiIdx).KIN _
                                                         , PI_MntYmd _
                                                         , PO_ErrMsg)
                            ' The shipment row takes the next number after the current maximum:
                            ' with an existing maximum of 3 it is numbered 4. It ties the order
                            ' line (JDATA_NO, JMEI_SEQ) to this slip line (DATA_NO, MEI_SEQ) and
                            ' carries the detail's SUR, JUR and KIN.
                            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                                GoTo ExitProc
                            End If
                        End If

                        ' The warehouse-item record is checked only when both the warehouse code
                        ' and the item code are non-blank.
                        If PI_HdStruct.Bd(MeiIdx).SOUKO_CD.Trim <> "" AndAlso _
                           PI_HdStruct.Bd(MeiIdx).HIN_CD.Trim <> "" Then
                            'Ｍ５３倉庫品目情報のキーチェック
                            SubRtn = Seek_M53_SOUKO_HIN(PI_HdStruct.KAISYA_CD _
                                                      , PI_HdStruct.Bd(MeiIdx).SOUKO_CD _
                                                      , PI_HdStruct.Bd(MeiIdx).HIN_CD _
                                                      , PO_ErrMsg)
                            ' The lookup result decides whether the warehouse-item record must be
                            ' created for this pair of warehouse and item codes.
                            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then

                                ' 15 is the only result treated as "not found", and it leads to
                                ' the record being added. Any other non-OK result aborts the slip.
                                If SubRtn = 15 Then
                                    '該当データが無かったので追加する
                                    SubRtn = Insert_M53_SOUKO_HIN(PI_HdStruct.KAISYA_CD _
                                                                , PI_HdStruct.Bd(MeiIdx).SOUKO_CD _
                                                                , PI_HdStruct.Bd(MeiIdx).HIN_CD _
                                                                , PI_MntYmd _
                                                                , PI_HdStruct.Bd(MeiIdx).INPMAN _
                                                                , PO_ErrMsg)
                                    ' The new warehouse-item record is stamped with PI_MntYmd and
                                    ' the detail row's INPMAN. A failed insert aborts the slip.
                                    If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                                        GoTo ExitProc
                                    End If
                                Else
                                    '追加時エラー
                                    GoTo ExitProc
                                End If
                            End If
                        End If
                    Case Else

                End Select
            Next

            '---------------------------------------------------------------
            '   Ｒ１１売上入力のオープンワークにインサート
            '---------------------------------------------------------------
            SubRtn = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD _
                                       , PI_HdStruct.DATA_NO _
                                       , PI_MntYmd _
                                       , PO_ErrMsg)
            ' The three work-table inserts, R11, R12 and R14, each receive only the company code
            ' and the new DATA_NO. They run after the header and every detail row are written.
            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                GoTo ExitProc
            End If

            '---------------------------------------------------------------
            '   Ｒ１２請求データのオープンワークにインサート
            '---------------------------------------------------------------
            SubRtn = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD _
                                    , PI_HdStruct.DATA_NO _
                                    , PI_MntYmd _
                                    , PO_ErrMsg)
            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                GoTo ExitProc
            End If

            '---------------------------------------------------------------
            '   Ｒ１４売上入力のオープンワークにインサート
            '---------------------------------------------------------------
            SubRtn = Insert_R14_URINYUKNMAE(PI_HdStruct.KAISYA_CD _
                                          , PI_HdStruct.DATA_NO _
                                          , PI_MntYmd _
                                          , PO_ErrMsg)
            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                GoTo ExitProc
            End If

            '---------------------------------------------------------------
            '   Ｒ３１出荷計上のオープンワークにインサート
            '---------------------------------------------------------------
            Dim ZeiOffKin As Decimal = 0
            ' ZeiOffKin adds ZEIOFF over every detail row, whatever its KousinSiji, not only the
            ' rows inserted above. Example: rows holding 100, 0 and 250 give 350, which is passed
            ' to the R31 insert.
            For ZeiOffIdx As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ZeiOffKin += PI_HdStruct.Bd(ZeiOffIdx).ZEIOFF
            Next
            SubRtn = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD _
                                         , PI_HdStruct.DATA_NO _
                                         , PI_HdStruct.TAN_CD _
                                         , ZeiOffKin _
                                         , PI_MntYmd _
                                         , PI_HdStruct _
                                         , PO_ErrMsg)
            ' R31 receives the header's TAN_CD, the ZEIOFF total and the whole header. A failure
            ' returns -255.
            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                GoTo ExitProc
            End If


            ' The collection schedule is written only when the header asks for ReMake.
            If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then
                '---------------------------------------------------------------
                '   Ｄ０９回収予定へインサート
                '---------------------------------------------------------------
                SubRtn = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD _
                                                 , PI_HdStruct.SEQSK_CD _
                                                 , PI_HdStruct.SIME_YMD _
                                                 , PI_HdStruct.GokeiKin_for_KaisyuYoteiData _
                                                 , PI_HdStruct.KaisyuMstRec _
                                                 , PI_MntYmd _
                                                 , False _
                                                 , PO_ErrMsg _
                                                 , PI_HdStruct.DATA_NO _
                                                 , 0)
                ' The schedule rows are tied to this slip through DATA_NO and use the header's
                ' SEQSK_CD, SIME_YMD, GokeiKin_for_KaisyuYoteiData and KaisyuMstRec. Any other
                ' AutoMake_KaisyuYoteiData value writes no schedule.
                If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                    GoTo ExitProc
                End If
            End If


            '---------------------------------------------------------------
            '   履歴区分の取得
            '---------------------------------------------------------------
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                '----------------------------------------------
                '   Ｒ１１売上データヘッダーの履歴インサート
                '----------------------------------------------
                SubRtn = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD _
                                              , PI_HdStruct.DATA_NO _
                                              , FKDef.genmLogKbn.Insert _
                                              , PI_MntYmd _
                                              , PO_ErrMsg)
                ' History is written only when FK01.gunyRIREKI_KBN is Yes: first the header log,
                ' then the log for all detail rows, both tagged as Insert. Both come after every
                ' live row has been written.
                If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                    GoTo ExitProc
                End If
                '----------------------------------------------
                '   Ｒ１２売上データ明細の履歴インサート
                '----------------------------------------------
                SubRtn = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD _
                                                  , PI_HdStruct.DATA_NO _
                                                  , FKDef.genmLogKbn.Insert _
                                                  , PI_MntYmd _
                                                  , PO_ErrMsg)
                If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                    GoTo ExitProc
                End If
            End If

            '---------------------------------------------------------------
            '   Ｄ１３出荷データの追加
            '---------------------------------------------------------------
            If FK01.gunyMOBILE_SYUKKA_OPTION = FKDef.genmMobileSyukkaOption.Ari Then
                SubRtn = Insert_DM13_SYUKKA(PI_HdStruct _
                                          , PI_MntYmd _
                                          , PO_ErrMsg _
                                          , -1)
                ' The D13 shipment row is written only when the mobile shipment option is Ari. It
                ' is the last write before the commit, so its failure also rolls back the whole
                ' slip when this method owns the transaction.
                If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                    GoTo ExitProc
                End If
            End If

            ' The commit comes after every write, so any failure above rolls back all of them
            ' together.
            If PI_CanCommit = True Then
                ' Clearing TraStarted right after the commit keeps Finally from rolling back work
                ' that is already committed.
                m_Com01.Commit()
                TraStarted = False
            End If

            ' A zero MAX_NO means no upper bound was returned, and the warning is skipped.
            ' Example: MAX_NO 999999 and DATA_NO 960001 leave 39998 numbers, which is under 50000,
            ' so the warning is set. It is built after the commit, so it never blocks the save,
            ' and it is also built when the caller owns the transaction.
            If saiban.MAX_NO <> 0 AndAlso saiban.MAX_NO - saiban.DATA_NO < 50000 Then
                PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf _
                             & vbCrLf _
                             & "伝票分類＝売上のデータNoが、" & vbCrLf _
                             & "あと " & Format(saiban.MAX_NO - saiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf _
                             & vbCrLf _
                             & "システム担当者に連絡して下さい。"
            End If


            ' RTN_OK is set only after the commit and the range warning, so every earlier GoTo
            ' ExitProc returns -255 or a code copied into RtnCode.
            RtnCode = CONSTANTS_Renamed.RTN_OK

        Catch Ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The exception text is combined with this class and method name from frame 0. RtnCode
            ' stays -255, and Finally then rolls back any transaction this method opened.
            PO_ErrMsg = Ex.Message & vbCrLf & vbCrLf _
                      & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                      & sf.GetMethod.Name
            GoTo ExitProc

        Finally
            '全体をTry-Catchで囲えばFinallyでエラー発生時のロールバック処理を実行できる
            If PI_CanCommit = True Then
                If TraStarted Then
                    ' With PI_CanCommit False, nothing is rolled back here. The partial writes of
                    ' a failed slip stay in the caller's transaction for the caller to discard.
                    m_Com01.RollBack()
                    TraStarted = False
                End If
            End If

        End Try

        '復帰処理
ExitProc:
        ' On success, the header passed ByRef carries the new DATA_NO back to the caller, and also
        ' the new DEN_NO unless numbering is manual entry.
        Return RtnCode

    End Function

    ''' <summary>
    ''' 一括消費税伝票の追加処理
    ''' </summary>
    ''' <param name="PI_HdStruct">売上ヘッダーの情報</param>
    ''' <param name="PI_MntYmd">システム日付</param>
    ''' <param name="PI_CanCommit">この関数内でトランザクションをコミットもしくはロールバックできるかどうか</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納用 (ref)</param>
    ''' <param name="PO_SaiWrnMsg">採番処理に関する警告メッセージ (ref)</param>
    ''' <param name="PI_NeedTokskLock">得意先マスタのロックの必要性（省略可）</param>
    ''' <returns>
    ''' <para> 復帰値=0 正常終了  : 出力項目有り</para>
    ''' <para> 復帰値>0 エラー終了: 復帰値はエラー番号</para>
    ''' </returns>
    Public Function InsertOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypUriHd _
                                            , ByVal PI_MntYmd As String _
                                            , ByVal PI_CanCommit As Boolean _
                                            , ByRef PO_ErrMsg As String _
                                            , ByRef PO_SaiWrnMsg As String _
                                            , Optional ByVal PI_NeedTokskLock As Boolean = True) As Integer

        ' Adds one bulk consumption-tax slip. It writes only the number assignment, the customer
        ' lock, the header, the detail rows, work tables R11, R12 and R14, the optional collection
        ' schedule and history. It does not touch orders, warehouse items, the customer
        ' post-closing data, R31 or mobile shipment rows. DEN_NO keeps 999999999 because only
        ' DATA_NO is taken from the number assignment.
        Dim FUNCNM As String = "InsertOneDenpyo_IkkatuZei"

        ' Stays -255 on every failure except a lock error or no-data result from the customer
        ' lock, which are copied into RtnCode.
        Dim RtnCode As Integer = -255
        Dim SubRtn As Integer
        Dim TraStarted As Boolean = False
        ' saiban receives the same numbering results as in the ordinary insert, but only DATA_NO
        ' and MAX_NO are used; the assigned DEN_NO is ignored.
        Dim saiban As New typSaiban

        Try
            PO_ErrMsg = ""
            ' Both outputs are cleared first, so a failure never returns a stale message or a
            ' range warning.
            PO_SaiWrnMsg = ""

            ' Only slips carrying the bulk-tax marker number are accepted here.
            If PI_HdStruct.DEN_NO <> 999999999 Then
                PO_ErrMsg = "通常伝票の追加処理をこの関数で行うことはできません。" & vbCrLf _
                          & "InsertOneDenpyo関数の方を利用してください。" & vbCrLf _
                          & "（PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbCrLf _
                          & vbCrLf & "<CLS_D11_Uri.InsertOneDenpyo_IkkatuZei関数>"
                GoTo ExitProc
            End If

            ' A bulk tax slip must carry at least one detail row.
            If PI_HdStruct.Bd.Count < 1 Then
                ' An empty detail list is refused before the transaction starts. A Bd that is
                ' Nothing would instead raise an exception in this check, which the Catch turns
                ' into -255 with the exception text.
                PO_ErrMsg = "ボディのリストの件数が不正です。" & vbCrLf _
                          & "（PI_HdStruct.Bd.Count = " & PI_HdStruct.Bd.Count & "'）" & vbCrLf _
                          & vbCrLf & "<CLS_D11_Uri.InsertOneDenpyo_IkkatuZei関数>"
                GoTo ExitProc
            End If

            '---------------------------------------------------------------
            '   入力可能年月日のチェック
            '---------------------------------------------------------------
            If Trim(FK01.gunyINP_MIN_YMD) <> "" AndAlso FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                ' Same inclusive date range as the ordinary insert: a blank bound disables that
                ' side, and a DEN_YMD equal to a bound passes.
                PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                GoTo ExitProc
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                GoTo ExitProc
            End If

            '---------------------------------------------------------------
            '   トランザクション開始 
            '---------------------------------------------------------------
            If PI_CanCommit = True Then
                ' Here the transaction opens right after validation, since no order list is
                ' prepared. Every later failure is rolled back by Finally when this method owns
                ' the transaction.
                If m_Com01.BeginTrans <> CONSTANTS_Renamed.DB_FUNCTION_OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo ExitProc
                End If
                TraStarted = True
            End If

            '---------------------------------------------------------------
            '   採番（売上）  データキー、伝票No
            '---------------------------------------------------------------
            SubRtn = FK01.FK01_GetSaiban(True _
                                       , "5" _
                                       , PI_HdStruct.DEN_YMD _
                                       , saiban.SAIBANHOU _
                                       , saiban.DATA_NO _
                                       , saiban.DEN_NO _
                                       , PO_ErrMsg _
                                       , saiban.MIN_NO _
                                       , saiban.MAX_NO)
            ' A numbering failure returns -255 before DATA_NO is set. FK01_GetSaiban receives
            ' PO_ErrMsg for its message.
            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                GoTo ExitProc
            End If

            'データキーをセット
            PI_HdStruct.DATA_NO = saiban.DATA_NO

            '---------------------------------------------------------------
            '   Ｍ３２得意先マスタのロック
            '---------------------------------------------------------------
            If PI_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                ' The lock flag comes from PI_NeedTokskLock instead of being fixed to True, so a
                ' caller can choose whether the customer row is locked; WriteFromList passes True.
                ' SIME_YMD is passed only when KEIJO_FL is Sumi.
                SubRtn = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD _
                                      , PI_HdStruct.TOKSK_CD _
                                      , PI_NeedTokskLock _
                                      , PO_ErrMsg _
                                      , PI_HdStruct.CNTER_Tok _
                                      , PI_HdStruct.SIME_YMD)
            Else
                SubRtn = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD _
                                      , PI_HdStruct.TOKSK_CD _
                                      , PI_NeedTokskLock _
                                      , PO_ErrMsg _
                                      , PI_HdStruct.CNTER_Tok _
                                      , "")
            End If
            ' Lock and no-data codes are returned unchanged; any other non-OK result returns -255.
            If SubRtn = CONSTANTS_Renamed.RTN_OK Then
                ' OK
            ElseIf SubRtn = CONSTANTS_Renamed.RTN_LOCK_ERR OrElse SubRtn = CONSTANTS_Renamed.RTN_SEARCH_NO_DATA Then
                RtnCode = SubRtn
                GoTo ExitProc
            Else
                GoTo ExitProc
            End If

            '---------------------------------------------------------------
            '   Ｄ１１ 売上データヘッダーの追加
            '---------------------------------------------------------------
            SubRtn = Insert_D11_URI_HD(PI_HdStruct _
                                     , PI_MntYmd _
                                     , PO_ErrMsg)
            ' The header insert uses the header with the new DATA_NO and the unchanged marker
            ' DEN_NO.
            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                GoTo ExitProc
            End If

            '---------------------------------------------------------------
            '   売上データ（Ｄ１２） 追加
            '---------------------------------------------------------------
            If PI_HdStruct.Bd.Count > 0 Then
                ' Every detail row is inserted whatever its KousinSiji, unlike the ordinary
                ' insert, which writes only Add rows.
                For MeiIdx As Integer = 0 To PI_HdStruct.Bd.Count - 1
                    SubRtn = Insert_D12_URI_BD(PI_HdStruct.KAISYA_CD _
                                             , PI_HdStruct.DATA_NO _
                                             , PI_HdStruct.Bd(MeiIdx) _
                                             , PI_MntYmd _
                                             , PO_ErrMsg)
                    ' The first detail row that fails to insert stops the slip. Earlier rows are
                    ' rolled back by Finally when this method owns the transaction.
                    If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                        GoTo ExitProc
                    End If
                Next
            End If
            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                GoTo ExitProc
            End If


            '---------------------------------------------------------------
            '   Ｒ１１売上入力のオープンワークにインサート
            '---------------------------------------------------------------
            SubRtn = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD _
                                       , PI_HdStruct.DATA_NO _
                                       , PI_MntYmd _
                                       , PO_ErrMsg)
            ' Only the R11, R12 and R14 work tables are filled for a bulk tax slip; the R31 insert
            ' of the ordinary path has no counterpart here.
            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                GoTo ExitProc
            End If

            '---------------------------------------------------------------
            '   Ｒ１２請求データのオープンワークにインサート
            '---------------------------------------------------------------
            SubRtn = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD _
                                    , PI_HdStruct.DATA_NO _
                                    , PI_MntYmd _
                                    , PO_ErrMsg)
            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                GoTo ExitProc
            End If

            '---------------------------------------------------------------
            '   Ｒ１４売上入力のオープンワークにインサート
            '---------------------------------------------------------------
            SubRtn = Insert_R14_URINYUKNMAE(PI_HdStruct.KAISYA_CD _
                                          , PI_HdStruct.DATA_NO _
                                          , PI_MntYmd _
                                          , PO_ErrMsg)
            If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                GoTo ExitProc
            End If

            ' The collection schedule follows the same rule and arguments as the ordinary insert.
            ' It is written only for ReMake and is linked to the slip by DATA_NO.
            If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then
                '---------------------------------------------------------------
                '   Ｄ０９回収予定へインサート
                '---------------------------------------------------------------
                SubRtn = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD _
                                                 , PI_HdStruct.SEQSK_CD _
                                                 , PI_HdStruct.SIME_YMD _
                                                 , PI_HdStruct.GokeiKin_for_KaisyuYoteiData _
                                                 , PI_HdStruct.KaisyuMstRec _
                                                 , PI_MntYmd _
                                                 , False _
                                                 , PO_ErrMsg _
                                                 , PI_HdStruct.DATA_NO _
                                                 , 0)
                If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                    GoTo ExitProc
                End If
            End If

            '---------------------------------------------------------------
            '   履歴区分の取得
            '---------------------------------------------------------------
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                '----------------------------------------------
                '   Ｒ１１売上データヘッダーの履歴インサート
                '----------------------------------------------
                SubRtn = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD _
                                              , PI_HdStruct.DATA_NO _
                                              , FKDef.genmLogKbn.Insert _
                                              , PI_MntYmd _
                                              , PO_ErrMsg)
                ' History logging follows the same switch as the ordinary insert: header log
                ' first, then all detail rows, both tagged Insert.
                If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                    GoTo ExitProc
                End If
                '----------------------------------------------
                '   Ｒ１２売上データ明細の履歴インサート
                '----------------------------------------------
                SubRtn = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD _
                                                  , PI_HdStruct.DATA_NO _
                                                  , FKDef.genmLogKbn.Insert _
                                                  , PI_MntYmd _
                                                  , PO_ErrMsg)
                If SubRtn <> CONSTANTS_Renamed.RTN_OK Then
                    GoTo ExitProc
                End If
            End If

            ' The commit comes after every write, so any failure above rolls back all of them
            ' together.
            If PI_CanCommit = True Then
                ' Clearing TraStarted after the commit keeps Finally from rolling back the
                ' committed slip.
                m_Com01.Commit()
                TraStarted = False
            End If

            ' Same rule as the ordinary insert: a zero MAX_NO means no bound, and fewer than 50000
            ' remaining numbers sets the warning.
            If saiban.MAX_NO <> 0 AndAlso saiban.MAX_NO - saiban.DATA_NO < 50000 Then
                PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf _
                             & vbCrLf _
                             & "伝票分類＝売上のデータNoが、" & vbCrLf _
                             & "あと " & Format(saiban.MAX_NO - saiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf _
                             & vbCrLf _
                             & "システム担当者に連絡して下さい。"
            End If

            ' Reached only after every write, the commit and the warning check; every GoTo
            ' ExitProc above skips it.
            RtnCode = CONSTANTS_Renamed.RTN_OK

        Catch Ex As Exception
            Dim st As New StackTrace()
            ' The exception text is combined with this class and method name, and RtnCode stays
            ' -255.
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = Ex.Message & vbCrLf & vbCrLf _
                      & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                      & sf.GetMethod.Name
            GoTo ExitProc

        Finally
            '全体をTry-Catchで囲えばFinallyでエラー発生時のロールバック処理を実行できる
            If PI_CanCommit = True Then
                If TraStarted Then
                    ' Runs for every exit from the Try block, including each GoTo ExitProc.
                    ' TraStarted still being True means the commit was not reached.
                    m_Com01.RollBack()
                    TraStarted = False
                End If
            End If

        End Try

        '復帰処理
ExitProc:
        ' On success, the header passed ByRef carries the new DATA_NO back to the caller, while
        ' DEN_NO remains the marker 999999999.
        Return RtnCode

    End Function

End Class
