Option Strict On
Option Explicit On

Imports System.Text
Imports FarPoint.Win.Spread

Partial Public Class CLS_D06_Jyu
    Const C_CLASS_NAME As String = "CLS_D06_Jyu"

    ''' <summary>
    ''' Database access object supplied by the constructor; every read in this class runs its SQL
    ''' through its ExecuteAdapter method, which fills a DataSet.
    ''' </summary>
    Private m_Com01 As Com01

    ''' <summary>
    ''' Search conditions that MakeSqlRead turns into the WHERE clause and, through OrderBy, into
    ''' the ORDER BY clause. Callers set it before GetDenpyoLst, but GetOneDenpyo resets it and
    ''' leaves only its slip-number range behind.
    ''' </summary>
    Public m_Joken As gtypSearch


    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        ' A missing access object is rejected here by throwing, so later methods can use m_Com01
        ' without checking for Nothing.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_D06_Jyu初期化エラー  PI_Com01がNothingです")
        Else
            m_Com01 = PI_Com01
        End If

        '検索情報初期化
        m_Joken.Initialize()

    End Sub

#Region "スタティック読込関数"
    ''' <summary>
    ''' 受注データ(１伝票分)を読み込む
    ''' </summary>
    ''' <param name="PI_DataNo">伝票番号</param>
    ''' <param name="PO_Struct">受注情報取得バッファ</param>
    ''' <returns>0:正常, 15:該当なし, <0:Error</returns>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer _
                           , ByRef PO_Struct As gtypJyuHd _
                           , ByRef PO_ErrMsg As String _
                           , Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        ' -255 is the result of every path that leaves the Try early with no other code set,
        ' including caught exceptions.
        GetOneDenpyo = -255

        Dim Com01_Err As Com01Def.Com01Err
        Dim strSQL As String

        Dim ds_Jyu As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' Clears any conditions left by the caller so that only this slip number filters the
            ' query; afterwards m_Joken still holds this narrowed search.
            With m_Joken
                .Initialize()

                ' Setting both ends to the same number gives JDATA_NO >= n AND JDATA_NO <= n in
                ' MakeSqlRead. A value of 0 adds neither bound, so 0 is not a usable slip number
                ' here.
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With

            ' With PI_GetHdOnly the query has no body join, so each row carries header columns
            ' only.
            strSQL = MakeSqlRead(PI_GetHdOnly)

            ds_Jyu = New DataSet
            ' ExecuteAdapter fills ds_Jyu; its result code decides between success, "no data" and
            ' failure below.
            Com01_Err = m_Com01.ExecuteAdapter(strSQL, ds_Jyu, "")

            If Com01_Err <> Com01Def.Com01Err.Suc Then
                ' The Inv code is reported as 15 (no matching data) with an empty message; any
                ' other failure keeps -255 and sets a message.
                If Com01_Err = Com01Def.Com01Err.Inv Then
                    GetOneDenpyo = 15
                Else
                    PO_ErrMsg = "受注データの読み込みに失敗しました。"
                End If

                ' Exit Try jumps straight to Finally, so the DataSet is still disposed on this
                ' path.
                Exit Try
            End If

            'データ件数取得
            If ReadOther_SumData(ds_Jyu.Tables(0), ds_Jyu, PO_ErrMsg) < 0 Then Exit Try

            ' The query puts header and body columns on every row, so any row holds the header;
            ' rows come ordered by slip number and then by line number unless m_Joken.OrderBy says
            ' otherwise.
            With ds_Jyu.Tables(0)

                Dim rowTemp As DataRow

                ' Rows(0) is read without a count check, so success here depends on the query
                ' returning at least one row.
                rowTemp = .Rows(0)
                SetToStructHd(rowTemp, PO_Struct)

                ' In header-only mode the remaining rows are ignored and PO_Struct gets only
                ' header values.
                If Not PI_GetHdOnly Then

                    ' Each joined row contributes one body line to the same structure, so a slip
                    ' with three lines calls SetToStructBd three times.
                    For ii As Integer = 0 To .Rows.Count - 1
                        rowTemp = .Rows(ii)
                        ' A nonzero result from SetToStructBd stops the read and leaves -255, with
                        ' PO_ErrMsg as SetToStructBd left it.
                        If SetToStructBd(ds_Jyu, rowTemp, PO_Struct, PO_ErrMsg) <> 0 Then Exit Try
                    Next
                End If
            End With

            ' Reached only after the header and, when requested, every body row have been copied.
            GetOneDenpyo = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the frame where it is created, so the message adds
            ' this class and method name to the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            Try
                ' Disposal is wrapped in its own Try so an error while cleaning up cannot replace
                ' the result code or the message set above.
                If ds_Jyu IsNot Nothing Then
                    ds_Jyu.Dispose()
                    ds_Jyu = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

    End Function

    ''' <summary>
    ''' 受注データ(複数)を読み込む
    ''' </summary>
    ''' <param name="PO_DataList">受注情報取得List</param>
    ''' <returns>0:正常, 15:該当なし, <0:Error</returns>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypJyuHd) _
                           , ByRef PO_ErrMsg As String _
                           , Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        ' Same result codes as GetOneDenpyo: 0 on success, 15 when ExecuteAdapter reports Inv,
        ' -255 otherwise.
        GetDenpyoLst = -255

        Dim Com01_Err As Com01Def.Com01Err
        Dim strSQL As String

        Dim ds_Jyu As DataSet = Nothing
        Dim stTemp As New gtypJyuHd

        Try
            PO_ErrMsg = ""
            ' The list must be created by the caller; it is cleared and refilled, not replaced.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "受注データを設定するリストがNothingです"
                Exit Try
            End If

            PO_DataList.Clear()

            ' Unlike GetOneDenpyo, m_Joken is used as the caller set it, so the rows returned
            ' follow whatever search conditions were filled in beforehand.
            strSQL = MakeSqlRead(PI_GetHdOnly)

            ds_Jyu = New DataSet
            ' Every matching slip comes back in one result set, header columns repeated on each
            ' body row.
            Com01_Err = m_Com01.ExecuteAdapter(strSQL, ds_Jyu, "")

            ' Error handling mirrors GetOneDenpyo; on Inv the list stays empty and 15 is returned.
            If Com01_Err <> Com01Def.Com01Err.Suc Then
                If Com01_Err = Com01Def.Com01Err.Inv Then
                    GetDenpyoLst = 15
                Else
                    PO_ErrMsg = "受注データの読み込みに失敗しました。"
                End If

                Exit Try
            End If

            'データ件数取得
            If ReadOther_SumData(ds_Jyu.Tables(0), ds_Jyu, PO_ErrMsg) < 0 Then Exit Try

            With ds_Jyu.Tables(0)

                Dim rowTemp As DataRow

                rowTemp = .Rows(0)
                ' The first row's header primes stTemp, so the loop's first iteration sees the
                ' same JDATA_NO and adds body lines without pushing an entry.
                SetToStructHd(rowTemp, stTemp)

                ' Rows are grouped by runs of equal JDATA_NO. For rows with JDATA_NO 5, 5, 7: rows
                ' 0 and 1 add lines to slip 5; at row 2 the number changes, so slip 5 is added to
                ' the list, slip 7's header is loaded and gets the row's line; after the loop slip
                ' 7 is added, giving two entries.
                For ii As Integer = 0 To .Rows.Count - 1

                    ' Grouping depends on rows of one slip being next to each other. The default
                    ' order keeps them together; a custom OrderBy that interleaves slips yields
                    ' one list entry per run, not per slip.
                    If CInt(.Rows(ii).Item("JDATA_NO")) <> stTemp.JDATA_NO Then
                        PO_DataList.Add(stTemp)
                        rowTemp = .Rows(ii)
                        SetToStructHd(rowTemp, stTemp)
                    End If

                    ' In header-only mode each header is still loaded on a number change, so the
                    ' list gets one entry per run of rows without body lines.
                    If Not PI_GetHdOnly Then

                        rowTemp = .Rows(ii)
                        ' A failure part-way leaves the entries added so far in the list, but the
                        ' result stays -255.
                        If SetToStructBd(ds_Jyu, rowTemp, stTemp, PO_ErrMsg) <> 0 Then Exit Try

                    End If

                Next

                ' The last slip is never followed by a number change, so it is added here once the
                ' loop ends.
                PO_DataList.Add(stTemp)

            End With

            GetDenpyoLst = 0

        Catch ex As Exception
            ' Same message layout as in GetOneDenpyo, naming this method instead.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            Try
                If ds_Jyu IsNot Nothing Then
                    ds_Jyu.Dispose()
                    ds_Jyu = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

    End Function

#End Region

#Region "SQL文作成"
    ''' <summary>
    ''' データ読込用SQL文字列を作成
    ''' </summary>
    Private Function MakeSqlRead(Optional ByVal PI_GetHdOnly As Boolean = False) As String

        ' One builder first collects the WHERE conditions, is emptied, and is then reused for the
        ' full statement, which takes in those conditions.
        Dim pstrSql As New StringBuilder
        pstrSql.Length = 0

        Dim strJyoken As String

#Region "WHERE文作成"

        ' Each optional condition ends in AND, and the company-code condition that always closes
        ' the chain has none, so any mix of filters forms a valid WHERE clause. Zero numbers,
        ' empty strings and an ImportFl of -1 mean "no filter".
        With m_Joken

            '伝票№
            If .DataNo_Fr <> 0 Then
                pstrSql.AppendLine(" JH.JDATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            If .DataNo_To <> 0 Then
                pstrSql.AppendLine(" JH.JDATA_NO <= " & .DataNo_To & " AND ")
            End If

            '受注№
            If Not (.JyuNo_Fr = "") Then
                ' The order number is trimmed and padded to 9 characters with leading spaces so
                ' range bounds compare right-aligned: "99" becomes seven spaces plus 99 and sorts
                ' below "123", which becomes six spaces plus 123.
                pstrSql.AppendLine(" JH.JYU_NO >= '" & Com06_ForSql(.JyuNo_Fr.Trim.PadLeft(9), False) & "' AND ")
            End If
            If Not (.JyuNo_To = "") Then
                pstrSql.AppendLine(" JH.JYU_NO <= '" & Com06_ForSql(.JyuNo_To.Trim.PadLeft(9), False) & "' AND ")
            End If

            '得意先集計コード
            If Not (.SeqskCd = "") Then
                pstrSql.AppendLine(" TK.SEQSK_CD = '" & Com06_ForSql(.SeqskCd, False) & "' AND ")
            End If

            '得意先コード
            If Not (.TokskCd = "") Then
                pstrSql.AppendLine(" JH.TOKSK_CD = '" & Com06_ForSql(.TokskCd, False) & "' AND ")
            End If

            '担当者コード
            If Not (.TanCd = "") Then
                pstrSql.AppendLine(" JH.TAN_CD = '" & Com06_ForSql(.TanCd, False) & "' AND ")
            End If

            '伝票日付
            If Not (.DenYmd_Fr = "") Then
                pstrSql.AppendLine(" JH.DEN_YMD >= '" & Com06_ForSql(.DenYmd_Fr, False) & "' AND ")
            End If

            If Not (.DenYmd_To = "") Then
                pstrSql.AppendLine(" JH.DEN_YMD <= '" & Com06_ForSql(.DenYmd_To, False) & "' AND ")
            End If

            '得意先伝No.
            If Not (.TokskTno = "") Then
                pstrSql.AppendLine(" JH.TOKSK_TNO = '" & Com06_ForSql(.TokskTno, False) & "' AND ")
            End If

            ' -1 is the "any value" marker for the import flag; any other value, 0 included,
            ' becomes an equality test.
            If .ImportFl <> -1 Then pstrSql.AppendLine(" JH.IMPORT_FL = " & .ImportFl & " AND ")

            '登録日付
            If Not (.Trk_Ymd_Fr = "") Then
                pstrSql.AppendLine(" JH.TRK_YMD >= '" & Com06_ForSql(.Trk_Ymd_Fr, False) & "' AND ")
            End If
            If Not (.Trk_Ymd_To = "") Then
                pstrSql.AppendLine(" JH.TRK_YMD <= '" & Com06_ForSql(.Trk_Ymd_To, False) & "' AND ")
            End If

            'Inpmanコード
            If Not (.Inpman = "") Then
                pstrSql.AppendLine(" JH.INPMAN = '" & Com06_ForSql(.Inpman, False) & "' AND ")
            End If

            ' Every query is limited to the current company code in gstrKaiCd, and each join below
            ' repeats the same company condition.
            pstrSql.AppendLine(" JH.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' The conditions are saved as text here so the builder can be emptied and the SELECT
            ' written from the start.
            strJyoken = pstrSql.ToString
            pstrSql.Length = 0
        End With

#End Region

        pstrSql.AppendLine("SELECT ")

        pstrSql.AppendLine(" JH.KAISYA_CD, ")
        pstrSql.AppendLine(" JH.JDATA_NO, ")
        pstrSql.AppendLine(" JH.JYU_NO, ")
        pstrSql.AppendLine(" JH.MDATA_NO, ")
        pstrSql.AppendLine(" JH.MIT_NO, ")
        pstrSql.AppendLine(" JH.APPROVAL_FL, ")
        pstrSql.AppendLine(" JH.APPROVER_CD, ")
        pstrSql.AppendLine(" JH.APPROVAL_YMD, ")
        pstrSql.AppendLine(" JH.SETL_YMD, ")
        pstrSql.AppendLine(" JH.DEN_YMD, ")
        pstrSql.AppendLine(" JH.NOUKI_YMD, ")
        pstrSql.AppendLine(" JH.TIKU_CD, ")
        pstrSql.AppendLine(" JH.TOKSK_TNO, ")
        pstrSql.AppendLine(" JH.TOKSK_CD, ")
        pstrSql.AppendLine(" JH.TOKSK_NM1, ")
        pstrSql.AppendLine(" JH.TOKSK_NM2, ")
        pstrSql.AppendLine(" JH.GOTANTOU, ")
        pstrSql.AppendLine(" JH.GENKAKE_FL, ")
        pstrSql.AppendLine(" JH.TAX_PROC_FL, ")
        pstrSql.AppendLine(" JH.TAN_CD, ")
        pstrSql.AppendLine(" JH.BUKA_CD, ")
        pstrSql.AppendLine(" JH.JIGYOU_CD, ")
        pstrSql.AppendLine(" JH.PROJ_CD, ")
        pstrSql.AppendLine(" JH.KENMEI, ")
        pstrSql.AppendLine(" JH.NOUNYU_CD, ")
        pstrSql.AppendLine(" JH.NOUNYU_NM1, ")
        pstrSql.AppendLine(" JH.NOUNYU_NM2, ")
        pstrSql.AppendLine(" JH.POST_NO, ")
        pstrSql.AppendLine(" JH.ADR1, ")
        pstrSql.AppendLine(" JH.ADR2, ")
        pstrSql.AppendLine(" JH.ADR3, ")
        pstrSql.AppendLine(" JH.ADR4, ")
        pstrSql.AppendLine(" JH.TELNO, ")
        pstrSql.AppendLine(" JH.FAXNO, ")
        pstrSql.AppendLine(" JH.NOUNYU_GOTANTOU, ")
        pstrSql.AppendLine(" JH.BUSYO_CD, ")
        pstrSql.AppendLine(" JH.BUSYO_NM, ")
        pstrSql.AppendLine(" JH.TEKI_CD, ")
        pstrSql.AppendLine(" JH.TEKI_NM1, ")
        pstrSql.AppendLine(" JH.TEKI_NM2, ")
        pstrSql.AppendLine(" JH.TUKA_CD, ")
        pstrSql.AppendLine(" JH.RATE, ")

        pstrSql.AppendLine(" JH.SHIP_VIA, ")
        pstrSql.AppendLine(" JH.VESSEL_NAME_TITLE, ")
        pstrSql.AppendLine(" JH.VESSEL_NAME, ")

        pstrSql.AppendLine(" JH.MEMO, ")
        pstrSql.AppendLine(" JH.CHECK_FL, ")
        pstrSql.AppendLine(" JH.DENHA_FL, ")
        pstrSql.AppendLine(" JH.ORD_CONF_FL, ")
        pstrSql.AppendLine(" JH.PROF_INV_FL, ")
        pstrSql.AppendLine(" JH.IMPORT_FL, ")
        pstrSql.AppendLine(" JH.TRK_YMD, ")
        pstrSql.AppendLine(" JH.MNT_YMD, ")
        pstrSql.AppendLine(" JH.CHG_YMD, ")
        pstrSql.AppendLine(" JH.INPMAN, ")
        pstrSql.AppendLine(" JH.CNTER, ")

        ' Body columns and their lookups are added only when body lines are wanted, and the
        ' matching joins are added under the same flag further down.
        If Not PI_GetHdOnly Then

            pstrSql.AppendLine(" JB.JMEI_SEQ, ")
            pstrSql.AppendLine(" JB.LINE_NO, ")
            ' Body columns that share a name with a header column get a Bd_ prefix, so the DataRow
            ' keeps both values under distinct names.
            pstrSql.AppendLine(" JB.MDATA_NO AS Bd_MDATA_NO, ")
            pstrSql.AppendLine(" JB.MIT_NO AS Bd_MIT_NO, ")
            pstrSql.AppendLine(" JB.DENKU_CD, ")
            pstrSql.AppendLine(" JB.SYUKKA_FL, ")
            pstrSql.AppendLine(" JB.SOUKO_CD, ")
            pstrSql.AppendLine(" JB.HIN_CD, ")
            pstrSql.AppendLine(" JB.HIN_NM1, ")
            pstrSql.AppendLine(" JB.KIKAKU, ")
            pstrSql.AppendLine(" JB.HIN_SYU_CD, ")
            pstrSql.AppendLine(" JB.KAZEI_CD, ")
            pstrSql.AppendLine(" JB.ZEIRIT, ")
            pstrSql.AppendLine(" JB.TANKA_FL, ")
            pstrSql.AppendLine(" JB.IRI_SUR, ")
            pstrSql.AppendLine(" JB.CASE_SUR, ")
            pstrSql.AppendLine(" JB.TANI_JUR, ")
            pstrSql.AppendLine(" JB.SUR, ")
            pstrSql.AppendLine(" JB.TANI_NM, ")
            pstrSql.AppendLine(" JB.JUR, ")
            pstrSql.AppendLine(" JB.TANKA, ")
            pstrSql.AppendLine(" JB.KIN, ")
            pstrSql.AppendLine(" JB.ZEIOFF, ")
            pstrSql.AppendLine(" JB.ZEI, ")
            pstrSql.AppendLine(" JB.IKKATUZEI, ")
            pstrSql.AppendLine(" JB.GENTANKA, ")
            pstrSql.AppendLine(" JB.GENKA, ")
            pstrSql.AppendLine(" JB.GEN_ZEIOFF, ")
            pstrSql.AppendLine(" JB.GEN_ZEI, ")
            pstrSql.AppendLine(" JB.NOUKI_YMD AS Bd_NOUKI_YMD, ")
            pstrSql.AppendLine(" JB.GAI_TANKA, ")
            pstrSql.AppendLine(" JB.GAI_KIN, ")
            pstrSql.AppendLine(" JB.BIKOU, ")

            pstrSql.AppendLine(" JB.B_MIT_NO, ")
            pstrSql.AppendLine(" JB.B_RECORD_NO, ")
            pstrSql.AppendLine(" JB.B_KIBOU_NOUKI_YMD, ")
            pstrSql.AppendLine(" JB.B_MIT_YMD, ")
            pstrSql.AppendLine(" JB.B_HTU_YMD, ")
            pstrSql.AppendLine(" JB.B_USER_NAME, ")
            pstrSql.AppendLine(" JB.B_USER_MAIL, ")

            pstrSql.AppendLine(" JB.CHECK_MK, ")

            pstrSql.AppendLine(" JB.TRK_YMD AS Bd_TRK_YMD, ")
            pstrSql.AppendLine(" JB.MNT_YMD AS Bd_MNT_YMD, ")
            pstrSql.AppendLine(" JB.CHG_YMD AS Bd_CHG_YMD, ")
            pstrSql.AppendLine(" JB.INPMAN AS Bd_INPMAN, ")
            pstrSql.AppendLine(" JB.CNTER AS Bd_CNTER, ")

            ' ISNULL turns a LEFT JOIN with no matching master row into an empty string or zero,
            ' so readers of these columns do not get DBNull.
            pstrSql.AppendLine(" ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ")
            pstrSql.AppendLine(" ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, ")
            pstrSql.AppendLine(" ISNULL(SK.JIGYOU_CD, '') AS Sou_JIGYOU_CD, ")
            pstrSql.AppendLine(" ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            pstrSql.AppendLine(" ISNULL(HS.HIN_SYU_BNR, '') AS HIN_SYU_BNR, ")
            pstrSql.AppendLine(" ISNULL(KH.KAZEI_RM, '') AS KAZEI_RM, ")

            pstrSql.AppendLine(" ISNULL(HN.TUKA_CD, '') AS Hin_TUKA_CD, ")
            pstrSql.AppendLine(" ISNULL(HN.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")
            pstrSql.AppendLine(" ISNULL(HN.KAZEI_URICD, '') AS Hin_KAZEI_URICD, ")
            pstrSql.AppendLine(" ISNULL(HN.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ")
            pstrSql.AppendLine(" ISNULL(HN.HGEN_TNK_NUKI, 0) AS Hin_HGEN_TNK_NUKI, ")
            pstrSql.AppendLine(" ISNULL(HN.LEAD_TIME, 0) AS Hin_LEAD_TIME, ")
            pstrSql.AppendLine(" ISNULL(HN.TANI_JUR, 0) AS Hin_TANI_JUR, ")
            pstrSql.AppendLine(" ISNULL(HN.HIRI_SUR, 0) AS Hin_HIRI_SUR, ")
            pstrSql.AppendLine(" ISNULL(HN.ZAIKO_YOUHI, " & CStr(0) & ") AS Hin_ZAIKO_YOUHI, ")
            pstrSql.AppendLine(" ISNULL(HN.GENKA_HOU, " & CStr(0) & ") AS Hin_GENKA_HOU, ")
            pstrSql.AppendLine(" ISNULL(HN.YOTEI_SUR_YOUHI, " & CStr(0) & ") AS Hin_YOTEI_SUR_YOUHI, ")
            pstrSql.AppendLine(" ISNULL(HN.YOTEI_SUR, 0) AS Hin_YOTEI_SUR, ")
        End If

        ' -1 marks that the header has no matching estimate row, unlike a real counter value read
        ' from D01_MIT_HD.
        pstrSql.AppendLine(" ISNULL(MH.CNTER, -1) AS CNTER_Mit, ")


        pstrSql.AppendLine(" ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")


        pstrSql.AppendLine(" ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, ")
        pstrSql.AppendLine(" ISNULL(TK.KNG_HSU_FL, " & CStr(0) & ") AS KNG_HSU_FL, ")
        pstrSql.AppendLine(" ISNULL(TK.TAX_HSU_FL, " & CStr(0) & ") AS TAX_HSU_FL, ")
        ' As with CNTER_Mit, -1 marks a customer code with no row in M32_TOKSK.
        pstrSql.AppendLine(" ISNULL(TK.CNTER, -1) AS CNTER_Tok, ")

        ' Number of order headers that share this header's MDATA_NO, taken from the grouped
        ' subquery joined below; a header with no match gets 0.
        pstrSql.AppendLine(" ISNULL(D06_G.RelayCnt_as_MDATA_NO, 0) AS RelayCnt_as_MDATA_NO, ")

        pstrSql.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
        pstrSql.AppendLine(" ISNULL(TN2.TAN_NM, '') AS APPROVER_NM,  ")
        pstrSql.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
        ' The last column in the list has no trailing comma, so the statement still parses whether
        ' or not the body columns were added.
        pstrSql.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

        pstrSql.AppendLine("FROM ")

        ' The order header table is the driving table; every other table is joined with LEFT JOIN,
        ' so a header is returned even when its lookups are missing.
        pstrSql.AppendLine(" D06_JYU_HD AS JH ")

        If Not PI_GetHdOnly Then

            ' LEFT JOIN keeps a header with no body lines as one row whose body columns are NULL.
            pstrSql.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            pstrSql.AppendLine("   JB.JDATA_NO = JH.JDATA_NO AND ")
            pstrSql.AppendLine("   JB.KAISYA_CD  = '" & gstrKaiCd & "' ")

            pstrSql.AppendLine(" LEFT JOIN C06_DENKU AS DK ON ")
            pstrSql.AppendLine("   DK.DENKU_CD = JB.DENKU_CD AND ")
            pstrSql.AppendLine("   DK.KAISYA_CD  = '" & gstrKaiCd & "' ")

            pstrSql.AppendLine(" LEFT JOIN M50_SOUKO AS SK ON ")
            pstrSql.AppendLine("   SK.SOUKO_CD = JB.SOUKO_CD AND ")
            pstrSql.AppendLine("   SK.KAISYA_CD  = '" & gstrKaiCd & "' ")

            pstrSql.AppendLine(" LEFT JOIN M62_HIN_SYU AS HS ON ")
            pstrSql.AppendLine("   HS.HIN_SYU_CD = JB.HIN_SYU_CD AND ")
            pstrSql.AppendLine("   HS.KAISYA_CD  = '" & gstrKaiCd & "' ")

            pstrSql.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KH ON ")
            pstrSql.AppendLine("  (JB.KAZEI_CD = KH.KAZEI) ")

            pstrSql.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
            pstrSql.AppendLine("   HN.HIN_CD = JB.HIN_CD AND ")
            pstrSql.AppendLine("   HN.KAISYA_CD  = '" & gstrKaiCd & "' ")
        End If

        pstrSql.AppendLine(" LEFT JOIN D01_MIT_HD AS MH ON ")
        pstrSql.AppendLine("   MH.MDATA_NO = JH.MDATA_NO AND ")
        pstrSql.AppendLine("   MH.KAISYA_CD  = '" & gstrKaiCd & "' ")

        pstrSql.AppendLine(" LEFT JOIN M27_TIKU AS TI ON ")
        pstrSql.AppendLine("   TI.TIKU_CD = JH.TIKU_CD AND ")
        pstrSql.AppendLine("   TI.KAISYA_CD  = '" & gstrKaiCd & "' ")


        pstrSql.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
        pstrSql.AppendLine("   TK.TOKSK_CD = JH.TOKSK_CD AND ")
        pstrSql.AppendLine("   TK.KAISYA_CD  = '" & gstrKaiCd & "' ")


        ' Derived table counting headers per MDATA_NO for the current company.
        pstrSql.AppendLine(" LEFT JOIN ")
        pstrSql.AppendLine("  (")

        pstrSql.AppendLine()
        pstrSql.AppendLine("--- 受注ヘッダ_集計 ")
        pstrSql.AppendLine("SELECT ")
        pstrSql.AppendLine(" D06.KAISYA_CD, D06.MDATA_NO, ")
        pstrSql.AppendLine(" COUNT(D06.JDATA_NO) AS RelayCnt_as_MDATA_NO ")
        pstrSql.AppendLine("FROM ")
        pstrSql.AppendLine(" D06_JYU_HD AS D06 ")
        pstrSql.AppendLine("WHERE ")
        ' Headers with MDATA_NO 0 are left out of the count, so they fall back to a count of 0
        ' through ISNULL above.
        pstrSql.AppendLine(" D06.MDATA_NO <> 0 AND ")
        pstrSql.AppendLine(" D06.KAISYA_CD = '" & gstrKaiCd & "' ")
        pstrSql.AppendLine("GROUP BY ")
        pstrSql.AppendLine(" D06.KAISYA_CD, D06.MDATA_NO ")

        pstrSql.AppendLine()
        ' Grouping by company and MDATA_NO gives at most one derived row per MDATA_NO, so this
        ' join does not repeat header rows.
        pstrSql.AppendLine("  ) AS D06_G ON ")
        pstrSql.AppendLine("   D06_G.MDATA_NO = JH.MDATA_NO AND ")
        pstrSql.AppendLine("   D06_G.KAISYA_CD  = '" & gstrKaiCd & "' ")

        pstrSql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
        pstrSql.AppendLine("   TN.TAN_CD = JH.TAN_CD AND ")
        pstrSql.AppendLine("   TN.KAISYA_CD  = '" & gstrKaiCd & "' ")


        ' M29_TANTO is joined three times under separate aliases: for the person in charge, the
        ' approver and the entry user.
        pstrSql.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
        pstrSql.AppendLine("   TN2.TAN_CD = JH.APPROVER_CD AND ")
        pstrSql.AppendLine("   TN2.KAISYA_CD  = '" & gstrKaiCd & "' ")


        pstrSql.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        pstrSql.AppendLine("   JG.JIGYOU_CD = JH.JIGYOU_CD AND ")
        pstrSql.AppendLine("   JG.KAISYA_CD  = '" & gstrKaiCd & "' ")


        pstrSql.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        pstrSql.AppendLine("   M29_INP.TAN_CD = JH.INPMAN AND ")
        pstrSql.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")

        pstrSql.AppendLine("WHERE ")

        ' The saved conditions follow WHERE directly; they always end with the company-code test,
        ' so the clause is never empty.
        pstrSql.AppendLine(strJyoken)

        pstrSql.AppendLine("ORDER BY ")

        With m_Joken
            ' By default rows are ordered by slip number, and by line number within a slip when
            ' body lines are present, which keeps each slip's rows together for GetDenpyoLst.
            If .OrderBy = "" Then
                pstrSql.AppendLine(" JH.JDATA_NO ASC ")

                If Not PI_GetHdOnly Then
                    pstrSql.AppendLine(" , JB.LINE_NO ASC ")
                End If
            Else
                ' A caller-supplied ORDER BY text is inserted as it stands and fully replaces the
                ' default order.
                pstrSql.AppendLine(" " & .OrderBy & " ")
            End If
        End With


        ' The result is a single statement run by GetOneDenpyo or GetDenpyoLst through
        ' ExecuteAdapter.
        Return pstrSql.ToString

    End Function

#End Region


End Class
