' Runs a search over stock and balance data and writes the result to an Excel-format report
' through the XlsxReport1 VBReport component. btnSearch_Click checks the input with FncErrCheck,
' logs the run, and clears all spread sheets except the first. It then fills m_ds and shows it,
' and switches to display mode so that the Excel and print keys become usable. PrintData walks the
' tables of m_ds and writes each row as a block of m_Design_Rows sheet rows. It calls KaiPage
' before each block to decide on a new sheet and PrintKeisen after it to draw borders. All three
' share m_xlsOutRowCount, the row offset on the current sheet, and the report must be started
' before any cell is written and ended afterwards.
Imports System.Text
Imports AdvanceSoftware.VBReport8

Partial Class FRM_LZ11_001
    Inherits FRM_COM01_001

    ''' <summary>Excel帳票を印刷する</summary>
    ''' <param name="PI_ForExcel">通常印刷ならFalse、エクセル出力ならTrue</param>
    ''' <returns>0:正常終了, 0以外:キャンセル</returns>
    Private Function PrintData(ByVal PI_ForExcel As Boolean) As Integer

        Dim strErrMsg As String = ""
        Dim dt As DataTable
        ' Stays -255 unless every table is written, so a cancel, a border failure or an exception
        ' all return non-zero.
        Dim rtn As Integer = -255

        Try
            With XlsxReport1

                m_frmSyori.SetBarValue(m_ds.Tables.Count - 1, 0, 0)

#Region "【帳票開始（office2007以降、高速サイジング版）】"

                ' Start, File, Page.Start and Repeat must run in this order before any Cell call,
                ' and the template is read from the shared Excel folder.
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
                .Report.Start(C_XLS_SHEET_NM)                             'レポート名を設定
                .Report.File()                                          'レポートを開始
                .Page.Start(m_Design_ShtNm, "1")                       'ページタイトルを設定し、用紙を用意
                .Page.Repeat(1, m_Design_PageRow)                       '画面に表示する行数を設定

#End Region '【帳票開始（office2007以降、高速サイジング版）】

                ' The row offset is relative to m_Design_StartRow; it is reset here and by every
                ' sheet break in KaiPage.
                m_xlsOutRowCount = 0
                m_outPageCount = 0                              'データが有ったページ数
                '■■■データセットの行数分繰り返し■■■
                For rIdx As Integer = 0 To m_ds.Tables.Count - 1
                    dt = m_ds.Tables(rIdx)

                    '今回新たに取得した行数は非ゼロである？
                    If 0 <> dt.Rows.Count Then
                        '印字データあり(最初)
                        If 0 = m_outPageCount Then
                            ' Only the first non-empty table fills the header on the initial page;
                            ' later non-empty tables get theirs from KaiPage.
                            m_outPageCount = 1              'データが有ったページ数
                            .Cell("**会社コード", 0, 0).Value = gstrKaiCd       '縦ヘッダ情報出力
                            .Cell("**会社略名", 0, 0).Value = gstrKaiRyk        '縦ヘッダ情報出力
                            .Cell("**条件", 0, 0).Value = m_prtJoken.ToString        '縦ヘッダ情報出力
                            ' The invariant culture keeps the slash separators whatever the user's
                            ' regional settings are.
                            .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"        '縦ヘッダ情報出力

                            ' Group code and name come from the first row of the table, so a table
                            ' is expected to hold a single group.
                            .Cell("**グループコード", 0, 0).Value = dt.Rows(0)("GROUP_CD")
                            .Cell("**グループ略名", 0, 0).Value = dt.Rows(0)("GROUP_NM")
                            ' The two column titles depend on the report type and, for item
                            ' reports, on the sort order: code order gives the code title and any
                            ' other order gives the kana title.
                            If m_Joken.Tyohyo = TyohyoSyu.HinSouko Then
                                .Cell("**商品コードタイトル", 0, 0).Value = "倉庫コード"        '縦ヘッダ情報出力
                                .Cell("**商品名タイトル", 0, 0).Value = "倉庫略名"        '縦ヘッダ情報出力
                            Else
                                Select Case m_Joken.HinJun
                                    Case HinNarabi.Cd : .Cell("**商品コードタイトル", 0, 0).Value = "商品コード"        '縦ヘッダ情報出力
                                    Case Else : .Cell("**商品コードタイトル", 0, 0).Value = "商品カナ"        '縦ヘッダ情報出力
                                End Select
                                .Cell("**商品名タイトル", 0, 0).Value = "商品名"        '縦ヘッダ情報出力
                            End If

                            ' The sheet-name cell is only filled when exporting to Excel, not when
                            ' printing.
                            If PI_ForExcel = True Then
                                'Excel出力時のみ
                                .Cell("**エクセル出力時改シート名", 0, 0).Value = dt.Rows(0)("GROUP_NM")       '縦ヘッダ情報出力
                            End If
                        Else
                            'データ有りの２件目以降の出力
                            Call KaiPage(CType(dt.Rows(0)("GROUP_CD"), String), CType(dt.Rows(0)("GROUP_NM"), String), True, PI_ForExcel)
                        End If

                        ' Each row becomes one block; empty tables skip this loop but still count
                        ' toward progress and the cancel check.
                        For dIdx As Integer = 0 To dt.Rows.Count - 1

                            'ページ制御（必要に応じて改シートする）
                            Call KaiPage(CType(dt.Rows(dIdx)("GROUP_CD"), String), CType(dt.Rows(dIdx)("GROUP_NM"), String), False, False)

                            '基本座標計算
                            Dim basRow As Integer = m_xlsOutRowCount

                            '縦ヘッダー部以外：罫線1組毎（ケースミル）格子内
                            .Cell("**標準入数", 0, basRow).Attr.Format = "#,##0"        '帳票印字位置に出力
                            ' Formats are set before values on each block's cells; the quantity
                            ' and price formats come from shared display settings rather than
                            ' fixed patterns.
                            .Cell("**標準入数", 0, basRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport8.HorizontalAlignment.Right
                            .Cell("**ケース単価", 0, basRow).Attr.Format = gstrFmtTankaSyosuDisp        '帳票印字位置に出力
                            .Cell("**ケース繰越数量", 0, basRow).Attr.Format = "#,##0"        '帳票印字位置に出力
                            .Cell("**ケース仕入数量", 0, basRow).Attr.Format = "#,##0"        '帳票印字位置に出力
                            .Cell("**ケース売上数量", 0, basRow).Attr.Format = "#,##0"        '帳票印字位置に出力
                            .Cell("**ケース入庫数量", 0, basRow).Attr.Format = "#,##0"        '帳票印字位置に出力
                            .Cell("**ケース出庫数量", 0, basRow).Attr.Format = "#,##0"        '帳票印字位置に出力
                            .Cell("**ケース残高数量", 0, basRow).Attr.Format = "#,##0"        '帳票印字位置に出力
                            .Cell("**ケース残高金額", 0, basRow).Attr.Format = "#,##0"        '帳票印字位置に出力
                            .Cell("**単価", 0, basRow).Attr.Format = gstrFmtTankaSyosuDisp        '帳票印字位置に出力
                            .Cell("**繰越数量", 0, basRow).Attr.Format = gstrFmtSurSyosuDisp        '帳票印字位置に出力
                            .Cell("**仕入数量", 0, basRow).Attr.Format = gstrFmtSurSyosuDisp        '帳票印字位置に出力
                            .Cell("**売上数量", 0, basRow).Attr.Format = gstrFmtSurSyosuDisp        '帳票印字位置に出力
                            .Cell("**入庫・生産数量", 0, basRow).Attr.Format = gstrFmtSurSyosuDisp        '帳票印字位置に出力
                            .Cell("**出庫・部品数量", 0, basRow).Attr.Format = gstrFmtSurSyosuDisp        '帳票印字位置に出力
                            .Cell("**残高数量", 0, basRow).Attr.Format = gstrFmtSurSyosuDisp        '帳票印字位置に出力
                            .Cell("**残高金額", 0, basRow).Attr.Format = "#,##0"        '帳票印字位置に出力

                            .Cell("**商品コード", 0, basRow).Value = dt.Rows(dIdx)("HIN_CD")        '帳票印字位置に出力
                            .Cell("**商品名", 0, basRow).Value = dt.Rows(dIdx)("HIN_NM")        '帳票印字位置に出力
                            .Cell("**棚卸評価法", 0, basRow).Value = dt.Rows(dIdx)("TANA_HOU_NM")        '帳票印字位置に出力

                            .Cell("**標準入数", 0, basRow).Value = dt.Rows(dIdx)("HIRI_SUR")        '帳票印字位置に出力
                            .Cell("**ケース単価", 0, basRow).Value = dt.Rows(dIdx)("CASE_TANKA")        '帳票印字位置に出力
                            .Cell("**ケース繰越数量", 0, basRow).Value = dt.Rows(dIdx)("CASE_ZEN_ZAN_SUR")        '帳票印字位置に出力
                            .Cell("**ケース仕入数量", 0, basRow).Value = dt.Rows(dIdx)("CASE_SIR_SUR")        '帳票印字位置に出力
                            .Cell("**ケース売上数量", 0, basRow).Value = dt.Rows(dIdx)("CASE_URI_SUR")        '帳票印字位置に出力
                            .Cell("**ケース入庫数量", 0, basRow).Value = dt.Rows(dIdx)("CASE_NYU_SUR")        '帳票印字位置に出力
                            .Cell("**ケース出庫数量", 0, basRow).Value = dt.Rows(dIdx)("CASE_SYU_SUR")        '帳票印字位置に出力
                            .Cell("**ケース残高数量", 0, basRow).Value = dt.Rows(dIdx)("CASE_KON_ZAN_SUR")        '帳票印字位置に出力
                            .Cell("**ケース残高金額", 0, basRow).Value = dt.Rows(dIdx)("CASE_KON_ZAN_KIN")        '帳票印字位置に出力
                            .Cell("**単価", 0, basRow).Value = dt.Rows(dIdx)("TANKA")        '帳票印字位置に出力
                            .Cell("**繰越数量", 0, basRow).Value = dt.Rows(dIdx)("ZEN_ZAN_SUR")        '帳票印字位置に出力
                            .Cell("**仕入数量", 0, basRow).Value = dt.Rows(dIdx)("SIR_SUR")        '帳票印字位置に出力
                            .Cell("**売上数量", 0, basRow).Value = dt.Rows(dIdx)("URI_SUR")        '帳票印字位置に出力
                            .Cell("**入庫・生産数量", 0, basRow).Value = dt.Rows(dIdx)("NYU_SUR")        '帳票印字位置に出力
                            .Cell("**出庫・部品数量", 0, basRow).Value = dt.Rows(dIdx)("SYU_SUR")        '帳票印字位置に出力
                            .Cell("**残高数量", 0, basRow).Value = dt.Rows(dIdx)("KON_ZAN_SUR")        '帳票印字位置に出力
                            .Cell("**残高金額", 0, basRow).Value = dt.Rows(dIdx)("KON_ZAN_KIN")        '帳票印字位置に出力

                            .Cell("**最終仕入日", 0, basRow).Value = dt.Rows(dIdx)("LAST_SIR_YMD")        '帳票印字位置に出力
                            .Cell("**最終売上日", 0, basRow).Value = dt.Rows(dIdx)("LAST_URI_YMD")        '帳票印字位置に出力

                            ' A non-zero SORT_KEY2 marks the row to be printed in bold across its
                            ' whole block; the value must convert to Integer or the Catch ends the
                            ' print.
                            If CType(dt.Rows(dIdx)("SORT_KEY2"), Integer) <> 0 Then
                                ' The range covers the record's whole block, using the same row
                                ' formula as PrintKeisen. With StartRow 5, offset 4 and Rows 2 it
                                ' spans rows 9 to 10, columns 1 to m_Design_Cols.
                                With .Pos(1, m_Design_StartRow + m_xlsOutRowCount, _
                                           m_Design_Cols, m_Design_StartRow + m_xlsOutRowCount + (m_Design_Rows - 1)).Attr
                                    .FontStyle = AdvanceSoftware.VBReport8.FontStyle.Bold
                                End With
                            End If

                            '罫線を引く
                            If PrintKeisen() < 0 Then
                                ' PrintKeisen has already shown its own message, and strErrMsg is
                                ' still empty here, so no second message appears.
                                GoTo PrintData_err
                            End If

                            ' Advances the offset by one block height. For example, with Rows 2,
                            ' records start at offsets 0, 2, 4 and so on.
                            m_xlsOutRowCount += m_Design_Rows

                        Next
                    End If

                    '繰り返し中にキャンセルされた場合
                    m_frmSyori.CountUp(0)
                    ' Lets the progress form handle a click on its cancel button before the flag
                    ' is read.
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked = True Then
                        strErrMsg = "処理を中止しました。"
                        GoTo PrintData_err
                    End If
                Next
                '■■■/データセットの行数分繰り返し■■■

#Region "【帳票終了（office2007以降、高速サイジング版）】"

                ' On the normal path the report is closed here and closed again in Finally, where
                ' any exception from the repeat is swallowed.
                .Page.End()                                             'ページの終わり
                .Report.End()                                           'レポートの終わり

#End Region '【帳票終了（office2007以降、高速サイジング版）】

            End With
            ' Reached only when every table has been written without a cancel or a border failure.
            rtn = 0

PrintData_end:
        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message names the class and
            ' method that failed.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod().ReflectedType.ToString() & vbNewLine & _
                        st.GetMethod().Name
        Finally
            Try
                ' Closing the report in Finally also covers the GoTo exits and exceptions; errors
                ' from an already-closed report are discarded.
                XlsxReport1.Page.End()  'ページの終わり
                XlsxReport1.Report.End()  'レポートの終わり
            Catch ex As Exception : End Try

            ' The cancel message and exception text are shown once here, after the report is
            ' closed.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

PrintData_err:
        ' Both the normal path and the GoTo exits return through this line.
        Return rtn
    End Function

    ''' <summary>キーが切り替わる場合、現在印字している行より下に印字するスペースが無い場合に、改シート（改ページ）を行う</summary>
    ''' <param name="PI_GroupCd">参照レコードのグループコード</param>
    ''' <param name="PI_GroupRm">参照レコードのグループ略名</param>
    ''' <param name="PI_MustKaiPage">必ず改シート（改ページ）する時True</param>
    ''' <param name="PI_ReplaceKaiSheetNm">改シート名を置き換えるならTrue</param>
    ''' <returns>不使用</returns>
    Private Function KaiPage(ByVal PI_GroupCd As String, ByVal PI_GroupRm As String, ByVal PI_MustKaiPage As Boolean, _
                             ByVal PI_ReplaceKaiSheetNm As Boolean) As Boolean

        ' The result is True only when a new sheet was started.
        KaiPage = False

        ' Gives the 1-based sheet row where the next block would begin. A break happens when
        ' forced, when that row is at or past m_Design_PageRow, or when the block's last row would
        ' pass it. For example, with StartRow 5, PageRow 40 and Rows 2, offset 34 starts at 39 and
        ' ends at 40, so it fits. Offset 36 starts at 41 and breaks.
        Dim wkRowsPosition As Integer = m_xlsOutRowCount + m_Design_StartRow
        Dim wkXlsx As CellReport = Me.XlsxReport1

        '※印刷領域の移行：PageNext
        '※複数シートに印刷をする場合には、PageNextを使用してシートを再利用する必要がある
        '※必要に応じて、シートの移動、罫線処理をする必要がある

        If PI_MustKaiPage Or _
           (wkRowsPosition >= m_Design_PageRow) Or _
           (wkRowsPosition + (m_Design_Rows - 1) > m_Design_PageRow) Then
            With wkXlsx
                ' Moves output to the next sheet and re-applies the row repeat set at the start of
                ' the report.
                .Page.Next(True)
                .Page.Repeat(1, m_Design_PageRow)      '画面に表示する行数を設定

                ' Rewrites the same header cells as PrintData's first-table branch, using the
                ' passed group instead of a table row, so changes there must be mirrored here.
                .Cell("**会社コード", 0, 0).Value = gstrKaiCd           '縦ヘッダ情報出力
                .Cell("**会社略名", 0, 0).Value = gstrKaiRyk            '縦ヘッダ情報出力
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString       '縦ヘッダ情報出力
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"        '縦ヘッダ情報出力

                .Cell("**グループコード", 0, 0).Value = PI_GroupCd         '縦ヘッダ情報出力
                .Cell("**グループ略名", 0, 0).Value = PI_GroupRm           '縦ヘッダ情報出力
                If m_Joken.Tyohyo = TyohyoSyu.HinSouko Then
                    .Cell("**商品コードタイトル", 0, 0).Value = "倉庫コード"        '縦ヘッダ情報出力
                    .Cell("**商品名タイトル", 0, 0).Value = "倉庫略名"        '縦ヘッダ情報出力
                Else
                    Select Case m_Joken.HinJun
                        Case HinNarabi.Cd : .Cell("**商品コードタイトル", 0, 0).Value = "商品コード"        '縦ヘッダ情報出力
                        Case Else : .Cell("**商品コードタイトル", 0, 0).Value = "商品カナ"        '縦ヘッダ情報出力
                    End Select
                    .Cell("**商品名タイトル", 0, 0).Value = "商品名"        '縦ヘッダ情報出力
                End If

                If PI_ReplaceKaiSheetNm = True Then
                    'Excel出力時のみ
                    .Cell("**エクセル出力時改シート名", 0, 0).Value = PI_GroupRm       '縦ヘッダ情報出力
                End If

                ' The new sheet starts its blocks at m_Design_StartRow again, and the page counter
                ' counts every sheet produced.
                m_xlsOutRowCount = 0
                m_outPageCount += 1              'データが有ったページ数

                KaiPage = True
            End With
        End If

    End Function


    ''' <summary>罫線処理</summary>
    ''' <returns>0:正常終了, 0以外:キャンセル</returns>
    Private Function PrintKeisen() As Integer

        Dim strErrMsg As String = ""
        ' Returns -255 unless all five border calls succeed; PrintData treats any negative result
        ' as an abort.
        PrintKeisen = -255

        Try
            With XlsxReport1
                '罫線
                Dim TmpSen As AdvanceSoftware.VBReport8.BorderStyle = AdvanceSoftware.VBReport8.BorderStyle.Thin
                ' The same colour value is passed to every border call so all lines match.
                Const c_Black_COLOR As Long = &H70000008

                Dim xs As Integer = 1
                ' The block spans columns 1 to m_Design_Cols. For example, with Cols 20, xe is 20.
                Dim xe As Integer = xs + m_Design_Cols - 1
                ' ys turns the zero-based offset into the 1-based top row of the block (the row the
                ' record's cells were written to), and ye is its last row. With StartRow 5, offset 4
                ' and Rows 2, ys is 9 and ye is 10.
                Dim ys As Integer = m_Design_StartRow + m_xlsOutRowCount
                Dim ye As Integer = ys + (m_Design_Rows - 1)

                ' Applies a right border to every cell of the block, which separates its columns;
                ' rows inside the block get no horizontal line between them.
                With .Pos(xs, ys, xe, ye).Attr
                    'ブロック内横線
                    .LineRight(TmpSen, c_Black_COLOR)
                End With

                '上線
                With .Pos(xs, ys, xe, ys).Attr
                    ' The top edge is drawn only on the block's first row and the bottom edge only
                    ' on its last row, so consecutive blocks are divided by these two lines.
                    .LineTop(TmpSen, c_Black_COLOR)
                End With

                '下線
                With .Pos(xs, ye, xe, ye).Attr
                    .LineBottom(TmpSen, c_Black_COLOR)
                End With

                '左線
                With .Pos(xs, ys, xs, ye).Attr
                    .LineLeft(TmpSen, c_Black_COLOR)
                End With

                '右線
                With .Pos(xe, ys, xe, ye).Attr
                    .LineRight(TmpSen, c_Black_COLOR)
                End With
            End With
            ' Reached only when no border call threw; an exception leaves -255 and shows its
            ' message in Finally.
            PrintKeisen = 0

PrintKeisen_end:
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod().ReflectedType.ToString() & vbNewLine & _
                        st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    Private Sub XlsxReport1_Error(sender As Object, e As ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Passes every report component error to the shared VBReport error handler.
        Call Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

    ''' <summary>
    ''' 詳細条件設定
    ''' </summary>
    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click

        Dim strErrMsg As String = ""
        ' Starts as Nothing so Finally disposes the dialog only if it was created.
        Dim frm As FRM_LZ11_002 = Nothing

        Try
            frm = New FRM_LZ11_002()

            ' Any result other than OK closes the dialog without running the search.
            If frm.ShowDialog(Me) <> DialogResult.OK Then
                GoTo btnSyosai_Click_end
            End If

            '集計処理へ遷移（validatedイベントは走らない）
            btnSearch_Click(Nothing, Nothing)

btnSyosai_Click_end:
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod().ReflectedType.ToString() & vbNewLine & _
                        st.GetMethod().Name
            ' Re-enables the form, since an exception here may come after the search has disabled
            ' it.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
            If frm IsNot Nothing Then
                frm.Dispose()
                frm = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 集計処理
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click

        Dim strErrMsg As String = ""

        Try
            ' The form stays disabled with a wait cursor until Finally or the success path
            ' restores it.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '入力チェック
            If FncErrCheck() < 0 Then GoTo btnSearch_Click_err

            '操作ログ出力
            FK01_WriteOpeLog("集計", "期間: " & txtKikanFr.Text & " ～ " & txtKikanTo.Text & _
                                ", 商品コード: " & txtHinCdFr.Text & " ～ " & txtHinCdTo.Text _
                                )

            '出力中は、スプレッドを見えなくする
            spdMain.Visible = False

            '不要シートの削除
            For sct As Integer = 1 To spdMain.Sheets.Count - 1
                ' The loop bound is read once, so it runs Count - 1 times, each removing index 1.
                ' For example, 4 sheets leave only sheet 0.
                spdMain.Sheets.RemoveAt(1)
            Next

            '処理中バー表示
            m_frmSyori = New FRM_COM09_001(Me, True, _
                                      "ワーク１作成中", _
                                      "データ取得中", _
                                      "データ表示中")
            m_frmSyori.SetBarValue(1, 0, 0)

            '対象データ取得
            If GetZanItiranData() < 0 Then GoTo btnSearch_Click_err

            '０件の場合失敗として終了
            If m_ds.Tables.Count = 0 Then
                strErrMsg = "集計結果は０件でした。"
                GoTo btnSearch_Click_err
            End If

            'データソースをエディットにする
            If ShowData() < 0 Then GoTo btnSearch_Click_err

            '先頭シートの先頭セル選択状態
            If spdMain.Sheets.Count > 1 Then
                spdMain.ActiveSheet = spdMain.Sheets(1)
                ' Scrolls to the top-left first with column 1 active, then selects cell (0, 0)
                ' with Nearest so the view does not jump.
                spdMain.ActiveSheet.SetActiveCell(0, 1)
                spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                spdMain.ActiveSheet.SetActiveCell(0, 0)
                spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
            Else
                spdMain.Sheets(0).Visible = True
                spdMain.ActiveSheet = spdMain.Sheets(0)
            End If

            '出力が終わったので、スプレッドを見えるようにする
            spdMain.Visible = True

            Call FK01_FncToTopGamen(Me.Handle, strErrMsg)

            ' Clearing the field on success tells Finally that the progress form was already
            ' closed.
            m_frmSyori.Close()
            m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            Call SubChangeMode(MyMode.Hyoji)

            ' Exit Sub still runs Finally, which restores the form and shows any message.
            Exit Sub


' Validation and data failures jump here and go straight to Finally with the message they set.
btnSearch_Click_err:
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod().ReflectedType.ToString() & vbNewLine & _
                        st.GetMethod().Name
        Finally
            '処理中なら終了（正常終了時にすでに終了しているので、まだ使っていれば異常なはず）
            Try
                ' A non-Nothing progress form means the success path was not reached, so it is
                ' closed here and errors from closing are ignored.
                If m_frmSyori IsNot Nothing Then
                    Call FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception : End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    Private Function FncErrCheck() As Integer

        Dim strErrMsg As String = ""    '画面パラメータエラーメッセージ
        ' Stays -255 when any check fails, and btnSearch_Click stops on a negative result.
        FncErrCheck = -255

        Try
            ' The checks run in order and only the first failure is reported, with focus moved to
            ' the field concerned.
            If Trim(txtKikanFr.Text) = "" Then
                '抽出期間(From)
                ActiveControl = txtKikanFr
                strErrMsg = "期間を指定してください"

            ElseIf Trim(txtKikanTo.Text) = "" Then
                '抽出期間(To)
                ActiveControl = txtKikanTo
                strErrMsg = "期間を指定してください"

            ElseIf Trim(txtKikanFr.Text) <> "" And _
                   Trim(txtKikanTo.Text) <> "" AndAlso _
                   txtKikanFr.Text > txtKikanTo.Text Then
                '抽出期間範囲指定が不正（Fr>To)
                ActiveControl = txtKikanTo
                strErrMsg = "期間の範囲指定が不正です"
            ElseIf Trim(txtHinCdFr.Text) <> "" And _
                   Trim(txtHinCdTo.Text) <> "" AndAlso _
                   txtHinCdFr.Text > txtHinCdTo.Text Then
                '商品範囲指定が不正（Fr>To)
                ActiveControl = txtHinCdFr
                strErrMsg = "商品の範囲指定が不正です"
            Else
                FncErrCheck = 0
                ' Skips the message below so a valid input shows nothing.
                GoTo FncErrChk_end

            End If

            ' Re-enables the form that btnSearch_Click disabled, so the message box can be used.
            ' strErrMsg is cleared afterwards so Finally does not show it again.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            strErrMsg = ""

FncErrChk_end:
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod().ReflectedType.ToString() & vbNewLine & _
                        st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim strErrMsg As String = ""

        Try
            ' InitErr and Init disable all keys F5 to F11 and differ only in panel visibility and
            ' focus. Hyoji enables only F10 and F11.
            Select Case PI_Mode
                Case MyMode.InitErr
                    pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)      '詳細
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)      'EXCEL
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)      '印刷

                Case MyMode.Init
                    pnl1.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)      '詳細
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)      'EXCEL
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)      '印刷

                    Me.ActiveControl = cboTyohyo

                Case MyMode.Hyoji
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)      '詳細
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)      'EXCEL
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)      '印刷

                    spdMain.Visible = True
                    Me.ActiveControl = spdMain
                Case Else
                    strErrMsg = "入力パラメータが不正です。" & vbNewLine & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"

            End Select

            ' The mode is stored even when it fell into Case Else and only raised a message.
            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod().ReflectedType.ToString() & vbNewLine & _
                        st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F5, F6, F8 and F9 have empty handlers here, and SubChangeMode marks them out of use in every
    ''' mode.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
    End Sub


    Protected Overrides Sub SubF6Syori()
    End Sub

    Protected Overrides Sub SubF8Syori()
    End Sub

    ''' <summary>
    ''' F9:詳細条件
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
    End Sub

End Class
