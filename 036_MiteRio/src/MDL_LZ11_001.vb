' Builds an inventory balance list for one terminal in two phases. FncMakeWkTbl_1 clears the work
' table WLZ11_ZAIKO_1 for the rows tagged with gstrTanmatu and refills it through a fixed chain of
' SQL INSERT and UPDATE steps, which derive last-purchase data, stock prices, opening, period and
' closing quantities and closing amounts. The GetData_* functions then read that table back into a
' DataSet as one DataTable per group, using SELECT text assembled by SubMakeSql_ReadWk1. All
' filters and layout choices come from the shared m_Joken conditions, which must be set before
' either phase, and progress and cancellation go through m_frmSyori. Every Integer function here
' returns 0 on success and -255 otherwise, with the reason in PO_ErrMsg.
Imports System.Text
Imports System.Windows.Forms
Imports System.Threading.Thread
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors.Labels
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports VBReport8
Imports VBReport8.CellReport
Imports System.Drawing.Color


Module MDL_LZ11_001
    ''' <summary>
    ''' Holds one run's selection conditions. Fields left as empty strings mean no filter: each SQL
    ''' builder appends a clause only for a non-empty value. The date fields are compared as text
    ''' against columns such as DEN_YMD, so they must use the same fixed-width format as those
    ''' columns.
    ''' </summary>
    Public Structure Joken
        Dim Tyohyo As TyohyoSyu
        Dim HinJun As HinNarabi
        Dim KikanFr As String
        Dim KikanTo As String
        Dim HinCdFr As String
        Dim HinCdTo As String
        ''' <summary>
        ''' Indexed by classification number. FncMakeWk1_All reads slots 1 to 6 as filters on
        ''' HIN_BNR_CD1 to HIN_BNR_CD6, and GetData_BnrHin reads the slot given by PI_HinBnrNo.
        ''' Until Initialize sizes it, the array is Nothing, so indexing it throws.
        ''' </summary>
        Dim BnrCd() As String
        Dim SokJigyouCd As String
        Dim SoukoCd As String
        Dim HinKbn1 As String
        Dim HinKbn2 As String
        Dim HinKbn3 As String
        Dim HinKbn4 As String
        Dim HinKbn5 As String
        ''' <summary>
        ''' Kept as text and converted with CInt in FncMakeWk1_ChangeHinCdNm, where it gives the
        ''' number of leading code characters to match. It must therefore hold an integer string
        ''' when that function runs.
        ''' </summary>
        Dim Keta As String
        Dim LastSirYmd As String
        Dim LastUriYmd As String
        ''' <summary>
        ''' Chooses the balance test added by SubMakeSql_ReadWk1. WareOnly keeps rows whose closing
        ''' quantity is below SAITEI_ZAI, KoeOnly keeps rows above SAIDAI_ZAI, and NoCheck adds no
        ''' test.
        ''' </summary>
        Dim Zaiko As ZaikoJotai
        ''' <summary>
        ''' Each True flag adds one NOT(...) or &lt;&gt; 0 predicate to the read SQL. The predicates
        ''' are joined with AND, so turning on several removes every row that any one of them
        ''' excludes.
        ''' </summary>
        Dim Jogai_Hassei0 As Boolean
        Dim Jogai_StartZan0 As Boolean
        Dim Jogai_EndZan0 As Boolean
        Dim Jogai_All0 As Boolean
        '----------------------------------------------------------------------------------------------
        ' 機能      : 条件を初期化する関数
        '           : 
        ' 返り値    : なし
        ' 機能説明  : 
        ' 備考      :
        '----------------------------------------------------------------------------------------------
        ' 《履歴》
        '           : 
        '----------------------------------------------------------------------------------------------
        Public Sub Initialize()
            ' Resets the conditions to the product-only layout sorted by code, with no filters, no
            ' balance check and no exclusions. It must run before FncMakeWk1_All or GetData_BnrHin
            ' index BnrCd.
            Me.Tyohyo = TyohyoSyu.Hin
            Me.HinJun = HinNarabi.Cd
            Me.KikanFr = ""
            Me.KikanTo = ""
            Me.HinCdFr = ""
            Me.HinCdTo = ""
            ' ReDim gives a fresh array with seven slots (0 to 6) and drops any earlier codes.
            ' Each slot is then set to an empty string, which every builder treats as no filter.
            ReDim Me.BnrCd(6)
            Dim i As Integer
            For i = 0 To 6
                Me.BnrCd(i) = ""
            Next
            Me.SokJigyouCd = ""
            Me.SoukoCd = ""
            Me.HinKbn1 = ""
            Me.HinKbn2 = ""
            Me.HinKbn3 = ""
            Me.HinKbn4 = ""
            Me.HinKbn5 = ""
            Me.Keta = ""
            Me.LastSirYmd = ""
            Me.LastUriYmd = ""
            Me.Zaiko = ZaikoJotai.NoCheck
            Me.Jogai_Hassei0 = False
            Me.Jogai_StartZan0 = False
            Me.Jogai_EndZan0 = False
            Me.Jogai_All0 = False
        End Sub
    End Structure
    ''' <summary>
    ''' Report layout. It decides which work-table columns become GROUP_CD and GROUP_NM, and which
    ''' GetData_* function fits. Hin has no grouping. SoukoHin groups by warehouse. HinSouko groups
    ''' by product and lists warehouses as detail lines. Bnr1Hin to Bnr6Hin group by product
    ''' classification 1 to 6.
    ''' </summary>
    Public Enum TyohyoSyu
        Hin
        SoukoHin
        HinSouko
        Bnr1Hin
        Bnr2Hin
        Bnr3Hin
        Bnr4Hin
        Bnr5Hin
        Bnr6Hin
    End Enum
    Public Enum HidukeSentaku As Integer
        DenYmd = 0
        HaitYme
    End Enum
    ''' <summary>
    ''' With Cd, rows are keyed and sorted by HIN_CD. With Km, HIN_KM is put in the HIN_CD slot of
    ''' every select, and HIN_KM is used in every group and join of the read SQL.
    ''' </summary>
    Public Enum HinNarabi As Integer
        Cd = 0
        Km
    End Enum
    Public Enum ZaikoJotai
        WareOnly
        KoeOnly
        NoCheck
    End Enum
    Public m_JokenSql As New StringBuilder
    '----------------------------------------------------------------------------------------------
    ' 機能      : 指示書データテーブルを取得する関数（倉庫別商品コード順）
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Public Function GetData_SoukoHin( _
                    ByRef PO_ds As DataSet, _
                    ByRef PO_ErrMsg As String _
                      ) As Integer

        ' Produces one DataTable per warehouse code found in the terminal's work rows. Each table
        ' holds that warehouse's product rows followed by its group-total row, and the
        ' company-total row is appended to the last table. Empty tables are removed, so PO_ds may
        ' end with none. m_Joken.Tyohyo must be SoukoHin, because SubMakeSql_ReadWk1 picks its
        ' columns from Tyohyo, and FncMakeWkTbl_1 must have filled the work table first.
        Dim strSQL As New StringBuilder
        Dim dsTemp As DataSet = Nothing

        ' Stays -255 on every early exit, including cancellation and caught exceptions. Only the
        ' last statement of the Try sets 0.
        GetData_SoukoHin = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            '-- 倉庫コード順にする --'
            strSQL.Length = 0
            ' DISTINCT over this terminal's rows gives the list of groups to loop over. Because of
            ' ORDER BY, tables are added to PO_ds in warehouse-code order.
            strSQL.AppendLine("SELECT DISTINCT SOUKO_CD FROM WLZ11_ZAIKO_1 WHERE ")
            strSQL.AppendLine(" TANID = '" & gstrTanmatu & "' ")
            strSQL.AppendLine("ORDER BY SOUKO_CD ")

            dsTemp = New DataSet
            If gcnnMain.ExecuteAdapter(strSQL.ToString, dsTemp, "") < 0 Then
                PO_ErrMsg = "倉庫の読み込みに失敗しました（倉庫別商品コード順）"
                Exit Function
            End If

            ' One bar step per warehouse; CountUp(1) in the loop advances it once per pass.
            m_frmSyori.SetBarValue(dsTemp.Tables(0).Rows.Count, 0, 0)

            For i As Integer = 0 To dsTemp.Tables(0).Rows.Count - 1
                Dim strgroup_cd As String
                strgroup_cd = dsTemp.Tables(0).Rows(i).Item("SOUKO_CD").ToString().Trim()
                ' An empty warehouse code is replaced by a full-width space before it is used in
                ' the WHERE clause and as the DataTable name. The same string is then used to look
                ' the table up in PO_ds.
                If strgroup_cd = "" Then strgroup_cd = "　"

                '-- データ取得 --'
                strSQL.Length = 0
                ' Detail rows and the group-total row are combined by UNION inside a derived
                ' table, so a single ORDER BY can place them. Detail rows carry SORT_KEY2 0 and
                ' the total carries 1, so within a GROUP_CD the total follows its products. For
                ' example, products A and B of warehouse 01 come first, then the 01 total.
                strSQL.AppendLine("SELECT * FROM ((")
                strSQL.AppendLine(SubMakeSql_ReadWk1("", strgroup_cd))
                strSQL.AppendLine(") UNION (")
                strSQL.AppendLine(SubMakeSql_ReadWk1("グループ計", strgroup_cd))
                strSQL.AppendLine(")) AS A2 ")
                strSQL.AppendLine(" ORDER BY SORT_KEY1, GROUP_CD, SORT_KEY2, HIN_CD")

                ' The result is filled into a table named after the group code. A negative return
                ' from ExecuteAdapter is treated as failure.
                If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, strgroup_cd) < 0 Then
                    PO_ErrMsg = "商品在庫一覧データの読み込みに失敗しました（倉庫別商品コード順）"
                    Exit Function
                End If
                ' A group whose rows were all removed by the read filters leaves an empty table.
                ' It is dropped so PO_ds holds only groups with data.
                If PO_ds.Tables(strgroup_cd).Rows.Count = 0 Then
                    PO_ds.Tables.Remove(strgroup_cd)
                End If

                '-- 画面更新 --'
                m_frmSyori.CountUp(1)
                ' DoEvents lets the progress form repaint and process a cancel click before
                ' CancelClicked is read.
                Application.DoEvents()

                '-- クリックされていたら中断する --'
                If m_frmSyori.CancelClicked Then
                    ' On cancel, tables already added stay in PO_ds, and the function still
                    ' returns -255.
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If
            Next

            ' Disposed here and set to Nothing so the Finally block does not dispose it a second
            ' time.
            dsTemp.Dispose() : dsTemp = Nothing

            '-- 会社計を最後に追加する --'
            If PO_ds.Tables.Count > 0 Then
                strSQL.Length = 0
                strSQL.AppendLine(SubMakeSql_ReadWk1("会社計", ""))
                If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "会社計") < 0 Then
                    PO_ErrMsg = "商品在庫一覧データの読み込みに失敗しました（倉庫別商品コード順　会社計）"
                    Exit Function
                End If
                ' The company-total table was just added last, so Count - 2 is the last group
                ' table. Its one aggregated row is copied to the end of that table, and the
                ' temporary table is removed. Example: tables 01, 02 and 会社計 give Count 3, so the
                ' row goes to index 1, warehouse 02.
                PO_ds.Tables(PO_ds.Tables.Count - 2).ImportRow(PO_ds.Tables("会社計").Rows(0))
                PO_ds.Tables.Remove("会社計")
            End If

            GetData_SoukoHin = 0

        Catch ex As Exception
            ' Frame 0 is the current method, so the message names the module type and method where
            ' the exception was caught.
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        Finally
            ' Runs after an early Exit Function or an exception. An error while disposing is
            ' swallowed so it cannot replace the message already in PO_ErrMsg.
            If dsTemp IsNot Nothing Then
                Try
                    dsTemp.Dispose() : dsTemp = Nothing
                Catch ex As Exception
                End Try
            End If
        End Try
    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 指示書データテーブルを取得する関数（商品別倉庫コード順）
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Public Function GetData_HinSouko( _
                    ByRef PO_ds As DataSet, _
                    ByRef PO_ErrMsg As String _
                      ) As Integer

        ' Same flow as GetData_SoukoHin, but grouped by product: one table per HIN_CD. The detail
        ' rows of each table are that product's warehouses, because SubMakeSql_ReadWk1 puts
        ' SOUKO_CD in the HIN_CD slot for HinSouko. m_Joken.Tyohyo must be HinSouko.
        Dim strSQL As New StringBuilder
        Dim dsTemp As DataSet = Nothing

        GetData_HinSouko = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            '-- 商品コード順にする --'
            strSQL.Length = 0
            ' The distinct product codes of the terminal's rows drive the loop, producing one
            ' table per code in code order.
            strSQL.AppendLine("SELECT DISTINCT HIN_CD FROM WLZ11_ZAIKO_1 WHERE ")
            strSQL.AppendLine(" TANID = '" & gstrTanmatu & "' ")
            strSQL.AppendLine("ORDER BY HIN_CD ")

            dsTemp = New DataSet
            If gcnnMain.ExecuteAdapter(strSQL.ToString, dsTemp, "") < 0 Then
                PO_ErrMsg = "商品の読み込みに失敗しました（商品別倉庫コード順）"
                Exit Function
            End If

            m_frmSyori.SetBarValue(dsTemp.Tables(0).Rows.Count, 0, 0)

            For i As Integer = 0 To dsTemp.Tables(0).Rows.Count - 1
                Dim strgroup_cd As String
                strgroup_cd = dsTemp.Tables(0).Rows(i).Item("HIN_CD").ToString().Trim()
                ' Same full-width-space substitution as the warehouse loop, used for both the
                ' filter and the table name.
                If strgroup_cd = "" Then strgroup_cd = "　"

                '-- データ取得 --'
                strSQL.Length = 0
                strSQL.AppendLine("SELECT * FROM ((")
                strSQL.AppendLine(SubMakeSql_ReadWk1("", strgroup_cd))
                strSQL.AppendLine(") UNION (")
                strSQL.AppendLine(SubMakeSql_ReadWk1("グループ計", strgroup_cd))
                strSQL.AppendLine(")) AS A2 ")
                strSQL.AppendLine(" ORDER BY SORT_KEY1, GROUP_CD, SORT_KEY2, HIN_CD")

                If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, strgroup_cd) < 0 Then
                    PO_ErrMsg = "商品在庫一覧データの読み込みに失敗しました（商品別倉庫コード順）"
                    Exit Function
                End If
                ' A product whose rows are all filtered out by the read SQL leaves an empty table,
                ' which is removed here.
                If PO_ds.Tables(strgroup_cd).Rows.Count = 0 Then
                    PO_ds.Tables.Remove(strgroup_cd)
                End If

                '-- 画面更新 --'
                m_frmSyori.CountUp(1)
                Application.DoEvents()

                '-- クリックされていたら中断する --'
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If
            Next

            '-- 会社計を最後に追加する --'
            If PO_ds.Tables.Count > 0 Then
                strSQL.Length = 0
                strSQL.AppendLine(SubMakeSql_ReadWk1("会社計", ""))
                If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "会社計") < 0 Then
                    PO_ErrMsg = "商品在庫一覧データの読み込みに失敗しました（商品別倉庫コード順　会社計）"
                    Exit Function
                End If
                ' As in the warehouse version, the company-total row ends up as the last row of
                ' the last product's table.
                PO_ds.Tables(PO_ds.Tables.Count - 2).ImportRow(PO_ds.Tables("会社計").Rows(0))
                PO_ds.Tables.Remove("会社計")
            End If

            GetData_HinSouko = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        Finally
            If dsTemp IsNot Nothing Then
                Try
                    dsTemp.Dispose() : dsTemp = Nothing
                Catch ex As Exception
                End Try
            End If
        End Try
    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 指示書データテーブルを取得する関数（商品コード順）
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Public Function GetData_Hin( _
                    ByRef PO_ds As DataSet, _
                    ByRef PO_ErrMsg As String _
                      ) As Integer

        ' Reads all product rows of the terminal into a single table without group totals, for
        ' m_Joken.Tyohyo = Hin. It then appends the company-total row to that table. There is no
        ' loop, so no progress step or cancel check happens here.
        Dim strSQL As New StringBuilder

        GetData_Hin = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            '-- データ取得 --'
            strSQL.Length = 0
            strSQL.AppendLine(SubMakeSql_ReadWk1("", ""))
            strSQL.AppendLine(" ORDER BY SORT_KEY1, GROUP_CD, SORT_KEY2, HIN_CD")

            ' The table name passed is empty and the result is then addressed as Tables(0). PO_ds
            ' is therefore expected to arrive holding no other table.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "商品在庫一覧データの読み込みに失敗しました（商品コード順）"
                Exit Function
            End If
            ' An empty result is removed, leaving Tables.Count at 0, so the company-total read
            ' below is skipped.
            If PO_ds.Tables(0).Rows.Count = 0 Then
                PO_ds.Tables.RemoveAt(0)
            End If

            '-- 会社計を最後に追加する --'
            If PO_ds.Tables.Count > 0 Then
                strSQL.Length = 0
                strSQL.AppendLine(SubMakeSql_ReadWk1("会社計", ""))
                If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "会社計") < 0 Then
                    PO_ErrMsg = "商品在庫一覧データの読み込みに失敗しました（商品コード順　会社計）"
                    Exit Function
                End If
                ' With the detail table at index 0 and 会社計 at index 1, Count - 2 is 0. The total
                ' row is therefore appended to the detail table.
                PO_ds.Tables(PO_ds.Tables.Count - 2).ImportRow(PO_ds.Tables("会社計").Rows(0))
                PO_ds.Tables.Remove("会社計")
            End If

            GetData_Hin = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try
    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 指示書データテーブルを取得する関数（商品分類別商品コード順）
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Public Function GetData_BnrHin( _
                    ByVal PI_HinBnrNo As Integer, _
                    ByRef PO_ds As DataSet, _
                    ByRef PO_ErrMsg As String _
                      ) As Integer

        ' Like GetData_SoukoHin, but grouped by product classification PI_HinBnrNo (1 to 6). The
        ' group list comes from the classification master M51_HIN_BNR for the company, narrowed to
        ' the single code in m_Joken.BnrCd(PI_HinBnrNo) when one is set. m_Joken.Tyohyo must be
        ' the matching BnrNHin value, since SubMakeSql_ReadWk1 takes its column names from Tyohyo,
        ' not from PI_HinBnrNo.
        Dim strSQL As New StringBuilder
        Dim dsTemp As DataSet = Nothing

        GetData_BnrHin = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            '-- 商品分類コード順にする --'
            Dim strHinBnrCdName As String = "HIN_BNR_CD" & PI_HinBnrNo
            strSQL.Length = 0
            ' HIN_BNR_CD is aliased to a numbered name, so the loop reads the column under the
            ' same computed name. For example, PI_HinBnrNo 3 gives HIN_BNR_CD3.
            strSQL.AppendLine("SELECT HIN_BNR_CD AS " & strHinBnrCdName & " FROM M51_HIN_BNR WHERE ")
            ' HIN_BNR_KBN is compared unquoted, as a number. Each optional clause ends with AND so
            ' the KAISYA_CD clause can close the WHERE.
            strSQL.AppendLine(" HIN_BNR_KBN = " & PI_HinBnrNo & " AND ")
            If m_Joken.BnrCd(PI_HinBnrNo) <> "" Then
                strSQL.AppendLine(" HIN_BNR_CD = '" & Com06_ForSql(m_Joken.BnrCd(PI_HinBnrNo), False) & "' AND ")
            End If
            strSQL.Append(" KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.Append("ORDER BY HIN_BNR_CD ")

            dsTemp = New DataSet
            If gcnnMain.ExecuteAdapter(strSQL.ToString, dsTemp, "") < 0 Then
                PO_ErrMsg = "商品分類の読み込みに失敗しました（分類 " & PI_HinBnrNo & " 別商品コード順）"
                Exit Function
            End If

            m_frmSyori.SetBarValue(dsTemp.Tables(0).Rows.Count, 0, 0)

            ' Starting at -1 adds one extra pass with an empty classification code, ahead of the
            ' master codes. That pass reads work rows whose code is blank: FncMakeWk1_All stores '
            ' ' for a missing code, and SQL Server ignores trailing spaces when comparing it with
            ' ''. The pass runs even when a single code filter is set.
            For i As Integer = -1 To dsTemp.Tables(0).Rows.Count - 1
                Dim strgroup_cd As String
                '-- 集計関連-2008/08/19 --------------------------------------------------
                If i = -1 Then
                    strgroup_cd = ""
                Else
                    strgroup_cd = dsTemp.Tables(0).Rows(i).Item(strHinBnrCdName).ToString().Trim()
                End If
                '-- 集計関連-2008/08/19 --------------------------------------------------

                '-- データ取得 --'
                strSQL.Length = 0
                strSQL.Append("SELECT * FROM ((")
                strSQL.Append(SubMakeSql_ReadWk1("", strgroup_cd))
                strSQL.Append(") UNION (")
                strSQL.Append(SubMakeSql_ReadWk1("グループ計", strgroup_cd))
                strSQL.Append(")) AS A2 ")
                strSQL.Append(" ORDER BY SORT_KEY1, GROUP_CD, SORT_KEY2, HIN_CD")

                ' Unlike the other two loops, the full-width space is substituted only after the
                ' SQL has been built. The WHERE clause therefore still filters on the empty code,
                ' and only the table name changes.
                If strgroup_cd = "" Then strgroup_cd = "　"

                If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, strgroup_cd) < 0 Then
                    PO_ErrMsg = "商品在庫一覧データの読み込みに失敗しました（分類 " & PI_HinBnrNo & " 別商品コード順）"
                    Exit Function
                End If
                If PO_ds.Tables(strgroup_cd).Rows.Count = 0 Then
                    PO_ds.Tables.Remove(strgroup_cd)
                End If

                '-- 画面更新 --'
                m_frmSyori.CountUp(1)
                Application.DoEvents()

                '-- クリックされていたら中断する --'
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If
            Next

            ' Disposed and set to Nothing here so the Finally block skips it.
            dsTemp.Dispose() : dsTemp = Nothing

            '-- 会社計を最後に追加する --'
            If PO_ds.Tables.Count > 0 Then
                strSQL.Length = 0
                strSQL.Append(SubMakeSql_ReadWk1("会社計", ""))
                If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "会社計") < 0 Then
                    PO_ErrMsg = "商品在庫一覧データの読み込みに失敗しました（分類１別商品コード順　会社計）"
                    Exit Function
                End If
                ' The company-total row goes to the end of the last classification table, which is
                ' the table just before the temporary 会社計 table.
                PO_ds.Tables(PO_ds.Tables.Count - 2).ImportRow(PO_ds.Tables("会社計").Rows(0))
                PO_ds.Tables.Remove("会社計")
            End If

            GetData_BnrHin = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        Finally
            If dsTemp IsNot Nothing Then
                Try
                    dsTemp.Dispose() : dsTemp = Nothing
                Catch ex As Exception
                End Try
            End If
        End Try
    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫残高（Work1）読込SQLの文字列を返す関数
    '           :  1.在庫残高一覧表_軽量(グループ見出し)
    ' 返り値    : 1.Work1読込SQL
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Public Function SubMakeSql_ReadWk1(ByVal PI_DataType As String, ByVal PI_GroupCd As String) As String

        ' Returns one SELECT over the terminal's work rows, shaped by PI_DataType and m_Joken. An
        ' empty type yields one row per detail line. "グループ計" sums the group PI_GroupCd into one
        ' row. "会社計" sums every filtered row into one row, with no group filter. The query nests
        ' three levels: an inner aggregation of WLZ11_ZAIKO_1, optionally joined to per-product
        ' prices ZAI, named A1; the outer column list; and the WHERE filters applied to A1.
        Dim strSQL As New StringBuilder

        '-- 取得 --'
        '-- SQL作成 --'
        strSQL.Length = 0
        strSQL.AppendLine("SELECT ")

        '-- 会社計/グループ別の部分 --'
        If PI_DataType = "会社計" Or PI_DataType = "グループ計" Then
            '-- 会社計/グループ計 のとき --'

            If PI_DataType = "会社計" Then
                '-- 会社計 のとき --'
                strSQL.AppendLine(" 10 AS SORT_KEY1, ")
                ' The company total gets sort keys 10/10 and an empty group code, so in any
                ' combined ordering it would follow every detail row (0/0) and group total (0/1).
                ' The GetData_* functions read it on its own and move its row into the last table
                ' instead.
                strSQL.AppendLine(" 10 AS SORT_KEY2, ")
                strSQL.AppendLine(" '' AS HIN_CD_HIHYOJI, ")
                strSQL.AppendLine(" '' AS GROUP_CD, '' AS GROUP_NM,")
            Else
                '-- グループ計 のとき --'
                strSQL.AppendLine(" 0 AS SORT_KEY1, ")
                ' Group totals keep SORT_KEY1 0 like the detail rows and take SORT_KEY2 1. Under
                ' ORDER BY SORT_KEY1, GROUP_CD, SORT_KEY2, HIN_CD they therefore follow the
                ' group's products.
                strSQL.AppendLine(" 1 AS SORT_KEY2, ")
                strSQL.AppendLine(" '' AS HIN_CD_HIHYOJI, ")
                ' GROUP_CD and GROUP_NM must name the same columns as the GROUP BY appended at the
                ' end for グループ計. Otherwise the outer SELECT would refer to ungrouped columns. For
                ' SoukoHin, HinSouko and the Bnr layouts, the total shape fills the same column
                ' positions as the detail shape, which the UNION in GetData_* needs.
                Select Case m_Joken.Tyohyo
                    Case TyohyoSyu.Hin
                        strSQL.AppendLine(" '' AS GROUP_CD, '' AS GROUP_NM,")
                    Case TyohyoSyu.SoukoHin
                        strSQL.AppendLine(" SOUKO_CD AS GROUP_CD, SOUKO_RM AS GROUP_NM,")
                    Case TyohyoSyu.HinSouko
                        strSQL.AppendLine(" HIN_CD AS GROUP_CD, HIN_NM AS GROUP_NM,")
                    Case TyohyoSyu.Bnr1Hin
                        strSQL.AppendLine(" HIN_BNR_CD1 AS GROUP_CD, HIN_BNR_NM1 AS GROUP_NM,")
                    Case TyohyoSyu.Bnr2Hin
                        strSQL.AppendLine(" HIN_BNR_CD2 AS GROUP_CD, HIN_BNR_NM2 AS GROUP_NM,")
                    Case TyohyoSyu.Bnr3Hin
                        strSQL.AppendLine(" HIN_BNR_CD3 AS GROUP_CD, HIN_BNR_NM3 AS GROUP_NM,")
                    Case TyohyoSyu.Bnr4Hin
                        strSQL.AppendLine(" HIN_BNR_CD4 AS GROUP_CD, HIN_BNR_NM4 AS GROUP_NM,")
                    Case TyohyoSyu.Bnr5Hin
                        strSQL.AppendLine(" HIN_BNR_CD5 AS GROUP_CD, HIN_BNR_NM5 AS GROUP_NM,")
                    Case TyohyoSyu.Bnr6Hin
                        strSQL.AppendLine(" HIN_BNR_CD6 AS GROUP_CD, HIN_BNR_NM6 AS GROUP_NM,")
                End Select
            End If

            ' Total rows get an empty HIN_CD. By the time HIN_CD is reached in the ORDER BY,
            ' SORT_KEY2 has already separated totals from detail rows.
            strSQL.AppendLine(" '' AS HIN_CD, ")

            '-- 会社計/グループ計 のとき --'
            '-- 商品名 --'
            If PI_DataType = "会社計" Then
                '-- 会社計 のとき --'
                strSQL.AppendLine("('＊　" & gstrKaiRyk & "計　＊') AS HIN_NM, ")
            Else
                '-- グループ計 のとき --'
                Select Case m_Joken.Tyohyo
                    ' For Hin, no label column is emitted here. GetData_Hin requests only detail
                    ' and 会社計 rows, so this shape is not combined there.
                    Case TyohyoSyu.Hin
                    Case TyohyoSyu.SoukoHin
                        strSQL.AppendLine("('＊　' + SOUKO_RM + '計　＊') AS HIN_NM, ")
                    Case TyohyoSyu.HinSouko
                        strSQL.AppendLine("('＊　' + HIN_NM + '計　＊') AS HIN_NM, ")
                    Case TyohyoSyu.Bnr1Hin
                        strSQL.AppendLine("('＊　' + HIN_BNR_NM1 + '計　＊') AS HIN_NM, ")
                    Case TyohyoSyu.Bnr2Hin
                        strSQL.AppendLine("('＊　' + HIN_BNR_NM2 + '計　＊') AS HIN_NM, ")
                    Case TyohyoSyu.Bnr3Hin
                        strSQL.AppendLine("('＊　' + HIN_BNR_NM3 + '計　＊') AS HIN_NM, ")
                    Case TyohyoSyu.Bnr4Hin
                        strSQL.AppendLine("('＊　' + HIN_BNR_NM4 + '計　＊') AS HIN_NM, ")
                    Case TyohyoSyu.Bnr5Hin
                        strSQL.AppendLine("('＊　' + HIN_BNR_NM5 + '計　＊') AS HIN_NM, ")
                    Case TyohyoSyu.Bnr6Hin
                        strSQL.AppendLine("('＊　' + HIN_BNR_NM6 + '計　＊') AS HIN_NM, ")
                End Select
            End If

            '-- 以降商品毎と共通 --'
            strSQL.AppendLine(" Null AS HIRI_SUR,")
            ' Total rows blank the per-product attributes and prices; only the quantity and amount
            ' columns below are summed.
            strSQL.AppendLine(" '' AS TANA_HOU_NM,")
            '-- 単価 --'
            strSQL.AppendLine(" NULL AS TANKA,")
            ' These SUMs run over the A1 rows that survive the WHERE filters, so excluded products
            ' are not counted in group or company totals.
            strSQL.AppendLine(" SUM(ZEN_ZAN_SUR) AS ZEN_ZAN_SUR,")
            strSQL.AppendLine(" SUM(SIR_SUR) AS SIR_SUR,")
            strSQL.AppendLine(" SUM(URI_SUR) AS URI_SUR,")
            strSQL.AppendLine(" SUM(NYU_SUR) AS NYU_SUR,")
            strSQL.AppendLine(" SUM(SYU_SUR) AS SYU_SUR,")
            strSQL.AppendLine(" SUM(KON_ZAN_SUR) AS KON_ZAN_SUR,")
            strSQL.AppendLine(" SUM(KON_ZAN_KIN) AS KON_ZAN_KIN,")
            '-- ケース単価 --'
            strSQL.AppendLine(" Null AS TANKA,")
            ' These Null slots and the one before them line up with CASE_TANKA and the case
            ' columns of the detail shape. UNION matches by position and takes its column names
            ' from the first (detail) query.
            strSQL.AppendLine(" Null AS CASE_ZEN_ZAN_SUR,")
            strSQL.AppendLine(" Null AS CASE_SIR_SUR,")
            strSQL.AppendLine(" Null AS CASE_URI_SUR,")
            strSQL.AppendLine(" Null AS CASE_NYU_SUR,")
            strSQL.AppendLine(" Null AS CASE_SYU_SUR,")
            strSQL.AppendLine(" Null AS CASE_KON_ZAN_SUR,")
            strSQL.AppendLine(" Null AS CASE_KON_ZAN_KIN, ")
            '-- 端数処理フラグ 最終仕入日 最終売上日 --'
            strSQL.AppendLine(" NULL AS KNG_HSU_FL, ")
            strSQL.AppendLine(" '' AS LAST_SIR_YMD,")
            strSQL.AppendLine(" '' AS LAST_URI_YMD ")

        Else
            '-- 商品毎 のとき --'

            '-- ソートキー1＆2の部分 --'
            strSQL.AppendLine(" 0 AS SORT_KEY1, ")
            ' Detail rows set both sort keys to 0, so each group's products sort by HIN_CD ahead
            ' of the group total.
            strSQL.AppendLine(" 0 AS SORT_KEY2, ")

            strSQL.AppendLine(" HIN_CD_HIHYOJI, ")

            '-- グループ部分 --'
            '-- グループ部分は印字する集計項目でかわる --'
            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.Hin
                    strSQL.AppendLine(" '' AS GROUP_CD, '' AS GROUP_NM,")
                    strSQL.AppendLine(" HIN_CD, HIN_NM, ")
                Case TyohyoSyu.SoukoHin
                    strSQL.AppendLine(" SOUKO_CD AS GROUP_CD, SOUKO_RM AS GROUP_NM,")
                    strSQL.AppendLine(" HIN_CD, HIN_NM, ")
                Case TyohyoSyu.HinSouko
                    ' HinSouko turns the grouping around. The product becomes the group, and the
                    ' warehouse code and name fill HIN_CD and HIN_NM, so detail lines list
                    ' warehouses under each product.
                    strSQL.AppendLine(" HIN_CD AS GROUP_CD, HIN_NM AS GROUP_NM,")
                    strSQL.AppendLine(" SOUKO_CD AS HIN_CD, SOUKO_RM AS HIN_NM, ")
                Case TyohyoSyu.Bnr1Hin
                    strSQL.AppendLine(" HIN_BNR_CD1 AS GROUP_CD, HIN_BNR_NM1 AS GROUP_NM,")
                    strSQL.AppendLine(" HIN_CD, HIN_NM, ")
                Case TyohyoSyu.Bnr2Hin
                    strSQL.AppendLine(" HIN_BNR_CD2 AS GROUP_CD, HIN_BNR_NM2 AS GROUP_NM,")
                    strSQL.AppendLine(" HIN_CD, HIN_NM, ")
                Case TyohyoSyu.Bnr3Hin
                    strSQL.AppendLine(" HIN_BNR_CD3 AS GROUP_CD, HIN_BNR_NM3 AS GROUP_NM,")
                    strSQL.AppendLine(" HIN_CD, HIN_NM, ")
                Case TyohyoSyu.Bnr4Hin
                    strSQL.AppendLine(" HIN_BNR_CD4 AS GROUP_CD, HIN_BNR_NM4 AS GROUP_NM,")
                    strSQL.AppendLine(" HIN_CD, HIN_NM, ")
                Case TyohyoSyu.Bnr5Hin
                    strSQL.AppendLine(" HIN_BNR_CD5 AS GROUP_CD, HIN_BNR_NM5 AS GROUP_NM,")
                    strSQL.AppendLine(" HIN_CD, HIN_NM, ")
                Case TyohyoSyu.Bnr6Hin
                    strSQL.AppendLine(" HIN_BNR_CD6 AS GROUP_CD, HIN_BNR_NM6 AS GROUP_NM,")
                    strSQL.AppendLine(" HIN_CD, HIN_NM, ")
            End Select
            ' Detail rows pass A1's values through. CASE_TANKA and CASE_KON_ZAN_KIN are the only
            ' case columns filled; the other case quantities stay Null.
            strSQL.AppendLine(" HIRI_SUR,")
            strSQL.AppendLine(" TANA_HOU_NM,")
            '-- 単価 --'
            strSQL.AppendLine(" TANKA,")
            strSQL.AppendLine(" ZEN_ZAN_SUR,")
            strSQL.AppendLine(" SIR_SUR,")
            strSQL.AppendLine(" URI_SUR,")
            strSQL.AppendLine(" NYU_SUR,")
            strSQL.AppendLine(" SYU_SUR,")
            strSQL.AppendLine(" KON_ZAN_SUR,")
            strSQL.AppendLine(" KON_ZAN_KIN,")
            '-- ケース単価 --'
            strSQL.AppendLine(" CASE_TANKA,")
            strSQL.AppendLine(" Null AS CASE_ZEN_ZAN_SUR,")
            strSQL.AppendLine(" Null AS CASE_SIR_SUR,")
            strSQL.AppendLine(" Null AS CASE_URI_SUR,")
            strSQL.AppendLine(" Null AS CASE_NYU_SUR,")
            strSQL.AppendLine(" Null AS CASE_SYU_SUR,")
            strSQL.AppendLine(" Null AS CASE_KON_ZAN_SUR,")
            strSQL.AppendLine(" CASE_KON_ZAN_KIN, ")
            '-- 端数処理区分 最終仕入日 最終売上日 --'
            strSQL.AppendLine(" KNG_HSU_FL, ")
            strSQL.AppendLine(" LAST_SIR_YMD,")
            strSQL.AppendLine(" LAST_URI_YMD ")
        End If

        '-- 集計対象によって商品毎単価の取得条件がかわる サブピボットの場合--'

        '-- 以降 共通部分 --'
        strSQL.AppendLine("FROM (")

        ' This opens subquery A1. For Hin and the Bnr layouts it becomes AA joined to ZAI, which
        ' supplies TANKA and CASE_TANKA per product. For SoukoHin and HinSouko, the prices come
        ' straight from the work table and are part of the GROUP BY.
        strSQL.AppendLine("SELECT")
        Select Case m_Joken.Tyohyo
            Case TyohyoSyu.Hin, _
                 TyohyoSyu.Bnr1Hin, _
                 TyohyoSyu.Bnr2Hin, _
                 TyohyoSyu.Bnr3Hin, _
                 TyohyoSyu.Bnr4Hin, _
                 TyohyoSyu.Bnr5Hin, _
                 TyohyoSyu.Bnr6Hin
                strSQL.AppendLine(" AA.*, ")
                strSQL.AppendLine(" ZAI.TANKA, ")
                strSQL.AppendLine(" ZAI.CASE_TANKA ")
                strSQL.AppendLine(" FROM ")
                strSQL.AppendLine("( ")
                strSQL.AppendLine(" SELECT ")
        End Select

        ' The inner column list carries the group columns needed by the outer SELECT and by the
        ' final GROUP BY. With HinJun = Km, HIN_KM fills the HIN_CD slot, and the GROUP BY below
        ' uses HIN_KM to match.
        Select Case m_Joken.Tyohyo
            Case TyohyoSyu.Hin
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM AS HIN_CD, A.HIN_NM,")
                End If
            Case TyohyoSyu.SoukoHin
                strSQL.AppendLine(" A.SOUKO_CD, A.SOUKO_RM,")
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM AS HIN_CD, A.HIN_NM,")
                End If
            Case TyohyoSyu.HinSouko
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM AS HIN_CD, A.HIN_NM,")
                End If
                strSQL.AppendLine(" A.SOUKO_CD, A.SOUKO_RM,")
            Case TyohyoSyu.Bnr1Hin
                strSQL.AppendLine(" A.HIN_BNR_CD1, A.HIN_BNR_NM1,")
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM AS HIN_CD, A.HIN_NM,")
                End If
            Case TyohyoSyu.Bnr2Hin
                strSQL.AppendLine(" A.HIN_BNR_CD2, A.HIN_BNR_NM2,")
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM AS HIN_CD, A.HIN_NM,")
                End If
            Case TyohyoSyu.Bnr3Hin
                strSQL.AppendLine(" A.HIN_BNR_CD3, A.HIN_BNR_NM3,")
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM AS HIN_CD, A.HIN_NM,")
                End If
            Case TyohyoSyu.Bnr4Hin
                strSQL.AppendLine(" A.HIN_BNR_CD4, A.HIN_BNR_NM4,")
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM AS HIN_CD, A.HIN_NM,")
                End If
            Case TyohyoSyu.Bnr5Hin
                strSQL.AppendLine(" A.HIN_BNR_CD5, A.HIN_BNR_NM5,")
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM AS HIN_CD, A.HIN_NM,")
                End If
            Case TyohyoSyu.Bnr6Hin
                strSQL.AppendLine(" A.HIN_BNR_CD6, A.HIN_BNR_NM6,")
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM AS HIN_CD, A.HIN_NM,")
                End If
        End Select

        ' HIN_SIYO_KBN is selected so the fixed exclusion at the end of the outer WHERE can test
        ' it.
        strSQL.AppendLine(" A.HIN_CD_HIHYOJI, ")
        strSQL.AppendLine(" A.HIN_SIYO_KBN,")
        strSQL.AppendLine(" A.TANA_HOU_NM,")
        strSQL.AppendLine(" A.HIRI_SUR,")
        strSQL.AppendLine(" A.KNG_HSU_FL, ")

        ' Only the warehouse-based layouts take TANKA and CASE_TANKA from the work table here. The
        ' other layouts get them from ZAI after the join.
        Select Case m_Joken.Tyohyo
            Case TyohyoSyu.SoukoHin, TyohyoSyu.HinSouko
                strSQL.AppendLine(" A.CASE_TANKA,")
                strSQL.AppendLine(" A.TANKA,")
            Case TyohyoSyu.Hin
            Case TyohyoSyu.Bnr1Hin
            Case TyohyoSyu.Bnr2Hin
            Case TyohyoSyu.Bnr3Hin
            Case TyohyoSyu.Bnr4Hin
            Case TyohyoSyu.Bnr5Hin
            Case TyohyoSyu.Bnr6Hin
        End Select

        ' The sums collapse the work rows of each GROUP BY key. For Hin and the Bnr layouts that
        ' key contains no warehouse, so a product's quantities across warehouses are added
        ' together. For example, 5 in warehouse 01 and 3 in 02 give 8.
        strSQL.AppendLine(" SUM(A.ZEN_ZAN_SUR) AS ZEN_ZAN_SUR,")
        strSQL.AppendLine(" SUM(A.SIR_SUR) AS SIR_SUR,")
        strSQL.AppendLine(" SUM(A.URI_SUR) AS URI_SUR,")
        strSQL.AppendLine(" SUM(A.NYU_SUR) AS NYU_SUR,")
        strSQL.AppendLine(" SUM(A.SYU_SUR) AS SYU_SUR,")
        strSQL.AppendLine(" SUM(A.KON_ZAN_SUR) AS KON_ZAN_SUR,")
        strSQL.AppendLine(" SUM(A.KON_ZAN_KIN) AS KON_ZAN_KIN,")
        strSQL.AppendLine(" SUM(A.SAITEI_ZAI) AS SAITEI_ZAI,")
        strSQL.AppendLine(" SUM(A.SAIDAI_ZAI) AS SAIDAI_ZAI, ")
        '-- ｹｰｽ単価計算　追加 20091026 --'
        strSQL.AppendLine(" SUM(A.CASE_KON_ZAN_KIN) AS CASE_KON_ZAN_KIN, ")
        ' MAX keeps the latest date across the collapsed rows, so the LastSirYmd and LastUriYmd
        ' filters test the most recent date of the whole key.
        strSQL.AppendLine(" MAX(LAST_SIR_YMD) AS LAST_SIR_YMD,")
        strSQL.AppendLine(" MAX(LAST_URI_YMD) AS LAST_URI_YMD ")

        strSQL.AppendLine("FROM")
        strSQL.AppendLine(" WLZ11_ZAIKO_1 AS A ")

        '-- 条件設定(会社計/グループ別 でもまとめ行の集計がまちがってた　in→<>へ変更) --'
        strSQL.AppendLine("WHERE")
        ' The company total takes no group condition. Every other shape narrows to PI_GroupCd in
        ' the layout's group column, except Hin, which has none. The code passes through
        ' Com06_ForSql before being quoted.
        If PI_DataType <> "会社計" Then
            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.Hin
                Case TyohyoSyu.SoukoHin
                    strSQL.AppendLine(" A.SOUKO_CD = '" & Com06_ForSql(PI_GroupCd, False) & "' AND ")
                Case TyohyoSyu.HinSouko
                    strSQL.AppendLine(" A.HIN_CD = '" & Com06_ForSql(PI_GroupCd, False) & "' AND ")
                Case TyohyoSyu.Bnr1Hin
                    strSQL.AppendLine(" A.HIN_BNR_CD1 = '" & Com06_ForSql(PI_GroupCd, False) & "' AND ")
                Case TyohyoSyu.Bnr2Hin
                    strSQL.AppendLine(" A.HIN_BNR_CD2 = '" & Com06_ForSql(PI_GroupCd, False) & "' AND ")
                Case TyohyoSyu.Bnr3Hin
                    strSQL.AppendLine(" A.HIN_BNR_CD3 = '" & Com06_ForSql(PI_GroupCd, False) & "' AND ")
                Case TyohyoSyu.Bnr4Hin
                    strSQL.AppendLine(" A.HIN_BNR_CD4 = '" & Com06_ForSql(PI_GroupCd, False) & "' AND ")
                Case TyohyoSyu.Bnr5Hin
                    strSQL.AppendLine(" A.HIN_BNR_CD5 = '" & Com06_ForSql(PI_GroupCd, False) & "' AND ")
                Case TyohyoSyu.Bnr6Hin
                    strSQL.AppendLine(" A.HIN_BNR_CD6 = '" & Com06_ForSql(PI_GroupCd, False) & "' AND ")
            End Select
        End If

        ' Closes the inner WHERE; each optional group clause above ends with AND so this test can
        ' follow it.
        strSQL.AppendLine(" A.TANID = '" & gstrTanmatu & "' ")

        ' The GROUP BY lists every non-aggregated inner column for the layout, including TANKA and
        ' CASE_TANKA for SoukoHin and HinSouko. Work rows that differ in any listed column
        ' therefore yield separate rows.
        strSQL.AppendLine("GROUP BY")
        Select Case m_Joken.Tyohyo
            Case TyohyoSyu.Hin
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM, A.HIN_NM,")
                End If
                strSQL.AppendLine(" A.HIN_SIYO_KBN, A.TANA_HOU_NM, A.HIN_CD_HIHYOJI, A.HIRI_SUR, A.KNG_HSU_FL ")
            Case TyohyoSyu.SoukoHin
                strSQL.AppendLine(" A.SOUKO_CD, A.SOUKO_RM, ")
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM, A.HIN_NM,")
                End If
                strSQL.AppendLine(" A.HIN_SIYO_KBN, A.TANA_HOU_NM, A.HIN_CD_HIHYOJI, A.HIRI_SUR, A.KNG_HSU_FL, A.CASE_TANKA, A.TANKA")
            Case TyohyoSyu.HinSouko
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM, A.HIN_NM,")
                End If
                strSQL.AppendLine(" A.SOUKO_CD, A.SOUKO_RM, ")
                strSQL.AppendLine(" A.HIN_SIYO_KBN, A.TANA_HOU_NM, A.HIN_CD_HIHYOJI, A.HIRI_SUR, A.KNG_HSU_FL, A.CASE_TANKA, A.TANKA")
            Case TyohyoSyu.Bnr1Hin
                strSQL.AppendLine(" A.HIN_BNR_CD1, A.HIN_BNR_NM1, ")
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM, A.HIN_NM,")
                End If
                strSQL.AppendLine(" A.HIN_SIYO_KBN, A.TANA_HOU_NM, A.HIN_CD_HIHYOJI, A.HIRI_SUR, A.KNG_HSU_FL  ")
            Case TyohyoSyu.Bnr2Hin
                strSQL.AppendLine(" A.HIN_BNR_CD2, A.HIN_BNR_NM2, ")
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM, A.HIN_NM,")
                End If
                strSQL.AppendLine(" A.HIN_SIYO_KBN, A.TANA_HOU_NM, A.HIN_CD_HIHYOJI, A.HIRI_SUR, A.KNG_HSU_FL ")
            Case TyohyoSyu.Bnr3Hin
                strSQL.AppendLine(" A.HIN_BNR_CD3, A.HIN_BNR_NM3, ")
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM, A.HIN_NM,")
                End If
                strSQL.AppendLine(" A.HIN_SIYO_KBN, A.TANA_HOU_NM, A.HIN_CD_HIHYOJI, A.HIRI_SUR, A.KNG_HSU_FL ")
            Case TyohyoSyu.Bnr4Hin
                strSQL.AppendLine(" A.HIN_BNR_CD4, A.HIN_BNR_NM4, ")
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM, A.HIN_NM,")
                End If
                strSQL.AppendLine(" A.HIN_SIYO_KBN, A.TANA_HOU_NM, A.HIN_CD_HIHYOJI, A.HIRI_SUR, A.KNG_HSU_FL ")
            Case TyohyoSyu.Bnr5Hin
                strSQL.AppendLine(" A.HIN_BNR_CD5, A.HIN_BNR_NM5, ")
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM, A.HIN_NM,")
                End If
                strSQL.AppendLine(" A.HIN_SIYO_KBN, A.TANA_HOU_NM, A.HIN_CD_HIHYOJI, A.HIRI_SUR, A.KNG_HSU_FL ")
            Case TyohyoSyu.Bnr6Hin
                strSQL.AppendLine(" A.HIN_BNR_CD6, A.HIN_BNR_NM6, ")
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" A.HIN_CD, A.HIN_NM,")
                Else
                    strSQL.AppendLine(" A.HIN_KM, A.HIN_NM,")
                End If
                strSQL.AppendLine(" A.HIN_SIYO_KBN, A.TANA_HOU_NM, A.HIN_CD_HIHYOJI, A.HIRI_SUR, A.KNG_HSU_FL ")
        End Select
        Select Case m_Joken.Tyohyo
            Case TyohyoSyu.Hin, _
                 TyohyoSyu.Bnr1Hin, _
                 TyohyoSyu.Bnr2Hin, _
                 TyohyoSyu.Bnr3Hin, _
                 TyohyoSyu.Bnr4Hin, _
                 TyohyoSyu.Bnr5Hin, _
                 TyohyoSyu.Bnr6Hin
                ' ZAI gives the distinct TANKA/CASE_TANKA pairs per product over the company's
                ' work rows, keyed by HIN_KM when HinJun is Km. The INNER JOIN keeps only AA rows
                ' with a matching HIN_CD.
                strSQL.AppendLine(" ) AS AA ")
                strSQL.AppendLine(" INNER JOIN ")
                strSQL.AppendLine(" ( ")
                strSQL.AppendLine(" SELECT ")
                strSQL.AppendLine(" TANKA, ")
                strSQL.AppendLine(" CASE_TANKA, ")
                strSQL.AppendLine(" HIN_CD ")
                strSQL.AppendLine(" FROM ")
                strSQL.AppendLine(" ( ")
                strSQL.AppendLine(" SELECT ")
                strSQL.AppendLine(" CASE WHEN ")
                ' A product whose TANA_HOU_NM is '倉庫移動平均' gets 0.00 for both prices here. On the
                ' Hin and Bnr layouts its unit price therefore shows 0, while KON_ZAN_KIN still
                ' carries its amount.
                strSQL.AppendLine(" TANA_HOU_NM = '倉庫移動平均' THEN  ")
                strSQL.AppendLine(" 0.00 ")
                strSQL.AppendLine(" ELSE ")
                strSQL.AppendLine(" TANKA ")
                strSQL.AppendLine(" END AS TANKA, ")
                strSQL.AppendLine(" CASE WHEN ")
                strSQL.AppendLine(" TANA_HOU_NM = '倉庫移動平均' THEN  ")
                strSQL.AppendLine(" 0.00 ")
                strSQL.AppendLine(" ELSE ")
                strSQL.AppendLine(" CASE_TANKA ")
                strSQL.AppendLine(" END AS CASE_TANKA, ")
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" HIN_CD ")
                Else
                    strSQL.AppendLine(" HIN_KM AS HIN_CD ")
                End If
                strSQL.AppendLine(" FROM ")
                strSQL.AppendLine(" WLZ11_ZAIKO_1 ")
                strSQL.AppendLine(" WHERE ")
                strSQL.AppendLine(" TANID = '" & gstrTanmatu & "' ")
                strSQL.AppendLine(" AND ")
                strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

                ' In the Km case, HIN_KM joins the grouping so it can be selected under the HIN_CD
                ' alias. The outer GROUP BY on S then collapses the rows again by code and price
                ' pair.
                If m_Joken.HinJun = HinNarabi.Cd Then
                    strSQL.AppendLine(" GROUP BY HIN_CD, TANKA, TANA_HOU_NM, CASE_TANKA ")
                Else
                    strSQL.AppendLine(" GROUP BY HIN_CD, TANKA, TANA_HOU_NM, CASE_TANKA, HIN_KM ")
                End If

                strSQL.AppendLine(" ) AS S ")
                strSQL.AppendLine(" GROUP BY S.HIN_CD,S.CASE_TANKA,S.TANKA ")
                strSQL.AppendLine(" ) ")
                strSQL.AppendLine(" AS ZAI ON ")
                strSQL.AppendLine(" ZAI.HIN_CD=AA.HIN_CD ")
        End Select

        '-- サブピボット部分 --'
        strSQL.AppendLine(" ) AS A1 ")

        '-- 条件設定 --'
        strSQL.AppendLine("WHERE")

        ' The filters on A1 follow. Each ends with AND so the fixed HIN_CD IS NOT NULL test can
        ' close the clause, and a new filter must also end with AND and go before that test. With
        ' WareOnly, for example, a closing quantity of 4 against SAITEI_ZAI 5 is kept, and 5 is
        ' dropped.
        Select Case m_Joken.Zaiko
            Case ZaikoJotai.WareOnly
                strSQL.AppendLine(" A1.KON_ZAN_SUR < A1.SAITEI_ZAI AND")
            Case ZaikoJotai.KoeOnly
                strSQL.AppendLine(" A1.KON_ZAN_SUR > A1.SAIDAI_ZAI AND")
        End Select

        '-- 最終仕入日 --'
        If m_Joken.LastSirYmd <> "" Then
            ' Compared as text, so both sides need the same fixed-width digit format. A row whose
            ' LAST_SIR_YMD is NULL fails the comparison and drops out.
            strSQL.AppendLine(" LAST_SIR_YMD <= '" & Com06_ForSql(m_Joken.LastSirYmd, False) & "' AND ")
        End If

        '-- 最終売上日 --'
        If m_Joken.LastUriYmd <> "" Then
            strSQL.AppendLine(" LAST_URI_YMD <= '" & Com06_ForSql(m_Joken.LastUriYmd, False) & "' AND ")
        End If

        '-- 除外:すべて発生数量0 --'
        If m_Joken.Jogai_Hassei0 Then
            ' Drops rows that had no purchases, sales, receipts or issues in the period, whatever
            ' their balances.
            strSQL.AppendLine(" NOT(")
            strSQL.AppendLine(" A1.SIR_SUR = 0 AND")
            strSQL.AppendLine(" A1.URI_SUR = 0 AND")
            strSQL.AppendLine(" A1.NYU_SUR = 0 AND")
            strSQL.AppendLine(" A1.SYU_SUR = 0 ")
            strSQL.AppendLine(" ) AND")
        End If

        '-- 除外:期首在庫0 --'
        If m_Joken.Jogai_StartZan0 Then
            ' Requires a non-zero opening quantity. By this point FncMakeWk1_ZenZanSur has already
            ' rolled ZEN_ZAN_SUR forward to KikanFr.
            strSQL.AppendLine(" A1.ZEN_ZAN_SUR <> 0 AND ")
        End If

        '-- 除外:期末在庫0 --'
        If m_Joken.Jogai_EndZan0 Then
            ' A row is dropped only when closing quantity and closing amount are both 0. For
            ' example, quantity 0 with amount 12 is kept.
            strSQL.AppendLine(" NOT(")
            strSQL.AppendLine(" A1.KON_ZAN_SUR = 0 AND")
            strSQL.AppendLine(" A1.KON_ZAN_KIN = 0")
            strSQL.AppendLine(" ) AND")
        End If

        '-- 除外:すべて0 --'
        If m_Joken.Jogai_All0 Then
            ' All seven figures must be 0 for the row to be dropped. A row whose only non-zero
            ' figure is an opening quantity of 3 is kept.
            strSQL.AppendLine(" NOT(")
            strSQL.AppendLine(" A1.SIR_SUR = 0 AND")
            strSQL.AppendLine(" A1.URI_SUR = 0 AND")
            strSQL.AppendLine(" A1.NYU_SUR = 0 AND")
            strSQL.AppendLine(" A1.SYU_SUR = 0 AND")
            strSQL.AppendLine(" A1.ZEN_ZAN_SUR = 0 AND ")
            strSQL.AppendLine(" A1.KON_ZAN_SUR = 0 AND")
            strSQL.AppendLine(" A1.KON_ZAN_KIN = 0")
            strSQL.AppendLine(" ) AND")
        End If

        '-- 除外:休止品のみ --'
        strSQL.AppendLine(" NOT(")
        ' Applied on every call: a row whose figures are all 0 and whose HIN_SIYO_KBN is 0 is
        ' removed even when no exclusion flag is set.
        strSQL.AppendLine(" A1.ZEN_ZAN_SUR = 0 AND")
        strSQL.AppendLine(" A1.SIR_SUR = 0 AND")
        strSQL.AppendLine(" A1.URI_SUR = 0 AND")
        strSQL.AppendLine(" A1.NYU_SUR = 0 AND")
        strSQL.AppendLine(" A1.SYU_SUR = 0 AND")
        strSQL.AppendLine(" A1.KON_ZAN_SUR = 0 AND")
        strSQL.AppendLine(" A1.KON_ZAN_KIN = 0 AND")
        strSQL.AppendLine(" A1.HIN_SIYO_KBN = 0")
        strSQL.AppendLine(" ) AND")

        '-- 共通条件 グループ計SQL （プラスでグループ計SQL部分） --'
        strSQL.AppendLine(" A1.HIN_CD IS NOT NULL ")
        ' Only グループ計 adds a GROUP BY. Without one, 会社計 and the Hin group total collapse all
        ' filtered A1 rows into a single row. The grouped columns must match those chosen earlier
        ' for GROUP_CD, GROUP_NM and the label.
        If PI_DataType = "グループ計" Then
            '-- プラスでグループ計SQL --'
            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.Hin
                Case TyohyoSyu.SoukoHin
                    strSQL.AppendLine("GROUP BY A1.SOUKO_CD, A1.SOUKO_RM ")
                Case TyohyoSyu.HinSouko
                    strSQL.AppendLine("GROUP BY A1.HIN_CD, A1.HIN_NM ")
                Case TyohyoSyu.Bnr1Hin
                    strSQL.AppendLine("GROUP BY A1.HIN_BNR_CD1, A1.HIN_BNR_NM1")
                Case TyohyoSyu.Bnr2Hin
                    strSQL.AppendLine("GROUP BY A1.HIN_BNR_CD2, A1.HIN_BNR_NM2")
                Case TyohyoSyu.Bnr3Hin
                    strSQL.AppendLine("GROUP BY A1.HIN_BNR_CD3, A1.HIN_BNR_NM3")
                Case TyohyoSyu.Bnr4Hin
                    strSQL.AppendLine("GROUP BY A1.HIN_BNR_CD4, A1.HIN_BNR_NM4")
                Case TyohyoSyu.Bnr5Hin
                    strSQL.AppendLine("GROUP BY A1.HIN_BNR_CD5, A1.HIN_BNR_NM5")
                Case TyohyoSyu.Bnr6Hin
                    strSQL.AppendLine("GROUP BY A1.HIN_BNR_CD6, A1.HIN_BNR_NM6")
            End Select
        End If

        SubMakeSql_ReadWk1 = strSQL.ToString

    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫1次ワークを作成する関数
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Public Function FncMakeWkTbl_1(ByRef PO_ErrMsg As String) As Integer

        ' Rebuilds the terminal's work rows in a fixed order, where each step reads columns that
        ' earlier steps wrote. The steps run: insert with masters and start balances; last
        ' purchase date, then slip number, line number and price; moving-average totals, then
        ' average price; the chosen stock price; opening quantity at KikanFr; period quantities;
        ' closing quantity and amount. Reordering breaks the chain; for example,
        ' FncMakeWk1_LsrDataNo finds nothing until LSR_SIR_YMD is filled.
        Dim strSQL As New StringBuilder

        FncMakeWkTbl_1 = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            '-- プログレスバー設定 --'
            m_frmSyori.SetBarValue(18, 0, 0)

            '-- 削除 --'
            strSQL.Length = 0
            ' The bar was set to 18 steps, matching the 18 CountUp calls below, one after each
            ' step. Deleting by TANID clears only this terminal's rows, including any left by an
            ' earlier cancelled run.
            strSQL.AppendLine("DELETE FROM WLZ11_ZAIKO_1 WHERE TANID = '" & gstrTanmatu & "' ")
            ' This call treats a negative result as failure, while the later steps treat any
            ' non-zero RunSql result as failure.
            If gcnnMain.RunSql(strSQL.ToString(), 0) < 0 Then
                PO_ErrMsg = "ワークテーブルのクリアに失敗しました"
                Exit Function
            End If

            '-- Work領域に在庫残高情報をコピーする --'
            '-- すべて --'
            If FncMakeWk1_All(PO_ErrMsg) < 0 Then Exit Function
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                ' A cancel between steps leaves the table partly built and skips the remaining
                ' steps. The next call starts over from the DELETE.
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 最終仕入日（単価取得用） --'
            If FncMakeWk1_LsrSirYmd(PO_ErrMsg) < 0 Then Exit Function
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 最終仕入データNo --'
            If FncMakeWk1_LsrDataNo(PO_ErrMsg) < 0 Then Exit Function
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 最終仕入行No --'
            If FncMakeWk1_LsrLineNo(PO_ErrMsg) < 0 Then Exit Function
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 最終仕入単価 --'
            If FncMakeWk1_LsrTanka(PO_ErrMsg) < 0 Then Exit Function
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 最終仕入日 --'
            If FncMakeWk1_LastSirYmd(PO_ErrMsg) < 0 Then Exit Function
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 最終売上日 --'
            If FncMakeWk1_LastUriYmd(PO_ErrMsg) < 0 Then Exit Function
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 移動平均　累計 --'
            If FncMakeWk1_AvgRuikei(PO_ErrMsg) < 0 Then Exit Function
            ' AvgRuikei must precede AvgTanka, which divides the totals it stores. Both must
            ' precede ZaikoTanka, which reads AVG_TANKA.
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 移動平均単価 算出 --'
            If FncMakeWk1_AvgTanka(PO_ErrMsg) < 0 Then Exit Function
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 在庫単価 算出 --'
            If FncMakeWk1_ZaikoTanka(PO_ErrMsg) < 0 Then Exit Function
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 期首在庫　発生数量まで --'
            If FncMakeWk1_ZenZanSur(PO_ErrMsg) < 0 Then Exit Function
            ' ZenZanSur runs before the period steps, so ZEN_ZAN_SUR already holds the balance at
            ' KikanFr when KonZan adds the period movements.
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 今回発生数量　仕入 --'
            If FncMakeWk1_KonSur("SIR", PO_ErrMsg) < 0 Then Exit Function
            ' PRD_SEIHIN and PRD_BUZAI overwrite NYU_SUR and SYU_SUR, while NYUUKO and SYUKKO add
            ' to them. The production steps must therefore run first, or the transfer quantities
            ' would be overwritten.
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 今回発生数量　売上 --'
            If FncMakeWk1_KonSur("URI", PO_ErrMsg) < 0 Then Exit Function
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 今回発生数量　製品 --'
            If FncMakeWk1_KonSur("PRD_SEIHIN", PO_ErrMsg) < 0 Then Exit Function
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 今回発生数量　部材 --'
            If FncMakeWk1_KonSur("PRD_BUZAI", PO_ErrMsg) < 0 Then Exit Function
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 今回発生数量　入庫 --'
            If FncMakeWk1_KonSur("NYUUKO", PO_ErrMsg) < 0 Then Exit Function
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 今回発生数量　出庫 --'
            If FncMakeWk1_KonSur("SYUKKO", PO_ErrMsg) < 0 Then Exit Function
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If
            '-- 今回残高数量　残高金額 --'
            If FncMakeWk1_KonZan(PO_ErrMsg) < 0 Then Exit Function
            ' KonZan comes last because it combines ZEN_ZAN_SUR, the four period quantities and
            ' the TANKA written by earlier steps.
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            '-- クリックされていたら中断する --'
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            FncMakeWkTbl_1 = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫1次ワークを作成する関数(All)
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Private Function FncMakeWk1_All(ByRef PO_ErrMsg As String) As Integer

        ' Inserts one work row per warehouse-product pair of the company from M53_SOUKO_HIN,
        ' joined to its warehouse and product masters. Products are restricted to ZAIKO_YOUHI =
        ' Youhi and narrowed by the non-empty m_Joken filters. Pairs without a warehouse or
        ' product master row are dropped by the INNER JOINs, while missing classification names
        ' become ' ' through the LEFT OUTER JOINs.
        Dim strSQL As New StringBuilder

        FncMakeWk1_All = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            '-- Work1作成 --'
            strSQL.Length = 0
            ' INSERT ... SELECT matches columns by position, so this list and the SELECT list
            ' below must stay in the same order. Both loops emit the HIN_BNR_CD and HIN_BNR_NM
            ' pairs for 1 to 6.
            strSQL.AppendLine("INSERT INTO WLZ11_ZAIKO_1")
            strSQL.AppendLine(" (")
            strSQL.AppendLine("TANID, ")
            strSQL.AppendLine("KAISYA_CD, ")
            strSQL.AppendLine("SOUKO_CD, ")
            strSQL.AppendLine("HIN_CD, ")
            strSQL.AppendLine("SOUKO_RM, ")
            strSQL.AppendLine("HIN_NM, ")
            strSQL.AppendLine("HIN_CD_HIHYOJI, ")
            strSQL.AppendLine("HIN_KM, ")

            For i As Integer = 1 To 6
                strSQL.AppendLine("HIN_BNR_CD" & i & ", ")
                strSQL.AppendLine("HIN_BNR_NM" & i & ", ")
            Next

            strSQL.AppendLine("HIN_SIYO_KBN, ")
            strSQL.AppendLine("TANA_HOU_NM, ")
            strSQL.AppendLine("ZEN_ZAN_SUR, ")
            strSQL.AppendLine("SAITEI_ZAI, ")
            strSQL.AppendLine("SAIDAI_ZAI, ")
            strSQL.AppendLine("ST_KAZN_YMD, ")
            strSQL.AppendLine("ST_KAZN_SUR, ")
            strSQL.AppendLine("ST_KAZN_JUR, ")
            strSQL.AppendLine("ST_KAZN_KIN_NUKI, ")
            strSQL.AppendLine("TANA_HOU, ")
            strSQL.AppendLine("KNG_HSU_FL, ")
            strSQL.AppendLine("HGEN_TNK_NUKI, ")
            strSQL.AppendLine("HGEN_CASE_TNK_NUKI, ")
            strSQL.AppendLine("HIRI_SUR, ")
            strSQL.AppendLine(" TRK_YMD , ")
            strSQL.AppendLine(" MNT_YMD , ")
            strSQL.AppendLine("INPMAN")
            strSQL.AppendLine(") ")
            strSQL.AppendLine("SELECT")
            strSQL.AppendLine(" '" & gstrTanmatu & "' AS TANID,")
            strSQL.AppendLine(" '" & gstrKaiCd & "' AS KAISYA_CD,")
            strSQL.AppendLine(" SHM.SOUKO_CD,")
            strSQL.AppendLine(" SHM.HIN_CD,")
            strSQL.AppendLine(" SK.SOUKO_RM, ")
            strSQL.AppendLine(" HN.HIN_NM,")
            ' HIN_CD_HIHYOJI starts as a copy of the product code.
            strSQL.AppendLine(" SHM.HIN_CD,")
            ' ISNULL fills an absent HIN_KM or classification value with a single space.
            strSQL.AppendLine(" IsNull(HN.HIN_KM, ' '),")
            For i As Integer = 1 To 6
                strSQL.AppendLine(" IsNull(HN.HIN_BNR_CD" & i & ", ' '),")
                strSQL.AppendLine(" IsNull(HNB" & i & ".HIN_BNR_NM, ' '),")
            Next
            strSQL.AppendLine(" HN.SIYO_KBN, ")
            ' TANA_HOU values outside the four listed get the name 'なし'. The ZAI subquery in
            ' SubMakeSql_ReadWk1 tests this name text.
            strSQL.AppendLine(" (CASE HN.TANA_HOU WHEN 0 THEN '標準原価' WHEN 1 THEN '最終仕入' WHEN 2 THEN '移動平均' WHEN 12 THEN '倉庫移動平均' ELSE 'なし' END) AS TANA_HOU_NM,")
            ' ZEN_ZAN_SUR starts from the start balance in the unit chosen by gunyTANA_SUR_KBN:
            ' the JUR column when it is Jur, SUR otherwise. The later ledger steps add quantities
            ' in that same unit.
            If gunyTANA_SUR_KBN = FKDef.genmTanaSurKbn.Jur Then
                strSQL.AppendLine(" SHM.ST_KAZN_JUR, ")
            Else
                strSQL.AppendLine(" SHM.ST_KAZN_SUR, ")
            End If
            strSQL.AppendLine(" SHM.SAITEI_ZAI,")
            strSQL.AppendLine(" SHM.SAIDAI_ZAI,")
            strSQL.AppendLine(" SHM.ST_KAZN_YMD,")
            strSQL.AppendLine(" SHM.ST_KAZN_SUR,")
            strSQL.AppendLine(" SHM.ST_KAZN_JUR,")
            strSQL.AppendLine(" SHM.ST_KAZN_KIN_NUKI, ")
            strSQL.AppendLine(" HN.TANA_HOU,")
            strSQL.AppendLine(" HN.KNG_HSU_FL,")
            strSQL.AppendLine(" HN.HGEN_TNK_NUKI,")
            strSQL.AppendLine(" HN.HGEN_CASE_TNK_NUKI,")
            strSQL.AppendLine(" HN.HIRI_SUR,")
            ' GetSvrTime is called twice, once for TRK_YMD and once for MNT_YMD.
            strSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
            strSQL.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
            strSQL.AppendLine(" '" & gstrInpMan & "' AS INPMAN ")
            strSQL.AppendLine("FROM")
            strSQL.AppendLine(" M53_SOUKO_HIN AS SHM ")
            strSQL.AppendLine(" INNER JOIN M50_SOUKO AS SK ON  SK.SOUKO_CD = SHM.SOUKO_CD AND SK.KAISYA_CD = SHM.KAISYA_CD ")
            strSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON HN.HIN_CD = SHM.HIN_CD AND HN.KAISYA_CD = SHM.KAISYA_CD ")
            Dim strHnb As String
            For i As Integer = 1 To 6
                strHnb = "HNB" & i
                ' Alias HNBn joins the classification master on kind n, so pass n of the loop
                ' supplies the name for HIN_BNR_CDn.
                strSQL.AppendLine(" LEFT OUTER JOIN M51_HIN_BNR AS " & strHnb & " ON " & strHnb & ".HIN_BNR_KBN = '" & i & "' AND " & strHnb & ".HIN_BNR_CD = HN.HIN_BNR_CD" & i & " AND " & strHnb & ".KAISYA_CD = HN.KAISYA_CD ")
            Next

            strSQL.AppendLine("WHERE ")
            ' Every optional filter below ends with AND, and the closing KAISYA_CD test ends the
            ' clause, so new filters go before it.
            strSQL.AppendLine(" HN.ZAIKO_YOUHI = " & FKDef.genmYouhiKbn.Youhi & " AND")
            '** 商品コード　開始 **'
            If m_Joken.HinCdFr <> "" Then
                ' Codes are compared as text, so the range follows string order. For example, with
                ' HinCdTo '2' the code '10' falls inside it.
                strSQL.AppendLine(" SHM.HIN_CD >= '" & Com06_ForSql(m_Joken.HinCdFr, False) & "' AND")
            End If
            '** 商品コード　終了 **'
            If m_Joken.HinCdTo <> "" Then
                strSQL.AppendLine(" SHM.HIN_CD <= '" & Com06_ForSql(m_Joken.HinCdTo, False) & "' AND")
            End If
            '** 集計関連 **'
            For i As Integer = 1 To 6
                If m_Joken.BnrCd(i) <> "" Then
                    strSQL.AppendLine(" HN.HIN_BNR_CD" & i & " = '" & Com06_ForSql(m_Joken.BnrCd(i), False) & "' AND ")
                End If
            Next
            '** 倉庫事業所コード **'
            If m_Joken.SokJigyouCd <> "" Then
                strSQL.AppendLine(" SK.JIGYOU_CD = '" & Com06_ForSql(m_Joken.SokJigyouCd, False) & "' AND")
            End If
            '** 倉庫 **'
            If m_Joken.SoukoCd <> "" Then
                strSQL.AppendLine(" SHM.SOUKO_CD = '" & Com06_ForSql(m_Joken.SoukoCd, False) & "' AND")
            End If
            '** 商品区分１ **'
            If m_Joken.HinKbn1 <> "" Then
                strSQL.AppendLine(" HN.HIN_KBN1 = '" & Com06_ForSql(m_Joken.HinKbn1, False) & "' AND")
            End If
            '** 商品区分２ **'
            If m_Joken.HinKbn2 <> "" Then
                strSQL.AppendLine(" HN.HIN_KBN2 = '" & Com06_ForSql(m_Joken.HinKbn2, False) & "' AND")
            End If
            '** 商品区分３ **'
            If m_Joken.HinKbn3 <> "" Then
                strSQL.AppendLine(" HN.HIN_KBN3 = '" & Com06_ForSql(m_Joken.HinKbn3, False) & "' AND")
            End If
            '** 商品区分４ **'
            If m_Joken.HinKbn4 <> "" Then
                strSQL.AppendLine(" HN.HIN_KBN4 = '" & Com06_ForSql(m_Joken.HinKbn4, False) & "' AND")
            End If
            '** 商品区分５ **'
            If m_Joken.HinKbn5 <> "" Then
                strSQL.AppendLine(" HN.HIN_KBN5 = '" & Com06_ForSql(m_Joken.HinKbn5, False) & "' AND")
            End If
            strSQL.AppendLine(" SHM.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Any non-zero RunSql result counts as failure here.
            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "在庫1次ワークの更新に失敗しました。(残高データ)"
                Exit Function
            End If

            FncMakeWk1_All = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫1次ワークを作成する関数(最終仕入日)
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Private Function FncMakeWk1_LsrSirYmd(ByRef PO_ErrMsg As String) As Integer

        ' For each product valued by last purchase price, stores the latest slip date of approved
        ' purchase lines up to KikanTo whose slip type (C06_DENKU) updates prices. The date goes
        ' to LSR_SIR_YMD for unit-price lines and LSR_SIR_YMD_CASE for case-price lines. It is
        ' grouped by HIN_CD only, so every warehouse row of a product gets the same date. Rows
        ' with no qualifying purchase are not matched by the UPDATE join and keep their inserted
        ' values.
        Dim strSQL As New StringBuilder

        FncMakeWk1_LsrSirYmd = -255
        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            ' Pass 0 handles lines with TANKA_FL = Su and pass 1 lines with TANKA_FL = Case. The
            ' second pass is skipped when gunyUSE_IRISU_CASE is Nasi, leaving the _CASE column
            ' unset.
            For j As Integer = 0 To 1 'ｹｰｽ対応
                'ｹｰｽがなしならスキップ
                If j = 1 And gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Nasi Then
                    Exit For
                End If
                strSQL.Length = 0
                '-- 初期処理 --'
                strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
                If j = 0 Then
                    strSQL.AppendLine(" LSR_SIR_YMD = S1.MAX_SIR_YMD ")
                Else
                    strSQL.AppendLine(" LSR_SIR_YMD_CASE = S1.MAX_SIR_YMD ")
                End If
                strSQL.AppendLine("FROM")
                strSQL.AppendLine(" WLZ11_ZAIKO_1 AS WK1 ")
                strSQL.AppendLine(" INNER JOIN (")
                strSQL.AppendLine("SELECT")
                strSQL.AppendLine(" WK.HIN_CD,")
                strSQL.AppendLine(" MAX(SH.DEN_YMD) AS MAX_SIR_YMD ")
                strSQL.AppendLine("FROM")
                strSQL.AppendLine(" D31_SIR_HD AS SH ")
                strSQL.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
                If j = 0 Then
                    strSQL.AppendLine(" SB.TANKA_FL = " & FKDef.genmCaseFlg.Su & " AND")
                Else
                    strSQL.AppendLine(" SB.TANKA_FL = " & FKDef.genmCaseFlg.Case & " AND")
                End If
                strSQL.AppendLine(" SH.DATA_NO = SB.DATA_NO AND ")
                strSQL.AppendLine(" SH.KAISYA_CD = SB.KAISYA_CD ")
                strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
                strSQL.AppendLine(" DN.TANKA_UPD_FL = " & FKDef.genmTnkKsnKbn.UpdFl & " AND")
                strSQL.AppendLine(" DN.DENKU_CD = SB.DENKU_CD AND ")
                strSQL.AppendLine(" DN.KAISYA_CD = SB.KAISYA_CD ")
                ' Joining the work table limits the purchases to products present for this
                ' terminal and valued by GetTnk.
                strSQL.AppendLine(" INNER JOIN WLZ11_ZAIKO_1 AS WK ON ")
                strSQL.AppendLine(" WK.TANA_HOU = " & FKDef.genmTanaHouKbn.GetTnk & " AND")
                strSQL.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND ")
                strSQL.AppendLine(" WK.HIN_CD = SB.HIN_CD AND ")
                strSQL.AppendLine(" WK.KAISYA_CD = SB.KAISYA_CD ")
                strSQL.AppendLine("WHERE")
                ' There is no lower bound, so purchases dated before KikanFr also count toward the
                ' last date.
                strSQL.AppendLine(" SH.DEN_YMD <= '" & Com06_ForSql(m_Joken.KikanTo, False) & "' AND")
                strSQL.AppendLine(" SH.APPROVAL_FL ='" & FKDef.genmApprovalFl.ShoninZumi & "' AND")
                strSQL.AppendLine(" SH.KAISYA_CD = '" & gstrKaiCd & "' ")
                strSQL.AppendLine("  ")
                strSQL.AppendLine("GROUP BY WK.HIN_CD ")
                strSQL.AppendLine("  ) AS S1 ON ")
                strSQL.AppendLine(" S1.HIN_CD = WK1.HIN_CD ")
                strSQL.AppendLine("WHERE ")
                strSQL.AppendLine(" WK1.TANID = '" & gstrTanmatu & "' AND WK1.KAISYA_CD = '" & gstrKaiCd & "' ")

                If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                    If j = 0 Then
                        PO_ErrMsg = "在庫1次ワークの最終仕入日更新に失敗しました。（数量）"
                    Else
                        PO_ErrMsg = "在庫1次ワークの最終仕入日更新に失敗しました。（ｹｰｽ）"
                    End If
                    Exit Function
                End If
            Next j
            FncMakeWk1_LsrSirYmd = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫1次ワークを作成する関数(最終仕入データNo)
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Private Function FncMakeWk1_LsrDataNo(ByRef PO_ErrMsg As String) As Integer

        ' Picks one purchase slip per product on the date found by FncMakeWk1_LsrSirYmd. S2 finds
        ' the latest header CHG_YMD among that date's lines. S1 then takes the largest DATA_NO
        ' among the product's lines whose header has that CHG_YMD. For example, two slips changed
        ' at different times give the later one, and equal change times give the higher DATA_NO.
        Dim strSQL As New StringBuilder

        FncMakeWk1_LsrDataNo = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            For j As Integer = 0 To 1 'ｹｰｽ対応
                'ｹｰｽがなしならスキップ
                If j = 1 And gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Nasi Then
                    Exit For
                End If
                strSQL.Length = 0
                '-- 初期処理 --'
                strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
                If j = 0 Then
                    strSQL.AppendLine(" LSR_DATA_NO = S1.MAX_DATA_NO ")
                Else
                    strSQL.AppendLine(" LSR_DATA_NO_CASE = S1.MAX_DATA_NO ")
                End If

                strSQL.AppendLine("FROM")
                strSQL.AppendLine(" WLZ11_ZAIKO_1 AS WK1 ")
                strSQL.AppendLine(" INNER JOIN (")
                strSQL.AppendLine("SELECT")
                strSQL.AppendLine(" S2.HIN_CD,")
                strSQL.AppendLine(" MAX(SH.DATA_NO) AS MAX_DATA_NO ")

                strSQL.AppendLine("FROM")
                strSQL.AppendLine(" D31_SIR_HD AS SH ")
                strSQL.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
                If j = 0 Then
                    strSQL.AppendLine(" SB.TANKA_FL = " & FKDef.genmCaseFlg.Su & " AND")
                Else
                    strSQL.AppendLine(" SB.TANKA_FL = " & FKDef.genmCaseFlg.Case & " AND")
                End If
                strSQL.AppendLine(" SH.DATA_NO = SB.DATA_NO AND SH.KAISYA_CD = SB.KAISYA_CD ")

                strSQL.AppendLine(" INNER JOIN (")
                strSQL.AppendLine("SELECT")
                strSQL.AppendLine(" WK.HIN_CD,")
                strSQL.AppendLine(" MAX(SH.CHG_YMD) AS MAX_CHG_YMD ")
                strSQL.AppendLine("FROM")
                strSQL.AppendLine(" D31_SIR_HD AS SH ")
                strSQL.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
                If j = 0 Then
                    strSQL.AppendLine(" SB.TANKA_FL = " & FKDef.genmCaseFlg.Su & " AND")
                Else
                    strSQL.AppendLine(" SB.TANKA_FL = " & FKDef.genmCaseFlg.Case & " AND")
                End If
                strSQL.AppendLine(" SH.DATA_NO = SB.DATA_NO AND SH.KAISYA_CD = SB.KAISYA_CD ")
                strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
                strSQL.AppendLine(" DN.TANKA_UPD_FL = " & FKDef.genmTnkKsnKbn.UpdFl & " AND")
                strSQL.AppendLine(" DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
                strSQL.AppendLine(" INNER JOIN WLZ11_ZAIKO_1 AS WK ON ")
                strSQL.AppendLine(" WK.TANA_HOU = " & FKDef.genmTanaHouKbn.GetTnk & " AND")
                If j = 0 Then
                    ' Products without a last purchase date are skipped; RTRIM makes a date of
                    ' spaces count as empty.
                    strSQL.AppendLine(" RTRIM(WK.LSR_SIR_YMD) <> '' AND")
                Else
                    strSQL.AppendLine(" RTRIM(WK.LSR_SIR_YMD_CASE) <> '' AND")
                End If
                strSQL.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND ")
                strSQL.AppendLine(" WK.HIN_CD = SB.HIN_CD AND WK.KAISYA_CD = SB.KAISYA_CD ")
                strSQL.AppendLine("WHERE")
                If j = 0 Then
                    strSQL.AppendLine(" SH.DEN_YMD = WK.LSR_SIR_YMD AND ")
                Else
                    strSQL.AppendLine(" SH.DEN_YMD = WK.LSR_SIR_YMD_CASE AND ")
                End If
                strSQL.AppendLine(" SH.KAISYA_CD = SB.KAISYA_CD ")
                strSQL.AppendLine("  ")
                strSQL.AppendLine("GROUP BY WK.HIN_CD ")
                strSQL.AppendLine("  ) AS S2 ON ")
                ' The outer join matches on product and CHG_YMD only; the slip date itself is
                ' checked inside S2.
                strSQL.AppendLine(" S2.HIN_CD = SB.HIN_CD AND ")
                strSQL.AppendLine(" S2.MAX_CHG_YMD = SH.CHG_YMD ")
                strSQL.AppendLine("WHERE ")
                strSQL.AppendLine(" SH.KAISYA_CD = '" & gstrKaiCd & "' ")
                strSQL.AppendLine("GROUP BY S2.HIN_CD ")

                strSQL.AppendLine("  ) AS S1 ON ")
                strSQL.AppendLine(" S1.HIN_CD = WK1.HIN_CD ")
                strSQL.AppendLine("WHERE ")
                strSQL.AppendLine(" WK1.TANID = '" & gstrTanmatu & "' AND WK1.KAISYA_CD = '" & gstrKaiCd & "' ")

                If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                    If j = 0 Then
                        PO_ErrMsg = "在庫1次ワークの最終仕入ﾃﾞｰﾀNo更新に失敗しました。（数量）"
                    Else
                        PO_ErrMsg = "在庫1次ワークの最終仕入ﾃﾞｰﾀNo更新に失敗しました。（ｹｰｽ）"
                    End If
                    Exit Function
                End If
            Next j


            FncMakeWk1_LsrDataNo = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫1次ワークを作成する関数(最終仕入行No)
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Private Function FncMakeWk1_LsrLineNo(ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New StringBuilder

        FncMakeWk1_LsrLineNo = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            For j As Integer = 0 To 1 'ｹｰｽ対応
                'ｹｰｽがなしならスキップ
                If j = 1 And gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Nasi Then
                    Exit For
                End If
                strSQL.Length = 0

                '-- 初期処理 --'
                strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
                If j = 0 Then
                    strSQL.AppendLine(" LSR_LINE_NO = S1.MAX_LINE_NO ")
                Else
                    strSQL.AppendLine(" LSR_LINE_NO_CASE = S1.MAX_LINE_NO ")
                End If
                strSQL.AppendLine("FROM")
                strSQL.AppendLine(" WLZ11_ZAIKO_1 AS WK1 ")
                strSQL.AppendLine(" INNER JOIN (")
                strSQL.AppendLine("SELECT")
                strSQL.AppendLine(" WK.HIN_CD,")
                strSQL.AppendLine(" MAX(SB.LINE_NO) AS MAX_LINE_NO ")
                strSQL.AppendLine("FROM")
                strSQL.AppendLine(" D31_SIR_HD AS SH ")
                strSQL.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
                If j = 0 Then
                    strSQL.AppendLine(" SB.TANKA_FL = " & FKDef.genmCaseFlg.Su & " AND")
                Else
                    strSQL.AppendLine(" SB.TANKA_FL = " & FKDef.genmCaseFlg.Case & " AND")
                End If
                strSQL.AppendLine(" SH.DATA_NO = SB.DATA_NO AND SH.KAISYA_CD = SB.KAISYA_CD ")
                strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
                strSQL.AppendLine(" DN.TANKA_UPD_FL = " & FKDef.genmTnkKsnKbn.UpdFl & " AND")
                strSQL.AppendLine(" DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
                strSQL.AppendLine(" INNER JOIN WLZ11_ZAIKO_1 AS WK ON ")
                strSQL.AppendLine(" WK.TANA_HOU = " & FKDef.genmTanaHouKbn.GetTnk & " AND")
                If j = 0 Then
                    ' Products whose LSR_DATA_NO is 0 are left out, so they get no line number.
                    strSQL.AppendLine(" RTRIM(WK.LSR_DATA_NO) <> 0 AND")
                    strSQL.AppendLine(" WK.LSR_DATA_NO = SB.DATA_NO AND")
                Else
                    strSQL.AppendLine(" RTRIM(WK.LSR_DATA_NO_CASE) <> 0 AND")
                    strSQL.AppendLine(" WK.LSR_DATA_NO_CASE = SB.DATA_NO AND")
                End If
                strSQL.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND ")
                strSQL.AppendLine(" WK.HIN_CD = SB.HIN_CD AND WK.KAISYA_CD = SB.KAISYA_CD ")
                strSQL.AppendLine("WHERE")
                strSQL.AppendLine(" SH.KAISYA_CD = SB.KAISYA_CD ")
                strSQL.AppendLine("GROUP BY WK.HIN_CD ")
                strSQL.AppendLine("  ) AS S1 ON ")
                strSQL.AppendLine(" S1.HIN_CD = WK1.HIN_CD ")
                strSQL.AppendLine("WHERE ")
                strSQL.AppendLine(" WK1.TANID = '" & gstrTanmatu & "' AND WK1.KAISYA_CD = '" & gstrKaiCd & "' ")

                If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                    If j = 0 Then
                        PO_ErrMsg = "在庫1次ワークの最終仕入行No更新に失敗しました。（数量）"
                    Else
                        PO_ErrMsg = "在庫1次ワークの最終仕入行No更新に失敗しました。（ｹｰｽ）"
                    End If
                    Exit Function
                End If
            Next j

            FncMakeWk1_LsrLineNo = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫1次ワークを作成する関数(最終仕入単価)
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Private Function FncMakeWk1_LsrTanka(ByRef PO_ErrMsg As String) As Integer

        ' Writes the unit (or case) price from the one purchase line identified by the stored slip
        ' and line numbers. With gunyCALC_LAST_SIR_TNK = CalcTnk the price is recomputed as amount
        ' divided by quantity; otherwise the line's own price columns are used. In both cases the
        ' tax-excluded figure is taken when the header's TAX_PROC_FL is TaxOffSotoZei.
        Dim strSQL As New StringBuilder

        FncMakeWk1_LsrTanka = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            For j As Integer = 0 To 1 'ｹｰｽ対応
                'ｹｰｽがなしならスキップ
                If j = 1 And gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Nasi Then
                    Exit For
                End If
                strSQL.Length = 0
                '-- 初期処理 --'
                strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
                If j = 0 Then
                    strSQL.AppendLine(" LSR_TANKA = ")
                Else
                    strSQL.AppendLine(" LSR_CASE_TANKA = ")
                End If
                If gunyCALC_LAST_SIR_TNK = FKDef.genmCalcLastSirTnk.CalcTnk Then
                    '-- 再計算 --'
                    '----------修正　2008/12/10 単価計算の修正-----------------'
                    strSQL.AppendLine(" CASE SH.TAX_PROC_FL  ")
                    strSQL.AppendLine(" WHEN " & FKDef.genmTaxProcFl.TaxOffSotoZei & " THEN  ")
                    ' NULLIF turns a zero quantity into NULL, so the division yields NULL instead
                    ' of an error, and ISNULL then gives 0. For example, ZEIOFF 1000 over SUR 8
                    ' gives 125, and over SUR 0 gives 0.
                    strSQL.AppendLine(" ISNULL(SB.ZEIOFF / NULLIF(SB.SUR,0) ,0) ")
                    strSQL.AppendLine(" ELSE ")
                    strSQL.AppendLine(" ISNULL(SB.KIN / NULLIF(SB.SUR,0) ,0 )  ")
                    strSQL.AppendLine(" END ")
                    '----------修正-----------------'
                Else
                    '-- マスタ取得 --'
                    strSQL.AppendLine(" CASE SH.TAX_PROC_FL  ")
                    strSQL.AppendLine(" WHEN " & FKDef.genmTaxProcFl.TaxOffSotoZei & " THEN  ")
                    strSQL.AppendLine(" SB.TANKA_ZEIOFF  ")
                    strSQL.AppendLine(" ELSE ")
                    strSQL.AppendLine(" SB.TANKA  ")
                    strSQL.AppendLine(" END ")
                End If

                strSQL.AppendLine("FROM")

                strSQL.AppendLine(" WLZ11_ZAIKO_1 AS WK1 ")
                strSQL.AppendLine("  INNER JOIN D32_SIR_BD AS SB ON ")
                If j = 0 Then
                    ' A work row whose stored slip and line numbers match no body line is not
                    ' updated.
                    strSQL.AppendLine(" SB.LINE_NO = WK1.LSR_LINE_NO AND ")
                    strSQL.AppendLine(" SB.DATA_NO = WK1.LSR_DATA_NO AND ")
                    strSQL.AppendLine(" SB.KAISYA_CD = WK1.KAISYA_CD ")
                Else
                    strSQL.AppendLine(" SB.LINE_NO = WK1.LSR_LINE_NO_CASE AND ")
                    strSQL.AppendLine(" SB.DATA_NO = WK1.LSR_DATA_NO_CASE AND ")
                    strSQL.AppendLine(" SB.KAISYA_CD = WK1.KAISYA_CD ")
                End If
                strSQL.AppendLine("  INNER JOIN D31_SIR_HD AS SH ON ")
                strSQL.AppendLine("  SH.DATA_NO = SB.DATA_NO AND ")
                strSQL.AppendLine("  SH.KAISYA_CD = SB.KAISYA_CD ")
                strSQL.AppendLine("WHERE")
                ' Only GetTnk rows are updated, as in the earlier last-purchase steps.
                strSQL.AppendLine(" WK1.TANA_HOU = " & FKDef.genmTanaHouKbn.GetTnk & " AND")
                strSQL.AppendLine(" WK1.TANID = '" & gstrTanmatu & "' AND WK1.KAISYA_CD = '" & gstrKaiCd & "' ")

                If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                    If j = 0 Then
                        PO_ErrMsg = "在庫1次ワークの最終仕入単価更新に失敗しました。（数量）"
                    Else
                        PO_ErrMsg = "在庫1次ワークの最終仕入単価更新に失敗しました。（ｹｰｽ）"
                    End If
                    Exit Function
                End If
            Next j
            FncMakeWk1_LsrTanka = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫1次ワークを作成する関数(最終仕入日)
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Private Function FncMakeWk1_LastSirYmd(ByRef PO_ErrMsg As String) As Integer

        ' Stores in LAST_SIR_YMD the latest slip date, up to KikanTo, of price-updating purchase
        ' lines for every product of the terminal, with no valuation-method or approval test. The
        ' LastSirYmd filter in SubMakeSql_ReadWk1 reads this column. Purchase lines are matched to
        ' work rows by product only, so each warehouse row of a product receives the same date.
        Dim strSQL As New StringBuilder

        FncMakeWk1_LastSirYmd = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            strSQL.Length = 0
            '-- 初期処理 --'
            strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
            strSQL.AppendLine(" LAST_SIR_YMD = S1.MAX_SIR_YMD ")

            strSQL.AppendLine("FROM")

            strSQL.AppendLine(" WLZ11_ZAIKO_1 AS WK1 ")
            strSQL.AppendLine(" INNER JOIN (")
            strSQL.AppendLine("SELECT")
            strSQL.AppendLine(" WK.HIN_CD,")
            strSQL.AppendLine(" WK.SOUKO_CD,")
            strSQL.AppendLine(" MAX(SH.DEN_YMD) AS MAX_SIR_YMD ")
            strSQL.AppendLine("FROM")
            strSQL.AppendLine(" D31_SIR_HD AS SH ")
            strSQL.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            strSQL.AppendLine(" SH.DATA_NO = SB.DATA_NO AND ")
            strSQL.AppendLine(" SH.KAISYA_CD = SB.KAISYA_CD ")
            strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            strSQL.AppendLine(" DN.TANKA_UPD_FL = " & FKDef.genmTnkKsnKbn.UpdFl & " AND")
            strSQL.AppendLine(" DN.DENKU_CD = SB.DENKU_CD AND ")
            strSQL.AppendLine(" DN.KAISYA_CD = SB.KAISYA_CD ")
            strSQL.AppendLine(" INNER JOIN WLZ11_ZAIKO_1 AS WK ON ")
            strSQL.AppendLine(" WK.HIN_CD = SB.HIN_CD AND ")
            strSQL.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND ")
            strSQL.AppendLine(" WK.KAISYA_CD = SB.KAISYA_CD ")
            strSQL.AppendLine("WHERE")
            strSQL.AppendLine(" SH.DEN_YMD <= '" & Com06_ForSql(m_Joken.KikanTo, False) & "' AND")
            strSQL.AppendLine(" SH.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("  ")
            strSQL.AppendLine("GROUP BY WK.HIN_CD,WK.SOUKO_CD ")
            strSQL.AppendLine("  ) AS S1 ON ")
            strSQL.AppendLine(" S1.HIN_CD = WK1.HIN_CD AND ")
            strSQL.AppendLine(" S1.SOUKO_CD = WK1.SOUKO_CD ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" WK1.TANID = '" & gstrTanmatu & "' AND ")
            strSQL.AppendLine(" WK1.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "在庫1次ワークの最終仕入日更新に失敗しました"
                Exit Function
            End If

            FncMakeWk1_LastSirYmd = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫1次ワークを作成する関数(最終売上日)
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Private Function FncMakeWk1_LastUriYmd(ByRef PO_ErrMsg As String) As Integer

        ' Same as the last-purchase date, but over sales slips and matched on warehouse as well.
        ' Each warehouse-product row therefore gets the latest sale from its own warehouse, and
        ' rows with no such sale keep their inserted value.
        Dim strSQL As New StringBuilder

        FncMakeWk1_LastUriYmd = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            strSQL.Length = 0
            '-- 初期処理 --'
            strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
            strSQL.AppendLine(" LAST_URI_YMD = S1.MAX_URI_YMD ")
            strSQL.AppendLine("FROM")
            strSQL.AppendLine(" WLZ11_ZAIKO_1 AS WK1 ")
            strSQL.AppendLine(" INNER JOIN (")
            strSQL.AppendLine("SELECT")
            strSQL.AppendLine(" WK.HIN_CD,")
            strSQL.AppendLine(" WK.SOUKO_CD,")
            strSQL.AppendLine(" MAX(UH.DEN_YMD) AS MAX_URI_YMD ")
            strSQL.AppendLine("FROM")
            strSQL.AppendLine(" D11_URI_HD AS UH ")
            strSQL.AppendLine(" INNER JOIN D12_URI_BD AS UB ON ")
            strSQL.AppendLine(" UH.DATA_NO = UB.DATA_NO AND ")
            strSQL.AppendLine(" UH.KAISYA_CD = UB.KAISYA_CD ")
            strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            strSQL.AppendLine(" DN.TANKA_UPD_FL = " & FKDef.genmTnkKsnKbn.UpdFl & " AND")
            strSQL.AppendLine(" DN.DENKU_CD = UB.DENKU_CD AND ")
            strSQL.AppendLine(" DN.KAISYA_CD = UB.KAISYA_CD ")
            strSQL.AppendLine(" INNER JOIN WLZ11_ZAIKO_1 AS WK ON ")
            strSQL.AppendLine(" WK.HIN_CD = UB.HIN_CD AND ")
            strSQL.AppendLine(" WK.SOUKO_CD = UB.SOUKO_CD AND ")
            strSQL.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND ")
            strSQL.AppendLine(" WK.KAISYA_CD = UB.KAISYA_CD ")
            strSQL.AppendLine("WHERE")
            strSQL.AppendLine(" UH.DEN_YMD <= '" & Com06_ForSql(m_Joken.KikanTo, False) & "' AND")
            strSQL.AppendLine(" UH.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("  ")
            strSQL.AppendLine("GROUP BY WK.HIN_CD,WK.SOUKO_CD ")
            strSQL.AppendLine("  ) AS S1 ON ")
            strSQL.AppendLine(" S1.HIN_CD = WK1.HIN_CD AND ")
            strSQL.AppendLine(" S1.SOUKO_CD = WK1.SOUKO_CD ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" WK1.TANID = '" & gstrTanmatu & "' AND ")
            strSQL.AppendLine(" WK1.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "在庫1次ワークの最終売上日更新に失敗しました"
                Exit Function
            End If

            FncMakeWk1_LastUriYmd = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫1次ワークを作成する関数(移動平均　累計)
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Private Function FncMakeWk1_AvgRuikei(ByRef PO_ErrMsg As String) As Integer

        ' For products valued by warehouse moving average (TANA_HOU = SokoMtank), sums the
        ' R31_SOUKO_HIN ledger movements of each warehouse-product dated after ST_KAZN_YMD up to
        ' KikanTo. Quantities go to SUR and JUR and the tax-excluded amount to ZEIOFF.
        ' FncMakeWk1_AvgTanka divides these totals, and FncMakeWk1_KonZan uses AVG_RUI_ZEIOFF for
        ' the closing amount. Rows with no ledger entry in range are not updated.
        Dim strSQL As New StringBuilder

        FncMakeWk1_AvgRuikei = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            '-- 移動平均　累計 --'
            strSQL.Length = 0
            '-- 初期処理 --'
            strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
            strSQL.AppendLine(" AVG_RUI_SUR = R1.SUM_SUR,")
            strSQL.AppendLine(" AVG_RUI_JUR = R1.SUM_JUR,")
            strSQL.AppendLine(" AVG_RUI_ZEIOFF = R1.SUM_ZEIOFF ")
            strSQL.AppendLine("FROM")
            strSQL.AppendLine(" WLZ11_ZAIKO_1 AS WK1 ")
            strSQL.AppendLine("  INNER JOIN (")
            strSQL.AppendLine("SELECT")
            strSQL.AppendLine(" WK.SOUKO_CD, WK.HIN_CD,")
            strSQL.AppendLine(" SUM(SHR.SUR) AS SUM_SUR,")
            strSQL.AppendLine(" SUM(SHR.JUR) AS SUM_JUR,")
            '-- 追加　2008/12/16 --'
            strSQL.AppendLine(" SUM(SHR.ZEIOFF) AS SUM_ZEIOFF ")
            strSQL.AppendLine("FROM")
            strSQL.AppendLine(" R31_SOUKO_HIN AS SHR ")
            strSQL.AppendLine(" INNER JOIN WLZ11_ZAIKO_1 AS WK ON ")
            strSQL.AppendLine(" WK.TANA_HOU = " & FKDef.genmTanaHouKbn.SokoMtank & " AND")
            strSQL.AppendLine(" WK.SOUKO_CD = SHR.SOUKO_CD AND ")
            strSQL.AppendLine(" WK.HIN_CD = SHR.HIN_CD AND ")
            strSQL.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND WK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("WHERE")
            '---20090222 [在庫基準]に修正対応 Start---'
            If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                '-- 入庫日 --'
                strSQL.AppendLine(" SHR.INOUT_YMD > WK.ST_KAZN_YMD AND")
                ' gunyZAIKO_KJN selects the date column: INOUT_YMD when it is HaitYmd, DEN_YMD
                ' otherwise. FncMakeWk1_ZenZanSur and FncMakeWk1_KonSur make the same choice, so
                ' the periods line up.
                strSQL.AppendLine(" SHR.INOUT_YMD <= '" & Com06_ForSql(m_Joken.KikanTo, False) & "' AND")
            Else
                '-- 伝票日 --'
                strSQL.AppendLine(" SHR.DEN_YMD > WK.ST_KAZN_YMD AND")
                strSQL.AppendLine(" SHR.DEN_YMD <= '" & Com06_ForSql(m_Joken.KikanTo, False) & "' AND")
            End If
            '---20090222 [在庫基準]に修正対応 End---'
            strSQL.AppendLine(" SHR.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("GROUP BY WK.SOUKO_CD, WK.HIN_CD ")
            strSQL.AppendLine("  ) AS R1 ON ")
            strSQL.AppendLine(" WK1.SOUKO_CD = R1.SOUKO_CD AND ")
            strSQL.AppendLine(" WK1.HIN_CD = R1.HIN_CD AND ")
            strSQL.AppendLine(" WK1.TANID = '" & gstrTanmatu & "' AND WK1.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "在庫1次ワークの累計更新に失敗しました。"
                Exit Function
            End If

            FncMakeWk1_AvgRuikei = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫1次ワークを作成する関数(移動平均単価　算出)
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Private Function FncMakeWk1_AvgTanka(ByRef PO_ErrMsg As String) As Integer

        ' Computes AVG_TANKA for SokoMtank rows as (start amount + cumulative amount) / (start
        ' quantity + cumulative quantity). The result is rounded to gKetaTANKA_SYOSU_CALC decimals
        ' in the way KNG_HSU_FL selects.
        Dim strSQL As New StringBuilder

        FncMakeWk1_AvgTanka = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            Dim strKaizanTnkAvg As String

            '-- 計算式 --'
            strKaizanTnkAvg = "(ST_KAZN_KIN_NUKI + AVG_RUI_ZEIOFF) / (ST_KAZN_SUR + AVG_RUI_SUR)"

            '-- 仮作成 --'
            strSQL.Length = 0
            '-- 初期処理 --'
            strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
            strSQL.AppendLine(" AVG_TANKA = (")
            ' When start plus cumulative quantity is 0 (for example, 10 on hand and -10 moved),
            ' the price is 0, which also avoids dividing by zero. FncMakeWk1_ZaikoTanka then falls
            ' back to the standard price.
            strSQL.AppendLine("CASE (ST_KAZN_SUR + AVG_RUI_SUR) WHEN 0 THEN 0 ELSE (")
            strSQL.AppendLine("CASE KNG_HSU_FL")
            strSQL.AppendLine(" WHEN " & FKDef.genmHsuKbn.Setto & " THEN")
            ' The Setto branch rounds the absolute value up and restores the sign, i.e. away from
            ' zero. With 2 decimals, 1000 / 3 = 333.333... gives 333.34, and -333.333... gives
            ' -333.34.
            strSQL.AppendLine(" (CEILING(ABS(" & strKaizanTnkAvg & ") * POWER(10, " & gKetaTANKA_SYOSU_CALC & ")) / POWER(10, " & gKetaTANKA_SYOSU_CALC & ") * SIGN(" & strKaizanTnkAvg & "))")
            strSQL.AppendLine(" WHEN " & FKDef.genmHsuKbn.Roundup & " THEN")
            ' The Roundup branch is ordinary rounding: 333.335 gives 333.34. The ELSE branch
            ' passes 1 as ROUND's third argument, which truncates: 333.339 gives 333.33.
            strSQL.AppendLine(" ROUND((" & strKaizanTnkAvg & "), " & gKetaTANKA_SYOSU_CALC & ", 0)")
            strSQL.AppendLine(" ELSE")
            strSQL.AppendLine(" ROUND((" & strKaizanTnkAvg & "), " & gKetaTANKA_SYOSU_CALC & ", 1) ")
            strSQL.AppendLine("END")
            strSQL.AppendLine(" ) ")
            strSQL.AppendLine("END")
            strSQL.AppendLine(") ")
            strSQL.AppendLine("WHERE")
            strSQL.AppendLine(" TANA_HOU = " & FKDef.genmTanaHouKbn.SokoMtank & " AND")
            strSQL.AppendLine(" TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "在庫1次ワークの移動平均単価更新に失敗しました。"
                Exit Function
            End If

            ' Runs when gunyUSE_IRISU_CASE is non-zero. Case price = unit price × HIRI_SUR with no
            ' further rounding; for example, 333.34 × 12 = 4000.08.
            If gunyUSE_IRISU_CASE Then
                '-- ケース単価(ｹｰｽ入数計算する場合)　追加 20091026 --'
                strSQL.Length = 0
                strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
                strSQL.AppendLine(" AVG_CASE_TANKA = AVG_TANKA * HIRI_SUR ")
                strSQL.AppendLine("WHERE")
                strSQL.AppendLine(" TANA_HOU = " & FKDef.genmTanaHouKbn.SokoMtank & " AND")
                strSQL.AppendLine(" TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & gstrKaiCd & "' ")

                If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                    PO_ErrMsg = "在庫1次ワークの移動平均ｹｰｽ単価更新に失敗しました。"
                    Exit Function
                End If
            End If

            FncMakeWk1_AvgTanka = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫1次ワークを作成する関数(在庫単価 算出)
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Private Function FncMakeWk1_ZaikoTanka(ByRef PO_ErrMsg As String) As Integer

        ' Chooses the stock price for every work row of the terminal by valuation method. Hgen
        ' takes the standard price. GetTnk takes the last purchase price and SokoMtank the moving
        ' average, each falling back to the standard price when it is 0. Any other method gets 0.
        ' CASE_TANKA follows the same rule with the case columns, so this step must run after the
        ' last-purchase and moving-average steps.
        Dim strSQL As New StringBuilder

        FncMakeWk1_ZaikoTanka = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            '-- 在庫単価 --'
            strSQL.Length = 0
            '-- 初期処理 --'
            strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
            strSQL.AppendLine(" TANKA = (")
            strSQL.AppendLine("CASE TANA_HOU")
            strSQL.AppendLine(" WHEN " & FKDef.genmTanaHouKbn.Hgen & " THEN HGEN_TNK_NUKI")

            strSQL.AppendLine(" WHEN " & FKDef.genmTanaHouKbn.GetTnk & " THEN (")
            ' CASE ... WHEN 0 does not match NULL, so a NULL LSR_TANKA passes through the ELSE
            ' branch as NULL rather than taking the standard price.
            strSQL.AppendLine("CASE LSR_TANKA")
            strSQL.AppendLine(" WHEN 0 THEN HGEN_TNK_NUKI")
            strSQL.AppendLine(" ELSE LSR_TANKA ")
            strSQL.AppendLine("END")
            strSQL.AppendLine(" )")

            strSQL.AppendLine(" WHEN " & FKDef.genmTanaHouKbn.SokoMtank & " THEN (")
            strSQL.AppendLine("CASE AVG_TANKA")
            strSQL.AppendLine(" WHEN 0 THEN HGEN_TNK_NUKI")
            strSQL.AppendLine(" ELSE AVG_TANKA ")
            strSQL.AppendLine("END")
            strSQL.AppendLine(" )")

            strSQL.AppendLine(" ELSE (")
            strSQL.AppendLine("0")
            strSQL.AppendLine(" ) ")
            strSQL.AppendLine("END")
            strSQL.AppendLine(") ")
            '-- ケース単価 --'

            strSQL.AppendLine(",")
            strSQL.AppendLine(" CASE_TANKA = (")
            strSQL.AppendLine("CASE TANA_HOU")
            strSQL.AppendLine(" WHEN " & FKDef.genmTanaHouKbn.Hgen & " THEN HGEN_CASE_TNK_NUKI")

            strSQL.AppendLine(" WHEN " & FKDef.genmTanaHouKbn.GetTnk & " THEN (")
            strSQL.AppendLine("CASE LSR_CASE_TANKA")
            strSQL.AppendLine(" WHEN 0 THEN HGEN_CASE_TNK_NUKI")
            strSQL.AppendLine(" ELSE LSR_CASE_TANKA ")
            strSQL.AppendLine("END")
            strSQL.AppendLine(" )")

            strSQL.AppendLine(" WHEN " & FKDef.genmTanaHouKbn.SokoMtank & " THEN (")
            strSQL.AppendLine("CASE AVG_CASE_TANKA")
            strSQL.AppendLine(" WHEN 0 THEN HGEN_CASE_TNK_NUKI")
            strSQL.AppendLine(" ELSE AVG_CASE_TANKA ")
            strSQL.AppendLine("END")
            strSQL.AppendLine(" )")

            strSQL.AppendLine(" ELSE (")
            strSQL.AppendLine("0")
            strSQL.AppendLine(" ) ")
            strSQL.AppendLine("END")
            strSQL.AppendLine(") ")
            strSQL.AppendLine("WHERE")
            strSQL.AppendLine(" TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "在庫1次ワークの更新に失敗しました。（在庫単価算出）"
                Exit Function
            End If

            FncMakeWk1_ZaikoTanka = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫1次ワークを作成する関数(期首在庫　発生数量まで)
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Private Function FncMakeWk1_ZenZanSur(ByRef PO_ErrMsg As String) As Integer

        ' Rolls the start balance forward to just before KikanFr by adding ledger movements dated
        ' after ST_KAZN_YMD and before KikanFr to ZEN_ZAN_SUR. For example, a start balance of 100
        ' with movements +20 and -5 in that window gives 115. Rows without such movements keep the
        ' start balance from FncMakeWk1_All.
        Dim strSQL As New StringBuilder

        FncMakeWk1_ZenZanSur = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            strSQL.Length = 0
            '-- 初期処理 --'
            strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
            If gunyTANA_SUR_KBN = FKDef.genmTanaSurKbn.Jur Then
                strSQL.AppendLine(" ZEN_ZAN_SUR = ZEN_ZAN_SUR + R1.SUM_JUR ")
            Else
                strSQL.AppendLine(" ZEN_ZAN_SUR = ZEN_ZAN_SUR + R1.SUM_SUR ")
            End If
            strSQL.AppendLine("FROM")

            strSQL.AppendLine(" WLZ11_ZAIKO_1 AS WK1 ")
            strSQL.AppendLine(" INNER JOIN (")
            strSQL.AppendLine("SELECT")
            strSQL.AppendLine(" WK.SOUKO_CD, WK.HIN_CD,")
            strSQL.AppendLine(" SUM(SHR.SUR) AS SUM_SUR,")
            strSQL.AppendLine(" SUM(SHR.JUR) AS SUM_JUR ")
            strSQL.AppendLine("FROM")
            strSQL.AppendLine(" R31_SOUKO_HIN AS SHR ")
            strSQL.AppendLine(" INNER JOIN WLZ11_ZAIKO_1 AS WK ON ")
            strSQL.AppendLine(" WK.SOUKO_CD = SHR.SOUKO_CD AND")
            strSQL.AppendLine(" WK.HIN_CD = SHR.HIN_CD AND ")
            strSQL.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND WK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("WHERE")
            '---20090222 [在庫基準]に修正対応---'
            If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                '-- 入庫日 --'
                strSQL.AppendLine(" SHR.INOUT_YMD > WK.ST_KAZN_YMD AND")
                ' Uses strictly before KikanFr. Movements dated on KikanFr belong to the period
                ' and are counted by FncMakeWk1_KonSur, which uses >=.
                strSQL.AppendLine(" SHR.INOUT_YMD < '" & Com06_ForSql(m_Joken.KikanFr, False) & "' AND")
            Else
                '-- 伝票日 --'
                strSQL.AppendLine(" SHR.DEN_YMD > WK.ST_KAZN_YMD AND")
                strSQL.AppendLine(" SHR.DEN_YMD < '" & Com06_ForSql(m_Joken.KikanFr, False) & "' AND")
            End If
            strSQL.AppendLine(" SHR.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("GROUP BY WK.SOUKO_CD, WK.HIN_CD ")
            strSQL.AppendLine("  ) AS R1 ON ")
            strSQL.AppendLine(" WK1.SOUKO_CD = R1.SOUKO_CD AND")
            strSQL.AppendLine(" WK1.HIN_CD = R1.HIN_CD AND ")
            strSQL.AppendLine(" WK1.TANID = '" & gstrTanmatu & "' AND WK1.KAISYA_CD = '" & gstrKaiCd & "'")


            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "在庫1次ワークの更新に失敗しました。（期間FROMまでの発生数量加算）"
                Exit Function
            End If

            FncMakeWk1_ZenZanSur = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫1次ワークを作成する関数(今回発生数量)
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Private Function FncMakeWk1_KonSur(ByVal PI_Kbn As String, ByRef PO_ErrMsg As String) As Integer

        ' Sets one period quantity column from ledger movements between KikanFr and KikanTo
        ' inclusive and after ST_KAZN_YMD, chosen by PI_Kbn. SIR and URI select rows by
        ' DEN_BNR_CD, and the other four by DENKU_CD. Outflows (URI, PRD_BUZAI, SYUKKO) are
        ' negated so KonZan can subtract them; for example, a sales sum of -7 is stored as URI_SUR
        ' 7.
        Dim strSQL As New StringBuilder

        FncMakeWk1_KonSur = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
            ' An unrecognised PI_Kbn appends no SET clause, so the statement cannot run and the
            ' function returns -255.
            Select Case PI_Kbn
                Case "SIR"
                    '-- 仕入 --'
                    If gunyTANA_SUR_KBN = FKDef.genmTanaSurKbn.Jur Then
                        strSQL.AppendLine(" SIR_SUR = R1.SUM_JUR ")
                    Else
                        strSQL.AppendLine(" SIR_SUR = R1.SUM_SUR ")
                    End If
                Case "URI"
                    '-- 売上 --'
                    If gunyTANA_SUR_KBN = FKDef.genmTanaSurKbn.Jur Then
                        strSQL.AppendLine(" URI_SUR = (R1.SUM_JUR * -1)")
                    Else
                        strSQL.AppendLine(" URI_SUR = (R1.SUM_SUR * -1)")
                    End If
                Case "PRD_SEIHIN"
                    '-- 生産_製品 --'
                    If gunyTANA_SUR_KBN = FKDef.genmTanaSurKbn.Jur Then
                        strSQL.AppendLine(" NYU_SUR = R1.SUM_JUR ")
                    Else
                        strSQL.AppendLine(" NYU_SUR = R1.SUM_SUR ")
                    End If
                Case "PRD_BUZAI"
                    '-- 生産_部材 --'
                    If gunyTANA_SUR_KBN = FKDef.genmTanaSurKbn.Jur Then
                        strSQL.AppendLine(" SYU_SUR = (R1.SUM_JUR * -1) ")
                    Else
                        strSQL.AppendLine(" SYU_SUR = (R1.SUM_SUR * -1) ")
                    End If
                Case "NYUUKO"
                    '-- 入庫 --'
                    If gunyTANA_SUR_KBN = FKDef.genmTanaSurKbn.Jur Then
                        ' Adds to the value PRD_SEIHIN wrote, so NYU_SUR holds both production
                        ' receipts and transfer receipts.
                        strSQL.AppendLine(" NYU_SUR = (NYU_SUR + R1.SUM_JUR) ")
                    Else
                        strSQL.AppendLine(" NYU_SUR = (NYU_SUR + R1.SUM_SUR) ")
                    End If
                Case "SYUKKO"
                    '-- 出庫 --'
                    If gunyTANA_SUR_KBN = FKDef.genmTanaSurKbn.Jur Then
                        strSQL.AppendLine(" SYU_SUR = (SYU_SUR + (R1.SUM_JUR * -1)) ")
                    Else
                        strSQL.AppendLine(" SYU_SUR = (SYU_SUR + (R1.SUM_SUR * -1)) ")
                    End If
            End Select
            '-- 共通　集計範囲を条件に --'
            strSQL.AppendLine("FROM")

            strSQL.AppendLine(" WLZ11_ZAIKO_1 AS WK1 ")
            strSQL.AppendLine("  INNER JOIN (")
            strSQL.AppendLine("SELECT")
            strSQL.AppendLine(" WK.SOUKO_CD, WK.HIN_CD,")
            strSQL.AppendLine(" SUM(SHR.SUR) AS SUM_SUR,")
            strSQL.AppendLine(" SUM(SHR.JUR) AS SUM_JUR ")
            strSQL.AppendLine("FROM")
            strSQL.AppendLine(" R31_SOUKO_HIN AS SHR ")
            strSQL.AppendLine(" INNER JOIN WLZ11_ZAIKO_1 AS WK ON ")
            strSQL.AppendLine(" WK.SOUKO_CD = SHR.SOUKO_CD AND")
            strSQL.AppendLine(" WK.HIN_CD = SHR.HIN_CD AND ")
            strSQL.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND WK.KAISYA_CD = '" & gstrKaiCd & "'")
            strSQL.AppendLine("WHERE")
            '---20090222 [在庫基準]に修正対応---'
            If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                '-- 入庫日 --'
                strSQL.AppendLine(" SHR.INOUT_YMD > WK.ST_KAZN_YMD AND")
                ' Same date-column choice as the other ledger steps, with both period ends
                ' inclusive.
                strSQL.AppendLine(" SHR.INOUT_YMD >= '" & Com06_ForSql(m_Joken.KikanFr, False) & "' AND")
                strSQL.AppendLine(" SHR.INOUT_YMD <= '" & Com06_ForSql(m_Joken.KikanTo, False) & "' AND")
            Else
                '-- 伝票日 --'
                strSQL.AppendLine(" SHR.DEN_YMD  > WK.ST_KAZN_YMD AND")
                strSQL.AppendLine(" SHR.DEN_YMD  >= '" & Com06_ForSql(m_Joken.KikanFr, False) & "' AND")
                strSQL.AppendLine(" SHR.DEN_YMD  <= '" & Com06_ForSql(m_Joken.KikanTo, False) & "' AND")
            End If

            Select Case PI_Kbn
                Case "SIR"
                    '-- 仕入 --'
                    strSQL.AppendLine(" (SHR.DEN_BNR_CD = '1') AND")
                Case "URI"
                    '-- 売上 --'
                    strSQL.AppendLine(" (SHR.DEN_BNR_CD = '5') AND")
                Case "PRD_SEIHIN"
                    '-- 社内製品 --'
                    strSQL.AppendLine(" (SHR.DENKU_CD = 'A10') AND")
                Case "PRD_BUZAI"
                    '-- 社内部材 --'
                    strSQL.AppendLine(" (SHR.DENKU_CD = 'A11') AND")
                Case "NYUUKO"
                    '-- 入庫 --'
                    strSQL.AppendLine(" (SHR.DENKU_CD = '711') AND")
                Case "SYUKKO"
                    '-- 出庫 --'
                    strSQL.AppendLine(" (SHR.DENKU_CD = '712' OR")
                    strSQL.AppendLine("  SHR.DENKU_CD = '713') AND")
            End Select

            strSQL.AppendLine(" SHR.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("GROUP BY WK.SOUKO_CD, WK.HIN_CD ")
            strSQL.AppendLine("  ) AS R1 ON ")
            strSQL.AppendLine(" WK1.SOUKO_CD = R1.SOUKO_CD AND")
            strSQL.AppendLine(" WK1.HIN_CD = R1.HIN_CD AND ")
            strSQL.AppendLine(" WK1.TANID = '" & gstrTanmatu & "' AND WK1.KAISYA_CD = '" & gstrKaiCd & "'")

            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "在庫1次ワークの更新に失敗しました。（今回発生数量）"
                Exit Function
            End If


            FncMakeWk1_KonSur = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫1次ワークを作成する関数(今回残高数量)
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Private Function FncMakeWk1_KonZan(ByRef PO_ErrMsg As String) As Integer

        ' Computes the closing quantity as opening + purchases − sales + receipts − issues; for
        ' example, 10 + 5 − 3 + 2 − 1 = 13. It then computes the closing amount. For every method
        ' except SokoMtank, the amount is quantity × TANKA with the product's rounding. For
        ' SokoMtank it is start amount plus cumulative amount, or 0 when the quantity is 0.
        Dim strSQL As New StringBuilder

        FncMakeWk1_KonZan = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            '-- 今回残高数量 --'
            strSQL.Length = 0
            '-- 初期処理 --'
            strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
            ' A NULL in any of the five terms makes KON_ZAN_SUR NULL.
            strSQL.AppendLine(" KON_ZAN_SUR = (ZEN_ZAN_SUR + SIR_SUR - URI_SUR + NYU_SUR - SYU_SUR) ")
            strSQL.AppendLine("WHERE")
            strSQL.AppendLine(" TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & gstrKaiCd & "'")
            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "在庫1次ワークの更新に失敗しました。（今回残高数量）"
                Exit Function
            End If

            '-- 残高金額 --'
            strSQL.Length = 0
            '-- 初期処理 --'
            strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
            '-- 標準,最終仕入,移動平均　金額算出--'
            strSQL.AppendLine(" KON_ZAN_KIN = ( ")
            strSQL.AppendLine("CASE KNG_HSU_FL")
            strSQL.AppendLine(" WHEN " & FKDef.genmHsuKbn.Setto & " THEN")
            ' Rounds to whole units. For example, 13 × 12.4 = 161.2 gives 162 with Setto, 161 with
            ' ordinary rounding and 161 with truncation; 162.5 gives 163, 163 and 162.
            strSQL.AppendLine(" (CEILING(ABS(KON_ZAN_SUR * TANKA) * POWER(10, 0)) / POWER(10, 0) * SIGN(KON_ZAN_SUR * TANKA))")
            strSQL.AppendLine(" WHEN " & FKDef.genmHsuKbn.Roundup & " THEN")
            strSQL.AppendLine(" ROUND((KON_ZAN_SUR * TANKA), 0, 0)")
            strSQL.AppendLine(" ELSE")
            strSQL.AppendLine(" ROUND((KON_ZAN_SUR * TANKA), 0, 1) ")
            strSQL.AppendLine("END ), ")
            '-- 倉庫単価時移動平均 ほか の単価 --'
            strSQL.AppendLine(" CASE_KON_ZAN_KIN = (CASE HIRI_SUR WHEN 0 THEN 0 ELSE ( ")
            strSQL.AppendLine("CASE KNG_HSU_FL")
            strSQL.AppendLine(" WHEN " & FKDef.genmHsuKbn.Setto & " THEN")
            strSQL.AppendLine(" (CEILING(ABS(KON_ZAN_SUR * TANKA) * POWER(10, 0)) / POWER(10, 0) * SIGN(KON_ZAN_SUR * TANKA))")
            strSQL.AppendLine(" WHEN " & FKDef.genmHsuKbn.Roundup & " THEN")
            strSQL.AppendLine(" ROUND((KON_ZAN_SUR * TANKA), 0, 0)")
            strSQL.AppendLine(" ELSE")
            strSQL.AppendLine(" ROUND((KON_ZAN_SUR * TANKA), 0, 1) ")
            strSQL.AppendLine("END ) ")
            strSQL.AppendLine("  END) ")
            strSQL.AppendLine("WHERE")
            strSQL.AppendLine(" TANA_HOU <> " & FKDef.genmTanaHouKbn.SokoMtank & " AND")
            strSQL.AppendLine(" TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & gstrKaiCd & "'")
            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "在庫1次ワークの更新に失敗しました。（今回残高金額）"
                Exit Function
            End If

            ' SokoMtank rows take the amount directly from ST_KAZN_KIN_NUKI + AVG_RUI_ZEIOFF
            ' instead of quantity × price. For example, a start amount of 1000 and cumulative 500
            ' give 1500, whatever AVG_TANKA was rounded to. The case amount is the same figure,
            ' except that it is 0 when HIRI_SUR is 0.
            strSQL.Length = 0
            '-- 初期処理 --'
            strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
            '-- 倉庫単価移動平均 --'
            strSQL.AppendLine(" KON_ZAN_KIN = (CASE WHEN KON_ZAN_SUR = 0 THEN 0 ELSE (ST_KAZN_KIN_NUKI + AVG_RUI_ZEIOFF) END), ")
            '-- 倉庫単価移動平均 ケース --'
            strSQL.AppendLine(" CASE_KON_ZAN_KIN = (CASE WHEN HIRI_SUR  = 0 THEN 0 WHEN KON_ZAN_SUR = 0 THEN 0 ELSE (ST_KAZN_KIN_NUKI + AVG_RUI_ZEIOFF) END) ")
            strSQL.AppendLine("WHERE")
            strSQL.AppendLine(" TANA_HOU = " & FKDef.genmTanaHouKbn.SokoMtank & " AND")
            strSQL.AppendLine(" TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & gstrKaiCd & "'")
            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "在庫1次ワークの更新に失敗しました。（今回残高金額　倉庫移動平均）"
                Exit Function
            End If


            FncMakeWk1_KonZan = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    '----------------------------------------------------------------------------------------------
    ' 機能      : 在庫1次ワークを商品コードと商品名を更新する関数(商品コード頭X桁)
    '           : 
    ' 返り値    : 0   ： 終了
    '           : 0以外   ： エラー
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------------------------------
    ' 《履歴》
    '           : 
    '----------------------------------------------------------------------------------------------
    Private Function FncMakeWk1_ChangeHinCdNm(ByVal PI_HinCd As String, _
                                              ByVal PI_HinNm As String, _
                                              ByRef PO_ErrMsg As String) As Integer

        ' Merges work rows under one product code. Every terminal row whose HIN_CD starts with the
        ' first CInt(m_Joken.Keta) characters of PI_HinCd gets HIN_CD = PI_HinCd and HIN_NM =
        ' PI_HinNm. For example, Keta '3' and PI_HinCd 'ABC001' rewrite every code matching
        ' 'ABC%'. If Keta is not an integer string, CInt throws and the catch reports it in
        ' PO_ErrMsg.
        Dim strSQL As New StringBuilder

        FncMakeWk1_ChangeHinCdNm = -255

        Try

            '-- 初期処理 --'
            PO_ErrMsg = ""

            '-- 更新 --'
            strSQL.Length = 0
            '-- 初期処理 --'
            strSQL.AppendLine("UPDATE WLZ11_ZAIKO_1 SET")
            strSQL.AppendLine(" HIN_CD = '" & PI_HinCd & "', ")
            strSQL.AppendLine(" HIN_NM = '" & Com06_ForSql(PI_HinNm, False) & "' ")
            strSQL.AppendLine("WHERE")
            strSQL.AppendLine(" HIN_CD LIKE '" & Left(PI_HinCd, CInt(m_Joken.Keta)) & "%' AND ")
            strSQL.AppendLine(" TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & gstrKaiCd & "'")

            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "在庫1次ワークの更新に失敗しました。（商品コード頭X桁）"
                Exit Function
            End If

            FncMakeWk1_ChangeHinCdNm = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetFrame(0).GetMethod.Name
        End Try

    End Function

End Module
'##############################################################################################################################
