' Deletes one sales slip and the rows keyed to it, in two variants: DeleteOneDenpyo for ordinary
' slips and DeleteOneDenpyo_IkkatuZei for the slip whose DEN_NO is 999999999, and each rejects the
' other's kind. Both check the slip date against the FK01 input range, optionally open a
' transaction on m_Com01, lock the customer master and the sales header using the counters carried
' in the gtypUriHd structure, write delete logs when FK01.gunyRIREKI_KBN is Yes, and then delete
' the related tables one by one. The ordinary variant first calls MakeJyuUpdList to collect the
' linked order headers, locks and resets them, and recalculates the shipping flag of each linked
' order detail. Results are integer codes, with the reason left in PO_ErrMsg. When a method owns
' the transaction, every exit other than success rolls it back in Finally.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class CLS_D11_Uri

    ''' <summary>
    ''' Status codes this class returns besides DB_S_OK. The lock calls can also return -150, which
    ''' is compared as a literal and passed back unchanged.
    ''' </summary>
    Private Const DB_EXCLUSIVE As Integer = -100, DB_ERR_SYS As Integer = -255

    'Com領域

#Region "伝票削除、一括消費税計算伝票削除"
    ''' <summary>
    ''' 1枚の伝票を削除する
    ''' （一括消費税計算伝票を除く。一括消費税計算伝票を削除する場合は、DeleteOneDenpyo_IkkatuZei関数で行う）
    ''' </summary>
    ''' <param name="PI_HdStruct">伝票を削除するにあたって必要らしい変数をまとめた構造体。ByRefだけど、この関数内で値は変更しないでほしい</param>
    ''' <param name="PI_MntYmd">システム日付（月日のみYYYYMMDDのSTRING型で設定し、このクラスの関数内で年月日に編集する）</param>
    ''' <param name="PI_CanCommit">自Functionでトランザクションを開始/終了するか否か(借変できるようにしたフラグ。TRUEの場合は開始する)</param>
    ''' <param name="PI_AutoUpdate_JyuSyukkaFl">
    ''' 自Function中で受注出荷フラグの更新を行う時(標準の時)と、行わない時(受注管理等で独自に)の切り分け<br/>
    ''' 通常通りの時(更新する): True(=標準)<br/>
    ''' 更新しない時: False
    ''' </param>
    ''' <returns>
    ''' 0：成功<br/>
    ''' -100：排他制御エラー<br/>
    ''' -255：システムエラー(例外含む)<br/>
    ''' </returns>
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypUriHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String,
                                    Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True) As Integer

        ' Any exit that does not overwrite this value reports -255. That covers the slip-kind and
        ' date checks below, a failed BeginTrans and any exception; the reason appears only in
        ' PO_ErrMsg.
        DeleteOneDenpyo = DB_ERR_SYS 'とりあえずシステムエラーを設定

        Dim wRet As Integer
        ' True only while a transaction begun by this call is open. Finally reads it to decide
        ' whether to roll back, and the commit step clears it.
        Dim wOpenFl As Boolean = False
        ' MakeJyuUpdList fills this with one entry per linked order data number. Each entry holds
        ' the counter taken from the slip structure and the order detail sequences that point to
        ' that order.
        Dim wJyuUpdList As New List(Of typJyuUpd)    '関係受注情報更新用リスト

        Try
            PO_ErrMsg = ""

            '請求時一括消費税伝票の削除処理をこの関数で行うことを防ぐ
            If PI_HdStruct.DEN_NO = 999999999 Then
                ' DEN_NO 999999999 is the value this guard and the one in
                ' DeleteOneDenpyo_IkkatuZei split on. The check runs before any lock or
                ' transaction, so a rejected call has nothing to undo.
                PO_ErrMsg = "請求時一括消費税伝票の削除処理をこの関数で行うことはできません。" & vbCrLf & _
                            "DeleteOneDenpyo_IkkatuZei関数の方を利用してください。" & vbCrLf & _
                            "（PI_HdStruct.DATA_NO = " & PI_HdStruct.DATA_NO & "、PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbCrLf & _
                            vbCrLf & _
                            "<CLS_D11_Uri.DeleteOneDenpyo関数>"
                Exit Function
            End If

            ' 伝票日付の範囲チェック
            If Trim(FK01.gunyINP_MIN_YMD) <> "" AndAlso FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                ' A blank bound switches off that side of the check. Only dates strictly before
                ' the minimum or after the maximum are rejected, so a slip dated exactly on a
                ' bound passes.
                PO_ErrMsg = "伝票日付には、入力可能年月日自(" & ToYMDFormat(FK01.gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                Exit Function
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                PO_ErrMsg = "伝票日付には、入力可能年月日至(" & ToYMDFormat(FK01.gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                Exit Function
            End If

            '------------------------------------------------------
            '関連する受注データを更新するのであれば、その情報を集める
            '------------------------------------------------------
            wRet = MakeJyuUpdList(enmKouSiji.Del, PI_HdStruct, wJyuUpdList, PO_ErrMsg)
            ' The order list is built before any transaction starts, so a failure here needs no
            ' rollback. Only DB_EXCLUSIVE (a counter mismatch between rows of the same order) is
            ' returned as is; inconsistent key settings and exceptions leave -255.
            If wRet <> DB_S_OK Then
                If wRet = DB_EXCLUSIVE Then DeleteOneDenpyo = wRet
                GoTo ExitFunction_DeleteOneDenpyo
            End If

            '------------------------------------------------------------------
            '前処理にてトランザクション開始指示があった場合はここでトランザクション開始
            '------------------------------------------------------------------
            If PI_CanCommit = True Then
                ' With PI_CanCommit False, this function never begins, commits or rolls back, so
                ' every write below joins whatever transaction state m_Com01 already has.
                If m_Com01.BeginTrans = DB_S_OK Then
                    wOpenFl = True
                Else
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo ExitFunction_DeleteOneDenpyo
                End If
            End If

            ' Each linked order header is locked with its stored counter and then reset. A -150
            ' result skips the reset for that order and the loop moves on. -100 ends the call with
            ' -100, and any other failure ends it with -255.
            For wCnt As Integer = 0 To wJyuUpdList.Count - 1
                '------------------------------------------------------
                '受注データヘッダをロック(ロック取得出来なければエラー)
                '所定レコードが無ければ、それはそれでエラーとする。ロックはいらんけど。
                '------------------------------------------------------
                wRet = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, wJyuUpdList(wCnt).JDATA_NO, PO_ErrMsg,
                                       wJyuUpdList(wCnt).CNTER)
                If wRet = DB_EXCLUSIVE Then
                    DeleteOneDenpyo = wRet
                    GoTo ExitFunction_DeleteOneDenpyo
                ElseIf wRet <> -150 Then
                    If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo

                    '-----------------------------------------
                    '受注データヘッダ更新(売上計上フラグを初期化) 0･･･売上計上フラグ=出荷管理による更新を可能状態に(まだ完了していない)
                    '-----------------------------------------
                    wRet = Update_D06_JYU_HD(PI_HdStruct.KAISYA_CD, wJyuUpdList(wCnt).JDATA_NO, PO_ErrMsg)
                    If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo
                End If
            Next

            '------------------------------------------------------
            '得意先マスタをロック(ロック取得出来なければエラー)
            '------------------------------------------------------
            If PI_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                ' A posted slip (KEIJO_FL Sumi) passes its closing date SIME_YMD to the customer
                ' lock, and an unposted one passes an empty string. The third argument is fixed
                ' True here, while DeleteOneDenpyo_IkkatuZei lets the caller choose it.
                wRet = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.CNTER_Tok, PI_HdStruct.SIME_YMD)
            Else
                wRet = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.CNTER_Tok, "")
            End If
            ' -100 and -150 are returned to the caller unchanged, and any other non-zero result
            ' becomes -255. Order headers may already have been updated by this point, so an exit
            ' here relies on the Finally rollback when this call owns the transaction.
            If wRet = DB_EXCLUSIVE Then
                DeleteOneDenpyo = wRet
                GoTo ExitFunction_DeleteOneDenpyo
            ElseIf wRet = -150 Then
                DeleteOneDenpyo = wRet
                GoTo ExitFunction_DeleteOneDenpyo
            ElseIf wRet <> DB_S_OK Then
                GoTo ExitFunction_DeleteOneDenpyo
            End If

            '------------------------------------------------------
            '売上データーヘッダをロック(ロック取得出来なければエラー)
            '------------------------------------------------------
            wRet = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            ' The sales header is locked last, with its own counter CNTER, and its results are
            ' mapped the same way as the customer lock's.
            If wRet = DB_EXCLUSIVE Then
                DeleteOneDenpyo = wRet
                GoTo ExitFunction_DeleteOneDenpyo
            ElseIf wRet = -150 Then
                DeleteOneDenpyo = wRet
                GoTo ExitFunction_DeleteOneDenpyo
            ElseIf wRet <> DB_S_OK Then
                GoTo ExitFunction_DeleteOneDenpyo
            End If

            '------------------------------------------------------
            '(履歴書込区分(M01)='1'の時)売上ヘッダ履歴追加
            '------------------------------------------------------
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                '売上ヘッダのログに追加
                wRet = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                ' The two log calls receive only the company code and DATA_NO. They run before the
                ' deletes further down, while the header and detail rows those keys identify still
                ' exist.
                If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo
                '売上ボディのログに追加(売上データー明細・出荷サブ)
                wRet = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo
            End If

            '------------------------------------------------------
            '★受注データーの更新（自関数内で更新指示が来ている時のみ）(但し、一括消費税伝票の時は対象外)
            '  （更新指示がSkipになっているものは対象外）
            '------------------------------------------------------
            If PI_AutoUpdate_JyuSyukkaFl = True Then
                ' Callers that pass False leave the order-detail shipping flags untouched. Every
                ' detail row is visited whatever its KousinSiji, just as MakeJyuUpdList takes
                ' every row in Del mode.
                For wCnt As Integer = 0 To PI_HdStruct.Bd.Count - 1
                    If PI_HdStruct.Bd(wCnt).JMEI_SEQ > 0 Then
                        Dim wSyukkaFl As FKDef.genmSyukkaFl
                        With PI_HdStruct.Bd(wCnt)
                            ' The new flag uses only the other shipments recorded on the detail,
                            ' not this slip's own quantity. No other shipment gives Mi; other
                            ' shipped quantity at or above the order quantity gives All; anything
                            ' less gives Itibu. Example: with JyuSur 10, SyukkaCnt_Other 2 and
                            ' SyukkaSur_Other 10 the flag is All; with SyukkaSur_Other 6 it is
                            ' Itibu; with SyukkaCnt_Other 0 it is Mi whatever the quantities.
                            If .SyukkaCnt_Other > 0 Then
                                If .SyukkaSur_Other >= .JyuSur Then
                                    wSyukkaFl = FKDef.genmSyukkaFl.All
                                Else
                                    wSyukkaFl = FKDef.genmSyukkaFl.Itibu
                                End If
                            Else
                                wSyukkaFl = FKDef.genmSyukkaFl.Mi
                            End If
                        End With
                        ' Each order detail is addressed by the detail row's own JDATA_NO and
                        ' JMEI_SEQ. The first failure ends the call with -255, and detail updates
                        ' already made are left to the rollback.
                        wRet = Update_D07_JYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(wCnt).JDATA_NO, PI_HdStruct.Bd(wCnt).JMEI_SEQ, wSyukkaFl, PI_MntYmd, PO_ErrMsg)
                        If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo
                    End If
                Next
            End If


            '------------------------------------------------------
            '得意先マスタの更新
            '------------------------------------------------------
            wRet = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.TOKSK_CD, PI_HdStruct.SIME_YMD, PI_MntYmd, PO_ErrMsg)
            ' The customer master is updated for every slip, posted or not, using the slip's
            ' SIME_YMD and the maintenance date, after the logs and before any delete.
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo

            '------------------------------------------------------
            '対象のKEYを持つ売上データ関連テーブルのレコードを削除
            '　（　売上データー・売上データー明細　） 
            '------------------------------------------------------
            '売上データーを削除
            wRet = Delete_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            ' Every delete is keyed by company code and DATA_NO, and any failure stops the chain
            ' with -255. Inside an owned transaction, the rows removed so far are rolled back
            ' together.
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo
            '売上データー明細を削除
            wRet = Delete_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo
            '出荷サブを削除
            wRet = Delete_D08_JYU_SYUKKA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
            ' Shipping sub rows and warehouse item rows are deleted only for ordinary slips;
            ' DeleteOneDenpyo_IkkatuZei has neither step.
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo
            '売上入金データを削除
            wRet = Delete_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            ' The boolean argument on the receipt, billing and pre-receipt deletes is False here
            ' and True in DeleteOneDenpyo_IkkatuZei.
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo
            '請求データを削除
            wRet = Delete_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo
            '売上入金前データを削除
            wRet = Delete_R14_URINYUKNMAE(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo
            '倉庫品削除
            wRet = Delete_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo
            '売上消し削除
            wRet = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo
            '回収予定を削除
            wRet = Delete_R13_KAISYU_YOTEI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo

            ' With the mobile shipping option set to Ari, mobile shipping rows are locked and
            ' deleted unless SYU_EXIST is 9. The -100 and -150 cases use Return instead of the
            ' exit label, but Return still passes through Finally, so a transaction this call
            ' opened is still rolled back.
            If FK01.gunyMOBILE_SYUKKA_OPTION = FKDef.genmMobileSyukkaOption.Ari Then
                If PI_HdStruct.SYU_EXIST <> 9 Then
                    wRet = Lock_DM13_SYUKKA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
                    If wRet = DB_EXCLUSIVE Then
                        Return wRet
                    ElseIf wRet = -150 Then
                        Return wRet
                    ElseIf wRet <> DB_S_OK Then
                        GoTo ExitFunction_DeleteOneDenpyo
                    End If
                    wRet = Delete_DM13_SYUKKA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
                    If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo
                End If
            End If

            '------------------------------------------------------
            'コミット指示があればコミット(呼び元でコミットする時はコミットしない)
            '     なかった場合はこのＦｕｎｃｔｉｏｎのスコープを抜ける時に自動Rollback
            '------------------------------------------------------
            If PI_CanCommit = True Then
                ' Commit is reached only after every step has succeeded. Clearing wOpenFl
                ' afterwards stops Finally from rolling back the committed work.
                m_Com01.Commit()
                wOpenFl = False
            End If

            '------------------------------------------------------
            '終了処理
            '------------------------------------------------------
            DeleteOneDenpyo = DB_S_OK

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message ends with this
            ' class's type and this method's name. The return value stays -255.
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStactFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStactFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objStactFrame.GetMethod().Name

        Finally
            ' Only a transaction this call began and did not commit is rolled back, so the error
            ' paths above need no cleanup of their own. When the caller owns the transaction,
            ' undoing partial work is left to the caller.
            If PI_CanCommit = True AndAlso wOpenFl = True Then
                m_Com01.RollBack()
                wOpenFl = False
            End If

        End Try

' Target of every GoTo failure exit. Jumping here leaves the Try, so Finally runs first, and the
' function returns whatever was last assigned to DeleteOneDenpyo.
ExitFunction_DeleteOneDenpyo:

    End Function

    ''' <summary>
    ''' 請求時に一括計算された一括消費税計算伝票を削除する
    ''' </summary>
    ''' <param name="PI_HdStruct">伝票を削除するにあたって必要らしい変数をまとめた構造体。ByRefだけど、この関数内で値は変更しないでほしい</param>
    ''' <param name="PI_MntYmd">システム日付（月日のみYYYYMMDDのSTRING型で設定し、このクラスの関数内で年月日に編集する）</param>
    ''' <param name="PI_CanCommit">自Functionでトランザクションを開始/終了するか否か(借変できるようにしたフラグ。TRUEの場合は開始する)</param>
    ''' <param name="PI_NeedTokskLock">
    ''' 得意先マスタをロックするか否か<br/>
    ''' 対象一括消費税計算伝票を消費税集計から作成した時(呼び元で得意先マスタをロックしている時): True<br/>
    ''' 対象一括消費税計算伝票を得意先マスタから作成した時、あるいは呼び元で得意先マスタをロックしていない時: False
    ''' </param>
    ''' <param name="PO_ErrMsg">発生したエラー内容(簡易)</param>
    ''' <returns>
    ''' 0：成功<br/>
    ''' -100：排他制御エラー<br/>
    ''' -255：システムエラー(例外含む)<br/>
    ''' </returns>
    Public Function DeleteOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypUriHd,
                                              ByVal PI_MntYmd As String,
                                              ByVal PI_CanCommit As Boolean,
                                              ByRef PO_ErrMsg As String,
                                              Optional ByVal PI_NeedTokskLock As Boolean = True) As Integer

        ' As in DeleteOneDenpyo, guard failures, a failed BeginTrans and exceptions all return
        ' this -255.
        DeleteOneDenpyo_IkkatuZei = DB_ERR_SYS 'とりあえずシステムエラーを設定

        Dim wRet As Integer
        Dim wOpenFl As Boolean = False

        Try
            PO_ErrMsg = ""

            '通常の伝票の削除処理をこの関数で行うことを防ぐ
            If PI_HdStruct.DEN_NO <> 999999999 Then
                ' Mirror of the guard in DeleteOneDenpyo: only the slip with DEN_NO 999999999 is
                ' accepted here. There is no order list, no order header or detail update, and no
                ' shipping sub, warehouse item or mobile shipping step below.
                PO_ErrMsg = "通常伝票の削除処理をこの関数で行うことはできません。" & vbCrLf & _
                            "DeleteOneDenpyo関数の方を利用してください。" & vbCrLf & _
                            "（PI_HdStruct.DATA_NO = " & PI_HdStruct.DATA_NO & "、PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbCrLf & _
                            vbCrLf & _
                            "<CLS_D11_Uri.DeleteOneDenpyo_IkkatuZei関数>"
                Exit Function
            End If

            ' 伝票日付の範囲チェック
            If Trim(FK01.gunyINP_MIN_YMD) <> "" AndAlso FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                ' Same date-window rule as in DeleteOneDenpyo, checked before any transaction is
                ' opened.
                PO_ErrMsg = "伝票日付には、入力可能年月日自(" & ToYMDFormat(FK01.gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                Exit Function
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                PO_ErrMsg = "伝票日付には、入力可能年月日至(" & ToYMDFormat(FK01.gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                Exit Function
            End If

            '------------------------------------------------------------------
            '前処理にてトランザクション開始指示があった場合はここでトランザクション開始
            '------------------------------------------------------------------
            If PI_CanCommit = True Then
                If m_Com01.BeginTrans = DB_S_OK Then
                    wOpenFl = True
                Else
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei
                End If
            End If

            '------------------------------------------------------
            '得意先マスタをロック(ロック取得出来なければエラー)
            '------------------------------------------------------
            If PI_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                ' PI_NeedTokskLock is passed through as the lock call's third argument, where
                ' DeleteOneDenpyo always passes True. The choice between SIME_YMD and an empty
                ' string follows the same posted/unposted rule.
                wRet = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, PI_NeedTokskLock, PO_ErrMsg, PI_HdStruct.CNTER_Tok, PI_HdStruct.SIME_YMD)
            Else
                wRet = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, PI_NeedTokskLock, PO_ErrMsg, PI_HdStruct.CNTER_Tok, "")
            End If
            ' -100 and -150 are returned unchanged, and other failures become -255. In this
            ' variant no order locks come before the customer lock.
            If wRet = DB_EXCLUSIVE Then
                DeleteOneDenpyo_IkkatuZei = wRet
                GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei
            ElseIf wRet = -150 Then
                DeleteOneDenpyo_IkkatuZei = wRet
                GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei
            ElseIf wRet <> DB_S_OK Then
                GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei
            End If

            '------------------------------------------------------
            '売上データーヘッダをロック(ロック取得出来なければエラー)
            '------------------------------------------------------
            wRet = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            If wRet = DB_EXCLUSIVE Then
                DeleteOneDenpyo_IkkatuZei = wRet
                GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei
            ElseIf wRet = -150 Then
                DeleteOneDenpyo_IkkatuZei = wRet
                GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei
            ElseIf wRet <> DB_S_OK Then
                GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei
            End If

            '------------------------------------------------------
            '(履歴書込区分(M01)='1'の時)売上ヘッダ履歴追加
            '------------------------------------------------------
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                '売上ヘッダのログに追加
                wRet = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                ' As in DeleteOneDenpyo, the logs are written from the keys alone, before the rows
                ' they describe are deleted below.
                If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei
                '売上ボディのログに追加(売上データー明細・出荷サブ)
                wRet = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei
            End If

            '------------------------------------------------------
            '得意先マスタの更新
            '------------------------------------------------------
            wRet = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.TOKSK_CD, PI_HdStruct.SIME_YMD, PI_MntYmd, PO_ErrMsg)
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei

            '------------------------------------------------------
            '対象のKEYを持つ売上データ関連テーブルのレコードを削除
            '　（　売上データー・売上データー明細　） 
            '------------------------------------------------------
            '売上データーを削除
            wRet = Delete_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            ' The delete chain here covers D11, D12, R11, R12, R14, D16 and R13. Each failure ends
            ' the call with -255, and in an owned transaction Finally undoes the rows already
            ' removed.
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei
            '売上データー明細を削除
            wRet = Delete_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei
            '売上入金データを削除
            wRet = Delete_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            ' These three deletes pass True where DeleteOneDenpyo passes False for the same
            ' argument.
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei
            '請求データを削除
            wRet = Delete_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei
            '売上入金前データを削除
            wRet = Delete_R14_URINYUKNMAE(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei
            '売上消し削除
            wRet = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei
            '回収予定を削除
            wRet = Delete_R13_KAISYU_YOTEI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If wRet <> DB_S_OK Then GoTo ExitFunction_DeleteOneDenpyo_IkkatuZei

            '------------------------------------------------------
            'コミット指示があればコミット(呼び元でコミットする時はコミットしない)
            '     なかった場合はこのＦｕｎｃｔｉｏｎのスコープを抜ける時に自動Rollback
            '------------------------------------------------------
            If PI_CanCommit = True Then
                ' Clearing wOpenFl after the commit stops Finally from rolling back the committed
                ' deletes.
                m_Com01.Commit()
                wOpenFl = False
            End If

            '------------------------------------------------------
            '終了処理
            '------------------------------------------------------
            DeleteOneDenpyo_IkkatuZei = DB_S_OK

        Catch ex As Exception
            ' Builds the same frame-0 message, naming this class and this method. The return value
            ' stays -255.
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStactFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStactFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objStactFrame.GetMethod().Name

        Finally
            ' Rolls back only a transaction opened by this call and left uncommitted; a
            ' caller-owned transaction is never touched here.
            If PI_CanCommit = True AndAlso wOpenFl = True Then
                m_Com01.RollBack()
                wOpenFl = False
            End If

        End Try

' Every GoTo failure exit lands here after Finally has run, returning the last value assigned to
' DeleteOneDenpyo_IkkatuZei.
ExitFunction_DeleteOneDenpyo_IkkatuZei:

    End Function
#End Region

#Region "私関数"
    ''' <summary>
    ''' 更新指示に応じた関連受注レコードの更新リスト作成
    ''' </summary>
    ''' <returns>
    ''' 0：成功<br/>
    ''' -100：排他制御エラー<br/>
    ''' -255：システムエラー(例外含む)<br/>
    ''' </returns>
    Private Function MakeJyuUpdList(ByVal PI_DenpyoSyori As enmKouSiji,
                                      ByRef PI_HdStruct As gtypUriHd,
                                      ByRef PO_JyuUpdList As List(Of typJyuUpd),
                                      ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 on success and -100 only for a counter mismatch between rows of the same
        ' order. The starting value -255 is returned for inconsistent keys, duplicate detail
        ' sequences and exceptions.
        MakeJyuUpdList = DB_ERR_SYS 'とりあえずシステムエラーを設定

        Dim wJyuUpd As New typJyuUpd

        Try
            PO_ErrMsg = ""
            ' The list is emptied first so the caller gets only what this call collects. After a
            ' failed exit it may still hold a partial result.
            PO_JyuUpdList.Clear()

            '------------------------------------------------------
            '関連する受注データ(データNo)を更新するのであれば、その情報を集める
            '------------------------------------------------------
            '売上ヘッダから情報取得
            If PI_HdStruct.JDATA_NO <> 0 And Trim(PI_HdStruct.JYU_NO) <> "" Then
                '正常データなので売上客先№をロックする必要あり
                wJyuUpd.Initialize()
                ' A header that carries both JDATA_NO and a non-blank JYU_NO seeds the list with
                ' its own order and CNTER_Jyu. If both are empty, the header has no link. If only
                ' one is set, the call fails with -255 as a contradiction.
                wJyuUpd.JDATA_NO = PI_HdStruct.JDATA_NO
                wJyuUpd.CNTER = PI_HdStruct.CNTER_Jyu

                PO_JyuUpdList.Add(wJyuUpd)

            ElseIf PI_HdStruct.JDATA_NO = 0 And Trim(PI_HdStruct.JYU_NO) = "" Then
            Else
                PO_ErrMsg = "売上ヘッダ更新用構造体の設定に矛盾があります。" & vbCrLf & _
                            "（PI_HdStruct.JDATA_NO = " & PI_HdStruct.JDATA_NO & "、PI_HdStruct.JYU_NO = '" & PI_HdStruct.JYU_NO & "'）" & vbCrLf & _
                            vbCrLf & _
                            "<CLS_D11_Uri.MakeJyuUpdList関数>"
                GoTo ExitFunction_MakeJyuUpdList
            End If

            '売上ボディから情報取得
            '   ※ボディのJYU_NOとJYU_DATA_NOとJYU_MEISAI_SEQが相手を特定するKEY。ヘッダのJYU_NO・JYU_DATA_NOは条件に使用しない
            For wCnt As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Which detail rows are considered depends on PI_DenpyoSyori. Add takes only rows
                ' whose KousinSiji is Add. Upd takes rows marked Del, Add or Upd and drops any
                ' other instruction. Any other mode, including the Del passed by DeleteOneDenpyo,
                ' takes every row.
                Dim wOK As Boolean = False
                Select Case PI_DenpyoSyori
                    Case enmKouSiji.Add
                        If PI_HdStruct.Bd(wCnt).KousinSiji = enmKouSiji.Add Then
                            wOK = True
                        End If
                    Case enmKouSiji.Upd
                        Select Case PI_HdStruct.Bd(wCnt).KousinSiji
                            Case enmKouSiji.Del, enmKouSiji.Add, enmKouSiji.Upd
                                wOK = True
                        End Select
                    Case Else
                        wOK = True
                End Select

                If wOK = True Then
                    ' Only rows with a non-zero JMEI_SEQ are collected, and those must carry both
                    ' JDATA_NO and a non-blank JYU_NO. Rows with JMEI_SEQ 0 pass when both order
                    ' keys are set or both are empty, and they add nothing to the list.
                    If PI_HdStruct.Bd(wCnt).JMEI_SEQ <> 0 Then
                        If PI_HdStruct.Bd(wCnt).JDATA_NO <> 0 And Trim(PI_HdStruct.Bd(wCnt).JYU_NO) <> "" Then
                            Dim wBuhinTuiKoIdx As Integer = -1
                            Dim wMeisaiIdx As Integer = -1
                            ' A linear search for an existing entry with the same JDATA_NO, which
                            ' may be the one seeded from the header. Because of this search,
                            ' entries stay unique by JDATA_NO.
                            For wCnt_A As Integer = 0 To PO_JyuUpdList.Count - 1
                                If PO_JyuUpdList(wCnt_A).JDATA_NO = PI_HdStruct.Bd(wCnt).JDATA_NO Then
                                    wBuhinTuiKoIdx = wCnt_A
                                    Exit For
                                End If
                            Next
                            ' A new order takes its counter from the detail's CNTER_Jyu. For an
                            ' order already in the list, the detail's counter must equal the
                            ' stored one, or -100 is returned. Example: a header with JDATA_NO 500
                            ' and CNTER_Jyu 3 plus a detail for order 500 with CNTER_Jyu 4 gives
                            ' -100.
                            If wBuhinTuiKoIdx = -1 Then
                                '対象の伝票明細が今までの伝票明細の中に初めて登場した
                                wJyuUpd.Initialize()
                                wJyuUpd.JDATA_NO = PI_HdStruct.Bd(wCnt).JDATA_NO
                                wJyuUpd.CNTER = PI_HdStruct.Bd(wCnt).CNTER_Jyu
                                PO_JyuUpdList.Add(wJyuUpd)
                                wBuhinTuiKoIdx = PO_JyuUpdList.Count - 1
                            Else
                                '対象の伝票明細が今までの伝票明細の中に既に登場している
                                '異なる客先№が混在している
                                If PO_JyuUpdList(wBuhinTuiKoIdx).CNTER <> PI_HdStruct.Bd(wCnt).CNTER_Jyu Then
                                    'エラー処理
                                    MakeJyuUpdList = DB_EXCLUSIVE
                                    PO_ErrMsg = "対象の受注データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf & "(受注データヘッダ　データNo[" & PI_HdStruct.Bd(wCnt).JDATA_NO & "])"
                                    GoTo ExitFunction_MakeJyuUpdList
                                End If
                            End If

                            ' Within one order, each JMEI_SEQ may appear only once among the
                            ' selected rows, and a repeat returns -255. Example: selected details
                            ' (500, seq 1), (500, seq 2) and (600, seq 1) with matching counters
                            ' produce two entries, 500 holding sequences 1 and 2 and 600 holding
                            ' 1. A further (500, seq 2) row would fail.
                            For wCnt_B As Integer = 0 To PO_JyuUpdList(wBuhinTuiKoIdx).JMEI_SEQ.Count - 1
                                If PO_JyuUpdList(wBuhinTuiKoIdx).JMEI_SEQ(wCnt_B) = PI_HdStruct.Bd(wCnt).JMEI_SEQ Then
                                    wMeisaiIdx = wCnt_B
                                    Exit For
                                End If
                            Next
                            If wMeisaiIdx = -1 Then
                                '伝票明細SEQは重複在籍していない
                                PO_JyuUpdList(wBuhinTuiKoIdx).JMEI_SEQ.Add(PI_HdStruct.Bd(wCnt).JMEI_SEQ)
                                wMeisaiIdx = PO_JyuUpdList(wBuhinTuiKoIdx).JMEI_SEQ.Count - 1
                            Else
                                '伝票明細SEQが重複在籍している
                                PO_ErrMsg = "売上ボディ更新用構造体の設定に矛盾があります。" & vbCrLf & _
                                            "更新指示がSkipでない行で同一の受注明細SEQを設定している行が複数あります。" & vbCrLf & _
                                            "（JDATA_NO = " & PI_HdStruct.Bd(wCnt).JDATA_NO & "、" & vbCrLf & _
                                            "  JMEI_SEQ = " & PI_HdStruct.Bd(wCnt).JMEI_SEQ & "）" & vbCrLf & _
                                            vbCrLf & _
                                            "<CLS_D11_Uri.MakeJyuUpdList関数>"
                                GoTo ExitFunction_MakeJyuUpdList
                            End If

                        Else
                            PO_ErrMsg = "売上ボディ更新用構造体の設定に矛盾があります。" & vbCrLf & _
                                        "（PI_HdStruct.Bd(" & wCnt & ").JDATA_NO = " & PI_HdStruct.Bd(wCnt).JDATA_NO & "、" & vbCrLf & _
                                        "  PI_HdStruct.Bd(" & wCnt & ").JYU_NO = '" & PI_HdStruct.Bd(wCnt).JYU_NO & "、" & vbCrLf & _
                                        "  PI_HdStruct.Bd(" & wCnt & ").JMEI_SEQ = " & PI_HdStruct.Bd(wCnt).JMEI_SEQ & "）" & vbCrLf & _
                                        vbCrLf & _
                                        "<CLS_D11_Uri.MakeJyuUpdList関数>"
                            GoTo ExitFunction_MakeJyuUpdList
                        End If

                    ElseIf PI_HdStruct.Bd(wCnt).JDATA_NO <> 0 And Trim(PI_HdStruct.Bd(wCnt).JYU_NO) <> "" Then
                    ElseIf PI_HdStruct.Bd(wCnt).JDATA_NO = 0 And Trim(PI_HdStruct.Bd(wCnt).JYU_NO) = "" Then
                    Else
                        ' Reached when JMEI_SEQ is 0 and exactly one of JDATA_NO and JYU_NO is
                        ' set; the call fails with -255.
                        PO_ErrMsg = "売上ボディ更新用構造体の設定に矛盾があります。" & vbCrLf & _
                                    "（PI_HdStruct.Bd(" & wCnt & ").JDATA_NO = " & PI_HdStruct.Bd(wCnt).JDATA_NO & "、" & vbCrLf & _
                                    "  PI_HdStruct.Bd(" & wCnt & ").JYU_NO = '" & PI_HdStruct.Bd(wCnt).JYU_NO & "、" & vbCrLf & _
                                    vbCrLf & _
                                    "<CLS_D11_Uri.MakeJyuUpdList関数>"
                        GoTo ExitFunction_MakeJyuUpdList
                    End If
                End If
            Next

            '------------------------------------------------------------------
            MakeJyuUpdList = DB_S_OK

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStactFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)

            ' This function opens no transaction, so there is no Finally. The exception message
            ' goes into PO_ErrMsg and -255 is returned.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStactFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objStactFrame.GetMethod().Name
        End Try

' Error exits jump here with MakeJyuUpdList still at -255, except the counter mismatch, which set
' -100 before jumping.
ExitFunction_MakeJyuUpdList:

    End Function
#End Region

End Class
