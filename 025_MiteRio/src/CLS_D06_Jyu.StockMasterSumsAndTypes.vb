' Writes and reads the order data handled by the partial class CLS_D06_Jyu through the shared
' m_Com01 helper, and declares the value types for an order header, its lines, their stock
' allocations and the search conditions. Insert_M53_SOUKO_HIN and Update_HD each build one SQL
' statement by concatenating strings, doubling single quotes in text values. Each runs its
' statement with RunSql and maps the returned Com01Err to 0, or to -255 plus a message in
' PO_ErrMsg. ReadOther_SumData takes the distinct order data numbers from a line table and adds
' five summary tables to the given DataSet, each keyed by JDATA_NO and JMEI_SEQ, and it stops at
' the first query that fails. Call Initialize on each structure before use, because their list
' members are created only there and the Clone methods walk those lists.
Option Strict Off
Option Explicit On

Imports System.Text
Imports FarPoint.Win.Spread

Partial Public Class CLS_D06_Jyu

    ''' <summary>倉庫別在庫マスタへ レコード追加</summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_SoukoCd">倉庫コード</param>
    ''' <param name="PI_HinCd">品コード</param>
    ''' <param name="PI_MntYmd">初回登録なら登録日 更新なら更新日</param>
    ''' <param name="PI_InpMan">初回登録なら登録者 更新なら更新者を指定</param>
    ''' <param name="PO_ErrMsg">エラー時 エラーメッセージ</param>
    ''' <returns>-255:エラー 0:正常終了</returns>
    Private Function Insert_M53_SOUKO_HIN(ByVal PI_KaisyaCd As String _
                                        , ByVal Pi_SoukoCd As String _
                                        , ByVal PI_HinCd As String _
                                        , ByVal PI_MntYmd As String _
                                        , ByVal PI_InpMan As String _
                                        , ByRef PO_ErrMsg As String) As Integer

        ' Starts at -255 and becomes 0 only in the Ok branch, so every other return code and any
        ' exception give -255 with PO_ErrMsg set.
        Dim intRtn As Integer = -255             'リターンコード
        Dim cmErr As Com01Def.Com01Err           'Com01関数戻り値
        Dim sbSQL As New System.Text.StringBuilder

        Try
            ' Cleared first, so a caller that reads PO_ErrMsg after a successful insert finds it
            ' empty.
            PO_ErrMsg = ""
            sbSQL.Length = 0
            sbSQL.AppendLine("INSERT INTO M53_SOUKO_HIN ( ")
            sbSQL.AppendLine(" KAISYA_CD, ")
            sbSQL.AppendLine(" SOUKO_CD, ")
            sbSQL.AppendLine(" HIN_CD, ")
            sbSQL.AppendLine(" SAITEI_ZAI, ")
            sbSQL.AppendLine(" TEKISEI_ZAI, ")
            sbSQL.AppendLine(" SAIDAI_ZAI, ")
            sbSQL.AppendLine(" ST_KAZN_YMD, ")
            sbSQL.AppendLine(" ST_KAZN_SUR, ")
            sbSQL.AppendLine(" ST_KAZN_JUR, ")
            sbSQL.AppendLine(" ST_KAZN_KIN_NUKI, ")
            sbSQL.AppendLine(" SYR_YMD, ")
            sbSQL.AppendLine(" SYR_SUR, ")
            sbSQL.AppendLine(" SYR_JUR, ")
            sbSQL.AppendLine(" SYR_KIN_NUKI, ")
            sbSQL.AppendLine(" TRK_YMD, ")
            sbSQL.AppendLine(" MNT_YMD, ")
            sbSQL.AppendLine(" INPMAN, ")
            sbSQL.AppendLine(" CNTER ")

            sbSQL.AppendLine(") VALUES ( ")
            ' Text values are embedded as quoted literals with each ' doubled; for example a code
            ' O'B is written as 'O''B'. The value list must match the column list above one for
            ' one and in the same order.
            sbSQL.AppendLine(" '" & Replace(PI_KaisyaCd, "'", "''") & "', ")
            sbSQL.AppendLine(" '" & Replace(Pi_SoukoCd, "'", "''") & "', ")
            sbSQL.AppendLine(" '" & Replace(PI_HinCd, "'", "''") & "', ")
            ' SAITEI_ZAI, TEKISEI_ZAI and SAIDAI_ZAI start at 0; the expression " " & "" & 0
            ' produces the text " 0".
            sbSQL.AppendLine(" " & "" & 0 & ", ")
            sbSQL.AppendLine(" " & "" & 0 & ", ")
            sbSQL.AppendLine(" " & "" & 0 & ", ")
            sbSQL.AppendLine(" '', ")                                           '初月棚卸年月の初期値は""
            ' ST_KAZN_SUR, ST_KAZN_JUR and ST_KAZN_KIN_NUKI start at 0, next to an empty
            ' ST_KAZN_YMD.
            sbSQL.AppendLine(" " & "" & 0 & ", ")
            sbSQL.AppendLine(" " & "" & 0 & ", ")
            sbSQL.AppendLine(" " & "" & 0 & ", ")
            sbSQL.AppendLine(" '', ")                                           '初月仕入年月の初期値は""
            ' SYR_SUR, SYR_JUR and SYR_KIN_NUKI start at 0, next to an empty SYR_YMD.
            sbSQL.AppendLine(" " & "" & 0 & ", ")
            sbSQL.AppendLine(" " & "" & 0 & ", ")
            sbSQL.AppendLine(" " & "" & 0 & ", ")
            ' TRK_YMD and MNT_YMD both receive PI_MntYmd, so a new row has the same registration
            ' and maintenance date.
            sbSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            sbSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            sbSQL.AppendLine(" '" & Replace(PI_InpMan, "'", "''") & "', ")
            ' The CNTER column of a new row starts at 0.
            sbSQL.AppendLine(" " & "" & 0 & " ")
            sbSQL.AppendLine(") ")
            ' The returned Com01Err alone decides the outcome in the Select below.
            cmErr = m_Com01.RunSql(sbSQL.ToString, 0)

            Select Case cmErr
                ' A duplicate primary key reported by RunSql gets its own message, which names the
                ' warehouse and item codes so the user can find the clashing row.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" _
                                & vbCrLf & "(倉庫別商品在庫マスタ　倉庫コード[" & Pi_SoukoCd & "]　商品コード[" & PI_HinCd & "])"
                ' A lock error gets a separate message from other failures but still returns -255.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" _
                                & vbCrLf & "(倉庫別商品在庫マスタ　倉庫コード[" & Pi_SoukoCd & "]　商品コード[" & PI_HinCd & "])"
                Case Com01Def.Com01Err.Ok
                    intRtn = 0
                Case Else
                    PO_ErrMsg = "倉庫別商品在庫マスタの追加に失敗しました。" _
                                & vbCrLf & "(倉庫別商品在庫マスタ　倉庫コード[" & Pi_SoukoCd & "]　商品コード[" & PI_HinCd & "])"
            End Select

        Catch ex As Exception
            ' A StackTrace built here starts at the current method, so frame 0 adds this method's
            ' class and name to the exception message.
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                        & st.GetFrame(0).GetMethod.Name
        End Try

        Return intRtn

    End Function

    Public Function Update_HD(ByVal PI_KaisyaCd As String _
                              , ByVal PI_NounyuCd As String _
                              , ByVal PI_MntYmd As String _
                              , ByRef PO_ErrMsg As String) As Integer

        ' Set to 0 only after the Select below lets the Ok case through, so every early Return
        ' hands back -255.
        Dim intRtn As Integer = -255                    'リターンコード
        Dim cmErr As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""
            Dim sbSQL As String = ""


            '------------------------------------------------------
            '納入先マスタに納入先コード1件Update（出荷頻度＋1)
            '------------------------------------------------------
            sbSQL &= "UPDATE M33_NOUNYUSAKI SET "
            ' HINDO and CNTER are incremented inside the SQL expression rather than from values
            ' read earlier, so the update does not depend on a count fetched beforehand.
            sbSQL &= " HINDO = (HINDO + 1), "
            sbSQL &= " MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            sbSQL &= " CNTER = (CNTER + 1) "
            sbSQL &= "WHERE "
            ' The row is chosen by both NOUNYU_CD and KAISYA_CD, with each value quote-escaped
            ' like the date above.
            sbSQL &= " NOUNYU_CD = '" & Replace(PI_NounyuCd, "'", "''") & "' AND "
            sbSQL &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            cmErr = m_Com01.RunSql(sbSQL, 0)

            Select Case cmErr
                ' A lock error returns -255 at once with a message naming the delivery code.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" _
                                & vbCrLf & "(納入先マスタ　納入先コード[" & PI_NounyuCd & "])"
                    Return intRtn
                ' Ok has no statements of its own, so control falls through to set the 0 result.
                Case Com01Def.Com01Err.Ok

                Case Else
                    PO_ErrMsg = "納入先マスタの更新に失敗しました。" _
                                & vbCrLf & "(納入先マスタ　納入先コード[" & PI_NounyuCd & "])"
                    Return intRtn
            End Select

            ' Reached only when RunSql returned Ok.
            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                        & st.GetFrame(0).GetMethod.Name
        End Try

        ' Assigning to the function name sets its return value, just as Return would.
        Update_HD = intRtn

    End Function

    ''' <summary>データセットへ 受注出荷履歴データの集計をセット</summary>
    ''' <param name="PI_dt">受注ボディテーブル</param>
    ''' <param name="PI_ds">受注ボディのデータセット</param>
    ''' <param name="PO_ErrMsg">エラー内容</param>
    ''' <returns>-255:エラー        0:関数成功時</returns>
    ''' <remarks>データセットに 受注出荷履歴データテーブル“Sum_Syukka” 関連発注明細Noテーブル“Sum_HtuBd”情報をセットする</remarks>
    Private Function ReadOther_SumData(ByRef PI_dt As DataTable, ByRef PI_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Each stage below returns -255 as soon as its query fails; the value becomes 0 only after
        ' all five tables have been added.
        Dim intRtn As Integer = -255                                            'リターンコード
        Dim cmErr As Com01Def.Com01Err                                          'Com01関数戻り値
        Dim sbSQL As New System.Text.StringBuilder
        ' Holds each order data number once, so the IN lists in the queries carry no repeats.
        Dim Jdata_NoList As New List(Of String)                                 '受注データNoリスト
        Dim Jdata_NoStr As String = ""                                          '受注データNoのカンマ区切り文字列

        Try
            PO_ErrMsg = ""

            For i = 0 To PI_dt.Rows.Count - 1
                'データNoを取得し、Listにセット
                Dim JdNo As String = PI_dt.Rows(i)("JDATA_NO")
                ' The Contains check keeps the first-seen order without repeats; for example, rows
                ' with 5, 5 and 7 give the list {5, 7}.
                If (Not Jdata_NoList.Contains(JdNo)) Then
                    Jdata_NoList.Add(JdNo)
                End If
            Next

            ' An empty table returns -255 without running any query and leaves PO_ErrMsg empty.
            If (Jdata_NoList.Count = 0) Then
                ReadOther_SumData = intRtn
                Exit Function
            End If

            'SQL作成（Dataset格納用 受注出荷履歴データ取得）
            '----------------------------------------------------------------
            'コンマ区切り文字列作成
            For i = 0 To Jdata_NoList.Count - 1
                ' A comma goes before every element except the first, so {5, 7} becomes "5,7".
                If (Jdata_NoStr <> "") Then
                    Jdata_NoStr &= ","
                End If
                Jdata_NoStr &= Jdata_NoList(i)
            Next

            sbSQL.Length = 0
            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" D08.JDATA_NO, D08.JMEI_SEQ, ")
            ' Per order line, counts the shipment rows and sums quantity, weight and amount;
            ' IsNull turns the NULL that SUM yields for no values into 0.
            sbSQL.AppendLine(" COUNT(D08.SYUKKA_NO) AS SyukkaCnt, ")
            sbSQL.AppendLine(" IsNull( SUM(D08.URI_SUR), 0) AS SyukkaSur, ")
            sbSQL.AppendLine(" IsNull( SUM(D08.URI_JUR), 0) AS SyukkaJur, ")
            sbSQL.AppendLine(" IsNull( SUM(D08.URI_KIN), 0) AS SyukkaKin ")
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" D08_JYU_SYUKKA AS D08 ")
            sbSQL.AppendLine("WHERE ")

            ' One number is compared with =, more use IN: {5} gives "JDATA_NO = 5 AND" and {5, 7}
            ' gives "IN (5,7) AND". The numbers go in without quotes, so they are expected to be
            ' numeric text.
            If (Jdata_NoList.Count = 1) Then
                sbSQL.AppendLine("   D08.JDATA_NO = " & Jdata_NoList(0) & " AND ")
            Else
                sbSQL.AppendLine("   D08.JDATA_NO IN (" & Jdata_NoStr & ") AND ")
            End If

            ' The company code comes from the global FK01.gstrKaiCd, not from a parameter, and
            ' limits every query in this method.
            sbSQL.AppendLine("   D08.KAISYA_CD  = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            sbSQL.AppendLine("GROUP BY ")
            sbSQL.AppendLine(" D08.JDATA_NO, D08.JMEI_SEQ ")

            'データセットに受注出荷履歴データ 追加
            cmErr = m_Com01.ExecuteAdapter(sbSQL.ToString, PI_ds, "Sum_Syukka")

            ' Ok and Inv are both accepted. Any other code returns -255 and leaves the tables
            ' already added in PI_ds.
            Select Case cmErr
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "受注出荷履歴の集計に失敗しました。"
                    Return intRtn
            End Select

            '関連発注明細No取得
            '----------------------------------------------------------------
            sbSQL.Length = 0
            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" HB.JDATA_NO, HB.JMEI_SEQ, ")
            ' Counts the purchase order lines (D22_HTU_BD) tied to each order line; the result is
            ' added as Sum_HtuBd.
            sbSQL.AppendLine(" IsNull( COUNT(HB.HMEI_SEQ), 0) AS RelayHtuMeiCnt ")
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" D22_HTU_BD AS HB ")
            sbSQL.AppendLine("WHERE ")

            If (Jdata_NoList.Count = 1) Then
                sbSQL.AppendLine("   HB.JDATA_NO = " & Jdata_NoList(0) & " AND ")
            Else
                sbSQL.AppendLine("   HB.JDATA_NO IN (" & Jdata_NoStr & ") AND ")
            End If

            sbSQL.AppendLine("   HB.KAISYA_CD  = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            sbSQL.AppendLine("GROUP BY ")
            sbSQL.AppendLine(" HB.JDATA_NO, HB.JMEI_SEQ ")

            'データセットに関連発注明細No 追加
            cmErr = m_Com01.ExecuteAdapter(sbSQL.ToString, PI_ds, "Sum_HtuBd")

            ' Same acceptance rule as above; a failure here leaves Sum_Syukka already in PI_ds.
            Select Case cmErr
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "発注明細の集計に失敗しました。"
                    Return intRtn
            End Select

            '関連仕入明細No取得
            '----------------------------------------------------------------
            sbSQL.Length = 0
            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" SB.JDATA_NO, SB.JMEI_SEQ, ")
            ' Counts the D32_SIR_BD lines tied to each order line; the result is added as
            ' Sum_SirBd.
            sbSQL.AppendLine(" IsNull(  COUNT(SB.MEI_SEQ), 0) AS RelaySirMeiCnt ")
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" D32_SIR_BD AS SB ")
            sbSQL.AppendLine("WHERE ")

            If (Jdata_NoList.Count = 1) Then
                sbSQL.AppendLine("   SB.JDATA_NO = " & Jdata_NoList(0) & " AND ")
            Else
                sbSQL.AppendLine("   SB.JDATA_NO IN (" & Jdata_NoStr & ") AND ")
            End If

            sbSQL.AppendLine("   SB.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            sbSQL.AppendLine("GROUP BY ")
            sbSQL.AppendLine("  SB.JDATA_NO, SB.JMEI_SEQ ")

            'データセットに関連仕入明細No 追加
            cmErr = m_Com01.ExecuteAdapter(sbSQL.ToString, PI_ds, "Sum_SirBd")

            ' Same acceptance rule; a failure leaves the two earlier tables in PI_ds.
            Select Case cmErr
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "仕入明細の集計に失敗しました。"
                    Return intRtn
            End Select

            '関連生産データ件数取得
            '----------------------------------------------------------------
            sbSQL.Length = 0
            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" PH.JDATA_NO, PH.JMEI_SEQ, ")
            ' Counts the D61_PRD_HD headers tied to each order line; the result is added as
            ' Sum_PrdHd.
            sbSQL.AppendLine(" IsNull(  COUNT(PH.DATA_NO), 0) AS RelayPrdDenCnt ")
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" D61_PRD_HD AS PH ")
            sbSQL.AppendLine("WHERE ")

            If (Jdata_NoList.Count = 1) Then
                sbSQL.AppendLine("   PH.JDATA_NO = " & Jdata_NoList(0) & " AND ")
            Else
                sbSQL.AppendLine("   PH.JDATA_NO IN (" & Jdata_NoStr & ") AND ")
            End If

            sbSQL.AppendLine("   PH.KAISYA_CD  = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            sbSQL.AppendLine("GROUP BY ")
            sbSQL.AppendLine(" PH.JDATA_NO, PH.JMEI_SEQ ")

            'データセットに関連生産データ件数 追加
            cmErr = m_Com01.ExecuteAdapter(sbSQL.ToString, PI_ds, "Sum_PrdHd")

            ' Same acceptance rule; a failure leaves the three earlier tables in PI_ds.
            Select Case cmErr
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "生産データの集計に失敗しました。"
                    Return intRtn
            End Select

            '発注ヘッダ最小発注データNo 取得
            '----------------------------------------------------------------
            sbSQL.Length = 0
            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" A.JDATA_NO, A.JMEI_SEQ, ")
            ' IsNull yields '' for SIRSK_CD and SIRSK_RM when the outer joins below find no header
            ' or supplier row.
            sbSQL.AppendLine(" IsNull(HH_2.SIRSK_CD, '') AS SIRSK_CD, ")
            sbSQL.AppendLine(" IsNull(SK.SIRSK_RM, '') AS SIRSK_RM ")
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine("( ")
            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" HB.JDATA_NO, HB.JMEI_SEQ, ")
            ' The inner query picks, for each order line, the lowest HDATA_NO among its purchase
            ' order lines.
            sbSQL.AppendLine(" MIN(HB.HDATA_NO) AS HDATA_NO_Min ")
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" D22_HTU_BD AS HB ")
            sbSQL.AppendLine(" LEFT JOIN D21_HTU_HD AS HH ON ")
            sbSQL.AppendLine("   HH.HDATA_NO = HB.HDATA_NO AND  ")
            sbSQL.AppendLine("   HH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            sbSQL.AppendLine("WHERE ")

            If (Jdata_NoList.Count = 1) Then
                sbSQL.AppendLine("   HB.JDATA_NO = " & Jdata_NoList(0) & " AND ")
            Else
                sbSQL.AppendLine("   HB.JDATA_NO IN (" & Jdata_NoStr & ") AND ")
            End If

            sbSQL.AppendLine("  HB.KAISYA_CD  = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            ' This condition is on the left-joined HH, so body rows with no matching header drop
            ' out, since comparing NULL is never true; headers in state CheckMi drop out too.
            sbSQL.AppendLine("  AND HH.HTU_STATE <> " & "" & FKDef.genmHtuSta.CheckMi & " ")
            sbSQL.AppendLine("GROUP BY ")
            sbSQL.AppendLine(" HB.JDATA_NO, HB.JMEI_SEQ ")
            sbSQL.AppendLine(") AS A ")
            ' The outer joins fetch the header with that lowest number and then the supplier's
            ' name from M42_SIRSK, both limited to the same company.
            sbSQL.AppendLine(" LEFT JOIN D21_HTU_HD AS HH_2 ON ")
            sbSQL.AppendLine("   HH_2.HDATA_NO = A.HDATA_NO_Min AND  ")
            sbSQL.AppendLine("   HH_2.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            sbSQL.AppendLine(" LEFT JOIN M42_SIRSK AS SK ON ")
            sbSQL.AppendLine("   SK.SIRSK_CD = HH_2.SIRSK_CD AND  ")
            sbSQL.AppendLine("   SK.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")

            'データセットに発注ヘッダ最小発注データNo 追加
            cmErr = m_Com01.ExecuteAdapter(sbSQL.ToString, PI_ds, "Sum_MinHtu")

            ' Same acceptance rule; a failure here leaves the four earlier tables in PI_ds.
            Select Case cmErr
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "発注ボディ_最小発注データNoの集計に失敗しました。"
                    Return intRtn
            End Select

            ' Reached only after all five tables were added.
            intRtn = 0

        Catch ex As Exception
            ' As in the other methods, frame 0 names this method in the message.
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                        & st.GetFrame(0).GetMethod.Name
        End Try

        Return intRtn

    End Function

    ''' <summary>受注在庫割当</summary>
    Public Structure gtypJyuZaiko
        ''' <summary>
        ''' Each allocation entry is held in gtypJyuBd.JyuZaikoLst; being a structure, it is copied
        ''' by value whenever it is added to or read from that list.
        ''' </summary>
        Public RENBAN As Integer
        Public PDATA_NO As Integer
        Public PDEN_NO As Integer
        Public SDATA_NO As Integer
        Public SDEN_NO As Integer
        Public SMEI_SEQ As Integer
        Public WARI_SUR As Decimal
        Public TANKA As Decimal
        Public KIN As Decimal

        ''' <summary>
        ''' Sets every member to zero, the same values a new structure already holds.
        ''' </summary>
        Public Sub Initialize()
            RENBAN = 0
            PDATA_NO = 0
            PDEN_NO = 0
            SDATA_NO = 0
            SDEN_NO = 0
            SMEI_SEQ = 0
            WARI_SUR = 0
            TANKA = 0
            KIN = 0
        End Sub
    End Structure

    ''' <summary>受注ボディ</summary>
    Public Structure gtypJyuBd
        ''' <summary>
        ''' Each line of an order; copies made by assignment share the JyuZaikoLst list, which is
        ''' why Clone builds a new one.
        ''' </summary>
        Public DelChk As Boolean
        Public JMEI_SEQ As Integer
        Public LINE_NO As Integer
        Public MDATA_NO As Integer
        Public MIT_NO As String
        Public DENKU_CD As String
        Public SYUKKA_FL As FKDef.genmSyukkaFl
        Public SOUKO_CD As String
        Public HIN_CD As String
        Public HIN_NM1 As String
        Public KIKAKU As String
        Public HIN_SYU_CD As String
        Public KAZEI_CD As String
        Public ZEIRIT As Integer
        Public TANKA_FL As FKDef.genmTankaFl
        Public IRI_SUR As Decimal
        Public CASE_SUR As Decimal
        Public TANI_JUR As Decimal
        Public SUR As Decimal
        Public TANI_NM As String
        Public JUR As Decimal
        Public TANKA As Decimal
        Public KIN As Decimal
        Public ZEIOFF As Decimal
        Public ZEI As Decimal
        Public IKKATUZEI As Decimal
        Public GENTANKA As Decimal
        Public GENKA As Decimal
        Public GEN_ZEIOFF As Decimal
        Public GEN_ZEI As Decimal
        Public NOUKI_YMD As String
        Public GAI_TANKA As Decimal
        Public GAI_KIN As Decimal
        Public BIKOU As String
        Public B_MIT_NO As String
        Public B_RECORD_NO As String
        Public B_KIBOU_NOUKI_YMD As String
        Public B_MIT_YMD As String
        Public B_HTU_YMD As String
        Public B_USER_NAME As String
        Public B_USER_MAIL As String
        Public CHECK_MK As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        Public CNTER As Integer
        Public WARI_SUR As Decimal
        ''' <summary>
        ''' A reference member, so assigning one gtypJyuBd to another leaves both pointing at the
        ''' same list.
        ''' </summary>
        Public JyuZaikoLst As List(Of gtypJyuZaiko)
        Public MMEI_SEQ_for_JyuSumiFlUpd As Integer
        Public KousinSiji As enmKouSiji
        Public DENKU_RM As String
        Public SOUKO_RM As String
        Public Sou_JIGYOU_CD As String
        Public HIN_SYU_RM As String
        Public HIN_SYU_BNR As FKDef.genmHinSyuBnr
        Public KAZEI_RM As String
        ''' <summary>
        ''' SyukkaCnt through SIRSK_RM carry the same names as the columns that ReadOther_SumData
        ''' selects into Sum_Syukka, Sum_HtuBd, Sum_SirBd, Sum_PrdHd and Sum_MinHtu.
        ''' </summary>
        Public SyukkaCnt As Integer
        Public SyukkaSur As Decimal
        Public SyukkaJur As Decimal
        Public SyukkaKin As Decimal
        Public RelayHtuMeiCnt As Integer
        Public RelaySirMeiCnt As Integer
        Public RelayPrdDenCnt As Integer
        Public SIRSK_CD As String
        Public SIRSK_RM As String
        Public Hin_TUKA_CD As String
        Public Hin_JIGYOU_CD As String
        Public Hin_KAZEI_URICD As String
        Public Hin_KAZEI_SIRCD As String
        Public Hin_HGEN_TNK_NUKI As Decimal
        Public Hin_LEAD_TIME As Integer
        Public Hin_TANI_JUR As Decimal
        Public Hin_HIRI_SUR As Decimal
        Public Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi
        Public Hin_GENKA_HOU As FKDef.genmGenkaHou
        Public Hin_YOTEI_SUR_YOUHI As FKDef.genmYoteiSurYouhi
        Public Hin_YOTEI_SUR As Decimal
        Public GenTnk_Standard As Decimal
        Public GenTnk_LastSir As Decimal
        Public GenTnk_SoukoAvg As Decimal

        ''' <summary>
        ''' Must run before Clone, since JyuZaikoLst is created only here; on a default structure
        ''' the list is Nothing and Clone throws NullReferenceException.
        ''' </summary>
        Public Sub Initialize()
            DelChk = False
            JMEI_SEQ = 0
            LINE_NO = 0
            MDATA_NO = 0
            MIT_NO = ""
            DENKU_CD = ""
            SYUKKA_FL = FKDef.genmSyukkaFl.Mi
            SOUKO_CD = ""
            HIN_CD = ""
            HIN_NM1 = ""
            KIKAKU = ""
            HIN_SYU_CD = ""
            KAZEI_CD = ""
            ZEIRIT = 0
            TANKA_FL = FKDef.genmTankaFl.parSur
            IRI_SUR = 0
            CASE_SUR = 0
            TANI_JUR = 0
            SUR = 0
            TANI_NM = ""
            JUR = 0
            TANKA = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            GENTANKA = 0
            GENKA = 0
            GEN_ZEIOFF = 0
            GEN_ZEI = 0
            NOUKI_YMD = ""
            GAI_TANKA = 0
            GAI_KIN = 0
            BIKOU = ""
            B_MIT_NO = ""
            B_RECORD_NO = ""
            B_KIBOU_NOUKI_YMD = ""
            B_MIT_YMD = ""
            B_HTU_YMD = ""
            B_USER_NAME = ""
            B_USER_MAIL = ""
            CHECK_MK = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            ' CNTER starts at -1, unlike the other numeric members, which start at 0.
            CNTER = -1
            WARI_SUR = 0
            ' Creates a new list on each call, so re-initializing a copy detaches it from any list
            ' it shared with the original.
            JyuZaikoLst = New List(Of gtypJyuZaiko)
            JyuZaikoLst.Clear()
            MMEI_SEQ_for_JyuSumiFlUpd = 0
            ' KousinSiji starts as Skip.
            KousinSiji = enmKouSiji.Skip
            DENKU_RM = ""
            SOUKO_RM = ""
            Sou_JIGYOU_CD = ""
            HIN_SYU_RM = ""
            ' The enum member is set from the numeric literal 0, which Option Strict Off allows.
            HIN_SYU_BNR = 0
            KAZEI_RM = ""
            SyukkaCnt = 0
            SyukkaSur = 0
            SyukkaJur = 0
            SyukkaKin = 0
            RelayHtuMeiCnt = 0
            RelaySirMeiCnt = 0
            RelayPrdDenCnt = 0
            SIRSK_CD = ""
            SIRSK_RM = ""
            Hin_TUKA_CD = ""
            Hin_JIGYOU_CD = ""
            Hin_KAZEI_URICD = ""
            Hin_KAZEI_SIRCD = ""
            Hin_HGEN_TNK_NUKI = 0
            Hin_LEAD_TIME = 0
            Hin_TANI_JUR = 0
            Hin_HIRI_SUR = 0
            Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
            Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost
            Hin_YOTEI_SUR_YOUHI = FKDef.genmYoteiSurYouhi.NotNeed
            Hin_YOTEI_SUR = 0
            GenTnk_Standard = 0
            GenTnk_LastSir = 0
            GenTnk_SoukoAvg = 0
        End Sub

        ''' <summary>
        ''' Returns a copy whose line-stock list is a new list. This instance keeps its own list, so
        ''' afterwards the two share no list and any holder of this one still sees this line.
        ''' </summary>
        Public Function Clone() As gtypJyuBd
            ' MemberwiseClone copies every field, including the JyuZaikoLst reference, so the list
            ' is replaced below.
            Dim rtnBd As gtypJyuBd = CType(Me.MemberwiseClone(), gtypJyuBd)
            Dim copyLst As New List(Of gtypJyuZaiko)

            ' The elements are gtypJyuZaiko structures, so each Add stores its own copy; an empty
            ' list gives an empty new list.
            For i As Integer = 0 To JyuZaikoLst.Count - 1
                copyLst.Add(JyuZaikoLst(i))
            Next

            rtnBd.JyuZaikoLst = copyLst

            Return rtnBd
        End Function
    End Structure

    ''' <summary>受注ヘッダ</summary>
    Public Structure gtypJyuHd
        ''' <summary>
        ''' The order header; its lines live in Bd, and the header's Clone copies each one through
        ''' gtypJyuBd.Clone.
        ''' </summary>
        Public KAISYA_CD As String
        Public JDATA_NO As Integer
        Public JYU_NO As String
        Public MDATA_NO As Integer
        Public MIT_NO As String
        Public APPROVAL_FL As FKDef.genmApprovalFl
        Public APPROVER_CD As String
        Public APPROVAL_YMD As String
        Public SETL_YMD As String
        Public DEN_YMD As String
        Public NOUKI_YMD As String
        Public TIKU_CD As String
        Public TOKSK_TNO As String
        Public TOKSK_CD As String
        Public TOKSK_NM1 As String
        Public TOKSK_NM2 As String
        Public GOTANTOU As String
        Public GENKAKE_FL As FKDef.genmGenKakeFl
        Public TAX_PROC_FL As FKDef.genmTaxProcFl
        Public TAN_CD As String
        Public BUKA_CD As String
        Public JIGYOU_CD As String
        Public PROJ_CD As String
        Public KENMEI As String
        Public NOUNYU_CD As String
        Public NOUNYU_NM1 As String
        Public NOUNYU_NM2 As String
        Public POST_NO As String
        Public ADR1 As String
        Public ADR2 As String
        Public ADR3 As String
        Public ADR4 As String
        Public TELNO As String
        Public FAXNO As String
        Public NOUNYU_GOTANTOU As String
        Public BUSYO_CD As String
        Public BUSYO_NM As String
        Public TEKI_CD As String
        Public TEKI_NM1 As String
        Public TEKI_NM2 As String
        Public TUKA_CD As String
        Public RATE As Decimal
        Public SHIP_VIA As String
        Public VESSEL_NAME_TITLE As String
        Public VESSEL_NAME As String
        Public MEMO As String
        Public CHECK_FL As Integer
        Public DENHA_FL As Integer
        Public ORD_CONF_FL As Integer
        Public PROF_INV_FL As Integer
        Public IMPORT_FL As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        Public CNTER As Integer
        Public CNTER_Mit As Integer
        Public KNG_HSU_FL As FKDef.genmKngHsuFl
        Public TAX_HSU_FL As FKDef.genmTaxHsuFl
        Public CNTER_Tok As Integer
        Public OtherRelayCnt_as_MDATA_NO As Integer
        ''' <summary>
        ''' A reference member like gtypJyuBd.JyuZaikoLst, so a plain assignment of the header
        ''' shares the line list.
        ''' </summary>
        Public Bd As List(Of gtypJyuBd)
        Public KousinSiji As enmKouSiji
        Public TIKU_NM As String
        Public TOKSK_RM As String
        Public TAN_RM As String
        Public JIGYOU_RM As String
        Public INPMAN_RM As String
        Public Max_JMEI_SEQ As Integer
        Public APPROVER_NM As String

        ''' <summary>
        ''' Must run before Clone or any use of Bd, because only this method creates the list.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""
            JDATA_NO = 0
            JYU_NO = ""
            MDATA_NO = 0
            MIT_NO = ""
            APPROVAL_FL = FKDef.genmApprovalFl.EndApprove
            APPROVER_CD = ""
            APPROVAL_YMD = ""
            SETL_YMD = ""
            DEN_YMD = ""
            NOUKI_YMD = ""
            TIKU_CD = ""
            TOKSK_TNO = ""
            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""
            GOTANTOU = ""
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            PROJ_CD = ""
            KENMEI = ""
            NOUNYU_CD = ""
            NOUNYU_NM1 = ""
            NOUNYU_NM2 = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            ADR3 = ""
            ADR4 = ""
            TELNO = ""
            FAXNO = ""
            NOUNYU_GOTANTOU = ""
            BUSYO_CD = ""
            BUSYO_NM = ""
            TEKI_CD = ""
            TEKI_NM1 = ""
            TEKI_NM2 = ""
            ' The currency code starts as "JPY" with a rate of 1.
            TUKA_CD = "JPY"
            RATE = 1
            SHIP_VIA = ""
            VESSEL_NAME_TITLE = "Vessel Name"
            VESSEL_NAME = ""
            MEMO = ""
            CHECK_FL = 0
            DENHA_FL = 0
            ORD_CONF_FL = 0
            PROF_INV_FL = 0
            IMPORT_FL = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            ' CNTER, CNTER_Mit and CNTER_Tok all start at -1, while the other integers start at 0.
            CNTER = -1
            CNTER_Mit = -1
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            TAX_HSU_FL = FKDef.genmTaxHsuFl.Down
            CNTER_Tok = -1
            OtherRelayCnt_as_MDATA_NO = 0
            ' A new list on each call, so a re-initialized header no longer shares lines with its
            ' earlier copies.
            Bd = New List(Of gtypJyuBd)
            Bd.Clear()
            KousinSiji = enmKouSiji.Skip
            TIKU_NM = ""
            TOKSK_RM = ""
            TAN_RM = ""
            JIGYOU_RM = ""
            INPMAN_RM = ""
            Max_JMEI_SEQ = 0
            APPROVER_NM = ""
        End Sub

        ''' <summary>
        ''' Deep copy: each line is cloned for the copy. After the call, the two headers share
        ''' neither their line list nor any line's stock list, and this header keeps the list it
        ''' held before.
        ''' </summary>
        Public Function Clone() As gtypJyuHd
            ' The field copy still points at the original Bd, so Bd is replaced below.
            Dim rtnHd As gtypJyuHd = CType(Me.MemberwiseClone(), gtypJyuHd)
            Dim copyLst As New List(Of gtypJyuBd)

            ' An empty Bd gives an empty list; each line goes through gtypJyuBd.Clone, so its
            ' stock list must also have been created.
            For i As Integer = 0 To Bd.Count - 1
                ' Each Add receives a clone with its own stock list; the stored line is untouched.
                copyLst.Add(Bd(i).Clone())
            Next

            rtnHd.Bd = copyLst

            Return rtnHd
        End Function
    End Structure

    ''' <summary>検索条件</summary>
    Public Structure gtypSearch
        ''' <summary>
        ''' The _Fr/_To members form from-to ranges for data numbers, order numbers, slip dates and
        ''' registration dates.
        ''' </summary>
        Public DataNo_Fr As Integer
        Public DataNo_To As Integer
        Public JyuNo_Fr As String
        Public JyuNo_To As String
        Public SeqskCd As String
        Public TokskCd As String
        Public TanCd As String
        Public DenYmd_Fr As String
        Public DenYmd_To As String
        Public TokskTno As String
        Public ImportFl As Integer
        Public Trk_Ymd_Fr As String
        Public Trk_Ymd_To As String
        Public Inpman As String
        Public OrderBy As String

        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            JyuNo_Fr = ""
            JyuNo_To = ""
            SeqskCd = ""
            TokskCd = ""
            TanCd = ""
            DenYmd_Fr = ""
            DenYmd_To = ""
            TokskTno = ""
            Inpman = ""
            OrderBy = ""
            ' ImportFl starts at -1, while the other members start at 0 or "".
            ImportFl = -1
            Trk_Ymd_Fr = ""
            Trk_Ymd_To = ""
        End Sub
    End Structure

    ''' <summary>更新指示</summary>
    Public Enum enmKouSiji As Integer
        ''' <summary>
        ''' Skip is 0, which is also the default value of an enum field, so a structure whose
        ''' Initialize never ran also reads as Skip.
        ''' </summary>
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum

End Class
