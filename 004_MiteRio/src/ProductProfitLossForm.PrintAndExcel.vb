' Produces the product profit-and-loss list from the rows in the form's data set, either printed
' or previewed (SubF10Syori) or saved as an .xlsx file (SubF11Syori). Both handlers call
' PrintCommon, which checks that the design template exists and picks the sheet name, column count
' and rows per record from the aggregation index, layout and display mode. PrintCommon then hands
' off to PrintData, or to PrintProfitLossData for two-line display, to fill XlsxReport1. Each
' handler wraps the finished document named 商品損益一覧表 in FRM_COM01_Preview; the Excel path also runs
' a workbook macro over the saved file and opens it. The progress dialog m_frmSyori is shared
' state: PrintCommon creates it and closes it only on success, so each handler's Finally closes
' whatever is left open.
Imports GrapeCity.Win.Editors
Imports AdvanceSoftware.VBReport8


Partial Public Class ProductProfitLossForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Prints or previews the report. Every exit runs the Finally block, including the early ones
    ''' before the form is disabled. That block restores the default printer to
    ''' gstrDefaultPrinterNm, closes any leftover progress dialog, re-enables the form and shows
    ''' WW_ErrMsg if it is set.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

        Dim WW_ErrMsg As String = ""

        Try
            ' An empty grid means nothing to print; the message set here is displayed by the
            ' Finally block, not by this branch.
            If Me.spdMain.ActiveSheet.RowCount = 0 Then
                WW_ErrMsg = "印刷するデータがありません"
                Exit Sub
            End If

            Me.Enabled = False
            Cursor = Cursors.WaitCursor

            '---------------------------
            'プリンタチェック
            '---------------------------
            Dim strPrnNM As String = ""
            Dim strPrnNM2 As String = ""
            Dim blnSettei As Boolean = False
            Dim strPrnMsg As String = ""
            Dim iVal As Integer

            ' strPrnMsg first holds the check's result. When that is empty it is replaced by the
            ' printer name returned through strPrnNM. From then on the variable is the printer
            ' name used for the default-printer switch and for the preview form; a non-empty
            ' result is passed on unchanged as that name.
            strPrnMsg = Com02_CheckWanPrinter(strPrnNM2, strPrnNM, blnSettei)
            ' Only a direct print with no usable printer is stopped; with preview checked the flow
            ' continues even when the name is empty.
            If strPrnMsg = "" Then
                'Wan再帰印刷用プリンタが設定されていない場合
                strPrnMsg = strPrnNM

                'プレビュー非表示の場合
                If Not chkPreview.Checked And strPrnMsg = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbNewLine & _
                                    "プリンタを設定してください",
                                    "商品損益一覧表",
                                    MessageBoxButtons.OK)
                    ' Leaving here skips the default-printer change, but Finally still resets the
                    ' default printer to gstrDefaultPrinterNm.
                    Exit Sub
                End If
            End If

            'デフォルトプリンタの変更
            FK01_SetDefaultPrinter(strPrnMsg)


            ' Builds the report into XlsxReport1 for printing. PrintCommon returns -255 on any
            ' failure, with the reason either in WW_ErrMsg or already shown by PrintData.
            iVal = PrintCommon(False, WW_ErrMsg)
            If iVal < 0 Then
                Exit Sub
            End If


            ' The document is fetched by the title that PrintData passes to Report.Start, so the
            ' two strings must stay identical. The second argument is a path under the temporary
            ' directory.
            Dim frmPreview As New FRM_COM01_Preview(
    "商品損益一覧表",
    gstrMyTmpDirNm & "\商品損益一覧表",
    strPrnMsg)
            frmPreview.SetDocument(XlsxReport1.GetDocument("商品損益一覧表"))

            ' With preview checked the document is shown in a modal dialog owned by this form;
            ' otherwise it is printed without a preview.
            If chkPreview.Checked = True Then
                frmPreview.ShowDialog(Me)
            Else
                frmPreview.PrintDirect()
            End If

            frmPreview.Dispose()
            frmPreview = Nothing


        Catch ex As Exception
            ' GetFrame(0) is the frame of this handler, so the message names this class and method
            ' rather than the place the exception was thrown.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally

            'デフォルトプリンタを元に戻す
            FK01_SetDefaultPrinter(gstrDefaultPrinterNm)

            ' PrintCommon leaves the progress dialog open when it fails, so it is closed here.
            ' Errors while closing are ignored so the form is still re-enabled.
            Try
                If m_frmSyori IsNot Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Cursor = Cursors.Default

            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Exports the report to an .xlsx file chosen by the user, post-processes it with a workbook
    ''' macro and opens it. As in the print handler, Finally closes any leftover progress dialog,
    ''' re-enables the form and shows WW_ErrMsg; the default printer is never touched here.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()

        Dim WW_ErrMsg As String = ""

        Try
            If Me.spdMain.ActiveSheet.RowCount = 0 Then
                WW_ErrMsg = "出力するデータがありません"
                Exit Sub
            End If

            Dim strSaveFile As String = ""
            Dim iVal As Integer
            ' The dialog proposes 商品損益一覧表.xlsx in the temporary directory and returns the chosen
            ' path through strSaveFile. A negative result ends the export before the form is
            ' disabled.
            iVal = COM08_ShowOpenFileDialog("保存先のファイルを指定してください",
                                            "商品損益一覧表.xlsx",
                                            gstrMyTmpDirNm, strSaveFile, WW_ErrMsg)
            If iVal < 0 Then
                Exit Sub
            End If

            Me.Enabled = False
            Cursor = Cursors.WaitCursor


            ' Passing True marks the output as Excel; in PrintData that flag only reaches the
            ' per-record KaiPage calls.
            iVal = PrintCommon(True, WW_ErrMsg)
            If iVal < 0 Then
                Exit Sub
            End If

            ' No printer name is needed; the preview form serves only to write the document to
            ' strSaveFile through ExcelOutDirect.
            Dim oReport As New FRM_COM01_Preview(
                 "商品損益一覧表", strSaveFile, "")
            oReport.SetDocument(XlsxReport1.GetDocument("商品損益一覧表"))
            oReport.ExcelOutDirect()
            oReport.Dispose()

            'ｴｸｾﾙマクロ処理中
            FK01_FncToTopGamen(Me.Handle, "")

            ' PrintCommon has already closed its own progress dialog on success, so a new one is
            ' created for the macro step.
            m_frmSyori = New FRM_COM09_001(
     Me,
      True,
      New String() {"エクセル編集中"})

            m_frmSyori.SetBarValue(1, 0, 0)

            ' The macro in the converter workbook under gstrXlsDirNm receives the saved path plus
            ' the page-row and start-row values PrintCommon chose, so it sees the same layout the
            ' report was built with. Any non-zero result counts as failure, unlike the
            ' negative-only checks above.
            iVal = COM08_RunMacro2(gstrXlsDirNm, _
                                  C_XLS_CONVERT_FILENM, _
                                  C_XLS_CONVERT_MACRONM, _
                                  strSaveFile, WW_ErrMsg, _
                                  New String() {strSaveFile, m_Design_PageRow, m_Design_StartRow})
            If iVal <> 0 Then
                Exit Sub
            End If

            m_frmSyori.CountUp(0)
            FK01_FncToTopGamen(Me.Handle, WW_ErrMsg)
            m_frmSyori.Close()
            m_frmSyori = Nothing

            ' Opens the finished file with the application associated with its extension.
            System.Diagnostics.Process.Start(strSaveFile)

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name

        Finally
            Try
                If m_frmSyori IsNot Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Cursor = Cursors.Default

            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    '-------------------------------------------------------------------------
    '　機能：印刷または出力
    'パラメータ：PI_ForExcel   : (INPUT)True=エクセル出力、False＝印刷
    '          ：PO_ErrMsg  : (OUTPUT)エラーメッセージ
    '戻り値　　：0=OK, -255=エラー
    '-------------------------------------------------------------------------
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless every step succeeds, so each Exit Try below returns it.
        Dim iVal As Integer = -255

        Try
            'デフォルト戻り値
            PO_ErrMsg = ""


            'デザインファイルがあるかチェック
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                ' Exiting here returns -255 with this message, before any progress dialog exists.
                PO_ErrMsg = "デザインファイルがありません" & vbNewLine & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If


            '条件の編集
            m_prtJoken.Length = 0

            ' m_prtJoken is cleared and rebuilt on every call from the aggregation choice, the
            ' period and the product code and name range. If no aggregation item is selected,
            ' SelectedItem is Nothing and the resulting exception is reported through PO_ErrMsg.
            m_prtJoken.Append(Me.AggregationCombo.SelectedItem.Text & " ")
            m_prtJoken.Append("期間: " & Com06_DayFmt(m_Joken.KikanFr) & "～" & Com06_DayFmt(m_Joken.KikanTo) & " ")
            m_prtJoken.Append("商品: " & Me.txtHinCdFr.Text & " " & Me.ProductNameFromLabel.Text & "～" & Me.txtHinCdTo.Text & " " & Me.ProductNameToLabel.Text)

            '初期値設定（上書き）
            m_frmSyori = New FRM_COM09_001(
     Me,
      True,
      New String() {"データ出力中"})

            ' This dialog is shared through m_frmSyori. It is closed below only on success;
            ' otherwise it is left for the caller's Finally to close.
            m_frmSyori.SetBarValue(1, 0, 0)

            ' Start row and rows per page are the same for every design; only rows per record,
            ' sheet name and column count vary below.
            m_Design_StartRow = C_DSN_START_ROW     '明細開始行
            m_Design_PageRow = C_DSN_PAGEROW        '1ページの行数

            ' Index 6 selects the HIN sheet family and every other index the BNR family. Within
            ' each family, a Keiri layout uses the plain constants and any other layout the EIGYO
            ' ones; the display mode then picks the CHOKU, 2 or default variant. For example,
            ' index 6 with a non-Keiri layout and TowLine gives C_XLS_SHEET_NM_HIN_EIGYO_2,
            ' C_DSN_COLS_HIN_EIGYO_2 and C_DSN_ROWS_2.
            If AggregationCombo.SelectedIndex = 6 Then
                'レイアウト設定  棚卸在庫評価（棚卸だけは帳票として表示できるので判定が違う）
                If m_Joken.Reyout = ProductProfitSql.Reyout.Keiri Then
                    '1行レイアウト
                    If m_Joken.DisplayMode = ProductProfitSql.DisplayMode.Choku Then
                        'デザイン選択  1行
                        m_Design_Rows = C_DSN_ROWS
                        m_Design_ShtNm = C_XLS_SHEET_NM_HIN_CHOKU
                        m_Design_Cols = C_DSN_COLS_HIN_CHOKU

                    Else
                        ' TowLine is the only mode given the two-row record height C_DSN_ROWS_2;
                        ' CHOKU and every other mode use C_DSN_ROWS.
                        If m_Joken.DisplayMode = ProductProfitSql.DisplayMode.TowLine Then
                            'デザイン選択  2行
                            m_Design_Rows = C_DSN_ROWS_2
                            m_Design_ShtNm = C_XLS_SHEET_NM_HIN_2
                            m_Design_Cols = C_DSN_COLS_HIN_2

                        Else
                            'デザイン選択  1行
                            m_Design_Rows = C_DSN_ROWS
                            m_Design_ShtNm = C_XLS_SHEET_NM_HIN
                            m_Design_Cols = C_DSN_COLS_HIN

                        End If
                    End If

                Else
                    '2行レイアウト
                    '2行(端数改行あり)
                    If m_Joken.DisplayMode = ProductProfitSql.DisplayMode.Choku Then
                        'デザイン選択  1行
                        m_Design_Rows = C_DSN_ROWS
                        m_Design_ShtNm = C_XLS_SHEET_NM_HIN_EIGYO_CHOKU
                        m_Design_Cols = C_DSN_COLS_HIN_EIGYO_CHOKU
                    Else
                        If m_Joken.DisplayMode = ProductProfitSql.DisplayMode.TowLine Then
                            'デザイン選択  2行
                            m_Design_Rows = C_DSN_ROWS_2
                            m_Design_ShtNm = C_XLS_SHEET_NM_HIN_EIGYO_2
                            m_Design_Cols = C_DSN_COLS_HIN_EIGYO_2

                        Else
                            'デザイン選択  1行
                            m_Design_Rows = C_DSN_ROWS
                            m_Design_ShtNm = C_XLS_SHEET_NM_HIN_EIGYO
                            m_Design_Cols = C_DSN_COLS_HIN_EIGYO

                        End If
                    End If
                End If

            Else
                ' The same layout and display-mode choice as above, using the BNR sheet and column
                ' constants.
                If m_Joken.Reyout = ProductProfitSql.Reyout.Keiri Then
                    '1行レイアウト
                    If m_Joken.DisplayMode = ProductProfitSql.DisplayMode.Choku Then
                        'デザイン選択  1行
                        m_Design_Rows = C_DSN_ROWS
                        m_Design_ShtNm = C_XLS_SHEET_NM_BNR_CHOKU
                        m_Design_Cols = C_DSN_COLS_BNR_CHOKU

                    Else
                        If m_Joken.DisplayMode = ProductProfitSql.DisplayMode.TowLine Then
                            'デザイン選択  2行
                            m_Design_Rows = C_DSN_ROWS_2
                            m_Design_ShtNm = C_XLS_SHEET_NM_BNR_2
                            m_Design_Cols = C_DSN_COLS_BNR_2

                        Else
                            'デザイン選択  1行
                            m_Design_Rows = C_DSN_ROWS
                            m_Design_ShtNm = C_XLS_SHEET_NM_BNR
                            m_Design_Cols = C_DSN_COLS_BNR

                        End If
                    End If

                Else
                    '2行レイアウト
                    '2行(端数改行あり)
                    If m_Joken.DisplayMode = ProductProfitSql.DisplayMode.Choku Then
                        'デザイン選択  1行
                        m_Design_Rows = C_DSN_ROWS
                        m_Design_ShtNm = C_XLS_SHEET_NM_BNR_EIGYO_CHOKU
                        m_Design_Cols = C_DSN_COLS_BNR_EIGYO_CHOKU
                    Else
                        If m_Joken.DisplayMode = ProductProfitSql.DisplayMode.TowLine Then
                            'デザイン選択  2行
                            m_Design_Rows = C_DSN_ROWS_2
                            m_Design_ShtNm = C_XLS_SHEET_NM_BNR_EIGYO_2
                            m_Design_Cols = C_DSN_COLS_BNR_EIGYO_2

                        Else
                            'デザイン選択  1行
                            m_Design_Rows = C_DSN_ROWS
                            m_Design_ShtNm = C_XLS_SHEET_NM_BNR_EIGYO
                            m_Design_Cols = C_DSN_COLS_BNR_EIGYO

                        End If
                    End If
                End If

            End If

            ' TowLine output is written by PrintProfitLossData and every other mode goes through
            ' PrintData. A negative result from either leaves this function at -255; after a
            ' PrintData failure PO_ErrMsg stays empty because PrintData shows its own message.
            If m_Joken.DisplayMode = ProductProfitSql.DisplayMode.TowLine Then
                If PrintProfitLossData(PI_ForExcel) < 0 Then
                    Exit Try

                End If
            Else

                If PrintData(PI_ForExcel) < 0 Then
                    Exit Try
                End If
            End If

            ' Reached only after a successful write, so PO_ErrMsg is still empty here.
            FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
            m_frmSyori.Close()
            m_frmSyori = Nothing

            iVal = 0

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        End Try

        Return iVal

    End Function

    ''' <summary>
    ''' Fills XlsxReport1 from the first table of _dataSet, using the sheet and row settings chosen
    ''' by PrintCommon. It writes the header cells, then one record of m_Design_Rows rows per data
    ''' row, then a bold grand-total record from _summaryTotals. It returns 0 on success and -255
    ''' otherwise, and shows its own error or cancel message in Finally.
    ''' </summary>
    Private Function PrintData(ByVal PI_ForExcel As Boolean) As Integer

        Dim WW_ErrMsg As String = ""
        Dim ReportMain As CellReport
        Dim oDt1 As DataTable   '商品データテーブル
        Dim row As Integer

        Dim strJoken As String = "抜粋条件："
        Dim MaxRowCnt As Integer
        ' Every jump to PrintDataExit happens before this is set to 0, so those paths return -255.
        PrintData = -255

        ' KikanFr, KikanTo and KikanFrZen are sliced below into characters 0–3, 5–6 and 8–9 as
        ' year, month and day. Each must therefore be at least ten characters long with separators
        ' at positions 4 and 7; a shorter string throws and is reported by the Catch. The creation
        ' date uses the invariant format so its slashes do not follow the machine culture.
        Try
            oDt1 = _dataSet.Tables(0)   '商品
            ReportMain = XlsxReport1
            m_frmSyori.SetBarValue(oDt1.Rows.Count, 0, 0)

            '帳票ファイル名   
            ReportMain.FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
            ' This title is the name the callers later pass to GetDocument.
            ReportMain.Report.Start("商品損益一覧表") '帳票タイトル
            ReportMain.Report.File()

            '変数へ代入
            ReportMain.Page.Start(m_Design_ShtNm, "1")         'シート（第一引数＝シート名、第二引数＝テーブル名）
            ' The detail area repeats every m_Design_PageRow rows; the row argument given to Cell
            ' below is an offset into that repeated area, not a sheet row.
            ReportMain.Page.Repeat(1, m_Design_PageRow)      '明細繰り返し（第一引数＝明細開始行、第二引数＝明細○行）

            '見出しデータを格納
            '会社コード
            ReportMain.Cell("**会社", 0, 0).Value = "会社：[" & CompanyCode & "] " & gstrKaiRyk

            '帳票種類を格納
            ReportMain.Cell("**帳票種類", 0, 0).Value = Me.AggregationCombo.Text

            '並び順を格納
            If m_Joken.Sort = ProductProfitSql.Sort.ByCode Then
                ' ByCode and SonekiKin have their own labels; any other sort value is printed as
                ' profit-rate order.
                ReportMain.Cell("**並び順", 0, 0).Value = "並び順：ｺｰﾄﾞ順"
            ElseIf m_Joken.Sort = ProductProfitSql.Sort.SonekiKin Then
                ReportMain.Cell("**並び順", 0, 0).Value = "並び順：損益金額"
            Else
                ReportMain.Cell("**並び順", 0, 0).Value = "並び順：利益率"
            End If

            '出力期間を格納
            ReportMain.Cell("**出力期間", 0, 0).Value = m_Joken.KikanFr.Substring(0, 4) & "年" & m_Joken.KikanFr.Substring(5, 2) & "月" & m_Joken.KikanFr.Substring(8, 2) & "日 ～ " & m_Joken.KikanTo.Substring(0, 4) & "年" & m_Joken.KikanTo.Substring(5, 2) & "月" & m_Joken.KikanTo.Substring(8, 2) & "日"

            '作成日
            ReportMain.Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

            '商品区分を格納
            ReportMain.Cell("**商品区分", 0, 0).Value = "商品区分： " & m_Joken.ProductClass1 & " " & m_Joken.ProductClass1 & " " & m_Joken.ProductClass2 & " " & m_Joken.ProductClass2 & " " & m_Joken.ProductClass3 & " " & m_Joken.ProductClass3 & " " & m_Joken.ProductClass4 & " " & m_Joken.ProductClass4 & " " & m_Joken.ProductClass5 & " " & m_Joken.ProductClass5 & " "

            '利益率を格納
            If m_Joken.Ritubasui AndAlso m_Joken.Ritubasui Then
                ' Any value other than Over is labelled 以下.
                If m_Joken.RituSwitch = ProductProfitSql.RituSwitch.Over Then
                    ' Conditions accumulate after the 抜粋条件： prefix. With the rate filter and zero
                    ' exclusion both on, the cell reads the prefix, the rate bracket, then
                    ' [全て0除外].
                    strJoken &= "[利益率 " & m_Joken.Ritu & "％以上を出力] "
                Else
                    strJoken &= "[利益率 " & m_Joken.Ritu & "％以下を出力] "
                End If
            End If

            '全て0を除外
            If m_Joken.JogaiZero Then
                strJoken &= "[全て0除外]"
            End If

            ReportMain.Cell("**抜粋条件", 0, 0).Value = strJoken

            ReportMain.Cell("**表示", 0, 0).Value = "表示：" & DisplayCombo.Text

            '先月在庫のタイトルを格納
            ReportMain.Cell("**前月在庫ﾀｲﾄﾙ", 0, 0).Value = m_Joken.KikanFrZen.Substring(0, 4) & "年" & m_Joken.KikanFrZen.Substring(5, 2) & "月" & m_Joken.KikanFrZen.Substring(8, 2) & "日在庫"

            '当月在庫のタイトルを格納
            ReportMain.Cell("**当月在庫ﾀｲﾄﾙ", 0, 0).Value = m_Joken.KikanTo.Substring(0, 4) & "年" & m_Joken.KikanTo.Substring(5, 2) & "月" & m_Joken.KikanTo.Substring(8, 2) & "日在庫"

            ' Only the six banner kinds and Product set the code and name column titles. Banner1
            ' to Banner6 take their label from gstrHIN_BNR1 to gstrHIN_BNR6, and only Product also
            ' fills the product-range cell. Any other kind leaves these cells unset.
            Select Case m_Joken.VoucherKind
                Case ProductProfitSql.ReportKind.Banner1
                    'ボタンによってコードタイトルと略名タイトルを変更
                    ReportMain.Cell("**ｺｰﾄﾞﾀｲﾄﾙ", 0, 0).Value = gstrHIN_BNR1 & "ｺｰﾄﾞ"
                    ReportMain.Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ", 0, 0).Value = gstrHIN_BNR1 & "名"
                Case ProductProfitSql.ReportKind.Banner2
                    ReportMain.Cell("**ｺｰﾄﾞﾀｲﾄﾙ", 0, 0).Value = gstrHIN_BNR2 & "ｺｰﾄﾞ"
                    ReportMain.Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ", 0, 0).Value = gstrHIN_BNR2 & "名"
                Case ProductProfitSql.ReportKind.Banner3
                    ReportMain.Cell("**ｺｰﾄﾞﾀｲﾄﾙ", 0, 0).Value = gstrHIN_BNR3 & "ｺｰﾄﾞ"
                    ReportMain.Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ", 0, 0).Value = gstrHIN_BNR3 & "名"
                Case ProductProfitSql.ReportKind.Banner4
                    ReportMain.Cell("**ｺｰﾄﾞﾀｲﾄﾙ", 0, 0).Value = gstrHIN_BNR4 & "ｺｰﾄﾞ"
                    ReportMain.Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ", 0, 0).Value = gstrHIN_BNR4 & "名"
                Case ProductProfitSql.ReportKind.Banner5
                    ReportMain.Cell("**ｺｰﾄﾞﾀｲﾄﾙ", 0, 0).Value = gstrHIN_BNR5 & "ｺｰﾄﾞ"
                    ReportMain.Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ", 0, 0).Value = gstrHIN_BNR5 & "名"
                Case ProductProfitSql.ReportKind.Banner6
                    ReportMain.Cell("**ｺｰﾄﾞﾀｲﾄﾙ", 0, 0).Value = gstrHIN_BNR6 & "ｺｰﾄﾞ"
                    ReportMain.Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ", 0, 0).Value = gstrHIN_BNR6 & "名"
                Case ProductProfitSql.ReportKind.Product
                    ReportMain.Cell("**ｺｰﾄﾞﾀｲﾄﾙ", 0, 0).Value = "商品ｺｰﾄﾞ"
                    ReportMain.Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ", 0, 0).Value = "商品略名"

                    '商品範囲を格納
                    ReportMain.Cell("**商品範囲", 0, 0).Value = "商品範囲：[" & Me.txtHinCdFr.Text & "] " & Me.ProductNameFromLabel.Text & " ～ [" & Me.txtHinCdTo.Text & "] " & Me.ProductNameToLabel.Text
            End Select

            '--------------------------------------------------------
            '明細部
            '--------------------------------------------------------
            m_xlsOutRowCount = 0
            ' m_xlsOutRowCount is the running offset inside the detail area and is reset just
            ' before this loop. Each record writes at the current offset and then advances it by
            ' m_Design_Rows. With a two-row design, consecutive records therefore start at 0, 2
            ' and 4, as long as nothing else moves the counter.
            For i As Integer = 0 To oDt1.Rows.Count - 1
                'ページ計処理
                KaiPage("", "", False, PI_ForExcel)

                ' row is read after KaiPage, so it reflects any change KaiPage makes to the
                ' counter.
                row = m_xlsOutRowCount  '％低減のため

                ' In CHOKU mode the opening-stock, movement and closing-stock cells are neither
                ' formatted nor filled. Quantities use gstrFmtSurSyosuDisp and amounts a
                ' thousands-separated integer format.
                If Not m_Joken.DisplayMode = ProductProfitSql.DisplayMode.Choku Then
                    '書式設定
                    ReportMain.Cell("**前月在庫数量", 0, row).Attr.Format = gstrFmtSurSyosuDisp         '前月在庫数量
                    ReportMain.Cell("**前月在庫金額", 0, row).Attr.Format = "#,##0"         '前月在庫金額
                    ReportMain.Cell("**入出庫数量", 0, row).Attr.Format = gstrFmtSurSyosuDisp        '入出庫数量
                    ReportMain.Cell("**入出庫金額", 0, row).Attr.Format = "#,##0"        '入出庫金額
                    ReportMain.Cell("**当月在庫数量", 0, row).Attr.Format = gstrFmtSurSyosuDisp      '当月在庫数量
                    ReportMain.Cell("**当月在庫金額", 0, row).Attr.Format = "#,##0"            '当月在庫金額
                End If
                ReportMain.Cell("**仕入数量", 0, row).Attr.Format = gstrFmtSurSyosuDisp                '仕入数量
                ReportMain.Cell("**仕入金額", 0, row).Attr.Format = "#,##0"                        '仕入金額
                ReportMain.Cell("**生産数量", 0, row).Attr.Format = gstrFmtSurSyosuDisp                '生産数量
                ReportMain.Cell("**生産金額", 0, row).Attr.Format = "#,##0"                        '生産金額
                ReportMain.Cell("**売上数量", 0, row).Attr.Format = gstrFmtSurSyosuDisp                '売上数量
                ReportMain.Cell("**売上金額", 0, row).Attr.Format = "#,##0"                        '売上金額
                ReportMain.Cell("**売上原価", 0, row).Attr.Format = "#,##0"                          '売上原価
                ReportMain.Cell("**損益", 0, row).Attr.Format = "#,##0"                         '損益

                'データを格納
                'コード格納
                ReportMain.Cell("**ｺｰﾄﾞ", 0, row).Value = oDt1.Rows(i)("CD")
                '略名格納
                ReportMain.Cell("**略名", 0, row).Value = oDt1.Rows(i)("NM")
                ' The valuation-method column is filled only for index 6, matching the HIN sheets
                ' PrintCommon picks for that index.
                If AggregationCombo.SelectedIndex = 6 Then
                    '棚卸評価法名格納
                    ReportMain.Cell("**棚卸評価法", 0, row).Value = oDt1.Rows(i)("TANA_HOU_NM")

                End If
                If Not m_Joken.DisplayMode = ProductProfitSql.DisplayMode.Choku Then
                    '前月在庫数量格納
                    ReportMain.Cell("**前月在庫数量", 0, row).Value = oDt1.Rows(i)("ZEN_ZAN_SUR")
                    '前月在庫金額格納
                    ReportMain.Cell("**前月在庫金額", 0, row).Value = oDt1.Rows(i)("ZEN_ZAN_KIN")
                    '入出庫数量格納
                    ReportMain.Cell("**入出庫数量", 0, row).Value = oDt1.Rows(i)("NYUSYU_SUR")
                    '入出庫金額格納
                    ReportMain.Cell("**入出庫金額", 0, row).Value = oDt1.Rows(i)("NYUSYU_KIN")
                    '当月在庫数量格納
                    ReportMain.Cell("**当月在庫数量", 0, row).Value = oDt1.Rows(i)("KON_ZAN_SUR")
                    '当月在庫金額格納
                    ReportMain.Cell("**当月在庫金額", 0, row).Value = oDt1.Rows(i)("KON_ZAN_KIN")
                End If
                '仕入数量格納
                ReportMain.Cell("**仕入数量", 0, row).Value = oDt1.Rows(i)("SIR_SUR")
                '仕入金額格納
                ReportMain.Cell("**仕入金額", 0, row).Value = oDt1.Rows(i)("SIR_KIN")
                '生産数量格納
                ReportMain.Cell("**生産数量", 0, row).Value = oDt1.Rows(i)("PRD_SUR")
                '生産金額格納
                ReportMain.Cell("**生産金額", 0, row).Value = oDt1.Rows(i)("PRD_KIN")
                '売上数量格納
                ReportMain.Cell("**売上数量", 0, row).Value = oDt1.Rows(i)("URI_SUR")
                '売上金額格納
                ReportMain.Cell("**売上金額", 0, row).Value = oDt1.Rows(i)("URI_KIN")
                '売上原価格納
                ReportMain.Cell("**売上原価", 0, row).Value = oDt1.Rows(i)("GENKA")
                '損益格納
                ReportMain.Cell("**損益", 0, row).Value = oDt1.Rows(i)("SONEKI")
                '利益率格納
                ReportMain.Cell("**利益率", 0, row).Value = oDt1.Rows(i)("RITU")

                '明細出力（小計）
                m_xlsOutRowCount += m_Design_Rows

                ' A negative PrintKeisen result leaves through PrintDataExit. Finally still ends
                ' the page and report, and the function returns -255.
                If PrintKeisen() < 0 Then
                    GoTo PrintDataExit
                End If

            Next

            '総計出力
            KaiPage("", "", False, False)
            ' The grand total is written at the offset reached after the last record. KaiPage is
            ' called here with False as its last argument whatever PI_ForExcel is.
            row = m_xlsOutRowCount  '％低減のため

            '書式設定
            ReportMain.Cell("**前月在庫数量", 0, row).Attr.Format = gstrFmtSurSyosuDisp
            '前月在庫数量の書式を変更
            ReportMain.Cell("**前月在庫金額", 0, row).Attr.Format = "#,##0"
            '前月在庫金額の書式を変更
            ReportMain.Cell("**仕入数量", 0, row).Attr.Format = gstrFmtSurSyosuDisp
            '仕入数量の書式を変更
            ReportMain.Cell("**仕入金額", 0, row).Attr.Format = "#,##0"
            '仕入金額の書式を変更
            ReportMain.Cell("**入出庫数量", 0, row).Attr.Format = gstrFmtSurSyosuDisp       '入出庫数量の書式を変更
            ReportMain.Cell("**入出庫金額", 0, row).Attr.Format = "#,##0"      '入出庫金額の書式を変更
            ReportMain.Cell("**生産数量", 0, row).Attr.Format = gstrFmtSurSyosuDisp
            '生産数量の書式を変更
            ReportMain.Cell("**生産金額", 0, row).Attr.Format = "#,##0"
            '生産金額の書式を変更
            ReportMain.Cell("**売上数量", 0, row).Attr.Format = gstrFmtSurSyosuDisp
            '売上数量の書式を変更
            ReportMain.Cell("**売上金額", 0, row).Attr.Format = "#,##0"
            '売上金額の書式を変更
            ReportMain.Cell("**当月在庫数量", 0, row).Attr.Format = gstrFmtSurSyosuDisp      '当月在庫数量の書式を変更
            ReportMain.Cell("**当月在庫金額", 0, row).Attr.Format = "#,##0"       '当月在庫金額の書式を変更
            ' Unlike detail rows, the total fills the stock and movement cells in every display
            ' mode, from _summaryTotals. Its profit rate is Soneki_Kei divided by Uri_Kin_Kei,
            ' rounded half away from zero to three decimals, times 100, or 0 when either total is
            ' zero. For example, 1234 over 10000 gives 0.1234, rounds to 0.123, and prints as
            ' 12.3.
            ReportMain.Cell("**売上原価", 0, row).Attr.Format = "#,##0"
            '売上原価の書式を変更
            ReportMain.Cell("**損益", 0, row).Attr.Format = "#,##0"
            '損益の書式を変更

            '略名
            ReportMain.Cell("**略名", 0, row).Value = gstrKaiRyk       '会社略名格納
            '前月在庫数量
            ReportMain.Cell("**前月在庫数量", 0, row).Value = _summaryTotals.Zen_Zan_Sur_Kei
            '前月在庫金額
            ReportMain.Cell("**前月在庫金額", 0, row).Value = _summaryTotals.Zen_Zan_Kin_Kei
            '仕入数量
            ReportMain.Cell("**仕入数量", 0, row).Value = _summaryTotals.Sir_Sur_Kei
            '仕入金額
            ReportMain.Cell("**仕入金額", 0, row).Value = _summaryTotals.Sir_Kin_Kei
            '入出庫数量
            ReportMain.Cell("**入出庫数量", 0, row).Value = _summaryTotals.NyuSyu_Sur_Kei
            '入出庫金額
            ReportMain.Cell("**入出庫金額", 0, row).Value = _summaryTotals.NyuSyu_Kin_Kei
            '生産数量
            ReportMain.Cell("**生産数量", 0, row).Value = _summaryTotals.Prd_Sur_Kei
            '生産金額
            ReportMain.Cell("**生産金額", 0, row).Value = _summaryTotals.Prd_Kin_Kei
            '売上数量
            ReportMain.Cell("**売上数量", 0, row).Value = _summaryTotals.Uri_Sur_Kei
            '売上金額
            ReportMain.Cell("**売上金額", 0, row).Value = _summaryTotals.Uri_Kin_Kei
            '当月在庫数量
            ReportMain.Cell("**当月在庫数量", 0, row).Value = _summaryTotals.Kon_Zan_Sur_Kei
            '当月在庫金額
            ReportMain.Cell("**当月在庫金額", 0, row).Value = _summaryTotals.Kon_Zan_Kin_Kei
            '売上原価
            ReportMain.Cell("**売上原価", 0, row).Value = _summaryTotals.Genka_Kei
            '損益
            ReportMain.Cell("**損益", 0, row).Value = _summaryTotals.Soneki_Kei
            '利益率
            ReportMain.Cell("**利益率", 0, row).Value = If(_summaryTotals.Uri_Kin_Kei <> 0 AndAlso _summaryTotals.Soneki_Kei <> 0, Math.Round(_summaryTotals.Soneki_Kei / _summaryTotals.Uri_Kin_Kei, 3, MidpointRounding.AwayFromZero) * 100, 0D)

            '総計（ラインの１行前）
            MaxRowCnt = m_Design_StartRow + m_xlsOutRowCount - 1

            ' MaxRowCnt is the start row plus the offset, less one; with a start row of 5 and an
            ' offset of 20 it is 24. With a two-row design the bold range then covers rows 24 to
            ' 25 across columns 1 to m_Design_Cols.
            ReportMain.Pos(1, MaxRowCnt, m_Design_Cols, MaxRowCnt + (m_Design_Rows - 1)).Attr.FontStyle = AdvanceSoftware.VBReport8.FontStyle.Bold

            ' Rules are drawn for the total record as well; a failure returns -255.
            If PrintKeisen() < 0 Then
                GoTo PrintDataExit
            End If

            m_frmSyori.CountUp(0)
            ' DoEvents lets the progress dialog process a pending click. Cancellation is checked
            ' only here, after all records and the total are written, and it ends with -255 and a
            ' message.
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                WW_ErrMsg = "処理を中止しました。"
                GoTo PrintDataExit

            End If

            '↓リサーチモードにすると罫線見出しはずれる
            '--------------------------------------------------------------------------------
            ReportMain.Page.End()   '終了
            ' Ending the page and the report completes the document that the callers fetch with
            ' GetDocument.
            ReportMain.Report.End() '終了
            ReportMain = Nothing

            PrintData = 0

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
            GoTo PrintDataExit
        Finally
            Try
                ' These calls run on every path, so after success they repeat the End calls made
                ' above. Any exception from them is swallowed.
                XlsxReport1.Page.End()   '終了
                XlsxReport1.Report.End() '終了
            Catch ex As Exception

            End Try

            ' Errors and cancellation are shown here rather than returned, so PrintCommon's
            ' PO_ErrMsg stays empty for these failures.
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

' Every GoTo lands here, and the function returns whatever PrintData holds at that point.
PrintDataExit:
        Exit Function

    End Function

End Class
