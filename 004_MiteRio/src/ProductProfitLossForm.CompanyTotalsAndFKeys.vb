' Writes the company-total block of the product profit-and-loss grid, and leaves four function-key
' handlers inherited from the form base empty so those keys do nothing on this form.
' WriteCompanyTotals reads totals from the shared fields _groupTotals and _summaryTotals and
' writes them, with cell styles, into one sheet of spdMain at a row the caller chooses. The search
' conditions in m_Joken pick one of four shapes: the Keiri or the other column layout, combined
' with either a three-row stock / non-stock / sum split or a single summary row. The method only
' reads the totals, so they must be complete before it is called.
Option Strict Off
Option Explicit On
Imports MiteRio.FRM_COM01_001
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win
Imports GrapeCity.Win.Editors

Partial Public Class ProductProfitLossForm
    Inherits FRM_COM01_001

#Region " 定数/変数定義 "

    'スタイル名__

#End Region
#Region " 汎用"
    ''' <summary>
    ''' 会社計行設定処理
    ''' </summary>
    Private Sub WriteCompanyTotals(PI_shtSur As Integer, PI_spdRow As Integer, ByVal PI_Kaisya_Ryk As String)
        Dim SV1 As SheetView

        ' Every write below goes to this one sheet, starting at PI_spdRow; the caller supplies
        ' both the sheet index and the starting row.
        SV1 = Me.spdMain.Sheets(PI_shtSur)

        ' Keiri uses the layout with opening stock in columns 3 and 4 and sales in 11 and
        ' 12. Every other layout puts sales in 3 and 4 and shifts opening, purchases, transfers
        ' and production two columns right. When a column moves, its style line and value line
        ' must move together.
        If m_Joken.Reyout = ProductProfitSql.Reyout.Keiri Then '<None
            ' Two-line mode writes three rows: the stock part, the non-stock part and their sum.
            ' The caller must leave PI_spdRow, PI_spdRow+1 and PI_spdRow+2 free for this block.
            If m_Joken.DisplayMode = ProductProfitSql.DisplayMode.TowLine Then '2行表示
                Dim intI As Integer

                ' Styles the three rows in turn. The first pass uses the starting row and each
                ' later pass moves down one, so a block starting at row 10 styles rows 10, 11 and
                ' 12 and leaves PI_spdRow at 12.
                For intI = 0 To 2 Step 1
                    '初期化
                    If intI <> 0 Then
                        PI_spdRow += 1
                    End If
                    SV1.Cells(PI_spdRow, 0).StyleName = C_STYLENAME_TEXT
                    SV1.Cells(PI_spdRow, 1).StyleName = C_STYLENAME_TEXT  '計
                    SV1.Cells(PI_spdRow, 2).StyleName = C_STYLENAME_TEXT
                    SV1.Cells(PI_spdRow, 3).StyleName = C_STYLENAME_SUR  '前残数量
                    SV1.Cells(PI_spdRow, 5).StyleName = C_STYLENAME_SUR  '仕入数量
                    SV1.Cells(PI_spdRow, 7).StyleName = C_STYLENAME_SUR  '内部入出庫数量
                    SV1.Cells(PI_spdRow, 9).StyleName = C_STYLENAME_SUR  '加工生産数量
                    SV1.Cells(PI_spdRow, 11).StyleName = C_STYLENAME_SUR  '売上数量
                    SV1.Cells(PI_spdRow, 13).StyleName = C_STYLENAME_SUR  '今残数量
                    SV1.Cells(PI_spdRow, 4).StyleName = C_STYLENAME_CURRENCY  '前残金額
                    SV1.Cells(PI_spdRow, 6).StyleName = C_STYLENAME_CURRENCY  '仕入金額
                    SV1.Cells(PI_spdRow, 8).StyleName = C_STYLENAME_CURRENCY  '内部入出庫金額
                    SV1.Cells(PI_spdRow, 10).StyleName = C_STYLENAME_CURRENCY  '加工生産金額
                    SV1.Cells(PI_spdRow, 12).StyleName = C_STYLENAME_CURRENCY  '売上金額
                    SV1.Cells(PI_spdRow, 14).StyleName = C_STYLENAME_CURRENCY  '今残金額
                    SV1.Cells(PI_spdRow, 15).StyleName = C_STYLENAME_CURRENCY  '原価金額
                    SV1.Cells(PI_spdRow, 16).StyleName = C_STYLENAME_CURRENCY  '粗利益金額
                    ' Columns 18 to 20 get styles on all three rows, but this method writes no
                    ' values into them.
                    SV1.Cells(PI_spdRow, 18).StyleName = C_STYLENAME_CURRENCY  '粗利益定価
                    SV1.Cells(PI_spdRow, 19).StyleName = C_STYLENAME_CURRENCY  '粗利額定価
                    SV1.Cells(PI_spdRow, 20).StyleName = C_STYLENAME_RITU  '粗利率定価
                    SV1.Cells(PI_spdRow, 17).StyleName = C_STYLENAME_RITU  '粗利率
                Next
                ' Moves PI_spdRow back to the block's first row, so the +1 and +2 offsets below
                ' hit the same rows the loop styled. PI_spdRow is passed ByVal, so none of this
                ' moving changes the caller's row.
                PI_spdRow -= 2
                ' The two part rows are labelled in column 0, while the company label goes in
                ' column 1 of the sum row.
                SV1.Cells(PI_spdRow, 0).Text = "（在庫分）" '計
                SV1.Cells(PI_spdRow + 1, 0).Text = "（在庫分以外）" '計
                SV1.Cells(PI_spdRow + 2, 1).Text = "＊ " & PI_Kaisya_Ryk & " 計" '計
                ' _groupTotals holds Z_ totals for the stock row and C_ totals for the non-stock
                ' row; the third row is built from the two, column by column.
                With _groupTotals
                    SV1.Cells(PI_spdRow, 3).Value = .Z_Zen_Zan_Sur_Kei
                    SV1.Cells(PI_spdRow, 4).Value = .Z_Zen_Zan_Kin_Kei
                    SV1.Cells(PI_spdRow, 5).Value = .Z_Sir_Sur_Kei
                    SV1.Cells(PI_spdRow, 6).Value = .Z_Sir_Kin_Kei
                    SV1.Cells(PI_spdRow, 7).Value = .Z_NyuSyu_Sur_Kei
                    SV1.Cells(PI_spdRow, 8).Value = .Z_NyuSyu_Kin_Kei
                    SV1.Cells(PI_spdRow, 9).Value = .Z_Prd_Sur_Kei
                    SV1.Cells(PI_spdRow, 10).Value = .Z_Prd_Kin_Kei
                    SV1.Cells(PI_spdRow, 11).Value = .Z_Uri_Sur_Kei
                    SV1.Cells(PI_spdRow, 12).Value = .Z_Uri_Kin_Kei
                    SV1.Cells(PI_spdRow, 13).Value = .Z_Kon_Zan_Sur_Kei
                    SV1.Cells(PI_spdRow, 14).Value = .Z_Kon_Zan_Kin_Kei
                    SV1.Cells(PI_spdRow, 15).Value = .Z_Genka_Kei
                    SV1.Cells(PI_spdRow, 16).Value = .Z_Soneki_Kei
                    ' Gross margin percent is profit divided by sales amount, times 100; for
                    ' example, profit 250 on sales 1000 gives 25. The check on sales avoids
                    ' division by zero. A zero profit would give 0 anyway, so both cases fall to
                    ' the Else branch, which writes 0.
                    If .Z_Uri_Kin_Kei <> 0 AndAlso .Z_Soneki_Kei <> 0 Then
                        SV1.Cells(PI_spdRow, 17).Value = (.Z_Soneki_Kei / .Z_Uri_Kin_Kei) * 100
                    Else
                        SV1.Cells(PI_spdRow, 17).Value = 0
                    End If
                    ' The non-stock row has no opening balance, internal transfer or closing
                    ' balance. Those six cells are written as 0 rather than left blank, and only
                    ' purchases, production, sales, cost and profit come from the C_ fields.
                    SV1.Cells(PI_spdRow + 1, 3).Value = 0
                    SV1.Cells(PI_spdRow + 1, 4).Value = 0
                    SV1.Cells(PI_spdRow + 1, 5).Value = .C_Sir_Sur_Kei
                    SV1.Cells(PI_spdRow + 1, 6).Value = .C_Sir_Kin_Kei
                    SV1.Cells(PI_spdRow + 1, 7).Value = 0
                    SV1.Cells(PI_spdRow + 1, 8).Value = 0
                    SV1.Cells(PI_spdRow + 1, 9).Value = .C_Prd_Sur_Kei
                    SV1.Cells(PI_spdRow + 1, 10).Value = .C_Prd_Kin_Kei
                    SV1.Cells(PI_spdRow + 1, 11).Value = .C_Uri_Sur_Kei
                    SV1.Cells(PI_spdRow + 1, 12).Value = .C_Uri_Kin_Kei
                    SV1.Cells(PI_spdRow + 1, 13).Value = 0
                    SV1.Cells(PI_spdRow + 1, 14).Value = 0
                    SV1.Cells(PI_spdRow + 1, 15).Value = .C_Genka_Kei
                    SV1.Cells(PI_spdRow + 1, 16).Value = .C_Soneki_Kei
                    ' Same margin rule for the non-stock row, using only the C_ profit and sales
                    ' amounts.
                    If .C_Uri_Kin_Kei <> 0 AndAlso .C_Soneki_Kei <> 0 Then
                        SV1.Cells(PI_spdRow + 1, 17).Value = (.C_Soneki_Kei / .C_Uri_Kin_Kei) * 100
                    Else
                        SV1.Cells(PI_spdRow + 1, 17).Value = 0
                    End If
                    ' Adding Nothing leaves the stock value unchanged. So in the opening, transfer
                    ' and closing columns the sum row shows the stock figure alone, which matches
                    ' the zeros written on the non-stock row.
                    SV1.Cells(PI_spdRow + 2, 3).Value = .Z_Zen_Zan_Sur_Kei + Nothing
                    SV1.Cells(PI_spdRow + 2, 4).Value = .Z_Zen_Zan_Kin_Kei + Nothing
                    SV1.Cells(PI_spdRow + 2, 5).Value = .Z_Sir_Sur_Kei + .C_Sir_Sur_Kei
                    SV1.Cells(PI_spdRow + 2, 6).Value = .Z_Sir_Kin_Kei + .C_Sir_Kin_Kei
                    SV1.Cells(PI_spdRow + 2, 7).Value = .Z_NyuSyu_Sur_Kei + Nothing
                    SV1.Cells(PI_spdRow + 2, 8).Value = .Z_NyuSyu_Kin_Kei + Nothing
                    SV1.Cells(PI_spdRow + 2, 9).Value = .Z_Prd_Sur_Kei + .C_Prd_Sur_Kei
                    SV1.Cells(PI_spdRow + 2, 10).Value = .Z_Prd_Kin_Kei + .C_Prd_Kin_Kei
                    SV1.Cells(PI_spdRow + 2, 11).Value = .Z_Uri_Sur_Kei + .C_Uri_Sur_Kei
                    SV1.Cells(PI_spdRow + 2, 12).Value = .Z_Uri_Kin_Kei + .C_Uri_Kin_Kei
                    SV1.Cells(PI_spdRow + 2, 13).Value = .Z_Kon_Zan_Sur_Kei + Nothing
                    SV1.Cells(PI_spdRow + 2, 14).Value = .Z_Kon_Zan_Kin_Kei + Nothing
                    SV1.Cells(PI_spdRow + 2, 15).Value = .Z_Genka_Kei + .C_Genka_Kei
                    SV1.Cells(PI_spdRow + 2, 16).Value = .Z_Soneki_Kei + .C_Soneki_Kei
                    ' The sum row's margin is recomputed from summed profit over summed sales, not
                    ' averaged from the two part rows. For example, stock 100/400 (25) and
                    ' non-stock 50/600 (about 8.3) give 150/1000, which is 15.
                    If .Z_Uri_Kin_Kei + .C_Uri_Kin_Kei <> 0 AndAlso .Z_Soneki_Kei + .C_Soneki_Kei <> 0 Then
                        SV1.Cells(PI_spdRow + 2, 17).Value = ((.Z_Soneki_Kei + .C_Soneki_Kei) / (.Z_Uri_Kin_Kei + .C_Uri_Kin_Kei)) * 100
                    Else
                        SV1.Cells(PI_spdRow + 2, 17).Value = 0
                    End If
                End With
            Else
                ' Single-line mode fills one row from _summaryTotals, which has no stock split.
                ' Only columns 0 to 17 are styled here; columns 18 to 20 are left as they are.
                SV1.Cells(PI_spdRow, 0).StyleName = C_STYLENAME_TEXT
                SV1.Cells(PI_spdRow, 1).StyleName = C_STYLENAME_TEXT  '計
                SV1.Cells(PI_spdRow, 2).StyleName = C_STYLENAME_TEXT
                SV1.Cells(PI_spdRow, 3).StyleName = C_STYLENAME_SUR  '前残数量
                SV1.Cells(PI_spdRow, 5).StyleName = C_STYLENAME_SUR  '仕入数量
                SV1.Cells(PI_spdRow, 7).StyleName = C_STYLENAME_SUR  '内部入出庫数量
                SV1.Cells(PI_spdRow, 9).StyleName = C_STYLENAME_SUR  '加工生産数量
                SV1.Cells(PI_spdRow, 11).StyleName = C_STYLENAME_SUR  '売上数量
                SV1.Cells(PI_spdRow, 13).StyleName = C_STYLENAME_SUR  '今残数量
                SV1.Cells(PI_spdRow, 4).StyleName = C_STYLENAME_CURRENCY  '前残金額
                SV1.Cells(PI_spdRow, 6).StyleName = C_STYLENAME_CURRENCY  '仕入金額
                SV1.Cells(PI_spdRow, 8).StyleName = C_STYLENAME_CURRENCY  '内部入出庫金額
                SV1.Cells(PI_spdRow, 10).StyleName = C_STYLENAME_CURRENCY  '加工生産金額
                SV1.Cells(PI_spdRow, 12).StyleName = C_STYLENAME_CURRENCY  '売上金額
                SV1.Cells(PI_spdRow, 14).StyleName = C_STYLENAME_CURRENCY  '今残金額
                SV1.Cells(PI_spdRow, 15).StyleName = C_STYLENAME_CURRENCY  '原価金額
                SV1.Cells(PI_spdRow, 16).StyleName = C_STYLENAME_CURRENCY  '粗利益金額
                SV1.Cells(PI_spdRow, 17).StyleName = C_STYLENAME_RITU  '粗利益(定価除く)

                ' Unlike the two-line block, there are no part-row labels; only the company label
                ' is written, in column 1.
                SV1.Cells(PI_spdRow, 1).Text = "＊ " & PI_Kaisya_Ryk & " 計" '計

                ' Same field-to-column mapping as the stock row above, read from _summaryTotals
                ' fields without the Z_ prefix.
                With _summaryTotals
                    SV1.Cells(PI_spdRow, 3).Value = .Zen_Zan_Sur_Kei
                    SV1.Cells(PI_spdRow, 4).Value = .Zen_Zan_Kin_Kei
                    SV1.Cells(PI_spdRow, 5).Value = .Sir_Sur_Kei
                    SV1.Cells(PI_spdRow, 6).Value = .Sir_Kin_Kei
                    SV1.Cells(PI_spdRow, 7).Value = .NyuSyu_Sur_Kei
                    SV1.Cells(PI_spdRow, 8).Value = .NyuSyu_Kin_Kei
                    SV1.Cells(PI_spdRow, 9).Value = .Prd_Sur_Kei
                    SV1.Cells(PI_spdRow, 10).Value = .Prd_Kin_Kei
                    SV1.Cells(PI_spdRow, 11).Value = .Uri_Sur_Kei
                    SV1.Cells(PI_spdRow, 12).Value = .Uri_Kin_Kei
                    SV1.Cells(PI_spdRow, 13).Value = .Kon_Zan_Sur_Kei
                    SV1.Cells(PI_spdRow, 14).Value = .Kon_Zan_Kin_Kei
                    SV1.Cells(PI_spdRow, 15).Value = .Genka_Kei
                    SV1.Cells(PI_spdRow, 16).Value = .Soneki_Kei
                    ' Same margin rule as the other rows: 0 whenever the sales amount or the
                    ' profit is zero, otherwise profit over sales times 100.
                    If .Uri_Kin_Kei <> 0 AndAlso .Soneki_Kei <> 0 Then
                        SV1.Cells(PI_spdRow, 17).Value = (.Soneki_Kei / .Uri_Kin_Kei) * 100
                    Else
                        SV1.Cells(PI_spdRow, 17).Value = 0
                    End If
                End With
            End If
        ElseIf m_Joken.DisplayMode = ProductProfitSql.DisplayMode.TowLine Then '2行表示
            Dim intI As Integer

            ' Same three-row styling walk as the Keiri loop, ending two rows below the start.
            For intI = 0 To 2 Step 1
                '初期化
                If intI <> 0 Then
                    PI_spdRow += 1
                End If
                SV1.Cells(PI_spdRow, 0).StyleName = C_STYLENAME_TEXT
                SV1.Cells(PI_spdRow, 1).StyleName = C_STYLENAME_TEXT  '計
                SV1.Cells(PI_spdRow, 2).StyleName = C_STYLENAME_TEXT
                SV1.Cells(PI_spdRow, 5).StyleName = C_STYLENAME_SUR  '前残数量
                SV1.Cells(PI_spdRow, 7).StyleName = C_STYLENAME_SUR  '仕入数量
                SV1.Cells(PI_spdRow, 9).StyleName = C_STYLENAME_SUR  '内部入出庫数量
                SV1.Cells(PI_spdRow, 11).StyleName = C_STYLENAME_SUR  '加工生産数量
                ' In this layout sales quantity sits in column 3 and sales amount in column 4, in
                ' front of the opening-balance pair that starts at 5.
                SV1.Cells(PI_spdRow, 3).StyleName = C_STYLENAME_SUR  '売上数量
                SV1.Cells(PI_spdRow, 13).StyleName = C_STYLENAME_SUR  '今残数量
                SV1.Cells(PI_spdRow, 6).StyleName = C_STYLENAME_CURRENCY  '前残金額
                SV1.Cells(PI_spdRow, 8).StyleName = C_STYLENAME_CURRENCY  '仕入金額
                SV1.Cells(PI_spdRow, 10).StyleName = C_STYLENAME_CURRENCY  '内部入出庫金額
                SV1.Cells(PI_spdRow, 12).StyleName = C_STYLENAME_CURRENCY  '加工生産金額
                SV1.Cells(PI_spdRow, 4).StyleName = C_STYLENAME_CURRENCY  '売上金額
                SV1.Cells(PI_spdRow, 14).StyleName = C_STYLENAME_CURRENCY  '今残金額
                SV1.Cells(PI_spdRow, 15).StyleName = C_STYLENAME_CURRENCY  '原価金額
                SV1.Cells(PI_spdRow, 16).StyleName = C_STYLENAME_CURRENCY  '粗利益金額
                SV1.Cells(PI_spdRow, 18).StyleName = C_STYLENAME_CURRENCY  '粗利益定価
                SV1.Cells(PI_spdRow, 19).StyleName = C_STYLENAME_CURRENCY  '粗利額定価
                SV1.Cells(PI_spdRow, 20).StyleName = C_STYLENAME_RITU  '粗利率定価
                SV1.Cells(PI_spdRow, 17).StyleName = C_STYLENAME_RITU  '粗利率
            Next
            ' Moves back to the first row of the block so the +1 and +2 offsets match the styled
            ' rows.
            PI_spdRow -= 2
            SV1.Cells(PI_spdRow, 0).Text = "（在庫分）" '計
            SV1.Cells(PI_spdRow + 1, 0).Text = "（在庫分以外）" '計
            SV1.Cells(PI_spdRow + 2, 1).Text = "＊ " & PI_Kaisya_Ryk & " 計" '計
            ' Same Z_/C_ split as the Keiri block, with each value moved to the non-Keiri column
            ' of its figure.
            With _groupTotals
                SV1.Cells(PI_spdRow, 5).Value = .Z_Zen_Zan_Sur_Kei
                SV1.Cells(PI_spdRow, 6).Value = .Z_Zen_Zan_Kin_Kei
                SV1.Cells(PI_spdRow, 7).Value = .Z_Sir_Sur_Kei
                SV1.Cells(PI_spdRow, 8).Value = .Z_Sir_Kin_Kei
                SV1.Cells(PI_spdRow, 9).Value = .Z_NyuSyu_Sur_Kei
                SV1.Cells(PI_spdRow, 10).Value = .Z_NyuSyu_Kin_Kei
                SV1.Cells(PI_spdRow, 11).Value = .Z_Prd_Sur_Kei
                SV1.Cells(PI_spdRow, 12).Value = .Z_Prd_Kin_Kei
                SV1.Cells(PI_spdRow, 3).Value = .Z_Uri_Sur_Kei
                SV1.Cells(PI_spdRow, 4).Value = .Z_Uri_Kin_Kei
                SV1.Cells(PI_spdRow, 13).Value = .Z_Kon_Zan_Sur_Kei
                SV1.Cells(PI_spdRow, 14).Value = .Z_Kon_Zan_Kin_Kei
                SV1.Cells(PI_spdRow, 15).Value = .Z_Genka_Kei
                SV1.Cells(PI_spdRow, 16).Value = .Z_Soneki_Kei

                ' The stock-row margin uses Z_ profit over Z_ sales and falls back to 0 when
                ' either is zero.
                If .Z_Uri_Kin_Kei <> 0 AndAlso .Z_Soneki_Kei <> 0 Then
                    SV1.Cells(PI_spdRow, 17).Value = (.Z_Soneki_Kei / .Z_Uri_Kin_Kei) * 100
                Else
                    SV1.Cells(PI_spdRow, 17).Value = 0
                End If
                ' Columns 5, 6, 9, 10, 13 and 14 (opening, transfer, closing) get explicit zeros
                ' on the non-stock row in this layout.
                SV1.Cells(PI_spdRow + 1, 5).Value = 0
                SV1.Cells(PI_spdRow + 1, 6).Value = 0
                SV1.Cells(PI_spdRow + 1, 7).Value = .C_Sir_Sur_Kei
                SV1.Cells(PI_spdRow + 1, 8).Value = .C_Sir_Kin_Kei
                SV1.Cells(PI_spdRow + 1, 9).Value = 0
                SV1.Cells(PI_spdRow + 1, 10).Value = 0
                SV1.Cells(PI_spdRow + 1, 11).Value = .C_Prd_Sur_Kei
                SV1.Cells(PI_spdRow + 1, 12).Value = .C_Prd_Kin_Kei
                SV1.Cells(PI_spdRow + 1, 3).Value = .C_Uri_Sur_Kei
                SV1.Cells(PI_spdRow + 1, 4).Value = .C_Uri_Kin_Kei
                SV1.Cells(PI_spdRow + 1, 13).Value = 0
                SV1.Cells(PI_spdRow + 1, 14).Value = 0
                SV1.Cells(PI_spdRow + 1, 15).Value = .C_Genka_Kei
                SV1.Cells(PI_spdRow + 1, 16).Value = .C_Soneki_Kei
                ' The non-stock margin comes only from the C_ profit and sales amounts.
                If .C_Uri_Kin_Kei <> 0 AndAlso .C_Soneki_Kei <> 0 Then
                    SV1.Cells(PI_spdRow + 1, 17).Value = (.C_Soneki_Kei / .C_Uri_Kin_Kei) * 100
                Else
                    SV1.Cells(PI_spdRow + 1, 17).Value = 0
                End If
                ' As in the Keiri block, the sum row carries only the stock figure in the opening,
                ' transfer and closing columns.
                SV1.Cells(PI_spdRow + 2, 5).Value = .Z_Zen_Zan_Sur_Kei + Nothing
                SV1.Cells(PI_spdRow + 2, 6).Value = .Z_Zen_Zan_Kin_Kei + Nothing
                SV1.Cells(PI_spdRow + 2, 7).Value = .Z_Sir_Sur_Kei + .C_Sir_Sur_Kei
                SV1.Cells(PI_spdRow + 2, 8).Value = .Z_Sir_Kin_Kei + .C_Sir_Kin_Kei
                SV1.Cells(PI_spdRow + 2, 9).Value = .Z_NyuSyu_Sur_Kei + Nothing
                SV1.Cells(PI_spdRow + 2, 10).Value = .Z_NyuSyu_Kin_Kei + Nothing
                SV1.Cells(PI_spdRow + 2, 11).Value = .Z_Prd_Sur_Kei + .C_Prd_Sur_Kei
                SV1.Cells(PI_spdRow + 2, 12).Value = .Z_Prd_Kin_Kei + .C_Prd_Kin_Kei
                ' The summed sales quantity and amount land in columns 3 and 4 of the sum row in
                ' this layout.
                SV1.Cells(PI_spdRow + 2, 3).Value = .Z_Uri_Sur_Kei + .C_Uri_Sur_Kei
                SV1.Cells(PI_spdRow + 2, 4).Value = .Z_Uri_Kin_Kei + .C_Uri_Kin_Kei
                SV1.Cells(PI_spdRow + 2, 13).Value = .Z_Kon_Zan_Sur_Kei + Nothing
                SV1.Cells(PI_spdRow + 2, 14).Value = .Z_Kon_Zan_Kin_Kei + Nothing
                SV1.Cells(PI_spdRow + 2, 15).Value = .Z_Genka_Kei + .C_Genka_Kei
                SV1.Cells(PI_spdRow + 2, 16).Value = .Z_Soneki_Kei + .C_Soneki_Kei
                ' The margin comes from summed profit over summed sales, so it can differ from the
                ' mean of the two part-row margins.
                If .Z_Uri_Kin_Kei + .C_Uri_Kin_Kei <> 0 AndAlso .Z_Soneki_Kei + .C_Soneki_Kei <> 0 Then
                    SV1.Cells(PI_spdRow + 2, 17).Value = ((.Z_Soneki_Kei + .C_Soneki_Kei) / (.Z_Uri_Kin_Kei + .C_Uri_Kin_Kei)) * 100
                Else
                    SV1.Cells(PI_spdRow + 2, 17).Value = 0
                End If
            End With
        Else
            ' Non-Keiri single-line mode writes one row from _summaryTotals; columns 18 to 20 are
            ' not styled, as in the Keiri single-line case.
            SV1.Cells(PI_spdRow, 0).StyleName = C_STYLENAME_TEXT
            SV1.Cells(PI_spdRow, 1).StyleName = C_STYLENAME_TEXT   '計
            SV1.Cells(PI_spdRow, 2).StyleName = C_STYLENAME_TEXT
            SV1.Cells(PI_spdRow, 5).StyleName = C_STYLENAME_SUR  '前残数量
            SV1.Cells(PI_spdRow, 7).StyleName = C_STYLENAME_SUR  '仕入数量
            SV1.Cells(PI_spdRow, 9).StyleName = C_STYLENAME_SUR  '内部入出庫数量
            SV1.Cells(PI_spdRow, 11).StyleName = C_STYLENAME_SUR  '加工生産数量
            SV1.Cells(PI_spdRow, 3).StyleName = C_STYLENAME_SUR  '売上数量
            SV1.Cells(PI_spdRow, 13).StyleName = C_STYLENAME_SUR  '今残数量
            SV1.Cells(PI_spdRow, 6).StyleName = C_STYLENAME_CURRENCY  '前残金額
            SV1.Cells(PI_spdRow, 8).StyleName = C_STYLENAME_CURRENCY  '仕入金額
            SV1.Cells(PI_spdRow, 10).StyleName = C_STYLENAME_CURRENCY  '内部入出庫金額
            SV1.Cells(PI_spdRow, 12).StyleName = C_STYLENAME_CURRENCY  '加工生産金額
            SV1.Cells(PI_spdRow, 4).StyleName = C_STYLENAME_CURRENCY  '売上金額
            SV1.Cells(PI_spdRow, 14).StyleName = C_STYLENAME_CURRENCY  '今残金額
            SV1.Cells(PI_spdRow, 15).StyleName = C_STYLENAME_CURRENCY  '原価金額
            SV1.Cells(PI_spdRow, 16).StyleName = C_STYLENAME_CURRENCY  '粗利益金額
            SV1.Cells(PI_spdRow, 17).StyleName = C_STYLENAME_RITU  '粗利率

            ' The company label goes in column 1, the same cell as in the other shapes.
            SV1.Cells(PI_spdRow, 1).Text = "＊ " & PI_Kaisya_Ryk & " 計" '計

            ' Same values as the Keiri single row, moved to this layout's columns, with sales in 3
            ' and 4.
            With _summaryTotals
                SV1.Cells(PI_spdRow, 5).Value = .Zen_Zan_Sur_Kei
                SV1.Cells(PI_spdRow, 6).Value = .Zen_Zan_Kin_Kei
                SV1.Cells(PI_spdRow, 7).Value = .Sir_Sur_Kei
                SV1.Cells(PI_spdRow, 8).Value = .Sir_Kin_Kei
                SV1.Cells(PI_spdRow, 9).Value = .NyuSyu_Sur_Kei
                SV1.Cells(PI_spdRow, 10).Value = .NyuSyu_Kin_Kei
                SV1.Cells(PI_spdRow, 11).Value = .Prd_Sur_Kei
                SV1.Cells(PI_spdRow, 12).Value = .Prd_Kin_Kei
                SV1.Cells(PI_spdRow, 3).Value = .Uri_Sur_Kei
                SV1.Cells(PI_spdRow, 4).Value = .Uri_Kin_Kei
                SV1.Cells(PI_spdRow, 13).Value = .Kon_Zan_Sur_Kei
                SV1.Cells(PI_spdRow, 14).Value = .Kon_Zan_Kin_Kei
                SV1.Cells(PI_spdRow, 15).Value = .Genka_Kei
                SV1.Cells(PI_spdRow, 16).Value = .Soneki_Kei
                ' The margin guard matches every other row: a zero sales amount or zero profit
                ' writes 0 instead of dividing.
                If .Uri_Kin_Kei <> 0 AndAlso .Soneki_Kei <> 0 Then
                    SV1.Cells(PI_spdRow, 17).Value = (.Soneki_Kei / .Uri_Kin_Kei) * 100
                Else
                    SV1.Cells(PI_spdRow, 17).Value = 0
                End If
            End With
        End If
        ' Only clears the local reference; the sheet itself stays with spdMain.
        SV1 = Nothing
    End Sub
#End Region
#Region " サブファンクションイベント定義 "

    ''' <summary>
    ''' 次月繰越処理
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        'F5:次月繰越　処理
        '***** 処理なし *****
        '***** 機能なし *****
    End Sub

    ''' <summary>
    ''' F6:前月繰越　処理
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        'F6:前月繰越　処理
        '***** 処理なし *****
        '***** 機能なし *****
    End Sub

    ''' <summary>
    ''' F8:全ロック　処理
    ''' </summary>
    Protected Overrides Sub SubF8Syori()
        'F8:全ロック　処理
        '***** 処理なし *****
        '***** 機能なし *****
    End Sub

    ''' <summary>
    ''' F9:全ロック解除処理
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
        'F9:全ロック解除処理
        '***** 処理なし *****
        '***** 機能なし *****
    End Sub

#End Region

End Class
