' Fills product profit-and-loss work tables for the current terminal from purchase, sales and
' production records, then updates derived columns in them. Each function builds one or more
' INSERT or UPDATE statements from the shared condition object m_Joken, the company code and the
' terminal and user globals, then runs them through gcnnMain.RunSql. The three extractors append
' DISTINCT product rows to WLZ21_SONEKI_2, each tagging its rows with its own DATA_FL value. The
' name refresh only touches rows already inserted for this terminal. Every function returns 0 on
' success and leaves -255 with a message in PO_ErrMsg on failure.
Option Strict Off
Option Explicit On

Imports System.Text
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Partial Module ProductProfitSql

#Region " 開始棚残高 "

    ''' <summary>
    '''   仕入データ抽出処理(IN仕入抽出用 [WLZ21_SONEKI_2])
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)  エラーメッセージ</param>
    ''' <returns>0:正常終了 1:異常終了</returns>
    ''' <remarks></remarks>
    Private Function FncInsert_WLZ21_SONEKI_2_Sir(ByRef PO_ErrMsg As String) As Integer

        ' Collects the distinct products that appear on posted purchase lines in the period and
        ' adds one work row per product, in two SQL passes that differ only in the stock-flag
        ' filter.
        Dim StrSQL As New StringBuilder
        ' Stays -255 unless every pass completes, so an early Exit Try from a failed pass or from
        ' the Catch reports failure to the caller.
        FncInsert_WLZ21_SONEKI_2_Sir = -255

        Try
            PO_ErrMsg = ""


            ' Pass 0 takes products whose M52.ZAIKO_YOUHI is '0' from any warehouse. Pass 1 takes
            ' products whose flag is '1', and only from lines whose SOUKO_CD is empty.
            For i As Integer = 0 To 1
                '初期化
                StrSQL.Length = 0

                ' The StringBuilder is cleared at the top of each pass, so each statement is built
                ' from scratch and no text from the previous pass leaks into it.
                StrSQL.AppendLine(" INSERT INTO")
                StrSQL.AppendLine(" WLZ21_SONEKI_2")
                StrSQL.AppendLine(" (")
                StrSQL.AppendLine(" TANID,")
                StrSQL.AppendLine(" KAISYA_CD,")
                StrSQL.AppendLine(" KAISYA_RYK,")
                StrSQL.AppendLine(" ZAICHOKU_FL,")
                StrSQL.AppendLine(" DATA_FL,")
                StrSQL.AppendLine(" HIN_CD,")
                StrSQL.AppendLine(" HIN_RM,")
                ' This test must match the one in the SELECT list, because the INSERT column list
                ' and the selected values are paired by position. Adding one pair without the
                ' other gives a column-count mismatch.
                If m_Joken.VoucherKind <> ReportKind.Product Then
                    StrSQL.AppendLine(" HIN_BNR_CD, ")
                    StrSQL.AppendLine(" HIN_BNR_NM, ")
                End If
                StrSQL.AppendLine(" TRK_YMD , ")
                StrSQL.AppendLine(" MNT_YMD , ")
                StrSQL.AppendLine(" INPMAN")
                StrSQL.AppendLine(" )")
                ' DISTINCT collapses every purchase line of the same product into one row, because
                ' all other selected values are constants or depend only on the product. For
                ' example, three lines for one HIN_CD insert a single row per pass.
                StrSQL.AppendLine(" SELECT DISTINCT")
                ' Terminal, company, abbreviation and input user are written into the SQL as
                ' literals, so every row carries the caller's context. TANID is what the later
                ' update and other readers filter on.
                StrSQL.AppendLine(" '" & gstrTanmatu & "' AS TANID,")
                StrSQL.AppendLine(" '" & CompanyCode & "' AS KAISYA_CD,")
                StrSQL.AppendLine(" '" & gstrKaiRyk & "' AS KAISYA_RYK,")
                ' These literal flag values are the same for every row from this statement.
                ' DATA_FL '1' differs from the '5' and 'A' used by the sales and production
                ' extractors.
                StrSQL.AppendLine(" '2' AS ZAICHOKU_FL,")
                StrSQL.AppendLine(" '1' AS DATA_FL,")
                StrSQL.AppendLine(" D32.HIN_CD,")
                ' A product with no master name gets a single space, not NULL.
                StrSQL.AppendLine("  IsNull(M52.HIN_RM, ' '),")
                If m_Joken.VoucherKind <> ReportKind.Product Then
                    StrSQL.AppendLine(" IsNull(HNB.HIN_BNR_CD, ' '),")
                    StrSQL.AppendLine(" IsNull(HNB.HIN_BNR_NM, ' '),")
                End If
                ' Registration and maintenance dates come from two separate server-time calls made
                ' while the text is built, so they are fixed before the statement runs.
                StrSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                StrSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                StrSQL.AppendLine(" '" & gstrInpMan & "' AS INPMAN ")
                StrSQL.AppendLine(" FROM D32_SIR_BD AS D32")
                ' Although these are LEFT JOINs, the WHERE tests on D31.KEIJO_FL and
                ' M52.ZAIKO_YOUHI fail for NULL, so lines without a matching header or product
                ' master never reach the insert.
                StrSQL.AppendLine(" LEFT JOIN D31_SIR_HD AS D31 ON")
                StrSQL.AppendLine(" D32.KAISYA_CD=D31.KAISYA_CD AND")
                StrSQL.AppendLine(" D32.DATA_NO=D31.DATA_NO")
                StrSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON")
                StrSQL.AppendLine(" D32.KAISYA_CD=M52.KAISYA_CD AND")
                StrSQL.AppendLine(" D32.HIN_CD=M52.HIN_CD")
                If m_Joken.VoucherKind <> ReportKind.Product Then
                    ' ProductBannerNo picks both the classification kind and which numbered M52
                    ' column to match. For example, "2" joins on HIN_BNR_KBN = '2' and
                    ' HNB.HIN_BNR_CD = M52.HIN_BNR_CD2.
                    StrSQL.AppendLine(" LEFT OUTER JOIN M51_HIN_BNR AS HNB ON")
                    StrSQL.AppendLine(" HNB.HIN_BNR_KBN = '" & m_Joken.ProductBannerNo & "' AND")
                    StrSQL.AppendLine(" HNB.HIN_BNR_CD = M52.HIN_BNR_CD" & m_Joken.ProductBannerNo & " AND")
                    StrSQL.AppendLine(" HNB.KAISYA_CD = M52.KAISYA_CD")
                End If
                ' Every optional condition below ends with AND, and the company-code test closes
                ' the chain without one. A new filter must be placed before that final line and
                ' end with AND.
                StrSQL.AppendLine(" WHERE")
                '伝票区分190を対象外にする。　2013/03/29
                StrSQL.AppendLine(" D31.KEIJO_FL=1 ")
                StrSQL.AppendLine(" AND D32.HIN_CD <>'ZEIKIN' ")
                StrSQL.AppendLine(" AND D32.HIN_CD <>'' AND")

                ' The ZAIKO_YOUHI values are compared as quoted strings. Only the second pass adds
                ' the empty-warehouse condition.
                If i = 0 Then
                    StrSQL.AppendLine(" M52.ZAIKO_YOUHI = '" & 0 & "' AND ")
                Else
                    StrSQL.AppendLine(" M52.ZAIKO_YOUHI = '" & 1 & "' AND ")
                    StrSQL.AppendLine(" D32.SOUKO_CD = '' AND ")
                End If
                ' Each product filter applies only when its condition is non-empty, with single
                ' quotes doubled before embedding. An empty From and To leave the code range open
                ' on both sides.
                If m_Joken.ProductCodeFrom <> "" Then
                    StrSQL.AppendLine(" D32.HIN_CD >= '" & Replace(m_Joken.ProductCodeFrom, "'", "''") & "' AND")
                End If
                If m_Joken.ProductCodeTo <> "" Then
                    StrSQL.AppendLine(" D32.HIN_CD <= '" & Replace(m_Joken.ProductCodeTo, "'", "''") & "' AND")
                End If
                If m_Joken.ProductClass1 <> "" Then
                    StrSQL.AppendLine(" M52.HIN_KBN1 = '" & Replace(m_Joken.ProductClass1, "'", "''") & "' AND")
                End If
                If m_Joken.ProductClass2 <> "" Then
                    StrSQL.AppendLine(" M52.HIN_KBN2 = '" & Replace(m_Joken.ProductClass2, "'", "''") & "' AND")
                End If
                If m_Joken.ProductClass3 <> "" Then
                    StrSQL.AppendLine(" M52.HIN_KBN3 = '" & Replace(m_Joken.ProductClass3, "'", "''") & "' AND")
                End If
                If m_Joken.ProductClass4 <> "" Then
                    StrSQL.AppendLine(" M52.HIN_KBN4 = '" & Replace(m_Joken.ProductClass4, "'", "''") & "' AND")
                End If
                If m_Joken.ProductClass5 <> "" Then
                    StrSQL.AppendLine(" M52.HIN_KBN5 = '" & Replace(m_Joken.ProductClass5, "'", "''") & "' AND")
                End If
                ' Both period bounds are inclusive and compared as text against DEN_YMD, so
                ' KikanFr and KikanTo must use the same format as the stored dates for the range
                ' to work.
                StrSQL.AppendLine(" D31.DEN_YMD >= '" & Replace(m_Joken.KikanFr, "'", "''") & "'AND D31.DEN_YMD <= '" & Replace(m_Joken.KikanTo, "'", "''") & "' AND")
                ' Lines with voucher type 190 are excluded regardless of the other filters.
                StrSQL.AppendLine(" D32.DENKU_CD <> '190'  AND")
                StrSQL.AppendLine(" D32.KAISYA_CD = '" & CompanyCode & "'")

                '商品損益ワーク仕入データの追加
                If gcnnMain.RunSql(StrSQL.ToString, 0) <> 0 Then
                    ' Returning here skips any remaining pass. Rows already inserted by an earlier
                    ' pass are not removed by this function.
                    PO_ErrMsg = "商品損益ワーク仕入データの追加に失敗しました。"
                    Exit Try
                End If
            Next


            '正常終了
            FncInsert_WLZ21_SONEKI_2_Sir = 0

        Catch ex As Exception
            ' Frame 0 of a fresh stack trace is this method, so the message gives the exception
            ' text followed by the declaring type and this method's name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Try
        End Try
    End Function

    ''' <summary>
    '''   売上データ抽出処理(IN売上抽出用 [WLZ21_SONEKI_2])
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)  エラーメッセージ</param>
    ''' <returns>0:正常終了 1:異常終了</returns>
    ''' <remarks></remarks>
    Private Function FncInsert_WLZ21_SONEKI_2_Uri(ByRef PO_ErrMsg As String) As Integer

        ' Mirrors the purchase extractor over posted sales lines (D12 body, D11 header), with the
        ' same two passes and filters, tagging rows with DATA_FL '5'.
        Dim StrSQL As New StringBuilder
        FncInsert_WLZ21_SONEKI_2_Uri = -255

        Try
            PO_ErrMsg = ""

            For i As Integer = 0 To 1
                '初期化
                StrSQL.Length = 0

                StrSQL.AppendLine(" INSERT INTO")
                StrSQL.AppendLine(" WLZ21_SONEKI_2")
                StrSQL.AppendLine(" (")
                StrSQL.AppendLine(" TANID,")
                StrSQL.AppendLine(" KAISYA_CD,")
                StrSQL.AppendLine(" KAISYA_RYK,")
                StrSQL.AppendLine(" ZAICHOKU_FL,")
                StrSQL.AppendLine(" DATA_FL,")
                StrSQL.AppendLine(" HIN_CD,")
                StrSQL.AppendLine(" HIN_RM,")
                If m_Joken.VoucherKind <> ReportKind.Product Then
                    StrSQL.AppendLine(" HIN_BNR_CD,")
                    StrSQL.AppendLine(" HIN_BNR_NM,")
                End If
                StrSQL.AppendLine(" TRK_YMD , ")
                StrSQL.AppendLine(" MNT_YMD , ")
                StrSQL.AppendLine(" INPMAN")
                StrSQL.AppendLine(" )")
                StrSQL.AppendLine(" SELECT DISTINCT")
                StrSQL.AppendLine(" '" & gstrTanmatu & "' AS TANID,")
                StrSQL.AppendLine(" '" & CompanyCode & "' AS KAISYA_CD,")
                StrSQL.AppendLine(" '" & gstrKaiRyk & "' AS KAISYA_RYK,")
                StrSQL.AppendLine(" '2' AS ZAICHOKU_FL,")
                ' The '5' marks these rows as coming from sales rather than the purchase ('1') or
                ' production ('A') extractors in this file.
                StrSQL.AppendLine(" '5' AS DATA_FL,")
                StrSQL.AppendLine(" D12.HIN_CD,")
                StrSQL.AppendLine(" IsNull(M52.HIN_RM, ' '),")
                If m_Joken.VoucherKind <> ReportKind.Product Then
                    StrSQL.AppendLine(" IsNull(HNB.HIN_BNR_CD, ' '),")
                    StrSQL.AppendLine(" IsNull(HNB.HIN_BNR_NM, ' '),")
                End If
                StrSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                StrSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                StrSQL.AppendLine(" '" & gstrInpMan & "' AS INPMAN ")
                StrSQL.AppendLine(" FROM D12_URI_BD AS D12")
                ' As with purchases, the WHERE tests on D11 and M52 columns drop any line whose
                ' header or product master is missing, despite the outer joins.
                StrSQL.AppendLine(" LEFT OUTER JOIN D11_URI_HD AS D11 ON")
                StrSQL.AppendLine(" D12.KAISYA_CD=D11.KAISYA_CD AND")
                StrSQL.AppendLine(" D12.DATA_NO=D11.DATA_NO")
                StrSQL.AppendLine(" LEFT OUTER JOIN M52_HIN AS M52 ON")
                StrSQL.AppendLine(" D12.KAISYA_CD=M52.KAISYA_CD AND")
                StrSQL.AppendLine(" D12.HIN_CD=M52.HIN_CD")
                If m_Joken.VoucherKind <> ReportKind.Product Then
                    StrSQL.AppendLine(" LEFT OUTER JOIN M51_HIN_BNR AS HNB ON")
                    StrSQL.AppendLine(" HNB.HIN_BNR_KBN = '" & m_Joken.ProductBannerNo & "' AND")
                    StrSQL.AppendLine(" HNB.HIN_BNR_CD = M52.HIN_BNR_CD" & m_Joken.ProductBannerNo & " AND")
                    StrSQL.AppendLine(" HNB.KAISYA_CD = M52.KAISYA_CD")
                End If
                StrSQL.AppendLine(" WHERE")
                StrSQL.AppendLine(" D11.KEIJO_FL=1 ")
                StrSQL.AppendLine(" AND D12.HIN_CD <>'ZEIKIN' ")
                StrSQL.AppendLine(" AND D12.HIN_CD <>'' AND")

                ' Pass 1 adds D12.SOUKO_CD = '' and so only counts sales lines without a warehouse
                ' for products flagged '1'.
                If i = 0 Then
                    StrSQL.AppendLine(" M52.ZAIKO_YOUHI = '" & 0 & "' AND ")
                Else
                    StrSQL.AppendLine(" M52.ZAIKO_YOUHI = '" & 1 & "' AND ")
                    StrSQL.AppendLine(" D12.SOUKO_CD = '' AND ")
                End If
                If m_Joken.ProductCodeFrom <> "" Then
                    StrSQL.AppendLine(" D12.HIN_CD >= '" & Replace(m_Joken.ProductCodeFrom, "'", "''") & "' AND")
                End If
                If m_Joken.ProductCodeTo <> "" Then
                    StrSQL.AppendLine(" D12.HIN_CD <= '" & Replace(m_Joken.ProductCodeTo, "'", "''") & "' AND")
                End If
                If m_Joken.ProductClass1 <> "" Then
                    StrSQL.AppendLine(" M52.HIN_KBN1 = '" & Replace(m_Joken.ProductClass1, "'", "''") & "' AND")
                End If
                If m_Joken.ProductClass2 <> "" Then
                    StrSQL.AppendLine(" M52.HIN_KBN2 = '" & Replace(m_Joken.ProductClass2, "'", "''") & "' AND")
                End If
                If m_Joken.ProductClass3 <> "" Then
                    StrSQL.AppendLine(" M52.HIN_KBN3 = '" & Replace(m_Joken.ProductClass3, "'", "''") & "' AND")
                End If
                If m_Joken.ProductClass4 <> "" Then
                    StrSQL.AppendLine(" M52.HIN_KBN4 = '" & Replace(m_Joken.ProductClass4, "'", "''") & "' AND")
                End If
                If m_Joken.ProductClass5 <> "" Then
                    StrSQL.AppendLine(" M52.HIN_KBN5 = '" & Replace(m_Joken.ProductClass5, "'", "''") & "' AND")
                End If
                ' The date window is taken from the sales header's voucher date, inclusive at both
                ' ends.
                StrSQL.AppendLine(" D11.DEN_YMD >= '" & Replace(m_Joken.KikanFr, "'", "''") & "'AND D11.DEN_YMD <= '" & Replace(m_Joken.KikanTo, "'", "''") & "' AND")
                ' Sales voucher type 590 is excluded here, while the purchase extractor excludes
                ' 190.
                StrSQL.AppendLine(" D12.DENKU_CD <> '590'  AND")
                StrSQL.AppendLine(" D12.KAISYA_CD = '" & CompanyCode & "'")

                '商品損益ワーク売上データの追加
                If gcnnMain.RunSql(StrSQL.ToString, 0) <> 0 Then
                    ' Any later pass is skipped on failure, and earlier inserts remain in the work
                    ' table.
                    PO_ErrMsg = "商品損益ワーク売上データの追加に失敗しました。"
                    Exit Try
                End If

            Next

            '正常終了
            FncInsert_WLZ21_SONEKI_2_Uri = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Try
        End Try
    End Function

    ''' <summary>
    '''   生産データ抽出処理(IN生産抽出用 [WLZ21_SONEKI_2])
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)  エラーメッセージ</param>
    ''' <returns>0:正常終了 1:異常終了</returns>
    ''' <remarks></remarks>
    Private Function FncInsert_WLZ21_SONEKI_2_Prd(ByRef PO_ErrMsg As String) As Integer

        ' Adds production products to the work table in four statements. The outer loop selects
        ' the stock flag as in the other extractors, and the inner loop switches between component
        ' lines and the finished product on the header.
        Dim StrSQL As New StringBuilder
        FncInsert_WLZ21_SONEKI_2_Prd = -255

        Try
            PO_ErrMsg = ""

            ' Statements run in the order (flag 0, components), (flag 0, finished), (flag 1,
            ' components), (flag 1, finished). A failure stops all later ones.
            For i As Integer = 0 To 1
                For x As Integer = 0 To 1
                    '初期化
                    StrSQL.Length = 0

                    StrSQL.AppendLine(" INSERT INTO")
                    StrSQL.AppendLine(" WLZ21_SONEKI_2")
                    StrSQL.AppendLine(" (")
                    StrSQL.AppendLine(" TANID,")
                    StrSQL.AppendLine(" KAISYA_CD,")
                    StrSQL.AppendLine(" KAISYA_RYK,")
                    StrSQL.AppendLine(" ZAICHOKU_FL,")
                    StrSQL.AppendLine(" DATA_FL,")
                    StrSQL.AppendLine(" HIN_CD,")
                    StrSQL.AppendLine(" HIN_RM,")
                    If m_Joken.VoucherKind <> ReportKind.Product Then
                        StrSQL.AppendLine(" HIN_BNR_CD, ")
                        StrSQL.AppendLine(" HIN_BNR_NM, ")
                    End If
                    StrSQL.AppendLine(" TRK_YMD , ")
                    StrSQL.AppendLine(" MNT_YMD , ")
                    StrSQL.AppendLine(" INPMAN")
                    StrSQL.AppendLine(" )")
                    StrSQL.AppendLine(" SELECT DISTINCT")
                    StrSQL.AppendLine(" '" & gstrTanmatu & "' AS TANID,")
                    StrSQL.AppendLine(" '" & CompanyCode & "' AS KAISYA_CD,")
                    StrSQL.AppendLine(" '" & gstrKaiRyk & "' AS KAISYA_RYK,")
                    StrSQL.AppendLine(" '2' AS ZAICHOKU_FL,")
                    StrSQL.AppendLine(" 'A' AS DATA_FL,")
                    ' x = 0 reads the component code from the D62 body. x = 1 reads the
                    ' finished-product code from the D61 header. Either value goes into HIN_CD, so
                    ' both kinds of item land in the same column with DATA_FL 'A'.
                    If x = 0 Then
                        StrSQL.AppendLine(" PRD.HIN_CD,")
                    Else
                        StrSQL.AppendLine(" PRD.KANSEIHIN_CD,")
                    End If
                    StrSQL.AppendLine("  IsNull(M52.HIN_RM, ' '),")
                    If m_Joken.VoucherKind <> ReportKind.Product Then
                        StrSQL.AppendLine(" IsNull(HNB.HIN_BNR_CD, ' '),")
                        StrSQL.AppendLine(" IsNull(HNB.HIN_BNR_NM, ' '),")
                    End If
                    StrSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    StrSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    StrSQL.AppendLine(" '" & gstrInpMan & "' AS INPMAN ")
                    ' The alias PRD names the body table for components and the header table for
                    ' finished products, so later PRD references switch source with x.
                    If x = 0 Then
                        StrSQL.AppendLine(" FROM D62_PRD_BD AS PRD")
                    Else
                        StrSQL.AppendLine(" FROM D61_PRD_HD AS PRD")
                    End If
                    '生産データ（部材）抽出
                    If x = 0 Then
                        ' Only component lines need the header joined, to read its state and start
                        ' date. For finished products the header is already PRD.
                        StrSQL.AppendLine(" LEFT JOIN D61_PRD_HD AS D61 ON")
                        StrSQL.AppendLine(" PRD.KAISYA_CD=D61.KAISYA_CD AND")
                        StrSQL.AppendLine(" PRD.DATA_NO=D61.DATA_NO")
                        StrSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON")
                        StrSQL.AppendLine(" PRD.KAISYA_CD=M52.KAISYA_CD AND")
                        StrSQL.AppendLine(" PRD.HIN_CD=M52.HIN_CD")
                    Else
                        StrSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON")
                        StrSQL.AppendLine(" PRD.KAISYA_CD=M52.KAISYA_CD AND")
                        StrSQL.AppendLine(" PRD.KANSEIHIN_CD=M52.HIN_CD")
                    End If
                    If m_Joken.VoucherKind <> ReportKind.Product Then
                        StrSQL.AppendLine(" LEFT OUTER JOIN M51_HIN_BNR AS HNB ON")
                        StrSQL.AppendLine(" HNB.HIN_BNR_KBN = '" & m_Joken.ProductBannerNo & "' AND")
                        StrSQL.AppendLine(" HNB.HIN_BNR_CD = M52.HIN_BNR_CD" & m_Joken.ProductBannerNo & " AND")
                        StrSQL.AppendLine(" HNB.KAISYA_CD = M52.KAISYA_CD")
                    End If
                    StrSQL.AppendLine(" WHERE")
                    ' Components count when the header state is anything but '0'. Finished
                    ' products count only when their own state is '2'.
                    If x = 0 Then
                        StrSQL.AppendLine(" D61.PRD_STATE <> '0' ")
                    Else
                        StrSQL.AppendLine(" PRD.PRD_STATE = '2' ")
                    End If

                    If x = 0 Then
                        StrSQL.AppendLine(" AND PRD.HIN_CD <>'' AND") '生産データ（部材）抽出
                    Else
                        StrSQL.AppendLine(" AND PRD.KANSEIHIN_CD <>'' AND") '生産データ（完成品）抽出
                    End If

                    ' In pass 1, PRD.SOUKO_CD is the body line's warehouse for components and the
                    ' header's warehouse for finished products.
                    If i = 0 Then
                        StrSQL.AppendLine(" M52.ZAIKO_YOUHI = '" & 0 & "' AND ")
                    Else
                        StrSQL.AppendLine(" M52.ZAIKO_YOUHI = '" & 1 & "' AND ")
                        StrSQL.AppendLine(" PRD.SOUKO_CD = '' AND ")
                    End If
                    ' The product-code range is applied to whichever column supplies HIN_CD in
                    ' this statement, so it filters component codes for x = 0 and finished-product
                    ' codes for x = 1.
                    If x = 0 Then
                        If m_Joken.ProductCodeFrom <> "" Then
                            StrSQL.AppendLine(" PRD.HIN_CD >= '" & Replace(m_Joken.ProductCodeFrom, "'", "''") & "' AND")
                        End If
                        If m_Joken.ProductCodeTo <> "" Then
                            StrSQL.AppendLine(" PRD.HIN_CD <= '" & Replace(m_Joken.ProductCodeTo, "'", "''") & "' AND")
                        End If
                    Else
                        If m_Joken.ProductCodeFrom <> "" Then
                            StrSQL.AppendLine(" PRD.KANSEIHIN_CD >= '" & Replace(m_Joken.ProductCodeFrom, "'", "''") & "' AND")
                        End If
                        If m_Joken.ProductCodeTo <> "" Then
                            StrSQL.AppendLine(" PRD.KANSEIHIN_CD <= '" & Replace(m_Joken.ProductCodeTo, "'", "''") & "' AND")
                        End If
                    End If
                    If m_Joken.ProductClass1 <> "" Then
                        StrSQL.AppendLine(" M52.HIN_KBN1 = '" & Replace(m_Joken.ProductClass1, "'", "''") & "' AND")
                    End If
                    If m_Joken.ProductClass2 <> "" Then
                        StrSQL.AppendLine(" M52.HIN_KBN2 = '" & Replace(m_Joken.ProductClass2, "'", "''") & "' AND")
                    End If
                    If m_Joken.ProductClass3 <> "" Then
                        StrSQL.AppendLine(" M52.HIN_KBN3 = '" & Replace(m_Joken.ProductClass3, "'", "''") & "' AND")
                    End If
                    If m_Joken.ProductClass4 <> "" Then
                        StrSQL.AppendLine(" M52.HIN_KBN4 = '" & Replace(m_Joken.ProductClass4, "'", "''") & "' AND")
                    End If
                    If m_Joken.ProductClass5 <> "" Then
                        StrSQL.AppendLine(" M52.HIN_KBN5 = '" & Replace(m_Joken.ProductClass5, "'", "''") & "' AND")
                    End If

                    ' The period tests a different date per kind: the header start date for
                    ' components and the header end date for finished products, both inclusive.
                    If x = 0 Then
                        '生産データ（部材）抽出 [START_YMDで期間チェックを行う]
                        StrSQL.AppendLine(" D61.START_YMD >= '" & Replace(m_Joken.KikanFr, "'", "''") & "'AND D61.START_YMD <= '" & Replace(m_Joken.KikanTo, "'", "''") & "' AND")
                        StrSQL.AppendLine(" PRD.KAISYA_CD = '" & CompanyCode & "'")
                    Else
                        '生産データ（完成品）抽出
                        StrSQL.AppendLine(" PRD.END_YMD >= '" & Replace(m_Joken.KikanFr, "'", "''") & "'AND PRD.END_YMD <= '" & Replace(m_Joken.KikanTo, "'", "''") & "' AND")
                        StrSQL.AppendLine(" PRD.KAISYA_CD = '" & CompanyCode & "'")
                    End If

                    '商品損益ワーク生産データの追加
                    If gcnnMain.RunSql(StrSQL.ToString, 0) <> 0 Then
                        ' The message names which kind of production data failed, taken from the
                        ' inner loop value at the moment of failure.
                        If x = 0 Then
                            PO_ErrMsg = "商品損益ワーク生産データ（部材）の追加に失敗しました。"
                        Else
                            PO_ErrMsg = "商品損益ワーク生産データ（完成品）の追加に失敗しました。"
                        End If
                        Exit Try
                    End If
                Next
            Next

            '正常終了
            FncInsert_WLZ21_SONEKI_2_Prd = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Try
        End Try
    End Function


    '2013.11.25 商品損益ワークデータ件数追加のため Start
    ''' <summary>
    '''   商品分類名更新処理(商品分類名更新用 [WLZ21_SONEKI_2])
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)  エラーメッセージ</param>
    ''' <returns>0:正常終了 1:異常終了</returns>
    ''' <remarks></remarks>
    Private Function FncUpdate_WLZ21_SONEKI_2_Hin_Bnr_Nm(ByRef PO_ErrMsg As String) As Integer

        ' Rewrites HIN_BNR_NM on every work row of this terminal from the classification master,
        ' using the code already stored on the row. It has an effect only on rows inserted
        ' beforehand.
        Dim StrSQL As New StringBuilder
        FncUpdate_WLZ21_SONEKI_2_Hin_Bnr_Nm = -255

        Try
            PO_ErrMsg = ""

            '初期化
            StrSQL.Length = 0

            StrSQL.AppendLine(" UPDATE WLZ21_SONEKI_2")
            StrSQL.AppendLine(" SET")
            ' A code with no master match becomes an empty string here, whereas the extractors
            ' store a single space for the same case.
            StrSQL.AppendLine(" HIN_BNR_NM = ISNULL(M51.HIN_BNR_NM,'')")
            StrSQL.AppendLine(" FROM")
            StrSQL.AppendLine(" WLZ21_SONEKI_2 AS WLZ21")
            StrSQL.AppendLine(" LEFT OUTER JOIN M51_HIN_BNR AS M51")
            StrSQL.AppendLine(" ON (WLZ21.KAISYA_CD = M51.KAISYA_CD AND")
            ' ProductBannerNo chooses the classification kind and must be the same one used when
            ' the codes were inserted, or the names will not match the codes.
            StrSQL.AppendLine(" M51.HIN_BNR_KBN = '" & m_Joken.ProductBannerNo & "' AND")
            StrSQL.AppendLine(" M51.HIN_BNR_CD =WLZ21.HIN_BNR_CD)")
            StrSQL.AppendLine(" WHERE")
            ' Only the terminal is tested, so rows of any company stored under this terminal are
            ' updated.
            StrSQL.AppendLine(" WLZ21.TANID = '" & gstrTanmatu & "'")

            '商品損益ワーク商品分類名の更新
            If gcnnMain.RunSql(StrSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "商品損益ワーク商品分類名の更新に失敗しました。"
                Exit Try
            End If

            '正常終了
            FncUpdate_WLZ21_SONEKI_2_Hin_Bnr_Nm = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Try
        End Try
    End Function
    '2013.11.25 End

#End Region

#Region " 期末棚残高 "

    ''' <summary>
    '''   前月残高数量計算用対象データ抽出処理(在庫棚残高数量計算姫用 [WLZ21_SONEKI])
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)  エラーメッセージ</param>
    ''' <returns>0:正常終了 1:異常終了</returns>
    ''' <remarks></remarks>
    Private Function FncUpdate_WLZ21_SONEKI_ZenRui_Sur(ByRef PO_ErrMsg As String) As Integer

        ' Sets ZEN_ZAN_SUR_KEI on this terminal's WLZ21_SONEKI rows to the sum of stock-ledger
        ' quantities for the same company, product and warehouse, within a date window that starts
        ' after the row's own ST_KAZN_YMD.
        Dim StrSQL As New StringBuilder
        FncUpdate_WLZ21_SONEKI_ZenRui_Sur = -255

        Try
            PO_ErrMsg = ""

            '初期化
            StrSQL.Length = 0


            '前月残高数量計算用対象データを更新
            StrSQL.AppendLine(" UPDATE WLZ21_SONEKI")
            StrSQL.AppendLine(" SET")
            ' The value comes from a correlated subquery evaluated once per target row.
            StrSQL.AppendLine(" ZEN_ZAN_SUR_KEI")

            ' ISNULL turns no matching movements into 0. For example, movements of +5 and -2 in
            ' the window give 3, and none gives 0 rather than NULL.
            StrSQL.AppendLine(" =ISNULL((")
            StrSQL.AppendLine(" SELECT")
            StrSQL.AppendLine(" SUM (R31.SUR) AS SUR")
            StrSQL.AppendLine(" FROM")
            StrSQL.AppendLine(" R31_SOUKO_HIN AS R31")


            '' 二つフィールドがある
            '' 1　伝票日付
            '' 2　状態日付

            StrSQL.AppendLine(" WHERE")
            ' The subquery ties each ledger row to the outer work row by company, product and
            ' warehouse, and also requires the company to be the current one.
            StrSQL.AppendLine(" WLZ21_SONEKI.TANID = '" & gstrTanmatu & "' AND")
            StrSQL.AppendLine(" R31.KAISYA_CD ='" & CompanyCode & "' AND")
            StrSQL.AppendLine(" R31.KAISYA_CD = WLZ21_SONEKI.KAISYA_CD AND")
            StrSQL.AppendLine(" R31.HIN_CD = WLZ21_SONEKI.HIN_CD AND")
            StrSQL.AppendLine(" R31.SOUKO_CD = WLZ21_SONEKI.SOUKO_CD AND ")
            ' 状態日の場合 状態日
            If gunyZAIKO_KJN = genmZaikoKjn.HaitYmd Then
                ' The lower bound is exclusive and specific to each row, and the upper bound
                ' KikanFrZen is inclusive, so a movement dated exactly on ST_KAZN_YMD is not
                ' added.
                StrSQL.AppendLine(" R31.INOUT_YMD > WLZ21_SONEKI.ST_KAZN_YMD AND")
                StrSQL.AppendLine(" R31.INOUT_YMD <= '" & Replace(m_Joken.KikanFrZen, "'", "''") & "'")
            Else
                StrSQL.AppendLine(" R31.DEN_YMD > WLZ21_SONEKI.ST_KAZN_YMD AND")
                StrSQL.AppendLine(" R31.DEN_YMD <= '" & Replace(m_Joken.KikanFrZen, "'", "''") & "'")
            End If
            ' With company, product and warehouse pinned by the correlation, the grouping yields
            ' at most one row, so the subquery stays scalar.
            StrSQL.AppendLine(" GROUP BY R31.KAISYA_CD,R31.HIN_CD),0)")
            ' The outer filter limits the update to this terminal and company, leaving other rows
            ' in the table unchanged.
            StrSQL.AppendLine(" WHERE WLZ21_SONEKI.TANID = '" & gstrTanmatu & "' AND WLZ21_SONEKI.KAISYA_CD = '" & CompanyCode & "'")

            '前月残高数量計算用対象データを更新
            If gcnnMain.RunSql(StrSQL.ToString, 0) <> 0 Then
                ' On failure no rows are reported as updated, and the return value stays -255.
                PO_ErrMsg = "商品損益ワーク残高数量(計算用)の更新に失敗しました。"
                Exit Try
            End If

            '正常終了
            FncUpdate_WLZ21_SONEKI_ZenRui_Sur = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Try
        End Try
    End Function

#End Region

End Module
