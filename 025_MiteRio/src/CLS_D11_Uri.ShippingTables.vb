' Writes shipping-inspection rows for a sales slip into DM13_SYUKKA and reads one flag pair from
' M29_TANTO, in each case by building SQL text and passing it to m_Com01 or gcnnMain. Each
' gtypUriHd header carries a Bd list of detail lines. A line counts only when its SOUKO_CD is
' non-blank and its SUR is above zero, and that test decides which lines are inserted, updated or
' deleted. Update_DM13_SYUKKA falls back to Insert_DM13_SYUKKA for one line when its UPDATE
' matches no row, then recomputes syu_fl for every row of the data number. The methods return 0 on
' success and -255 on failure, or 15 for an Inv staff lookup, with any reason placed in PO_ErrMsg.
Option Strict Off
Option Explicit On

Imports System.Text

Partial Public Class CLS_D11_Uri

    ''' <summary>
    ''' 出荷検品データの登録処理
    ''' </summary>
    ''' <param name="PI_bdIndex">配列添え字(省略可)</param>
    Public Function Insert_DM13_SYUKKA(ByRef PI_HdStruct As gtypUriHd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_bdIndex As Integer = -1) As Integer

        ' One builder serves every statement in the method, and it is emptied before each row so
        ' no SQL text from the previous line leaks into the next.
        Dim w_sqlst As StringBuilder = New StringBuilder

        ' -255 is the failure result. It becomes 0 only after every qualifying line is written, so
        ' any early Return or exception reports failure.
        Dim rtn As Integer = -255

        Try

            PO_ErrMsg = ""

            ' With the default PI_bdIndex of -1 the loop covers all of Bd. An empty Bd gives edIdx
            ' -1, so the loop does nothing and the method returns 0.
            Dim stIdx As Integer = 0
            Dim edIdx As Integer = PI_HdStruct.Bd.Count - 1

            ' A caller-supplied index narrows the loop to that single line, which is how
            ' Update_DM13_SYUKKA inserts just the line whose UPDATE matched no row. An index
            ' outside Bd raises an exception that the Catch block turns into PO_ErrMsg.
            If PI_bdIndex <> -1 Then
                stIdx = PI_bdIndex
                edIdx = PI_bdIndex
            End If

            For idx As Integer = stIdx To edIdx

                ' Lines with a blank warehouse code or a quantity of zero or less get no row. For
                ' example, SOUKO_CD "" with SUR 5 and SOUKO_CD "A1" with SUR 0 are both skipped.
                If PI_HdStruct.Bd(idx).SOUKO_CD.Trim <> "" And PI_HdStruct.Bd(idx).SUR > 0 Then

                    '↓LMD050823******************************
                    w_sqlst.Length = 0

                    ' The column list and the VALUES list are positional, so a column added here
                    ' needs its value appended at the same position below.
                    w_sqlst.AppendLine("INSERT INTO DM13_SYUKKA (")
                    w_sqlst.AppendLine(" kaisya_cd, ")
                    w_sqlst.AppendLine(" data_no, ")
                    w_sqlst.AppendLine(" mei_seq, ")
                    w_sqlst.AppendLine(" line_no, ")
                    w_sqlst.AppendLine(" den_ymd, ")
                    w_sqlst.AppendLine(" hait_ymd, ")
                    w_sqlst.AppendLine(" den_no, ")
                    w_sqlst.AppendLine(" toksk_cd, ")
                    w_sqlst.AppendLine(" toksk_nm1, ")
                    w_sqlst.AppendLine(" toksk_nm2, ")
                    w_sqlst.AppendLine(" toksk_tno, ")
                    w_sqlst.AppendLine(" nounyu_cd, ")
                    w_sqlst.AppendLine(" nounyu_nm1, ")
                    w_sqlst.AppendLine(" nounyu_nm2, ")
                    w_sqlst.AppendLine(" post_no, ")
                    w_sqlst.AppendLine(" adr1, ")
                    w_sqlst.AppendLine(" adr2, ")
                    w_sqlst.AppendLine(" adr3, ")
                    w_sqlst.AppendLine(" adr4, ")
                    w_sqlst.AppendLine(" telno, ")
                    w_sqlst.AppendLine(" faxno, ")
                    w_sqlst.AppendLine(" nounyu_gotantou, ")
                    w_sqlst.AppendLine(" memo, ")
                    w_sqlst.AppendLine(" syu_fl, ")
                    w_sqlst.AppendLine(" syu_mei_sur, ")
                    w_sqlst.AppendLine(" syu_sumi_mei_sur, ")
                    w_sqlst.AppendLine(" syu_lock_fl, ")
                    w_sqlst.AppendLine(" kenpin_sur_sitei_fl, ")
                    w_sqlst.AppendLine(" souko_cd, ")
                    w_sqlst.AppendLine(" souko_rm, ")
                    w_sqlst.AppendLine(" hin_cd, ")
                    w_sqlst.AppendLine(" hin_nm1, ")
                    w_sqlst.AppendLine(" kikaku, ")
                    w_sqlst.AppendLine(" iri_sur, ")
                    w_sqlst.AppendLine(" case_sur, ")
                    w_sqlst.AppendLine(" sur, ")
                    w_sqlst.AppendLine(" tani_nm, ")
                    w_sqlst.AppendLine(" bikou, ")
                    w_sqlst.AppendLine(" kenpin_sumi_sur, ")
                    w_sqlst.AppendLine(" kenpin_sumi_fl, ")
                    w_sqlst.AppendLine(" inpman, ")
                    w_sqlst.AppendLine(" cnter ")
                    w_sqlst.AppendLine(") VALUES (")
                    ' Header fields are repeated on every detail row, which is keyed by company
                    ' code, data number and MEI_SEQ. Text values pass through Com06_ForSql and are
                    ' wrapped in quotes, while numeric fields are appended as they are.
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.KAISYA_CD, False) & "', ")
                    w_sqlst.AppendLine(" " & PI_HdStruct.DATA_NO & ", ")
                    w_sqlst.AppendLine(" " & PI_HdStruct.Bd(idx).MEI_SEQ & ", ")
                    w_sqlst.AppendLine(" " & PI_HdStruct.Bd(idx).LINE_NO & ", ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.DEN_YMD, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.HAIT_YMD, False) & "', ")
                    w_sqlst.AppendLine(" " & PI_HdStruct.DEN_NO & ", ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TOKSK_CD, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TOKSK_NM1, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TOKSK_NM2, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TOKSK_TNO, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.NOUNYU_CD, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.NOUNYU_NM1, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.NOUNYU_NM2, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.POST_NO, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.ADR1, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.ADR2, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.ADR3, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.ADR4, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TELNO, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.FAXNO, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.NOUNYU_GOTANTOU, False) & "', ")
                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.MEMO, False) & "', ")
                    ' syu_fl starts at 0, and Update_DM13_SYUKKA later recomputes it for the whole
                    ' data number.
                    w_sqlst.AppendLine(" 0, ")
                    ' syu_mei_sur stores how many lines of the whole slip qualify, not just this
                    ' one. With three lines of which two have a warehouse and SUR > 0, every
                    ' inserted row gets 2. The count is redone on each pass of the outer loop and
                    ' gives the same value each time.
                    Dim mei_sur As Integer = 0
                    For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                        If PI_HdStruct.Bd(i).SOUKO_CD.Trim <> "" And PI_HdStruct.Bd(i).SUR > 0 Then
                            mei_sur += 1
                        End If
                    Next

                    w_sqlst.AppendLine(" " & mei_sur & ", ")
                    ' These three zeros fill syu_sumi_mei_sur, syu_lock_fl and
                    ' kenpin_sur_sitei_fl.
                    w_sqlst.AppendLine(" 0, ")
                    w_sqlst.AppendLine(" 0, ")
                    w_sqlst.AppendLine(" 0, ")

                    With PI_HdStruct.Bd(idx)
                        w_sqlst.AppendLine(" '" & Com06_ForSql(.SOUKO_CD, False) & "', ")
                        w_sqlst.AppendLine(" '" & Com06_ForSql(.SOUKO_RM, False) & "', ")
                        w_sqlst.AppendLine(" '" & Com06_ForSql(.HIN_CD, False) & "', ")
                        w_sqlst.AppendLine(" '" & Com06_ForSql(.HIN_NM1, False) & "', ")
                        w_sqlst.AppendLine(" '" & Com06_ForSql(.KIKAKU, False) & "', ")
                        w_sqlst.AppendLine(" " & .IRI_SUR & ", ")
                        w_sqlst.AppendLine(" " & .CASE_SUR & ", ")
                        w_sqlst.AppendLine(" " & .SUR & ", ")
                        w_sqlst.AppendLine(" '" & Com06_ForSql(.TANI_NM, False) & "', ")
                        w_sqlst.AppendLine(" '" & Com06_ForSql(.BIKOU, False) & "', ")
                        ' kenpin_sumi_sur and kenpin_sumi_fl both start at 0, so the new line
                        ' shows nothing inspected yet.
                        w_sqlst.AppendLine(" 0, ")
                        w_sqlst.AppendLine(" 0, ")

                    End With

                    w_sqlst.AppendLine(" '" & Com06_ForSql(PI_HdStruct.INPMAN, False) & "', ")
                    ' A new row starts with cnter 0, whereas Update_DM13_SYUKKA writes the
                    ' header's CNTER.
                    w_sqlst.AppendLine(" " & 0 & " ")
                    w_sqlst.AppendLine(") ")

                    Dim PrKeyEr As Integer = 0
                    ' A duplicate key, a lock conflict and any other non-Ok result each stop the
                    ' loop with their own message. Rows inserted by earlier passes are not removed
                    ' by this method.
                    Dim retCom01 As Com01Def.Com01Err = m_Com01.RunSql(w_sqlst.ToString, PrKeyEr)
                    If retCom01 = Com01Def.Com01Err.PrKeyErr = True Then
                        PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf &
                                    "(出荷検品データ　データNo[" & PI_HdStruct.DATA_NO & "])"
                        Return rtn
                    ElseIf retCom01 = Com01Def.Com01Err.LockErr = True Then
                        PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf &
                                    "(出荷検品データ　データNo[" & PI_HdStruct.DATA_NO & "])"
                        Return rtn
                    ElseIf retCom01 <> Com01Def.Com01Err.Ok = True Then
                        PO_ErrMsg = "出荷検品データの追加に失敗しました。" & vbCrLf &
                                    "(出荷検品データ　データNo[" & PI_HdStruct.DATA_NO & "])"
                        Return rtn
                    End If
                    '↑LMD050823******************************
                End If

            Next

            rtn = 0

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message ends with the declaring
            ' type and method name after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' 出荷検品データの更新
    ''' </summary>
    Public Function Update_DM13_SYUKKA(ByRef PI_HdStruct As gtypUriHd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim w_sqlst As StringBuilder = New StringBuilder

        Dim rtn As Integer = -255

        Dim retCom01 As Com01Def.Com01Err

        Try

            PO_ErrMsg = ""

            ' Counted once before the loop, this is the number of qualifying lines. It is written
            ' to syu_mei_sur of every updated row and later compared with the sum of
            ' kenpin_sumi_fl.
            Dim mei_sur As Integer = 0
            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(i).SOUKO_CD.Trim <> "" And PI_HdStruct.Bd(i).SUR > 0 Then
                    mei_sur += 1
                End If
            Next

            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1

                ' Reset for each line, updCnt receives the second result of RunSql, which is read
                ' below as the number of rows this UPDATE matched.
                Dim updCnt As Integer = 0
                If PI_HdStruct.Bd(i).SOUKO_CD.Trim <> "" And PI_HdStruct.Bd(i).SUR > 0 Then

                    w_sqlst.Length = 0

                    ' Key columns data_no, mei_seq and kaisya_cd appear only in the WHERE clause.
                    ' kenpin_sumi_sur is left as stored, and syu_fl is recomputed by the final
                    ' statement after the loop.
                    w_sqlst.AppendLine("UPDATE DM13_SYUKKA SET ")
                    w_sqlst.AppendLine(" line_no = " & PI_HdStruct.Bd(i).LINE_NO & ", ")
                    w_sqlst.AppendLine(" den_ymd = '" & Com06_ForSql(PI_HdStruct.DEN_YMD, False) & "', ")
                    w_sqlst.AppendLine(" hait_ymd = '" & Com06_ForSql(PI_HdStruct.HAIT_YMD, False) & "', ")
                    w_sqlst.AppendLine(" den_no = " & PI_HdStruct.DEN_NO & ", ")
                    w_sqlst.AppendLine(" toksk_cd = '" & Com06_ForSql(PI_HdStruct.TOKSK_CD, False) & "', ")
                    w_sqlst.AppendLine(" toksk_nm1 = '" & Com06_ForSql(PI_HdStruct.TOKSK_NM1, False) & "', ")
                    w_sqlst.AppendLine(" toksk_nm2 = '" & Com06_ForSql(PI_HdStruct.TOKSK_NM2, False) & "', ")
                    w_sqlst.AppendLine(" toksk_tno = '" & Com06_ForSql(PI_HdStruct.TOKSK_TNO, False) & "', ")
                    w_sqlst.AppendLine(" nounyu_cd = '" & Com06_ForSql(PI_HdStruct.NOUNYU_CD, False) & "', ")
                    w_sqlst.AppendLine(" nounyu_nm1 = '" & Com06_ForSql(PI_HdStruct.NOUNYU_NM1, False) & "', ")
                    w_sqlst.AppendLine(" nounyu_nm2 = '" & Com06_ForSql(PI_HdStruct.NOUNYU_NM2, False) & "', ")
                    w_sqlst.AppendLine(" post_no = '" & Com06_ForSql(PI_HdStruct.POST_NO, False) & "', ")
                    w_sqlst.AppendLine(" adr1 = '" & Com06_ForSql(PI_HdStruct.ADR1, False) & "', ")
                    w_sqlst.AppendLine(" adr2 = '" & Com06_ForSql(PI_HdStruct.ADR2, False) & "', ")
                    w_sqlst.AppendLine(" adr3 = '" & Com06_ForSql(PI_HdStruct.ADR3, False) & "', ")
                    w_sqlst.AppendLine(" adr4 = '" & Com06_ForSql(PI_HdStruct.ADR4, False) & "', ")
                    w_sqlst.AppendLine(" telno = '" & Com06_ForSql(PI_HdStruct.TELNO, False) & "', ")
                    w_sqlst.AppendLine(" faxno = '" & Com06_ForSql(PI_HdStruct.FAXNO, False) & "', ")
                    w_sqlst.AppendLine(" nounyu_gotantou = '" & Com06_ForSql(PI_HdStruct.NOUNYU_GOTANTOU, False) & "', ")
                    w_sqlst.AppendLine(" memo = '" & Com06_ForSql(PI_HdStruct.MEMO, False) & "', ")

                    w_sqlst.AppendLine(" syu_mei_sur = " & mei_sur & ", ")

                    With PI_HdStruct.Bd(i)
                        w_sqlst.AppendLine(" souko_cd = '" & Com06_ForSql(.SOUKO_CD, False) & "', ")
                        w_sqlst.AppendLine(" souko_rm = '" & Com06_ForSql(.SOUKO_RM, False) & "', ")
                        w_sqlst.AppendLine(" hin_cd = '" & Com06_ForSql(.HIN_CD, False) & "', ")
                        w_sqlst.AppendLine(" hin_nm1 = '" & Com06_ForSql(.HIN_NM1, False) & "', ")
                        w_sqlst.AppendLine(" kikaku = '" & Com06_ForSql(.KIKAKU, False) & "', ")
                        w_sqlst.AppendLine(" iri_sur = " & .IRI_SUR & ", ")
                        w_sqlst.AppendLine(" case_sur = " & .CASE_SUR & ", ")
                        w_sqlst.AppendLine(" sur = " & .SUR & ", ")
                        w_sqlst.AppendLine(" tani_nm = '" & Com06_ForSql(.TANI_NM, False) & "', ")
                        w_sqlst.AppendLine(" bikou = '" & Com06_ForSql(.BIKOU, False) & "', ")
                        ' kenpin_sumi_fl is recomputed against the new quantity from the stored
                        ' inspected count. With SUR 10, an inspected count of 0 gives 0, 10 gives
                        ' 1 and 4 gives -1, so raising a fully inspected line from 10 to 12 turns
                        ' it back to -1.
                        w_sqlst.AppendLine(" kenpin_sumi_fl = (CASE WHEN (kenpin_sumi_sur=0) THEN 0 " &
                                           "WHEN (kenpin_sumi_sur = " & .SUR & ") THEN 1 ELSE -1 END), ")

                    End With

                    w_sqlst.AppendLine(" inpman = '" & Com06_ForSql(PI_HdStruct.INPMAN, False) & "', ")
                    ' Every row of the slip receives the header's CNTER value here.
                    w_sqlst.AppendLine(" cnter = " & PI_HdStruct.CNTER & " ")
                    w_sqlst.AppendLine("WHERE ")
                    w_sqlst.AppendLine(" data_no = " & PI_HdStruct.DATA_NO & " AND ")
                    w_sqlst.AppendLine(" mei_seq = " & PI_HdStruct.Bd(i).MEI_SEQ & " AND ")
                    w_sqlst.AppendLine(" kaisya_cd = '" & Com06_ForSql(PI_HdStruct.KAISYA_CD, False) & "' ")

                    retCom01 = m_Com01.RunSql(w_sqlst.ToString, updCnt)
                    ' Each failure kind returns -255 at once with its own message, so lines after
                    ' the failing one are neither updated nor deleted.
                    If retCom01 = Com01Def.Com01Err.PrKeyErr = True Then
                        PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf &
                                    "(出荷検品データ　データNo[" & PI_HdStruct.DATA_NO & "])"
                        Return rtn
                    ElseIf retCom01 = Com01Def.Com01Err.LockErr = True Then
                        PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                    "(出荷検品データ　データNo[" & PI_HdStruct.DATA_NO & "])"
                        Return rtn
                    ElseIf retCom01 <> Com01Def.Com01Err.Ok = True Then
                        PO_ErrMsg = "出荷検品データの更新に失敗しました。" & vbCrLf &
                                    "(出荷検品データ　データNo[" & PI_HdStruct.DATA_NO & "])"
                        Return rtn
                    End If

                    ' A count other than 1 means no stored row matched this line, for example a
                    ' line that only now qualifies. The line alone is inserted by passing i to
                    ' Insert_DM13_SYUKKA, which fills PO_ErrMsg itself on failure and gives the
                    ' row kenpin_sumi_fl 0 and cnter 0.
                    If updCnt <> 1 Then
                        If Insert_DM13_SYUKKA(PI_HdStruct, PI_MntYmd, PO_ErrMsg, i) < 0 Then
                            Return rtn
                        End If
                    End If

                Else
                    ' A line that no longer qualifies has its row removed, so clearing the
                    ' warehouse code or setting SUR to 0 drops that line from inspection.
                    w_sqlst.Length = 0
                    w_sqlst.AppendLine("DELETE FROM　DM13_SYUKKA ")
                    w_sqlst.AppendLine("WHERE ")
                    w_sqlst.AppendLine(" data_no = " & PI_HdStruct.DATA_NO & " AND ")
                    w_sqlst.AppendLine(" mei_seq = " & PI_HdStruct.Bd(i).MEI_SEQ & " AND ")
                    w_sqlst.AppendLine(" kaisya_cd = '" & Com06_ForSql(PI_HdStruct.KAISYA_CD, False) & "' ")

                    retCom01 = m_Com01.RunSql(w_sqlst.ToString, 0)
                    ' A primary key result on this DELETE is passed over without a message and the
                    ' loop continues. Only lock and other errors stop it.
                    If retCom01 = Com01Def.Com01Err.PrKeyErr = True Then
                    ElseIf retCom01 = Com01Def.Com01Err.LockErr = True Then
                        PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                    "(出荷検品データ　データNo[" & PI_HdStruct.DATA_NO & "])"
                        Return rtn
                    ElseIf retCom01 <> Com01Def.Com01Err.Ok = True Then
                        PO_ErrMsg = "出荷検品データの更新に失敗しました。" & vbCrLf &
                                    "(出荷検品データ　データNo[" & PI_HdStruct.DATA_NO & "])"
                        Return rtn
                    End If

                End If
            Next

            'Update（ヘッダーのsyu_fl）
            w_sqlst.Length = 0

            ' Running after all lines lets this statement see the final rows. syu_fl becomes 1 on
            ' every row of the data number when syu_mei_sur equals the sum of kenpin_sumi_fl. Two
            ' qualifying lines flagged 1 and 1 sum to 2 and match syu_mei_sur 2, giving 1. Lines
            ' flagged 1 and -1 sum to 0 and give 0.
            w_sqlst.AppendLine("UPDATE DM13_SYUKKA SET ")
            w_sqlst.AppendLine(" syu_fl = (CASE WHEN ")
            w_sqlst.AppendLine("  ( syu_mei_sur = (SELECT SUM(kenpin_sumi_fl) FROM DM13_SYUKKA WHERE ")
            w_sqlst.AppendLine("    data_no = " & PI_HdStruct.DATA_NO & " AND ")
            w_sqlst.AppendLine("    kaisya_cd = '" & Com06_ForSql(PI_HdStruct.KAISYA_CD, False) & "') ) ")
            w_sqlst.AppendLine("  THEN 1 ELSE 0 END) ")
            w_sqlst.AppendLine("WHERE ")
            w_sqlst.AppendLine(" data_no = " & PI_HdStruct.DATA_NO & " AND ")
            w_sqlst.AppendLine(" kaisya_cd = '" & Com06_ForSql(PI_HdStruct.KAISYA_CD, False) & "' ")

            Dim upd As Integer = 0
            retCom01 = m_Com01.RunSql(w_sqlst.ToString, upd)
            ' As with the DELETE, a primary key result is ignored here and only lock and other
            ' failures report an error.
            If retCom01 = Com01Def.Com01Err.PrKeyErr = True Then
            ElseIf retCom01 = Com01Def.Com01Err.LockErr = True Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                            "(出荷検品データ　データNo[" & PI_HdStruct.DATA_NO & "])"
                Return rtn
            ElseIf retCom01 <> Com01Def.Com01Err.Ok = True Then
                PO_ErrMsg = "出荷検品データの更新に失敗しました。" & vbCrLf &
                            "(出荷検品データ　データNo[" & PI_HdStruct.DATA_NO & "])"
                Return rtn
            End If
            ' Success is reached only after every line and the syu_fl recalculation have passed
            ' their checks.
            rtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' 出荷検品データのロック
    ''' </summary>
    Public Function Lock_DM13_SYUKKA(ByVal PI_KaisyaCd As String,
                                     ByVal PI_DataNo As Integer,
                                     ByRef PO_ErrMsg As String) As Integer

        Dim w_sql As String
        Dim ds As DataSet = Nothing
        Dim rtn As Integer = -255

        Try

            PO_ErrMsg = ""

            w_sql = ""
            ' Selects only cnter for every row of the data number with the SQL Server UPDLOCK
            ' hint, which requests update locks on those rows. The selected values are not handed
            ' back to the caller.
            w_sql &= "SELECT cnter FROM DM13_SYUKKA WITH (UPDLOCK) "
            w_sql &= "WHERE "
            w_sql &= " data_no = " & PI_DataNo & " AND "
            w_sql &= " kaisya_cd = '" & Com06_ForSql(PI_KaisyaCd, False) & "' "

            ds = New DataSet
            Dim retCom01 As Com01Def.Com01Err = m_Com01.ExecuteAdapter(w_sql, ds, "")
            ' Inv is accepted like Ok and leads to 0. LockErr gets the busy message, and every
            ' other result gets the lock-failure message.
            Select Case retCom01
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf &
                                "(出荷検品データ　データNo[" & PI_DataNo & "])"
                    Return rtn
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "対象の出荷検品データのロックに失敗しました。" & vbCrLf &
                                "(出荷検品データ　データNo[" & PI_DataNo & "])"
                    Return rtn
            End Select

            rtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
            ' Unlike the other methods, the Catch block returns directly. Finally still runs first
            ' and disposes the DataSet.
            Return rtn

        Finally
            Try
                ' The DataSet is disposed whether the query succeeded, failed or threw. Errors
                ' from disposing are swallowed so they cannot replace the method's result.
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' 出荷検品データヘッダの削除
    ''' </summary>
    Public Function Delete_DM13_SYUKKA(ByVal PI_KaisyaCd As String,
                                       ByVal PI_DataNo As Integer,
                                       ByRef PO_ErrMsg As String) As Integer

        Dim w_sql As String

        Dim rtn As Integer = -255

        Dim retCom01 As Com01Def.Com01Err

        Try

            PO_ErrMsg = ""

            w_sql = ""
            ' Removes every row of the data number for the company in one statement. Each row
            ' carries both header and line fields, so the header and its lines go together.
            w_sql &= "DELETE FROM DM13_SYUKKA "
            w_sql &= "WHERE "
            w_sql &= " data_no = " & PI_DataNo & " AND "
            w_sql &= " kaisya_cd = '" & Com06_ForSql(PI_KaisyaCd, False) & "' "

            retCom01 = m_Com01.RunSql(w_sql, 0)
            ' Here only Ok counts as success. Inv, which Lock_DM13_SYUKKA accepts, falls to Case
            ' Else here and returns -255 with a failure message.
            Select Case retCom01
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(出荷検品データ　データNo[" & PI_DataNo & "])"
                    Return rtn
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "出荷検品データヘッダの更新に失敗しました。" & vbCrLf &
                                "(出荷検品データ　データNo[" & PI_DataNo & "])"
                    Return rtn
            End Select

            rtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' 担当者マスター読込
    ''' </summary>
    ''' <param name="PI_TanCd">担当者CD</param>
    ''' <param name="PO_NOT_APP_FL">出荷差止フラグ</param>
    ''' <param name="PO_DENTAN_KIN">出荷差止金額</param>
    ''' <param name="PO_ErrMsg">エラーMsg</param>
    ''' <returns>0:ok,0以外:error</returns>
    Private Function Read_M29_TANTO(ByVal PI_TanCd As String,
                                   ByRef PO_NOT_APP_FL As Integer,
                                   ByRef PO_DENTAN_KIN As Decimal,
                                   ByRef PO_ErrMsg As String) As Integer

        Dim w_sql As String
        Dim ds As DataSet = Nothing
        Dim rtn As Integer = -255

        Try

            PO_ErrMsg = ""
            ' Outputs are zeroed first, so a caller sees 0 and 0 whenever the method fails before
            ' reading the row.
            PO_NOT_APP_FL = 0
            PO_DENTAN_KIN = 0

            w_sql = ""
            w_sql &= "SELECT "
            w_sql &= " M29.URI_NOT_APPROVAL_FL, "
            w_sql &= " M29.URI_NOT_APPROVAL_KIN "
            w_sql &= "FROM "
            w_sql &= " M29_TANTO AS M29 "
            w_sql &= "WHERE "
            ' The company code comes from gstrKaiCd rather than a parameter, and the query goes
            ' through gcnnMain instead of the m_Com01 used by the DM13_SYUKKA methods.
            w_sql &= " M29.TAN_CD = '" & Com06_ForSql(PI_TanCd, False) & "' AND "
            w_sql &= " M29.KAISYA_CD = '" & Com06_ForSql(gstrKaiCd, False) & "' "

            ds = New DataSet
            Dim retCom01 As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(w_sql, ds, "")
            ' Inv gives the distinct code 15 and leaves PO_ErrMsg empty, which lets the caller
            ' tell this case apart from the -255 failures that carry a message.
            If retCom01 = Com01Def.Com01Err.Inv Then
                rtn = 15
                Return rtn
            ElseIf retCom01 <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "担当者マスタの読み込みに失敗しました。"
                Return rtn
            End If

            ' Only the first row is read. An empty table, or a DBNull in either column that CInt
            ' or CDec cannot convert, ends in the Catch block with -255.
            With ds.Tables(0).Rows(0)
                PO_NOT_APP_FL = CInt(.Item("URI_NOT_APPROVAL_FL"))
                PO_DENTAN_KIN = CDec(.Item("URI_NOT_APPROVAL_KIN"))

            End With

            rtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name

        Finally
            ' The DataSet is released on every path, and any error from disposing is ignored so
            ' the result set above stands.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

        Return rtn

    End Function

End Class
