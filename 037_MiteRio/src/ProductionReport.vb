' Builds and runs the SQL behind a production report. It turns the shared search condition m_Joken
' into one of three results: detail rows (GetData), grouped totals with inserted subtotal rows
' (GetGokeiData through MakeGokeiSQL and SetOtherValue), or export rows (GetExportData).
' MakeJoinTblSQL and MakeJokenSQL supply the FROM and WHERE pieces, and both change shape with
' m_Joken.GokeiType, so any SELECT that uses them has to match that shape. A condition comes from
' a built-in preset (SetDefaultJoken) or from C15_UNYO rows keyed "Joken{n}_{field}"
' (SaveUserJoken, SetUserJoken, GetJokenNo, GetNewJokenNo, ReadUserJoken). Each Integer-returning
' function starts at -255 and keeps that value unless it reaches its success path, passing error
' text back through PO_ErrMsg.
Imports System.Text
Module ProductionReport
    ''' <summary>
    ''' データの取得【明細印字用】
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <returns></returns>
    Public Function GetData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New StringBuilder
        ' The result stays -255 unless the query succeeds, because every failure path jumps to
        ' exit_Renamed and skips the assignment of 0. Callers therefore treat any negative value
        ' as failure and show PO_ErrMsg.
        GetData = -255
        Try
            PO_ErrMsg = ""

            ' Before the query runs, trailing display cells whose JpnNm is exactly "" are removed
            ' from m_Joken. The loop walks from the last index downward and stops at the first
            ' cell that has a name. The shared condition is edited in place, so all later code
            ' sees the trimmed layout. Cells made by MakeCellDef("") carry a full-width space as
            ' JpnNm, and CellDef.Initialize sets a half-width space, so those placeholder cells
            ' survive this trim.
            If m_Joken.Hyoji_1.Count > 0 Then
                For ii As Integer = m_Joken.Hyoji_1.Count - 1 To 0 Step -1
                    ' In one-line form only Hyoji_1 is checked, and Hyoji_2 is cleared as soon as
                    ' one trailing cell is removed. In two-line form the cells at the same index
                    ' in both lists form one column, and they are removed together only when both
                    ' names are empty. That indexing requires Hyoji_2 to hold at least as many
                    ' cells as Hyoji_1. The two-line presets in SetDefaultJoken keep this by
                    ' always adding cells in pairs.
                    If m_Joken.LineCount = 1 Then
                        If m_Joken.Hyoji_1(ii).JpnNm <> "" Then Exit For
                        m_Joken.Hyoji_1.RemoveAt(ii)
                        m_Joken.Hyoji_2.Clear()

                    Else
                        If m_Joken.Hyoji_1(ii).JpnNm <> "" Or m_Joken.Hyoji_2(ii).JpnNm <> "" Then Exit For
                        m_Joken.Hyoji_1.RemoveAt(ii)
                        m_Joken.Hyoji_2.RemoveAt(ii)

                    End If
                Next
            End If


            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" H.DATA_NO, H.DEN_NO, H.JYU_NO, H.DEN_YMD, ")
            strSQL.AppendLine(" H.TAN_CD, H.YOTEI_YMD, H.START_YMD, H.END_YMD, ")
            strSQL.AppendLine(" H.KANSEIHIN_CD, ")
            strSQL.AppendLine(" H.SOUKO_CD AS KANSEI_SOUKO_CD, ")
            strSQL.AppendLine(" H.SUR AS KANSEI_SUR, H.TANKA AS UKE_TANKA, H.KIN AS UKE_KIN,")
            strSQL.AppendLine(" H.PRD_STATE,")
            ' The state code is turned into a label inside SQL. The FKDef.genmPrdState members are
            ' concatenated as their numeric values, and any code that is not one of the three
            ' states gives an empty label.
            strSQL.AppendLine(" CASE H.PRD_STATE WHEN " & FKDef.genmPrdState.Mi & " THEN '未着手' WHEN " & FKDef.genmPrdState.Start & " THEN '生産中' WHEN " & FKDef.genmPrdState.Finish & " THEN '完了' ELSE '' END AS PRD_STATE_NM,")
            strSQL.AppendLine(" H.MEMO, ")
            strSQL.AppendLine(" B.LINE_NO, B.HIN_CD, B.HIN_NM1, B.KIKAKU, ")
            strSQL.AppendLine(" B.SOUKO_CD, B.KOUSEI_SUR, B.SUR, B.TANI_NM, B.HIN_SYU_CD, ")
            strSQL.AppendLine(" B.TANKA, B.BIKOU, ")
            ' A CHECK_MK of 1 shows as a circle mark and every other value shows blank. CONVERT
            ' style 111 renders CHG_YMD as yyyy/mm/dd text, so the column reaches the report as a
            ' string, not a date.
            strSQL.AppendLine(" (CASE B.CHECK_MK WHEN 1 THEN '○' ELSE '' END) AS CHECK_MK, ")
            strSQL.AppendLine(" CONVERT(VARCHAR,B.CHG_YMD,111) AS CHG_YMD, ")
            strSQL.AppendLine(" B.KIN, ")
            ' Builds the order number together with the order line number, padded to three digits.
            ' For example, JYU_NO 'J0001' with JB.LINE_NO 7 gives 'J0001-007'. When no order line
            ' is joined, JB.LINE_NO is NULL, IsNull gives '' and RIGHT('000', 3) yields
            ' 'J0001-000'. A header with an empty JYU_NO gets ''. MakeGokeiSQL repeats this
            ' expression for its 受注No key.
            strSQL.AppendLine(" (CASE WHEN H.JYU_NO <> '' THEN H.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")
            ' Names from LEFT-joined masters fall back to a single space instead of NULL. The
            ' order-line quantity, price and amount fall back to 0, and the order due date falls
            ' back to ''. Report code reading these columns therefore never sees DBNull for them.
            strSQL.AppendLine(" ISNULL(KanHN.HIN_NM, ' ') AS KANSEI_HIN_NM,")
            strSQL.AppendLine(" ISNULL(KanHN.HIN_NM2, ' ') AS KANSEI_KIKAKU,")
            strSQL.AppendLine(" ISNULL(KanHN.HIN_RM, ' ') AS KANSEI_HIN_RM,")
            strSQL.AppendLine(" ISNULL(TN.TAN_RM, ' ') AS TAN_RM,")
            strSQL.AppendLine(" ISNULL(KanSO.SOUKO_RM, ' ') AS KANSEI_SOUKO_RM,")
            strSQL.AppendLine(" ISNULL(SO.SOUKO_RM, ' ') AS SOUKO_RM,")
            ' The DN columns come from an INNER JOIN in MakeJoinTblSQL, so every returned row has
            ' a slip-type master row and these columns need no ISNULL.
            strSQL.AppendLine(" DN.DENKU_RM, DN.ZEIDEN_FL, ")
            strSQL.AppendLine(" ISNULL(JB.SUR, 0) AS JYU_SUR,")
            strSQL.AppendLine(" ISNULL(JB.TANKA, 0) AS JYU_TANKA,")
            strSQL.AppendLine(" ISNULL(JB.KIN, 0) AS JYU_KIN,")
            strSQL.AppendLine(" ISNULL(JB.NOUKI_YMD, '') AS JYU_NOUKI_YMD,")
            strSQL.AppendLine(" ISNULL(HNS.HIN_SYU_RM, ' ') AS HIN_SYU_RM, ")
            strSQL.AppendLine(" ISNULL(HN.HIN_RM, ' ') AS HIN_RM,")
            strSQL.AppendLine(" ISNULL(KanHN.HIN_KM, ' ') AS HIN_KM,")
            strSQL.AppendLine(" ISNULL(KanHN.HIN_BNR_CD1, ' ') AS HIN_BNR_CD1, ")
            strSQL.AppendLine(" ISNULL(KanHNB1.HIN_BNR_NM, ' ') AS HIN_BNR_NM1 ")
            strSQL.AppendLine(" ,ISNULL(KanHN.HIN_BNR_CD2, ' ') AS HIN_BNR_CD2 ")
            strSQL.AppendLine(" ,ISNULL(KanHNB2.HIN_BNR_NM, ' ') AS HIN_BNR_NM2 ")
            strSQL.AppendLine(" ,ISNULL(KanHN.HIN_BNR_CD3, ' ') AS HIN_BNR_CD3 ")
            strSQL.AppendLine(" ,ISNULL(KanHNB3.HIN_BNR_NM, ' ') AS HIN_BNR_NM3 ")
            strSQL.AppendLine(" ,ISNULL(KanHN.HIN_BNR_CD4, ' ') AS HIN_BNR_CD4 ")
            strSQL.AppendLine(" ,ISNULL(KanHNB4.HIN_BNR_NM, ' ') AS HIN_BNR_NM4 ")
            strSQL.AppendLine(" ,ISNULL(KanHN.HIN_BNR_CD5, ' ') AS HIN_BNR_CD5 ")
            strSQL.AppendLine(" ,ISNULL(KanHNB5.HIN_BNR_NM, ' ') AS HIN_BNR_NM5 ")
            strSQL.AppendLine(" ,ISNULL(KanHN.HIN_BNR_CD6, ' ') AS HIN_BNR_CD6 ")
            strSQL.AppendLine(" ,ISNULL(KanHNB6.HIN_BNR_NM, ' ') AS HIN_BNR_NM6 ")
            strSQL.AppendLine("FROM ")
            ' The FROM and WHERE bodies come from MakeJoinTblSQL and MakeJokenSQL. Every predicate
            ' from MakeJokenSQL ends in "AND ", and the company filter appended next closes that
            ' chain. The company predicate must therefore stay last, right after the generated
            ' conditions.
            strSQL.Append(MakeJoinTblSQL())
            strSQL.Append("WHERE " & MakeJokenSQL())
            strSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.Append("ORDER BY ")
            ' The ORDER BY clause and m_Joken.ColNm_Key / ColNm_KeyRm are filled together from the
            ' three sort keys. Each key label maps to a sort expression, to the result column
            ' holding the key's code, and to the column holding its display name. Where there is
            ' no separate name (dates, numbers), both column names are the same. An empty key
            ' clears both names, so values from an earlier run do not linger. The labels must
            ' match the combo texts from SetSortCombo exactly, including the gstrHIN_BNR suffixes.
            For ii As Integer = 1 To 3
                Select Case m_Joken.Key(ii)
                    Case ""
                        m_Joken.ColNm_Key(ii) = "" : m_Joken.ColNm_KeyRm(ii) = ""

                    Case Else
                        ' A comma goes before every key except the first. With keys "完成品", "" and
                        ' "伝票日付", the clause reads "H.KANSEIHIN_CD ASC , H.DEN_YMD ASC ", because
                        ' the empty middle key adds nothing.
                        If ii <> 1 Then strSQL.Append(", ")
                        Select Case m_Joken.Key(ii)
                            Case "完成品"
                                strSQL.Append("H.KANSEIHIN_CD ASC ")
                                m_Joken.ColNm_Key(ii) = "KANSEIHIN_CD"
                                m_Joken.ColNm_KeyRm(ii) = "KANSEI_HIN_RM"

                            Case "伝票No"
                                strSQL.Append("H.DEN_NO ASC ")
                                m_Joken.ColNm_Key(ii) = "DEN_NO"
                                m_Joken.ColNm_KeyRm(ii) = "DEN_NO"

                            Case "受注No"
                                strSQL.Append("JYU_NO_LINE_NO ASC ")
                                m_Joken.ColNm_Key(ii) = "JYU_NO_LINE_NO"
                                m_Joken.ColNm_KeyRm(ii) = "JYU_NO_LINE_NO"

                            Case "伝票日付"
                                strSQL.Append("H.DEN_YMD ASC ")
                                m_Joken.ColNm_Key(ii) = "DEN_YMD"
                                m_Joken.ColNm_KeyRm(ii) = "DEN_YMD"

                            Case "状況"
                                ' Rows sort by the numeric state code, while the name column holds
                                ' the label produced by the CASE above.
                                strSQL.Append("H.PRD_STATE ASC ")
                                m_Joken.ColNm_Key(ii) = "PRD_STATE"
                                m_Joken.ColNm_KeyRm(ii) = "PRD_STATE_NM"

                            Case "完成予定日"
                                strSQL.Append("H.YOTEI_YMD ASC ")
                                m_Joken.ColNm_Key(ii) = "YOTEI_YMD"
                                m_Joken.ColNm_KeyRm(ii) = "YOTEI_YMD"

                            Case "開始日"
                                strSQL.Append("H.START_YMD ASC ")
                                m_Joken.ColNm_Key(ii) = "START_YMD"
                                m_Joken.ColNm_KeyRm(ii) = "START_YMD"

                            Case "完成日"
                                strSQL.Append("H.END_YMD ASC ")
                                m_Joken.ColNm_Key(ii) = "END_YMD"
                                m_Joken.ColNm_KeyRm(ii) = "END_YMD"

                            Case "完成品倉庫"
                                strSQL.Append("H.SOUKO_CD ASC ")
                                m_Joken.ColNm_Key(ii) = "KANSEI_SOUKO_CD"
                                m_Joken.ColNm_KeyRm(ii) = "KANSEI_SOUKO_RM"

                            Case "担当者"
                                strSQL.Append("H.TAN_CD ASC ")
                                m_Joken.ColNm_Key(ii) = "TAN_CD"
                                m_Joken.ColNm_KeyRm(ii) = "TAN_RM"

                            Case "部品"
                                strSQL.Append("B.HIN_CD ASC ")
                                m_Joken.ColNm_Key(ii) = "HIN_CD"
                                m_Joken.ColNm_KeyRm(ii) = "HIN_RM"

                            Case "完成品カナ名"
                                strSQL.Append("KanHN.HIN_KM ASC ")
                                m_Joken.ColNm_Key(ii) = "HIN_KM"
                                m_Joken.ColNm_KeyRm(ii) = "HIN_KM"

                            Case "完成品" & gstrHIN_BNR1
                                strSQL.Append("KanHN.HIN_BNR_CD1 ASC ")
                                m_Joken.ColNm_Key(ii) = "HIN_BNR_CD1"
                                m_Joken.ColNm_KeyRm(ii) = "HIN_BNR_NM1"

                            Case "完成品" & gstrHIN_BNR2
                                strSQL.Append("KanHN.HIN_BNR_CD2 ASC ")
                                m_Joken.ColNm_Key(ii) = "HIN_BNR_CD2"
                                m_Joken.ColNm_KeyRm(ii) = "HIN_BNR_NM2"

                            Case "完成品" & gstrHIN_BNR3
                                strSQL.Append("KanHN.HIN_BNR_CD3 ASC ")
                                m_Joken.ColNm_Key(ii) = "HIN_BNR_CD3"
                                m_Joken.ColNm_KeyRm(ii) = "HIN_BNR_NM3"

                            Case "完成品" & gstrHIN_BNR4
                                strSQL.Append("KanHN.HIN_BNR_CD4 ASC ")
                                m_Joken.ColNm_Key(ii) = "HIN_BNR_CD4"
                                m_Joken.ColNm_KeyRm(ii) = "HIN_BNR_NM4"

                            Case "完成品" & gstrHIN_BNR5
                                strSQL.Append("KanHN.HIN_BNR_CD5 ASC ")
                                m_Joken.ColNm_Key(ii) = "HIN_BNR_CD5"
                                m_Joken.ColNm_KeyRm(ii) = "HIN_BNR_NM5"

                            Case "完成品" & gstrHIN_BNR6
                                strSQL.Append("KanHN.HIN_BNR_CD6 ASC ")
                                m_Joken.ColNm_Key(ii) = "HIN_BNR_CD6"
                                m_Joken.ColNm_KeyRm(ii) = "HIN_BNR_NM6"

                        End Select
                End Select
            Next
            ' The slip number and then the body line number are added as final tie-breakers, so
            ' the lines of one production slip stay together and in line order whenever the chosen
            ' keys are equal. The text search for "H.DATA_NO ASC" keeps the slip number from being
            ' added twice when it already appears in the clause.
            If strSQL.ToString.IndexOf("H.DATA_NO ASC") < 0 Then
                strSQL.AppendLine(", H.DATA_NO ASC, B.LINE_NO ASC ")
            Else
                strSQL.AppendLine(", B.LINE_NO ASC ")
            End If
            ' ExecuteAdapter fills PO_ds from the finished SQL. Only a negative return is treated
            ' as a read failure. Other non-negative codes still reach the success path, leaving
            ' whatever table the adapter produced.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "生産データの読み込みに失敗しました"
                GoTo exit_Renamed
            End If

            GetData = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the running method itself. The message therefore ends
            ' with the module type and the method name after the exception text. Every function in
            ' this module builds its Catch message this way.
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        End Try
exit_Renamed:
    End Function

    ''' <summary>
    ''' SQL（結合テーブル）の編集
    ''' </summary>
    ''' <returns></returns>
    Public Function MakeJoinTblSQL() As String

        Dim strSQL As New StringBuilder

        ' H is always the base table. Every join also limits the joined table to company
        ' gstrKaiCd, so codes that exist under several companies do not produce extra rows.
        strSQL.AppendLine("D61_PRD_HD AS H ")
        ' When GokeiType is Kansei, the body table B is left out, so the result has one row per
        ' header. The DN, HNS, SO and HN joins depend on B and are skipped along with it. The
        ' SELECT and WHERE used with this FROM must then avoid those aliases, and MakeJokenSQL
        ' drops its body conditions under the same test.
        If m_Joken.GokeiType <> enmGokeiType.Kansei Then
            strSQL.AppendLine("INNER JOIN D62_PRD_BD AS B ON  B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
        End If
        ' The finished-product join is INNER. A header whose KANSEIHIN_CD has no M52_HIN row for
        ' the company is dropped from every result built on this FROM clause. The warehouse and
        ' staff joins are LEFT and keep the row with NULL names.
        strSQL.AppendLine("INNER JOIN M52_HIN AS KanHN ON  H.KANSEIHIN_CD = KanHN.HIN_CD AND KanHN.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M50_SOUKO AS KanSO ON  KanSO.SOUKO_CD = H.SOUKO_CD AND KanSO.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
        If m_Joken.GokeiType <> enmGokeiType.Kansei Then
            ' C06_DENKU is INNER-joined, so body lines whose DENKU_CD has no slip-type master row
            ' for the company are excluded. The product-type, warehouse and part-name lookups that
            ' follow are LEFT joins and never remove rows.
            strSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON  DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON  SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON  HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
        End If
        ' M51_HIN_BNR is joined six times, once per classification level. The literal HIN_BNR_KBN
        ' '1' to '6' selects the level that matches KanHN.HIN_BNR_CD1 to CD6. GetData's
        ' HIN_BNR_NM1-6 columns and MakeGokeiSQL's classification keys read these aliases.
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB1 ON  KanHNB1.HIN_BNR_KBN = '1' AND  KanHNB1.HIN_BNR_CD = KanHN.HIN_BNR_CD1 AND KanHNB1.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB2 ON  KanHNB2.HIN_BNR_KBN = '2' AND  KanHNB2.HIN_BNR_CD = KanHN.HIN_BNR_CD2 AND KanHNB2.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB3 ON  KanHNB3.HIN_BNR_KBN = '3' AND  KanHNB3.HIN_BNR_CD = KanHN.HIN_BNR_CD3 AND KanHNB3.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB4 ON  KanHNB4.HIN_BNR_KBN = '4' AND  KanHNB4.HIN_BNR_CD = KanHN.HIN_BNR_CD4 AND KanHNB4.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB5 ON  KanHNB5.HIN_BNR_KBN = '5' AND  KanHNB5.HIN_BNR_CD = KanHN.HIN_BNR_CD5 AND KanHNB5.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB6 ON  KanHNB6.HIN_BNR_KBN = '6' AND  KanHNB6.HIN_BNR_CD = KanHN.HIN_BNR_CD6 AND KanHNB6.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' The order line JB is reached through the body's JDATA_NO/JMEI_SEQ in the normal shape,
        ' and through the header's own JDATA_NO/JMEI_SEQ when B is absent. The JB alias therefore
        ' exists in both shapes, and expressions such as the padded order line number work either
        ' way.
        If m_Joken.GokeiType <> enmGokeiType.Kansei Then
            strSQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = B.JDATA_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")
        Else
            strSQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = H.JDATA_NO AND JB.JMEI_SEQ = H.JMEI_SEQ AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")
        End If

        Return strSQL.ToString

    End Function

    ''' <summary>
    ''' 数値条件をSQL用の数値文字列に変換
    ''' </summary>
    ''' <param name="PI_Value"></param>
    ''' <returns></returns>
    Private Function ToSqlNumber(ByVal PI_Value As String) As String
        ' CDec parses the text and throws for non-numeric input. The calling function's Catch
        ' turns that into PO_ErrMsg, so a bad bound fails the whole query instead of being
        ' skipped. Formatting with the invariant culture gives a '.' decimal point and no digit
        ' grouping, so a value like 12.5 is written as 12.5 in the SQL, never 12,5. The result is
        ' inserted without quotes.
        Return CDec(PI_Value).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' 検索条件編集
    ''' </summary>
    ''' <returns></returns>
    Public Function MakeJokenSQL() As String

        ' Returns a run of predicates, each ending in "AND ", with no leading WHERE. The caller
        ' writes "WHERE " in front and one final predicate after it. With nothing set, only the
        ' slip-type exclusions remain, or nothing at all in Kansei mode. An empty string in any
        ' condition field means "no condition" for that field.
        Dim strSQL As New StringBuilder

        With m_Joken
            ' The slip-type exclusions and every other B-based condition are emitted only when B
            ' is joined, mirroring the test in MakeJoinTblSQL. If a Kansei-mode query referenced
            ' B, it would fail with an unknown alias.
            If m_Joken.GokeiType <> enmGokeiType.Kansei Then
                strSQL.AppendLine("B.DENKU_CD <> 'A90' AND ")   '総合計行は除く【振替伝票】
                If .MeisaiMemo = False Then strSQL.AppendLine(" B.DENKU_CD <> 'A91' AND ")    'メモ行を除く【備考】

            End If

            ' Date bounds are quoted after Com06_ForSql and compared as text, inclusive at both
            ' ends. Each bound is independent, so a lone From or a lone To gives an open-ended
            ' range.
            If .DenYmdFr <> "" Then
                strSQL.AppendLine("H.DEN_YMD >= '" & Com06_ForSql(.DenYmdFr, False) & "' AND ")
            End If
            If .DenYmdTo <> "" Then
                strSQL.AppendLine("H.DEN_YMD <= '" & Com06_ForSql(.DenYmdTo, False) & "' AND ")
            End If
            If .YoteiYmdFr <> "" Then
                strSQL.AppendLine("H.YOTEI_YMD >= '" & Com06_ForSql(.YoteiYmdFr, False) & "' AND ")
            End If
            If .YoteiYmdTo <> "" Then
                strSQL.AppendLine("H.YOTEI_YMD <= '" & Com06_ForSql(.YoteiYmdTo, False) & "' AND ")
            End If
            If .EndYmdFr <> "" Then
                strSQL.AppendLine("H.END_YMD >= '" & Com06_ForSql(.EndYmdFr, False) & "' AND ")
            End If
            If .EndYmdTo <> "" Then
                strSQL.AppendLine("H.END_YMD <= '" & Com06_ForSql(.EndYmdTo, False) & "' AND ")
            End If
            ' With all three states ticked, no state filter is added. Otherwise the ticked states
            ' are OR-ed. For Mi and End the result is "(H.PRD_STATE = <Mi>  OR H.PRD_STATE =
            ' <Finish>) AND  ", and a single state is written without parentheses. With none
            ' ticked the list is empty, the loop body never runs, and no state filter is added
            ' either.
            If Not (.PrdStateMi And .PrdStateStart And .PrdStateEnd) Then
                Dim strWork As New List(Of String)
                If .PrdStateMi Then strWork.Add("H.PRD_STATE = " & FKDef.genmPrdState.Mi)
                If .PrdStateStart Then strWork.Add("H.PRD_STATE = " & FKDef.genmPrdState.Start)
                If .PrdStateEnd Then strWork.Add("H.PRD_STATE = " & FKDef.genmPrdState.Finish)
                If strWork.Count = 1 Then
                    strSQL.AppendLine(strWork(0) & " AND ")
                Else
                    ' The parentheses keep the OR group inside the surrounding AND chain. The
                    ' first item opens "(", the last closes ") AND", and middle items only add "
                    ' OR ...". A three-item list never reaches here, because that case is all
                    ' states ticked.
                    For ii As Integer = 0 To strWork.Count - 1
                        If ii = 0 Then
                            strSQL.Append("(" & strWork(ii) & " ")
                        ElseIf ii = strWork.Count - 1 Then
                            strSQL.AppendLine(" OR " & strWork(ii) & ") AND  ")
                        Else
                            strSQL.Append(" OR " & strWork(ii) & "  ")
                        End If
                    Next
                End If
            End If
            ' For these four fields, input made only of blanks counts as empty because of Trim,
            ' while the other fields test only for "". The slip-number bounds are applied to
            ' H.DATA_NO as unquoted numbers from ToSqlNumber. The order-number bounds are compared
            ' as quoted text.
            If Trim(.DenNoFr) <> "" Then
                strSQL.AppendLine("H.DATA_NO >= " & ToSqlNumber(.DenNoFr) & " AND ")
            End If
            If Trim(.DenNoTo) <> "" Then
                strSQL.AppendLine("H.DATA_NO <= " & ToSqlNumber(.DenNoTo) & " AND ")
            End If
            If Trim(.JyuNoFr) <> "" Then
                strSQL.AppendLine("H.JYU_NO >= '" & Com06_ForSql(.JyuNoFr, False) & "' AND ")
            End If
            If Trim(.JyuNoTo) <> "" Then
                strSQL.AppendLine("H.JYU_NO <= '" & Com06_ForSql(.JyuNoTo, False) & "' AND ")
            End If
            If .KanseiHinCd <> "" Then
                strSQL.AppendLine("H.KANSEIHIN_CD = '" & Com06_ForSql(.KanseiHinCd, False) & "' AND ")
            End If
            ' Partial matches wrap the text in % on both sides and lower-case both sides. For
            ' example, 'abc' matches a name such as 'xABCy' regardless of the database collation's
            ' case rules.
            If .KanseiHinmei_Like <> "" Then
                strSQL.AppendLine("(LOWER(KanHN.HIN_NM) LIKE LOWER('%" & Com06_ForSql(.KanseiHinmei_Like, False) & "%')) AND ")
            End If
            If .KanseiHinNm2_Like <> "" Then
                strSQL.AppendLine("(LOWER(KanHN.HIN_NM2) LIKE LOWER('%" & Com06_ForSql(.KanseiHinNm2_Like, False) & "%')) AND ")
            End If
            If .JigyouCd <> "" Then
                strSQL.AppendLine("H.JIGYOU_CD = '" & Com06_ForSql(.JigyouCd, False) & "' AND ")
            End If
            If .BukaCd <> "" Then
                strSQL.AppendLine("H.BUKA_CD = '" & Com06_ForSql(.BukaCd, False) & "' AND ")
            End If
            If .TanCd <> "" Then
                strSQL.AppendLine("H.TAN_CD = '" & Com06_ForSql(.TanCd, False) & "' AND ")
            End If
            If .KanseiSoukoCd <> "" Then
                strSQL.AppendLine("H.SOUKO_CD = '" & Com06_ForSql(.KanseiSoukoCd, False) & "' AND ")
            End If
            If .Memo_Like <> "" Then
                strSQL.AppendLine("(LOWER(H.MEMO) LIKE LOWER('%" & Com06_ForSql(.Memo_Like, False) & "%')) AND ")
            End If
            If .KanseiSurFr <> "" Then
                strSQL.AppendLine("H.SUR >= " & ToSqlNumber(.KanseiSurFr) & " AND ")
            End If
            If .KanseiSurTo <> "" Then
                strSQL.AppendLine("H.SUR <= " & ToSqlNumber(.KanseiSurTo) & " AND ")
            End If
            If .UkeTankaFr <> "" Then
                strSQL.AppendLine("H.TANKA >= " & ToSqlNumber(.UkeTankaFr) & " AND ")
            End If
            If .UkeTankaTo <> "" Then
                strSQL.AppendLine("H.TANKA <= " & ToSqlNumber(.UkeTankaTo) & " AND ")
            End If
            If .UkeKinFr <> "" Then
                strSQL.AppendLine("H.KIN >= " & ToSqlNumber(.UkeKinFr) & " AND ")
            End If
            If .UkeKinTo <> "" Then
                strSQL.AppendLine("H.KIN <= " & ToSqlNumber(.UkeKinTo) & " AND ")
            End If
            If .InpmanCd <> "" Then
                strSQL.AppendLine("H.INPMAN = '" & Com06_ForSql(.InpmanCd, False) & "' AND ")
            End If
            ' Update-date bounds become full-day timestamps after Com06_DayFmt formats the input.
            ' The From value gets " 00:00:00" and the To value gets " 23:59:59", so a To date
            ' includes changes made late on that day.
            If .ChgYmdFr <> "" Then
                strSQL.AppendLine("H.CHG_YMD >= '" & Com06_ForSql(Com06_DayFmt(.ChgYmdFr), False) & " 00:00:00' AND ")
            End If
            If .ChgYmdTo <> "" Then
                strSQL.AppendLine("H.CHG_YMD <= '" & Com06_ForSql(Com06_DayFmt(.ChgYmdTo), False) & " 23:59:59' AND ")
            End If
            ' Conditions on body fields are added only when B is joined. In Kansei mode the values
            ' stay in m_Joken but have no effect on the query.
            If m_Joken.GokeiType <> enmGokeiType.Kansei Then
                If .DenkuCd <> "" Then
                    strSQL.AppendLine("B.DENKU_CD = '" & Com06_ForSql(.DenkuCd, False) & "' AND ")
                End If
                If .SoukoCd <> "" Then
                    strSQL.AppendLine("B.SOUKO_CD = '" & Com06_ForSql(.SoukoCd, False) & "' AND ")
                End If
                If .HinCd <> "" Then
                    strSQL.AppendLine("B.HIN_CD = '" & Com06_ForSql(.HinCd, False) & "' AND ")
                End If
                If .Hinmei_Like <> "" Then
                    strSQL.AppendLine("(LOWER(B.HIN_NM1) LIKE LOWER('%" & Com06_ForSql(.Hinmei_Like, False) & "%')) AND ")
                End If
                If .HinNm2_Like <> "" Then
                    strSQL.AppendLine("(LOWER(B.KIKAKU) LIKE LOWER('%" & Com06_ForSql(.HinNm2_Like, False) & "%')) AND ")
                End If
                If .KouseiSurFr <> "" Then
                    strSQL.AppendLine("B.KOUSEI_SUR >= " & ToSqlNumber(.KouseiSurFr) & " AND ")
                End If
                If .KouseiSurTo <> "" Then
                    strSQL.AppendLine("B.KOUSEI_SUR <= " & ToSqlNumber(.KouseiSurTo) & " AND ")
                End If
                If .SurFr <> "" Then
                    strSQL.AppendLine("B.SUR >= " & ToSqlNumber(.SurFr) & " AND ")
                End If
                If .SurTo <> "" Then
                    strSQL.AppendLine("B.SUR <= " & ToSqlNumber(.SurTo) & " AND ")
                End If
                If .HinSyuCd <> "" Then
                    strSQL.AppendLine("B.HIN_SYU_CD = '" & Com06_ForSql(.HinSyuCd, False) & "' AND ")
                End If
                If .TankaFr <> "" Then
                    strSQL.AppendLine("B.TANKA >= " & ToSqlNumber(.TankaFr) & " AND ")
                End If
                If .TankaTo <> "" Then
                    strSQL.AppendLine("B.TANKA <= " & ToSqlNumber(.TankaTo) & " AND ")
                End If
                If .KinFr <> "" Then
                    strSQL.AppendLine("B.KIN >= " & ToSqlNumber(.KinFr) & " AND ")
                End If
                If .KinTo <> "" Then
                    strSQL.AppendLine("B.KIN <= " & ToSqlNumber(.KinTo) & " AND ")
                End If
                If .Bikou_Like <> "" Then
                    strSQL.AppendLine("LOWER(B.BIKOU) LIKE LOWER('%" & Com06_ForSql(.Bikou_Like, False) & "%') AND ")
                End If
                ' Mark is compared numerically with CHECK_MK after ToSqlNumber. GetData displays
                ' CHECK_MK 1 as the circle mark.
                If .Mark <> "" Then
                    strSQL.AppendLine("B.CHECK_MK = " & ToSqlNumber(.Mark) & " AND ")
                End If

            End If
            ' Every product category and classification filter targets the finished product KanHN,
            ' never the body part HN. They apply in every GokeiType.
            If .HinKbn1 <> "" Then
                strSQL.AppendLine("KanHN.HIN_KBN1 = '" & Com06_ForSql(.HinKbn1, False) & "' AND ")
            End If
            If .HinKbn2 <> "" Then
                strSQL.AppendLine("KanHN.HIN_KBN2 = '" & Com06_ForSql(.HinKbn2, False) & "' AND ")
            End If
            If .HinKbn3 <> "" Then
                strSQL.AppendLine("KanHN.HIN_KBN3 = '" & Com06_ForSql(.HinKbn3, False) & "' AND ")
            End If
            If .HinKbn4 <> "" Then
                strSQL.AppendLine("KanHN.HIN_KBN4 = '" & Com06_ForSql(.HinKbn4, False) & "' AND ")
            End If
            If .HinKbn5 <> "" Then
                strSQL.AppendLine("KanHN.HIN_KBN5 = '" & Com06_ForSql(.HinKbn5, False) & "' AND ")
            End If
            If .HinBnrCd1 <> "" Then
                strSQL.AppendLine("KanHN.HIN_BNR_CD1 = '" & Com06_ForSql(.HinBnrCd1, False) & "' AND ")
            End If
            If .HinBnrCd2 <> "" Then
                strSQL.AppendLine("KanHN.HIN_BNR_CD2 = '" & Com06_ForSql(.HinBnrCd2, False) & "' AND ")
            End If
            If .HinBnrCd3 <> "" Then
                strSQL.AppendLine("KanHN.HIN_BNR_CD3 = '" & Com06_ForSql(.HinBnrCd3, False) & "' AND ")
            End If
            If .HinBnrCd4 <> "" Then
                strSQL.AppendLine("KanHN.HIN_BNR_CD4 = '" & Com06_ForSql(.HinBnrCd4, False) & "' AND ")
            End If
            If .HinBnrCd5 <> "" Then
                strSQL.AppendLine("KanHN.HIN_BNR_CD5 = '" & Com06_ForSql(.HinBnrCd5, False) & "' AND ")
            End If
            If .HinBnrCd6 <> "" Then
                strSQL.AppendLine("KanHN.HIN_BNR_CD6 = '" & Com06_ForSql(.HinBnrCd6, False) & "' AND ")
            End If
        End With
        Return strSQL.ToString

    End Function
    ''' <summary>
    ''' Holds every setting of one report request: sort keys, totals options, layout cells and
    ''' search bounds. Arrays and lists exist only after Initialize, so a new Joken must be
    ''' initialized before Key, GokeiOn, ColNm_* or Hyoji_* are used. It is a structure, but its
    ''' arrays and lists are reference types, so copying a Joken shares them between the copies.
    ''' </summary>
    Public Structure Joken
        '検索条件格納項目
        Public DenYmdFr As String
        Public DenYmdTo As String

        Public YoteiYmdFr As String
        Public YoteiYmdTo As String

        Public EndYmdFr As String
        Public EndYmdTo As String


        ''' <summary>
        ''' GetData fills these per sort key, at indexes 1 to 3. ColNm_Key holds the result column
        ''' with the key's code and ColNm_KeyRm the column with its display name. Index 0 stays "".
        ''' </summary>
        Public ColNm_Key() As String           'SQL ORDER BY の順番
        Public ColNm_KeyRm() As String         'RM  (略称)
        Public ColNm_KeyIsDate() As Boolean    '改ページ用


        '条件設定
        Public JokenNm As String
        ''' <summary>
        ''' Indexes 1 to 3 hold the sort-key labels chosen in the SetSortCombo combos, and "" means
        ''' unset. Initialize makes four slots so the 1-based loops work. SaveUserJoken stores them
        ''' as Key1 to Key3.
        ''' </summary>
        Public Key() As String                  '並べ替え             (1 to 3) 
        ''' <summary>
        ''' Four flags, defaulting to {True, True, False, False}. They are saved as GokeiOn0 to
        ''' GokeiOn3 and restored from those keys.
        ''' </summary>
        Public GokeiOn() As Boolean             '合計行表示
        Public SyukeiGokei As Boolean          '集計タイプ
        ''' <summary>
        ''' Controls the join shape: Kansei drops the body table. In MakeGokeiSQL it also decides
        ''' whether totals sum body values (Buhin) or header values (any other type).
        ''' </summary>
        Public GokeiType As enmGokeiType       '合計表タイプ         (0：通常,1:完成品別生産明細表,2:部品別生産明細表)
        Public LineCount As Integer            '出力形式             (1:1行形式,2:2行形式)
        Public MeisaiMemo As Boolean           'メモ行表示           (False：非表示　 ,True:表示)

        ''' <summary>
        ''' The order of cells in each list is the order of output columns. AddHyoji stamps each
        ''' cell's Position, and GetData trims trailing unnamed cells before a detail query.
        ''' </summary>
        Public Hyoji_1 As List(Of CellDef)      '表示項目1行目        (CellDefリスト)
        Public Hyoji_2 As List(Of CellDef)      '表示項目2行目        (CellDefリスト)

        ''' <summary>
        ''' All three default to True, which MakeJokenSQL treats as no state filter at all.
        ''' </summary>
        Public PrdStateMi As Boolean         '生産状況【未着手】   (False：対象にしない, True:対象にする)
        Public PrdStateStart As Boolean      '生産状況【生産中】   (False：対象にしない, True:対象にする)
        Public PrdStateEnd As Boolean        '生産状況【完了】     (False：対象にしない, True:対象にする)

        Public DenNoFr As String               '伝票NoFrom
        Public DenNoTo As String               '伝票NoTo
        Public JyuNoFr As String               '受注NoFrom
        Public JyuNoTo As String               '受注NoTo
        Public KanseiHinCd As String           '完成品From
        Public KanseiHinmei_Like As String     '完成品品名
        Public KanseiHinNm2_Like As String     '完成品規格・型番
        Public JigyouCd As String              '事業所
        Public BukaCd As String                '部課
        Public TanCd As String                 '担当者
        Public KanseiSoukoCd As String         '完成品倉庫
        Public Memo_Like As String             'メモ
        Public KanseiSurFr As String           '生産数量From
        Public KanseiSurTo As String           '生産数量To
        Public UkeTankaFr As String            '受入単価From
        Public UkeTankaTo As String            '受入単価To
        Public UkeKinFr As String              '受入金額From
        Public UkeKinTo As String              '受入金額To
        Public InpmanCd As String              '入力者
        Public ChgYmdFr As String              '更新日From
        Public ChgYmdTo As String              '更新日To

        Public DenkuCd As String               '伝区
        Public SoukoCd As String               '部品倉庫
        Public HinCd As String                 '部品コード
        Public Hinmei_Like As String           '部品名
        Public HinNm2_Like As String           '部品規格・型番
        Public HinSyuCd As String              '商品種別
        Public KouseiSurFr As String           '構成数量From
        Public KouseiSurTo As String           '構成数量To
        Public SurFr As String                 '所要数量From
        Public SurTo As String                 '所要数量To
        Public TankaFr As String               '単価From
        Public TankaTo As String               '単価To
        Public KinFr As String                 '金額From
        Public KinTo As String                 '金額To
        Public Bikou_Like As String            '備考
        Public Mark As String                  'マーク
        Public HinKbn1 As String              '商品区分１
        Public HinKbn2 As String              '商品区分２
        Public HinKbn3 As String              '商品区分３
        Public HinKbn4 As String              '商品区分４
        Public HinKbn5 As String              '商品区分５

        Public HinBnrCd1 As String             '商品分類１
        Public HinBnrCd2 As String             '商品分類２
        Public HinBnrCd3 As String             '商品分類３
        Public HinBnrCd4 As String             '商品分類４
        Public HinBnrCd5 As String             '商品分類５
        Public HinBnrCd6 As String             '商品分類６


        Public KaiPage As Boolean              '1改ページ           (False：無効　 ,True:有効)

        Public DesignSheetNm As String         'シート名


        ''' <summary>
        ''' 構造体の初期化
        ''' </summary>
        Public Sub Initialize()
            DenYmdFr = "" : DenYmdTo = "" : YoteiYmdFr = "" : YoteiYmdTo = "" : EndYmdFr = "" : EndYmdTo = ""
            ' Four-element arrays keep index 0 unused so the keys run 1 to 3. ReDim
            ' ColNm_KeyIsDate(3) likewise gives four False entries.
            ColNm_Key = New String() {"", "", "", ""} : ColNm_KeyRm = New String() {"", "", "", ""} : ReDim ColNm_KeyIsDate(3) : JokenNm = ""
            Key = New String() {"", "", "", ""}
            ' By default no totals type is set, the layout is two-line, and memo lines are
            ' excluded by MakeJokenSQL.
            GokeiOn = New Boolean() {True, True, False, False} : SyukeiGokei = False : GokeiType = enmGokeiType.none : LineCount = 2 : MeisaiMemo = False
            Hyoji_1 = New List(Of CellDef) : Hyoji_2 = New List(Of CellDef)
            PrdStateMi = True : PrdStateStart = True : PrdStateEnd = True
            DenNoFr = "" : DenNoTo = "" : JyuNoFr = "" : JyuNoTo = "" : KanseiHinCd = "" : KanseiHinmei_Like = "" : KanseiHinNm2_Like = ""
            JigyouCd = "" : BukaCd = "" : TanCd = "" : KanseiSoukoCd = "" : Memo_Like = "" : KanseiSurFr = "" : KanseiSurTo = "" : UkeTankaFr = "" : UkeTankaTo = ""
            UkeKinFr = "" : UkeKinTo = "" : InpmanCd = "" : ChgYmdFr = "" : ChgYmdTo = "" : DenkuCd = "" : SoukoCd = "" : HinCd = "" : Hinmei_Like = ""
            HinNm2_Like = "" : HinSyuCd = "" : KouseiSurFr = "" : KouseiSurTo = "" : SurFr = "" : SurTo = "" : TankaFr = "" : TankaTo = "" : KinFr = ""
            KinTo = "" : Bikou_Like = "" : Mark = ""
            HinKbn1 = "" : HinKbn2 = "" : HinKbn3 = "" : HinKbn4 = "" : HinKbn5 = ""

            HinBnrCd1 = "" : HinBnrCd2 = "" : HinBnrCd3 = "" : HinBnrCd4 = "" : HinBnrCd5 = "" : HinBnrCd6 = ""
            KaiPage = False
            DesignSheetNm = ""
        End Sub
        ''' <summary>
        ''' CellDefの追加
        ''' </summary>
        ''' <param name="PI_hyojiNo"></param>
        ''' <param name="PI_cellDef"></param>
        Public Sub AddHyoji(ByVal PI_hyojiNo As Integer, ByVal PI_cellDef As CellDef)
            ' Position.X is the index the cell will occupy in its list, and Position.Y is its row
            ' (0 or 1). Any number other than 2 goes to Hyoji_1. CellDef is a structure passed
            ' ByVal, so only the stored copy receives the position, never the caller's variable.
            ' For example, adding to a Hyoji_2 that already holds 3 cells stores the cell at (3,
            ' 1).
            If PI_hyojiNo = 2 Then
                PI_cellDef.Position.X = Hyoji_2.Count
                PI_cellDef.Position.Y = 1
                Hyoji_2.Add(PI_cellDef)
            Else
                PI_cellDef.Position.X = Hyoji_1.Count
                PI_cellDef.Position.Y = 0
                Hyoji_1.Add(PI_cellDef)
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Accumulator for one subtotal level in SetOtherValue. It holds the key codes and names of the
    ''' current group and running sums of SUR and TARGET_KIN.
    ''' </summary>
    Public Structure GoukeiStruct
        Public Key1Cd As String
        Public Key1Nm As String
        Public Key2Cd As String
        Public Key2Nm As String
        Public Key3Cd As String
        Public Key3Nm As String
        Public Sur As Decimal
        Public Kin As Decimal

        ''' <summary>
        ''' 初期化
        ''' </summary>
        ''' <param name="PI_Key1Cd"></param>
        ''' <param name="PI_Key1Nm"></param>
        ''' <param name="PI_Key2Cd"></param>
        ''' <param name="PI_Key2Nm"></param>
        ''' <param name="PI_Key3Cd"></param>
        ''' <param name="PI_Key3Nm"></param>
        Public Sub Initialize(Optional ByVal PI_Key1Cd As String = "", Optional ByVal PI_Key1Nm As String = "",
                              Optional ByVal PI_Key2Cd As String = "", Optional ByVal PI_Key2Nm As String = "",
                              Optional ByVal PI_Key3Cd As String = "", Optional ByVal PI_Key3Nm As String = "")
            ' Starts a new group. The given keys are stored, keys not passed become "", and both
            ' sums go back to 0. This reset is what stops a total from spilling into the next
            ' group.
            Key1Cd = PI_Key1Cd
            Key1Nm = PI_Key1Nm
            Key2Cd = PI_Key2Cd
            Key2Nm = PI_Key2Nm
            Key3Cd = PI_Key3Cd
            Key3Nm = PI_Key3Nm
            Sur = 0
            Kin = 0
        End Sub
        ''' <summary>
        ''' セットする
        ''' </summary>
        ''' <param name="PI_DataRow"></param>
        Public Sub SetValueFromDataRow(ByRef PI_DataRow As DataRow)
            ' Adds one grouped row from MakeGokeiSQL to the running sums. CDec throws if SUR or
            ' TARGET_KIN is DBNull, and SetOtherValue's Catch reports that.
            Sur += CDec(PI_DataRow.Item("SUR"))
            Kin += CDec(PI_DataRow.Item("TARGET_KIN"))
        End Sub

        ''' <summary>
        ''' Fills a new subtotal row. KEY_KEI_FL 1 marks it as a total row, the keys are copied, and
        ''' the name of level PI_KeyNo is replaced with "計". For example, Key1 for product code 'P1'
        ''' with a sum of 30 gives KEY1_CD 'P1', KEY1_NM '計', blank KEY2/KEY3 and SUR 30. A level-2
        ''' row keeps KEY1_NM and puts '計' in KEY2_NM.
        ''' </summary>
        Public Sub SetDataRow(ByVal PI_KeyNo As Integer, ByRef PO_DataRow As DataRow)
            PO_DataRow.Item("KEY_KEI_FL") = 1
            PO_DataRow.Item("KEY1_CD") = Key1Cd
            PO_DataRow.Item("KEY1_NM") = Key1Nm
            PO_DataRow.Item("KEY2_CD") = Key2Cd
            PO_DataRow.Item("KEY2_NM") = Key2Nm
            PO_DataRow.Item("KEY3_CD") = Key3Cd
            PO_DataRow.Item("KEY3_NM") = Key3Nm
            Select Case PI_KeyNo
                Case 1
                    PO_DataRow.Item("KEY1_NM") = "計"
                Case 2
                    PO_DataRow.Item("KEY2_NM") = "計"
                Case 3
                    PO_DataRow.Item("KEY3_NM") = "計"
            End Select
            PO_DataRow.Item("SUR") = Sur
            PO_DataRow.Item("TARGET_KIN") = Kin
        End Sub
    End Structure
    ''' <summary>
    ''' One output cell of the report layout. fieldNm must name a column in the result set the
    ''' report reads, and cellType, cellWidth and format control how that value is drawn.
    ''' </summary>
    Public Structure CellDef
        Public Position As Point      'Left , Top セルの左上座標        
        Public ID As String     '項目ID
        Public JpnNm As String  '項目日本語名
        Public fieldNm As String    '対応するフィールド名
        Public cellType As enmCellType
        Public cellWidth As Integer
        Public format As enmOutFormat
        ''' <summary>
        ''' The default JpnNm is one half-width space, not "". GetData's trailing trim therefore
        ''' leaves an initialized cell alone unless JpnNm is later set to "".
        ''' </summary>
        Public Sub Initialize()
            Position = New System.Drawing.Point(0, 0)
            ID = "" : JpnNm = " "
            fieldNm = "" : cellType = enmCellType.LeftTxt : cellWidth = 50 : format = enmOutFormat.none
        End Sub
    End Structure
    ''' <summary>
    ''' SaveUserJoken stores these values as their numeric text, for example Buhin as "2", and
    ''' SetUserJoken converts that text back.
    ''' </summary>
    Enum enmGokeiType
        none = 0    '通常
        Kansei = 1  '完成品別生産明細表
        Buhin = 2   '部品別生産明細表
    End Enum
    Enum enmOutFormat
        none = 0
        day = 1 '年月日形式 yyyy/mm/dd
    End Enum
    Enum enmCellType
        LeftTxt
        RightTxt
        CenterTxt
        Sur
        Tnk
        Kin
    End Enum

    ''' <summary>
    ''' データの取得【合計印字用】
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <returns></returns>
    Public Function GetGokeiData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        GetGokeiData = -255
        Try
            PO_ErrMsg = ""
            ' The grouped query comes from MakeGokeiSQL, so it depends on m_Joken.Key and
            ' GokeiType exactly as they stand at call time.
            If gcnnMain.ExecuteAdapter(MakeGokeiSQL(), PO_ds, "") < 0 Then
                PO_ErrMsg = "生産データの読み込みに失敗しました"
                GoTo exit_Renamed
            End If

            ' Subtotal and grand-total rows are added only when the query returned rows, so an
            ' empty result stays empty. If SetOtherValue fails or is cancelled, the result stays
            ' -255 and the message has already been shown by SetOtherValue.
            If PO_ds.Tables(0).Rows.Count > 0 Then
                If SetOtherValue(PO_ds.Tables(0), PO_ErrMsg) < 0 Then GoTo exit_Renamed

            End If

            GetGokeiData = 0
        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        End Try

exit_Renamed:
    End Function

    Public Function MakeGokeiSQL() As String
        ' Two-level query. The inner derived table A gives one row per joined record with KEY1 to
        ' KEY3 code and name columns and the amounts to add up. The outer query groups on all six
        ' key columns and sums SUR and TARGET_KIN. Every row it returns has KEY_KEI_FL 0, and
        ' SetOtherValue later inserts rows with 1.
        Dim strSQL As New StringBuilder

        strSQL.AppendLine("SELECT 0 AS KEY_KEI_FL, ")       '0:明細行 1:計行        
        strSQL.AppendLine(" A.KEY1_CD, A.KEY1_NM, A.KEY2_CD, A.KEY2_NM, A.KEY3_CD, A.KEY3_NM, ")
        strSQL.AppendLine(" SUM(A.SUR) AS SUR, SUM(A.TARGET_KIN) AS TARGET_KIN ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine("(SELECT ")

        ' Each sort key becomes the columns KEY{n}_CD and KEY{n}_NM. An unset or unknown key
        ' becomes the constant ' ', so it never splits a group. Keys without a separate name
        ' column get ' ' as their name.
        For ii As Integer = 1 To 3
            Dim strColNm_Key As String = ""
            Dim strColNm_KeyRm As String = ""
            Select Case m_Joken.Key(ii)
                Case "完成品"
                    strColNm_Key = "H.KANSEIHIN_CD"
                    strColNm_KeyRm = "IsNull(KanHN.HIN_RM, ' ')"

                Case "伝票No"
                    ' The slip number is left-padded with spaces to nine characters so that text
                    ' ordering matches numeric ordering. For example, 12 becomes "       12" and
                    ' sorts before "      105", whereas unpadded "12" would sort after "105".
                    strColNm_Key = "RIGHT('         ' + CAST(H.DEN_NO AS varchar), 9)"
                    strColNm_KeyRm = ""
                Case "受注No"
                    ' The inner SELECT cannot use GetData's JYU_NO_LINE_NO alias, so the same
                    ' padded "number-line" expression is written out again.
                    strColNm_Key = "(CASE WHEN H.JYU_NO <> '' THEN H.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END)"
                    strColNm_KeyRm = ""

                Case "伝票日付"
                    strColNm_Key = "H.DEN_YMD"
                    strColNm_KeyRm = ""
                Case "状況"
                    ' Here every state other than Start and Finish is labelled 未着手, and the label
                    ' itself is the key. Groups are therefore ordered by the label text rather
                    ' than by the numeric state code.
                    strColNm_Key = "(CASE H.PRD_STATE WHEN " & FKDef.genmPrdState.Start & " THEN '生産中'  WHEN  " & FKDef.genmPrdState.Finish & " THEN '完了'  ELSE '未着手' END)"
                    strColNm_KeyRm = ""
                Case "完成予定日"
                    strColNm_Key = "H.YOTEI_YMD"
                    strColNm_KeyRm = ""
                Case "開始日"
                    strColNm_Key = "H.START_YMD"
                    strColNm_KeyRm = ""
                Case "完成日"
                    strColNm_Key = "H.END_YMD"
                    strColNm_KeyRm = ""

                Case "完成品倉庫"
                    strColNm_Key = "H.SOUKO_CD"
                    strColNm_KeyRm = "IsNull(KanSO.SOUKO_RM, ' ')"

                Case "担当者"
                    strColNm_Key = "H.TAN_CD"
                    strColNm_KeyRm = "IsNull(TN.TAN_RM, ' ')"
                Case "部品"
                    strColNm_Key = "B.HIN_CD"
                    strColNm_KeyRm = "IsNull(HN.HIN_RM, ' ')"

                Case "完成品カナ名"
                    strColNm_Key = "IsNull(KanHN.HIN_KM, ' ')"
                    strColNm_KeyRm = ""

                Case "完成品" & gstrHIN_BNR1
                    strColNm_Key = "IsNull(KanHN.HIN_BNR_CD1, ' ')"
                    strColNm_KeyRm = "IsNull(KanHNB1.HIN_BNR_NM, ' ')"

                Case "完成品" & gstrHIN_BNR2
                    strColNm_Key = "IsNull(KanHN.HIN_BNR_CD2, ' ')"
                    strColNm_KeyRm = "IsNull(KanHNB2.HIN_BNR_NM, ' ')"

                Case "完成品" & gstrHIN_BNR3
                    strColNm_Key = "IsNull(KanHN.HIN_BNR_CD3, ' ')"
                    strColNm_KeyRm = "IsNull(KanHNB3.HIN_BNR_NM, ' ')"

                Case "完成品" & gstrHIN_BNR4
                    strColNm_Key = "IsNull(KanHN.HIN_BNR_CD4, ' ')"
                    strColNm_KeyRm = "IsNull(KanHNB4.HIN_BNR_NM, ' ')"

                Case "完成品" & gstrHIN_BNR5
                    strColNm_Key = "IsNull(KanHN.HIN_BNR_CD5, ' ')"
                    strColNm_KeyRm = "IsNull(KanHNB5.HIN_BNR_NM, ' ')"

                Case "完成品" & gstrHIN_BNR6
                    strColNm_Key = "IsNull(KanHN.HIN_BNR_CD6, ' ')"
                    strColNm_KeyRm = "IsNull(KanHNB6.HIN_BNR_NM, ' ')"

                Case Else
                    strColNm_Key = ""
                    strColNm_KeyRm = ""
            End Select
            If strColNm_Key = "" Then
                strSQL.AppendLine(" ' ' AS KEY" & ii & "_CD, ")
            Else
                strSQL.AppendLine(" " & strColNm_Key & " AS KEY" & ii & "_CD, ")
            End If
            If strColNm_KeyRm = "" Then
                strSQL.AppendLine(" ' ' AS KEY" & ii & "_NM, ")
            Else
                strSQL.AppendLine(" " & strColNm_KeyRm & " AS KEY" & ii & "_NM, ")
            End If

        Next

        ' Buhin sums each body line's quantity and amount. Every other type sums header values. In
        ' Kansei mode B is not joined, so there is exactly one inner row per header.
        If m_Joken.GokeiType = enmGokeiType.Buhin Then
            strSQL.AppendLine(" (B.SUR) AS SUR, ")
            strSQL.AppendLine(" (B.KIN) AS TARGET_KIN ")
        Else
            strSQL.AppendLine(" (H.SUR) AS SUR, ")
            strSQL.AppendLine(" (H.KIN) AS TARGET_KIN ")
        End If

        strSQL.AppendLine("FROM ")
        strSQL.Append(MakeJoinTblSQL())

        strSQL.Append("WHERE " & MakeJokenSQL())
        strSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' The outer grouping sorts by the three key codes. SetOtherValue relies on this order,
        ' because it detects group changes only by comparing each row with the one before it.
        strSQL.AppendLine(") AS A ")
        strSQL.AppendLine("GROUP BY KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM ")
        strSQL.AppendLine("ORDER BY KEY1_CD ASC, KEY2_CD ASC, KEY3_CD ASC ")

        Return strSQL.ToString
    End Function
    ''' <summary>
    ''' Walks the grouped rows in order, inserts subtotal rows where a key changes, then appends
    ''' closing subtotals and a grand total. Key2 accumulates per (key1, key2) when a third key is
    ''' set, Key1 per key1 when a second key is set, and Allkey over all data rows. Each insertion
    ''' shifts later rows down, so intCount is advanced past the inserted row and keeps pointing at
    ''' the current data row.
    ''' </summary>
    Private Function SetOtherValue(ByRef PO_dt As DataTable, ByRef PO_ErrMsg As String) As Integer
        Dim dr As DataRow
        SetOtherValue = -255
        Try

            Dim Key1 As New GoukeiStruct
            Dim Key2 As New GoukeiStruct
            Dim Allkey As New GoukeiStruct

            Allkey.Initialize("", "", "", "", "", "")
            Key1.Initialize("", "", "", "", "", "")
            Key2.Initialize("", "", "", "", "", "")


            Dim intCount As Integer = 0
            Do While intCount < PO_dt.Rows.Count
                dr = PO_dt.Rows(intCount)

                For ii As Integer = 1 To 3
                    ' Date keys are converted through Com06_99toDD and Com06_DayFmt before any
                    ' comparison. Group changes are detected on the converted text, and subtotal
                    ' rows carry it. A blank date becomes a single space.
                    If m_Joken.Key(ii) = "伝票日付" Or m_Joken.Key(ii) = "完成予定日" Or m_Joken.Key(ii) = "開始日" Or m_Joken.Key(ii) = "完成日" Then
                        '日付形式に変換
                        If dr("KEY" & ii & "_CD").ToString.Trim = "" Then
                            dr("KEY" & ii & "_CD") = " "
                        Else
                            dr("KEY" & ii & "_CD") = Com06_DayFmt(Com06_99toDD(dr("KEY" & ii & "_CD").ToString()))

                        End If

                    End If
                Next

                ' The level-2 check runs before the level-1 check. When both keys change on the
                ' same row, the level-2 subtotal therefore lands above the level-1 subtotal, and
                ' both sit above the new group's first row. At intCount 0 nothing is inserted; the
                ' first row only starts the groups.
                If m_Joken.Key(3) <> "" Then    '3段目あり
                    If CStr(dr("KEY1_CD")) <> Key2.Key1Cd Or CStr(dr("KEY2_CD")) <> Key2.Key2Cd Then
                        '1つ上のキーの合計行挿入
                        If intCount <> 0 Then
                            Dim newdr As DataRow = PO_dt.NewRow
                            Key2.SetDataRow(2, newdr)
                            PO_dt.Rows.InsertAt(newdr, intCount)
                            intCount += 1
                        End If
                        Key2.Initialize(CStr(dr("KEY1_CD")), CStr(dr("KEY1_NM")), CStr(dr("KEY2_CD")), CStr(dr("KEY2_NM")))
                    End If
                    Key2.SetValueFromDataRow(dr)
                End If

                ' Trace with a second key only and KEY1 values A, A, B. Row 0 starts group A, and
                ' row 1 adds to it. At row 2 the key changes, so the A subtotal is inserted at
                ' index 2, intCount becomes 3 (where B now sits), group B starts, and the loop
                ' ends with four rows. B's subtotal is added after the loop.
                If m_Joken.Key(2) <> "" Then
                    If CStr(dr("KEY1_CD")) <> Key1.Key1Cd Then
                        '1つ上のキーの合計行挿入
                        If intCount <> 0 Then
                            Dim newdr As DataRow = PO_dt.NewRow
                            Key1.SetDataRow(1, newdr)
                            PO_dt.Rows.InsertAt(newdr, intCount)
                            intCount += 1
                        End If
                        Key1.Initialize(CStr(dr("KEY1_CD")), CStr(dr("KEY1_NM")))
                    End If
                    Key1.SetValueFromDataRow(dr)
                End If
                ' The grand total adds only data rows. Inserted subtotal rows are stepped over by
                ' the index and never counted.
                Allkey.SetValueFromDataRow(dr)

                intCount += 1
                '進捗状況を表示
                m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, intCount)

                ' DoEvents lets the progress form process input, so a Cancel click is seen here.
                ' Cancelling leaves the result at -255 with a message.
                Application.DoEvents()
                'キャンセルされた場合
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    GoTo exit_Renamed
                End If
            Loop


            ' The last group's subtotals are added after the loop, because no further key change
            ' triggers them. The object arrays follow MakeGokeiSQL's column order: KEY_KEI_FL,
            ' KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM, SUR, TARGET_KIN. Changing that
            ' SELECT means changing these arrays too.
            If m_Joken.Key(3) <> "" Then
                PO_dt.Rows.Add(New Object() {1, Key2.Key1Cd, Key2.Key1Nm, Key2.Key2Cd, "計", "", "", Key2.Sur, Key2.Kin})
            End If
            If m_Joken.Key(2) <> "" Then
                PO_dt.Rows.Add(New Object() {1, Key1.Key1Cd, "計", "", "", "", "", Key1.Sur, Key1.Kin})
            End If

            ' The grand-total row carries KEY_KEI_FL 0 and puts its label, built from gstrKaiRyk,
            ' in KEY1_CD.
            PO_dt.Rows.Add(New Object() {0, "＊" & gstrKaiRyk & "計＊", "", "", "", "", "", Allkey.Sur, Allkey.Kin})

            SetOtherValue = 0

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With

        Finally
            ' Any error text, including the cancel message, is shown here in Finally. The caller
            ' receives text that the user has already seen.
            If PO_ErrMsg <> "" Then MessageBox.Show(PO_ErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try
exit_Renamed:
    End Function

    ''' <summary>
    ''' 条件の情報をユーザー条件にセーブする。新規に条件が追加された場合には、新規に採番する
    ''' </summary>
    ''' <param name="PI_JokenNm">条件名称</param>
    ''' <param name="PI_Joken">データをセーブするデータ条件</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    Public Function SaveUserJoken(ByRef PI_JokenNm As String, ByRef PI_Joken As Joken,
                                  ByRef PO_ErrMsg As String) As Integer
        Dim intCount As Integer
        SaveUserJoken = -255
        Dim ptnCd As Integer
        Dim strSQL As New StringBuilder()
        Dim ecode As Com01Def.Com01Err
        Dim ds As DataSet = Nothing

        Dim lstKey As List(Of String) = New List(Of String)()
        Dim lstKeyNm As List(Of String) = New List(Of String)()
        Dim lstValue As List(Of String) = New List(Of String)()
        Dim intJokenNo As Integer = 0
        Try
            ' Reuses the number of a saved condition with this name, and takes a new number only
            ' when GetJokenNo reports none. Saving under an existing name therefore overwrites
            ' that condition's keys.
            ptnCd = GetJokenNo(PI_JokenNm, intJokenNo, PO_ErrMsg)
            If ptnCd < 0 Then GoTo exit_Renamed

            'ptnCd=15なら新規に採番する
            If ptnCd = Com01Def.Com01Err.Inv Then
                ptnCd = GetNewJokenNo(intJokenNo, PO_ErrMsg)
                If ptnCd < 0 Then GoTo exit_Renamed
            End If

            ' Every key for this condition shares this prefix. Condition 3, for example, uses
            ' "Joken3_JokenNm" and "Joken3_TanCd".
            Dim strUnyoKey_Pre As String = "Joken" & intJokenNo & "_"

            '運用設定マスタのロック
            strSQL.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
            strSQL.AppendLine(" TAN_CD = '' AND ")
            strSQL.AppendLine(" PG_ID = 'LZ62' AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The UPDLOCK select takes update locks on this program's rows for the company before
            ' anything is written. Its result set is thrown away; only the success of the call
            ' matters.
            ds = New DataSet()
            ecode = gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
            If ecode < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                GoTo exit_Renamed
            End If
            ds.Dispose()
            ds = Nothing

            Dim strHyoji1 As String
            Dim strHyoji2 As String

            ' Three parallel lists are kept in step, one entry per field: the UNYO_KEY, the KEY_NM
            ' label and the UNYO_VAL text. Booleans are stored as "1" or "0". GetJokenNo later
            ' finds the condition by the stored JokenNm value, so PI_Joken.JokenNm is the name
            ' later lookups must use.
            lstKey.Add(strUnyoKey_Pre & "JokenNm")
            lstKeyNm.Add("条件名")
            lstValue.Add(PI_Joken.JokenNm)
            ' Key starts at index 1 and is saved as Key1 to Key3. GokeiOn starts at 0 and is saved
            ' as GokeiOn0 to GokeiOn3. SetUserJoken reads back with the same bounds.
            For ii As Integer = 1 To PI_Joken.Key.Length - 1
                lstKey.Add(strUnyoKey_Pre & "Key" & ii)
                lstKeyNm.Add("並べ替え順" & ii)
                lstValue.Add(PI_Joken.Key(ii))
            Next
            For ii As Integer = 0 To PI_Joken.GokeiOn.Length - 1
                lstKey.Add(strUnyoKey_Pre & "GokeiOn" & ii)
                lstKeyNm.Add("合計行表示" & ii)
                If PI_Joken.GokeiOn(ii) Then lstValue.Add("1") Else lstValue.Add("0")
            Next
            lstKey.Add(strUnyoKey_Pre & "SyukeiGokei")
            lstKeyNm.Add("集計タイプ")
            If PI_Joken.SyukeiGokei Then lstValue.Add("1") Else lstValue.Add("0")
            lstKey.Add(strUnyoKey_Pre & "GokeiType")
            lstKeyNm.Add("合計表タイプ")
            ' CStr on the enum stores its numeric value, for example "1" for Kansei.
            lstValue.Add(CStr(PI_Joken.GokeiType))
            lstKey.Add(strUnyoKey_Pre & "LineCount")
            lstKeyNm.Add("出力形式")
            lstValue.Add(PI_Joken.LineCount.ToString())
            lstKey.Add(strUnyoKey_Pre & "MeisaiMemo")
            lstKeyNm.Add("メモ行表示")
            If PI_Joken.MeisaiMemo Then lstValue.Add("1") Else lstValue.Add("0")

            lstKey.Add(strUnyoKey_Pre & "Hyoji_1")
            lstKeyNm.Add("表示項目１行目")
            ' Cell IDs are joined with a comma after each one. The IDs 伝票No, "" and 伝票日付 become
            ' "伝票No,,伝票日付,", so blank placeholder cells keep their place. SetUserJoken splits the
            ' text and ignores only the final empty piece.
            strHyoji1 = ""
            For ii As Integer = 0 To PI_Joken.Hyoji_1.Count - 1
                strHyoji1 = strHyoji1 & PI_Joken.Hyoji_1(ii).ID & ","
            Next
            lstValue.Add(strHyoji1)
            lstKey.Add(strUnyoKey_Pre & "Hyoji_2")
            lstKeyNm.Add("表示項目２行目")
            strHyoji2 = ""
            For ii As Integer = 0 To PI_Joken.Hyoji_2.Count - 1
                strHyoji2 = strHyoji2 & PI_Joken.Hyoji_2(ii).ID & ","
            Next
            lstValue.Add(strHyoji2)

            lstKey.Add(strUnyoKey_Pre & "PrdStateMi")
            lstKeyNm.Add("生産状況_未着手")
            If PI_Joken.PrdStateMi Then lstValue.Add("1") Else lstValue.Add("0")
            lstKey.Add(strUnyoKey_Pre & "PrdStateStart")
            lstKeyNm.Add("生産状況_生産中")
            If PI_Joken.PrdStateStart Then lstValue.Add("1") Else lstValue.Add("0")
            lstKey.Add(strUnyoKey_Pre & "PrdStateEnd")
            lstKeyNm.Add("生産状況_完了")
            If PI_Joken.PrdStateEnd Then lstValue.Add("1") Else lstValue.Add("0")

            lstKey.Add(strUnyoKey_Pre & "DenNoFr")
            lstKeyNm.Add("伝票NoFrom")
            lstValue.Add(PI_Joken.DenNoFr)
            lstKey.Add(strUnyoKey_Pre & "DenNoTo")
            lstKeyNm.Add("伝票NoTo")
            lstValue.Add(PI_Joken.DenNoTo)
            lstKey.Add(strUnyoKey_Pre & "JyuNoFr")
            lstKeyNm.Add("受注NoFrom")
            lstValue.Add(PI_Joken.JyuNoFr)
            lstKey.Add(strUnyoKey_Pre & "JyuNoTo")
            lstKeyNm.Add("受注NoTo")
            lstValue.Add(PI_Joken.JyuNoTo)
            lstKey.Add(strUnyoKey_Pre & "KanseiHinCd")
            lstKeyNm.Add("完成品From")
            lstValue.Add(PI_Joken.KanseiHinCd)
            lstKey.Add(strUnyoKey_Pre & "KanseiHinmei_Like")
            lstKeyNm.Add("完成品品名")
            lstValue.Add(PI_Joken.KanseiHinmei_Like)
            lstKey.Add(strUnyoKey_Pre & "KanseiHinNm2_Like")
            lstKeyNm.Add("完成品規格・型番")
            lstValue.Add(PI_Joken.KanseiHinNm2_Like)
            lstKey.Add(strUnyoKey_Pre & "JigyouCd")
            lstKeyNm.Add("事業所")
            lstValue.Add(PI_Joken.JigyouCd)
            lstKey.Add(strUnyoKey_Pre & "BukaCd")
            lstKeyNm.Add("部課")
            lstValue.Add(PI_Joken.BukaCd)
            lstKey.Add(strUnyoKey_Pre & "TanCd")
            lstKeyNm.Add("担当者")
            lstValue.Add(PI_Joken.TanCd)
            lstKey.Add(strUnyoKey_Pre & "KanseiSoukoCd")
            lstKeyNm.Add("完成品倉庫")
            lstValue.Add(PI_Joken.KanseiSoukoCd)
            lstKey.Add(strUnyoKey_Pre & "Memo_Like")
            lstKeyNm.Add("メモ")
            lstValue.Add(PI_Joken.Memo_Like)
            lstKey.Add(strUnyoKey_Pre & "KanseiSurFr")
            lstKeyNm.Add("生産数量From")
            lstValue.Add(PI_Joken.KanseiSurFr)
            lstKey.Add(strUnyoKey_Pre & "KanseiSurTo")
            lstKeyNm.Add("生産数量To")
            lstValue.Add(PI_Joken.KanseiSurTo)
            lstKey.Add(strUnyoKey_Pre & "UkeTankaFr")
            lstKeyNm.Add("受入単価From")
            lstValue.Add(PI_Joken.UkeTankaFr)
            lstKey.Add(strUnyoKey_Pre & "UkeTankaTo")
            lstKeyNm.Add("受入単価To")
            lstValue.Add(PI_Joken.UkeTankaTo)
            lstKey.Add(strUnyoKey_Pre & "UkeKinFr")
            lstKeyNm.Add("受入金額From")
            lstValue.Add(PI_Joken.UkeKinFr)
            lstKey.Add(strUnyoKey_Pre & "UkeKinTo")
            lstKeyNm.Add("受入金額To")
            lstValue.Add(PI_Joken.UkeKinTo)
            lstKey.Add(strUnyoKey_Pre & "InpmanCd")
            lstKeyNm.Add("入力者")
            lstValue.Add(PI_Joken.InpmanCd)
            lstKey.Add(strUnyoKey_Pre & "ChgYmdFr")
            lstKeyNm.Add("更新日From")
            lstValue.Add(PI_Joken.ChgYmdFr)
            lstKey.Add(strUnyoKey_Pre & "ChgYmdTo")
            lstKeyNm.Add("更新日To")
            lstValue.Add(PI_Joken.ChgYmdTo)
            lstKey.Add(strUnyoKey_Pre & "DenkuCd")
            lstKeyNm.Add("伝区")
            lstValue.Add(PI_Joken.DenkuCd)
            lstKey.Add(strUnyoKey_Pre & "SoukoCd")
            lstKeyNm.Add("部品倉庫")
            lstValue.Add(PI_Joken.SoukoCd)
            lstKey.Add(strUnyoKey_Pre & "HinCd")
            lstKeyNm.Add("部品コード")
            lstValue.Add(PI_Joken.HinCd)
            lstKey.Add(strUnyoKey_Pre & "Hinmei_Like")
            lstKeyNm.Add("部品名")
            lstValue.Add(PI_Joken.Hinmei_Like)
            lstKey.Add(strUnyoKey_Pre & "HinNm2_Like")
            lstKeyNm.Add("部品規格・型番")
            lstValue.Add(PI_Joken.HinNm2_Like)
            lstKey.Add(strUnyoKey_Pre & "HinSyuCd")
            lstKeyNm.Add("商品種別")
            lstValue.Add(PI_Joken.HinSyuCd)
            lstKey.Add(strUnyoKey_Pre & "KouseiSurFr")
            lstKeyNm.Add("構成数量From")
            lstValue.Add(PI_Joken.KouseiSurFr)
            lstKey.Add(strUnyoKey_Pre & "KouseiSurTo")
            lstKeyNm.Add("構成数量To")
            lstValue.Add(PI_Joken.KouseiSurTo)
            lstKey.Add(strUnyoKey_Pre & "SurFr")
            lstKeyNm.Add("所要数量From")
            lstValue.Add(PI_Joken.SurFr)
            lstKey.Add(strUnyoKey_Pre & "SurTo")
            lstKeyNm.Add("所要数量To")
            lstValue.Add(PI_Joken.SurTo)
            lstKey.Add(strUnyoKey_Pre & "TankaFr")
            lstKeyNm.Add("単価From")
            lstValue.Add(PI_Joken.TankaFr)
            lstKey.Add(strUnyoKey_Pre & "TankaTo")
            lstKeyNm.Add("単価To")
            lstValue.Add(PI_Joken.TankaTo)
            lstKey.Add(strUnyoKey_Pre & "KinFr")
            lstKeyNm.Add("金額From")
            lstValue.Add(PI_Joken.KinFr)
            lstKey.Add(strUnyoKey_Pre & "KinTo")
            lstKeyNm.Add("金額To")
            lstValue.Add(PI_Joken.KinTo)
            lstKey.Add(strUnyoKey_Pre & "Bikou_Like")
            lstKeyNm.Add("備考")
            lstValue.Add(PI_Joken.Bikou_Like)
            lstKey.Add(strUnyoKey_Pre & "Mark")
            lstKeyNm.Add("マーク")
            lstValue.Add(PI_Joken.Mark)
            lstKey.Add(strUnyoKey_Pre & "HinKbn1")
            lstKeyNm.Add("商品区分１")
            lstValue.Add(PI_Joken.HinKbn1)
            lstKey.Add(strUnyoKey_Pre & "HinKbn2")
            lstKeyNm.Add("商品区分２")
            lstValue.Add(PI_Joken.HinKbn2)
            lstKey.Add(strUnyoKey_Pre & "HinKbn3")
            lstKeyNm.Add("商品区分３")
            lstValue.Add(PI_Joken.HinKbn3)
            lstKey.Add(strUnyoKey_Pre & "HinKbn4")
            lstKeyNm.Add("商品区分４")
            lstValue.Add(PI_Joken.HinKbn4)
            lstKey.Add(strUnyoKey_Pre & "HinKbn5")
            lstKeyNm.Add("商品区分５")
            lstValue.Add(PI_Joken.HinKbn5)
            lstKey.Add(strUnyoKey_Pre & "HinBnrCd1")
            lstKeyNm.Add("商品分類１")
            lstValue.Add(PI_Joken.HinBnrCd1)
            lstKey.Add(strUnyoKey_Pre & "HinBnrCd2")
            lstKeyNm.Add("商品分類２")
            lstValue.Add(PI_Joken.HinBnrCd2)
            lstKey.Add(strUnyoKey_Pre & "HinBnrCd3")
            lstKeyNm.Add("商品分類３")
            lstValue.Add(PI_Joken.HinBnrCd3)
            lstKey.Add(strUnyoKey_Pre & "HinBnrCd4")
            lstKeyNm.Add("商品分類４")
            lstValue.Add(PI_Joken.HinBnrCd4)
            lstKey.Add(strUnyoKey_Pre & "HinBnrCd5")
            lstKeyNm.Add("商品分類５")
            lstValue.Add(PI_Joken.HinBnrCd5)
            lstKey.Add(strUnyoKey_Pre & "HinBnrCd6")
            lstKeyNm.Add("商品分類６")
            lstValue.Add(PI_Joken.HinBnrCd6)
            lstKey.Add(strUnyoKey_Pre & "KaiPage")
            lstKeyNm.Add("並べ替え1改ﾍﾟｰｼﾞ")
            If PI_Joken.KaiPage Then lstValue.Add("1") Else lstValue.Add("0")
            lstKey.Add(strUnyoKey_Pre & "DesignSheetNm")
            lstKeyNm.Add("デザインシート名")
            lstValue.Add(PI_Joken.DesignSheetNm)

            ' Each field is written as an upsert: first an UPDATE by key, then an INSERT when no
            ' row was updated. The same code works both for a first save and for overwriting a
            ' condition.
            For ii As Integer = 0 To lstKey.Count - 1
                '更新
                strSQL.Length = 0
                strSQL.AppendLine("UPDATE C15_UNYO SET ")
                strSQL.AppendLine(" KEY_NM = '" & Com06_ForSql(lstKeyNm(ii), False) & "', ")
                strSQL.AppendLine(" UNYO_VAL = '" & Com06_ForSql(lstValue(ii), False) & "', ")
                ' Server time is fetched anew for each statement rather than once for the whole
                ' save.
                strSQL.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
                strSQL.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
                strSQL.AppendLine(" CNTER = CNTER+1 ")
                strSQL.AppendLine("WHERE ")
                strSQL.AppendLine(" UNYO_KEY = '" & Com06_ForSql(lstKey(ii), False) & "' AND ")
                strSQL.AppendLine(" TAN_CD = '' AND ")
                strSQL.AppendLine(" PG_ID = 'LZ62' AND ")
                strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
                ecode = gcnnMain.RunSql(strSQL.ToString, intCount)
                ' When the UPDATE succeeds without touching exactly one row, the key is treated as
                ' absent and inserted, with TRK_YMD and MNT_YMD both set to server time. A failure
                ' code from the UPDATE stops the loop, and keys written before it stay written.
                If ecode = Com01Def.Com01Err.Ok And Not (intCount = 1) Then
                    '該当なしの場合は追加
                    strSQL.Length = 0
                    strSQL.AppendLine("INSERT INTO C15_UNYO ")
                    strSQL.AppendLine("(")
                    strSQL.AppendLine(" KAISYA_CD, PG_ID, ")
                    strSQL.AppendLine(" UNYO_KEY, ")
                    strSQL.AppendLine(" KEY_NM, ")
                    strSQL.AppendLine(" UNYO_VAL, ")
                    strSQL.AppendLine(" TRK_YMD , ")
                    strSQL.AppendLine(" MNT_YMD , ")
                    strSQL.AppendLine(" INPMAN ")
                    strSQL.AppendLine(") VALUES ( ")
                    strSQL.AppendLine("'" & gstrKaiCd & "', 'LZ62', ")
                    strSQL.AppendLine("'" & Com06_ForSql(lstKey(ii), False) & "', ")
                    strSQL.AppendLine("'" & Com06_ForSql(lstKeyNm(ii), False) & "', ")
                    strSQL.AppendLine("'" & Com06_ForSql(lstValue(ii), False) & "', ")
                    strSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    strSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    strSQL.AppendLine("'" & gstrInpMan & "' ")
                    strSQL.AppendLine(")")
                    ecode = gcnnMain.RunSql(strSQL.ToString, 0)
                    If ecode <> 0 Then
                        PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                        GoTo exit_Renamed
                    End If
                ElseIf ecode <> 0 Then
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    GoTo exit_Renamed
                End If
            Next

            SaveUserJoken = 0

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        End Try
exit_Renamed:
    End Function

    ''' <summary>
    ''' ユーザー条件を読み込んで検索条件にセットする
    ''' </summary>
    ''' <returns>0:正常, 15:対象なし, 負数:エラー</returns>
    Public Function SetUserJoken(ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer

        Dim ds As DataSet = Nothing
        Dim dt As DataTable
        Dim dr As DataRow
        SetUserJoken = -255
        Try
            PO_ErrMsg = ""

            Dim intJokenNo As Integer
            ' Looks the name up first. A negative result is a read error, and Inv means no
            ' condition is saved under this name.
            Dim ptnCd As Integer = GetJokenNo(PI_JokenNm, intJokenNo, PO_ErrMsg)
            If ptnCd < 0 Then GoTo exit_Renamed

            'ptnCd=15なら削除された条件
            If ptnCd = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "指定した条件は削除されています"
                GoTo exit_Renamed
            End If

            Dim strUnyoKey_Pre As String = "Joken" & intJokenNo & "_"

            ds = New DataSet()
            ' Reads every row whose UNYO_KEY starts with the prefix. The prefix match in
            ' ReadUserJoken ensures that condition 1 does not also pick up rows of condition 10.
            ptnCd = ReadUserJoken(strUnyoKey_Pre, ds, PO_ErrMsg)    'データの取得
            If ptnCd < 0 Then
                GoTo exit_Renamed
            ElseIf ptnCd = Com01Def.Com01Err.Inv Then
                ' The condition is reset to defaults before the Inv code is returned, so the
                ' caller holds a usable m_Joken.
                m_Joken.Initialize()
                SetUserJoken = Com01Def.Com01Err.Inv '対象なしでも復元した内容を印刷したい場合がある
                GoTo exit_Renamed
            End If

            dt = ds.Tables(0)

            ' Making UNYO_KEY the primary key lets Rows.Find look up each field by its full key. A
            ' key that is missing returns Nothing, and that field keeps its default from
            ' Initialize.
            dt.PrimaryKey = New DataColumn() {dt.Columns("UNYO_KEY")}

            With m_Joken
                'データの初期化
                .Initialize()

                dr = dt.Rows.Find(strUnyoKey_Pre & "JokenNm")
                If Not dr Is Nothing Then .JokenNm = dr("UNYO_VAL")
                For ii As Integer = 1 To .Key.Length - 1
                    dr = dt.Rows.Find(strUnyoKey_Pre & "Key" & ii)
                    If Not dr Is Nothing Then .Key(ii) = dr("UNYO_VAL")
                Next

                For ii As Integer = 0 To .GokeiOn.Length - 1
                    dr = dt.Rows.Find(strUnyoKey_Pre & "GokeiOn" & ii)
                    ' In these single-line nested Ifs the Else belongs to the inner If. A missing
                    ' row leaves the default, "1" sets True, and any other text sets False.
                    If Not dr Is Nothing Then If CStr(dr("UNYO_VAL")) = "1" Then .GokeiOn(ii) = True Else .GokeiOn(ii) = False
                Next

                dr = dt.Rows.Find(strUnyoKey_Pre & "SyukeiGokei")
                If Not dr Is Nothing Then If CStr(dr("UNYO_VAL")) = "1" Then .SyukeiGokei = True Else .SyukeiGokei = False

                dr = dt.Rows.Find(strUnyoKey_Pre & "GokeiType")
                If Not dr Is Nothing Then
                    ' The stored text is the enum's numeric value, for example "2", and CType
                    ' converts it back to the enum.
                    .GokeiType = CType(CStr(dr("UNYO_VAL")), enmGokeiType)
                End If

                dr = dt.Rows.Find(strUnyoKey_Pre & "LineCount")
                ' The stored text, such as "2", is converted implicitly to Integer.
                If Not dr Is Nothing Then .LineCount = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "MeisaiMemo")
                If Not dr Is Nothing Then If CStr(dr("UNYO_VAL")) = "1" Then .MeisaiMemo = True Else .MeisaiMemo = False

                dr = dt.Rows.Find(strUnyoKey_Pre & "Hyoji_1")
                If Not dr Is Nothing Then
                    'CellDef分解
                    Dim hTmp() As String
                    ' Trace: "伝票No,,伝票日付," splits into 伝票No, "", 伝票日付, "". The final empty piece
                    ' ends the loop, and the middle "" becomes a blank placeholder cell through
                    ' MakeCellDef(""). AddHyoji renumbers Position in load order.
                    hTmp = CStr(dr("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                    For ii As Integer = 0 To hTmp.Length - 1
                        If ii = hTmp.Length - 1 And hTmp(ii) = "" Then Exit For
                        .AddHyoji(1, MakeCellDef(hTmp(ii)))
                    Next
                End If

                dr = dt.Rows.Find(strUnyoKey_Pre & "Hyoji_2")
                If Not dr Is Nothing Then
                    Dim hTmp() As String
                    hTmp = CStr(dr("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                    For ii As Integer = 0 To hTmp.Length - 1
                        If ii = hTmp.Length - 1 And hTmp(ii) = "" Then Exit For
                        .AddHyoji(2, MakeCellDef(hTmp(ii)))
                    Next
                End If

                dr = dt.Rows.Find(strUnyoKey_Pre & "PrdStateMi")
                If Not dr Is Nothing Then If CStr(dr("UNYO_VAL")) = "1" Then .PrdStateMi = True Else .PrdStateMi = False

                dr = dt.Rows.Find(strUnyoKey_Pre & "PrdStateStart")
                If Not dr Is Nothing Then If CStr(dr("UNYO_VAL")) = "1" Then .PrdStateStart = True Else .PrdStateStart = False

                dr = dt.Rows.Find(strUnyoKey_Pre & "PrdStateEnd")
                If Not dr Is Nothing Then If CStr(dr("UNYO_VAL")) = "1" Then .PrdStateEnd = True Else .PrdStateEnd = False

                dr = dt.Rows.Find(strUnyoKey_Pre & "DenNoFr")
                If Not dr Is Nothing Then .DenNoFr = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "DenNoTo")
                If Not dr Is Nothing Then .DenNoTo = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "JyuNoFr")
                If Not dr Is Nothing Then .JyuNoFr = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "JyuNoTo")
                If Not dr Is Nothing Then .JyuNoTo = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "KanseiHinCd")
                If Not dr Is Nothing Then .KanseiHinCd = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "KanseiHinmei_Like")
                If Not dr Is Nothing Then .KanseiHinmei_Like = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "KanseiHinNm2_Like")
                If Not dr Is Nothing Then .KanseiHinNm2_Like = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "JigyouCd")
                If Not dr Is Nothing Then .JigyouCd = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "BukaCd")
                If Not dr Is Nothing Then .BukaCd = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "TanCd")
                If Not dr Is Nothing Then .TanCd = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "KanseiSoukoCd")
                If Not dr Is Nothing Then .KanseiSoukoCd = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "Memo_Like")
                If Not dr Is Nothing Then .Memo_Like = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "KanseiSurFr")
                If Not dr Is Nothing Then .KanseiSurFr = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "KanseiSurTo")
                If Not dr Is Nothing Then .KanseiSurTo = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "UkeTankaFr")
                If Not dr Is Nothing Then .UkeTankaFr = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "UkeTankaTo")
                If Not dr Is Nothing Then .UkeTankaTo = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "UkeKinFr")
                If Not dr Is Nothing Then .UkeKinFr = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "UkeKinTo")
                If Not dr Is Nothing Then .UkeKinTo = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "InpmanCd")
                If Not dr Is Nothing Then .InpmanCd = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "ChgYmdFr")
                If Not dr Is Nothing Then .ChgYmdFr = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "ChgYmdTo")
                If Not dr Is Nothing Then .ChgYmdTo = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "DenkuCd")
                If Not dr Is Nothing Then .DenkuCd = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "SoukoCd")
                If Not dr Is Nothing Then .SoukoCd = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "HinCd")
                If Not dr Is Nothing Then .HinCd = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "Hinmei_Like")
                If Not dr Is Nothing Then .Hinmei_Like = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "HinNm2_Like")
                If Not dr Is Nothing Then .HinNm2_Like = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "HinSyuCd")
                If Not dr Is Nothing Then .HinSyuCd = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "KouseiSurFr")
                If Not dr Is Nothing Then .KouseiSurFr = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "KouseiSurTo")
                If Not dr Is Nothing Then .KouseiSurTo = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "SurFr")
                If Not dr Is Nothing Then .SurFr = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "SurTo")
                If Not dr Is Nothing Then .SurTo = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "TankaFr")
                If Not dr Is Nothing Then .TankaFr = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "TankaTo")
                If Not dr Is Nothing Then .TankaTo = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "KinFr")
                If Not dr Is Nothing Then .KinFr = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "KinTo")
                If Not dr Is Nothing Then .KinTo = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "Bikou_Like")
                If Not dr Is Nothing Then .Bikou_Like = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "Mark")
                If Not dr Is Nothing Then .Mark = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "HinKbn1")
                If Not dr Is Nothing Then .HinKbn1 = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "HinKbn2")
                If Not dr Is Nothing Then .HinKbn2 = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "HinKbn3")
                If Not dr Is Nothing Then .HinKbn3 = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "HinKbn4")
                If Not dr Is Nothing Then .HinKbn4 = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "HinKbn5")
                If Not dr Is Nothing Then .HinKbn5 = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "HinBnrCd1")
                If Not dr Is Nothing Then .HinBnrCd1 = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "HinBnrCd2")
                If Not dr Is Nothing Then .HinBnrCd2 = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "HinBnrCd3")
                If Not dr Is Nothing Then .HinBnrCd3 = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "HinBnrCd4")
                If Not dr Is Nothing Then .HinBnrCd4 = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "HinBnrCd5")
                If Not dr Is Nothing Then .HinBnrCd5 = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "HinBnrCd6")
                If Not dr Is Nothing Then .HinBnrCd6 = dr("UNYO_VAL")

                dr = dt.Rows.Find(strUnyoKey_Pre & "KaiPage")
                If Not dr Is Nothing Then If CStr(dr("UNYO_VAL")) = "1" Then .KaiPage = True Else .KaiPage = False

                dr = dt.Rows.Find(strUnyoKey_Pre & "DesignSheetNm")
                If Not dr Is Nothing Then .DesignSheetNm = dr("UNYO_VAL")

            End With

            SetUserJoken = 0

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With

        Finally
            Try
                ' ds is disposed on every path, including the GoTo exits, because Finally runs
                ' before control reaches exit_Renamed.
                If ds IsNot Nothing Then ds.Dispose()
            Catch ex As Exception

            End Try
        End Try

exit_Renamed:
    End Function

    ''' <summary>
    ''' Maps a display-item ID to a layout cell: the result column, alignment, width and optional
    ''' date format. Each fieldNm must exist as a column or alias in GetData's SELECT, for example
    ''' "受注No-行No" maps to the computed JYU_NO_LINE_NO. SaveUserJoken stores only the ID, so this
    ''' mapping decides how a restored layout looks.
    ''' </summary>
    Public Function MakeCellDef(ByVal PI_KoumokuID As String) As CellDef
        Dim cdResult As New CellDef

        cdResult.Initialize()
        cdResult.ID = PI_KoumokuID
        ' The label defaults to the ID itself. Only items whose titles are configured, such as the
        ' classification and model-number items, replace it below.
        cdResult.JpnNm = PI_KoumokuID
        Select Case PI_KoumokuID
            Case "伝票No"
                cdResult.fieldNm = "DEN_NO"
                cdResult.cellType = enmCellType.RightTxt
                cdResult.cellWidth = 70

            Case "受注No"
                cdResult.fieldNm = "JYU_NO"
                cdResult.cellType = enmCellType.RightTxt
                cdResult.cellWidth = 70

            Case "伝票日付"
                cdResult.fieldNm = "DEN_YMD"
                cdResult.cellWidth = 84
                cdResult.format = enmOutFormat.day

            Case "状況"
                cdResult.fieldNm = "PRD_STATE_NM"
                cdResult.cellWidth = 80
            Case "完成予定日"
                cdResult.fieldNm = "YOTEI_YMD"
                cdResult.cellWidth = 95
                cdResult.format = enmOutFormat.day

            Case "開始日"
                cdResult.fieldNm = "START_YMD"
                cdResult.cellWidth = 84
                cdResult.format = enmOutFormat.day

            Case "完成日"
                cdResult.fieldNm = "END_YMD"
                cdResult.cellWidth = 84
                cdResult.format = enmOutFormat.day

            Case "受注No-行No"
                cdResult.fieldNm = "JYU_NO_LINE_NO"
                cdResult.cellType = enmCellType.RightTxt
                cdResult.cellWidth = 100

            Case "完成品ｺｰﾄﾞ"
                cdResult.fieldNm = "KANSEIHIN_CD"
                cdResult.cellWidth = 110

            Case "完成品名"
                cdResult.fieldNm = "KANSEI_HIN_NM"
                cdResult.cellWidth = 150

            Case "完成品規格"
                ' The label is taken from gstrKIKAKU_TITLE at call time, so a restored layout
                ' follows the current setting rather than the one in force when it was saved.
                cdResult.JpnNm = "完成品" & gstrKIKAKU_TITLE
                cdResult.fieldNm = "KANSEI_KIKAKU"
                cdResult.cellWidth = 110

            Case "完成品略名"
                cdResult.fieldNm = "KANSEI_HIN_RM"
                cdResult.cellWidth = 84

            Case "担当者ｺｰﾄﾞ"
                cdResult.fieldNm = "TAN_CD"
                cdResult.cellWidth = 40

            Case "担当者名"
                cdResult.fieldNm = "TAN_RM"
                cdResult.cellWidth = 90

            Case "完成品倉庫"
                cdResult.fieldNm = "KANSEI_SOUKO_RM"
                cdResult.cellWidth = 80

            Case "生産数量"
                cdResult.fieldNm = "KANSEI_SUR"
                cdResult.cellType = enmCellType.Sur
                cdResult.cellWidth = 85

            Case "受入単価"
                cdResult.fieldNm = "UKE_TANKA"
                cdResult.cellType = enmCellType.Tnk
                cdResult.cellWidth = 85

            Case "受入金額"
                cdResult.fieldNm = "UKE_KIN"
                cdResult.cellType = enmCellType.Kin
                cdResult.cellWidth = 85

            Case "メモ"
                cdResult.fieldNm = "MEMO"
                cdResult.cellWidth = 150

            Case "行No"
                cdResult.fieldNm = "LINE_NO"
                cdResult.cellType = enmCellType.RightTxt
                cdResult.cellWidth = 54

            Case "伝区"
                cdResult.fieldNm = "DENKU_RM"
                cdResult.cellWidth = 54

            Case "部品ｺｰﾄﾞ"
                cdResult.fieldNm = "HIN_CD"
                cdResult.cellWidth = 110

            Case "部品名"
                cdResult.fieldNm = "HIN_NM1"
                cdResult.cellWidth = 150

            Case "部品略名"
                cdResult.fieldNm = "HIN_RM"
                cdResult.cellWidth = 150

            Case "部品型番・規格"
                cdResult.JpnNm = gstrKIKAKU_TITLE
                cdResult.fieldNm = "KIKAKU"
                cdResult.cellWidth = 110

            Case "部品倉庫"
                cdResult.fieldNm = "SOUKO_RM"
                cdResult.cellWidth = 80

            Case "構成数量"
                cdResult.fieldNm = "KOUSEI_SUR"
                cdResult.cellType = enmCellType.Sur
                cdResult.cellWidth = 85

            Case "所要数量"
                cdResult.fieldNm = "SUR"
                cdResult.cellType = enmCellType.Sur
                cdResult.cellWidth = 85

            Case "単位"
                cdResult.fieldNm = "TANI_NM"
                cdResult.cellWidth = 60

            Case "払出単価"
                cdResult.fieldNm = "TANKA"
                cdResult.cellType = enmCellType.Tnk
                cdResult.cellWidth = 85

            Case "種別"
                cdResult.fieldNm = "HIN_SYU_RM"
                cdResult.cellWidth = 60

            Case "払出金額"
                cdResult.fieldNm = "KIN"
                cdResult.cellType = enmCellType.Kin
                cdResult.cellWidth = 85

            Case "備考"
                cdResult.fieldNm = "BIKOU"
                cdResult.cellWidth = 150

            Case "ﾏｰｸ"
                cdResult.fieldNm = "CHECK_MK"
                cdResult.cellWidth = 60

            Case "更新日"
                cdResult.fieldNm = "CHG_YMD"
                cdResult.cellWidth = 84

            Case "商品分類１"
                cdResult.JpnNm = gstrHIN_BNR1
                cdResult.fieldNm = "HIN_BNR_NM1"
                cdResult.cellWidth = 100

            Case "商品分類２"
                cdResult.JpnNm = gstrHIN_BNR2
                cdResult.fieldNm = "HIN_BNR_NM2"
                cdResult.cellWidth = 100

            Case "商品分類３"
                cdResult.JpnNm = gstrHIN_BNR3
                cdResult.fieldNm = "HIN_BNR_NM3"
                cdResult.cellWidth = 100

            Case "商品分類４"
                cdResult.JpnNm = gstrHIN_BNR4
                cdResult.fieldNm = "HIN_BNR_NM4"
                cdResult.cellWidth = 100

            Case "商品分類５"
                cdResult.JpnNm = gstrHIN_BNR5
                cdResult.fieldNm = "HIN_BNR_NM5"
                cdResult.cellWidth = 100

            Case "商品分類６"
                cdResult.JpnNm = gstrHIN_BNR6
                cdResult.fieldNm = "HIN_BNR_NM6"
                cdResult.cellWidth = 100

            Case "受注数量"
                cdResult.fieldNm = "JYU_SUR"
                cdResult.cellType = enmCellType.Sur
                cdResult.cellWidth = 85

            Case "受注単価"
                cdResult.fieldNm = "JYU_TANKA"
                cdResult.cellType = enmCellType.Tnk
                cdResult.cellWidth = 85

            Case "受注金額"
                cdResult.fieldNm = "JYU_KIN"
                cdResult.cellType = enmCellType.Kin
                cdResult.cellWidth = 85

            Case "受注納期"
                cdResult.fieldNm = "JYU_NOUKI_YMD"
                cdResult.cellWidth = 84
                cdResult.format = enmOutFormat.day

            ' An empty ID yields a blank placeholder cell. Its full-width space label keeps
            ' GetData's trailing trim from removing it, and it has no field.
            Case ""
                cdResult.JpnNm = "　"

            Case Else
                ' An unknown ID, for example from an older saved layout, shows a message but still
                ' returns a default cell with an empty fieldNm, and the caller adds it.
                MessageBox.Show(PI_KoumokuID & "は定義されていません")
        End Select

        Return cdResult
    End Function

    ''' <summary>
    ''' デフォルト条件を取得する
    ''' </summary>
    ''' <param name="PI_JokenNm"></param>
    ''' <returns></returns>
    Public Function SetDefaultJoken(ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        SetDefaultJoken = -255
        Try
            PO_ErrMsg = ""

            ' Each preset starts from Initialize, so anything a preset does not set keeps its
            ' default: all search bounds empty, GokeiType none and two-line layout.
            m_Joken.Initialize()

            ' Presets are chosen by their exact display name. Every preset limits the state to
            ' completed, and it takes the login business unit as JigyouCd when
            ' gunyKNSK_INIT_JIGYOU is LoginJigyou.
            Select Case PI_JokenNm
                Case "伝票別生産明細表　(２行形式)"
                    With m_Joken
                        .JokenNm = "伝票別生産明細表　(２行形式)"
                        .DesignSheetNm = "伝票別生産明細表２"
                        .Key(1) = "伝票No" : .Key(2) = "" : .Key(3) = ""
                        .LineCount = 2
                        .PrdStateMi = False : .PrdStateStart = False : .PrdStateEnd = True

                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then .JigyouCd = gstrInpJigyou
                        ' Two-line presets add cells in pairs, one to each row, so Hyoji_1 and
                        ' Hyoji_2 always have equal length, as GetData's column trim requires.
                        ' Blank cells fill positions where a column has only one row.
                        .AddHyoji(1, MakeCellDef("伝票No")) : .AddHyoji(2, MakeCellDef("伝票日付"))
                        .AddHyoji(1, MakeCellDef("完成品ｺｰﾄﾞ")) : .AddHyoji(2, MakeCellDef(""))
                        .AddHyoji(1, MakeCellDef("完成品名")) : .AddHyoji(2, MakeCellDef("完成品規格"))
                        .AddHyoji(1, MakeCellDef("担当者名")) : .AddHyoji(2, MakeCellDef("生産数量"))
                        .AddHyoji(1, MakeCellDef("完成予定日")) : .AddHyoji(2, MakeCellDef("受注No-行No"))
                        .AddHyoji(1, MakeCellDef("完成日")) : .AddHyoji(2, MakeCellDef(""))
                        .AddHyoji(1, MakeCellDef("状況")) : .AddHyoji(2, MakeCellDef("行No"))
                        .AddHyoji(1, MakeCellDef("部品ｺｰﾄﾞ")) : .AddHyoji(2, MakeCellDef(""))
                        .AddHyoji(1, MakeCellDef("部品名")) : .AddHyoji(2, MakeCellDef("部品型番・規格"))
                        .AddHyoji(1, MakeCellDef("部品倉庫")) : .AddHyoji(2, MakeCellDef("所要数量"))
                        .AddHyoji(1, MakeCellDef("備考")) : .AddHyoji(2, MakeCellDef(""))
                    End With
                Case "完成品別生産明細表(２行形式)"
                    With m_Joken
                        .JokenNm = "完成品別生産明細表(２行形式)"
                        .DesignSheetNm = "完成品別生産明細表２"
                        .Key(1) = "完成品" : .Key(2) = "完成予定日" : .Key(3) = ""
                        .LineCount = 2
                        .PrdStateMi = False : .PrdStateStart = False : .PrdStateEnd = True

                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then .JigyouCd = gstrInpJigyou
                        .AddHyoji(1, MakeCellDef("完成品ｺｰﾄﾞ")) : .AddHyoji(2, MakeCellDef("状況"))
                        .AddHyoji(1, MakeCellDef("完成品名")) : .AddHyoji(2, MakeCellDef("完成品規格"))
                        .AddHyoji(1, MakeCellDef("担当者名")) : .AddHyoji(2, MakeCellDef("生産数量"))
                        .AddHyoji(1, MakeCellDef("完成予定日")) : .AddHyoji(2, MakeCellDef("受注No-行No"))
                        .AddHyoji(1, MakeCellDef("完成日")) : .AddHyoji(2, MakeCellDef(""))
                        .AddHyoji(1, MakeCellDef("伝票No")) : .AddHyoji(2, MakeCellDef("伝票日付"))
                        .AddHyoji(1, MakeCellDef("")) : .AddHyoji(2, MakeCellDef("行No"))
                        .AddHyoji(1, MakeCellDef("部品ｺｰﾄﾞ")) : .AddHyoji(2, MakeCellDef(""))
                        .AddHyoji(1, MakeCellDef("部品名")) : .AddHyoji(2, MakeCellDef("部品型番・規格"))
                        .AddHyoji(1, MakeCellDef("部品倉庫")) : .AddHyoji(2, MakeCellDef("所要数量"))
                        .AddHyoji(1, MakeCellDef("備考")) : .AddHyoji(2, MakeCellDef(""))
                    End With
                Case "部品別生産明細表　(２行形式)"
                    With m_Joken
                        .JokenNm = "部品別生産明細表　(２行形式)"
                        .DesignSheetNm = "部品別生産明細表２"
                        .Key(1) = "部品" : .Key(2) = "完成予定日" : .Key(3) = ""
                        .LineCount = 2
                        .PrdStateMi = False : .PrdStateStart = False : .PrdStateEnd = True

                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then .JigyouCd = gstrInpJigyou
                        .AddHyoji(1, MakeCellDef("部品ｺｰﾄﾞ")) : .AddHyoji(2, MakeCellDef("状況"))
                        .AddHyoji(1, MakeCellDef("部品名")) : .AddHyoji(2, MakeCellDef("部品型番・規格"))
                        .AddHyoji(1, MakeCellDef("担当者名")) : .AddHyoji(2, MakeCellDef("所要数量"))
                        .AddHyoji(1, MakeCellDef("部品倉庫")) : .AddHyoji(2, MakeCellDef("備考"))
                        .AddHyoji(1, MakeCellDef("伝票No")) : .AddHyoji(2, MakeCellDef("伝票日付"))
                        .AddHyoji(1, MakeCellDef("完成予定日")) : .AddHyoji(2, MakeCellDef("受注No-行No"))
                        .AddHyoji(1, MakeCellDef("完成日")) : .AddHyoji(2, MakeCellDef(""))
                        .AddHyoji(1, MakeCellDef("完成品ｺｰﾄﾞ")) : .AddHyoji(2, MakeCellDef(""))
                        .AddHyoji(1, MakeCellDef("完成品名")) : .AddHyoji(2, MakeCellDef("完成品規格"))
                        .AddHyoji(1, MakeCellDef("")) : .AddHyoji(2, MakeCellDef("生産数量"))
                    End With
                Case "伝票別生産明細表　(１行形式)"
                    With m_Joken
                        .JokenNm = "伝票別生産明細表　(１行形式)"
                        .DesignSheetNm = "伝票別生産明細表１"
                        .Key(1) = "伝票No" : .Key(2) = "" : .Key(3) = ""
                        .LineCount = 1
                        .PrdStateMi = False : .PrdStateStart = False : .PrdStateEnd = True

                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then .JigyouCd = gstrInpJigyou
                        ' One-line presets fill only Hyoji_1 and leave Hyoji_2 empty.
                        .AddHyoji(1, MakeCellDef("伝票No"))
                        .AddHyoji(1, MakeCellDef("伝票日付"))
                        .AddHyoji(1, MakeCellDef("完成品ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("完成品名"))
                        .AddHyoji(1, MakeCellDef("完成品規格"))
                        .AddHyoji(1, MakeCellDef("生産数量"))
                        .AddHyoji(1, MakeCellDef("受注No-行No"))
                        .AddHyoji(1, MakeCellDef("担当者名"))
                        .AddHyoji(1, MakeCellDef("状況"))
                        .AddHyoji(1, MakeCellDef("完成予定日"))
                        .AddHyoji(1, MakeCellDef("部品ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("部品略名"))
                        .AddHyoji(1, MakeCellDef("所要数量"))
                    End With
                Case "完成品別生産明細表　(１行形式)"
                    With m_Joken
                        .JokenNm = "完成品別生産明細表　(１行形式)"
                        .DesignSheetNm = "完成品別生産明細表１"
                        .Key(1) = "完成品" : .Key(2) = "完成予定日" : .Key(3) = ""
                        .LineCount = 1
                        .PrdStateMi = False : .PrdStateStart = False : .PrdStateEnd = True


                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then .JigyouCd = gstrInpJigyou
                        .AddHyoji(1, MakeCellDef("完成品ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("完成品名"))
                        .AddHyoji(1, MakeCellDef("完成品規格"))
                        .AddHyoji(1, MakeCellDef("生産数量"))
                        .AddHyoji(1, MakeCellDef("完成予定日"))
                        .AddHyoji(1, MakeCellDef("伝票No"))
                        .AddHyoji(1, MakeCellDef("伝票日付"))
                        .AddHyoji(1, MakeCellDef("担当者名"))
                        .AddHyoji(1, MakeCellDef("部品ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("部品略名"))
                        .AddHyoji(1, MakeCellDef("所要数量"))
                        .AddHyoji(1, MakeCellDef("受注No-行No"))
                        .AddHyoji(1, MakeCellDef("状況"))

                    End With
                Case "部品別生産明細表　(１行形式)"
                    With m_Joken
                        .JokenNm = "部品別生産明細表　(１行形式)"
                        .DesignSheetNm = "部品別生産明細表１"
                        .Key(1) = "部品" : .Key(2) = "完成予定日" : .Key(3) = ""
                        .LineCount = 1
                        .PrdStateMi = False : .PrdStateStart = False : .PrdStateEnd = True

                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then .JigyouCd = gstrInpJigyou
                        .AddHyoji(1, MakeCellDef("部品ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("部品名"))
                        .AddHyoji(1, MakeCellDef("部品型番・規格"))
                        .AddHyoji(1, MakeCellDef("所要数量"))
                        .AddHyoji(1, MakeCellDef("完成予定日"))
                        .AddHyoji(1, MakeCellDef("伝票No"))
                        .AddHyoji(1, MakeCellDef("伝票日付"))
                        .AddHyoji(1, MakeCellDef("担当者名"))
                        .AddHyoji(1, MakeCellDef("完成品ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("完成品略名"))
                        .AddHyoji(1, MakeCellDef("生産数量"))
                        .AddHyoji(1, MakeCellDef("受注No-行No"))
                        .AddHyoji(1, MakeCellDef("状況"))

                    End With
                ' Totals presets add no layout cells. They set SyukeiGokei and a GokeiType
                ' instead, which decides the join shape and the summed amounts in MakeGokeiSQL.
                ' The date used as the second key differs between the two.
                Case "完成品生産合計表"
                    With m_Joken
                        .JokenNm = "完成品生産合計表"
                        .DesignSheetNm = "生産合計表"
                        .Key(1) = "完成品" : .Key(2) = "完成日" : .Key(3) = ""
                        .PrdStateMi = False : .PrdStateStart = False : .PrdStateEnd = True
                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then .JigyouCd = gstrInpJigyou
                        .SyukeiGokei = True
                        .GokeiType = enmGokeiType.Kansei
                    End With


                Case "部品生産合計表"
                    With m_Joken
                        .JokenNm = "部品生産合計表"
                        .DesignSheetNm = "生産合計表"
                        .Key(1) = "部品" : .Key(2) = "開始日" : .Key(3) = ""
                        .PrdStateMi = False : .PrdStateStart = False : .PrdStateEnd = True
                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then .JigyouCd = gstrInpJigyou
                        .SyukeiGokei = True
                        .GokeiType = enmGokeiType.Buhin

                    End With


                Case Else
                    ' An unknown preset name leaves m_Joken already reset by Initialize and
                    ' returns -255 with a message.
                    PO_ErrMsg = "指定されたデフォルト条件はありません"
                    GoTo exit_Renamed
            End Select

            SetDefaultJoken = 0
        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        End Try
exit_Renamed:
    End Function


    ''' <summary>
    '''並べ替えコンボの設定
    ''' </summary>
    ''' <param name="PO_Combo1"></param>
    ''' <param name="PO_Combo2"></param>
    ''' <param name="PO_Combo3"></param>
    Public Sub SetSortCombo(ByRef PO_Combo1 As Ctl_GcColorCombo, ByRef PO_Combo2 As Ctl_GcColorCombo, ByRef PO_Combo3 As Ctl_GcColorCombo)
        Dim strErr As String = ""

        Try
            Dim cmbWork As Ctl_GcColorCombo

            'キー選択コンボ
            For ii As Integer = 1 To 3
                ' The same list is loaded into all three sort combos. The texts must match the
                ' Case labels in GetData and MakeGokeiSQL exactly, including the gstrHIN_BNR
                ' suffixes.
                Select Case ii
                    Case 1 : cmbWork = PO_Combo1
                    Case 2 : cmbWork = PO_Combo2
                    Case Else : cmbWork = PO_Combo3

                End Select
                With cmbWork
                    .Items.Clear()
                    ' Only combos 2 and 3 begin with an empty entry. Index 0 therefore means
                    ' "unset" for them, but selects 完成品 for combo 1, so the first key is never
                    ' empty.
                    If ii <> 1 Then .AddList("", "")                '2段目以降は未指定を選択できる

                    .AddList("完成品", "完成品")
                    .AddList("伝票No", "伝票No")
                    .AddList("受注No", "受注No")
                    .AddList("伝票日付", "伝票日付")
                    .AddList("状況", "状況")
                    .AddList("完成予定日", "完成予定日")
                    .AddList("開始日", "開始日")
                    .AddList("完成日", "完成日")
                    .AddList("完成品倉庫", "完成品倉庫")
                    .AddList("担当者", "担当者")
                    .AddList("部品", "部品")
                    .AddList("完成品カナ名", "完成品カナ名")
                    .AddList("完成品" & gstrHIN_BNR1, "完成品" & gstrHIN_BNR1)
                    .AddList("完成品" & gstrHIN_BNR2, "完成品" & gstrHIN_BNR2)
                    .AddList("完成品" & gstrHIN_BNR3, "完成品" & gstrHIN_BNR3)
                    .AddList("完成品" & gstrHIN_BNR4, "完成品" & gstrHIN_BNR4)
                    .AddList("完成品" & gstrHIN_BNR5, "完成品" & gstrHIN_BNR5)
                    .AddList("完成品" & gstrHIN_BNR6, "完成品" & gstrHIN_BNR6)

                End With
            Next
            PO_Combo1.SelectedIndex = 0
            PO_Combo2.SelectedIndex = 0
            PO_Combo3.SelectedIndex = 0

            Return

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                strErr = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With

        Finally
            ' Errors are shown here rather than returned, because this Sub has no error output.
            If strErr <> "" Then MessageBox.Show(strErr, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Export query with user-chosen columns and sort. It uses its own fixed FROM clause, which
    ''' always joins the body table, and reuses MakeJokenSQL for the filter. Body conditions
    ''' therefore work here whatever GokeiType holds.
    ''' </summary>
    Public Function GetExportData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New StringBuilder
        Dim strColSQL As String
        GetExportData = -255
        Try
            PO_ErrMsg = ""

            '取得列名の作成
            strColSQL = ""
            ' The SELECT list is the SqlColNm of every entry in gusrFK12_ColSelect,
            ' comma-separated in array order.
            For ii As Integer = 0 To UBound(gusrFK12_ColSelect, 1)
                If strColSQL <> "" Then strColSQL = strColSQL & ", "
                strColSQL = strColSQL & gusrFK12_ColSelect(ii).SqlColNm
            Next

            ' With DISTINCT, SQL Server requires every ORDER BY item to appear in the select list.
            ' The chosen sort columns therefore need to be among the selected columns, and
            ' B.DATA_NO and B.LINE_NO are always selected. Including those two keeps each body
            ' line a separate row.
            strSQL.AppendLine("SELECT DISTINCT ")
            strSQL.AppendLine(" B.DATA_NO, B.LINE_NO, ")
            strSQL.AppendLine(strColSQL)

            strSQL.AppendLine("FROM ")
            strSQL.AppendLine("D61_PRD_HD AS H ")
            strSQL.AppendLine("INNER JOIN D62_PRD_BD AS B ON  B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("INNER JOIN M52_HIN AS KanHN ON  KanHN.HIN_CD = H.KANSEIHIN_CD AND KanHN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS KanSO ON  KanSO.SOUKO_CD = H.SOUKO_CD AND KanSO.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON  DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M28_BUKA AS BK ON BK.BUKA_CD = H.BUKA_CD AND BK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = H.JIGYOU_CD AND JG.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON  SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB1 ON  KanHNB1.HIN_BNR_KBN = '1' AND  KanHNB1.HIN_BNR_CD = KanHN.HIN_BNR_CD1 AND KanHNB1.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB2 ON  KanHNB2.HIN_BNR_KBN = '2' AND  KanHNB2.HIN_BNR_CD = KanHN.HIN_BNR_CD2 AND KanHNB2.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB3 ON  KanHNB3.HIN_BNR_KBN = '3' AND  KanHNB3.HIN_BNR_CD = KanHN.HIN_BNR_CD3 AND KanHNB3.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB4 ON  KanHNB4.HIN_BNR_KBN = '4' AND  KanHNB4.HIN_BNR_CD = KanHN.HIN_BNR_CD4 AND KanHNB4.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB5 ON  KanHNB5.HIN_BNR_KBN = '5' AND  KanHNB5.HIN_BNR_CD = KanHN.HIN_BNR_CD5 AND KanHNB5.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB6 ON  KanHNB6.HIN_BNR_KBN = '6' AND  KanHNB6.HIN_BNR_CD = KanHN.HIN_BNR_CD6 AND KanHNB6.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = B.JDATA_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' MakeJokenSQL's trailing "AND " is closed by the company predicate on the next line,
            ' the same as in GetData.
            strSQL.AppendLine("WHERE " & MakeJokenSQL())
            strSQL.AppendLine("H.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Each chosen sort column is written with its direction from gstrFK12_SortType and a
            ' trailing comma. B.DATA_NO ASC then always ends the list, so the trailing comma is
            ' always followed by a column.
            strSQL.AppendLine("ORDER BY ")
            For ii As Integer = 0 To 2
                If gintFK12_SortCol(ii) <> "" Then
                    strSQL.AppendLine(gintFK12_SortCol(ii) & " " & gstrFK12_SortType(ii) & ", ")
                End If
            Next

            strSQL.AppendLine(" B.DATA_NO ASC ")
            ' The body line number is added last unless one of the three chosen sort columns,
            ' after trimming, is already B.LINE_NO.
            If Trim(gintFK12_SortCol(0)) <> "B.LINE_NO" And Trim(gintFK12_SortCol(1)) <> "B.LINE_NO" And Trim(gintFK12_SortCol(2)) <> "B.LINE_NO" Then
                strSQL.AppendLine(" , B.LINE_NO ASC")
            End If

            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "生産データの読み込みに失敗しました"
                GoTo exit_Renamed
            End If

            GetExportData = 0

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        End Try
exit_Renamed:
    End Function

    ''' <summary>
    ''' 条件名からユーザー条件の番号を探す (C15_UNYO の "Joken{n}_JokenNm" の値が条件名の行)。
    ''' </summary>
    ''' <returns>0:あり, 15:保存されていない, 負数:エラー</returns>
    Public Function GetJokenNo(ByVal PI_JokenNm As String, ByRef PO_JokenNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        GetJokenNo = -255
        Try
            PO_ErrMsg = ""
            PO_JokenNo = 0
            ' The query takes parameters and matches every row of this program and company whose
            ' value equals the name. Rows are ordered by UNYO_KEY text, so "Joken10_JokenNm" comes
            ' before "Joken2_JokenNm". If two conditions share a name, the first in that text
            ' order wins.
            Dim ecode As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(
                "SELECT UNYO_KEY FROM C15_UNYO WHERE KAISYA_CD = @P1 AND PG_ID = @P2 AND TAN_CD = '' AND UNYO_VAL = @P3 ORDER BY UNYO_KEY",
                ds, "", gstrKaiCd, C_PG_ID, PI_JokenNm)
            If ecode < 0 Then
                PO_ErrMsg = "運用設定マスタの読み込みに失敗しました。"
                GoTo exit_Renamed
            End If
            ' Any non-negative code other than Ok skips the scan and ends in Inv, meaning nothing
            ' is saved under this name.
            If ecode = Com01Def.Com01Err.Ok Then
                For Each dr As DataRow In ds.Tables(0).Rows
                    ' Only a key of the form Joken{digits}_JokenNm counts. A row with the same
                    ' text in another field, such as a saved Memo_Like equal to the name, is
                    ' skipped.
                    Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(CStr(dr("UNYO_KEY")), "^Joken([0-9]+)_JokenNm$")
                    If m.Success Then
                        PO_JokenNo = CInt(m.Groups(1).Value)
                        GetJokenNo = 0
                        GoTo exit_Renamed
                    End If
                Next
            End If
            GetJokenNo = Com01Def.Com01Err.Inv
        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        End Try
exit_Renamed:
    End Function

    ''' <summary>
    ''' 新しいユーザー条件の番号 (1～C_USER_JOKEN_MAX のうち使われていない最小の番号)。
    ''' </summary>
    ''' <returns>0:採番した, 負数:エラー (空きなしを含む)</returns>
    Public Function GetNewJokenNo(ByRef PO_JokenNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        GetNewJokenNo = -255
        Try
            PO_ErrMsg = ""
            PO_JokenNo = 0
            ' The prefix "Joken" returns the rows of every saved condition, and numbers are
            ' collected from their JokenNm keys only.
            Dim ecode As Com01Def.Com01Err = ReadUserJoken("Joken", ds, PO_ErrMsg)
            If ecode < 0 Then GoTo exit_Renamed
            Dim lstUsed As New List(Of Integer)
            If ecode = Com01Def.Com01Err.Ok Then
                For Each dr As DataRow In ds.Tables(0).Rows
                    Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(CStr(dr("UNYO_KEY")), "^Joken([0-9]+)_JokenNm$")
                    If m.Success Then lstUsed.Add(CInt(m.Groups(1).Value))
                Next
            End If
            ' Takes the smallest unused number from 1 to C_USER_JOKEN_MAX. For example, with 1, 2
            ' and 4 in use the result is 3. A number whose JokenNm row is gone counts as free even
            ' if other rows with that prefix remain, and SaveUserJoken's UPDATEs then reuse them.
            For ii As Integer = 1 To C_USER_JOKEN_MAX
                If Not lstUsed.Contains(ii) Then
                    PO_JokenNo = ii
                    GetNewJokenNo = 0
                    GoTo exit_Renamed
                End If
            Next
            ' When every number is taken, the result stays -255 and this message tells the user
            ' the limit.
            PO_ErrMsg = "保存できる条件は" & C_USER_JOKEN_MAX & "件までです。"
        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        End Try
exit_Renamed:
    End Function

    ''' <summary>
    ''' ユーザー条件の行 (UNYO_KEY が PI_KeyPre で始まる C15_UNYO の行) を読む。列は UNYO_KEY, KEY_NM, UNYO_VAL。
    ''' </summary>
    ''' <returns>0:あり, 15:対象なし, 負数:エラー</returns>
    Public Function ReadUserJoken(ByVal PI_KeyPre As String, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ReadUserJoken = -255
        Try
            PO_ErrMsg = ""
            ' LIKE では "_" が任意の 1 文字になり "Joken1_" が "Joken10_..." にも当たるので、先頭の文字で比べる。
            Dim ecode As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(
                "SELECT UNYO_KEY, KEY_NM, UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = @P1 AND PG_ID = @P2 AND TAN_CD = '' AND LEFT(UNYO_KEY, @P3) = @P4 ORDER BY UNYO_KEY",
                PO_ds, "", gstrKaiCd, C_PG_ID, PI_KeyPre.Length, PI_KeyPre)
            If ecode < 0 Then
                PO_ErrMsg = "運用設定マスタの読み込みに失敗しました。"
                GoTo exit_Renamed
            End If
            ' The adapter code is returned unchanged, so callers can tell Ok (rows found) from Inv
            ' (none) and react differently. SetUserJoken resets to defaults on Inv, while
            ' GetNewJokenNo treats it as "no numbers used".
            ReadUserJoken = ecode
        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With
        End Try
exit_Renamed:
    End Function
End Module
