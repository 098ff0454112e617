' Lists the payees for one closing date, fills the result grid from that list, and opens the
' detail dialog for a chosen row. MakeSqlRead_from_Mst and MakeSqlRead_from_Denpyo each build a
' two-column fragment (SIHSK_CD, DENPYO_CNT) from the same screen filters. MakeSqlRead wraps the
' two fragments in a UNION ALL, sums the counts per payee and joins the master tables, so both
' fragments must be built first and passed in. The two Zeirit builders list the distinct KAZEI_CD
' and ZEIRIT pairs on one payee's slips. SpdDataSetting and ShowSankou both read the shared
' m_Result array, whose element i is grid row i. Each builder returns 0 on success, or -255 with a
' message in PO_ErrMsg on failure.
Partial Public Class FRM_LS10_001
    Inherits MiteRio.FRM_COM01_001

    '2016/11/12 ADD-S 既存DBレイアウト変更対応
#Region "コンスト"

#End Region
    '2016/11/12 ADD-E 既存DBレイアウト変更対応

    'add 2018/3/27 支払締切時間短縮
#Region "変数"

    '5/11(土) 締切基準指定追加

#End Region

#Region "SQL文作成"

    'Add on 2011/02/15.s
    ''' <summary>
    ''' SQL文作成処理
    ''' </summary>
    ''' <param name="PI_SqlFromMst"></param>
    ''' <param name="PI_SqlFromDenpyo"></param>
    ''' <param name="PO_Sql"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead(ByVal PI_SqlFromMst As String, _
                                ByVal PI_SqlFromDenpyo As String, _
                                 ByRef PO_Sql As String, _
                                 ByRef PO_ErrMsg As String) As Integer

        ' The result starts at -255 and becomes 0 only after the whole text is built, so any
        ' exception leaves the caller with -255 and a message in PO_ErrMsg.
        MakeSqlRead = -255
        Dim strSql As New System.Text.StringBuilder

        Try
            ' The output parameters are cleared first, so a failed call never hands back SQL left
            ' over from an earlier call.
            PO_Sql = ""
            PO_ErrMsg = ""

            strSql.Length = 0
            With strSql

                ' The outer select returns one row per payee code from Z1, with name, closing and
                ' tax settings from its M42 master row and display values from the left-joined
                ' tables.
                .AppendLine("SELECT ")
                '仕入先マスタより
                .AppendLine(" Z1.SIHSK_CD, Z1.DENPYO_CNT, ")
                .AppendLine(" M42.SIRSK_NM1, M42.SIRSK_NM2, M42.SIRSK_RM, ")
                .AppendLine(" M42.TIKU_CD, M42.SIME_TYPE, ")
                .AppendLine(" M42.SIME_YMD1, M42.KAISYU_CD1, ")
                .AppendLine(" M42.SIME_YMD2, M42.KAISYU_CD2, ")
                .AppendLine(" M42.SIME_YMD3, M42.KAISYU_CD3, ")
                .AppendLine(" M42.KNG_HSU_FL, ")
                .AppendLine(" M42.EIG_TNT_CD, M42.SIRSK_BNR_CD1, ")
                .AppendLine(" M42.TAX_PROC_FL, M42.TAX_HSU_FL, ")
                .AppendLine(" M42.SHA_SIM_YMD, ")
                .AppendLine(" M42.CNTER, ")
                '仕入先残高マスタより
                .AppendLine(" ISNULL(M64.ST_SHZN_YMD, SPACE(8)) AS ST_SHZN_YMD, ")
                ' M64, M29, M28 and M23 are left joins, so a payee with no matching row still
                ' appears. ISNULL turns the missing values into defaults: eight spaces for
                ' ST_SHZN_YMD, 0 for ST_SHZN_KIN and empty text for the names and codes.
                .AppendLine(" ISNULL(M64.ST_SHZN_KIN, 0) AS ST_SHZN_KIN, ")
                '担当者マスタより
                .AppendLine(" ISNULL(M29.BUKA_CD, '') AS M29_BUKA_CD, ")
                '部門マスタより
                .AppendLine(" ISNULL(M28.JIGYOU_CD, '') AS M28_JIGYOU_CD, ")
                '回収マスタより
                .AppendLine(" ISNULL(M23_1.KAISYU_NM, '') AS KAISYU_NM1, ")
                ' The three KAISYU_NM columns come from three separate aliases of M23_KAISYU, one
                ' each for KAISYU_CD1 to KAISYU_CD3, and each join matches only the LINE_NO 1 row
                ' for that code.
                .AppendLine(" ISNULL(M23_2.KAISYU_NM, '') AS KAISYU_NM2, ")
                .AppendLine(" ISNULL(M23_3.KAISYU_NM, '') AS KAISYU_NM3, ")
                '#Add 2018.06.27.Wed
                .AppendLine(" ISNULL(CHK_APPROVAL.MI_APPROVAL_CNT,0) AS MI_APPROVAL_CNT ")

                ' Z1 is a derived table built from the two caller fragments, grouped so that each
                ' payee code occurs once.
                .AppendLine("FROM ")
                .AppendLine(" (")

                '一括生成データは1件になる為、集計して取得
                .AppendLine("SELECT ")
                .AppendLine(" Z2.SIHSK_CD, ")
                ' Summing DENPYO_CNT merges the master row (count 0) and the slip row of the same
                ' payee. A payee found only in the master fragment gets 0, and a payee with 3
                ' counted slips gets 0 + 3 = 3.
                .AppendLine(" SUM(Z2.DENPYO_CNT) AS DENPYO_CNT ")

                .AppendLine("FROM ")
                .AppendLine(" (")

                ' 共通部 1/1 FROM句(仕入先マスタより)
                .AppendLine(" (")
                ' PI_SqlFromMst is inserted verbatim inside parentheses. It must select exactly
                ' SIHSK_CD and then DENPYO_CNT, in that order, because UNION ALL matches columns
                ' by position.
                .AppendLine(PI_SqlFromMst)      'PI_SqlFromMst　仕入先マスタより
                .AppendLine(" )")
                ' UNION ALL keeps every row, so the SUM sees each fragment's row for a payee
                ' without any duplicate removal.
                .AppendLine(" UNION ALL ")

                ' 共通部 2/2  FROM句(仕入伝票データより)
                .AppendLine(" (")
                ' PI_SqlFromDenpyo must yield the same two columns. Nothing is added around it
                ' here, so all of its filtering must already be inside the fragment.
                .AppendLine(PI_SqlFromDenpyo)   'PI_SqlFromDenpyo  仕入伝票データより
                .AppendLine(" )")
                .AppendLine(" ) AS Z2")

                .AppendLine("GROUP BY ")
                .AppendLine(" Z2.SIHSK_CD ")

                .AppendLine(" ) AS Z1 ")
                ' The INNER JOIN drops any Z1 code that has no M42 row for the current company
                ' gstrKaiCd. Every joined table is also limited to gstrKaiCd.
                .AppendLine(" INNER JOIN M42_SIRSK AS M42 ON ")
                .AppendLine("   M42.SIRSK_CD = Z1.SIHSK_CD  AND ")
                .AppendLine("   M42.KAISYA_CD = '" & gstrKaiCd & "'  ")
                .AppendLine(" LEFT JOIN M64_SIHSK_ZAN AS M64 ON ")
                .AppendLine("   M64.SIHSK_CD = Z1.SIHSK_CD AND ")
                .AppendLine("   M64.KAISYA_CD = '" & gstrKaiCd & "'  ")
                ' M29 is reached through the payee's EIG_TNT_CD, and M28 through M29.BUKA_CD, so a
                ' missing staff row also blanks M28_JIGYOU_CD.
                .AppendLine(" LEFT JOIN M29_TANTO AS M29 ON ")
                .AppendLine("   M29.TAN_CD = M42.EIG_TNT_CD AND ")
                .AppendLine("   M29.KAISYA_CD = '" & gstrKaiCd & "'  ")
                .AppendLine(" LEFT JOIN M28_BUKA AS M28 ON ")
                .AppendLine("   M28.BUKA_CD = M29.BUKA_CD AND ")
                .AppendLine("   M28.KAISYA_CD = '" & gstrKaiCd & "'  ")
                .AppendLine(" LEFT JOIN M23_KAISYU AS M23_1 ON ")
                .AppendLine("   M23_1.LINE_NO = 1 AND ")
                .AppendLine("   M23_1.KAISYU_CD = M42.KAISYU_CD1 AND ")
                .AppendLine("   M23_1.KAISYA_CD = '" & gstrKaiCd & "'  ")
                .AppendLine(" LEFT JOIN M23_KAISYU AS M23_2 ON ")
                .AppendLine("   M23_2.LINE_NO = 1 AND ")
                .AppendLine("   M23_2.KAISYU_CD = M42.KAISYU_CD2 AND ")
                .AppendLine("   M23_2.KAISYA_CD = '" & gstrKaiCd & "'  ")
                .AppendLine(" LEFT JOIN M23_KAISYU AS M23_3 ON ")
                .AppendLine("   M23_3.LINE_NO = 1 AND ")
                .AppendLine("   M23_3.KAISYU_CD = M42.KAISYU_CD3 AND ")
                .AppendLine("   M23_3.KAISYA_CD = '" & gstrKaiCd & "'  ")
                '#Add 2018.06.27.Wed
                .AppendLine("LEFT JOIN(")
                ' CHK_APPROVAL counts, per payee, the slip headers for this closing date whose
                ' APPROVAL_FL is anything other than 4 or 0. For example, flags 0, 1, 4 and 2 give
                ' 0 + 1 + 0 + 1 = 2.
                .AppendLine("SELECT A.SIHSK_CD,SUM(A.APPROVAL_CHK) AS MI_APPROVAL_CNT FROM (")
                .AppendLine("SELECT D31.SIHSK_CD,")
                .AppendLine("CASE D31.APPROVAL_FL WHEN 4 THEN 0")
                .AppendLine("WHEN 0 THEN 0")
                .AppendLine("ELSE 1 END AS APPROVAL_CHK ")
                .AppendLine("FROM D31_SIR_HD AS D31")
                .AppendLine("INNER JOIN M42_SIRSK AS M42 ON ")
                .AppendLine(" M42.SIRSK_CD = D31.SIHSK_CD AND ")
                .AppendLine(" M42.KAISYA_CD = '" & gstrKaiCd & "' ")
                .AppendLine("WHERE ")
                ' Unlike MakeSqlRead_from_Denpyo, this count filters only on closing date,
                ' SIME_TYPE, GENKAKE_FL and company, with no KEIJO_FL or screen filters, so it can
                ' count slips that DENPYO_CNT leaves out.
                .AppendLine("D31.GENKAKE_FL IN (1, 3) AND ")

                ' The closing date goes through Com06_DDto99 here, the same conversion the slip
                ' fragments apply, so every comparison with D31.SIME_YMD uses one form.
                .AppendLine("D31.SIME_YMD = '" & Com06_DDto99(txtSimeYmd.Text) & "' AND ")
                .AppendLine("M42.SIME_TYPE = " & CInt(m_nSimeType) & " AND ")
                .AppendLine("D31.KAISYA_CD =  '" & gstrKaiCd & "' ) AS A")

                ' This is a left join on payee code: a payee with no such slips gets NULL, which
                ' ISNULL in the select list turns into 0.
                .AppendLine("GROUP BY A.SIHSK_CD) AS CHK_APPROVAL ON")

                .AppendLine(" CHK_APPROVAL.SIHSK_CD = Z1.SIHSK_CD  ")
                .AppendLine("ORDER BY ")
                .AppendLine(" Z1.SIHSK_CD ")

            End With          'strSql
            PO_Sql = strSql.ToString

            MakeSqlRead = 0
        Catch ex As Exception
            '2011/12/06 ADD 例外スタック取得機能追加 ------------------------------------------------- START
            Dim objStackTrace As New Diagnostics.StackTrace()

            ' A StackTrace created inside the catch block has this method as frame 0, so the
            ' message names this class and method rather than the place deeper down where the
            ' exception was thrown.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & _
                        vbCrLf & objStackTrace.GetFrame(0).GetMethod.Name
            '2011/12/06 ADD 例外スタック取得機能追加 ------------------------------------------------- END

        End Try
    End Function
    'Add on 2011/02/15.e

    'Add on 2011/02/15.s
    ''' <summary>
    ''' SQL文作成処理
    ''' </summary>
    ''' <param name="PO_Sql"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead_from_Mst(ByRef PO_Sql As String, _
                                 ByRef PO_ErrMsg As String) As Integer

        MakeSqlRead_from_Mst = -255
        Dim strSql As New System.Text.StringBuilder

        Try
            PO_Sql = ""
            PO_ErrMsg = ""
            strSql.Length = 0
            With strSql

                ' The master fragment returns one row per qualifying payee master with DENPYO_CNT
                ' fixed at 0, so payees whose closing day matches are listed even when they have
                ' no slips.
                .AppendLine("SELECT ")
                .AppendLine(" M42.SIHSK_CD, ")
                .AppendLine(" 0 AS DENPYO_CNT ")
                .AppendLine("FROM ")
                .AppendLine(" M42_SIRSK AS M42 ")
                .AppendLine("WHERE ")
                ' Only master rows whose SIHSK_CD equals their own SIRSK_CD are taken, so rows
                ' that point at another payee code add nothing to this fragment.
                .AppendLine(" M42.SIHSK_CD = M42.SIRSK_CD AND ")
                .AppendLine(" ( M42.SIYO_KBN = 1 OR M42.SIYO_KBN = 2 ) AND ")
                .AppendLine(" M42.GENKAKE_FL IN (1, 3) AND ")
                .AppendLine(" M42.SIME_TYPE = " & CInt(m_nSimeType) & " AND ")
                ' The closing-day test depends on m_nSimeType. For genmSimeType.Syu it compares
                ' SIME_YMD1 with a code taken from the weekday of the entered date. For any other
                ' type it compares the day part of the date with all three closing-day columns.
                Select Case m_nSimeType '5/11(土) 追加(締め基準によりWHERE変更)
                    Case genmSimeType.Syu
                        .AppendLine(" (")
                        ' The weekday maps to a code: Monday 91 through Saturday 96, and the
                        ' remaining case, Sunday, 97. This branch checks only SIME_YMD1.
                        Select Case txtSimeYmd.Value.Value.DayOfWeek
                            Case System.DayOfWeek.Monday
                                .AppendLine("(M42.SIME_YMD1 = 91)")
                            Case System.DayOfWeek.Tuesday
                                .AppendLine("(M42.SIME_YMD1 = 92)")
                            Case System.DayOfWeek.Wednesday
                                .AppendLine("(M42.SIME_YMD1 = 93)")
                            Case System.DayOfWeek.Thursday
                                .AppendLine("(M42.SIME_YMD1 = 94)")
                            Case System.DayOfWeek.Friday
                                .AppendLine("(M42.SIME_YMD1 = 95)")
                            Case System.DayOfWeek.Saturday
                                .AppendLine("(M42.SIME_YMD1 = 96)")
                            Case Else
                                .AppendLine("(M42.SIME_YMD1 = 97)")
                        End Select
                        .AppendLine(") AND ")

                    Case Else
                        .AppendLine(" (")
                        ' Characters 6 and 7 (zero-based) of the converted date become an integer,
                        ' which drops a leading zero ("05" becomes 5). A payee qualifies when any
                        ' of SIME_YMD1 to SIME_YMD3 equals that value. If the converted text is
                        ' shorter than 8 characters, Substring throws and the method returns -255.
                        .AppendLine("(M42.SIME_YMD1 = " & CInt(Com06_DDto99(txtSimeYmd.Text).Substring(6, 2)) & ") OR ")
                        .AppendLine("(M42.SIME_YMD2 = " & CInt(Com06_DDto99(txtSimeYmd.Text).Substring(6, 2)) & ") OR ")
                        .AppendLine("(M42.SIME_YMD3 = " & CInt(Com06_DDto99(txtSimeYmd.Text).Substring(6, 2)) & ")")
                        .AppendLine(") AND ")

                End Select

                ' Each optional filter is added only when its box is non-blank after trimming, and
                ' it ends with AND so that the next condition, and finally the company code,
                ' closes the chain for any combination. Single quotes in the typed text are
                ' doubled so the SQL literal stays intact.
                If Trim(txtSihskCd_Fr.Text) <> "" Then
                    ' The payee range is tested on M42.SIRSK_CD, which equals SIHSK_CD here
                    ' because of the condition above. Both bounds are inclusive string
                    ' comparisons.
                    .AppendLine(" M42.SIRSK_CD >= '" & txtSihskCd_Fr.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtSihskCd_To.Text) <> "" Then
                    .AppendLine(" M42.SIRSK_CD <= '" & txtSihskCd_To.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtSirskBnr.Text) <> "" Then
                    .AppendLine(" M42.SIRSK_BNR_CD1 = '" & txtSirskBnr.Text.Replace("'", "''") & "' AND ")
                End If
                ' Index 0 of cboJigyou means no filter. Any later item filters on its trimmed Tag.
                If cboJigyou.SelectedIndex > 0 Then
                    .AppendLine(" M42.JIGYOU_CD = '" & Trim(cboJigyou.SelectedItem.Tag) & "' AND ")
                End If
                If Trim(txtTanCd.Text) <> "" Then
                    .AppendLine(" M42.EIG_TNT_CD = '" & txtTanCd.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtSirskKbn1.Text) <> "" Then
                    .AppendLine(" M42.SIRSK_KBN1 = '" & txtSirskKbn1.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtSirskKbn2.Text) <> "" Then
                    .AppendLine(" M42.SIRSK_KBN2 = '" & txtSirskKbn2.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtSirskKbn3.Text) <> "" Then
                    .AppendLine(" M42.SIRSK_KBN3 = '" & txtSirskKbn3.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtSirskKbn4.Text) <> "" Then
                    .AppendLine(" M42.SIRSK_KBN4 = '" & txtSirskKbn4.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtSirskKbn5.Text) <> "" Then
                    .AppendLine(" M42.SIRSK_KBN5 = '" & txtSirskKbn5.Text.Replace("'", "''") & "' AND ")
                End If

                ' The company code closes the WHERE chain and must stay last, because every
                ' earlier condition ends in AND.
                .AppendLine(" M42.KAISYA_CD = '" & gstrKaiCd & "' ")

            End With          'strSql
            PO_Sql = strSql.ToString

            MakeSqlRead_from_Mst = 0
        Catch ex As Exception
            '2011/12/06 ADD 例外スタック取得機能追加 ------------------------------------------------- START
            Dim objStackTrace As New Diagnostics.StackTrace()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & _
                        vbCrLf & objStackTrace.GetFrame(0).GetMethod.Name
            '2011/12/06 ADD 例外スタック取得機能追加 ------------------------------------------------- END

        End Try
    End Function
    'Add on 2011/02/15.e

    'Add on 2011/02/15.s
    ''' <summary>
    ''' SQL文作成処理
    ''' </summary>
    ''' <param name="PO_Sql"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead_from_Denpyo(ByRef PO_Sql As String, _
                                 ByRef PO_ErrMsg As String) As Integer

        MakeSqlRead_from_Denpyo = -255
        Dim strSql As New System.Text.StringBuilder

        Try
            PO_Sql = ""
            PO_ErrMsg = ""
            strSql.Length = 0
            With strSql

                ' The slip fragment counts DATA_NO per payee for the entered closing date. It
                ' takes headers with KEIJO_FL 1 and GENKAKE_FL 1 or 3 whose payee master has the
                ' selected SIME_TYPE.
                .AppendLine("SELECT ")
                .AppendLine(" D31.SIHSK_CD, ")
                .AppendLine(" COUNT(D31.DATA_NO) AS DENPYO_CNT ")
                .AppendLine("FROM ")
                .AppendLine(" D31_SIR_HD AS D31 ")
                ' The join is on SIRSK_CD = D31.SIHSK_CD, so the master filters below apply to the
                ' master row whose supplier code is the slip's payee code.
                .AppendLine(" INNER JOIN M42_SIRSK AS M42 ON ")
                .AppendLine("   M42.SIRSK_CD = D31.SIHSK_CD AND ")
                .AppendLine("   M42.KAISYA_CD = '" & gstrKaiCd & "' ")
                .AppendLine("WHERE ")
                .AppendLine(" D31.GENKAKE_FL IN (1, 3) AND ")
                .AppendLine(" D31.KEIJO_FL = 1 AND ")
                ' Closing is matched on the slip's own SIME_YMD rather than on the master's
                ' closing-day columns. A payee with slips on this date is therefore listed even
                ' when its master closing days, or the weekday rule, do not match.
                .AppendLine(" D31.SIME_YMD = '" & Com06_DDto99(txtSimeYmd.Text) & "' AND ")
                .AppendLine(" M42.SIME_TYPE = " & CInt(m_nSimeType) & " AND ")
                ' The payee range is tested on D31.SIHSK_CD here, the value the master fragment
                ' reaches through M42.SIRSK_CD.
                If Trim(txtSihskCd_Fr.Text) <> "" Then
                    .AppendLine(" D31.SIHSK_CD >= '" & txtSihskCd_Fr.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtSihskCd_To.Text) <> "" Then
                    .AppendLine(" D31.SIHSK_CD <= '" & txtSihskCd_To.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtSirskBnr.Text) <> "" Then
                    .AppendLine(" M42.SIRSK_BNR_CD1 = '" & txtSirskBnr.Text.Replace("'", "''") & "' AND ")
                End If
                If cboJigyou.SelectedIndex > 0 Then
                    .AppendLine(" M42.JIGYOU_CD = '" & Trim(cboJigyou.SelectedItem.Tag) & "' AND ")
                End If
                If Trim(txtTanCd.Text) <> "" Then
                    .AppendLine(" M42.EIG_TNT_CD = '" & txtTanCd.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtSirskKbn1.Text) <> "" Then
                    .AppendLine(" M42.SIRSK_KBN1 = '" & txtSirskKbn1.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtSirskKbn2.Text) <> "" Then
                    .AppendLine(" M42.SIRSK_KBN2 = '" & txtSirskKbn2.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtSirskKbn3.Text) <> "" Then
                    .AppendLine(" M42.SIRSK_KBN3 = '" & txtSirskKbn3.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtSirskKbn4.Text) <> "" Then
                    .AppendLine(" M42.SIRSK_KBN4 = '" & txtSirskKbn4.Text.Replace("'", "''") & "' AND ")
                End If
                If Trim(txtSirskKbn5.Text) <> "" Then
                    .AppendLine(" M42.SIRSK_KBN5 = '" & txtSirskKbn5.Text.Replace("'", "''") & "' AND ")
                End If

                ' The company code ends the WHERE chain before GROUP BY, and the optional filters
                ' above rely on it to follow their trailing AND.
                .AppendLine(" D31.KAISYA_CD = '" & gstrKaiCd & "' ")

                ' Grouping by payee yields at most one row per payee from this fragment, matching
                ' the one-row-per-payee master fragment.
                .AppendLine("GROUP BY ")
                .AppendLine(" D31.SIHSK_CD ")

            End With          'strSql

            PO_Sql = strSql.ToString

            MakeSqlRead_from_Denpyo = 0
        Catch ex As Exception
            '2011/12/06 ADD 例外スタック取得機能追加 ------------------------------------------------- START
            Dim objStackTrace As New Diagnostics.StackTrace()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & _
                        vbCrLf & objStackTrace.GetFrame(0).GetMethod.Name
            '2011/12/06 ADD 例外スタック取得機能追加 ------------------------------------------------- END

        End Try
    End Function
    'Add on 2011/02/15.e

    'Add on 2011/02/15.s
    ''' <summary>
    ''' SQL文作成処理
    ''' </summary>
    ''' <param name="PO_Sql"></param>
    ''' <param name="PI_SihskCd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead_from_Denpyo_Zeirit(ByRef PO_Sql As String, _
                                                    ByVal PI_SihskCd As String, _
                                                    ByRef PO_ErrMsg As String) As Integer

        MakeSqlRead_from_Denpyo_Zeirit = -255
        Dim strSql As New System.Text.StringBuilder

        Try
            PO_Sql = ""
            PO_ErrMsg = ""
            strSql.Length = 0
            With strSql

                ' Lists each distinct KAZEI_CD and ZEIRIT pair on the detail lines of one payee's
                ' slips for the closing date, limited to GENKAKE_FL 1 and KEIJO_FL 1. An empty
                ' result means the payee has no such lines.
                .AppendLine("SELECT DISTINCT ")
                .AppendLine(" D31.SIHSK_CD, ")
                .AppendLine(" D32.KAZEI_CD, D32.ZEIRIT ")
                .AppendLine("FROM ")
                .AppendLine(" D31_SIR_HD AS D31 ")
                ' Detail lines are joined to their header by DATA_NO and limited to the company
                ' here. The header's company is checked in the WHERE clause.
                .AppendLine(" INNER JOIN D32_SIR_BD AS D32 ON ")
                .AppendLine("   D32.DATA_NO = D31.DATA_NO AND ")
                .AppendLine("   D32.KAISYA_CD = '" & gstrKaiCd & "' ")
                .AppendLine("WHERE ")
                '---UPD S -------------------------------------------------------
                '支払合計は「掛」のデータのみにて計算するよう修正
                .AppendLine(" D31.GENKAKE_FL IN (1) AND ")
                '---UPD E -------------------------------------------------------

                .AppendLine(" D31.KEIJO_FL = 1 AND ")
                .AppendLine(" D31.SIME_YMD = '" & Com06_DDto99(txtSimeYmd.Text) & "' AND ")
                .AppendLine(" D31.SIHSK_CD = '" & PI_SihskCd & "' AND ")
                .AppendLine(" D31.KAISYA_CD = '" & gstrKaiCd & "' ")
                ' GROUP BY repeats the DISTINCT columns, so each pair appears once either way. The
                ' ORDER BY returns the pairs by KAZEI_CD, then ZEIRIT.
                .AppendLine("GROUP BY ")
                .AppendLine(" D31.SIHSK_CD, D32.KAZEI_CD, D32.ZEIRIT ")
                .AppendLine("ORDER BY ")
                .AppendLine(" D32.KAZEI_CD, D32.ZEIRIT ")

            End With          'strSql

            PO_Sql = strSql.ToString

            MakeSqlRead_from_Denpyo_Zeirit = 0
        Catch ex As Exception
            '2011/12/06 ADD 例外スタック取得機能追加 ------------------------------------------------- START
            Dim objStackTrace As New Diagnostics.StackTrace()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & _
                        vbCrLf & objStackTrace.GetFrame(0).GetMethod.Name
            '2011/12/06 ADD 例外スタック取得機能追加 ------------------------------------------------- END

        End Try
    End Function
    'Add on 2011/02/15.e

    'Add on 2011/02/15.s
    ''' <summary>
    ''' SQL文作成処理
    ''' </summary>
    ''' <param name="PO_Sql"></param>
    ''' <param name="PI_SihskCd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead_from_Denpyo_Zeirit_Mae(ByRef PO_Sql As String, _
                                                    ByVal PI_SihskCd As String, _
                                                    ByRef PO_ErrMsg As String) As Integer

        MakeSqlRead_from_Denpyo_Zeirit_Mae = -255
        Dim strSql As New System.Text.StringBuilder

        Try
            PO_Sql = ""
            PO_ErrMsg = ""
            strSql.Length = 0
            With strSql

                ' Same shape as MakeSqlRead_from_Denpyo_Zeirit: distinct KAZEI_CD and ZEIRIT pairs
                ' for one payee's KEIJO_FL 1 slips on the closing date, ordered by KAZEI_CD, then
                ' ZEIRIT.
                .AppendLine("SELECT DISTINCT ")
                .AppendLine(" D31.SIHSK_CD, ")
                .AppendLine(" D32.KAZEI_CD, D32.ZEIRIT ")
                .AppendLine("FROM ")
                .AppendLine(" D31_SIR_HD AS D31 ")
                .AppendLine(" INNER JOIN D32_SIR_BD AS D32 ON ")
                .AppendLine("   D32.DATA_NO = D31.DATA_NO AND ")
                .AppendLine("   D32.KAISYA_CD = '" & gstrKaiCd & "' ")
                .AppendLine("WHERE ")
                ' This query takes GENKAKE_FL 3 only. Together with the GENKAKE_FL 1 query, the
                ' two cover the same 1-or-3 set that the listing fragments count.
                .AppendLine(" D31.GENKAKE_FL IN (3) AND ")
                .AppendLine(" D31.KEIJO_FL = 1 AND ")
                .AppendLine(" D31.SIME_YMD = '" & Com06_DDto99(txtSimeYmd.Text) & "' AND ")
                .AppendLine(" D31.SIHSK_CD = '" & PI_SihskCd & "' AND ")
                .AppendLine(" D31.KAISYA_CD = '" & gstrKaiCd & "' ")
                .AppendLine("GROUP BY ")
                .AppendLine(" D31.SIHSK_CD, D32.KAZEI_CD, D32.ZEIRIT ")
                .AppendLine("ORDER BY ")
                .AppendLine(" D32.KAZEI_CD, D32.ZEIRIT ")

            End With          'strSql

            PO_Sql = strSql.ToString

            MakeSqlRead_from_Denpyo_Zeirit_Mae = 0
        Catch ex As Exception
            '2011/12/06 ADD 例外スタック取得機能追加 ------------------------------------------------- START
            Dim objStackTrace As New Diagnostics.StackTrace()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & _
                        vbCrLf & objStackTrace.GetFrame(0).GetMethod.Name
            '2011/12/06 ADD 例外スタック取得機能追加 ------------------------------------------------- END

        End Try
    End Function
    'Add on 2011/02/15.e

#End Region

    'Add on 2011/02/15.s
    ''' <summary>
    ''' スプレッドデータ設定処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SpdDataSetting(ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 once every row is written, or -255 with PO_ErrMsg filled on any exception,
        ' including when m_Result is Nothing.
        SpdDataSetting = -255

        Try

            PO_ErrMsg = ""

            ' The row count is set from m_Result first, so that grid row i exists before it is
            ' written from m_Result(i). An empty array gives a grid with no rows.
            spd1_Main.RowCount = m_Result.Length

            'データあり
            For intIndex As Integer = 0 To m_Result.Length - 1

                '仕入先コード
                SetCellValue_String(spd1_Main, intIndex, colIdx.SIHSK_CD, m_Result(intIndex).SIHSK_CD)
                '仕入先名称1
                SetCellValue_String(spd1_Main, intIndex, colIdx.SIHSK_NM1, m_Result(intIndex).SIHSK_NM1)
                '仕入先名称2
                SetCellValue_String(spd1_Main, intIndex, colIdx.SIHSK_NM2, m_Result(intIndex).SIHSK_NM2)
                '伝票枚数
                SetCellValue_Integer(spd1_Main, intIndex, colIdx.DENPYO_CNT, m_Result(intIndex).DENPYO_CNT)
                '社内締日
                SetCellValue_String(spd1_Main, intIndex, colIdx.SHA_SIM_YMD, Com06_DayFmt(Com06_99toDD(m_Result(intIndex).SHA_SIM_YMD)))
                '締め日＜＝社内締め日の場合、文字色をオレンジにする
                If Com06_DDto99(txtSimeYmd.Text) <= Com06_DDto99(m_Result(intIndex).SHA_SIM_YMD) Then
                    ' Both dates are compared as strings after Com06_DDto99, so the test follows
                    ' character order. The row turns OrangeRed when the entered closing date is on
                    ' or before SHA_SIM_YMD, and only this branch sets the row colour.
                    spd1_Main.Rows(intIndex).ForeColor = Color.OrangeRed
                End If

                'Add 2018.06.27.Wed

                If gunySIR_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn Then
                    ' The approval column is filled only when gunySIR_APPROVAL_DENPYO is
                    ' genmSiyoKbn.SiyoOn, and otherwise its cells are left as they are. A count of
                    ' 1 or more shows あり, and 0 shows なし.
                    If m_Result(intIndex).MI_APPROVAL_CNT > 0 Then
                        SetCellValue_String(spd1_Main, intIndex, colIdx.MI_APPROVAL_CNT, "あり")
                    Else
                        SetCellValue_String(spd1_Main, intIndex, colIdx.MI_APPROVAL_CNT, "なし")
                    End If
                End If

            Next intIndex

            SpdDataSetting = 0
        Catch ex As Exception
            '2011/12/06 ADD 例外スタック取得機能追加 ------------------------------------------------- START
            Dim objStackTrace As New Diagnostics.StackTrace()
            '2011/12/06 ADD 例外スタック取得機能追加 ------------------------------------------------- END

            '2011/12/06 UPD 例外スタック取得機能追加 ------------------------------------------------- START
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & _
                        vbCrLf & objStackTrace.GetFrame(0).GetMethod.Name
            '2011/12/06 UPD 例外スタック取得機能追加 ------------------------------------------------- END

        End Try
    End Function
    'Add on 2011/02/15.e
    'add 2018/3/27 支払締切時間短縮

    ''' <summary>
    ''' 参照ボタン押下時処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowSankou()

        ' Holds any error text. The Finally block shows it only when it is non-empty, so a normal
        ' run or an early exit shows nothing.
        Dim strErrMsg As String = ""

        Dim fcSel As FRM_LS10_002 = Nothing
        Dim intRow As Integer

        Try
            'チェック処理
            If GetSankouBtnEnabled(intRow) = True Then
                ' intRow is not assigned anywhere else here, so this copy relies on
                ' GetSankouBtnEnabled filling it through its argument when it returns True. The
                ' values go into the shared g_SansyoInfo before the dialog is created.
                With g_SansyoInfo
                    .SIHSK_CD = m_Result(intRow).SIHSK_CD
                    .SIHSK_RM = m_Result(intRow).SIHSK_RM
                    ' KON_SIME_YMD takes the text box as typed, not the Com06_DDto99 form used in
                    ' the SQL.
                    .KON_SIME_YMD = txtSimeYmd.Text
                    .ST_SHZN_YMD = m_Result(intRow).ST_SHZN_YMD
                    .ST_SHZN_KIN = m_Result(intRow).ST_SHZN_KIN
                End With
            Else
                ' When no row qualifies, the method leaves without creating the dialog. Finally
                ' still runs but has nothing to dispose or show.
                Exit Sub
            End If

            fcSel = New FRM_LS10_002()
            ' DialogResult is checked right after construction. If it is already Abort, the dialog
            ' is never shown and the Finally block disposes it.
            If fcSel.DialogResult = DialogResult.Abort Then
                Exit Sub
            End If
            fcSel.ShowDialog(Me)
            fcSel.Dispose()
            ' Setting fcSel to Nothing after Dispose stops the Finally block from disposing it a
            ' second time.
            fcSel = Nothing
            Exit Sub

        Catch ex As Exception

            '2011/12/06 ADD 例外スタック取得機能追加 ------------------------------------------------- START
            Dim objStackTrace As New Diagnostics.StackTrace()

            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & _
                        vbCrLf & objStackTrace.GetFrame(0).GetMethod.Name
            '2011/12/06 ADD 例外スタック取得機能追加 ------------------------------------------------- END

        Finally

            ' Disposes the form on the error and abort paths. Any exception from Dispose is
            ' swallowed, so it cannot replace the message below.
            If fcSel IsNot Nothing Then
                Try
                    fcSel.Dispose()
                    fcSel = Nothing
                Catch ex As Exception

                End Try
            End If

            ' The message is shown here rather than in Catch, so the dialog is already disposed
            ' when the message box appears.
            If strErrMsg <> "" Then
                'Mod on 2011/02/08.s
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                'Mod on 2011/02/08.e
            End If
        End Try
    End Sub

End Class
