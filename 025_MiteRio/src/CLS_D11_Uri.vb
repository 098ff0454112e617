Imports System.Text
Imports FarPoint.Win.Spread.CellType
Imports ProcessEnv
Imports FKClass
Imports GrapeCity.Spreadsheet.Data

Partial Public Class CLS_D11_Uri
    '--------------------------------------------------------------------------------
    ' クラス変数宣言
    '--------------------------------------------------------------------------------
    Private Const C_CLASS_NAME As String = "CLS_D11_Uri"

    ''' <summary>
    ''' Database access object given to the constructor; the query in this class runs through its
    ''' ExecuteAdapter.
    ''' </summary>
    Private m_Com01 As Com01
    ''' <summary>
    ''' Search conditions read by MakeSqlRead. Callers set them before GetDenpyoLst. GetOneDenpyo
    ''' re-initializes them and leaves them holding its single data number afterwards.
    ''' </summary>
    Public m_Joken As gtypSearch

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="PI_Com01">Com01</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef PI_Com01 As Com01)

        ' A missing Com01 is refused at once, so the read methods can call m_Com01 without
        ' checking it.
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        Else
            m_Com01 = PI_Com01
        End If

        '検索条件の初期化
        m_Joken.Initialize()

    End Sub
    ''' <summary>
    ''' 売上データ取得　-　1伝票分
    ''' </summary>
    ''' <param name="PI_DataNo">データNO　（詳しくはＤ１１売上ヘッダーテーブル参照）</param>
    ''' <param name="PO_Struct">gtypUriHdがセットされる</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納先</param>
    ''' <param name="PI_GetHdOnly">True:Hdデータだけ取得  False:Hdデータと明細（Bd)データを取得</param>
    ''' <returns> 0 :  読み込み成功
    '''           15 :  ロック中でアクセス不可
    '''        –255 :  例外発生  PO_ErrMsgにメッセージが格納されている</returns>
    ''' <remarks></remarks>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypUriHd, ByRef PO_ErrMsg As String, Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        Dim strSQL As String
        Dim iRtn As Integer
        Dim iRec As Integer
        ' Starts at -255 so that any early Exit Try or exception reports failure. Only the lock
        ' case (15) and the successful end (0) change it.
        Dim rtn As Integer = -255

        ' Declared outside the Try so the Finally block can dispose it whichever path was taken.
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            '検索条件をセット
            With m_Joken
                ' Initialize clears any filters left by a previous search. Setting From and To to
                ' the same value then gives DATA_NO >= n AND DATA_NO <= n. A PI_DataNo of 0 adds
                ' no DATA_NO condition at all, because MakeSqlRead skips zero bounds.
                .Initialize()
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With

            'SELECT文の生成
            strSQL = MakeSqlRead(PI_GetHdOnly)

            ds = New DataSet
            ' ExecuteAdapter fills ds with the SELECT result. Its return code decides between
            ' success, the lock value 15, and a read-failure message.
            iRtn = m_Com01.ExecuteAdapter(strSQL, ds, "")
            If iRtn <> Com01Def.Com01Err.Normal Then
                ' Com01Err.Inv maps to 15, the documented "locked" result. PO_ErrMsg stays empty
                ' in that case, so callers must test the return value rather than the message.
                If iRtn = Com01Def.Com01Err.Inv Then
                    rtn = 15
                Else
                    PO_ErrMsg = "売上データの読み込みに失敗しました。"
                End If
                ' Exit Try jumps to Finally, which disposes ds, and the method then returns
                ' whatever rtn holds.
                Exit Try
            End If

            Dim dt As DataTable

            ' The query produces a single result set, which is table 0.
            dt = ds.Tables(0)

            '他テーブルのデータを集計データテーブルに設定する。
            If ReadOther_SumData(dt, ds, PO_ErrMsg) < 0 Then
                ' A negative result from ReadOther_SumData leaves rtn at -255. PO_ErrMsg is handed
                ' to that call.
                Exit Try
            End If

            'この時点で、集計データと他テーブルから引っ張ってきたデータが　集計データテーブルに入っている
            dt = ds.Tables(0)

            'ヘッダー部の値を構造体に設定
            SetToStructHd(dt.Rows(0), PO_Struct)

            ' In body mode every row is one D12 body line with its header columns repeated, so the
            ' header comes from row 0 and every row supplies a body line. With no matching rows,
            ' Rows(0) throws and the catch returns -255.
            If PI_GetHdOnly = False Then
                For iRec = 0 To dt.Rows.Count - 1
                    SetToStructBd(ds, dt.Rows(iRec), PO_Struct)
                Next
            End If

            dt = Nothing
            ' Reached only when every step above succeeded.
            rtn = 0

        Catch ex As Exception

            ' Frame 0 of a StackTrace created here is this method. The message therefore ends with
            ' the class and method name after a blank line.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally

            ' The nested Try swallows Dispose errors so that Finally cannot throw and replace the
            ' return value.
            Try
                If ds IsNot Nothing Then
                    With ds
                        '使用終了時にDataSetを必ずDispose
                        .Dispose()
                    End With
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' 売上データ取得　-　指定された条件に合致したデータを取得
    ''' </summary>
    ''' <param name="PO_DataList">取得データの格納先</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納先</param>
    ''' <param name="PI_GetHdOnly">True:Hdデータだけ取得  False:Hdデータと明細（Bd)データを取得</param>
    ''' <returns> 0 :  読み込み成功
    '''           15 :  ロック中でアクセス不可
    '''        –255 :  例外発生  PO_ErrMsgにメッセージが格納されている</returns>
    ''' <remarks></remarks>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypUriHd), ByRef PO_ErrMsg As String, Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        Dim strSQL As String
        Dim iRtn As Integer
        Dim iRec As Integer
        ' Same return convention as GetOneDenpyo: -255 unless the read completes (0) or the data
        ' is locked (15).
        Dim rtn As Integer = -255
        ' Working header that collects body lines until DATA_NO changes. Each completed one is
        ' added to PO_DataList.
        Dim Dt_Wk As gtypUriHd = Nothing
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' A Nothing list is reported through PO_ErrMsg with -255 instead of throwing.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "売上データを設定するリストがNothingです"
                Exit Try
            Else
                ' Cleared before the query runs, so a failed read leaves the caller with an empty
                ' list, not the old contents.
                PO_DataList.Clear()
            End If

            'SELECT文の生成
            strSQL = MakeSqlRead(PI_GetHdOnly)

            ds = New DataSet
            ' Uses m_Joken exactly as the caller or the last GetOneDenpyo call left it; nothing is
            ' reset here.
            iRtn = m_Com01.ExecuteAdapter(strSQL, ds, "")
            If iRtn <> Com01Def.Com01Err.Normal Then
                If iRtn = Com01Def.Com01Err.Inv Then
                    rtn = 15
                Else
                    PO_ErrMsg = "売上データの読み込みに失敗しました。"
                End If
                Exit Try
            End If

            Dim dt As DataTable

            ' As in GetOneDenpyo, the first table is the query result, and it is fetched again
            ' after ReadOther_SumData.
            dt = ds.Tables(0)

            '他テーブルのデータを集計データテーブルに設定する。
            If ReadOther_SumData(dt, ds, PO_ErrMsg) < 0 Then
                Exit Try
            End If

            'この時点で、集計データと他テーブルから引っ張ってきたデータが　集計データテーブルに入っている
            dt = ds.Tables(0)


            'DataNoが変った時は  Dt_Wk に値を設定し  PO_DataList へ Dt_Wk を追加する。
            SetToStructHd(dt.Rows(0), Dt_Wk)

            ' Worked case: rows with DATA_NO 5, 5, 7. Dt_Wk starts from row 0 (5), and rows 0 and
            ' 1 add their bodies. Row 2 differs, so the finished 5 is added and Dt_Wk is reseeded
            ' from row 2. After the loop, 7 is added, giving two entries.
            For iRec = 0 To dt.Rows.Count - 1

                ' Grouping depends on rows with equal DATA_NO being adjacent. The default ORDER BY
                ' gives that; a caller's OrderBy that does not produces several entries for one
                ' data number.
                If CInt(dt.Rows(iRec)("DATA_NO")) <> Dt_Wk.DATA_NO Then
                    'DataNoが変った時は  Dt_Wk に値を設定し  PO_DataList へ Dt_Wk を追加する。
                    PO_DataList.Add(Dt_Wk)
                    SetToStructHd(dt.Rows(iRec), Dt_Wk)
                End If

                ' In header-only mode there is one row per header, so each new DATA_NO just
                ' becomes a new entry.
                If PI_GetHdOnly = False Then
                    SetToStructBd(ds, dt.Rows(iRec), Dt_Wk)
                End If
            Next

            'ループ終了
            'DataNoが変った時は  Dt_Wk に値を設定し  PO_DataList へ Dt_Wk を追加する。
            'なので  ループ終了 ( LAST DATA_NO もしくは DATA_NOが1件の時の処理 ) では最後のだいは　ここで追加処理を行う
            PO_DataList.Add(Dt_Wk)

            dt = Nothing
            ' With no matching rows, Rows(0) above throws, so success always means at least one
            ' entry was added.
            rtn = 0

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally

            Try
                If ds IsNot Nothing Then
                    With ds
                        '使用終了時にDataSetを必ずDispose
                        .Dispose()
                    End With
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' SQL文生成　- Selectのみ
    ''' </summary>
    ''' <param name="PI_GetHdOnly"></param>
    ''' <returns></returns>
    Private Function MakeSqlRead(Optional ByVal PI_GetHdOnly As Boolean = False) As String

        ' The builder is used twice: first for the WHERE conditions, then, after being emptied,
        ' for the full statement.
        Dim strSQL As New StringBuilder
        Dim strSqlJoken As String

        '条件文設定-WHERE

        strSQL.Length = 0

        With m_Joken

            ' Zero or empty values mean "no filter". Each condition ends in AND so the company
            ' condition at the end can close the chain.
            If .DataNo_Fr <> 0 Then
                strSQL.AppendLine(" UH.DATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            If .DataNo_To <> 0 Then
                strSQL.AppendLine(" UH.DATA_NO <= " & .DataNo_To & " AND ")
            End If
            If .DenNo_Fr <> "" Then
                ' A numeric document number is compared unquoted as an integer; "0050" becomes 50.
                ' Other text is quoted, with single quotes doubled. CInt throws on numeric strings
                ' beyond Integer range, and the caller's catch returns -255.
                If IsNumeric(.DenNo_Fr) Then
                    strSQL.AppendLine(" UH.DEN_NO >= " & CInt(.DenNo_Fr) & " AND ")
                Else
                    strSQL.AppendLine(" UH.DEN_NO >= '" & .DenNo_Fr.Replace("'", "''") & "' AND ")
                End If
            End If
            If .DenNo_To <> "" Then
                If IsNumeric(.DenNo_To) Then
                    strSQL.AppendLine(" UH.DEN_NO <= " & CInt(.DenNo_To) & " AND ")
                Else
                    strSQL.AppendLine(" UH.DEN_NO <= '" & .DenNo_To.Replace("'", "''") & "' AND ")
                End If
            End If

            ' A GenkakeFl of 0 is treated as "any", so that value cannot be used as a filter.
            If .GenkakeFl <> 0 Then
                strSQL.AppendLine(" UH.GENKAKE_FL = " & .GenkakeFl & " AND ")
            End If

            If .JDataNo_Fr <> 0 Then
                strSQL.AppendLine(" UH.JDATA_NO >= " & .JDataNo_Fr & " AND ")
            End If
            If .JDataNo_To <> 0 Then
                ' Also excludes records with JDATA_NO 0, which would otherwise pass any upper
                ' bound.
                strSQL.AppendLine(" UH.JDATA_NO <> 0 AND ")
                strSQL.AppendLine(" UH.JDATA_NO <= " & .JDataNo_To & " AND ")
            End If

            If .JyuNo_Fr <> "" Then
                ' The value is trimmed and left-padded with spaces to width 9 so the string
                ' comparison lines up by width; "123" becomes six spaces followed by 123.
                strSQL.AppendLine(" UH.JYU_NO >= '" & Com06_ForSql(.JyuNo_Fr.Trim.PadLeft(9), False) & "' AND ")
            End If
            If .JyuNo_To <> "" Then
                ' Excludes blank JYU_NO values, which would otherwise sort below any upper bound.
                strSQL.AppendLine(" RTRIM(UH.JYU_NO) <> '' AND ")
                strSQL.AppendLine(" UH.JYU_NO <= '" & Com06_ForSql(.JyuNo_To.Trim.PadLeft(9), False) & "' AND ")
            End If

            If .SeqskCd <> "" Then
                ' A comma in SeqskCd switches to an IN list built by MakeInList; otherwise it is
                ' an equality match.
                If .SeqskCd.IndexOf(",") >= 0 Then
                    strSQL.AppendLine(" UH.SEQSK_CD IN (" & MakeInList(.SeqskCd) & ") AND ")
                Else
                    strSQL.AppendLine(" UH.SEQSK_CD = '" & .SeqskCd.Replace("'", "''") & "' AND ")
                End If
            End If
            If .TokskCd <> "" Then
                strSQL.AppendLine(" UH.TOKSK_CD = '" & .TokskCd.Replace("'", "''") & "' AND ")
            End If
            If .TanCd <> "" Then
                strSQL.AppendLine(" UH.TAN_CD = '" & .TanCd.Replace("'", "''") & "' AND ")
            End If
            If .DenYmd_Fr <> "" Then
                strSQL.AppendLine(" UH.DEN_YMD >= '" & .DenYmd_Fr.Replace("'", "''") & "' AND ")
            End If
            If .DenYmd_To <> "" Then
                strSQL.AppendLine(" UH.DEN_YMD <= '" & .DenYmd_To.Replace("'", "''") & "' AND ")
            End If
            If .SimeYmd_Fr <> "" Then
                ' Both closing-date bounds pass through Com06_DDto99 before quoting.
                strSQL.AppendLine(" UH.SIME_YMD >= '" & Com06_DDto99(.SimeYmd_Fr).Replace("'", "''") & "' AND ")
            End If
            If .SimeYmd_To <> "" Then
                strSQL.AppendLine(" UH.SIME_YMD <= '" & Com06_DDto99(.SimeYmd_To).Replace("'", "''") & "' AND ")
            End If
            ' ImportFl uses -1 for "no filter" because 0 is a value that can be searched for.
            If .ImportFl <> -1 Then
                strSQL.AppendLine(" UH.IMPORT_FL = " & .ImportFl & " AND ")
            End If

            If .Trk_Ymd_Fr <> "" Then
                strSQL.AppendLine(" UH.TRK_YMD >= '" & .Trk_Ymd_Fr.Replace("'", "''") & "' AND ")
            End If
            If .Trk_Ymd_To <> "" Then
                strSQL.AppendLine(" UH.TRK_YMD <= '" & .Trk_Ymd_To.Replace("'", "''") & "' AND ")
            End If
            If .Inpman <> "" Then
                strSQL.AppendLine(" UH.INPMAN = '" & .Inpman.Replace("'", "''") & "' AND ")
            End If

            ' Always present and never followed by AND, so the WHERE clause is valid even when no
            ' other condition was set.
            strSQL.AppendLine(" UH.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSqlJoken = strSQL.ToString

            ' Resetting Length to 0 empties the builder for the SELECT text while strSqlJoken
            ' keeps the conditions.
            strSQL.Length = 0

            'SELECT句の設定
            strSQL.AppendLine("SELECT ")

            'Dbヘッダー

            strSQL.AppendLine(" UH.KAISYA_CD, ")
            strSQL.AppendLine(" UH.DATA_NO, ")
            strSQL.AppendLine(" UH.SETL_YMD, ")
            strSQL.AppendLine(" UH.MON_SIMYMD, ")
            strSQL.AppendLine(" UH.APPROVAL_FL, ")
            strSQL.AppendLine(" UH.APPROVER_CD, ")
            strSQL.AppendLine(" UH.APPROVAL_YMD, ")
            strSQL.AppendLine(" UH.DEN_YMD, ")
            strSQL.AppendLine(" UH.HAIT_YMD, ")
            strSQL.AppendLine(" UH.TIKU_CD, ")
            strSQL.AppendLine(" UH.DEN_NO, ")
            strSQL.AppendLine(" UH.SEQSK_CD, ")
            strSQL.AppendLine(" UH.TOKSK_CD, ")
            strSQL.AppendLine(" UH.TOKSK_NM1, ")
            strSQL.AppendLine(" UH.TOKSK_NM2, ")
            strSQL.AppendLine(" UH.UNSOU_CD, ")
            strSQL.AppendLine(" UH.SOUFU_CD, ")
            strSQL.AppendLine(" UH.KOSUU, ")
            strSQL.AppendLine(" UH.MAISUU, ")
            strSQL.AppendLine(" UH.GOTANTOU, ")
            strSQL.AppendLine(" UH.GENKAKE_FL, ")
            strSQL.AppendLine(" UH.TAX_PROC_FL, ")
            strSQL.AppendLine(" UH.JDATA_NO, ")
            strSQL.AppendLine(" UH.JYU_NO, ")
            strSQL.AppendLine(" UH.TOKSK_TNO, ")
            strSQL.AppendLine(" UH.TAN_CD, ")
            strSQL.AppendLine(" UH.BUKA_CD, ")
            strSQL.AppendLine(" UH.JIGYOU_CD, ")
            strSQL.AppendLine(" UH.PROJ_CD, ")
            strSQL.AppendLine(" UH.KENMEI, ")
            strSQL.AppendLine(" UH.NOUNYU_CD, ")
            strSQL.AppendLine(" UH.NOUNYU_NM1, ")
            strSQL.AppendLine(" UH.NOUNYU_NM2, ")
            strSQL.AppendLine(" UH.POST_NO, ")
            strSQL.AppendLine(" UH.ADR1, ")
            strSQL.AppendLine(" UH.ADR2, ")
            strSQL.AppendLine(" UH.ADR3, ")
            strSQL.AppendLine(" UH.ADR4, ")
            strSQL.AppendLine(" UH.TELNO, ")
            strSQL.AppendLine(" UH.FAXNO, ")
            strSQL.AppendLine(" UH.NOUNYU_GOTANTOU, ")
            strSQL.AppendLine(" UH.BUSYO_CD, ")
            strSQL.AppendLine(" UH.BUSYO_NM, ")
            strSQL.AppendLine(" UH.SIME_YMD, ")
            strSQL.AppendLine(" UH.KEIJO_FL, ")
            strSQL.AppendLine(" UH.TEKI_CD, ")
            strSQL.AppendLine(" UH.TEKI_NM1, ")
            strSQL.AppendLine(" UH.TEKI_NM2, ")
            strSQL.AppendLine(" UH.TUKA_CD, ")
            strSQL.AppendLine(" UH.RATE, ")
            strSQL.AppendLine(" UH.SHIP_VIA, ")
            strSQL.AppendLine(" UH.VESSEL_NAME_TITLE, ")
            strSQL.AppendLine(" UH.VESSEL_NAME, ")
            strSQL.AppendLine(" UH.MEMO, ")
            strSQL.AppendLine(" UH.CHECK_FL, ")
            strSQL.AppendLine(" UH.DEN_FL, ")
            strSQL.AppendLine(" UH.OKURI_FL, ")
            strSQL.AppendLine(" UH.RABEL_FL, ")
            strSQL.AppendLine(" UH.PACKLIST_FL, ")
            strSQL.AppendLine(" UH.INVOICE_FL, ")
            strSQL.AppendLine(" UH.SYU_LIST_FL, ")
            strSQL.AppendLine(" UH.TENSO_FL, ")
            strSQL.AppendLine(" UH.SEIQ_FL, ")
            strSQL.AppendLine(" UH.IMPORT_FL, ")
            strSQL.AppendLine(" UH.TRK_YMD, ")
            strSQL.AppendLine(" UH.MNT_YMD, ")
            strSQL.AppendLine(" UH.CHG_YMD, ")
            strSQL.AppendLine(" UH.INPMAN, ")
            strSQL.AppendLine(" UH.CNTER, ")

            ' The shipment columns below come from the grouped DM13 subquery joined further down.
            strSQL.AppendLine(" UH.LINE_CNT, ")

            'アンマッチ売上一覧で　最優先で出荷入力されないと、売上計上時に不具合が発生するデータ
            strSQL.AppendLine(" ISNULL(DM13.SYU_FL, 9) AS SYU_EXIST, ")                 '出荷データが存在するかのフラグ
            ' SYU_EXIST is 9 only when no DM13_SYUKKA row exists for the data number, while SYU_FL
            ' defaults to 0. Together they tell "no shipment data" apart from "flag 0".
            strSQL.AppendLine(" ISNULL(DM13.SYU_FL, 0) AS SYU_FL, ")                    '出荷フラグ
            strSQL.AppendLine(" ISNULL(DM13.SYU_MEI_SUR, 0) AS SYU_MEI_SUR, ")          '出荷明細数
            strSQL.AppendLine(" ISNULL(DM13.SYU_SUMI_MEI_SUR, 0) AS SYU_SUMI_MEI_SUR, ")    '出荷済明細数
            strSQL.AppendLine(" ISNULL(DM13.SYU_LOCK_FL, 0) AS SYU_LOCK_FL, ")          '出荷入力中フラグ
            strSQL.AppendLine(" ISNULL(DM13.KENPIN_SUR_SITEI_FL, 0) AS KENPIN_SUR_SITEI_FL, ")  '検品済み数指定フラグ

            ' Body columns are added only in body mode, which matches the D12 and related joins
            ' added in the FROM clause under the same test.
            If PI_GetHdOnly = False Then
                'Dbボディー

                strSQL.AppendLine(" UB.MEI_SEQ, ")
                strSQL.AppendLine(" UB.LINE_NO, ")
                strSQL.AppendLine(" UB.DENKU_CD, ")
                ' Body columns that share a name with header columns get a Bd_ prefix so both can
                ' sit in one result row.
                strSQL.AppendLine(" UB.JDATA_NO AS Bd_JDATA_NO, ")
                strSQL.AppendLine(" UB.JYU_NO AS Bd_JYU_NO, ")
                strSQL.AppendLine(" UB.JMEI_SEQ, ")
                strSQL.AppendLine(" UB.SOUKO_CD, ")
                strSQL.AppendLine(" UB.HIN_CD, ")
                strSQL.AppendLine(" UB.HIN_NM1, ")
                strSQL.AppendLine(" UB.KIKAKU, ")
                strSQL.AppendLine(" UB.HIN_SYU_CD, ")
                strSQL.AppendLine(" UB.KAZEI_CD, ")
                strSQL.AppendLine(" UB.ZEIRIT, ")
                strSQL.AppendLine(" UB.TANKA_FL, ")
                strSQL.AppendLine(" UB.IRI_SUR, ")
                strSQL.AppendLine(" UB.CASE_SUR, ")
                strSQL.AppendLine(" UB.TANI_JUR, ")
                strSQL.AppendLine(" UB.SUR, ")
                strSQL.AppendLine(" UB.TANI_NM, ")
                strSQL.AppendLine(" UB.JUR, ")
                strSQL.AppendLine(" UB.TANKA, ")
                strSQL.AppendLine(" UB.KIN, ")
                strSQL.AppendLine(" UB.ZEIOFF, ")
                strSQL.AppendLine(" UB.ZEI, ")
                strSQL.AppendLine(" UB.IKKATUZEI, ")
                strSQL.AppendLine(" UB.GENTANKA, ")
                strSQL.AppendLine(" UB.GENKA, ")
                strSQL.AppendLine(" UB.GEN_ZEIOFF, ")
                strSQL.AppendLine(" UB.GEN_ZEI, ")
                strSQL.AppendLine(" UB.GAI_TANKA, ")
                strSQL.AppendLine(" UB.GAI_KIN, ")
                strSQL.AppendLine(" UB.BIKOU, ")
                strSQL.AppendLine(" UB.CHECK_MK, ")
                strSQL.AppendLine(" UB.TRK_YMD AS Bd_TRK_YMD, ")
                strSQL.AppendLine(" UB.MNT_YMD AS Bd_MNT_YMD, ")
                strSQL.AppendLine(" UB.CHG_YMD AS Bd_CHG_YMD, ")
                strSQL.AppendLine(" UB.INPMAN AS Bd_INPMAN, ")
                strSQL.AppendLine(" UB.CNTER AS Bd_CNTER, ")

                ' Master lookups are LEFT JOINs, so ISNULL supplies '' or 0 when a code has no
                ' master row.
                strSQL.AppendLine(" ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ")
                strSQL.AppendLine(" ISNULL(DK.TANKA_UPD_FL, " & 0 & ") AS TANKA_UPD_FL, ")
                strSQL.AppendLine(" ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, ")
                strSQL.AppendLine(" ISNULL(SK.JIGYOU_CD, '') AS Sou_JIGYOU_CD, ")
                strSQL.AppendLine(" ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
                strSQL.AppendLine(" ISNULL(HS.HIN_SYU_BNR, '') AS HIN_SYU_BNR, ")
                strSQL.AppendLine(" ISNULL(KH.KAZEI_RM, '') AS KAZEI_RM, ")
                ' -1 marks a body line whose order header was not found, since a found row carries
                ' its own CNTER.
                strSQL.AppendLine(" ISNULL(JH2.CNTER, -1) AS Bd_CNTER_Jyu, ")

                'Db受注関連
                strSQL.AppendLine(" ISNULL(JB.LINE_NO, 0) AS JLINE_NO, ")
                strSQL.AppendLine(" ISNULL(JB.SUR, 0) AS JyuSur, ")
                strSQL.AppendLine(" ISNULL(JB.JUR, 0) AS JyuJur, ")
                strSQL.AppendLine(" ISNULL(JB.KIN, 0) AS JyuKin, ")
                strSQL.AppendLine(" ISNULL(JB.SYUKKA_FL, " & 0 & ") AS SYUKKA_FL, ")

                ' Product master columns are prefixed Hin_ so they do not collide with the body's
                ' own TUKA_CD, JIGYOU_CD and TANI_JUR.
                strSQL.AppendLine(" ISNULL(HN.TUKA_CD, '') AS Hin_TUKA_CD, ")
                strSQL.AppendLine(" ISNULL(HN.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")
                strSQL.AppendLine(" ISNULL(HN.KAZEI_URICD, '') AS Hin_KAZEI_URICD, ")
                strSQL.AppendLine(" ISNULL(HN.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ")
                strSQL.AppendLine(" ISNULL(HN.HGEN_TNK_NUKI, 0) AS Hin_HGEN_TNK_NUKI, ")
                strSQL.AppendLine(" ISNULL(HN.HGEN_TNK_KOMI, 0) AS Hin_HGEN_TNK_KOMI, ")
                strSQL.AppendLine(" ISNULL(HN.TANI_JUR, 0) AS Hin_TANI_JUR, ")
                strSQL.AppendLine(" ISNULL(HN.HIRI_SUR, 0) AS Hin_HIRI_SUR, ")
                strSQL.AppendLine(" ISNULL(HN.ZAIKO_YOUHI, " & 0 & ") AS Hin_ZAIKO_YOUHI, ")
                strSQL.AppendLine(" ISNULL(HN.GENKA_HOU, " & 0 & ") AS Hin_GENKA_HOU, ")
                strSQL.AppendLine(" ISNULL(HN.YOTEI_SUR_YOUHI, " & 0 & ") AS Hin_YOTEI_SUR_YOUHI, ")
                strSQL.AppendLine(" ISNULL(HN.YOTEI_SUR, 0) AS Hin_YOTEI_SUR, ")

                ' Per-line inspection values come from DM13_bd, joined on data number and line
                ' sequence.
                strSQL.AppendLine(" ISNULL(DM13_bd.kenpin_sumi_sur, 0) AS KENPIN_SUMI_SUR, ")
                strSQL.AppendLine(" ISNULL(DM13_bd.kenpin_sumi_fl, 0) AS KENPIN_SUMI_FL, ")
            End If

            ' -1 marks a header whose JDATA_NO has no order header row.
            strSQL.AppendLine(" ISNULL(JH.CNTER, -1) AS CNTER_Jyu, ")

            'Mマスター

            strSQL.AppendLine(" ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")
            strSQL.AppendLine(" ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, ")
            strSQL.AppendLine(" ISNULL(TK.KNG_HSU_FL, " & 0 & ") AS KNG_HSU_FL, ")
            strSQL.AppendLine(" ISNULL(TK.TAX_HSU_FL, " & 0 & ") AS TAX_HSU_FL, ")
            ' -1 marks a customer code with no master row.
            strSQL.AppendLine(" ISNULL(TK.CNTER, -1) AS CNTER_Tok, ")
            strSQL.AppendLine(" ISNULL(TK.SIME_TYPE, '') AS SIME_TYPE, ")
            strSQL.AppendLine(" ISNULL(TK.KAISYU_CD_TUDO, '') AS KAISYU_CD_TUDO, ")
            strSQL.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
            strSQL.AppendLine(" ISNULL(TN2.TAN_NM, '') AS APPROVER_NM,  ")
            strSQL.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
            ' The last select item has no trailing comma, so FROM follows directly.
            strSQL.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

            'FROM句
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D11_URI_HD AS UH ")

            If PI_GetHdOnly = False Then
                ' LEFT JOIN keeps headers that have no body lines; they come back as one row with
                ' null body columns.
                strSQL.AppendLine(" LEFT JOIN D12_URI_BD AS UB ON ")
                strSQL.AppendLine("   UB.DATA_NO = UH.DATA_NO AND ")
                strSQL.AppendLine("   UB.KAISYA_CD = '" & gstrKaiCd & "' ")
                strSQL.AppendLine(" LEFT JOIN C06_DENKU AS DK ON ")
                strSQL.AppendLine("   DK.DENKU_CD = UB.DENKU_CD AND ")
                strSQL.AppendLine("   DK.KAISYA_CD = '" & gstrKaiCd & "' ")
                strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SK ON ")
                strSQL.AppendLine("   SK.SOUKO_CD = UB.SOUKO_CD AND ")
                strSQL.AppendLine("   SK.KAISYA_CD = '" & gstrKaiCd & "' ")
                strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HS ON ")
                strSQL.AppendLine("   HS.HIN_SYU_CD = UB.HIN_SYU_CD AND ")
                strSQL.AppendLine("   HS.KAISYA_CD = '" & gstrKaiCd & "' ")
                ' This join matches on the tax code alone, with no company condition, unlike the
                ' other joins.
                strSQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KH ON ")
                strSQL.AppendLine("  (UB.KAZEI_CD = KH.KAZEI) ")
                strSQL.AppendLine(" LEFT JOIN D06_JYU_HD AS JH2 ON ")
                strSQL.AppendLine("   JH2.JDATA_NO = UB.JDATA_NO AND ")
                strSQL.AppendLine("   JH2.KAISYA_CD = '" & gstrKaiCd & "' ")

                strSQL.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
                strSQL.AppendLine("   JB.JDATA_NO  = UB.JDATA_NO AND ")
                strSQL.AppendLine("   JB.JMEI_SEQ = UB.JMEI_SEQ AND ")
                strSQL.AppendLine("   JB.KAISYA_CD = '" & gstrKaiCd & "' ")

                strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
                strSQL.AppendLine("   HN.HIN_CD = UB.HIN_CD AND ")
                strSQL.AppendLine("   HN.KAISYA_CD = '" & gstrKaiCd & "' ")

                ' Joined per body line on data number and MEI_SEQ, separate from the header-level
                ' DM13 subquery.
                strSQL.AppendLine(" LEFT JOIN DM13_SYUKKA AS DM13_bd ON ")
                strSQL.AppendLine("   DM13_bd.data_no = UB.DATA_NO AND ")
                strSQL.AppendLine("   DM13_bd.mei_seq = UB.MEI_SEQ AND ")
                strSQL.AppendLine("   DM13_bd.kaisya_cd = '" & gstrKaiCd & "' ")
            End If

            'アンマッチ売上一覧で　最優先で出荷入力されないと、売上計上時に不具合が発生するデータ
            strSQL.AppendLine(" LEFT JOIN D06_JYU_HD AS JH ON ")
            strSQL.AppendLine("   JH.JDATA_NO = UH.JDATA_NO AND ")
            strSQL.AppendLine("   JH.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSQL.AppendLine(" LEFT JOIN M27_TIKU AS TI ON ")
            strSQL.AppendLine("   TI.TIKU_CD = UH.TIKU_CD AND ")
            strSQL.AppendLine("   TI.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            strSQL.AppendLine("   TK.TOKSK_CD = UH.TOKSK_CD AND ")
            strSQL.AppendLine("   TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
            strSQL.AppendLine("   TN.TAN_CD = UH.TAN_CD AND ")
            strSQL.AppendLine("   TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' M29_TANTO is joined three times under different aliases: for the person in charge,
            ' the approver and the input user.
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
            strSQL.AppendLine("   TN2.TAN_CD = UH.APPROVER_CD AND ")
            strSQL.AppendLine("   TN2.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
            strSQL.AppendLine("   JG.JIGYOU_CD = UH.JIGYOU_CD AND ")
            strSQL.AppendLine("   JG.KAISYA_CD = '" & gstrKaiCd & "' ")
            'アンマッチ売上一覧で　最優先で出荷入力されないと、売上計上時に不具合が発生するデータ
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
            strSQL.AppendLine("   M29_INP.TAN_CD = UH.INPMAN AND ")
            strSQL.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")
            'アンマッチ売上一覧で　最優先で出荷入力されないと、売上計上時に不具合が発生するデータ
            strSQL.AppendLine(" LEFT JOIN (")
            strSQL.AppendLine("  SELECT ")
            strSQL.AppendLine("   data_no AS DATA_NO, ")
            strSQL.AppendLine("   MAX(syu_fl) AS SYU_FL, ")
            strSQL.AppendLine("   MAX(syu_mei_sur) AS SYU_MEI_SUR, ")
            strSQL.AppendLine("   MAX(syu_sumi_mei_sur) AS SYU_SUMI_MEI_SUR, ")
            strSQL.AppendLine("   MAX(syu_lock_fl) AS SYU_LOCK_FL, ")
            strSQL.AppendLine("   MAX(kenpin_sur_sitei_fl) AS KENPIN_SUR_SITEI_FL ")
            strSQL.AppendLine("  FROM ")
            strSQL.AppendLine("   DM13_SYUKKA ")
            strSQL.AppendLine("  WHERE ")
            strSQL.AppendLine("   kaisya_cd = '" & gstrKaiCd & "'")
            strSQL.AppendLine("  GROUP BY ")
            strSQL.AppendLine("   data_no ")
            strSQL.AppendLine(" ) AS DM13 ON ")
            strSQL.AppendLine("  DM13.DATA_NO = UH.DATA_NO ")


            'WHERE句
            strSQL.AppendLine("WHERE ")
            ' Appends the conditions built first, which end with the company condition.
            strSQL.AppendLine(strSqlJoken)

            'ORDER BY句
            strSQL.AppendLine("ORDER BY ")
            With m_Joken
                ' The default order keeps each data number's rows together and its lines in
                ' LINE_NO order; GetDenpyoLst's grouping relies on this. A caller's OrderBy is
                ' inserted as given.
                If .OrderBy = "" Then
                    strSQL.AppendLine(" UH.DATA_NO ASC ")
                    If PI_GetHdOnly = False Then
                        strSQL.AppendLine(" , UB.LINE_NO ASC ")
                    End If
                Else
                    strSQL.AppendLine(" " & .OrderBy & " ")
                End If
            End With

        End With

        ' Returning through the function name gives the full SELECT text.
        MakeSqlRead = strSQL.ToString

    End Function

    ''' <summary>
    ''' カンマ区切りのコード一覧をIN句用の文字列リテラル一覧に変換する
    ''' </summary>
    ''' <param name="PI_List">カンマ区切りのコード一覧</param>
    ''' <returns></returns>
    Private Function MakeInList(ByVal PI_List As String) As String

        Dim items As New List(Of String)

        ' Example: "A01, 'B''2'," gives 'A01','B''2',''. Items are trimmed, and a trailing comma
        ' yields an empty literal.
        For Each item As String In PI_List.Split(","c)
            Dim v As String = item.Trim()
            ' An item already wrapped in quotes is unwrapped and its doubled quotes are undone, so
            ' re-escaping below does not double them twice.
            If v.Length >= 2 AndAlso v.StartsWith("'") AndAlso v.EndsWith("'") Then
                v = v.Substring(1, v.Length - 2).Replace("''", "'")
            End If
            ' Every item is escaped and quoted the same way, whether it arrived quoted or not.
            items.Add("'" & v.Replace("'", "''") & "'")
        Next

        Return String.Join(",", items)

    End Function

End Class
