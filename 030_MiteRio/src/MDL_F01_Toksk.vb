Imports FK02
Module MDL_F01_Toksk
    ''' <summary>
    ''' Module-level row state, reset while each row is parsed and read by later steps for the same
    ''' row.
    ''' </summary>
    Private m_existMyRec As Boolean         'True:更新 
    ''' <summary>
    ''' Set by GetOtherMaster when TOKSK_RM is one of the selected columns, and read in the
    ''' TOKSK_NM1 case. While it is False, the short name is filled from the imported name. While it
    ''' is True, the imported short-name column alone decides RM. GetOtherMaster resets it before
    ''' scanning m_arrID, so its value follows the column list of the current import rather than an
    ''' earlier one.
    ''' </summary>
    Private m_existIdRm As Boolean          '略名が存在するかTrue:取込み名指定にしている時、略名も取り込む
    ''' <summary>
    ''' Counterpart of m_existIdRm for YAYOI_HJO, set in the same loop of GetOtherMaster. The
    ''' TOKSK_NM1 case derives a Yayoi code from the name only while this flag is False, the current
    ''' Yayoi code is blank and gunyKAIKEI_SOFT is Yayoi. A selected Yayoi column is therefore never
    ''' replaced by a value made from the name.
    ''' </summary>
    Private m_existIdYayoiHjo As Boolean    '弥生補助が存在するかTrue:取込み名指定にしている時、弥生補助も取り込む


    ''' <summary>
    ''' Master readers and lists live for the whole import and are filled once, before the row loop,
    ''' not per row.
    ''' </summary>
    Private m_clsToksk As CLS_M32_Toksk = Nothing
    ''' <summary>
    ''' Created in GetOtherMaster, and only when JIGYOU_CD is a selected column. If the column is
    ''' not selected, this import does not fill m_lstJigyou. That is enough, because CheckDataLine
    ''' reads the list only inside the JIGYOU_CD case.
    ''' </summary>
    Private m_clsJigyou As CLS_M20_Jigyou = Nothing
    ''' <summary>
    ''' Created in GetMasterList_NeedAlways for every import. Besides filling m_lstKaisyu once, it
    ''' is called again inside CheckDataLine, once per collection code, during the automatic-debit
    ''' check. It must therefore exist before the row loop starts.
    ''' </summary>
    Private m_clsKaisyu As CLS_M23_Kaisyu = Nothing
    ''' <summary>
    ''' Created and filled in GetOtherMaster only when KOZA_CD is selected. The KOZA_CD case of
    ''' CheckDataLine then searches m_lstKoza by trimmed code.
    ''' </summary>
    Private m_clsKoza As CLS_M24_Koza = Nothing
    ''' <summary>
    ''' Same pattern for the area master: it is loaded only when TIKU_CD is selected and searched
    ''' only in the TIKU_CD case.
    ''' </summary>
    Private m_clsTiku As CLS_M27_Tiku = Nothing
    ''' <summary>
    ''' Created in GetMasterList_NeedAlways. An empty staff result, Com01Err.Inv, stops the import
    ''' before any row is read.
    ''' </summary>
    Private m_clsTanto As CLS_M29_Tanto = Nothing
    ''' <summary>
    ''' One reader serves all five category lists. GetMasterList_NeedAlways calls it once for each
    ''' key from "1" to "5".
    ''' </summary>
    Private m_clsTokskBnr As CLS_M31_TokskBnr = Nothing
    ''' <summary>
    ''' Loaded only when SOUSAI_SIRSK_CD is selected. The offset-supplier case searches m_lstSirsk
    ''' by trimmed code.
    ''' </summary>
    Private m_clsSirsk As CLS_M42_Sirsk = Nothing
    ''' <summary>
    ''' Created in GetMasterList_NeedAlways, and created again in GetOtherMaster when TUKA_CD is
    ''' selected. In that case GetTuka runs twice on m_lstTuka.
    ''' </summary>
    Private m_clsTuka As CLS_M65_Tuka = Nothing

    ''' <summary>
    ''' Filled by GetJigyou. An entry counts as found when its CD, trimmed, equals the already
    ''' trimmed JIGYOU_CD column.
    ''' </summary>
    Private m_lstJigyou As New List(Of CLS_M20_Jigyou.gtypJigyou)
    ''' <summary>
    ''' Used to choose m_defaultKaisyuCd and to check the six collection-code columns by trimmed
    ''' code. The automatic-debit check at the end of CheckDataLine does not use this list; it
    ''' fetches a separate list for each code through GetKaisyu.
    ''' </summary>
    Private m_lstKaisyu As New List(Of CLS_M23_Kaisyu.gtypKaisyu)
    Private m_lstKoza As New List(Of CLS_M24_Koza.gtypKoza)
    ''' <summary>
    ''' Area entries share the MstDef.gtypBnr shape with the five category lists, and they are
    ''' matched on CD alone.
    ''' </summary>
    Private m_lstTiku As New List(Of MstDef.gtypBnr)
    ''' <summary>
    ''' Searched in the EIG_TNT_CD case by trimmed CD. The list is filled for every import, whether
    ''' or not that column is selected.
    ''' </summary>
    Private m_lstTanto As New List(Of CLS_M29_Tanto.gtypTanto)
    ''' <summary>
    ''' Lists 1 to 5 are kept apart. TOKSK_BNR_CD1 is checked only against category master 1,
    ''' TOKSK_BNR_CD2 only against master 2, and so on. A code that is valid in one category can
    ''' still be rejected in another.
    ''' </summary>
    Private m_lstTokskBnr1 As New List(Of MstDef.gtypBnr)
    Private m_lstTokskBnr2 As New List(Of MstDef.gtypBnr)
    Private m_lstTokskBnr3 As New List(Of MstDef.gtypBnr)
    Private m_lstTokskBnr4 As New List(Of MstDef.gtypBnr)
    Private m_lstTokskBnr5 As New List(Of MstDef.gtypBnr)
    ''' <summary>
    ''' Searched in the SOUSAI_SIRSK_CD case by trimmed CD.
    ''' </summary>
    Private m_lstSirsk As New List(Of CLS_M42_Sirsk.gtypSirsk)
    ''' <summary>
    ''' Searched in the TUKA_CD case. "JPY", the default for new records, is not looked up in this
    ''' list when the column is blank or not selected.
    ''' </summary>
    Private m_lstTuka As New List(Of CLS_M65_Tuka.gtypTuka)

    ''' <summary>
    ''' Written only by GetMasterList_NeedAlways. CheckDataLine reads it as the starting value of
    ''' five collection-code slots of each new row. It must therefore be set before the first row is
    ''' parsed, which Import_Toksk ensures by calling GetMasterList_NeedAlways before the loop.
    ''' </summary>
    Private m_defaultKaisyuCd As String = ""

    ''' <summary>
    ''' Members are numbered implicitly from 0 in this order, and m_arrID and ListViewItem.Tag hold
    ''' these integers. Inserting a member renumbers every later one. ListEnd marks the count and is
    ''' not a field.
    ''' </summary>
    Private Enum MyId
        ''' <summary>
        ''' The explicit 0 anchors the numbering, so MyId values double as positions.
        ''' SetListTokskItem loops from 0 to ListEnd - 1, and the entries of m_arrID are compared
        ''' directly with these members.
        ''' </summary>
        TOKSK_CD = 0
        TOKSK_KM
        TOKSK_NM1
        TOKSK_NM2
        KEISYO_NM
        TOKSK_RM
        ''' <summary>
        ''' YAYOI_HJO, BUGYO_TORISK and DAIJIN_HJO are each parsed whenever they appear in m_arrID.
        ''' Their duplicate lookups, however, run only when gunyKAIKEI_SOFT names the matching
        ''' accounting software.
        ''' </summary>
        YAYOI_HJO
        BUGYO_TORISK
        DAIJIN_HJO
        TIKU_CD
        POST_NO
        ADR1
        ADR2
        ''' <summary>
        ''' ADR3 and ADR4, like GAIKOKU_FL and TUKA_CD, are offered in the item list only when
        ''' gunyGAIKOKU_RIYO is nonzero. CheckDataLine itself parses them whenever they appear in
        ''' m_arrID.
        ''' </summary>
        ADR3
        ADR4
        TELNO
        FAXNO
        MAIL
        URL
        GOTANTOU
        ''' <summary>
        ''' Checked against the genmSimeType values. The automatic-debit check treats Tudo
        ''' specially, and then requires KAISYU_CD_TUDO to name a single account-transfer collection
        ''' row.
        ''' </summary>
        SIME_TYPE
        ''' <summary>
        ''' The six collection-code members are KAISYU_CD_TUDO, KAISYU_CD1 to 3, CHUKET_KAISYU_CD
        ''' and HONKET_KAISYU_CD. Each is checked against the collection master when parsed. When
        ''' automatic debit is on, each is checked again one by one through GetKaisyu.
        ''' </summary>
        KAISYU_CD_TUDO
        ''' <summary>
        ''' Closing-day and collection-code members alternate for slots 1 to 3. In the
        ''' automatic-debit loop, a closing day of 0 marks its slot as unused.
        ''' </summary>
        SIME_YMD1
        KAISYU_CD1
        SIME_YMD2
        KAISYU_CD2
        SIME_YMD3
        KAISYU_CD3
        ''' <summary>
        ''' The interim and final settlement month-days are held as four-digit text, month first and
        ''' day second. A blank value marks the slot unused in the automatic-debit loop.
        ''' </summary>
        CHUKET_MD
        CHUKET_KAISYU_CD
        HONKET_MD
        HONKET_KAISYU_CD
        GENKAKE_FL
        TESUURYO_FL
        TEGATA_SITE
        MIT_PRN_FL
        NHN_PRN_FL
        SEK_PRN_FL
        TOKSK_SYUBETU
        ''' <summary>
        ''' The five TOKSK_KBN members must stay adjacent and in this order, because
        ''' SetListTokskItem builds the label number as i - TOKSK_KBN1 + 1.
        ''' </summary>
        TOKSK_KBN1
        TOKSK_KBN2
        TOKSK_KBN3
        TOKSK_KBN4
        TOKSK_KBN5
        KNG_HSU_FL
        JIGYOU_CD
        EIG_TNT_CD
        GAIKOKU_FL
        ''' <summary>
        ''' The same adjacency rule holds for TOKSK_BNR_CD1 to 5. Both the list label and the
        ''' category master number in the tooltip come from i - TOKSK_BNR_CD1 + 1.
        ''' </summary>
        TOKSK_BNR_CD1
        TOKSK_BNR_CD2
        TOKSK_BNR_CD3
        TOKSK_BNR_CD4
        TOKSK_BNR_CD5
        ''' <summary>
        ''' SEQSK_CD decides OYA_FL at the end of CheckDataLine. A value equal to TOKSK_CD gives
        ''' Oya, and any other value gives Ko.
        ''' </summary>
        SEQSK_CD
        NYUKIN_GRP_KBN
        TKA_SYURUI
        ''' <summary>
        ''' Accepted only in the range 0 to 255 after a numeric check.
        ''' </summary>
        TKA_KAKE_RATE
        TAX_PROC_FL
        TAX_HSU_FL
        KOZA_CD
        SOUSAI_SIRSK_CD
        ''' <summary>
        ''' The members from IRAININ_NM to JIDO_MEIGI are offered only when
        ''' gunyFB_HIKI_NYUKIN_OPTION is nonzero. The values from JIDO_HIKI_YOUHI to JIDO_MEIGI feed
        ''' the automatic-debit checks at the end of CheckDataLine.
        ''' </summary>
        IRAININ_NM
        JIDO_HIKI_YOUHI
        JIDO_HIKI_KOZA_FL
        JIDO_BANK_CD
        JIDO_BANK_NM
        JIDO_SITEN_CD
        JIDO_SITEN_NM
        JIDO_KOZA_SYU
        JIDO_KOZA_NO
        JIDO_MEIGI
        TUKA_CD
        ''' <summary>
        ''' The two credit end dates are validated by Com06_CheckYmd. The two credit limits are
        ''' checked against the range 0 to 999999999999.
        ''' </summary>
        YSN_T_DAY
        YSN_T_GAK
        YSN_R_DAY
        YSN_R_GAK
        BIKOU
        BIKOU2
        BIKOU3
        ''' <summary>
        ''' SIYO_KBN is the last field. A new member must be placed before ListEnd to be offered in
        ''' the list and to be handled by the loops that stop at ListEnd.
        ''' </summary>
        SIYO_KBN
        ListEnd
    End Enum

    ''' <summary>
    ''' Imports rows from PI_IdLineNo onward inside one transaction. Returns 0 on success and -255
    ''' otherwise; PO_ErrMsg holds the reason, prefixed with the line number for row errors.
    ''' </summary>
    Public Function Import_Toksk(ByVal PI_FilePath As String, ByVal PI_IdLineNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "FkHB_F01.MDL_F01_Toksk.Import_Toksk"
        ' Holds the return value of each helper call. Only its sign or a zero is tested, except
        ' for -100 after CheckDataLine.
        Dim intRtn As Integer
        ' Stays -255 on every path that leaves through Exit Try or Catch. Only the assignment
        ' after Commit makes the function return 0, so a caller can test the return value alone.
        Dim intStsCD As Integer = -255
        ' True only between a successful BeginTrans and Commit. The Finally block reads it to
        ' decide whether a rollback is owed, so it must be set right after BeginTrans succeeds and
        ' cleared right after Commit.
        Dim blnTrans As Boolean = False

        Try
            ' Cleared first, so a successful call returns an empty message even if the caller
            ' passed text in.
            PO_ErrMsg = ""

            ' Reset per call; incremented in Kousin for each inserted or updated row.
            m_insCnt = 0
            m_updCnt = 0

            ' In Visual Basic a Nothing string also compares equal to "", so a missing path takes
            ' this branch instead of reaching File.ReadAllLines.
            If PI_FilePath = "" Then
                PO_ErrMsg = "得意先マスタインポートのファイルパスが指定されていません"
                Exit Try
            End If

            '処理中画面
            m_frmSyori.SetBarValue(1, 0, 0)

            ' The whole file is read into memory in code page 932 (Shift_JIS). A file in another
            ' encoding is not rejected here; it decodes into wrong characters.
            Dim arrFile As String() = System.IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(932))

            ' The file read is counted before the masters are loaded. The DoEvents after it lets
            ' the progress window repaint and process a click on its cancel button, which is how
            ' CancelClicked can change while this method runs.
            m_frmSyori.CountUp(0)
            Application.DoEvents()

            ' First cancel point. Nothing has been written and no transaction is open yet, so
            ' leaving here needs no rollback.
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '必ず用なマスタ
            intRtn = GetMasterList_NeedAlways(PO_ErrMsg)
            ' A nonzero result means a master could not be read, a required master is empty or the
            ' user cancelled. PO_ErrMsg already holds the reason, and no row has been read yet.
            If intRtn <> 0 Then
                Exit Try
            End If

            '状況によるマスタ
            intRtn = GetOtherMaster(PO_ErrMsg)
            ' GetOtherMaster also sets m_existIdRm and m_existIdYayoiHjo, which CheckDataLine
            ' reads. It therefore has to finish before the row loop begins.
            If intRtn <> 0 Then
                Exit Try
            End If

            ' The bar maximum is the full line count, including lines skipped before PI_IdLineNo.
            m_frmSyori.SetBarValue(arrFile.Length, 0, 0)

            'ここからトランザクション開始---------------------------------------
            If gcnnMain.BeginTrans() <> 0 Then
                ' After a failed BeginTrans, blnTrans is still False, so Finally does not roll
                ' back a transaction that never opened.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' Set only after BeginTrans has returned 0.
            blnTrans = True

            For idx As Integer = PI_IdLineNo To arrFile.Length - 1
                Dim typLine As CLS_M32_Toksk.gtypToksk = Nothing
                ' typLine starts as Nothing for every row, so no field value leaks from the
                ' previous line.
                intRtn = CheckDataLine(idx + 1, arrFile(idx), typLine, PO_ErrMsg)
                ' CheckDataLine returns -255 or -100 on failure. Both are negative, so this one
                ' test catches both, and the exact value matters only for the message prefix
                ' below.
                If intRtn < 0 Then
                    ' -100 means the user answered No to a duplicate-code dialog, and PO_ErrMsg is
                    ' empty then, so no line prefix is added. Every failure leaves through Exit
                    ' Try, and Finally then rolls back all rows written so far: the file is
                    ' imported completely or not at all.
                    If intRtn <> -100 Then
                        ' For idx = 4 the message starts with "5行目" and a line break, followed by
                        ' the column message from CheckDataLine.
                        PO_ErrMsg = (idx + 1) & "行目" & vbCrLf & PO_ErrMsg
                    End If

                    Exit Try
                End If

                ' Checks the fully built record after field parsing. Any entry aborts the import
                ' with all messages listed.
                Dim lstErr As List(Of MstDef.gtypMstErrCheck) = m_clsToksk.FncErrCheck(typLine, PO_ErrMsg)
                ' FncErrCheck runs on the structure after CheckDataLine has applied defaults,
                ' stored values and the automatic-debit rules. It therefore sees the same
                ' structure that Kousin is given next.
                If lstErr.Count <> 0 Then
                    ' Any text that FncErrCheck left in PO_ErrMsg is replaced here. The report
                    ' contains only the line number, a fixed heading and the ErrMsg of each list
                    ' entry.
                    PO_ErrMsg = (idx + 1) & "行目" & vbCrLf

                    PO_ErrMsg &= "登録前チェックでエラー"
                    ' Each entry becomes its own bulleted line, so several problems in one row are
                    ' reported together in a single message.
                    For i As Integer = 0 To lstErr.Count - 1
                        PO_ErrMsg &= vbCrLf & "・" & lstErr(i).ErrMsg
                    Next

                    Exit Try
                End If

                ' Kousin chooses between insert and update from m_existMyRec, which CheckDataLine
                ' set for this same row. No other row may be parsed between these two calls.
                intRtn = Kousin(typLine, PO_ErrMsg)
                If intRtn <> 0 Then
                    ' Write failures get the same line-number prefix as parse errors, and the
                    ' rollback in Finally undoes the earlier rows.
                    PO_ErrMsg = (idx + 1) & "行目" & vbCrLf & PO_ErrMsg

                    Exit Try
                End If

                m_frmSyori.CountUp(3)
                Application.DoEvents()

                ' Cancel is checked after each row is written. Stopping here rolls back every row
                ' of this import.
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            ' Reached only after every row has passed both checks and been written.
            gcnnMain.Commit()
            ' Cleared at once, so the Finally block cannot roll back a committed import.
            blnTrans = False

            intStsCD = 0

        Catch ex As Exception
            ' GetFrame(0) is the frame of the current method, so the message names this method,
            ' not the method where the exception was thrown.
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            ' PO_ErrMsg is rebuilt from the exception text followed by the type and method names
            ' of the current frame. Any message a helper had set before the exception is lost.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            ' Rolls back on every non-success exit while the transaction is open, including
            ' cancellation, a validation error and an exception. After Commit, blnTrans is False,
            ' so a committed import is never rolled back.
            If intStsCD <> 0 And blnTrans = True Then
                ' After a rollback, m_insCnt and m_updCnt still hold the counts reached before the
                ' failure.
                gcnnMain.RollBack()
                ' Cleared so the flag again says that no transaction is open.
                blnTrans = False
            End If
        End Try

        ' Returns 0 only after Commit. Otherwise it returns -255 with PO_ErrMsg set, or with an
        ' empty message when the user declined a duplicate-code dialog.
        Return intStsCD

    End Function

    ''' <summary>
    ''' Loads the masters every row needs and picks the default collection code. Returns 0 on
    ''' success and -255 otherwise.
    ''' </summary>
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "FkHB_F01.MDL_F01_Toksk.GetMasterList_NeedAlways"
        Dim intRtn As Integer
        ' Left at -255 by every Exit Try. It is set to 0 only when all required masters are loaded
        ' and the default collection code has been chosen.
        Dim intStsCD As Integer = -255

        Try
            PO_ErrMsg = ""

            '処理中画面
            m_frmSyori.SetBarValue(3, 0, 0)

            'CLSの初期化------------------------------------------------------------------------
            m_clsToksk = New CLS_M32_Toksk(gcnnMain)
            ' One progress step is counted per master group, and a cancel check follows each one,
            ' so the user can stop between the database reads.
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' A new reader is built on each call, so each import reads the collection-method
            ' master as it stands at that moment.
            m_clsKaisyu = New CLS_M23_Kaisyu(gcnnMain)
            ' 15 is treated as "no rows". At least one collection method is required because
            ' m_defaultKaisyuCd is taken from this list.
            intRtn = m_clsKaisyu.GetKaisyu(m_lstKaisyu, PO_ErrMsg, "", 0D)
            ' A negative result means the read failed. PO_ErrMsg is passed up as GetKaisyu left
            ' it.
            If intRtn < 0 Then
                Exit Try
            ElseIf intRtn = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "回収方法が１つも登録されていないので得意先登録はできません"
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            m_clsTanto = New CLS_M29_Tanto(gcnnMain)
            ' The staff list is needed in every import because EIG_TNT_CD, when selected, must
            ' name a registered staff member.
            intRtn = m_clsTanto.GetTanto(m_lstTanto, PO_ErrMsg)
            ' Same return convention as for the collection methods: a negative value for a failed
            ' read, and Com01Err.Inv for an empty master, which stops the import with its own
            ' message.
            If intRtn < 0 Then
                Exit Try
            ElseIf intRtn = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "担当者が１つも登録されていないので得意先登録はできません"
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            m_clsTokskBnr = New CLS_M31_TokskBnr(gcnnMain)
            ' The five category lists are loaded with keys "1" to "5". An empty list is accepted,
            ' but then any non-empty category code in that position fails lookup.
            For i As Integer = 1 To 5
                ' The Select only chooses which of the five lists receives the rows. Each call
                ' passes the category number as text.
                Select Case i
                    Case 1
                        intRtn = m_clsTokskBnr.GetTokskBnr("1", m_lstTokskBnr1, PO_ErrMsg)

                    Case 2
                        intRtn = m_clsTokskBnr.GetTokskBnr("2", m_lstTokskBnr2, PO_ErrMsg)

                    Case 3
                        intRtn = m_clsTokskBnr.GetTokskBnr("3", m_lstTokskBnr3, PO_ErrMsg)

                    Case 4
                        intRtn = m_clsTokskBnr.GetTokskBnr("4", m_lstTokskBnr4, PO_ErrMsg)

                    Case 5
                        intRtn = m_clsTokskBnr.GetTokskBnr("5", m_lstTokskBnr5, PO_ErrMsg)

                End Select

                ' Only a negative result aborts. The loop stops at the first failing category, and
                ' the later lists are not loaded.
                If intRtn < 0 Then
                    Exit Try
                End If
            Next

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' The currency list is always loaded here. GetOtherMaster also calls GetTuka when
            ' TUKA_CD is among the imported columns.
            m_clsTuka = New CLS_M65_Tuka(gcnnMain)
            intRtn = m_clsTuka.GetTuka(m_lstTuka, PO_ErrMsg)
            ' Only a negative result aborts here. Unlike the collection and staff masters, an
            ' empty currency master is accepted at this point.
            If intRtn < 0 Then
                Exit Try
            End If

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' The default collection code stays blank only if the list contains an entry whose
            ' code trims to blank; otherwise the first entry's code is used. It is used as the
            ' default for the five collection code slots of new rows.
            Dim blnFind As Boolean = False
            m_defaultKaisyuCd = ""
            ' Example: with the codes "K01" and "K02", no entry trims to blank, so blnFind stays
            ' False and the default becomes "K01".
            For i As Integer = 0 To m_lstKaisyu.Count - 1
                If m_lstKaisyu(i).KAISYU_CD.Trim = m_defaultKaisyuCd Then
                    blnFind = True
                    Exit For
                End If
            Next
            If Not blnFind Then
                ' The first entry, in the order GetKaisyu returned them, supplies the default. It
                ' is trimmed, like the codes it will later be compared with.
                m_defaultKaisyuCd = m_lstKaisyu(0).KAISYU_CD.Trim
            End If

            ' Reached only when every load succeeded and no cancel was seen.
            intStsCD = 0
        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name
        Finally
        End Try

        Return intStsCD

    End Function
    ''' <summary>
    ''' Loads only the masters whose columns appear in m_arrID, and records whether the short name
    ''' and Yayoi columns are imported.
    ''' </summary>
    Private Function GetOtherMaster(ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "FkHB_F01.MDL_F01_Toksk.GetOtherMaster"
        ' Stays -255 if any selected master fails to load, and the import then stops before its
        ' transaction opens.
        Dim intStsCD As Integer = -255

        Try
            ' Cleared so that a call in which every load succeeds returns an empty message.
            PO_ErrMsg = ""

            ' Reset on every call so the column choice of an earlier import does not carry over.
            m_existIdRm = False
            m_existIdYayoiHjo = False

            ' Lists for the area, office, account and supplier lookups are filled only when their
            ' column is selected. CheckDataLine reads those lists only for selected columns.
            For i As Integer = 0 To m_arrID.Count - 1
                If m_arrID(i) = MyId.TOKSK_RM Then m_existIdRm = True
                If m_arrID(i) = MyId.YAYOI_HJO Then m_existIdYayoiHjo = True

                ' IDs without a master, such as names, flags and amounts, pass through the Select
                ' with no action. Only the five lookup columns cause database reads here.
                Select Case m_arrID(i)
                    Case MyId.TIKU_CD
                        ' A new reader is built each time, on the shared connection gcnnMain.
                        m_clsTiku = New CLS_M27_Tiku(gcnnMain)
                        ' A negative result leaves PO_ErrMsg as the Get call set it and aborts the
                        ' import before the transaction opens.
                        If m_clsTiku.GetTiku(m_lstTiku, PO_ErrMsg) < 0 Then
                            Exit Try
                        End If

                    Case MyId.JIGYOU_CD
                        m_clsJigyou = New CLS_M20_Jigyou(gcnnMain)
                        If m_clsJigyou.GetJigyou(m_lstJigyou, PO_ErrMsg) < 0 Then
                            Exit Try
                        End If

                    Case MyId.KOZA_CD
                        m_clsKoza = New CLS_M24_Koza(gcnnMain)
                        If m_clsKoza.GetKoza(m_lstKoza, PO_ErrMsg) < 0 Then
                            Exit Try
                        End If

                    Case MyId.SOUSAI_SIRSK_CD
                        m_clsSirsk = New CLS_M42_Sirsk(gcnnMain)
                        If m_clsSirsk.GetSirsk(m_lstSirsk, PO_ErrMsg) < 0 Then
                            Exit Try
                        End If

                    Case MyId.TUKA_CD
                        ' This replaces the reader built in GetMasterList_NeedAlways, and GetTuka
                        ' is called again on the same m_lstTuka.
                        m_clsTuka = New CLS_M65_Tuka(gcnnMain)
                        If m_clsTuka.GetTuka(m_lstTuka, PO_ErrMsg) < 0 Then
                            Exit Try
                        End If

                End Select
            Next

            ' Reached only when every selected lookup master has loaded.
            intStsCD = 0

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name
        Finally
        End Try

        Return intStsCD

    End Function

    ''' <summary>
    ''' Parses one tab-separated line into PO_Struct following m_arrID. Returns 0 when valid, -100
    ''' when the user declines a duplicate-code dialog (with PO_ErrMsg empty), and -255 for any
    ''' other failure.
    ''' </summary>
    Private Function CheckDataLine(ByVal PI_LineNo As Integer, _
                              ByVal PI_Line As String, _
                              ByRef PO_Struct As CLS_M32_Toksk.gtypToksk, _
                              ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "FkHB_F01.MDL_F01_Toksk.CheckDataLine"
        ' Holds the results of the lock, lookup and duplicate calls. Each call is tested
        ' differently: 0, -150, -100 or simply negative.
        Dim intRtn As Integer
        ' Only two assignments change it: 0 at the end of a fully valid row, and -100 when a
        ' duplicate dialog is declined.
        Dim intStsCD As Integer = -255
        ' Reused in each case to build the column prefix of the form "name (n列目)". In the
        ' automatic-debit loop it is overwritten with field names instead.
        Dim strMsg As String

        ' Used only to count Shift_JIS bytes. A value whose byte count equals its character count
        ' contains no double-byte characters.
        Dim objSjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim arrLine As String() = Nothing

        ' Shared by all master lookup cases. Each case sets it to False before its own search.
        Dim blnFind As Boolean

        Try
            ' Cleared so that a valid row returns an empty message.
            PO_ErrMsg = ""
            ' Clears the structure and applies new-record defaults. For existing records these are
            ' discarded when TOKSK_CD loads the stored data.
            PO_Struct.Initialize()

            '必須フィールド毎に初期値を設定
            PO_Struct.NM1 = "(名称なし)"
            ' "(名称なし)" is the same placeholder the TOKSK_NM1 case tests for. A new record without
            ' a name column therefore still gets a non-blank name and short name.
            PO_Struct.RM = "(名称なし)"
            ' Every collection code slot starts at the default chosen in GetMasterList_NeedAlways,
            ' so a new record never has blank collection codes unless that default is blank.
            PO_Struct.KAISYU_CD1 = m_defaultKaisyuCd
            PO_Struct.KAISYU_CD2 = m_defaultKaisyuCd
            PO_Struct.KAISYU_CD3 = m_defaultKaisyuCd
            PO_Struct.CHUKET_KAISYU_CD = m_defaultKaisyuCd
            PO_Struct.HONKET_KAISYU_CD = m_defaultKaisyuCd
            ' JIGYOU_CD and EIG_TNT_CD default to the globals gstrInpJigyou and gstrInpMan.
            PO_Struct.JIGYOU_CD = gstrInpJigyou
            PO_Struct.EIG_TNT_CD = gstrInpMan
            ' New records get "JPY" as their currency. The TUKA_CD case replaces it only with a
            ' non-empty code that is found in the currency list.
            PO_Struct.TUKA_CD = "JPY"

            arrLine = Nothing
            ' A plain tab split that does not recognise quotes. A tab inside a quoted value still
            ' splits the field and shifts every later column.
            arrLine = PI_Line.Split(CChar(vbTab))
            ' Columns map to m_arrID by position: column cnt is parsed as field m_arrID(cnt). A
            ' row may have extra trailing columns, which are ignored, but not fewer columns than
            ' selected fields.
            If arrLine.Length < m_arrID.Count Then
                ' Example: with three selected fields, a line that splits into only two columns is
                ' rejected, while a line with five columns is accepted and its last two are
                ' ignored.
                PO_ErrMsg = "ファイルの項目数が足りません"
                Exit Try
            End If

            ' Walks only the selected positions. cnt is both the column index into arrLine and the
            ' index into m_arrID.
            For cnt As Integer = 0 To m_arrID.Count - 1
                arrLine(cnt) = arrLine(cnt).Trim
                Dim wkInpStr As String = arrLine(cnt).Trim

                ' Quote removal is skipped for blank values, which avoids calling Substring on an
                ' empty string.
                If wkInpStr <> "" Then
                    ' Removes at most one double quote at each end after trimming. Quotes inside
                    ' the value stay, and spaces inside the quotes stay: " A01 " in quotes becomes
                    ' A01  with its spaces.
                    If wkInpStr.Substring(0, 1) = """" Then
                        wkInpStr = wkInpStr.Substring(1)
                    End If
                    ' The AndAlso guard matters when the value was a lone quote: after the first
                    ' removal it is empty, so the second Substring is not attempted and the field
                    ' becomes "". A value of two quotes also ends as "".
                    If wkInpStr <> "" AndAlso wkInpStr.Substring(wkInpStr.Length - 1, 1) = """" Then
                        wkInpStr = wkInpStr.Substring(0, wkInpStr.Length - 1)
                    End If
                End If

                ' Each case reads wkInpStr, may reject it with a message that names the column as
                ' cnt + 1, and writes the field into PO_Struct. Any Exit Try leaves the rest of
                ' the row unparsed.
                Select Case m_arrID(cnt)
                    Case MyId.TOKSK_CD  '得意先TOKSK_CD 
                        ' For cnt = 0 the prefix reads "得意先コード (1列目) ".
                        strMsg = "得意先コード" & " (" & cnt + 1 & "列目) "
                        ' An empty code stops the row before the byte, symbol and length checks
                        ' run.
                        If wkInpStr = "" Then
                            PO_ErrMsg = strMsg & "が指定されていません"
                            Exit Try
                        End If

                        ' Shift_JIS byte count equals character count only when every character is
                        ' single-byte. For example, a two-character full-width value takes 4 bytes
                        ' and is rejected, while ASCII passes.
                        If objSjis.GetByteCount(wkInpStr) <> wkInpStr.Length Then
                            PO_ErrMsg = strMsg & "に全角文字が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' A single quote in the code is rejected.
                        If wkInpStr.IndexOf("'") >= 0 Then
                            PO_ErrMsg = strMsg & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' Example: "A-01" passes this test, while "A/01" and "A_01" are rejected
                        ' here with the list of forbidden symbols.
                        If wkInpStr.IndexOf("*") >= 0 _
                            Or wkInpStr.IndexOf("/") >= 0 _
                            Or wkInpStr.IndexOf("!") >= 0 _
                            Or wkInpStr.IndexOf("#") >= 0 _
                            Or wkInpStr.IndexOf("&") >= 0 _
                            Or wkInpStr.IndexOf("?") >= 0 _
                            Or wkInpStr.IndexOf("@") >= 0 _
                            Or wkInpStr.IndexOf("(") >= 0 _
                            Or wkInpStr.IndexOf(")") >= 0 _
                            Or wkInpStr.IndexOf("<") >= 0 _
                            Or wkInpStr.IndexOf(">") >= 0 _
                            Or wkInpStr.IndexOf("[") >= 0 _
                            Or wkInpStr.IndexOf("]") >= 0 _
                            Or wkInpStr.IndexOf("「") >= 0 _
                            Or wkInpStr.IndexOf("」") >= 0 _
                            Or wkInpStr.IndexOf("{") >= 0 _
                            Or wkInpStr.IndexOf("}") >= 0 _
                            Or wkInpStr.IndexOf("【") >= 0 _
                            Or wkInpStr.IndexOf("】") >= 0 _
                            Or wkInpStr.IndexOf("|") >= 0 _
                            Or wkInpStr.IndexOf("~") >= 0 _
                            Or wkInpStr.IndexOf("`") >= 0 _
                            Or wkInpStr.IndexOf("^") >= 0 _
                            Or wkInpStr.IndexOf("_") >= 0 _
                            Or wkInpStr.IndexOf("=") >= 0 _
                            Or wkInpStr.IndexOf(":") >= 0 _
                            Or wkInpStr.IndexOf(";") >= 0 Then
                            PO_ErrMsg = strMsg _
                                        & "に下記いずれかの使用禁止記号が入っています" & vbNewLine _
                                        & "* / ! # & ? @  () <> [] 「」{} 【】| ~ ` ^ _ = : ; " & vbNewLine _
                                        & "値 = " & wkInpStr
                            Exit Try
                        End If

                        ' The final character-set check, run after the specific symbol checks, so
                        ' those get their own messages.
                        If Not Com06_IsCdVal(wkInpStr) Then
                            PO_ErrMsg = strMsg & "に a～z、A～Z、0～9および、半角記号（+ - $ % \ , .）以外の文字が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' The value is already known to be single-byte, so its length equals its
                        ' byte count, which is why the message speaks of bytes. For example, a
                        ' 15-character code is rejected and a 14-character code is accepted.
                        If wkInpStr.Length > 14 Then
                            PO_ErrMsg = strMsg & "が" & 14 & "ﾊﾞｲﾄを超えています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' Set before the lock, so FncLockMyRec and GetOneToksk receive the code
                        ' that passed every check above.
                        PO_Struct.CD = wkInpStr
                        ' New records bill themselves by default. The SEQSK_CD column may change
                        ' this later in the row, and for existing records the copy below replaces
                        ' it with the stored value.
                        PO_Struct.SEQSK_CD = PO_Struct.CD

                        ' Reset for every row. Kousin and the date stamping at the end of
                        ' CheckDataLine read this module-level flag to choose between insert and
                        ' update for the row just parsed.
                        m_existMyRec = False
                        ' A return of 0 is treated as "record exists" and -150 as "new record".
                        ' Any other value aborts the row with the message already set by
                        ' FncLockMyRec.
                        intRtn = m_clsToksk.FncLockMyRec(PO_Struct.CD, PO_ErrMsg, -1)
                        If intRtn = 0 Then
                            m_existMyRec = True
                            ' Loads the stored record for the locked code into m_clsToksk.myData,
                            ' which is then copied over PO_Struct. A negative result aborts with
                            ' PO_ErrMsg as GetOneToksk left it.
                            intRtn = m_clsToksk.GetOneToksk(PO_Struct.CD, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
                            If intRtn < 0 Then
                                Exit Try
                            End If

                            ' Replaces the whole structure with the stored record, including the
                            ' defaults set above. Any column placed before TOKSK_CD in m_arrID is
                            ' overwritten here and lost, so TOKSK_CD must be the first imported
                            ' column. On update, fields whose columns are not imported keep their
                            ' stored values instead of taking the defaults.
                            PO_Struct = m_clsToksk.myData

                        ElseIf intRtn = -150 Then
                            ' The structure keeps the defaults set at the top. SEQSK_CD stays
                            ' equal to the new code unless a later column changes it.
                            m_existMyRec = False
                        Else
                            Exit Try
                        End If

                    Case MyId.TOKSK_KM  '得意先カナ名
                        '文字数カット
                        wkInpStr = Com06_StrCut(wkInpStr, 100, "L", False)
                        PO_Struct.KM = wkInpStr

                    Case MyId.TOKSK_NM1  '得意先名１
                        strMsg = "得意先名１ (" & cnt + 1 & "列目) "

                        ' Selecting the name column makes a value mandatory.
                        If wkInpStr = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & strMsg & "は必ず値を指定してください"
                            Exit Try
                        End If

                        '文字数カット
                        wkInpStr = Com06_StrCut(wkInpStr, 100, "L", False)
                        PO_Struct.NM1 = wkInpStr

                        ' Only when RM is not imported. The short name is filled from the first 20
                        ' of NM1, and only if it is still the placeholder or blank, so a stored
                        ' short name on an existing record is kept.
                        If Not m_existIdRm _
                            And (PO_Struct.RM.Trim = "(名称なし)" Or PO_Struct.RM.Trim = "") Then
                            ' The short name is taken from the name already cut to 100 and cut
                            ' again to 20. No TOKSK_RM column follows in this row, because
                            ' m_existIdRm is False.
                            PO_Struct.RM = Com06_StrCut(wkInpStr, 20, "L", False)
                        End If

                        'この得意先を登録することによって弥生補助項目を空欄でセットしないとエラーになるなら、その取込み数値項目名を用いる
                        If Not m_existIdYayoiHjo _
                            And PO_Struct.YAYOI_HJO.Trim = "" _
                            And gunyKAIKEI_SOFT = genmKaikeiSoft.Yayoi Then
                            ' The Yayoi value derived from the name is cut to 24 and assigned
                            ' without the FncCheckYayoiHjo duplicate lookup, which runs only in
                            ' the YAYOI_HJO case.
                            PO_Struct.YAYOI_HJO = Com06_StrCut(wkInpStr, 24, "L", False)
                        End If

                    Case MyId.TOKSK_NM2  '得意先名２
                        wkInpStr = Com06_StrCut(wkInpStr, 100, "L", False)
                        ' An empty second name line clears NM2. As with the other plain text
                        ' columns, a blank value overwrites the stored value of an existing
                        ' record.
                        PO_Struct.NM2 = wkInpStr

                    Case MyId.KEISYO_NM  '敬称名
                        wkInpStr = Com06_StrCut(wkInpStr, 4, "L", False)
                        PO_Struct.KEISYO_NM = wkInpStr

                    Case MyId.TOKSK_RM  '得意先略名
                        strMsg = "得意先略名 (" & cnt + 1 & "列目) "
                        ' Selecting the short-name column makes a value mandatory.
                        If wkInpStr = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & strMsg & "は必ず値を指定してください"
                            Exit Try
                        End If

                        '文字数カット
                        wkInpStr = Com06_StrCut(wkInpStr, 20, "L", False)
                        ' A value kept here is not overridden by the TOKSK_NM1 case, because
                        ' m_existIdRm was set True for this import.
                        PO_Struct.RM = wkInpStr

                    Case MyId.YAYOI_HJO '弥生補助
                        ' Truncated to 24 before the duplicate lookup, so the value checked is the
                        ' value stored.
                        wkInpStr = Com06_StrCut(wkInpStr, 24, "L", False)

                        Dim strExistCd As String = ""
                        ' The lookup runs only under Yayoi and only for a non-empty value. -100
                        ' means another customer (strExistCd) already uses the code; answering Yes
                        ' keeps the value, No aborts the whole import.
                        If gunyKAIKEI_SOFT = genmKaikeiSoft.Yayoi _
                            And wkInpStr <> "" Then
                            ' Receives the customer's own code and the candidate value. On -100,
                            ' strExistCd names the other customer shown in the dialog.
                            intRtn = m_clsToksk.FncCheckYayoiHjo(PO_Struct.CD, wkInpStr, strExistCd, PO_ErrMsg)
                            If intRtn = -100 Then
                                ' Answering Yes falls through, and the value is stored even though
                                ' another customer already uses it.
                                If MessageBox.Show(PI_LineNo & "行目" & vbNewLine _
                                                   & "弥生補助「" & wkInpStr & "」は他の得意先「" & strExistCd & "」で既に使用されていますが" _
                                                   & "よろしいですか？" & vbCrLf & vbCrLf _
                                                   & "続行する場合は「はい」をクリックしてください", _
                                                   "マスタインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                                    '上書きダイアログでNO選択時　エラー
                                    PO_ErrMsg = ""
                                    ' Set before Exit Try so the caller receives -100 rather than
                                    ' -255. The caller uses that value to skip the line-number
                                    ' prefix on the empty message.
                                    intStsCD = -100
                                    Exit Try
                                End If
                            ElseIf intRtn < 0 Then
                                ' A negative result other than -100 is a failed lookup. intStsCD
                                ' stays -255 and PO_ErrMsg keeps the lookup's message, so the
                                ' caller adds the line prefix.
                                Exit Try
                            End If
                        End If

                        ' Outside Yayoi the value is stored without any duplicate lookup, and an
                        ' empty value clears it.
                        PO_Struct.YAYOI_HJO = wkInpStr

                    Case MyId.BUGYO_TORISK '奉行取引先
                        strMsg = "奉行取引先 (" & cnt + 1 & "列目) "
                        ' Must be single-byte and free of single quotes before the duplicate
                        ' lookup runs.
                        If objSjis.GetByteCount(wkInpStr) <> wkInpStr.Length Then
                            PO_ErrMsg = strMsg & "に全角文字が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        If wkInpStr.IndexOf("'") >= 0 Then
                            PO_ErrMsg = strMsg & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        Dim strExistCd As String = ""
                        If gunyKAIKEI_SOFT = genmKaikeiSoft.Bugyo_i _
                        And wkInpStr <> "" Then
                            ' Same dialog rule as the Yayoi case. Here the lookup receives the
                            ' value before truncation to 13 at the end of this case.
                            intRtn = m_clsToksk.FncCheckBugyoTorisk(PO_Struct.CD, wkInpStr, strExistCd, PO_ErrMsg)
                            If intRtn = -100 Then
                                If MessageBox.Show(PI_LineNo & "行目" & vbNewLine _
                                                   & "奉行取引先「" & wkInpStr & "」は他の得意先「" & strExistCd & "」で既に使用されていますが" _
                                                   & "よろしいですか？" & vbCrLf & vbCrLf _
                                                   & "続行する場合は「はい」をクリックしてください", _
                                                   "マスタインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                                    '上書きダイアログでNO選択時　エラー
                                    PO_ErrMsg = ""
                                    intStsCD = -100
                                    Exit Try
                                End If
                            ElseIf intRtn < 0 Then
                                Exit Try
                            End If
                        End If

                        wkInpStr = Com06_StrCut(wkInpStr, 13, "L", False)
                        PO_Struct.BUGYO_TORISK = wkInpStr

                    Case MyId.DAIJIN_HJO '大臣補助
                        strMsg = "大臣補助 (" & cnt + 1 & "列目) "
                        ' Must be single-byte and free of single quotes before truncation and the
                        ' duplicate lookup.
                        If objSjis.GetByteCount(wkInpStr) <> wkInpStr.Length Then
                            PO_ErrMsg = strMsg & "に全角文字が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        If wkInpStr.IndexOf("'") >= 0 Then
                            PO_ErrMsg = strMsg & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' Truncated to 4 before the duplicate lookup, so the value checked is the
                        ' value stored.
                        wkInpStr = Com06_StrCut(wkInpStr, 4, "L", False)
                        Dim strExistCd As String = ""
                        If gunyKAIKEI_SOFT = genmKaikeiSoft.Daijin _
                            And wkInpStr <> "" Then
                            ' Same convention as the other two lookups: -100 opens the
                            ' confirmation dialog, and any other negative result aborts the row.
                            intRtn = m_clsToksk.FncCheckDaijinHjo(PO_Struct.CD, wkInpStr, strExistCd, PO_ErrMsg)
                            If intRtn = -100 Then
                                If MessageBox.Show(PI_LineNo & "行目" & vbNewLine _
                                                   & "大臣補助「" & wkInpStr & "」は他の得意先「" & strExistCd & "」で既に使用されていますが" _
                                                   & "よろしいですか？" & vbCrLf & vbCrLf _
                                                   & "続行する場合は「はい」をクリックしてください", _
                                                   "マスタインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                                    '上書きダイアログでNO選択時　エラー
                                    PO_ErrMsg = ""
                                    intStsCD = -100
                                    Exit Try
                                End If
                            ElseIf intRtn < 0 Then
                                Exit Try
                            End If
                        End If

                        ' Stored in its cut form, which is the same value the duplicate lookup
                        ' saw.
                        PO_Struct.DAIJIN_HJO = wkInpStr

                    Case MyId.TIKU_CD '地区
                        'TIKU_CD - 地区マスタ存在チェック
                        If wkInpStr <> "" Then
                            blnFind = False
                            ' The input was already trimmed, so only the master side is trimmed
                            ' here. A master code stored as "T1 " matches the input "T1".
                            For i As Integer = 0 To m_lstTiku.Count - 1
                                If m_lstTiku(i).CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next
                            If Not blnFind Then
                                PO_ErrMsg = "地区コード" & " (" & cnt + 1 & "列目) に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        ' A blank column passes without a lookup and clears TIKU_CD, on existing
                        ' records as well.
                        PO_Struct.TIKU_CD = wkInpStr

                    Case MyId.POST_NO '郵便番号
                        ' The postal code is cut to 8, and no format check is made.
                        wkInpStr = Com06_StrCut(wkInpStr, 8, "L", False)
                        PO_Struct.POST_NO = wkInpStr

                    Case MyId.ADR1 '住所１
                        wkInpStr = Com06_StrCut(wkInpStr, 100, "L", False)
                        PO_Struct.ADR1 = wkInpStr

                    Case MyId.ADR2 '住所２
                        wkInpStr = Com06_StrCut(wkInpStr, 100, "L", False)
                        PO_Struct.ADR2 = wkInpStr

                    Case MyId.ADR3 '住所３
                        wkInpStr = Com06_StrCut(wkInpStr, 100, "L", False)
                        PO_Struct.ADR3 = wkInpStr

                    Case MyId.ADR4 '住所４
                        wkInpStr = Com06_StrCut(wkInpStr, 100, "L", False)
                        PO_Struct.ADR4 = wkInpStr

                    Case MyId.TELNO '電話番号
                        ' Phone and fax numbers are cut to 20 without any digit check.
                        wkInpStr = Com06_StrCut(wkInpStr, 20, "L", False)
                        PO_Struct.TELNO = wkInpStr

                    Case MyId.FAXNO 'FAX番号
                        wkInpStr = Com06_StrCut(wkInpStr, 20, "L", False)
                        PO_Struct.FAXNO = wkInpStr

                    Case MyId.MAIL 'メールアドレス
                        ' Mail and URL are cut to 50 without any format check.
                        wkInpStr = Com06_StrCut(wkInpStr, 50, "L", False)
                        PO_Struct.MAIL = wkInpStr

                    Case MyId.URL 'URL
                        wkInpStr = Com06_StrCut(wkInpStr, 50, "L", False)
                        PO_Struct.URL = wkInpStr

                    Case MyId.GOTANTOU '先方担当者
                        wkInpStr = Com06_StrCut(wkInpStr, 100, "L", False)
                        PO_Struct.GOTANTOU = wkInpStr

                    Case MyId.SIME_TYPE '締形式
                        '値の存在チェック

                        If wkInpStr <> CStr(CInt(genmSimeType.Get_Tugi)) _
                            And wkInpStr <> CStr(CInt(genmSimeType.Shu_Tugi)) _
                            And wkInpStr <> CStr(CInt(genmSimeType.Tudo)) Then
                            ' The comparison is on text, so "01" fails even though its numeric
                            ' value may equal an allowed value. Only the exact digits produced by
                            ' CStr(CInt(...)) pass.
                            PO_ErrMsg = "締切形式" & " (" & cnt + 1 & "列目) に " & CStr(CInt(genmSimeType.Get_Tugi)) & "," & CStr(CInt(genmSimeType.Shu_Tugi)) & "," & CStr(CInt(genmSimeType.Tudo)) & " 以外の値が指定されています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' CInt cannot fail here, because the text matched one of the enum values.
                        PO_Struct.SIME_TYPE = CInt(wkInpStr)

                    Case MyId.KAISYU_CD_TUDO '回収方法コード都度請求用
                        'KAISYU_CD_TUDO - 回収方法マスタ存在チェック
                        If wkInpStr <> "" Then
                            blnFind = False
                            For i As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(i).KAISYU_CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next

                            If Not blnFind Then
                                PO_ErrMsg = "回収方法コード都度請求用" & " (" & cnt + 1 & "列目) に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        ' Stored as given after the lookup. The automatic-debit loop checks it
                        ' again only when SIME_TYPE is Tudo.
                        PO_Struct.KAISYU_CD_TUDO = wkInpStr

                    Case MyId.SIME_YMD1 '締日１
                        strMsg = "締日1" & " (" & cnt + 1 & "列目) "
                        ' An empty value fails IsNumeric, so an included column must hold a
                        ' number.
                        If Not IsNumeric(wkInpStr) Then
                            PO_ErrMsg = strMsg & "が数値ではありません" & "     値 = " & wkInpStr
                            Exit Try
                        End If
                        ' Only the numeric form is checked here. A decimal such as 15.5 passes
                        ' IsNumeric, and CInt rounds it half to even, to 16.
                        PO_Struct.SIME_YMD1 = CInt(wkInpStr)

                    Case MyId.KAISYU_CD1 '回収方法コード1
                        'KAISYU_CD1 - 回収方法マスタ存在チェック
                        If wkInpStr <> "" Then
                            blnFind = False
                            For i As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(i).KAISYU_CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next

                            If Not blnFind Then
                                PO_ErrMsg = "回収方法コード１" & " (" & cnt + 1 & "列目) に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        ' A blank column replaces the m_defaultKaisyuCd that was set for new
                        ' records with a blank value.
                        PO_Struct.KAISYU_CD1 = wkInpStr

                    Case MyId.SIME_YMD2 '締日2
                        strMsg = "締日2" & " (" & cnt + 1 & "列目) "
                        If Not IsNumeric(wkInpStr) Then
                            PO_ErrMsg = strMsg & "が数値ではありません" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' Accepts 0 to 27 or 99. For example, 28 and 98 are rejected and 99 is
                        ' accepted.
                        If (CInt(wkInpStr) < 0 Or CInt(wkInpStr) > 27) _
                        And CInt(wkInpStr) <> 99 Then
                            PO_ErrMsg = strMsg & "が範囲外(0～27または99)です" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' Example: "27" and "99" are stored as 27 and 99. A value of 0 is also
                        ' accepted, and the automatic-debit loop then skips slot 2.
                        PO_Struct.SIME_YMD2 = CInt(wkInpStr)

                    Case MyId.KAISYU_CD2 '回収方法コード2
                        'KAISYU_CD2 - 回収方法マスタ存在チェック
                        If wkInpStr <> "" Then
                            blnFind = False
                            For i As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(i).KAISYU_CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next
                            If Not blnFind Then
                                PO_ErrMsg = "回収方法コード２" & " (" & cnt + 1 & "列目) に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        PO_Struct.KAISYU_CD2 = wkInpStr

                    Case MyId.SIME_YMD3 '締日3
                        strMsg = "締日3" & " (" & cnt + 1 & "列目) "
                        If Not IsNumeric(wkInpStr) Then
                            PO_ErrMsg = strMsg & "が数値ではありません" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        If (CInt(wkInpStr) < 0 Or CInt(wkInpStr) > 27) _
                        And CInt(wkInpStr) <> 99 Then
                            PO_ErrMsg = strMsg & "が範囲外です(指定可能範囲　0～27または99)" & "     値 = " & wkInpStr
                            Exit Try
                        End If
                        ' Same range rule as closing day 2. A 0 here makes the automatic-debit
                        ' loop skip slot 3.
                        PO_Struct.SIME_YMD3 = CInt(wkInpStr)

                    Case MyId.KAISYU_CD3 '回収方法コード3
                        'KAISYU_CD3 - 回収方法マスタ存在チェック
                        If wkInpStr <> "" Then
                            blnFind = False
                            For i As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(i).KAISYU_CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next
                            If Not blnFind Then
                                PO_ErrMsg = "回収方法コード３" & " (" & cnt + 1 & "列目) に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        PO_Struct.KAISYU_CD3 = wkInpStr

                    Case MyId.CHUKET_MD '中間決算月日
                        If wkInpStr <> "" Then
                            strMsg = "中間決算月日" & " (" & cnt + 1 & "列目) "

                            If Not IsNumeric(wkInpStr) Then
                                PO_ErrMsg = strMsg & "が数値ではありません" & "     値 = " & wkInpStr
                                Exit Try
                            End If

                            ' Exactly four digits, month then day. For example, "0399" is accepted
                            ' (month 3, day 99), "1315" fails the month check and "0228" fails the
                            ' day check. An empty value skips all checks and is stored as blank.
                            If wkInpStr.Length <> 4 Then
                                PO_ErrMsg = strMsg & "が4桁(mmdd)ありません" & "     値 = " & wkInpStr
                                Exit Try
                            End If

                            ' Example: "0599" gives intMM = 5 and intDD = 99, and both checks
                            ' below accept these values.
                            Dim intMM As Integer = CInt(wkInpStr.Substring(0, 2))
                            Dim intDD As Integer = CInt(wkInpStr.Substring(2, 2))

                            If intMM < 1 Or intMM > 12 Then
                                PO_ErrMsg = strMsg & "の月部分が1～12ではありません" & "     値 = " & wkInpStr
                                Exit Try
                            End If

                            ' The day must be 1 to 27 or 99, the same day range used for closing
                            ' days 2 and 3 apart from 0.
                            If intDD < 1 Or (intDD > 27 And intDD <> 99) Then
                                PO_ErrMsg = strMsg & "の日部分が1～27または99ではありません" & "     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        ' Stored as text, not as numbers, so "0599" keeps its leading zero. A
                        ' blank value clears the field and makes the automatic-debit loop skip the
                        ' interim slot.
                        PO_Struct.CHUKET_MD = wkInpStr

                    Case MyId.CHUKET_KAISYU_CD '中間決算回収方法コード
                        'CHUKET_KAISYU_CD - 回収方法マスタ存在チェック
                        If wkInpStr <> "" Then
                            blnFind = False
                            For i As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(i).KAISYU_CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next
                            If Not blnFind Then
                                PO_ErrMsg = "中間決算　回収方法コード" & " (" & cnt + 1 & "列目) に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        PO_Struct.CHUKET_KAISYU_CD = wkInpStr

                    Case MyId.HONKET_MD '本決算月日
                        If wkInpStr <> "" Then
                            strMsg = "本決算月日" & " (" & cnt + 1 & "列目) "

                            If Not IsNumeric(wkInpStr) Then
                                PO_ErrMsg = strMsg & "が数値ではありません" & "     値 = " & wkInpStr
                                Exit Try
                            End If

                            ' Same rules as the interim month-day: four digits, month 1 to 12, and
                            ' day 1 to 27 or 99.
                            If wkInpStr.Length <> 4 Then
                                PO_ErrMsg = strMsg & "が4桁(mmdd)ありません" & "     値 = " & wkInpStr
                                Exit Try
                            End If

                            Dim intMM As Integer = CInt(wkInpStr.Substring(0, 2))
                            Dim intDD As Integer = CInt(wkInpStr.Substring(2, 2))

                            If intMM < 1 Or intMM > 12 Then
                                PO_ErrMsg = strMsg & "の月部分が1～12ではありません" & "     値 = " & wkInpStr
                                Exit Try
                            End If

                            If intDD < 1 Or (intDD > 27 And intDD <> 99) Then
                                PO_ErrMsg = strMsg & "の日部分が1～27または99ではありません" & "     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        ' A blank value clears HONKET_MD and makes the automatic-debit loop skip
                        ' the final-settlement slot.
                        PO_Struct.HONKET_MD = wkInpStr

                    Case MyId.HONKET_KAISYU_CD '本決算回収方法コード
                        'HONKET_KAISYU_CD - 回収方法マスタ存在チェック
                        If wkInpStr <> "" Then
                            blnFind = False
                            For i As Integer = 0 To m_lstKaisyu.Count - 1
                                If m_lstKaisyu(i).KAISYU_CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next
                            If Not blnFind Then
                                PO_ErrMsg = "本決算　回収方法コード" & " (" & cnt + 1 & "列目) に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        PO_Struct.HONKET_KAISYU_CD = wkInpStr

                    Case MyId.GENKAKE_FL '現掛区分
                        strMsg = "現掛区分 (" & cnt + 1 & "列目) "

                        If wkInpStr <> CStr(CInt(genmGenKakeFl.Kake)) _
                        And wkInpStr <> CStr(CInt(genmGenKakeFl.Genkin)) _
                        And wkInpStr <> CStr(CInt(genmGenKakeFl.Maeuke)) Then
                            PO_ErrMsg = strMsg & "に " & CStr(CInt(genmGenKakeFl.Kake)) & "," & CStr(CInt(genmGenKakeFl.Genkin)) & "," & CStr(CInt(genmGenKakeFl.Maeuke)) & " 以外の値が指定されています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' CInt is applied only after the text matched one of the three
                        ' genmGenKakeFl values.
                        PO_Struct.GENKAKE_FL = CInt(wkInpStr)

                    Case MyId.TESUURYO_FL '手数料負担区分
                        If wkInpStr <> CStr(CInt(genmTesuuryoFl.Touhou)) _
                        And wkInpStr <> CStr(CInt(genmTesuuryoFl.Senpou)) Then
                            PO_ErrMsg = "手数料負担区分" & " (" & cnt + 1 & "列目) に " & CStr(CInt(genmTesuuryoFl.Touhou)) & "," & CStr(CInt(genmTesuuryoFl.Senpou)) & " 以外の値が指定されています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        PO_Struct.TESUURYO_FL = CInt(wkInpStr)

                    Case MyId.TEGATA_SITE '手形サイト
                        strMsg = "手形サイト (" & cnt + 1 & "列目) "

                        If Not IsNumeric(wkInpStr) Then
                            PO_ErrMsg = strMsg & "が数値ではありません" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' Accepts 0 to 999.
                        If CInt(wkInpStr) < 0 _
                        Or CInt(wkInpStr) > 999 Then
                            PO_ErrMsg = strMsg & "が範囲外です(指定可能範囲　0～999)" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' Both the range check and the stored value use CInt. For example, 999.4
                        ' rounds to 999 in the check and is stored as 999.
                        PO_Struct.TEGATA_SITE = CInt(wkInpStr)

                    Case MyId.MIT_PRN_FL '見積書種類
                        If wkInpStr <> CStr(CInt(genmMitPrnFl.Hitsuyou)) _
                        And wkInpStr <> CStr(CInt(genmMitPrnFl.Soutei)) _
                        And wkInpStr <> CStr(CInt(genmMitPrnFl.Zeigun)) Then
                            PO_ErrMsg = "見積書種類 (" & cnt + 1 & "列目) に " & CStr(CInt(genmMitPrnFl.Hitsuyou)) & "," & CStr(CInt(genmMitPrnFl.Soutei)) & "," & CStr(CInt(genmMitPrnFl.Zeigun)) & " 以外の値が指定されています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' The stored integer is the genmMitPrnFl value whose text matched.
                        PO_Struct.MIT_PRN_FL = CInt(wkInpStr)

                    Case MyId.NHN_PRN_FL '納品書種類
                        If wkInpStr <> CStr(CInt(genmNhnPrnFl.Hitsuyou)) _
                        And wkInpStr <> CStr(CInt(genmNhnPrnFl.Uridennpyou)) _
                        And wkInpStr <> CStr(CInt(genmNhnPrnFl.Tegata)) Then
                            PO_ErrMsg = "納品書種類 (" & cnt + 1 & "列目) に " & CStr(CInt(genmNhnPrnFl.Hitsuyou)) & "," & CStr(CInt(genmNhnPrnFl.Uridennpyou)) & "," & CStr(CInt(genmNhnPrnFl.Tegata)) & " 以外の値が指定されています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        PO_Struct.NHN_PRN_FL = CInt(wkInpStr)

                    Case MyId.SEK_PRN_FL '請求書種類
                        If wkInpStr <> CStr(CInt(genmSekPrnFl.Hitsuyou)) _
                        And wkInpStr <> CStr(CInt(genmSekPrnFl.Souzou)) Then
                            PO_ErrMsg = "請求書種類 (" & cnt + 1 & "列目) に " & CStr(CInt(genmSekPrnFl.Hitsuyou)) & "," & CStr(CInt(genmSekPrnFl.Souzou)) & " 以外の値が指定されています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        PO_Struct.SEK_PRN_FL = CInt(wkInpStr)

                    Case MyId.TOKSK_SYUBETU '得意先種別
                        If wkInpStr <> CStr(CInt(genmTokskSyubetu.Tuujyou)) _
                        And wkInpStr <> CStr(CInt(genmTokskSyubetu.JisyaKeisan)) Then
                            PO_ErrMsg = "得意先種別 (" & cnt + 1 & "列目) に " & CStr(CInt(genmTokskSyubetu.Tuujyou)) & "," & CStr(CInt(genmTokskSyubetu.JisyaKeisan)) & " 以外の値が指定されています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        PO_Struct.TOKSK_SYUBETU = CInt(wkInpStr)

                    Case MyId.TOKSK_KBN1 '得意先区分１
                        strMsg = "得意先区分１ " & " (" & cnt + 1 & "列目)  "
                        ' Same single-byte and single-quote rules as the code fields.
                        If objSjis.GetByteCount(wkInpStr) <> wkInpStr.Length Then
                            PO_ErrMsg = strMsg & "に全角文字が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        If wkInpStr.IndexOf("'") >= 0 Then
                            PO_ErrMsg = strMsg & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' Checked for single-byte characters before being cut to one character, so
                        ' a full-width first character is rejected rather than cut.
                        wkInpStr = Com06_StrCut(wkInpStr, 1, "L", False)
                        ' A blank value passes both checks and clears the classification. Longer
                        ' input is cut with Com06_StrCut to 1.
                        PO_Struct.TOKSK_KBN1 = wkInpStr

                    Case MyId.TOKSK_KBN2 '得意先区分２
                        strMsg = "得意先区分２ " & " (" & cnt + 1 & "列目)  "
                        If objSjis.GetByteCount(wkInpStr) <> wkInpStr.Length Then
                            PO_ErrMsg = strMsg & "に全角文字が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        If wkInpStr.IndexOf("'") >= 0 Then
                            PO_ErrMsg = strMsg & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        wkInpStr = Com06_StrCut(wkInpStr, 1, "L", False)
                        PO_Struct.TOKSK_KBN2 = wkInpStr

                    Case MyId.TOKSK_KBN3 '得意先区分３
                        strMsg = "得意先区分３ " & " (" & cnt + 1 & "列目)  "
                        If objSjis.GetByteCount(wkInpStr) <> wkInpStr.Length Then
                            PO_ErrMsg = strMsg & "に全角文字が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        If wkInpStr.IndexOf("'") >= 0 Then
                            PO_ErrMsg = strMsg & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        wkInpStr = Com06_StrCut(wkInpStr, 1, "L", False)
                        PO_Struct.TOKSK_KBN3 = wkInpStr

                    Case MyId.TOKSK_KBN4 '得意先区分４
                        strMsg = "得意先区分４ " & " (" & cnt + 1 & "列目)  "
                        If objSjis.GetByteCount(wkInpStr) <> wkInpStr.Length Then
                            PO_ErrMsg = strMsg & "に全角文字が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        If wkInpStr.IndexOf("'") >= 0 Then
                            PO_ErrMsg = strMsg & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        wkInpStr = Com06_StrCut(wkInpStr, 1, "L", False)
                        PO_Struct.TOKSK_KBN4 = wkInpStr

                    Case MyId.TOKSK_KBN5 '得意先区分５
                        strMsg = "得意先区分５ " & " (" & cnt + 1 & "列目)  "
                        If objSjis.GetByteCount(wkInpStr) <> wkInpStr.Length Then
                            PO_ErrMsg = strMsg & "に全角文字が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        If wkInpStr.IndexOf("'") >= 0 Then
                            PO_ErrMsg = strMsg & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        wkInpStr = Com06_StrCut(wkInpStr, 1, "L", False)
                        PO_Struct.TOKSK_KBN5 = wkInpStr

                    Case MyId.KNG_HSU_FL '金額端数区分
                        ' Five values are accepted: the three tooltip options and two further enum
                        ' members.
                        If wkInpStr <> CStr(CInt(genmKngHsuFl.Kiritui)) _
                        And wkInpStr <> CStr(CInt(genmKngHsuFl.Kiriage)) _
                        And wkInpStr <> CStr(CInt(genmKngHsuFl.Sisyagonyu)) _
                        And wkInpStr <> CStr(CInt(genmKngHsuFl.Kiritui2)) _
                        And wkInpStr <> CStr(CInt(genmKngHsuFl.Kiriage2)) Then
                            PO_ErrMsg = "金額端数区分 (" & cnt + 1 & "列目) に " & CStr(CInt(genmKngHsuFl.Kiritui)) & "," & CStr(CInt(genmKngHsuFl.Kiriage)) _
                                        & "," & CStr(CInt(genmKngHsuFl.Sisyagonyu)) & "," & CStr(CInt(genmKngHsuFl.Kiritui2)) & "," & CStr(CInt(genmKngHsuFl.Kiriage2)) _
                                        & " 以外の値が指定されています     値 = " & wkInpStr
                            Exit Try
                        End If

                        PO_Struct.KNG_HSU_FL = CInt(wkInpStr)

                    Case MyId.JIGYOU_CD '事業所コード
                        'JIGYOU_CD - 事業所マスタ存在チェック
                        strMsg = "事業所コード (" & cnt + 1 & "列目)  "
                        ' JIGYOU_CD has a default from gstrInpJigyou, but once the column is
                        ' selected a blank value is an error, not a fallback to that default.
                        If wkInpStr = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & strMsg & "は必ず値を指定してください"
                            Exit Try
                        End If

                        If wkInpStr <> "" Then
                            blnFind = False
                            ' The office list is filled because GetOtherMaster saw JIGYOU_CD in
                            ' m_arrID, and that same condition is what lets this case run.
                            For i As Integer = 0 To m_lstJigyou.Count - 1
                                If m_lstJigyou(i).CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next

                            If Not blnFind Then
                                '存在しない場合抜ける
                                PO_ErrMsg = strMsg & "に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        ' When this column is not selected, new records keep gstrInpJigyou and
                        ' existing records keep their stored office.
                        PO_Struct.JIGYOU_CD = wkInpStr

                    Case MyId.EIG_TNT_CD '営業担当コード
                        strMsg = "営業担当コード" & " (" & cnt + 1 & "列目)  "
                        ' Same rule as JIGYOU_CD: selecting the column makes a value mandatory.
                        ' The code must exist in the staff list loaded in
                        ' GetMasterList_NeedAlways.
                        If wkInpStr = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & strMsg & "は必ず値を指定してください"
                            Exit Try
                        End If

                        '担当者マスタ存在チェック
                        blnFind = False
                        For wkCnt = 0 To m_lstTanto.Count - 1
                            If m_lstTanto(wkCnt).CD.Trim = wkInpStr Then
                                blnFind = True
                                Exit For
                            End If
                        Next

                        If Not blnFind Then
                            '存在しない場合抜ける
                            PO_ErrMsg = strMsg & "に未登録のコードが指定されています     値 = " & wkInpStr
                            Exit Try
                        End If

                        PO_Struct.EIG_TNT_CD = wkInpStr

                    Case MyId.GAIKOKU_FL  '国内/海外区分
                        If wkInpStr <> CStr(CInt(genmGaikokuFl.Kokunai)) _
                        And wkInpStr <> CStr(CInt(genmGaikokuFl.Kokugai)) Then
                            PO_ErrMsg = "国内/海外区分" & " (" & cnt + 1 & "列目) に " & CStr(CInt(genmGaikokuFl.Kokunai)) & "," & CStr(CInt(genmGaikokuFl.Kokugai)) & " 以外の値が指定されています" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' Stored as the matched genmGaikokuFl value. The field is parsed even when
                        ' gunyGAIKOKU_RIYO hides it from the item list.
                        PO_Struct.GAIKOKU_FL = CInt(wkInpStr)

                    Case MyId.TOKSK_BNR_CD1 '得意先分類コード
                        strMsg = "得意先分類コード" & " (" & cnt + 1 & "列目)  "

                        ' An empty value skips the lookup and clears the category.
                        If wkInpStr <> "" Then
                            blnFind = False
                            For i As Integer = 0 To m_lstTokskBnr1.Count - 1
                                If m_lstTokskBnr1(i).CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next
                            If Not blnFind Then
                                PO_ErrMsg = strMsg & "に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        PO_Struct.TOKSK_BNR_CD1 = wkInpStr

                    Case MyId.TOKSK_BNR_CD2 '得意先分類コード２
                        strMsg = "得意先分類コード２" & " (" & cnt + 1 & "列目)  "

                        If wkInpStr <> "" Then
                            blnFind = False
                            For i As Integer = 0 To m_lstTokskBnr2.Count - 1
                                If m_lstTokskBnr2(i).CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next
                            If Not blnFind Then
                                PO_ErrMsg = strMsg & "に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        PO_Struct.TOKSK_BNR_CD2 = wkInpStr

                    Case MyId.TOKSK_BNR_CD3 '得意先分類コード３
                        strMsg = "得意先分類コード３" & " (" & cnt + 1 & "列目)  "

                        If wkInpStr <> "" Then
                            blnFind = False
                            For i As Integer = 0 To m_lstTokskBnr3.Count - 1
                                If m_lstTokskBnr3(i).CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next
                            If Not blnFind Then
                                PO_ErrMsg = strMsg & "に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        PO_Struct.TOKSK_BNR_CD3 = wkInpStr

                    Case MyId.TOKSK_BNR_CD4 '得意先分類コード４
                        strMsg = "得意先分類コード４" & " (" & cnt + 1 & "列目)  "

                        If wkInpStr <> "" Then
                            blnFind = False
                            For i As Integer = 0 To m_lstTokskBnr4.Count - 1
                                If m_lstTokskBnr4(i).CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next
                            If Not blnFind Then
                                PO_ErrMsg = strMsg & "に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        PO_Struct.TOKSK_BNR_CD4 = wkInpStr

                    Case MyId.TOKSK_BNR_CD5 '得意先分類コード５
                        strMsg = "得意先分類コード５" & " (" & cnt + 1 & "列目)  "

                        If wkInpStr <> "" Then
                            blnFind = False
                            For i As Integer = 0 To m_lstTokskBnr5.Count - 1
                                If m_lstTokskBnr5(i).CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next
                            If Not blnFind Then
                                PO_ErrMsg = strMsg & "に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        PO_Struct.TOKSK_BNR_CD5 = wkInpStr

                    Case MyId.SEQSK_CD '請求先コード
                        strMsg = "請求先コード" & " (" & cnt + 1 & "列目)  "
                        '請求先コードはＤＢ項目上は必須
                        If wkInpStr = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & strMsg & "は必ず値を指定してください"
                            Exit Try
                        End If

                        ' A customer billing itself skips the lookup, because its own code may not
                        ' be registered yet. Any other code must be found by FK02_Search_Seqsk,
                        ' which must return 0.
                        If wkInpStr <> PO_Struct.CD.Trim Then
                            ' FK02_Search_Seqsk is called for each row whose billing code differs
                            ' from the customer's own code. Any nonzero result is reported as an
                            ' unregistered code.
                            intRtn = FK02_Search_Seqsk(wkInpStr, False, FK02Siyokbn.SiyoAll, "", 0, 0)
                            If intRtn <> 0 Then
                                PO_ErrMsg = strMsg & "に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        ' Example: for customer "A01", a column value "A01" skips the search and
                        ' later sets OYA_FL to Oya, while "B02" must be found by the search and
                        ' sets OYA_FL to Ko.
                        PO_Struct.SEQSK_CD = wkInpStr

                    Case MyId.NYUKIN_GRP_KBN '入金グループ
                        strMsg = "入金グループ" & "(" & cnt + 1 & "列目)  "
                        ' The payment group is cut to 10, and no other check is made.
                        wkInpStr = Com06_StrCut(wkInpStr, 10, "L", False)
                        PO_Struct.NYUKIN_GRP_KBN = wkInpStr

                    Case MyId.TKA_SYURUI '単価種類
                        ' Accepts the standard price and price types 1 to 4.
                        If wkInpStr <> CStr(CInt(genmTokskTkaSyurui.Dtl)) _
                        And wkInpStr <> CStr(CInt(genmTokskTkaSyurui.Dtl1)) _
                        And wkInpStr <> CStr(CInt(genmTokskTkaSyurui.Dtl2)) _
                        And wkInpStr <> CStr(CInt(genmTokskTkaSyurui.Dtl3)) _
                        And wkInpStr <> CStr(CInt(genmTokskTkaSyurui.Dtl4)) Then
                            PO_ErrMsg = "単価種類" & " (" & cnt + 1 & "列目) に " _
                                        & CStr(CInt(genmTokskTkaSyurui.Dtl)) & "," & CStr(CInt(genmTokskTkaSyurui.Dtl1)) _
                                        & "," & CStr(CInt(genmTokskTkaSyurui.Dtl2)) & "," & CStr(CInt(genmTokskTkaSyurui.Dtl3)) _
                                        & "," & CStr(CInt(genmTokskTkaSyurui.Dtl4)) _
                                        & " 以外の値が指定されています     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' CInt is applied only after the text matched one of the five
                        ' genmTokskTkaSyurui values.
                        PO_Struct.TKA_SYURUI = CInt(wkInpStr)

                    Case MyId.TKA_KAKE_RATE '単価掛率
                        strMsg = "単価掛率" & " (" & cnt + 1 & "列目) "
                        If Not IsNumeric(wkInpStr) Then
                            PO_ErrMsg = strMsg & "が数値ではありません" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' Accepts 0 to 255, the range shown in the tooltip.
                        If CInt(wkInpStr) < 0 Or CInt(wkInpStr) > 255 Then
                            PO_ErrMsg = strMsg & "が範囲外です(指定可能範囲 0～255)" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' IsNumeric accepts decimals, so 12.5 passes and CInt stores 12, rounding
                        ' half to even.
                        PO_Struct.TKA_KAKE_RATE = CInt(wkInpStr)

                    Case MyId.TAX_PROC_FL  '税処理区分
                        ' Accepts exactly the five enum values listed in the message.
                        If wkInpStr <> CStr(CInt(genmTaxProcFl.Toku_ZEIKOMI)) _
                        And wkInpStr <> CStr(CInt(genmTaxProcFl.Denpyou_ZEIKOMI)) _
                        And wkInpStr <> CStr(CInt(genmTaxProcFl.Denpyou_ZEINUKI)) _
                        And wkInpStr <> CStr(CInt(genmTaxProcFl.Meisai_ZEINUKI)) _
                        And wkInpStr <> CStr(CInt(genmTaxProcFl.Nasi)) Then
                            PO_ErrMsg = "税処理区分" & " (" & cnt + 1 & "列目) に " _
                                        & CStr(CInt(genmTaxProcFl.Toku_ZEIKOMI)) & "," & CStr(CInt(genmTaxProcFl.Denpyou_ZEIKOMI)) _
                                        & "," & CStr(CInt(genmTaxProcFl.Denpyou_ZEINUKI)) & "," & CStr(CInt(genmTaxProcFl.Meisai_ZEINUKI)) _
                                        & "," & CStr(CInt(genmTaxProcFl.Nasi)) _
                                        & " 以外の値が指定されています     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' Stored as the matched genmTaxProcFl value.
                        PO_Struct.TAX_PROC_FL = CInt(wkInpStr)

                    Case MyId.TAX_HSU_FL '税端数区分
                        If wkInpStr <> CStr(CInt(genmTaxHsuFl.Kiritui)) _
                        And wkInpStr <> CStr(CInt(genmTaxHsuFl.Kiriage)) _
                        And wkInpStr <> CStr(CInt(genmTaxHsuFl.Sisyagonyu)) Then
                            PO_ErrMsg = "税端数区分" & " (" & cnt + 1 & "列目) に " & CStr(CInt(genmTaxHsuFl.Kiritui)) & "," & CStr(CInt(genmTaxHsuFl.Kiriage)) & "," & CStr(CInt(genmTaxHsuFl.Sisyagonyu)) & " 以外の値が指定されています     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' Stored as the matched genmTaxHsuFl value.
                        PO_Struct.TAX_HSU_FL = CInt(wkInpStr)

                    Case MyId.KOZA_CD '口座コード
                        'KOZA_CD - 口座マスタ存在チェック
                        If wkInpStr <> "" Then
                            blnFind = False
                            For i As Integer = 0 To m_lstKoza.Count - 1
                                If m_lstKoza(i).CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next

                            If Not blnFind Then
                                PO_ErrMsg = "口座コード" & " (" & cnt + 1 & "列目) に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        ' A blank code clears KOZA_CD. When the trading account is chosen for
                        ' automatic debit, the check after the loop then rejects the row.
                        PO_Struct.KOZA_CD = wkInpStr

                    Case MyId.SOUSAI_SIRSK_CD '相殺仕入先コード
                        'SOUSAI_SIRSK_CD - 仕入先マスタ存在チェック
                        If wkInpStr <> "" Then
                            blnFind = False
                            For i As Integer = 0 To m_lstSirsk.Count - 1
                                If m_lstSirsk(i).CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next

                            If Not blnFind Then
                                PO_ErrMsg = "相殺仕入先コード" & " (" & cnt + 1 & "列目) に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        ' A blank code clears the offset supplier without any lookup.
                        PO_Struct.SOUSAI_SIRSK_CD = wkInpStr

                    Case MyId.IRAININ_NM '振込依頼人名
                        If wkInpStr <> "" Then
                            ' The Zengin character check runs only on non-empty values, so a blank
                            ' requester name is allowed.
                            If Not Com06_IsZenginString(wkInpStr) Then
                                PO_ErrMsg = "振込依頼人名" & " (" & cnt + 1 & "列目) に全銀フォーマットで使用できない値が指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If
                        ' Stored as given after the Zengin check. No cut is applied here, unlike
                        ' the bank and branch names.
                        PO_Struct.IRAININ_NM = wkInpStr

                    Case MyId.JIDO_HIKI_YOUHI   'FB振替依頼
                        ' Only the literal strings "0" and "1" are accepted. Blank is rejected.
                        If wkInpStr <> "0" And wkInpStr <> "1" Then
                            PO_ErrMsg = "FB振替依頼" & " (" & cnt + 1 & "列目) に 0,1  以外の値が指定されています"
                            Exit Try
                        End If
                        ' The text is exactly "0" or "1" at this point, so CInt gives 0 or 1.
                        PO_Struct.JIDO_HIKI_YOUHI = CInt(wkInpStr)

                    Case MyId.JIDO_HIKI_KOZA_FL   '引落口座指定
                        If wkInpStr <> "0" And wkInpStr <> "1" Then
                            PO_ErrMsg = "引落口座指定" & " (" & cnt + 1 & "列目) に 0,1  以外の値が指定されています"
                            Exit Try
                        End If
                        ' Stored as 0 or 1. The automatic-debit check compares it with
                        ' genmHikiotosiKouzaSitei.Toriks to decide which set of account rules
                        ' applies.
                        PO_Struct.JIDO_HIKI_KOZA_FL = CInt(wkInpStr)

                    Case MyId.JIDO_BANK_CD   '引落銀行コード
                        strMsg = "引落銀行コード" & " (" & cnt + 1 & "列目) "
                        ' A non-empty bank code must be single-byte, numeric and exactly 4 bytes
                        ' long. For example, "0005" passes and "12" fails. Blank is allowed here
                        ' and enforced later only for auto-debit.
                        If wkInpStr.Trim <> "" Then
                            If objSjis.GetByteCount(wkInpStr) <> wkInpStr.Length Then
                                PO_ErrMsg = strMsg & "に全角文字が入っています" & "     値 = " & wkInpStr
                                Exit Try
                            End If
                            If Not IsNumeric(wkInpStr) Then
                                PO_ErrMsg = strMsg & "に数字以外が含まれています" & "     値 = " & wkInpStr
                                Exit Try
                            End If
                            If objSjis.GetByteCount(wkInpStr) <> 4 Then
                                PO_ErrMsg = "指定された" & strMsg & "が" & 4 & "桁ではありません" & "     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        ' A blank value clears the bank code. Whether a blank is allowed is
                        ' decided later, by the automatic-debit checks on the whole structure.
                        PO_Struct.JIDO_BANK_CD = wkInpStr

                    Case MyId.JIDO_BANK_NM   '引落銀行名
                        If wkInpStr <> "" Then
                            '全銀コードはチェック
                            If Not Com06_IsZenginString(wkInpStr) Then
                                PO_ErrMsg = "引落銀行名" & " (" & cnt + 1 & "列目) に全銀フォーマットで使用できない値が指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                            ' The cut to 15 comes after the Zengin check, so the full value is
                            ' checked and only its cut form is stored.
                            wkInpStr = Com06_StrCut(wkInpStr, 15, "L", False)
                        End If

                        PO_Struct.JIDO_BANK_NM = wkInpStr

                    Case MyId.JIDO_SITEN_CD   '引落支店コード
                        strMsg = "引落支店コード" & " (" & cnt + 1 & "列目) "
                        ' Same rule as the bank code with 3 digits. For example, "001" passes and
                        ' "01" fails.
                        If wkInpStr.Trim <> "" Then
                            If objSjis.GetByteCount(wkInpStr) <> wkInpStr.Length Then
                                PO_ErrMsg = strMsg & "に全角文字が入っています" & "     値 = " & wkInpStr
                                Exit Try
                            End If
                            If Not IsNumeric(wkInpStr) Then
                                PO_ErrMsg = strMsg & "に数字以外が含まれています" & "     値 = " & wkInpStr
                                Exit Try
                            End If
                            If objSjis.GetByteCount(wkInpStr) <> 3 Then
                                PO_ErrMsg = "指定された" & strMsg & "が" & 3 & "桁ではありません" & "     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        ' A blank value clears the branch code. As with the bank code, the
                        ' automatic-debit checks decide later whether a blank is allowed.
                        PO_Struct.JIDO_SITEN_CD = wkInpStr

                    Case MyId.JIDO_SITEN_NM   '引落支店名
                        If wkInpStr <> "" Then
                            '全銀コードはチェック
                            If Not Com06_IsZenginString(wkInpStr) Then
                                PO_ErrMsg = "引落支店名" & " (" & cnt + 1 & "列目) に全銀フォーマットで使用できない値が指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                            wkInpStr = Com06_StrCut(wkInpStr, 15, "L", False)
                        End If

                        PO_Struct.JIDO_SITEN_NM = wkInpStr

                    Case MyId.JIDO_KOZA_SYU   '引落口座種別
                        ' A blank value is allowed; otherwise only the two enum values are
                        ' accepted.
                        If wkInpStr.Trim <> "" Then
                            If wkInpStr <> CStr(CInt(genmKozaSyu.Touza)) _
                            And wkInpStr <> CStr(CInt(genmKozaSyu.Futuu)) Then
                                PO_ErrMsg = "引落口座種別" & " (" & cnt + 1 & "列目) に " & CStr(CInt(genmKozaSyu.Touza)) & "," & CStr(CInt(genmKozaSyu.Futuu)) & " 以外の値が指定されています"
                                Exit Try
                            End If
                        End If

                        ' An empty value leaves the field as it was: the Initialize default for
                        ' new records, or the stored value for existing ones.
                        If wkInpStr.Trim <> "" Then
                            ' CInt is safe here, because the text equals one of the two enum
                            ' values.
                            PO_Struct.JIDO_KOZA_SYU = CInt(wkInpStr)
                        End If

                    Case MyId.JIDO_KOZA_NO   '引落口座番号
                        ' Same rule with 7 digits. For example, "1234567" passes and "123456"
                        ' fails.
                        If wkInpStr.Trim <> "" Then
                            strMsg = "引落口座番号" & " (" & cnt + 1 & "列目) "
                            If objSjis.GetByteCount(wkInpStr) <> wkInpStr.Length Then
                                PO_ErrMsg = strMsg & "に全角文字が入っています" & "     値 = " & wkInpStr
                                Exit Try
                            End If
                            If Not IsNumeric(wkInpStr) Then
                                PO_ErrMsg = strMsg & "に数字以外が含まれています" & "     値 = " & wkInpStr
                                Exit Try
                            End If
                            If objSjis.GetByteCount(wkInpStr) <> 7 Then
                                PO_ErrMsg = "指定された" & strMsg & "が" & 7 & "桁ではありません" & "     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        ' Stored as text, so a leading zero, as in "0012345", is kept.
                        PO_Struct.JIDO_KOZA_NO = wkInpStr

                    ' Non-empty names must pass the Zengin check and are then cut to 30.
                    Case MyId.JIDO_MEIGI   '引落口座名義
                        If wkInpStr <> "" Then
                            '全銀コードはチェック
                            If Not Com06_IsZenginString(wkInpStr) Then
                                PO_ErrMsg = "引落口座名義" & " (" & cnt + 1 & "列目) に全銀フォーマットで使用できない値が指定されています     値 = " & wkInpStr
                                Exit Try
                            End If
                            wkInpStr = Com06_StrCut(wkInpStr, 30, "L", False)
                        End If

                        ' An empty name clears JIDO_MEIGI. The automatic-debit check then rejects
                        ' the row when the customer's own account is used for the debit.
                        PO_Struct.JIDO_MEIGI = wkInpStr

                    Case MyId.TUKA_CD '通貨コード
                        ' An empty value skips the currency lookup.
                        If wkInpStr <> "" Then
                            blnFind = False
                            For i As Integer = 0 To m_lstTuka.Count - 1
                                If m_lstTuka(i).CD.Trim = wkInpStr Then
                                    blnFind = True
                                    Exit For
                                End If
                            Next

                            If Not blnFind Then
                                PO_ErrMsg = "通貨コード" & " (" & cnt + 1 & "列目) に未登録のコードが指定されています     値 = " & wkInpStr
                                Exit Try
                            End If

                            ' Assigned only when non-empty. A blank column keeps "JPY" for new
                            ' records or the stored currency for existing ones.
                            PO_Struct.TUKA_CD = wkInpStr
                        End If

                    Case MyId.YSN_T_DAY '与信常備終了日
                        ' An empty date skips Com06_CheckYmd and is stored blank.
                        If wkInpStr <> "" Then
                            ' Com06_CheckYmd decides whether the date is valid, and any nonzero
                            ' result rejects the row. The value is stored as the text that passed
                            ' that check.
                            If Com06_CheckYmd(wkInpStr) <> 0 Then
                                PO_ErrMsg = "与信常備終了日" & " (" & cnt + 1 & "列目) が正しい日付ではありません" & "     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        ' An empty value clears the date, also on an existing record.
                        PO_Struct.YSN_T_DAY = wkInpStr

                    Case MyId.YSN_T_GAK '与信常備限度額
                        strMsg = "予信常備限度額 (" & cnt + 1 & "列目) "
                        If Not IsNumeric(wkInpStr) Then
                            PO_ErrMsg = strMsg & "が数値ではありません" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' CDec is compared against a limit of twelve nines. For example,
                        ' 999999999999 is accepted and 1000000000000 is rejected, as is any
                        ' negative value.
                        If CDec(wkInpStr) < 0 _
                        Or CDec(wkInpStr) > 999999999999D Then
                            PO_ErrMsg = strMsg & "が範囲外です(指定可能範囲 0～" & 999999999D & ")" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' The value is converted with CDec, so this module rounds it to no whole
                        ' number.
                        PO_Struct.YSN_T_GAK = CDec(wkInpStr)

                    Case MyId.YSN_R_DAY '与信臨時終了日
                        ' Same rule as the fixed credit end date.
                        If wkInpStr <> "" Then
                            If Com06_CheckYmd(wkInpStr) <> 0 Then
                                PO_ErrMsg = "与信臨時終了日" & " (" & cnt + 1 & "列目) が正しい日付ではありません" & "     値 = " & wkInpStr
                                Exit Try
                            End If
                        End If

                        ' An empty value clears the temporary credit date.
                        PO_Struct.YSN_R_DAY = wkInpStr

                    Case MyId.YSN_R_GAK '与信臨時限度額
                        strMsg = "予信臨時限度額 (" & cnt + 1 & "列目) "
                        If Not IsNumeric(wkInpStr) Then
                            PO_ErrMsg = strMsg & "が数値ではありません" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        ' Same limit as the fixed credit amount.
                        If CDec(wkInpStr) < 0 _
                        Or CDec(wkInpStr) > 999999999999D Then
                            PO_ErrMsg = strMsg & "が範囲外です(指定可能範囲 0～" & 999999999D & ")" & "     値 = " & wkInpStr
                            Exit Try
                        End If

                        PO_Struct.YSN_R_GAK = CDec(wkInpStr)

                    Case MyId.BIKOU
                        wkInpStr = Com06_StrCut(wkInpStr, 200, "L", False)
                        ' Each remarks field is cut to 200, and no other check is made.
                        PO_Struct.BIKOU = wkInpStr

                    Case MyId.BIKOU2
                        wkInpStr = Com06_StrCut(wkInpStr, 200, "L", False)
                        PO_Struct.BIKOU2 = wkInpStr

                    Case MyId.BIKOU3
                        wkInpStr = Com06_StrCut(wkInpStr, 200, "L", False)
                        PO_Struct.BIKOU3 = wkInpStr

                    Case MyId.SIYO_KBN '使用区分
                        ' Only the two enum values, as text, are accepted.
                        If wkInpStr <> CStr(CInt(genmSiyoKbn.SiyoNotUse)) _
                            And wkInpStr <> CStr(CInt(genmSiyoKbn.SiyoUse)) Then
                            PO_ErrMsg = "使用区分" & " (" & cnt + 1 & "列目) に " & CStr(CInt(genmSiyoKbn.SiyoNotUse)) & "," & CStr(CInt(genmSiyoKbn.SiyoUse)) & " 以外の値が指定されています"
                            Exit Try
                        End If

                        ' CInt is applied only after the text matched one of the two genmSiyoKbn
                        ' values.
                        PO_Struct.SIYO_KBN = CInt(wkInpStr)

                    ' Any ID in m_arrID that this Select does not handle aborts the row.
                    Case Else
                        ' Rejects any ID in m_arrID that the Select does not handle. The message
                        ' shows the raw integer.
                        PO_ErrMsg = "指定された項目IDが見つかりません ID=" & CStr(m_arrID(cnt))
                        Exit Try
                End Select
            Next

            ' Runs after all columns are parsed, so SEQSK_CD holds its final value. A customer
            ' billed under its own code becomes a parent (Oya); any other billing code makes it a
            ' child (Ko).
            If PO_Struct.CD.Trim = PO_Struct.SEQSK_CD.Trim Then
                PO_Struct.OYA_FL = genmOyaFl.Oya
            Else
                PO_Struct.OYA_FL = genmOyaFl.Ko
            End If


            '強制値チェック----------------------------------------------------------------------------------------------
            '自動引落しをする場合の必須チェック------------------------------------------------------------------------------
            If PO_Struct.JIDO_HIKI_YOUHI = genmJidoHikiYouhi.Hikisuru Then
                ' When the trading account is used for the debit, only KOZA_CD is required. The
                ' per-customer bank fields are not checked in that branch.
                If PO_Struct.JIDO_HIKI_KOZA_FL = genmHikiotosiKouzaSitei.Toriks Then
                    ' KOZA_CD is checked on the final structure, so a stored value on an existing
                    ' record also satisfies this rule.
                    If PO_Struct.KOZA_CD.Trim = "" Then
                        PO_ErrMsg = "振替依頼をする、かつ、引落口座に取引口座を使用する場合は取引口座の設定が必要です"
                        Exit Try
                    End If
                Else
                    ' The per-column checks ran only for non-empty values and only for columns
                    ' present. These values may also come from a stored record, so presence and
                    ' exact lengths (4, 3 and 7) are checked again on the final structure.
                    If PO_Struct.JIDO_BANK_CD.Trim = "" _
                        OrElse PO_Struct.JIDO_BANK_NM.Trim = "" _
                        OrElse PO_Struct.JIDO_SITEN_CD.Trim = "" _
                        OrElse PO_Struct.JIDO_SITEN_NM.Trim = "" _
                        OrElse PO_Struct.JIDO_KOZA_NO.Trim = "" _
                        OrElse PO_Struct.JIDO_MEIGI.Trim = "" Then
                        ' All six fields must be non-blank after trimming. IRAININ_NM and
                        ' JIDO_KOZA_SYU are not part of this check.
                        PO_ErrMsg = "振替依頼をする、かつ、得意先で口座情報を指定する場合は引落銀行コードから引落口座名義まで指定が必要です"
                        Exit Try
                    End If

                    ' Example: an existing record whose stored bank code is "005", imported
                    ' without the bank code column, reaches this point without a column check and
                    ' fails here because its length is 3.
                    If PO_Struct.JIDO_BANK_CD.Trim.Length <> 4 Then
                        PO_ErrMsg = "引落口座の銀行ｺｰﾄﾞは" & 4 & "桁を指定してください"
                        Exit Try
                    End If

                    If PO_Struct.JIDO_SITEN_CD.Trim.Length <> 3 Then
                        PO_ErrMsg = "引落口座の支店ｺｰﾄﾞは" & 3 & "桁を指定してください"
                        Exit Try
                    End If

                    If PO_Struct.JIDO_KOZA_NO.Trim.Length <> 7 Then
                        PO_ErrMsg = "引落口座の口座番号は" & 7 & "桁を指定してください"
                        Exit Try
                    End If
                End If

                ' Runs only when automatic debit is on. Six billing slots are checked: closing
                ' days 1 to 3, the interim and final settlement, and per-transaction billing. A
                ' slot is skipped when it is unused: its closing day is 0, its month-day is blank,
                ' or the closing type is not Tudo.
                For i As Integer = 0 To 5
                    ' Holds the collection code of the slot being checked. strMsg receives the
                    ' slot's field name, but the messages below use wkFldNm.
                    Dim wkFldNm As String = ""
                    Select Case i
                        Case 0
                            ' Example: with SIME_YMD1 = 20 and SIME_YMD2 = SIME_YMD3 = 0, only the
                            ' first of the three closing-day slots is checked.
                            If PO_Struct.SIME_YMD1 = 0 Then Continue For
                            strMsg = "KAISYU_CD1"
                            wkFldNm = PO_Struct.KAISYU_CD1.Trim
                        Case 1
                            If PO_Struct.SIME_YMD2 = 0 Then Continue For
                            strMsg = "KAISYU_CD2"
                            wkFldNm = PO_Struct.KAISYU_CD2.Trim
                        Case 2
                            If PO_Struct.SIME_YMD3 = 0 Then Continue For
                            strMsg = "KAISYU_CD3"
                            wkFldNm = PO_Struct.KAISYU_CD3.Trim
                        Case 3
                            If PO_Struct.CHUKET_MD.Trim = "" Then Continue For
                            strMsg = "CHUKET_KAISYU_CD"
                            wkFldNm = PO_Struct.CHUKET_KAISYU_CD.Trim
                        Case 4
                            If PO_Struct.HONKET_MD.Trim = "" Then Continue For
                            strMsg = "HONKET_KAISYU_CD"
                            wkFldNm = PO_Struct.HONKET_KAISYU_CD.Trim
                        Case 5
                            If PO_Struct.SIME_TYPE <> genmSimeType.Tudo Then Continue For
                            strMsg = "KAISYU_CD_TUDO"
                            wkFldNm = PO_Struct.KAISYU_CD_TUDO.Trim
                    End Select

                    ' A new list is made for each slot, so the rows returned for one slot never
                    ' mix with those of another.
                    Dim lstKaisyu As New List(Of CLS_M23_Kaisyu.gtypKaisyu)
                    ' Fetches the rows for one collection method code. Any nonzero result aborts,
                    ' including 15, which GetMasterList_NeedAlways treats as "nothing registered".
                    intRtn = m_clsKaisyu.GetKaisyu(lstKaisyu, "", wkFldNm, 0D)
                    If intRtn <> 0 Then
                        PO_ErrMsg = "回収方法マスタのチェックに失敗しました。（回収方法ｺｰﾄﾞ＝" & wkFldNm & ")"
                        Exit Try

                    ElseIf lstKaisyu.Count > 1 Then
                        PO_ErrMsg = "自動引落をする得意先の場合、回収方法コードには回収方法が１行のみのコードを指定してください"
                        Exit Try

                    ElseIf lstKaisyu(0).KAISYU_SYU_FL_1 <> genmKaisyuSyuFl.Koufuri Then
                        PO_ErrMsg = "自動引落をする得意先の場合、回収種別が「口振」の回収方法コードを指定してください"
                        Exit Try

                    End If
                Next
            End If

            ' MNT_YMD is refreshed for every row. TRK_YMD is set only for new records, so an
            ' update keeps the stored registration date.
            If m_existMyRec Then
                ' The stamp comes from gcnnMain.GetSvrTime. INPMAN is set from gstrInpMan on both
                ' branches, so the importing user is recorded on every written row.
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            Else
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                ' A new record gets both stamps, each from its own GetSvrTime call.
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            End If

            ' Reached only when every selected column parsed and every automatic-debit rule held.
            intStsCD = 0

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name
        Finally
        End Try

        ' Returns 0, -100 or -255. Only -100 comes with an empty PO_ErrMsg.
        Return intStsCD

    End Function

    ''' <summary>
    ''' Inserts or updates one record inside the caller's transaction. Returns 0 on success and -255
    ''' on failure.
    ''' </summary>
    Private Function Kousin(ByRef PI_Struct As CLS_M32_Toksk.gtypToksk, _
                            ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "FkHB_F01.MDL_F01_Toksk.Kousin"
        ' Stays -255 unless the insert or update succeeded.
        Dim intStsCD As Integer = -255

        Try
            PO_ErrMsg = ""

            ' Relies on m_existMyRec as set by CheckDataLine for this same row. The counters count
            ' rows written in this call.
            If m_existMyRec = False Then
                ' A negative result from FncInsert aborts with its message. The caller adds the
                ' line prefix, and the transaction is rolled back.
                If m_clsToksk.FncInsert(PI_Struct, False, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
                ' Counts rows inserted in this call.
                m_insCnt += 1
            Else
                ' Writes over the record that CheckDataLine loaded for this code.
                If m_clsToksk.FncUpdate(PI_Struct, False, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
                ' Counts rows updated in this call.
                m_updCnt += 1
            End If

            ' Set only after the write and its counter increment have both completed.
            intStsCD = 0

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name
        Finally
        End Try

        Return intStsCD

    End Function
    ''' <summary>
    ''' Fills PO_ListView with the fields the user may import. Items hidden by the current
    ''' accounting software or option settings are left out.
    ''' </summary>
    Public Function SetListTokskItem(ByRef PO_ListView As ListView, ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "FkHB_F01.MDL_F01_Toksk.SetListTokskItem"
        Dim intStsCD As Integer = -255

        Try
            PO_ErrMsg = ""

            ' A Nothing list view returns -255 with a system error message, rather than throwing
            ' at Items.Clear.
            If PO_ListView Is Nothing Then
                PO_ErrMsg = "システムエラーです。" & "インポート項目の設定先がNothingです"
                Exit Try
            End If

            ' Cleared first, so calling this method twice does not duplicate the items.
            PO_ListView.Items.Clear()

            '設定
            Dim itmList As ListViewItem
            ' Covers every MyId member up to ListEnd. Items left without text, such as TOKSK_CD,
            ' are not added, so TOKSK_CD is never offered here.
            For i As Integer = 0 To CInt(MyId.ListEnd) - 1
                ' A new item is made for each MyId value. Items that are skipped are simply not
                ' added.
                itmList = New ListViewItem
                Select Case i
                    ' TOKSK_CD gets no text here, so the Text.Trim test at the end leaves it out.
                    Case MyId.TOKSK_CD

                    Case MyId.TOKSK_KM
                        itmList.Text = "得意先カナ名"
                        ' Tooltips start with a line break. Most cases append with &= to the empty
                        ' initial tooltip and a few assign with =, which gives the same text.
                        itmList.ToolTipText = vbNewLine & 100 & " ﾊﾞｲﾄまで"

                    Case MyId.TOKSK_NM1
                        itmList.Text = "得意先名１"
                        itmList.ToolTipText = vbNewLine & 100 & " ﾊﾞｲﾄまで"

                    Case MyId.TOKSK_NM2
                        itmList.Text = "得意先名２"
                        itmList.ToolTipText = vbNewLine & 100 & " ﾊﾞｲﾄまで"

                    Case MyId.KEISYO_NM
                        itmList.Text = "敬称"
                        itmList.ToolTipText = vbNewLine & 4 & " ﾊﾞｲﾄまで"

                    Case MyId.TOKSK_RM
                        itmList.Text = "得意先略名"
                        itmList.ToolTipText = vbNewLine & 20 & " ﾊﾞｲﾄまで"

                    Case MyId.YAYOI_HJO
                        If gunyKAIKEI_SOFT = genmKaikeiSoft.Yayoi Then
                            itmList.Text = "弥生補助"
                            itmList.ToolTipText = vbNewLine & 24 & " ﾊﾞｲﾄまで"
                        Else
                            ' Accounting-software fields appear only for the matching software, so
                            ' at most one of these three is listed.
                            Continue For
                        End If

                    Case MyId.BUGYO_TORISK
                        If gunyKAIKEI_SOFT = genmKaikeiSoft.Bugyo_i Then
                            itmList.Text = "奉行取引先"
                            itmList.ToolTipText = vbNewLine & "半角文字のみ"
                            itmList.ToolTipText &= vbNewLine & 13 & " ﾊﾞｲﾄまで"
                        Else
                            Continue For
                        End If

                    Case MyId.DAIJIN_HJO
                        If gunyKAIKEI_SOFT = genmKaikeiSoft.Daijin Then
                            itmList.Text = "大臣補助"
                            itmList.ToolTipText = vbNewLine & "半角文字のみ"
                            itmList.ToolTipText &= vbNewLine & 4 & " ﾊﾞｲﾄまで"
                        Else
                            Continue For
                        End If

                    Case MyId.TIKU_CD
                        itmList.Text = "地区コード"
                        itmList.ToolTipText &= vbNewLine & "地区マスタに登録済みのコードを指定"

                    Case MyId.POST_NO
                        itmList.Text = "郵便番号"
                        itmList.ToolTipText &= vbNewLine & 8 & " ﾊﾞｲﾄまで"

                    Case MyId.ADR1
                        itmList.Text = "住所１"
                        itmList.ToolTipText &= vbNewLine & 100 & " ﾊﾞｲﾄまで"

                    Case MyId.ADR2
                        itmList.Text = "住所２"
                        itmList.ToolTipText &= vbNewLine & 100 & " ﾊﾞｲﾄまで"

                    Case MyId.ADR3
                        ' ADR3 and ADR4 are hidden unless gunyGAIKOKU_RIYO is nonzero. Continue
                        ' For also skips the Tag assignment and the Add below.
                        If gunyGAIKOKU_RIYO = 0 Then
                            Continue For
                        End If
                        itmList.Text = "住所３"
                        itmList.ToolTipText &= vbNewLine & 100 & " ﾊﾞｲﾄまで"

                    Case MyId.ADR4
                        If gunyGAIKOKU_RIYO = 0 Then
                            Continue For
                        End If
                        itmList.Text = "住所４"
                        itmList.ToolTipText &= vbNewLine & 100 & " ﾊﾞｲﾄまで"

                    Case MyId.TELNO
                        itmList.Text = "電話番号"
                        itmList.ToolTipText &= vbNewLine & 20 & " ﾊﾞｲﾄまで"

                    Case MyId.FAXNO
                        itmList.Text = "ＦＡＸ番号"
                        itmList.ToolTipText &= vbNewLine & 20 & " ﾊﾞｲﾄまで"

                    Case MyId.MAIL
                        itmList.Text = "メールアドレス"
                        itmList.ToolTipText &= vbNewLine & 50 & " ﾊﾞｲﾄまで"

                    Case MyId.URL
                        itmList.Text = "URL"
                        itmList.ToolTipText &= vbNewLine & 50 & " ﾊﾞｲﾄまで"

                    Case MyId.GOTANTOU
                        itmList.Text = "先方担当者"
                        itmList.ToolTipText &= vbNewLine & 100 & " ﾊﾞｲﾄまで"

                    Case MyId.SIME_TYPE
                        itmList.Text = "締切形式"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        ' The tooltip lists the meaning of each accepted value as fixed text,
                        ' while CheckDataLine compares against the genmSimeType values. A change
                        ' to the enum needs this text changed as well.
                        itmList.ToolTipText &= vbNewLine & "0:月締め　1:週締め　2:都度請求"

                    Case MyId.KAISYU_CD_TUDO
                        itmList.Text = "回収方法都度請求用"
                        itmList.ToolTipText &= vbNewLine & "回収・決済方法マスタに登録済みのコードを指定"

                    Case MyId.SIME_YMD1
                        itmList.Text = "締日1"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        itmList.ToolTipText &= vbNewLine & "月締めの場合1～27または99（末日）、週締めの場合、91～97、都度の場合は0"

                    Case MyId.KAISYU_CD1
                        itmList.Text = "回収方法コード1"
                        itmList.ToolTipText &= vbNewLine & "回収・決済方法マスタに登録済みのコードを指定"

                    Case MyId.SIME_YMD2
                        itmList.Text = "締日2"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        itmList.ToolTipText &= vbNewLine & "月締めの場合1～27または99（末日）、週締めの場合、91～97、都度の場合は0"

                    Case MyId.KAISYU_CD2
                        itmList.Text = "回収方法コード2"
                        itmList.ToolTipText &= vbNewLine & "回収・決済方法マスタに登録済みのコードを指定"

                    Case MyId.SIME_YMD3
                        itmList.Text = "締日3"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        itmList.ToolTipText &= vbNewLine & "月締めの場合1～27または99（末日）、週締めの場合、91～97、都度の場合は0"

                    Case MyId.KAISYU_CD3
                        itmList.Text = "回収方法コード3"
                        itmList.ToolTipText &= vbNewLine & "回収・決済方法マスタに登録済みのコードを指定"

                    Case MyId.CHUKET_MD
                        itmList.Text = "中間決算月日"
                        itmList.ToolTipText &= vbNewLine & "数字4桁　yymm形式　で指定"

                    Case MyId.CHUKET_KAISYU_CD
                        itmList.Text = "中間決算　回収方法コード"
                        itmList.ToolTipText &= vbNewLine & "回収・決済方法マスタに登録済みのコードを指定"

                    Case MyId.HONKET_MD
                        itmList.Text = "本決算月日"
                        itmList.ToolTipText &= vbNewLine & "数字4桁　yymm形式　で指定"

                    Case MyId.HONKET_KAISYU_CD
                        itmList.Text = "本決算　回収方法コード"
                        itmList.ToolTipText &= vbNewLine & "回収・決済方法マスタに登録済みのコードを指定"

                    Case MyId.GENKAKE_FL
                        itmList.Text = "現掛区分"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        itmList.ToolTipText &= vbNewLine & "1:掛売上　2:現金売上　3:前受売上"

                    Case MyId.TESUURYO_FL
                        itmList.Text = "手数料負担区分"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        itmList.ToolTipText &= vbNewLine & "0:当方　1:先方"

                    Case MyId.TEGATA_SITE
                        itmList.Text = "手形サイト"
                        itmList.ToolTipText &= vbNewLine & "数値を指定"
                        itmList.ToolTipText &= vbNewLine & "0～999"

                    Case MyId.MIT_PRN_FL
                        itmList.Text = "見積書種類"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        itmList.ToolTipText &= vbNewLine & "0:不要　1:標準"

                    Case MyId.NHN_PRN_FL
                        itmList.Text = "納品書種類"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        itmList.ToolTipText &= vbNewLine & "0:不要　1:売上伝票タイプ　2:請求書タイプ"

                    Case MyId.SEK_PRN_FL
                        itmList.Text = "請求書種類"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        itmList.ToolTipText &= vbNewLine & "0=不要　1:標準"

                    Case MyId.TOKSK_SYUBETU
                        itmList.Text = "得意先種別"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        itmList.ToolTipText &= vbNewLine & "0:通常得意先　1:自社"

                    Case MyId.TOKSK_KBN1, MyId.TOKSK_KBN2, MyId.TOKSK_KBN3, MyId.TOKSK_KBN4, MyId.TOKSK_KBN5
                        ' The label number comes from the offset: for TOKSK_KBN3, i - TOKSK_KBN1 +
                        ' 1 = 3.
                        itmList.Text = "得意先区分" & (i - CInt(MyId.TOKSK_KBN1) + 1)
                        itmList.ToolTipText &= vbNewLine & "半角1文字のみ"

                    Case MyId.KNG_HSU_FL
                        itmList.Text = "金額端数区分"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        itmList.ToolTipText &= vbNewLine & "0:切捨 1:切上 2:四捨五入"

                    Case MyId.JIGYOU_CD
                        itmList.Text = "事業所コード"
                        itmList.ToolTipText &= vbNewLine & "事業所マスタに登録済みのコードを指定"

                    Case MyId.EIG_TNT_CD
                        itmList.Text = "営業担当コード"
                        itmList.ToolTipText &= vbNewLine & "担当者マスタに登録済みのコードを指定"

                    Case MyId.GAIKOKU_FL
                        If gunyGAIKOKU_RIYO = 0 Then
                            Continue For
                        End If
                        itmList.Text = "国内/海外区分"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        itmList.ToolTipText &= vbNewLine & "0:国内、1:海外"

                    Case MyId.TOKSK_BNR_CD1, MyId.TOKSK_BNR_CD2, MyId.TOKSK_BNR_CD3, MyId.TOKSK_BNR_CD4, MyId.TOKSK_BNR_CD5
                        ' The same offset rule picks both the label and the category master
                        ' number, 1 to 5.
                        itmList.Text = "得意先分類コード" & (i - CInt(MyId.TOKSK_BNR_CD1) + 1)
                        itmList.ToolTipText &= vbNewLine & "得意先分類マスタ" & (i - CInt(MyId.TOKSK_BNR_CD1) + 1) & "に登録済みのコードを指定"

                    Case MyId.SEQSK_CD
                        itmList.Text = "請求先コード"
                        itmList.ToolTipText &= vbNewLine & "自得意先コードまたは登録済みの請求先コードを指定"

                    Case MyId.NYUKIN_GRP_KBN
                        itmList.Text = "入金グループ"
                        itmList.ToolTipText = vbNewLine & 10 & " ﾊﾞｲﾄまで"

                    Case MyId.TKA_SYURUI
                        itmList.Text = "単価種類"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        ' Here the tooltip digits come from genmTokskTkaSyurui itself, so they
                        ' follow the enum if its values change.
                        itmList.ToolTipText &= vbNewLine & genmTokskTkaSyurui.Dtl & ":標準売上単価　" _
                                               & genmTokskTkaSyurui.Dtl1 & "～" & genmTokskTkaSyurui.Dtl4 & ":" & "売上単価1～4　"

                    Case MyId.TKA_KAKE_RATE
                        itmList.Text = "単価掛率"
                        itmList.ToolTipText &= vbNewLine & "数値を指定"
                        itmList.ToolTipText &= vbNewLine & "0～255"

                    Case MyId.TAX_PROC_FL
                        itmList.Text = "税処理区分"
                        itmList.ToolTipText &= vbNewLine & "数値を指定"
                        itmList.ToolTipText &= vbNewLine & "0:請求時外税　1:伝票毎外税　2:伝票毎内税　3:伝票明細毎外税　9:税計算なし"

                    Case MyId.TAX_HSU_FL
                        itmList.Text = "税端数区分"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        itmList.ToolTipText &= vbNewLine & "0:切捨 1:切上 2:四捨五入"

                    Case MyId.KOZA_CD
                        itmList.Text = "口座コード"
                        itmList.ToolTipText &= vbNewLine & "口座マスタに登録済みのコードを指定"

                    Case MyId.SOUSAI_SIRSK_CD
                        itmList.Text = "相殺仕入先コード"
                        itmList.ToolTipText &= vbNewLine & "仕入先マスタに登録済みのコードを指定"

                    Case MyId.IRAININ_NM
                        ' The FB debit fields are listed only when gunyFB_HIKI_NYUKIN_OPTION is
                        ' nonzero.
                        If gunyFB_HIKI_NYUKIN_OPTION = 0 Then
                            Continue For
                        End If
                        itmList.Text = "振込依頼人名"
                        itmList.ToolTipText &= vbNewLine & "振込依頼人名のカナを指定"
                        itmList.ToolTipText &= vbNewLine & 48 & " ﾊﾞｲﾄまで"

                    Case MyId.JIDO_HIKI_YOUHI
                        If gunyFB_HIKI_NYUKIN_OPTION = 0 Then
                            Continue For
                        End If
                        itmList.Text = "FB振替依頼"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        itmList.ToolTipText &= vbNewLine & "0:しない 1:する"

                    Case MyId.JIDO_HIKI_KOZA_FL
                        If gunyFB_HIKI_NYUKIN_OPTION = 0 Then
                            Continue For
                        End If
                        itmList.Text = "引落口座指定"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        itmList.ToolTipText &= vbNewLine & "0:取引口座を使用 1:得意先で設定"

                    Case MyId.JIDO_BANK_CD
                        If gunyFB_HIKI_NYUKIN_OPTION = 0 Then
                            Continue For
                        End If
                        itmList.Text = "引落銀行コード"
                        itmList.ToolTipText &= vbNewLine & "振替依頼する、かつ、引落口座指定が「得意先で設定」の場合は指定必須"
                        itmList.ToolTipText &= vbNewLine & ""
                        itmList.ToolTipText &= vbNewLine & "銀行コード（半角数字 " & 4 & " 桁）を指定"

                    Case MyId.JIDO_BANK_NM
                        If gunyFB_HIKI_NYUKIN_OPTION = 0 Then
                            Continue For
                        End If
                        itmList.Text = "引落銀行名"
                        itmList.ToolTipText &= vbNewLine & "振替依頼する、かつ、引落口座指定が「得意先で設定」の場合は指定必須"
                        itmList.ToolTipText &= vbNewLine & ""
                        itmList.ToolTipText &= vbNewLine & "銀行名（半角カナ " & 15 & " 桁まで）を指定"

                    Case MyId.JIDO_SITEN_CD
                        If gunyFB_HIKI_NYUKIN_OPTION = 0 Then
                            Continue For
                        End If
                        itmList.Text = "引落支店コード"
                        itmList.ToolTipText &= vbNewLine & "振替依頼する、かつ、引落口座指定が「得意先で設定」の場合は指定必須"
                        itmList.ToolTipText &= vbNewLine & ""
                        itmList.ToolTipText &= vbNewLine & "支店コード（半角数字 " & 3 & " 桁）を指定"

                    Case MyId.JIDO_SITEN_NM
                        If gunyFB_HIKI_NYUKIN_OPTION = 0 Then
                            Continue For
                        End If
                        itmList.Text = "引落支店名"
                        itmList.ToolTipText &= vbNewLine & "振替依頼する、かつ、引落口座指定が「得意先で設定」の場合は指定必須"
                        itmList.ToolTipText &= vbNewLine & ""
                        itmList.ToolTipText &= vbNewLine & "支店名（半角カナ " & 15 & " 桁まで）を指定"

                    Case MyId.JIDO_KOZA_SYU
                        If gunyFB_HIKI_NYUKIN_OPTION = 0 Then
                            Continue For
                        End If
                        itmList.Text = "引落口座種別"
                        itmList.ToolTipText &= vbNewLine & "振替依頼する、かつ、引落口座指定が「得意先で設定」の場合は指定必須"
                        itmList.ToolTipText &= vbNewLine & ""
                        ' The digits are built from genmKozaSyu, so they match the values
                        ' CheckDataLine accepts for this column.
                        itmList.ToolTipText &= vbNewLine & genmKozaSyu.Futuu & ":普通、" & genmKozaSyu.Touza & ":当座"

                    Case MyId.JIDO_KOZA_NO
                        If gunyFB_HIKI_NYUKIN_OPTION = 0 Then
                            Continue For
                        End If
                        itmList.Text = "引落口座番号"
                        itmList.ToolTipText &= vbNewLine & "振替依頼する、かつ、引落口座指定が「得意先で設定」の場合は指定必須"
                        itmList.ToolTipText &= vbNewLine & ""
                        itmList.ToolTipText &= vbNewLine & "口座番号（半角数字 " & 7 & " 桁）を指定"

                    Case MyId.JIDO_MEIGI
                        If gunyFB_HIKI_NYUKIN_OPTION = 0 Then
                            Continue For
                        End If
                        itmList.Text = "引落口座名義"
                        itmList.ToolTipText &= vbNewLine & "振替依頼する、かつ、引落口座指定が「得意先で設定」の場合は指定必須"
                        itmList.ToolTipText &= vbNewLine & ""
                        itmList.ToolTipText &= vbNewLine & "口座名義（半角カナ " & 30 & " 桁まで）を指定"

                    Case MyId.TUKA_CD
                        If gunyGAIKOKU_RIYO = 0 Then
                            Continue For
                        End If
                        itmList.Text = "通貨コード"
                        itmList.ToolTipText &= vbNewLine & "通貨マスタに登録済みのコードを指定"

                    Case MyId.YSN_T_DAY
                        itmList.Text = "与信常備終了日"
                        itmList.ToolTipText &= vbNewLine & "日付を指定　yyyymmdd形式"

                    Case MyId.YSN_T_GAK
                        itmList.Text = "与信常備限度額"
                        itmList.ToolTipText &= vbNewLine & "数値を指定"
                        itmList.ToolTipText &= vbNewLine & "0～ 999999999999"

                    Case MyId.YSN_R_DAY
                        itmList.Text = "与信臨時終了日"
                        itmList.ToolTipText &= vbNewLine & "日付を指定　yyyymmdd形式"

                    Case MyId.YSN_R_GAK
                        itmList.Text = "与信臨時限度額"
                        itmList.ToolTipText &= vbNewLine & "数値を指定"
                        itmList.ToolTipText &= vbNewLine & "0～ 999999999999"

                    Case MyId.BIKOU
                        itmList.Text = "備考"
                        itmList.ToolTipText &= vbNewLine & 200 & " ﾊﾞｲﾄまで"

                    Case MyId.BIKOU2
                        itmList.Text = "備考2"
                        itmList.ToolTipText &= vbNewLine & 200 & " ﾊﾞｲﾄまで"

                    Case MyId.BIKOU3
                        itmList.Text = "備考3"
                        itmList.ToolTipText &= vbNewLine & 200 & " ﾊﾞｲﾄまで"

                    Case MyId.SIYO_KBN
                        itmList.Text = "使用区分"
                        itmList.ToolTipText &= vbNewLine & "数字を指定"
                        itmList.ToolTipText &= vbNewLine & "0:使用しない　1:使用する"
                End Select

                ' Tag carries the MyId value, so a selected item maps back to its field.
                itmList.Tag = i
                ' Only items given a label are added.
                If itmList.Text.Trim <> "" Then
                    ' Items are added in MyId order, so the list follows the order of the enum.
                    PO_ListView.Items.Add(itmList)
                End If
            Next

            ' Reached once every MyId value up to ListEnd has been visited.
            intStsCD = 0

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name
        Finally
        End Try

        Return intStsCD

    End Function
End Module
