' Reads the stock-allocation rows of one order detail line, and writes order slips made of a
' header, detail rows, allocation rows, quote back-references and history logs. GetJyuZaikoLst
' fills a list supplied by the caller from a joined query and sums the allocated quantities.
' WriteFromList walks a header list and sends each entry, by its KousinSiji, to InsertOneDenpyo,
' UpdateOneDenpyo or DeleteOneDenpyo. It passes False to each of them so that all entries share
' the one transaction it opens and commits itself. InsertOneDenpyo and InsertOneDenpyo_Imp run the
' same insert sequence, but the import variant drops the slip-date range check and can also write
' a shipment row for each detail. In the methods that open a transaction, any exit before the
' commit rolls it back in Finally.
Option Strict Off
Option Explicit On


Imports System.Text

Partial Public Class CLS_D06_Jyu

    ''' <summary>
    ''' 受注在庫割当データを読み込む
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_JDataNo">受注データNo</param>
    ''' <param name="PI_JMeiSeq">明細SEQ</param>
    ''' <param name="PO_DataList">読み込んだデータを設定するリスト　</param>
    ''' <param name="PO_WariSurTotal">割当数量総計（次の移動に回す）</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:成功,15:データなし,それ以外：失敗</returns>
    Public Function GetJyuZaikoLst(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, ByVal PI_JMeiSeq As Integer, _
                              ByRef PO_DataList As List(Of gtypJyuZaiko), ByRef PO_WariSurTotal As Decimal, ByRef PO_ErrMsg As String) As Integer

        ' RtnCode starts at -255, so the Catch and every Exit Try that leaves it unset report a
        ' general failure; only the success path (0) and the no-data path (15) overwrite it.
        Dim RtnCode As Integer = -255
        Dim Com01_Err As Com01Def.Com01Err

        Dim commandSql As New StringBuilder
        Dim ds As DataSet = Nothing

        ' One row buffer is reused for every result row, and Initialize resets it at the start of
        ' each row before its fields are assigned.
        Dim M_JyuZaiko As gtypJyuZaiko

        Try
            PO_ErrMsg = ""
            ' A Nothing list is not created here; the method returns -255 with a message, so the
            ' caller must allocate the list.
            If PO_DataList Is Nothing = True Then
                PO_ErrMsg = "受注在庫割当データを設定するリストがNothingです"
                Exit Try
            End If
            ' Clearing first means the list holds only this call's rows and comes back empty on
            ' the no-data (15) path.
            PO_DataList.Clear()

            ' The total is reset before the query, so the no-data path returns a total of 0 and
            ' success returns only the sum of this query's rows.
            PO_WariSurTotal = 0

            commandSql.Length = 0
            commandSql.AppendLine("SELECT ")
            commandSql.AppendLine(" D09.RENBAN, ")
            commandSql.AppendLine(" D09.PDATA_NO, ")
            commandSql.AppendLine(" D09.SDATA_NO, ")
            commandSql.AppendLine(" D09.SMEI_SEQ, ")
            commandSql.AppendLine(" D09.WARI_SUR, ")
            commandSql.AppendLine(" D09.TANKA, ")
            commandSql.AppendLine(" D09.KIN, ")
            ' The LEFT JOINs keep allocation rows that have no matching production or purchase
            ' header; ISNULL turns those missing slip numbers into 0, so the CInt conversions
            ' below receive a number rather than DBNull.
            commandSql.AppendLine(" ISNULL(D61.DEN_NO, 0) AS PDEN_NO, ")
            commandSql.AppendLine(" ISNULL(D31.DEN_NO, 0) AS SDEN_NO ")
            commandSql.AppendLine("FROM ")
            commandSql.AppendLine(" D09_JYU_ZAIKO AS D09 ")
            commandSql.AppendLine(" LEFT JOIN D61_PRD_HD AS D61 ON ")
            commandSql.AppendLine(" (D09.KAISYA_CD = D61.KAISYA_CD AND ")
            commandSql.AppendLine("  D09.PDATA_NO = D61.DATA_NO)")
            commandSql.AppendLine(" LEFT JOIN D31_SIR_HD AS D31 ON ")
            commandSql.AppendLine(" (D09.KAISYA_CD = D31.KAISYA_CD AND ")
            commandSql.AppendLine("  D09.SDATA_NO = D31.DATA_NO)")
            commandSql.AppendLine("WHERE ")
            commandSql.AppendLine(" D09.JDATA_NO = " & PI_JDataNo & " AND ")
            commandSql.AppendLine(" D09.JMEI_SEQ = " & PI_JMeiSeq & " AND ")
            ' The company code is parsed with NumberStyles.Integer under the invariant culture and
            ' written back as plain digits, so " 12 " becomes 12 and "+7" becomes 7; a non-numeric
            ' code throws FormatException, which lands in the Catch and returns -255.
            commandSql.AppendLine(" D09.KAISYA_CD = " & Decimal.Parse(PI_KaisyaCd, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture) & " ")
            commandSql.AppendLine("ORDER BY ")
            commandSql.AppendLine(" D09.RENBAN ")


            ds = New DataSet
            ' ExecuteAdapter fills ds with the result, and its Com01Err code decides the branch
            ' below.
            Com01_Err = m_Com01.ExecuteAdapter(commandSql.ToString, ds, "")

            If Com01_Err <> 0 Then
                ' The Inv code maps to 15 and leaves PO_ErrMsg empty, so callers can tell an empty
                ' allocation apart from a read failure, which returns -255 with a message.
                If Com01_Err = Com01Def.Com01Err.Inv Then
                    RtnCode = 15 ' データが存在しません。
                    Exit Try
                End If
                PO_ErrMsg = "受注在庫割当データの読み込みに失敗しました。"
                Exit Try
            End If

            ' Each row adds its WARI_SUR to the running total and its values to the list in RENBAN
            ' order; for example, rows with WARI_SUR 3 and 2.5 give a total of 5.5 and a list of
            ' two entries.
            For iRow As Integer = 0 To ds.Tables(0).Rows.Count - 1

                With ds.Tables(0).Rows(iRow)
                    M_JyuZaiko.Initialize()

                    M_JyuZaiko.RENBAN = CInt(.Item("RENBAN"))
                    M_JyuZaiko.PDATA_NO = CInt(.Item("PDATA_NO"))
                    M_JyuZaiko.PDEN_NO = CInt(.Item("PDEN_NO"))
                    M_JyuZaiko.SDATA_NO = CInt(.Item("SDATA_NO"))
                    M_JyuZaiko.SDEN_NO = CInt(.Item("SDEN_NO"))
                    M_JyuZaiko.SMEI_SEQ = CInt(.Item("SMEI_SEQ"))
                    M_JyuZaiko.WARI_SUR = CDec(.Item("WARI_SUR"))
                    M_JyuZaiko.TANKA = CDec(.Item("TANKA"))
                    M_JyuZaiko.KIN = CDec(.Item("KIN"))

                    PO_WariSurTotal = PO_WariSurTotal + M_JyuZaiko.WARI_SUR
                    PO_DataList.Add(M_JyuZaiko)
                End With

            Next

            RtnCode = 0
            Exit Try

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message ends with this
            ' class's type name and the method name, while RtnCode stays -255.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType().ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                ' The DataSet is disposed on every path, including after an exception, and errors
                ' during disposal are swallowed so they cannot replace the return code.
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return RtnCode
    End Function


    ''' <summary>受注データをリストから書込む
    ''' </summary>
    ''' <param name="PI_HdList">受注データHD(ImplicitTBL含む）リスト　</param>
    ''' <param name="PI_MntYmd">更新年月日</param>
    ''' <param name="PI_CanCommit">コミット、ロールバックをコールするフラグ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ（存在しない場合「""」）</param>
    ''' <param name="PO_SaiWrnMsg">採番の場合の警告メッセージ（存在しない場合「""」）</param>
    ''' <returns>0:成功,-100:排他エラー, それ以外：失敗</returns>
    Public Function WriteFromList(ByRef PI_HdList As List(Of gtypJyuHd), _
                             ByVal PI_MntYmd As String, _
                             ByVal PI_CanCommit As Boolean, _
                             ByRef PO_ErrMsg As String, _
                             ByRef PO_SaiWrnMsg As String _
                             ) As Integer

        ' Only the path where every entry succeeds sets 0, and only -150 and -100 from an update
        ' or delete pass through unchanged; any other nonzero child result, including every
        ' failure from InsertOneDenpyo, becomes -255 with the child's PO_ErrMsg.
        Dim RtnCode As Integer = -255
        Dim FncRtn As Integer
        ' This flag is true only between a successful BeginTrans and the Commit, and Finally uses
        ' it to roll back exactly when this method opened a transaction that was not committed.
        Dim mySqlTrnFlg As Boolean = False

        Try
            PO_ErrMsg = ""
            ' A Nothing or empty list counts as success: nothing is written and no transaction is
            ' opened.
            If PI_HdList Is Nothing Then
                RtnCode = 0
                Exit Try
            End If
            If PI_HdList.Count = 0 Then
                RtnCode = 0
                Exit Try
            End If

            ' When PI_CanCommit is False, the caller owns the transaction, and nothing here
            ' begins, commits or rolls back.
            If PI_CanCommit = True Then
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    mySqlTrnFlg = True
                End If
            End If

            ' Entries are processed in list order and the loop stops at the first failure; with
            ' PI_CanCommit True, the rollback in Finally then undoes the entries already written
            ' in this call.
            For iRow As Integer = 0 To PI_HdList.Count - 1

                ' An entry whose KousinSiji matches none of Add, Upd or Del is skipped without
                ' error.
                Select Case PI_HdList(iRow).KousinSiji
                    Case enmKouSiji.Add     '新規登録
                        ' False makes the child join this method's transaction. The element goes
                        ' through the list indexer ByRef, so VB copies the modified header back
                        ' into PI_HdList, keeping the assigned JDATA_NO and JYU_NO. Each Add call
                        ' resets PO_SaiWrnMsg, so after the loop it holds only the last inserted
                        ' slip's warning.
                        FncRtn = InsertOneDenpyo(PI_HdList(iRow), PI_MntYmd, _
                                                 False, PO_ErrMsg, PO_SaiWrnMsg)
                        If FncRtn <> 0 Then
                            Exit Try
                        End If

                    Case enmKouSiji.Upd     '更新
                        FncRtn = UpdateOneDenpyo(PI_HdList(iRow), PI_MntYmd, _
                                                 False, PO_ErrMsg)
                        ' -150 and -100 are kept as the return code so the caller can tell them
                        ' apart from a general failure; the documented meaning of -100 is an
                        ' exclusive-lock error.
                        If FncRtn = -150 OrElse _
                         FncRtn = -100 Then
                            RtnCode = FncRtn
                            Exit Try
                        End If
                        If FncRtn <> 0 Then
                            Exit Try
                        End If

                    Case enmKouSiji.Del     '削除
                        FncRtn = DeleteOneDenpyo(PI_HdList(iRow), PI_MntYmd, _
                                                 False, PO_ErrMsg)
                        If FncRtn = -150 OrElse _
                         FncRtn = -100 Then
                            RtnCode = FncRtn
                            Exit Try
                        End If
                        If FncRtn <> 0 Then
                            Exit Try
                        End If

                End Select

            Next

            ' Commit runs only after every entry has succeeded, and clearing the flag keeps
            ' Finally from rolling back the committed work.
            If PI_CanCommit = True Then
                m_Com01.Commit()
                mySqlTrnFlg = False
            End If


            RtnCode = 0
            Exit Try

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType().ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            ' Finally runs on every path, so a failed child, an exception or any Exit Try after
            ' BeginTrans leaves the flag set and triggers RollBack.
            If PI_CanCommit = True Then
                If mySqlTrnFlg = True Then
                    m_Com01.RollBack()
                    mySqlTrnFlg = False
                End If
            End If
        End Try
        Return RtnCode
    End Function

    ''' <summary>受注伝票を１件追加する関数
    ''' </summary>
    ''' <param name="PI_HdStruct">追加する受注伝票データ（HD)</param>
    ''' <param name="PI_MntYmd">更新年月日</param>
    ''' <param name="PI_CanCommit">コミット、ロールバックをコールするフラグ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ（存在しない場合「""」）</param>
    ''' <param name="PO_SaiWrnMsg">採番の場合の警告メッセージ（存在しない場合「""」）</param>
    ''' <returns>0:成功、-100:排他エラー, それ以外：失敗</returns>
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypJyuHd, _
                         ByVal PI_MntYmd As String, _
                         ByVal PI_CanCommit As Boolean, _
                         ByRef PO_ErrMsg As String, _
                         ByRef PO_SaiWrnMsg As String _
                         ) As Integer

        ' The result is 0 on success, and -150 or -100 only when they come from the quote-header
        ' lock below; every other failure stays -255.
        Dim RtnCode As Integer = -255
        Dim FncRtn As Integer
        ' The flag is set only after this method's own BeginTrans and cleared after Commit, so a
        ' transaction owned by the caller (PI_CanCommit False) is never rolled back here.
        Dim mySqlTrnFlg As Boolean = False
        Dim mySaiban As New typSaiban

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""
            ' The slip date must lie within the global minimum and maximum input dates, and a
            ' blank bound turns off that side. Both sides are compared as strings, so the order is
            ' chronological only when they share one fixed-width digit layout. These checks run
            ' before any transaction starts, so a rejection writes nothing.
            If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" AndAlso _
            gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then
                PO_ErrMsg = "伝票日付には、受発注入力可能年月日自(" & _
                             ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                Exit Try
            End If
            If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" AndAlso _
                 PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD_JYUHTU Then
                PO_ErrMsg = "伝票日付には、受発注入力可能年月日至(" & _
                             ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                Exit Try
            End If

            If PI_CanCommit = True Then
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    mySqlTrnFlg = True
                End If
            End If


            '採番に失敗した場合は以降は処理しない（FK01のトランザクションは維持）
            FncRtn = FK01_GetSaiban(True, "4", PI_HdStruct.DEN_YMD, _
             mySaiban.SAIBANHOU, mySaiban.DATA_NO, mySaiban.DEN_NO, PO_ErrMsg, _
             mySaiban.MIN_NO, mySaiban.MAX_NO)

            ' A numbering failure returns -255 with the message that FK01_GetSaiban put into
            ' PO_ErrMsg.
            If FncRtn <> 0 Then
                Exit Try
            End If

            ' The new data number always replaces JDATA_NO, while JYU_NO is replaced only when the
            ' numbering method is not Nyuryoku, so in that mode the caller's slip number is kept.
            ' Both values must be set before the header and detail inserts that write them, and
            ' because the parameter is ByRef the caller sees them too.
            PI_HdStruct.JDATA_NO = mySaiban.DATA_NO
            If mySaiban.SAIBANHOU <> genmSaibanHou.Nyuryoku Then PI_HdStruct.JYU_NO = mySaiban.DEN_NO

            ' For a slip made from a quote, the quote header is locked against CNTER_Mit first and
            ' its -150 or -100 is returned unchanged; only after a successful lock is the header
            ' flag updated to Ari.
            If PI_HdStruct.MDATA_NO <> 0 Then   '元伝が見積の場合処理する
                FncRtn = Lock_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER_Mit)
                If FncRtn = -150 OrElse _
                    FncRtn = -100 Then
                    RtnCode = FncRtn
                    Exit Try
                End If
                If FncRtn <> 0 Then
                    Exit Try
                End If

                FncRtn = Update_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, genmJyuRelayFl.Ari, PI_MntYmd, PO_ErrMsg)
                If FncRtn <> 0 Then
                    Exit Try
                End If
            End If


            ' The header is written before any detail row, using the JDATA_NO assigned above.
            FncRtn = Insert_D06_JYU_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            If FncRtn <> 0 Then
                Exit Try
            End If

            'BDの挿入
            For iRow As Integer = 0 To PI_HdStruct.Bd.Count - 1

                ' Only detail rows marked Add are written; rows with any other KousinSiji are
                ' skipped.
                Select Case PI_HdStruct.Bd(iRow).KousinSiji
                    Case enmKouSiji.Add

                        FncRtn = Insert_D07_JYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, _
                                                   PI_HdStruct.Bd(iRow), PI_MntYmd, PO_ErrMsg)
                        If FncRtn <> 0 Then
                            Exit Try
                        End If

                        '見積で受注済をUPDATEする明細が存在する場合(0以下は無し）
                        If PI_HdStruct.Bd(iRow).MMEI_SEQ_for_JyuSumiFlUpd > 0 Then
                            ' The quote detail set to JyutyuZumi is chosen by the detail row's own
                            ' MDATA_NO and MMEI_SEQ_for_JyuSumiFlUpd, not by the header's
                            ' MDATA_NO.
                            With PI_HdStruct.Bd(iRow)       '見積で受注済をUPDATEする明細が存在する場合
                                FncRtn = Update_D02_MIT_BD(PI_HdStruct.KAISYA_CD, .MDATA_NO, .MMEI_SEQ_for_JyuSumiFlUpd, genmJyuSumiFl.JyutyuZumi, _
                                                           PI_MntYmd, PO_ErrMsg)
                                If FncRtn <> 0 Then
                                    Exit Try
                                End If
                            End With
                        End If

                        '倉庫品目マスターの存在チェックと登録
                        If PI_HdStruct.Bd(iRow).SOUKO_CD.Trim <> "" AndAlso _
                         PI_HdStruct.Bd(iRow).HIN_CD.Trim <> "" Then
                            ' The warehouse/item pair is looked up only when both codes are
                            ' non-blank after trimming. A 15 from the seek means the pair is
                            ' absent and triggers an insert recorded with the row's INPMAN, while
                            ' any other nonzero result fails the slip.
                            FncRtn = Seek_M53_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(iRow).SOUKO_CD, PI_HdStruct.Bd(iRow).HIN_CD, PO_ErrMsg)
                            If FncRtn <> 0 Then
                                If FncRtn = 15 Then
                                    FncRtn = Insert_M53_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(iRow).SOUKO_CD, PI_HdStruct.Bd(iRow).HIN_CD, _
                                                                  PI_MntYmd, PI_HdStruct.Bd(iRow).INPMAN, PO_ErrMsg)
                                    If FncRtn <> 0 Then
                                        Exit Try
                                    End If
                                Else
                                    Exit Try
                                End If
                            End If
                        End If

                        '受注在庫データの登録（生成列はここで作られた値を読み込む）
                        For iD09_Row As Integer = 0 To PI_HdStruct.Bd(iRow).JyuZaikoLst.Count - 1
                            ' One allocation row is inserted for each JyuZaikoLst entry, keyed by
                            ' the company, JDATA_NO, JYU_NO and the detail's JMEI_SEQ; an empty
                            ' list inserts none.
                            FncRtn = Insert_D09_JYU_ZAIKO(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, _
                            PI_HdStruct.Bd(iRow).JMEI_SEQ, PI_HdStruct.Bd(iRow).JyuZaikoLst(iD09_Row), PI_MntYmd, PO_ErrMsg)
                            If FncRtn <> 0 Then
                                Exit Try
                            End If
                        Next

                End Select
            Next

            ' When history is enabled, the header log and then the logs for all details are
            ' written with log kind Insert, identified by company and JDATA_NO. This happens after
            ' every data row, so the logs come after all the inserted rows.
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                FncRtn = Insert_DR06_JYU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, _
                           genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
                If FncRtn <> 0 Then
                    Exit Try
                End If

                FncRtn = Insert_DR07_JYU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, _
                 genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
                If FncRtn <> 0 Then
                    Exit Try
                End If
            End If

            ' The commit happens only after the history step, so a logging failure also rolls back
            ' the slip itself.
            If PI_CanCommit = True Then
                m_Com01.Commit()
                mySqlTrnFlg = False
            End If

            '採番数が５万を切る時に警告メッセージを表示する
            If mySaiban.MAX_NO <> 0 AndAlso mySaiban.MAX_NO - mySaiban.DATA_NO < 50000 Then
                ' The warning is built after the commit and never changes the return code. For
                ' example, MAX_NO 1,000,000 and DATA_NO 960,000 leave 40,000, which is below
                ' 50,000, so the message reads "あと 40,000 件"; a MAX_NO of 0 skips the check.
                PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf & _
                               "伝票分類＝受注のデータNoが、" & vbCrLf & _
                               "あと " & Format(mySaiban.MAX_NO - mySaiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf & _
                               vbCrLf & "システム担当者に連絡して下さい。"
            End If

            RtnCode = 0
            Exit Try

        Catch ex As Exception
            ' The message names this method, and RtnCode stays -255, so the Finally below rolls
            ' back if this method opened the transaction.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType().ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            If PI_CanCommit = True Then
                If mySqlTrnFlg = True Then
                    m_Com01.RollBack()
                    mySqlTrnFlg = False
                End If
            End If
        End Try
        Return RtnCode
    End Function


    ''' <summary>受注伝票を１件追加する関数(インポート用）
    ''' </summary>
    ''' <param name="PI_HdStruct">追加する受注伝票データ（HD)</param>
    ''' <param name="PI_MntYmd">更新年月日</param>
    ''' <param name="PI_CanCommit">コミット、ロールバックをコールフラグ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ（存在しない場合「""」）</param>
    ''' <param name="PO_SaiWrnMsg">採番の場合の警告メッセージ（存在しない場合「""」）</param>
    ''' <returns>0:成功、-100:排他エラー, それ以外：失敗</returns>
    Public Function InsertOneDenpyo_Imp(ByRef PI_HdStruct As gtypJyuHd, _
                         ByVal PI_MntYmd As String, _
                         ByVal PI_CanCommit As Boolean, _
                         ByRef PO_ErrMsg As String, _
                         ByRef PO_SaiWrnMsg As String _
                         ) As Integer

        ' The sequence and return codes match InsertOneDenpyo, except that there is no slip-date
        ' range check and a shipment row may be written for each added detail.
        Dim RtnCode As Integer = -255
        Dim FncRtn As Integer
        Dim mySqlTrnFlg As Boolean = False
        Dim mySaiban As New typSaiban

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            If PI_CanCommit = True Then
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    mySqlTrnFlg = True
                End If
            End If


            '採番に失敗した場合は以降は処理しない（FK01のトランザクションは維持）
            FncRtn = FK01_GetSaiban(True, "4", PI_HdStruct.DEN_YMD, _
             mySaiban.SAIBANHOU, mySaiban.DATA_NO, mySaiban.DEN_NO, PO_ErrMsg, _
             mySaiban.MIN_NO, mySaiban.MAX_NO)

            If FncRtn <> 0 Then
                Exit Try
            End If

            ' As in InsertOneDenpyo, JYU_NO keeps the caller's value under Nyuryoku numbering, and
            ' both numbers must be set before the inserts below.
            PI_HdStruct.JDATA_NO = mySaiban.DATA_NO
            If mySaiban.SAIBANHOU <> genmSaibanHou.Nyuryoku Then PI_HdStruct.JYU_NO = mySaiban.DEN_NO

            If PI_HdStruct.MDATA_NO <> 0 Then   '元伝が見積の場合処理する
                FncRtn = Lock_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER_Mit)
                If FncRtn = -150 OrElse _
                    FncRtn = -100 Then
                    RtnCode = FncRtn
                    Exit Try
                End If
                If FncRtn <> 0 Then
                    Exit Try
                End If

                FncRtn = Update_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, genmJyuRelayFl.Ari, PI_MntYmd, PO_ErrMsg)
                If FncRtn <> 0 Then
                    Exit Try
                End If
            End If


            ' The header goes in before the details and their shipment and allocation rows.
            FncRtn = Insert_D06_JYU_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            If FncRtn <> 0 Then
                Exit Try
            End If

            'BDの挿入
            For iRow As Integer = 0 To PI_HdStruct.Bd.Count - 1

                Select Case PI_HdStruct.Bd(iRow).KousinSiji
                    Case enmKouSiji.Add

                        FncRtn = Insert_D07_JYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, _
                                                   PI_HdStruct.Bd(iRow), PI_MntYmd, PO_ErrMsg)
                        If FncRtn <> 0 Then
                            Exit Try
                        End If

                        '見積で受注済をUPDATEする明細が存在する場合(0以下は無し）
                        If PI_HdStruct.Bd(iRow).MMEI_SEQ_for_JyuSumiFlUpd > 0 Then
                            With PI_HdStruct.Bd(iRow)       '見積で受注済をUPDATEする明細が存在する場合
                                FncRtn = Update_D02_MIT_BD(PI_HdStruct.KAISYA_CD, .MDATA_NO, .MMEI_SEQ_for_JyuSumiFlUpd, genmJyuSumiFl.JyutyuZumi, _
                                                           PI_MntYmd, PO_ErrMsg)
                                If FncRtn <> 0 Then
                                    Exit Try
                                End If
                            End With
                        End If

                        '受注出荷の書込
                        With PI_HdStruct.Bd(iRow)
                            ' A shipment row is written only when DENKU_CD is neither 490 nor 491
                            ' and SyukkaSur is nonzero, using the row's SyukkaSur, JUR and
                            ' SyukkaKin. The non-short-circuit And evaluates both comparisons,
                            ' which makes no difference to the result here.
                            If .DENKU_CD <> "490" And _
                                .DENKU_CD <> "491" Then
                                If .SyukkaSur <> 0 Then
                                    FncRtn = Insert_D08_JYU_SYUKKA(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, .JMEI_SEQ, _
                                                                   1, 0, 0, .SyukkaSur, .JUR, .SyukkaKin _
                                                                   , PI_MntYmd, PO_ErrMsg)
                                End If
                            End If

                        End With
                        ' When no shipment row is written, FncRtn still holds 0 from the detail
                        ' insert or the quote-detail update above, so this check passes; it fails
                        ' only when the shipment insert returns an error.
                        If FncRtn <> 0 Then
                            Exit Try
                        End If

                        '倉庫品目マスターの存在チェックと登録
                        If PI_HdStruct.Bd(iRow).SOUKO_CD.Trim <> "" AndAlso _
                         PI_HdStruct.Bd(iRow).HIN_CD.Trim <> "" Then
                            FncRtn = Seek_M53_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(iRow).SOUKO_CD, PI_HdStruct.Bd(iRow).HIN_CD, PO_ErrMsg)
                            If FncRtn <> 0 Then
                                If FncRtn = 15 Then
                                    FncRtn = Insert_M53_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(iRow).SOUKO_CD, PI_HdStruct.Bd(iRow).HIN_CD, _
                                                                  PI_MntYmd, PI_HdStruct.Bd(iRow).INPMAN, PO_ErrMsg)
                                    If FncRtn <> 0 Then
                                        Exit Try
                                    End If
                                Else
                                    Exit Try
                                End If
                            End If
                        End If

                        '受注在庫データの登録（生成列はここで作られた値を読み込む）
                        For iD09_Row As Integer = 0 To PI_HdStruct.Bd(iRow).JyuZaikoLst.Count - 1
                            FncRtn = Insert_D09_JYU_ZAIKO(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, _
                            PI_HdStruct.Bd(iRow).JMEI_SEQ, PI_HdStruct.Bd(iRow).JyuZaikoLst(iD09_Row), PI_MntYmd, PO_ErrMsg)
                            If FncRtn <> 0 Then
                                Exit Try
                            End If
                        Next

                End Select
            Next

            ' History logs are written after all rows, exactly as in InsertOneDenpyo.
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                FncRtn = Insert_DR06_JYU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, _
                           genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
                If FncRtn <> 0 Then
                    Exit Try
                End If

                FncRtn = Insert_DR07_JYU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, _
                 genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
                If FncRtn <> 0 Then
                    Exit Try
                End If
            End If

            If PI_CanCommit = True Then
                m_Com01.Commit()
                mySqlTrnFlg = False
            End If

            '採番数が５万を切る時に警告メッセージを表示する
            If mySaiban.MAX_NO <> 0 AndAlso mySaiban.MAX_NO - mySaiban.DATA_NO < 50000 Then
                ' The remaining-number warning follows the commit and does not affect the return
                ' code.
                PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf & _
                               "伝票分類＝受注のデータNoが、" & vbCrLf & _
                               "あと " & Format(mySaiban.MAX_NO - mySaiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf & _
                               vbCrLf & "システム担当者に連絡して下さい。"
            End If
            RtnCode = 0
            Exit Try

        Catch ex As Exception
            ' RtnCode stays -255, and Finally rolls back when this method owns the transaction.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType().ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            If PI_CanCommit = True Then
                If mySqlTrnFlg = True Then
                    m_Com01.RollBack()
                    mySqlTrnFlg = False
                End If
            End If
        End Try
        Return RtnCode
    End Function

End Class
