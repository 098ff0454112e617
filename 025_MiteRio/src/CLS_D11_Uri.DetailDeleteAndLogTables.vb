' Builds and runs SQL statements against the sales tables for one company code and data number.
' The methods delete body rows, delete rows from D16_URI_KESI, copy the live header and body rows
' into the DR11/DR12 log tables, and post per-tax-rate totals into R11_URINYUKN. Every method
' assembles one statement as text, hands it to m_Com01.RunSql, and turns the returned Com01Err
' value into a message in PO_ErrMsg. Each returns 0 on success and -255 on any failure, whether
' RunSql reported it or an exception was thrown. The log inserts and the R11 insert read the live
' D11/D12 rows through INSERT ... SELECT, so they capture data only while those rows still exist.
Option Strict Off
Option Explicit On

Imports System.Text

Partial Public Class CLS_D11_Uri

    '---------------------------------------------------------------------------------------
    ' Method   : Function Delete_D12_URI_BD
    ' Content  :売上データボディ削除
    ' Argument : PI_KaisyaCd  - I  : 会社コード
    ' Argument : PI_DataNo　  - I  : データNo
    ' Argument : PI_MeiSeq    - I  : 明細SEQ
    ' Argument : PO_ErrMsg    - O  : エラーメッセージ
    ' Return   : Integer      = 0 : 終了/ < 0 : Errorr
    '-----------------------------------------------------------------------------------------
    Public Function Delete_D12_URI_BD( _
        ByVal PI_KaisyaCd As String, _
        ByVal PI_DataNo As Integer, _
        ByRef PO_ErrMsg As String, _
        Optional ByVal PI_MeiSeq As Integer = -1 _
        ) As Integer

        Dim wSQL As String

        ' The result starts at -255 and is set to 0 only after RunSql reports success, so every
        ' Exit Try below and any caught exception leave the caller with -255.
        Delete_D12_URI_BD = -255

        Try
            ' The message is cleared first so a successful call hands back an empty string, even
            ' when the caller passes in text left from an earlier failure.
            PO_ErrMsg = ""

            wSQL = ""
            wSQL &= "DELETE FROM D12_URI_BD "
            wSQL &= "WHERE "
            ' Each optional condition ends with AND, and the company code clause is always
            ' appended last to close the WHERE list without a trailing AND.
            wSQL &= " DATA_NO = " & PI_DataNo & " AND "
            ' -1 is the default and means no line filter, so every body row of the data number is
            ' deleted. With PI_DataNo 15 and PI_MeiSeq 3 the condition reads DATA_NO = 15 AND
            ' MEI_SEQ = 3 AND KAISYA_CD = '...'. With the default it reads DATA_NO = 15 AND
            ' KAISYA_CD = '...'. A stored MEI_SEQ of -1 therefore cannot be targeted alone.
            If PI_MeiSeq <> -1 Then
                wSQL &= " MEI_SEQ = " & PI_MeiSeq & " AND "
            End If
            ' Single quotes in the company code are doubled so the value stays inside its SQL
            ' string literal.
            wSQL &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' The Com01Err result from RunSql decides the outcome. Only LockErr gets its own
            ' wording; any other value besides Sucsess falls to the generic update-failed message.
            Select Case m_Com01.RunSql(wSQL, 0)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    ' The suffix names the data number and either the given line sequence or all
                    ' lines, matching the filter that was put into the WHERE clause.
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg &= vbCrLf & "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_MeiSeq & "])"
                    Else
                        PO_ErrMsg &= vbCrLf & "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て])"
                    End If
                    Exit Try
                ' Success leaves the Select with no action and reaches the assignment of 0.
                Case Com01Def.Com01Err.Sucsess
                Case Else
                    PO_ErrMsg = "売上データボディの更新に失敗しました。"
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg &= vbCrLf & "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_MeiSeq & "])"
                    Else
                        PO_ErrMsg &= vbCrLf & "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て])"
                    End If
                    Exit Try
            End Select

            '成功
            Delete_D12_URI_BD = 0

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the exception text is followed by the
            ' declaring type and this method's name. The result stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try

    End Function

    '---------------------------------------------------------------------------------------
    ' Method   : Function Insert_DR11_URI_HD_LOG
    ' Content  : 売上履歴データヘッダー追加
    ' Argument : PI_KaisyaCd  - I  : 会社コード
    ' Argument : PI_DataNo　  - I  : 売上データNo
    ' Argument : PI_LogKbn    - I  : Log区分
    ' Argument : PI_MntYmd    - I  : 更新日
    ' Argument : PO_ErrMsg    - O  : エラーメッセージ
    ' Return   : Integer      = 0 : 終了/ < 0 : Error
    '-----------------------------------------------------------------------------------------
    Public Function Insert_DR11_URI_HD_LOG(
        ByVal PI_KaisyaCd As String,
        ByVal PI_DataNo As Integer,
        ByVal PI_LogKbn As FKDef.genmLogKbn,
        ByVal PI_MntYmd As String,
        ByRef PO_ErrMsg As String _
        ) As Integer

        Dim iSQL As StringBuilder = New StringBuilder
        ' As in the other methods, only a successful RunSql moves the result from -255 to 0.
        Insert_DR11_URI_HD_LOG = -255

        Try
            PO_ErrMsg = ""
            iSQL.Length = 0     'クリア

            ' The INSERT column list and the SELECT list below pair up by position, not by name. A
            ' column added, removed or moved in one list must be changed at the same place in the
            ' other.
            iSQL.AppendLine("INSERT INTO DR11_URI_HD_LOG (")
            iSQL.AppendLine(" KAISYA_CD, ")
            iSQL.AppendLine(" DATA_NO, ")
            iSQL.AppendLine(" SETL_YMD, ")
            iSQL.AppendLine(" MON_SIMYMD, ")
            iSQL.AppendLine(" APPROVAL_FL, ")
            iSQL.AppendLine(" APPROVER_CD, ")
            iSQL.AppendLine(" APPROVAL_YMD, ")
            iSQL.AppendLine(" DEN_YMD, ")
            iSQL.AppendLine(" HAIT_YMD, ")
            iSQL.AppendLine(" TIKU_CD, ")
            iSQL.AppendLine(" DEN_NO, ")
            iSQL.AppendLine(" SEQSK_CD, ")
            iSQL.AppendLine(" TOKSK_CD, ")
            iSQL.AppendLine(" TOKSK_NM1, ")
            iSQL.AppendLine(" TOKSK_NM2, ")
            iSQL.AppendLine(" UNSOU_CD, ")
            iSQL.AppendLine(" SOUFU_CD, ")
            iSQL.AppendLine(" KOSUU, ")
            iSQL.AppendLine(" MAISUU, ")
            iSQL.AppendLine(" GOTANTOU, ")
            iSQL.AppendLine(" GENKAKE_FL, ")
            iSQL.AppendLine(" TAX_PROC_FL, ")
            iSQL.AppendLine(" JDATA_NO, ")
            iSQL.AppendLine(" JYU_NO, ")
            iSQL.AppendLine(" TOKSK_TNO, ")
            iSQL.AppendLine(" TAN_CD, ")
            iSQL.AppendLine(" BUKA_CD, ")
            iSQL.AppendLine(" JIGYOU_CD, ")
            iSQL.AppendLine(" PROJ_CD, ")
            iSQL.AppendLine(" KENMEI, ")
            iSQL.AppendLine(" NOUNYU_CD, ")
            iSQL.AppendLine(" NOUNYU_NM1, ")
            iSQL.AppendLine(" NOUNYU_NM2, ")
            iSQL.AppendLine(" POST_NO, ")
            iSQL.AppendLine(" ADR1, ")
            iSQL.AppendLine(" ADR2, ")
            iSQL.AppendLine(" ADR3, ")
            iSQL.AppendLine(" ADR4, ")
            iSQL.AppendLine(" TELNO, ")
            iSQL.AppendLine(" FAXNO, ")
            iSQL.AppendLine(" NOUNYU_GOTANTOU, ")
            iSQL.AppendLine(" BUSYO_CD, ")
            iSQL.AppendLine(" BUSYO_NM, ")
            iSQL.AppendLine(" SIME_YMD, ")
            iSQL.AppendLine(" KEIJO_FL, ")
            iSQL.AppendLine(" TEKI_CD, ")
            iSQL.AppendLine(" TEKI_NM1, ")
            iSQL.AppendLine(" TEKI_NM2, ")
            iSQL.AppendLine(" TUKA_CD, ")
            iSQL.AppendLine(" RATE, ")
            iSQL.AppendLine(" SHIP_VIA, ")
            iSQL.AppendLine(" VESSEL_NAME_TITLE, ")
            iSQL.AppendLine(" VESSEL_NAME, ")
            iSQL.AppendLine(" MEMO, ")
            iSQL.AppendLine(" CHECK_FL, ")
            iSQL.AppendLine(" DEN_FL, ")
            iSQL.AppendLine(" OKURI_FL, ")
            iSQL.AppendLine(" RABEL_FL, ")
            iSQL.AppendLine(" PACKLIST_FL, ")
            iSQL.AppendLine(" INVOICE_FL, ")
            iSQL.AppendLine(" SYU_LIST_FL, ")
            iSQL.AppendLine(" TENSO_FL, ")
            iSQL.AppendLine(" SEIQ_FL, ")
            iSQL.AppendLine(" IMPORT_FL, ")
            iSQL.AppendLine(" TOTAL_KIN, ")
            iSQL.AppendLine(" LINE_CNT, ")
            iSQL.AppendLine(" MNT_PG_ID, ")
            iSQL.AppendLine(" MNT_PC_NM, ")
            iSQL.AppendLine(" LOG_FL, ")
            iSQL.AppendLine(" TRK_YMD, ")
            iSQL.AppendLine(" MNT_YMD, ")
            iSQL.AppendLine(" CHG_YMD, ")
            iSQL.AppendLine(" INPMAN, ")
            iSQL.AppendLine(" CNTER ")
            iSQL.AppendLine(") ")
            ' The SELECT copies the current D11_URI_HD row field by field. The exceptions are
            ' TENSO_FL in one case and the audit columns near the end, which take values from the
            ' arguments and FK01.
            iSQL.AppendLine("SELECT ")
            iSQL.AppendLine(" UH.KAISYA_CD, ")
            iSQL.AppendLine(" UH.DATA_NO, ")
            iSQL.AppendLine(" UH.SETL_YMD, ")
            iSQL.AppendLine(" UH.MON_SIMYMD, ")
            iSQL.AppendLine(" UH.APPROVAL_FL, ")
            iSQL.AppendLine(" UH.APPROVER_CD, ")
            iSQL.AppendLine(" UH.APPROVAL_YMD, ")
            iSQL.AppendLine(" UH.DEN_YMD, ")
            iSQL.AppendLine(" UH.HAIT_YMD, ")
            iSQL.AppendLine(" UH.TIKU_CD, ")
            iSQL.AppendLine(" UH.DEN_NO, ")
            iSQL.AppendLine(" UH.SEQSK_CD, ")
            iSQL.AppendLine(" UH.TOKSK_CD, ")
            iSQL.AppendLine(" UH.TOKSK_NM1, ")
            iSQL.AppendLine(" UH.TOKSK_NM2, ")
            iSQL.AppendLine(" UH.UNSOU_CD, ")
            iSQL.AppendLine(" UH.SOUFU_CD, ")
            iSQL.AppendLine(" UH.KOSUU, ")
            iSQL.AppendLine(" UH.MAISUU, ")
            iSQL.AppendLine(" UH.GOTANTOU, ")
            iSQL.AppendLine(" UH.GENKAKE_FL, ")
            iSQL.AppendLine(" UH.TAX_PROC_FL, ")
            iSQL.AppendLine(" UH.JDATA_NO, ")
            iSQL.AppendLine(" UH.JYU_NO, ")
            iSQL.AppendLine(" UH.TOKSK_TNO, ")
            iSQL.AppendLine(" UH.TAN_CD, ")
            iSQL.AppendLine(" UH.BUKA_CD, ")
            iSQL.AppendLine(" UH.JIGYOU_CD, ")
            iSQL.AppendLine(" UH.PROJ_CD, ")
            iSQL.AppendLine(" UH.KENMEI, ")
            iSQL.AppendLine(" UH.NOUNYU_CD, ")
            iSQL.AppendLine(" UH.NOUNYU_NM1, ")
            iSQL.AppendLine(" UH.NOUNYU_NM2, ")
            iSQL.AppendLine(" UH.POST_NO, ")
            iSQL.AppendLine(" UH.ADR1, ")
            iSQL.AppendLine(" UH.ADR2, ")
            iSQL.AppendLine(" UH.ADR3, ")
            iSQL.AppendLine(" UH.ADR4, ")
            iSQL.AppendLine(" UH.TELNO, ")
            iSQL.AppendLine(" UH.FAXNO, ")
            iSQL.AppendLine(" UH.NOUNYU_GOTANTOU, ")
            iSQL.AppendLine(" UH.BUSYO_CD, ")
            iSQL.AppendLine(" UH.BUSYO_NM, ")
            iSQL.AppendLine(" UH.SIME_YMD, ")
            iSQL.AppendLine(" UH.KEIJO_FL, ")
            iSQL.AppendLine(" UH.TEKI_CD, ")
            iSQL.AppendLine(" UH.TEKI_NM1, ")
            iSQL.AppendLine(" UH.TEKI_NM2, ")
            iSQL.AppendLine(" UH.TUKA_CD, ")
            iSQL.AppendLine(" UH.RATE, ")
            iSQL.AppendLine(" UH.SHIP_VIA, ")
            iSQL.AppendLine(" UH.VESSEL_NAME_TITLE, ")
            iSQL.AppendLine(" UH.VESSEL_NAME, ")
            iSQL.AppendLine(" UH.MEMO, ")
            iSQL.AppendLine(" UH.CHECK_FL, ")
            iSQL.AppendLine(" UH.DEN_FL, ")
            iSQL.AppendLine(" UH.OKURI_FL, ")
            iSQL.AppendLine(" UH.RABEL_FL, ")
            iSQL.AppendLine(" UH.PACKLIST_FL, ")
            iSQL.AppendLine(" UH.INVOICE_FL, ")
            iSQL.AppendLine(" UH.SYU_LIST_FL, ")
            '赤黒転記区分
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                ' TENSO_FL is rewritten in the copied row only for a Delete log when
                ' FK01.gunyAKAKUROTENKI_KBN equals genmAkakuroTenkiKbn.Ari. In that case a source
                ' value of 1 is stored as 2 and any other value is stored unchanged. In every
                ' other case TENSO_FL is copied as is, and the live header row is never modified
                ' here.
                If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                    iSQL.AppendLine(" (CASE UH.TENSO_FL ")
                    ' The integers are concatenated into the text, so the clause reads WHEN 1 THEN
                    ' 2. The AS TENSO_FL alias has no effect on placement, because the INSERT
                    ' matches columns by position.
                    iSQL.AppendLine("   WHEN " & 1 & " THEN " & 2 & " ")
                    iSQL.AppendLine("   ELSE UH.TENSO_FL ")
                    iSQL.AppendLine("  END) AS TENSO_FL, ")
                Else
                    iSQL.AppendLine(" UH.TENSO_FL, ")
                End If
            Else
                iSQL.AppendLine(" UH.TENSO_FL, ")
            End If
            iSQL.AppendLine(" UH.SEIQ_FL, ")
            iSQL.AppendLine(" UH.IMPORT_FL, ")
            iSQL.AppendLine(" UH.TOTAL_KIN, ")
            iSQL.AppendLine(" UH.LINE_CNT, ")
            ' MNT_PG_ID receives this fixed literal, MNT_PC_NM receives FK01.gstrTanmatuName, and
            ' LOG_FL receives the PI_LogKbn value as a quoted literal. Each log row therefore
            ' records where it was written and which log kind it is.
            iSQL.AppendLine(" 'C22', ")
            iSQL.AppendLine(" '" & Replace(FK01.gstrTanmatuName, "'", "''") & "', ")
            iSQL.AppendLine(" '" & PI_LogKbn & "', ")
            iSQL.AppendLine(" UH.TRK_YMD, ")
            ' MNT_YMD and CHG_YMD both take PI_MntYmd, while TRK_YMD keeps the header's stored
            ' value.
            iSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            iSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            ' Delete logs store the current FK01.gstrInpMan value as INPMAN, while other log kinds
            ' keep the header's stored INPMAN.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                iSQL.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "', ")
            Else
                iSQL.AppendLine(" UH.INPMAN, ")
            End If
            iSQL.AppendLine(" UH.CNTER ")
            iSQL.AppendLine("FROM ")
            ' Only the header for this company and data number is read. If none exists, the SELECT
            ' yields no rows and nothing is inserted.
            iSQL.AppendLine(" D11_URI_HD AS UH ")
            iSQL.AppendLine("WHERE ")
            iSQL.AppendLine(" UH.DATA_NO = " & PI_DataNo & " AND ")
            iSQL.AppendLine(" UH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' PrKeyErr is reported separately from LockErr, as a row with the same primary key
            ' having already been registered. Each message carries the data number and PI_MntYmd
            ' so the failing log row can be identified.
            Select Case m_Com01.RunSql(iSQL.ToString(), 0)
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & "(売上履歴データヘッダ　データNo[" & PI_DataNo & "]　更新日時[" & PI_MntYmd & "])"
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & "(売上履歴データヘッダ　データNo[" & PI_DataNo & "]　更新日時[" & PI_MntYmd & "])"
                    Exit Try
                Case Com01Def.Com01Err.Sucsess
                Case Else
                    PO_ErrMsg = "売上履歴データヘッダの追加に失敗しました。" & vbCrLf & "(売上履歴データヘッダ　データNo[" & PI_DataNo & "]　更新日時[" & PI_MntYmd & "])"
                    Exit Try
            End Select

            '成功
            Insert_DR11_URI_HD_LOG = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The exception text is followed by this method's type and name, and the result stays
            ' -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try

    End Function

    '---------------------------------------------------------------------------------------
    ' Method   : Function Insert_DR12_URI_BD_LOG_All
    ' Content  : 売上履歴データボディー追加処理(明細SEQ指定無し)
    ' Argument : PI_KaisyaCd  - I  : 会社コード
    ' Argument : PI_DataNo　  - I  : 売上データNo
    ' Argument : PI_LogKbn    - I  : Log区分
    ' Argument : PI_MntYmd    - I  : 更新日
    ' Argument : PO_ErrMsg    - O  : エラーメッセージ
    ' Return   : Integer      = 0 : 終了/ < 0 : Error
    '-----------------------------------------------------------------------------------------
    Public Function Insert_DR12_URI_BD_LOG_All(
        ByVal PI_KaisyaCd As String, _
        ByVal PI_DataNo As Integer, _
        ByVal PI_LogKbn As FKDef.genmLogKbn, _
        ByVal PI_MntYmd As String, _
        ByRef PO_ErrMsg As String _
        ) As Integer

        Dim wSQL As String
        Insert_DR12_URI_BD_LOG_All = -255

        Try
            PO_ErrMsg = ""

            ' Unlike the header log, this copies every body row of the data number in one
            ' statement, so there is no MEI_SEQ argument and the messages say all lines.
            wSQL = ""
            wSQL &= "INSERT INTO DR12_URI_BD_LOG ("
            wSQL &= " KAISYA_CD, "
            wSQL &= " DATA_NO, "
            wSQL &= " MEI_SEQ, "
            wSQL &= " LINE_NO, "
            wSQL &= " DENKU_CD, "
            wSQL &= " JDATA_NO, "
            wSQL &= " JYU_NO, "
            wSQL &= " JMEI_SEQ, "
            wSQL &= " SOUKO_CD, "
            wSQL &= " HIN_CD, "
            wSQL &= " HIN_NM1, "
            wSQL &= " KIKAKU, "
            wSQL &= " HIN_SYU_CD, "
            wSQL &= " KAZEI_CD, "
            wSQL &= " ZEIRIT, "
            wSQL &= " TANKA_FL, "
            wSQL &= " IRI_SUR, "
            wSQL &= " CASE_SUR, "
            wSQL &= " TANI_JUR, "
            wSQL &= " SUR, "
            wSQL &= " TANI_NM, "
            wSQL &= " JUR, "
            wSQL &= " TANKA, "
            wSQL &= " KIN, "
            wSQL &= " ZEIOFF, "
            wSQL &= " ZEI, "
            wSQL &= " IKKATUZEI, "
            wSQL &= " GENTANKA, "
            wSQL &= " GENKA, "
            wSQL &= " GEN_ZEIOFF, "
            wSQL &= " GEN_ZEI, "
            wSQL &= " GAI_TANKA, "
            wSQL &= " GAI_KIN, "
            wSQL &= " BIKOU, "
            wSQL &= " CHECK_MK, "
            wSQL &= " TRK_YMD, "
            wSQL &= " MNT_YMD, "
            wSQL &= " CHG_YMD, "
            wSQL &= " INPMAN, "
            wSQL &= " CNTER "
            wSQL &= ") "
            wSQL &= "SELECT "
            wSQL &= " UB.KAISYA_CD, "
            wSQL &= " UB.DATA_NO, "
            wSQL &= " UB.MEI_SEQ, "
            wSQL &= " UB.LINE_NO, "
            wSQL &= " UB.DENKU_CD, "
            wSQL &= " UB.JDATA_NO, "
            wSQL &= " UB.JYU_NO, "
            wSQL &= " UB.JMEI_SEQ, "
            wSQL &= " UB.SOUKO_CD, "
            wSQL &= " UB.HIN_CD, "
            wSQL &= " UB.HIN_NM1, "
            wSQL &= " UB.KIKAKU, "
            wSQL &= " UB.HIN_SYU_CD, "
            wSQL &= " UB.KAZEI_CD, "
            wSQL &= " UB.ZEIRIT, "
            wSQL &= " UB.TANKA_FL, "
            wSQL &= " UB.IRI_SUR, "
            wSQL &= " UB.CASE_SUR, "
            wSQL &= " UB.TANI_JUR, "
            wSQL &= " UB.SUR, "
            wSQL &= " UB.TANI_NM, "
            wSQL &= " UB.JUR, "
            wSQL &= " UB.TANKA, "
            wSQL &= " UB.KIN, "
            wSQL &= " UB.ZEIOFF, "
            wSQL &= " UB.ZEI, "
            wSQL &= " UB.IKKATUZEI, "
            wSQL &= " UB.GENTANKA, "
            wSQL &= " UB.GENKA, "
            wSQL &= " UB.GEN_ZEIOFF, "
            wSQL &= " UB.GEN_ZEI, "
            wSQL &= " UB.GAI_TANKA, "
            wSQL &= " UB.GAI_KIN, "
            wSQL &= " UB.BIKOU, "
            wSQL &= " UB.CHECK_MK, "
            wSQL &= " UB.TRK_YMD, "
            ' MNT_YMD and CHG_YMD take PI_MntYmd, and INPMAN follows the same Delete rule as the
            ' header log. Header and body log rows written with the same arguments therefore carry
            ' matching audit values.
            wSQL &= " '" & Replace(PI_MntYmd, "'", "''") & "', "
            wSQL &= " '" & Replace(PI_MntYmd, "'", "''") & "', "
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                wSQL &= " '" & Replace(FK01.gstrInpMan, "'", "''") & "', "
            Else
                wSQL &= " UB.INPMAN, "
            End If
            wSQL &= " UB.CNTER "
            wSQL &= "FROM "
            ' D12_URI_BD is read at run time, so this must run before Delete_D12_URI_BD for the
            ' same data number, or the log receives no body rows.
            wSQL &= " D12_URI_BD AS UB "
            wSQL &= "WHERE "
            wSQL &= " UB.DATA_NO = " & PI_DataNo & " AND "
            wSQL &= " UB.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' The error mapping matches the header log, with the line shown as all lines because
            ' the copy is not filtered by MEI_SEQ.
            Select Case m_Com01.RunSql(wSQL, 0)
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & "(売上履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & "(売上履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                    Exit Try
                Case Com01Def.Com01Err.Sucsess
                Case Else
                    PO_ErrMsg = "売上履歴データボディの追加に失敗しました。" & vbCrLf & "(売上履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                    Exit Try
            End Select

            '成功
            Insert_DR12_URI_BD_LOG_All = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' On an exception the message ends with this method's type and name, and -255 is
            ' returned.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try

    End Function

    '---------------------------------------------------------------------------------------
    ' Method   : Function Delete_D16_URI_KESI
    ' Content  :売上消込データ削除
    ' Argument : PI_KaisyaCd   - I  : 会社コード
    ' Argument : PI_UriDataNo　- I  : 売上データNo
    ' Argument : PI_UriMeiSeq  - I  : 売上明細SEQ
    ' Argument : PO_ErrMsg     - O  : エラーメッセージ
    ' Return   : Integer       = 0 : 終了/ < 0 : Errorr
    '-----------------------------------------------------------------------------------------
    Private Function Delete_D16_URI_KESI( _
        ByVal PI_KaisyaCd As String, _
        ByVal PI_UriDataNo As Integer, _
        ByRef PO_ErrMsg As String, _
        Optional ByVal PI_UriMeiSeq As Integer = -1 _
        ) As Integer

        ' Follows the same pattern as Delete_D12_URI_BD, applied to D16_URI_KESI and keyed by the
        ' sales data number. The method is Private, so only code in CLS_D11_Uri can call it.
        Dim wSQL As String

        Delete_D16_URI_KESI = -255

        Try
            PO_ErrMsg = ""

            wSQL = ""
            wSQL &= "DELETE FROM D16_URI_KESI "
            wSQL &= "WHERE "
            wSQL &= " DATA_NO = " & PI_UriDataNo & " AND "
            ' -1 again means no line filter, so every D16_URI_KESI row of the sales data number is
            ' removed.
            If PI_UriMeiSeq <> -1 Then
                wSQL &= " MEI_SEQ = " & PI_UriMeiSeq & " AND "
            End If
            wSQL &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' Only LockErr gets its own wording; any other value besides Sucsess is reported as a
            ' failed update, with the same line-or-all suffix as the filter.
            Select Case m_Com01.RunSql(wSQL, 0)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    If PI_UriMeiSeq <> -1 Then
                        PO_ErrMsg &= vbCrLf & "(売上消込データ　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[" & PI_UriMeiSeq & "])"
                    Else
                        PO_ErrMsg &= vbCrLf & "(売上消込データ　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[全て])"
                    End If
                    Exit Try
                Case Com01Def.Com01Err.Sucsess
                Case Else
                    PO_ErrMsg = "売上消込データの更新に失敗しました。"
                    If PI_UriMeiSeq <> -1 Then
                        PO_ErrMsg &= vbCrLf & "(売上消込データ　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[" & PI_UriMeiSeq & "])"
                    Else
                        PO_ErrMsg &= vbCrLf & "(売上消込データ　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[全て])"
                    End If
                    Exit Try
            End Select

            '成功
            Delete_D16_URI_KESI = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The caught exception is reported with this method's type and name, and the result
            ' stays -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try

    End Function

    '---------------------------------------------------------------------------------------
    ' Method   : Function Insert_R11_URINYUKN
    ' Content  : 得意先売上入金累計登録
    ' Argument : PI_KaisyaCd  - I  : 会社コード
    ' Argument : PI_DataNo    - I  : 売上データNo
    ' Argument : PI_MntYmd    - I  : 更新日付
    ' Argument : PO_ErrMsg    - O  : エラーメッセージ
    ' Return   : Integer      = 0 : 終了/ < 0 : Error
    '-----------------------------------------------------------------------------------------
    Private Function Insert_R11_URINYUKN( _
        ByVal PI_KaisyaCd As String, _
        ByVal PI_DataNo As Integer, _
        ByVal PI_MntYmd As String, _
        ByRef PO_ErrMsg As String _
        ) As Integer

        Dim wSQL As String
        Insert_R11_URINYUKN = -255

        Try
            PO_ErrMsg = ""

            ' Builds one R11_URINYUKN row per distinct combination of body DENKU_CD, KAZEI_CD and
            ' ZEIRIT for the data number. The header columns in the GROUP BY hold one value per
            ' data number, so they do not split the groups further.
            wSQL = ""
            wSQL &= "INSERT INTO R11_URINYUKN ("
            wSQL &= " KAISYA_CD, "
            wSQL &= " SEQSK_CD, "
            wSQL &= " TOKSK_CD, "
            wSQL &= " SETL_YMD, "
            wSQL &= " MON_SIMYMD, "
            wSQL &= " DEN_YMD, "
            wSQL &= " JIGYOU_CD, "
            wSQL &= " DEN_BNR_CD, "
            wSQL &= " DATA_NO, "
            wSQL &= " DENKU_CD, "
            wSQL &= " KAZEI_CD, "
            wSQL &= " ZEIRIT, "
            wSQL &= " ZEIOFF, "
            wSQL &= " ZEI, "
            wSQL &= " IKKATUZEI, "
            wSQL &= " KEIJO_FL, "
            wSQL &= " TRK_YMD, "
            wSQL &= " MNT_YMD, "
            wSQL &= " INPMAN "
            wSQL &= ") "
            wSQL &= "SELECT "
            wSQL &= " UH.KAISYA_CD, "
            wSQL &= " UH.SEQSK_CD, "
            wSQL &= " UH.TOKSK_CD, "
            wSQL &= " UH.SETL_YMD, "
            wSQL &= " UH.MON_SIMYMD, "
            wSQL &= " UH.DEN_YMD, "
            wSQL &= " UH.JIGYOU_CD, "
            ' DEN_BNR_CD is derived from the first character of the body's DENKU_CD rather than
            ' read from a column.
            wSQL &= " LEFT(UB.DENKU_CD, 1) AS DEN_BNR_CD, "
            wSQL &= " UH.DATA_NO, "
            wSQL &= " UB.DENKU_CD, "
            wSQL &= " UB.KAZEI_CD, "
            wSQL &= " UB.ZEIRIT, "
            ' Each tax amount is summed over the grouped lines and multiplied by the URIK_FUGO
            ' that C06_DENKU holds for that DENKU_CD. For example, two lines in one group with
            ' ZEIOFF 1000 and 500 and a URIK_FUGO of -1 post ZEIOFF -1500; with URIK_FUGO 1 they
            ' post 1500.
            wSQL &= " (SUM(UB.ZEIOFF) * DK.URIK_FUGO) AS ZEIOFF, "
            wSQL &= " (SUM(UB.ZEI) * DK.URIK_FUGO) AS ZEI, "
            wSQL &= " (SUM(UB.IKKATUZEI) * DK.URIK_FUGO) AS IKKATUZEI, "
            wSQL &= " UH.KEIJO_FL, "
            ' TRK_YMD and MNT_YMD both take PI_MntYmd, and INPMAN takes FK01.gstrInpMan. The
            ' totals row is stamped with this call's values, not the sales header's.
            wSQL &= " '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, "
            wSQL &= " '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, "
            wSQL &= " '" & Replace(FK01.gstrInpMan, "'", "''") & "' AS INPMAN "
            wSQL &= "FROM "
            wSQL &= " D11_URI_HD AS UH "
            wSQL &= " INNER JOIN D12_URI_BD AS UB ON "
            wSQL &= "  (UH.KAISYA_CD = UB.KAISYA_CD AND "
            wSQL &= "   UH.DATA_NO = UB.DATA_NO) "
            ' The inner join drops any body line whose DENKU_CD has no C06_DENKU row for the
            ' company. The filter on URIK_FUGO <> 0 drops lines whose code has a zero factor, so
            ' neither kind of line adds to the totals.
            wSQL &= " INNER JOIN C06_DENKU AS DK ON "
            wSQL &= "  (UB.KAISYA_CD = DK.KAISYA_CD AND "
            wSQL &= "   UB.DENKU_CD = DK.DENKU_CD) "
            wSQL &= "WHERE "
            wSQL &= " DK.URIK_FUGO <> 0 AND "
            ' Reading D11/D12 live means the totals reflect the rows present when this runs. If no
            ' line survives the join and filter, no R11_URINYUKN row is written.
            wSQL &= " UH.DATA_NO = " & PI_DataNo & " AND "
            wSQL &= " UH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "
            wSQL &= "GROUP BY "
            wSQL &= " UH.KAISYA_CD, "
            wSQL &= " UH.SEQSK_CD, "
            wSQL &= " UH.TOKSK_CD, "
            wSQL &= " UH.SETL_YMD, "
            wSQL &= " UH.MON_SIMYMD, "
            wSQL &= " UH.DEN_YMD, "
            wSQL &= " UH.JIGYOU_CD, "
            wSQL &= " UH.DATA_NO, "
            wSQL &= " UB.DENKU_CD, "
            wSQL &= " UB.KAZEI_CD, "
            wSQL &= " UB.ZEIRIT, "
            ' URIK_FUGO must stay in the GROUP BY because it is used outside the SUM. It comes
            ' from the single C06_DENKU row joined for each DENKU_CD, so it does not split groups.
            wSQL &= " DK.URIK_FUGO, "
            wSQL &= " UH.KEIJO_FL "

            ' PrKeyErr means a totals row with the same key already exists. The message names only
            ' the data number, which every group written by this call shares.
            Select Case m_Com01.RunSql(wSQL, 0)
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & "(得意先売上入金累計　売上データNo[" & PI_DataNo & "])"
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & "(得意先売上入金累計　売上データNo[" & PI_DataNo & "])"
                    Exit Try
                Case Com01Def.Com01Err.Sucsess
                Case Else
                    PO_ErrMsg = "得意先売上入金累計の追加に失敗しました。" & vbCrLf & "(得意先売上入金累計　売上データNo[" & PI_DataNo & "])"
                    Exit Try
            End Select

            '成功
            Insert_R11_URINYUKN = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The exception text is followed by this method's type and name, and the result stays
            ' -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try

    End Function

End Class
