' Fills an Excel report template through XlsxReport1 with a product profit-and-loss list. The data
' comes from the first table of _dataSet. Header cells are filled from the search conditions in
' m_Joken and from form controls. Each data row then gets its own block with stock-side (Z_
' columns) and non-stock-side (C_ columns) figures, followed by a subtotal block and a grand-total
' block, both from _groupTotals. The output position is m_xlsOutRowCount, which advances by
' m_Design_Rows per block; KaiPage runs before each block and PrintKeisen after it. The function
' returns 0 only when every step completes, and -255 otherwise.
Partial Public Class ProductProfitLossForm
    Inherits FRM_COM01_001

    '**************************************************************
    '* 処理名    : PrintProfitLossData
    '* 機能      : 印刷処理用 商品別
    '* 返り値    : 0:成功,0以外:中断
    '* 機能説明  : 
    '* 備考      : 
    '**************************************************************
    Private Function PrintProfitLossData(ByVal PI_ForExcel As Boolean) As Integer
        ' A non-empty value here makes the Finally block show a warning box. Cancel and exceptions
        ' set it; a failed PrintKeisen leaves it empty, so that abort is silent.
        Dim strErrMsg As String = "" '処理結果
        Dim intRet As Integer '印刷中止フラグ
        Dim dt As DataTable
        Dim nowRowIndex As Integer  '出力対象の行位置保持用(Spread行番号に対応)

        Dim extraStr As String = "抜粋条件："

        ' Preset to the abort value, so every Exit Try and every exception returns -255. Only
        ' reaching the end of the With block changes it to 0.
        intRet = -255 '戻り値に中断をセット

        '印刷開始
        Try
            ' Only the first table is read, and its rows are printed in table order; sorting must
            ' already be done by the query.
            dt = _dataSet.Tables(0)
            With Me.XlsxReport1
                '進捗状況バー表示ダイヤログのトータルカウント数設定
                MDL_LZ21_Main.m_frmSyori.SetBarValue(dt.Rows.Count, 0, 0)

                ' The template path is the shared Excel directory joined to m_ExcelTemplateNm with
                ' a backslash.
                .FileName = FK01.gstrXlsDirNm + "\" + m_ExcelTemplateNm
                'レポート オブジェクトの開始
                .Report.Start("商品損益一覧表")
                'Excel ファイルの作成開始
                .Report.File()
                'ページ オブジェクトの開始
                .Page.Start(m_Design_ShtNm, "1")

                .Page.Repeat(1, m_Design_PageRow)

                '会社名（ダミーヘッダーセル）
                .Cell("**会社").Value = "会社：[" + FK01.CompanyCode + "] " + FK01.gstrKaiRyk
                '出力帳票指定
                .Cell("**帳票種類").Value = AggregationCombo.Text

                '並び順
                If m_Joken.Sort = ProductProfitSql.Sort.ByCode Then
                    ' Any Sort value other than ByCode and SonekiKin falls through to the
                    ' profit-ratio caption.
                    .Cell("**並び順").Value = "並び順：ｺｰﾄﾞ順"
                ElseIf m_Joken.Sort = ProductProfitSql.Sort.SonekiKin Then
                    .Cell("**並び順").Value = "並び順：損益金額"
                Else
                    .Cell("**並び順").Value = "並び順：利益率"
                End If

                '出力期間
                .Cell("**出力期間").Value = m_Joken.KikanFr.Substring(0, 4) + "年" + m_Joken.KikanFr.Substring(5, 2) + "月" + m_Joken.KikanFr.Substring(8, 2) + "日 ～ " +
                                            m_Joken.KikanTo.Substring(0, 4) + "年" + m_Joken.KikanTo.Substring(5, 2) + "月" + m_Joken.KikanTo.Substring(8, 2) + "日"

                '作成日
                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) + "作成"

                '商品区分
                .Cell("**商品区分").Value = "商品区分： " + m_Joken.ProductClass1 + " " + m_Joken.ProductClass1 + " " _
                                          + m_Joken.ProductClass2 + " " + m_Joken.ProductClass2 + " " _
                                          + m_Joken.ProductClass3 + " " + m_Joken.ProductClass3 + " " _
                                          + m_Joken.ProductClass4 + " " + m_Joken.ProductClass4 + " " _
                                          + m_Joken.ProductClass5 + " " + m_Joken.ProductClass5 + " "
                '抜粋条件
                If m_Joken.Ritubasui = True AndAlso m_Joken.Ritubasui = True Then
                    ' The threshold text depends on RituSwitch: Over gives "以上" and anything else
                    ' gives "以下". For example, Ritu 20 with Over and JogaiZero set yields
                    ' "抜粋条件：[利益率 20％以上を出力] [全て0除外]".
                    If m_Joken.RituSwitch = ProductProfitSql.RituSwitch.Over Then
                        extraStr &= "[利益率 " & m_Joken.Ritu & "％以上を出力] "
                    Else
                        extraStr &= "[利益率 " & m_Joken.Ritu & "％以下を出力] "
                    End If
                End If
                If m_Joken.JogaiZero = True Then
                    extraStr &= "[全て0除外]"
                End If
                ' extraStr starts with its label, so the cell shows the label even when no
                ' condition applies.
                .Cell("**抜粋条件").Value = extraStr

                '表示
                .Cell("**表示").Value = "表示：" + DisplayCombo.Text
                '帳票指定に従いヘッダ項目を制御
                Select Case m_Joken.VoucherKind
                    ' The code and name column titles are built from the configured classification
                    ' names. A VoucherKind not listed here leaves both title cells as they are in
                    ' the template.
                    Case ProductProfitSql.ReportKind.Banner1
                        .Cell("**ｺｰﾄﾞﾀｲﾄﾙ").Value = FK01.gstrHIN_BNR1 + "ｺｰﾄﾞ"
                        .Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ").Value = FK01.gstrHIN_BNR1 + "名"
                    Case ProductProfitSql.ReportKind.Banner2
                        .Cell("**ｺｰﾄﾞﾀｲﾄﾙ").Value = FK01.gstrHIN_BNR2 + "ｺｰﾄﾞ"
                        .Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ").Value = FK01.gstrHIN_BNR2 + "名"
                    Case ProductProfitSql.ReportKind.Banner3
                        .Cell("**ｺｰﾄﾞﾀｲﾄﾙ").Value = FK01.gstrHIN_BNR3 + "ｺｰﾄﾞ"
                        .Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ").Value = FK01.gstrHIN_BNR3 + "名"
                    Case ProductProfitSql.ReportKind.Banner4
                        .Cell("**ｺｰﾄﾞﾀｲﾄﾙ").Value = FK01.gstrHIN_BNR4 + "ｺｰﾄﾞ"
                        .Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ").Value = FK01.gstrHIN_BNR4 + "名"
                    Case ProductProfitSql.ReportKind.Banner5
                        .Cell("**ｺｰﾄﾞﾀｲﾄﾙ").Value = FK01.gstrHIN_BNR5 + "ｺｰﾄﾞ"
                        .Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ").Value = FK01.gstrHIN_BNR5 + "名"
                    Case ProductProfitSql.ReportKind.Banner6
                        .Cell("**ｺｰﾄﾞﾀｲﾄﾙ").Value = FK01.gstrHIN_BNR6 + "ｺｰﾄﾞ"
                        .Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ").Value = FK01.gstrHIN_BNR6 + "名"
                    ' This is the only branch that fills the product range cell, using the from/to
                    ' codes and the name labels on the form.
                    Case ProductProfitSql.ReportKind.Product
                        .Cell("**ｺｰﾄﾞﾀｲﾄﾙ").Value = "商品ｺｰﾄﾞ"
                        .Cell("**ｺｰﾄﾞ略名ﾀｲﾄﾙ").Value = "商品略名"
                        '商品範囲（帳票指定が商品時のみ）
                        .Cell("**商品範囲").Value = "商品範囲：[" & Me.txtHinCdFr.Text & "] " & Me.ProductNameFromLabel.Text _
                                                    & " ～ [" & Me.txtHinCdTo.Text & "] " & Me.ProductNameToLabel.Text
                End Select
                ' KikanFrZen and KikanTo must be yyyy/MM/dd strings of at least 10 characters. A
                ' shorter string makes Substring throw, which ends the report with the exception
                ' message.
                .Cell("**前月在庫ﾀｲﾄﾙ").Value = m_Joken.KikanFrZen.Substring(0, 4) + "年" + m_Joken.KikanFrZen.Substring(5, 2) + "月" + m_Joken.KikanFrZen.Substring(8, 2) + "日在庫"
                ' The year, month and day are taken from fixed positions 0–3, 5–6 and 8–9, so the
                ' separator characters themselves are never read.
                .Cell("**当月在庫ﾀｲﾄﾙ").Value = m_Joken.KikanTo.Substring(0, 4) + "年" + m_Joken.KikanTo.Substring(5, 2) + "月" + m_Joken.KikanTo.Substring(8, 2) + "日在庫"

                '明細印刷処理
                m_xlsOutRowCount = 0

                Dim i As Integer
                ' With an empty table the loop body never runs, but both total blocks are still
                ' written.
                For i = 0 To dt.Rows.Count - 1

                    ' Only the detail blocks pass PI_ForExcel through to KaiPage; the total blocks
                    ' below always pass False.
                    KaiPage("", "", False, PI_ForExcel)

                    'セット
                    nowRowIndex = m_xlsOutRowCount
                    ' nowRowIndex is the row offset passed to each Cell call. Formats are set
                    ' before values: quantities use the shared quantity format, amounts use
                    ' "#,##0", and the ratio cells keep the template format.
                    .Cell("**前月在庫数量在庫分", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**前月在庫金額在庫分", 0, nowRowIndex).Attr.Format = "#,##0"
                    .Cell("**入出庫数量在庫分", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**入出庫金額在庫分", 0, nowRowIndex).Attr.Format = "#,##0"
                    .Cell("**当月在庫数量在庫分", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**当月在庫金額在庫分", 0, nowRowIndex).Attr.Format = "#,##0"
                    .Cell("**仕入数量在庫分", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**仕入金額在庫分", 0, nowRowIndex).Attr.Format = "#,##0"
                    .Cell("**生産数量在庫分", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**生産金額在庫分", 0, nowRowIndex).Attr.Format = "#,##0"
                    .Cell("**売上数量在庫分", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**売上金額在庫分", 0, nowRowIndex).Attr.Format = "#,##0"
                    .Cell("**売上原価在庫分", 0, nowRowIndex).Attr.Format = "#,##0"
                    .Cell("**損益在庫分", 0, nowRowIndex).Attr.Format = "#,##0"
                    .Cell("**前月在庫数量在庫以外", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**前月在庫金額在庫以外", 0, nowRowIndex).Attr.Format = "#,##0"
                    .Cell("**入出庫数量在庫以外", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**入出庫金額在庫以外", 0, nowRowIndex).Attr.Format = "#,##0"
                    .Cell("**当月在庫数量在庫以外", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**当月在庫金額在庫以外", 0, nowRowIndex).Attr.Format = "#,##0"
                    .Cell("**仕入数量在庫以外", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**仕入金額在庫以外", 0, nowRowIndex).Attr.Format = "#,##0"
                    .Cell("**生産数量在庫以外", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**生産金額在庫以外", 0, nowRowIndex).Attr.Format = "#,##0"
                    .Cell("**売上数量在庫以外", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**売上金額在庫以外", 0, nowRowIndex).Attr.Format = "#,##0"
                    .Cell("**売上原価在庫以外", 0, nowRowIndex).Attr.Format = "#,##0"
                    .Cell("**損益在庫以外", 0, nowRowIndex).Attr.Format = "#,##0"

                    'ヘッダー項目
                    .Cell("**ｺｰﾄﾞ", 0, nowRowIndex).Value = dt.Rows(i)("CD")
                    ' CD and NM must exist in the table; a missing column throws, which ends the
                    ' report through the Catch block.
                    .Cell("**略名", 0, nowRowIndex).Value = dt.Rows(i)("NM")
                    '棚卸評価法
                    If Me.AggregationCombo.SelectedIndex = 6 Then
                        ' TANA_HOU_NM is read only when the aggregation combo has index 6, so
                        ' other report kinds do not need that column.
                        .Cell("**棚卸評価法", 0, nowRowIndex).Value = dt.Rows(i)("TANA_HOU_NM")
                    End If

                    'データ
                    '在庫分・以外分
                    .Cell("**前月在庫数量在庫分", 0, nowRowIndex).Value = dt.Rows(i)("Z_ZEN_ZAN_SUR")
                    ' Z_ columns fill the 在庫分 cells and C_ columns fill the 在庫以外 cells, all at the
                    ' same row offset within the block.
                    .Cell("**前月在庫金額在庫分", 0, nowRowIndex).Value = dt.Rows(i)("Z_ZEN_ZAN_KIN")
                    .Cell("**入出庫数量在庫分", 0, nowRowIndex).Value = dt.Rows(i)("Z_NYUSYU_SUR")
                    .Cell("**入出庫金額在庫分", 0, nowRowIndex).Value = dt.Rows(i)("Z_NYUSYU_KIN")
                    .Cell("**当月在庫数量在庫分", 0, nowRowIndex).Value = dt.Rows(i)("Z_KON_ZAN_SUR")
                    .Cell("**当月在庫金額在庫分", 0, nowRowIndex).Value = dt.Rows(i)("Z_KON_ZAN_KIN")
                    .Cell("**仕入数量在庫分", 0, nowRowIndex).Value = dt.Rows(i)("Z_SIR_SUR")
                    .Cell("**仕入金額在庫分", 0, nowRowIndex).Value = dt.Rows(i)("Z_SIR_KIN")
                    .Cell("**生産数量在庫分", 0, nowRowIndex).Value = dt.Rows(i)("Z_PRD_SUR")
                    .Cell("**生産金額在庫分", 0, nowRowIndex).Value = dt.Rows(i)("Z_PRD_KIN")
                    .Cell("**売上数量在庫分", 0, nowRowIndex).Value = dt.Rows(i)("Z_URI_SUR")
                    .Cell("**売上金額在庫分", 0, nowRowIndex).Value = dt.Rows(i)("Z_URI_KIN")
                    .Cell("**売上原価在庫分", 0, nowRowIndex).Value = dt.Rows(i)("Z_GENKA")
                    .Cell("**損益在庫分", 0, nowRowIndex).Value = dt.Rows(i)("Z_SONEKI")
                    .Cell("**利益率在庫分", 0, nowRowIndex).Value = dt.Rows(i)("Z_RITU")

                    .Cell("**前月在庫数量在庫以外", 0, nowRowIndex).Value = dt.Rows(i)("C_ZEN_ZAN_SUR")
                    .Cell("**前月在庫金額在庫以外", 0, nowRowIndex).Value = dt.Rows(i)("C_ZEN_ZAN_KIN")
                    .Cell("**入出庫数量在庫以外", 0, nowRowIndex).Value = dt.Rows(i)("C_NYUSYU_SUR")
                    .Cell("**入出庫金額在庫以外", 0, nowRowIndex).Value = dt.Rows(i)("C_NYUSYU_KIN")
                    .Cell("**当月在庫数量在庫以外", 0, nowRowIndex).Value = dt.Rows(i)("C_KON_ZAN_SUR")
                    .Cell("**当月在庫金額在庫以外", 0, nowRowIndex).Value = dt.Rows(i)("C_KON_ZAN_KIN")
                    .Cell("**仕入数量在庫以外", 0, nowRowIndex).Value = dt.Rows(i)("C_SIR_SUR")
                    .Cell("**仕入金額在庫以外", 0, nowRowIndex).Value = dt.Rows(i)("C_SIR_KIN")
                    .Cell("**生産数量在庫以外", 0, nowRowIndex).Value = dt.Rows(i)("C_PRD_SUR")
                    .Cell("**生産金額在庫以外", 0, nowRowIndex).Value = dt.Rows(i)("C_PRD_KIN")
                    .Cell("**売上数量在庫以外", 0, nowRowIndex).Value = dt.Rows(i)("C_URI_SUR")
                    .Cell("**売上金額在庫以外", 0, nowRowIndex).Value = dt.Rows(i)("C_URI_KIN")
                    .Cell("**売上原価在庫以外", 0, nowRowIndex).Value = dt.Rows(i)("C_GENKA")
                    .Cell("**損益在庫以外", 0, nowRowIndex).Value = dt.Rows(i)("C_SONEKI")
                    .Cell("**利益率在庫以外", 0, nowRowIndex).Value = dt.Rows(i)("C_RITU")

                    ' Each data row takes m_Design_Rows output rows; with a value of 2, rows go to
                    ' offsets 0, 2, 4 and so on.
                    m_xlsOutRowCount += m_Design_Rows

                    '罫線印刷
                    If PrintKeisen() < 0 Then
                        ' A negative result from PrintKeisen leaves the loop and the Try together.
                        ' The Finally block still runs, with intRet at -255 and no message.
                        Exit Try
                    End If

                Next

                '-------------------------------
                '合計2印刷
                '-------------------------------
                KaiPage("", "", False, False)

                'セット
                nowRowIndex = m_xlsOutRowCount
                ' The total blocks format cells named without the 在庫分/在庫以外 suffix, unlike the
                ' detail blocks.
                .Cell("**前月在庫数量", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**前月在庫金額", 0, nowRowIndex).Attr.Format = "#,##0"
                .Cell("**仕入数量", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**仕入金額", 0, nowRowIndex).Attr.Format = "#,##0"
                .Cell("**入出庫数量", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**入出庫金額", 0, nowRowIndex).Attr.Format = "#,##0"
                .Cell("**生産数量", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**生産金額", 0, nowRowIndex).Attr.Format = "#,##0"
                .Cell("**売上数量", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**売上金額", 0, nowRowIndex).Attr.Format = "#,##0"
                .Cell("**当月在庫数量", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**当月在庫数量", 0, nowRowIndex).Attr.Format = "#,##0"
                .Cell("**売上原価", 0, nowRowIndex).Attr.Format = "#,##0"
                .Cell("**損益", 0, nowRowIndex).Attr.Format = "#,##0"

                'ヘッダー項目
                .Cell("**ｺｰﾄﾞ", 0, nowRowIndex).Value = "（在庫分）"
                ' The second label goes one row lower inside the same block, beside the non-stock
                ' figures.
                .Cell("**ｺｰﾄﾞ", 0, nowRowIndex + 1).Value = "（在庫分以外）"

                'データ
                '在庫分・以外分
                .Cell("**前月在庫数量在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Zen_Zan_Sur_Kei
                ' Stock-side subtotals come straight from the totals accumulated in _groupTotals.
                .Cell("**前月在庫金額在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Zen_Zan_Kin_Kei
                .Cell("**仕入数量在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Sir_Sur_Kei
                .Cell("**仕入金額在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Sir_Kin_Kei
                .Cell("**入出庫数量在庫分", 0, nowRowIndex).Value = _groupTotals.Z_NyuSyu_Sur_Kei
                .Cell("**入出庫金額在庫分", 0, nowRowIndex).Value = _groupTotals.Z_NyuSyu_Kin_Kei
                .Cell("**生産数量在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Prd_Sur_Kei
                .Cell("**生産金額在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Prd_Kin_Kei
                .Cell("**売上数量在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Uri_Sur_Kei
                .Cell("**売上金額在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Uri_Kin_Kei
                .Cell("**当月在庫数量在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Kon_Zan_Sur_Kei
                .Cell("**当月在庫金額在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Kon_Zan_Kin_Kei
                .Cell("**売上原価在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Genka_Kei
                .Cell("**損益在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Soneki_Kei
                ' The ratio is rounded to 3 decimals away from zero and then multiplied by 100,
                ' giving a percentage with one decimal. For example, profit 1234 and sales 10000
                ' give 0.1234, then 0.123, then 12.3. Zero sales or zero profit gives 0 and skips
                ' the division.
                .Cell("**利益率在庫分", 0, nowRowIndex).Value = If(_groupTotals.Z_Uri_Kin_Kei <> 0 AndAlso _groupTotals.Z_Soneki_Kei <> 0, Math.Round(_groupTotals.Z_Soneki_Kei / _groupTotals.Z_Uri_Kin_Kei, 3, MidpointRounding.AwayFromZero) * 100, 0D)

                ' On the non-stock side, opening, in/out and closing inventory are fixed at 0.
                ' Only purchases, production, sales, cost and profit come from totals.
                .Cell("**前月在庫数量在庫以外", 0, nowRowIndex).Value = 0
                .Cell("**前月在庫金額在庫以外", 0, nowRowIndex).Value = 0
                .Cell("**仕入数量在庫以外", 0, nowRowIndex).Value = _groupTotals.C_Sir_Sur_Kei
                .Cell("**仕入金額在庫以外", 0, nowRowIndex).Value = _groupTotals.C_Sir_Kin_Kei
                .Cell("**入出庫数量在庫以外", 0, nowRowIndex).Value = 0
                .Cell("**入出庫金額在庫以外", 0, nowRowIndex).Value = 0
                .Cell("**生産数量在庫以外", 0, nowRowIndex).Value = _groupTotals.C_Prd_Sur_Kei
                .Cell("**生産金額在庫以外", 0, nowRowIndex).Value = _groupTotals.C_Prd_Kin_Kei
                .Cell("**売上数量在庫以外", 0, nowRowIndex).Value = _groupTotals.C_Uri_Sur_Kei
                .Cell("**売上金額在庫以外", 0, nowRowIndex).Value = _groupTotals.C_Uri_Kin_Kei
                .Cell("**当月在庫数量在庫以外", 0, nowRowIndex).Value = 0
                .Cell("**当月在庫金額在庫以外", 0, nowRowIndex).Value = 0
                .Cell("**売上原価在庫以外", 0, nowRowIndex).Value = _groupTotals.C_Genka_Kei
                .Cell("**損益在庫以外", 0, nowRowIndex).Value = _groupTotals.C_Soneki_Kei
                .Cell("**利益率在庫以外", 0, nowRowIndex).Value = If(_groupTotals.C_Uri_Kin_Kei <> 0 AndAlso _groupTotals.C_Soneki_Kei <> 0, Math.Round(_groupTotals.C_Soneki_Kei / _groupTotals.C_Uri_Kin_Kei, 3, MidpointRounding.AwayFromZero) * 100, 0D)

                '計種で１明細行の行数とイコールなので位置を戻し出力する
                '再度同じ行位置から開始するのが原則だが会計２のみ計行数が2倍にならないため位置を調整する
                Dim target As Integer = m_Design_StartRow + m_xlsOutRowCount - 1
                ' target turns the row offset into a sheet row, and the whole block is made bold.
                ' For example, with StartRow 5, offset 4 and Rows 2, sheet rows 8 to 9 across
                ' columns 1 to m_Design_Cols become bold. m_xlsOutRowCount has not been advanced
                ' for this block yet, so the range covers it.
                .Pos(1, target, m_Design_Cols, target + (m_Design_Rows - 1)).Attr.FontStyle = AdvanceSoftware.VBReport8.FontStyle.Bold

                '罫線印刷
                If PrintKeisen() < 0 Then
                    ' A failed rule-printing step also ends the report here, skipping the grand
                    ' total.
                    Exit Try
                End If

                '-------------------------------
                '合計１印刷
                '-------------------------------
                m_xlsOutRowCount += m_Design_Rows
                ' The offset is advanced past the subtotal block first, so the grand total lands
                ' below it instead of overwriting it.
                KaiPage("", "", False, False)

                'セット
                nowRowIndex = m_xlsOutRowCount
                .Cell("**前月在庫数量", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**前月在庫金額", 0, nowRowIndex).Attr.Format = "#,##0"
                .Cell("**仕入数量", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**仕入金額", 0, nowRowIndex).Attr.Format = "#,##0"
                .Cell("**入出庫数量", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**入出庫金額", 0, nowRowIndex).Attr.Format = "#,##0"
                .Cell("**生産数量", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**生産金額", 0, nowRowIndex).Attr.Format = "#,##0"
                .Cell("**売上数量", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**売上金額", 0, nowRowIndex).Attr.Format = "#,##0"
                .Cell("**当月在庫数量", 0, nowRowIndex).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**当月在庫数量", 0, nowRowIndex).Attr.Format = "#,##0"
                .Cell("**売上原価", 0, nowRowIndex).Attr.Format = "#,##0"
                .Cell("**損益", 0, nowRowIndex).Attr.Format = "#,##0"

                'ヘッダー項目
                '略名（通常は複数行にわたる開始行で行うが、合計１では「計」行も同じ出力行位置に出力する）
                .Cell("**略名", 0, nowRowIndex).Value = FK01.gstrKaiRyk & "　計"

                'データ
                '在庫分・以外分
                .Cell("**前月在庫数量在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Zen_Zan_Sur_Kei
                .Cell("**前月在庫金額在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Zen_Zan_Kin_Kei
                ' The grand total adds the stock and non-stock sides for purchases, production,
                ' sales, cost and profit, and writes the sums into the 在庫分 cells. Opening, in/out
                ' and closing inventory use the stock side alone, since the non-stock side has no
                ' inventory.
                .Cell("**仕入数量在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Sir_Sur_Kei + _groupTotals.C_Sir_Sur_Kei
                .Cell("**仕入金額在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Sir_Kin_Kei + _groupTotals.C_Sir_Kin_Kei
                .Cell("**入出庫数量在庫分", 0, nowRowIndex).Value = _groupTotals.Z_NyuSyu_Sur_Kei
                .Cell("**入出庫金額在庫分", 0, nowRowIndex).Value = _groupTotals.Z_NyuSyu_Kin_Kei
                .Cell("**生産数量在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Prd_Sur_Kei + _groupTotals.C_Prd_Sur_Kei
                .Cell("**生産金額在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Prd_Kin_Kei + _groupTotals.C_Prd_Kin_Kei
                .Cell("**売上数量在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Uri_Sur_Kei + _groupTotals.C_Uri_Sur_Kei
                .Cell("**売上金額在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Uri_Kin_Kei + _groupTotals.C_Uri_Kin_Kei
                .Cell("**当月在庫数量在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Kon_Zan_Sur_Kei
                .Cell("**当月在庫金額在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Kon_Zan_Kin_Kei
                .Cell("**売上原価在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Genka_Kei + _groupTotals.C_Genka_Kei
                .Cell("**損益在庫分", 0, nowRowIndex).Value = _groupTotals.Z_Soneki_Kei + _groupTotals.C_Soneki_Kei
                ' The ratio here is taken on the combined sums. For example, profit 1000+500 over
                ' sales 8000+2000 gives 0.15, shown as 15.
                .Cell("**利益率在庫分", 0, nowRowIndex).Value = If(_groupTotals.Z_Uri_Kin_Kei + _groupTotals.C_Uri_Kin_Kei <> 0 AndAlso _groupTotals.Z_Soneki_Kei + _groupTotals.C_Soneki_Kei <> 0, Math.Round((_groupTotals.Z_Soneki_Kei + _groupTotals.C_Soneki_Kei) / (_groupTotals.Z_Uri_Kin_Kei + _groupTotals.C_Uri_Kin_Kei), 3, MidpointRounding.AwayFromZero) * 100, 0D)

                '計種で１明細行の行数とイコールなので位置を戻し出力する
                target = m_Design_StartRow + m_xlsOutRowCount - 1
                ' The bold range is computed the same way as for the subtotal, using the
                ' just-advanced offset.
                .Pos(1, target, m_Design_Cols, target + (m_Design_Rows - 1)).Attr.FontStyle = AdvanceSoftware.VBReport8.FontStyle.Bold

                '罫線印刷
                If PrintKeisen() < 0 Then
                    Exit Try
                End If

                '進捗状況バー表示ダイヤログのカウントアップと表示
                MDL_LZ21_Main.m_frmSyori.CountUp(0)
                ' The progress bar counts up once, and DoEvents lets the dialog repaint and
                ' register a click before CancelClicked is checked. That check happens only once,
                ' after all blocks are written.
                System.Windows.Forms.Application.DoEvents()    'メッセージポンプ

                '印刷中止チェック
                If MDL_LZ21_Main.m_frmSyori.CancelClicked = True Then
                    ' intRet stays -255, and this text is shown by the Finally block.
                    strErrMsg = "処理を中止しました。"
                    Exit Try
                End If

                'ページ オブジェクトの終了
                .Page.End()
                'レポート オブジェクトの終了
                .Report.End()

            End With

            ' This is reached only when no Exit Try fired and no exception occurred.
            intRet = 0

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this function itself, so the message names this
            ' form class and method, not the code that threw.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' Page.End and Report.End run again on every path, including after the normal ends
            ' above. Any exception they raise is swallowed, so it cannot replace the return value
            ' or the message.
            Try
                Me.XlsxReport1.Page.End()
                Me.XlsxReport1.Report.End()
            Catch ex As Exception

            End Try
            ' Only cancel and exceptions produce a message; a successful run and a PrintKeisen
            ' abort both show nothing.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        ' Returns 0 or -255.
        Return intRet
    End Function
End Class
