' Post-processes the inventory ledger data in m_ds, a DataSet holding one DataTable per group,
' after it has been loaded. The first method can regroup adjacent tables by a prefix of GROUP_CD
' and then folds rows of the same product into one. The next two recompute unit price as closing
' amount divided by closing quantity. The case method converts quantities into case units and
' writes per-table and running totals into closing rows, and the last method formats two date
' columns. All methods share m_ds and m_Joken; because the first method replaces m_ds with new
' tables, methods run after it see the regrouped tables.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class FRM_LZ11_001
    Inherits FRM_COM01_001

    ' **********************************************************************************
    '   商品在庫元帳_データセットの編集（倉庫ｸﾞﾙｰﾌﾟの集計）
    '		引数	:	なし
    '       戻り値	:	なし
    '   機能説明	:	倉庫ｸﾞﾙｰﾌﾟごとにﾃｰﾌﾞﾙをまとめ，同じ商品の行を集計して単価をセットする．
    ' **********************************************************************************
    Private Sub EditData_KetaSyukei_HinSouko()
        ' strGrpCdBfr holds the m_Joken.Keta-character prefix of the current run of tables, and
        ' intRecCnt is the index of the table that absorbs that run through Merge.
        Dim strGrpCdBfr As String
        Dim intRecCnt As Integer
        Dim intGyoIdx As Integer
        Dim strHinHin1 As String
        Dim intSort2 As Integer

        ' This value is overwritten from the first table before any comparison, so it matters only
        ' as a placeholder when the HinSouko branch is skipped.
        strGrpCdBfr = "12345678901234567890"
        intRecCnt = 0
        '''2009/09/27 未確定伝票も集計できることに伴う処理の追加  
        If m_Joken.Tyohyo = TyohyoSyu.HinSouko Then

            Dim dsSyukei As DataSet   '集計後出力用DataTableを置いておくDataSet 
            Dim dvData As DataView     '集計後出力用DataTableのﾃﾞｰﾀの並べ替えを行うDataView 
            Dim dtGroupBy As DataTable '集計後出力用DataTableにインポートするためのGroupで抽出したDataTable 
            Dim i As Integer

            dsSyukei = New DataSet
            intRecCnt = 0
            ' Assumes m_ds has at least one table and that each table has at least one row,
            ' because Rows(0) is read without a count check.
            strGrpCdBfr = Strings.Left(m_ds.Tables(intRecCnt).Rows(0).Item("GROUP_CD"), m_Joken.Keta)
            For i = 1 To m_ds.Tables.Count - 1
                ' Only neighbouring tables are merged. With Keta 2 and first-row GROUP_CD values
                ' "0101", "0102", "0201", "0105", tables 0 and 1 become one output table, and
                ' "0201" and "0105" each start their own, giving three tables.
                If strGrpCdBfr = Strings.Left(m_ds.Tables(i).Rows(0).Item("GROUP_CD"), m_Joken.Keta) Then
                    '同じとき
                    m_ds.Tables(intRecCnt).Merge(m_ds.Tables(i))
                Else
                    '違ってるとき
                    dvData = New DataView(m_ds.Tables(intRecCnt))
                    ' Sorting by SORT_KEY2 and then HIN_CD places rows of the same product next to
                    ' each other, which the collapsing loop below relies on, since it compares
                    ' each row only with the current accumulator row.
                    With dvData
                        .Sort = "SORT_KEY2, HIN_CD"
                    End With
                    ' Clone copies only the schema of table 0, so every output table has the same
                    ' columns. ImportRow then copies the sorted rows one by one in view order.
                    dtGroupBy = m_ds.Tables(0).Clone
                    ' The name is the current table count converted to text, so output tables are
                    ' named "0", "1", "2" and so on in creation order.
                    dtGroupBy.TableName = dsSyukei.Tables.Count  'TableNameはseq番号
                    For Each dr As DataRowView In dvData
                        dtGroupBy.ImportRow(dr.Row)
                    Next
                    dsSyukei.Tables.Add(dtGroupBy)
                    ' After a run is flushed, table i becomes the new absorbing table and its
                    ' prefix becomes the one to match.
                    If intGyoIdx < m_ds.Tables.Count - 1 Then
                        intRecCnt = i
                        strGrpCdBfr = Strings.Left(m_ds.Tables(intRecCnt).Rows(0).Item("GROUP_CD"), m_Joken.Keta)
                    End If
                End If
            Next

            ' The loop flushes a run only when the prefix changes, so the last run is sorted and
            ' copied here.
            dvData = New DataView(m_ds.Tables(intRecCnt))
            With dvData
                .Sort = "SORT_KEY2, HIN_CD"
            End With
            dtGroupBy = m_ds.Tables(0).Clone
            dtGroupBy.TableName = dsSyukei.Tables.Count  'TableNameはseq番号
            For Each dr As DataRowView In dvData
                dtGroupBy.ImportRow(dr.Row)
            Next
            dsSyukei.Tables.Add(dtGroupBy)
            ' Tables that were merged into another table are dropped together with the old
            ' DataSet, and only the regrouped tables in dsSyukei remain.
            m_ds.Dispose()
            m_ds = Nothing
            m_ds = dsSyukei

        End If

        strHinHin1 = "12345678901234567890"
        intSort2 = 0
        ' This phase runs for every report type, not only HinSouko.
        For index As Integer = 0 To m_ds.Tables.Count - 1
            With m_ds.Tables(index)
                intSort2 = 0
                ' Row 0 is the first accumulator. Later rows with the same HIN_CD are added into
                ' it and removed.
                strHinHin1 = .Rows(0).Item("HIN_CD")

                intGyoIdx = 1
                ' Rows.Count is read again on each pass because RemoveAt shrinks the table. After
                ' a removal the index is not advanced, so the row that moves into that position is
                ' checked next.
                Do Until intGyoIdx >= .Rows.Count   '1明細:

                    ' The first row whose SORT_KEY2 is 10 ends the collapsing. That row and every
                    ' row after it are neither folded nor used as an accumulator.
                    If CInt(.Rows(intGyoIdx).Item("SORT_KEY2")) = 10 Then     '2009/09/27  未確定伝票も集計できることに伴う処理の追加
                        Exit Do
                    End If
                    ' If row 0 and row 1 both have HIN_CD "A" with SIR_SUR 5 and 3, row 0 ends
                    ' with 8 and row 1 is removed. ZEN_ZAN_SUR, URI_SUR, NYU_SUR, SYU_SUR,
                    ' KON_ZAN_SUR and KON_ZAN_KIN are summed the same way, and all must be
                    ' non-null because CDec of DBNull raises an exception.
                    If strHinHin1 = CStr(.Rows(intGyoIdx).Item("HIN_CD")) Then
                        '前ページからの繰越(intSort2 = 1)として集計された商品の場合  2009/10/02 追加
                        .Rows(intSort2).Item("ZEN_ZAN_SUR") = CDec(.Rows(intSort2).Item("ZEN_ZAN_SUR")) + CDec(.Rows(intGyoIdx).Item("ZEN_ZAN_SUR"))
                        .Rows(intSort2).Item("SIR_SUR") = CDec(.Rows(intSort2).Item("SIR_SUR")) + CDec(.Rows(intGyoIdx).Item("SIR_SUR"))
                        .Rows(intSort2).Item("URI_SUR") = CDec(.Rows(intSort2).Item("URI_SUR")) + CDec(.Rows(intGyoIdx).Item("URI_SUR"))
                        .Rows(intSort2).Item("NYU_SUR") = CDec(.Rows(intSort2).Item("NYU_SUR")) + CDec(.Rows(intGyoIdx).Item("NYU_SUR"))     '2009/06/22 追加
                        .Rows(intSort2).Item("SYU_SUR") = CDec(.Rows(intSort2).Item("SYU_SUR")) + CDec(.Rows(intGyoIdx).Item("SYU_SUR"))     '2009/06/22 追加
                        .Rows(intSort2).Item("KON_ZAN_SUR") = CDec(.Rows(intSort2).Item("KON_ZAN_SUR")) + CDec(.Rows(intGyoIdx).Item("KON_ZAN_SUR"))
                        .Rows(intSort2).Item("KON_ZAN_KIN") = CDec(.Rows(intSort2).Item("KON_ZAN_KIN")) + CDec(.Rows(intGyoIdx).Item("KON_ZAN_KIN"))
                        .Rows.RemoveAt(intGyoIdx)   '前行に集計する行を削除
                    Else

                        '前行より繰越として移された行なら,次の商品の繰越から比較する
                        If intGyoIdx < .Rows.Count - 2 Then     'カウントは 最終行 に -1 した数 2009/09/27
                            ' A row becomes the new accumulator only while its index is below
                            ' Count - 2, so the last two rows never take that role. A trailing row
                            ' can still be folded into the current accumulator if its HIN_CD
                            ' matches.
                            intSort2 = intGyoIdx
                            strHinHin1 = .Rows(intSort2).Item("HIN_CD")
                        End If
                        intGyoIdx += 1
                    End If
                Loop

                ' Every remaining row gets its price recalculated, including the rows after the
                ' SORT_KEY2 = 10 stop. A row with zero quantity keeps its existing TANKA, which
                ' avoids a division by zero.
                For intGyoIdx = 0 To .Rows.Count - 1
                    If CDec(.Rows(intGyoIdx).Item("KON_ZAN_SUR")) <> 0 Then
                        ' For example, KON_ZAN_KIN 1000 and KON_ZAN_SUR 3 give 333.333…, which
                        ' Down rounding at two decimal places turns into 333.33.
                        .Rows(intGyoIdx).Item("TANKA") = COM07_RoundDecimal(CDec(.Rows(intGyoIdx).Item("KON_ZAN_KIN")) / CDec(.Rows(intGyoIdx).Item("KON_ZAN_SUR")), _
                        gKetaTANKA_SYOSU_DISP, Com07_RoundKbn.Down, False)
                    End If
                Next
            End With
        Next index

    End Sub

    '================================================================================
    ' 機能      : 商品在庫元帳_データセットの編集（倉庫別の単価の更新）
    ' 返り値    : なし
    ' 機能説明  : 倉庫別の単価を更新する。
    '================================================================================
    Private Sub EditData_Tanka_SoukoBetu()
        Dim index As Integer


        ' intBfrRow is the row being recalculated. For every table it is the last row, and for the
        ' last table it is also the second-to-last row, so the last table needs at least two rows
        ' and the others at least one.
        Dim intBfrRow As Integer

        For index = 0 To m_ds.Tables.Count - 1
            With m_ds.Tables(index)
                'ADD START 2009/01/23 平均の後処理追加対応 次の科目の時に前期繰越として 平均を出しているため、最後の繰越月を更新 
                If index = m_ds.Tables.Count - 1 Then            '次の科目又は完了


                    '期首帳票用の残高平均処理（2行目）
                    '"1"の繰越行を更新する
                    intBfrRow = .Rows.Count - 2

                    '繰越行のKON_ZAN_SURがNULL（DBNULL）なら更新しない
                    If Not IsDBNull(.Rows(intBfrRow).Item("KON_ZAN_SUR")) Then

                        ' The DBNull test comes first because CDec of DBNull raises an exception.
                        ' The zero test avoids division by zero, and a row that fails either test
                        ' keeps its current TANKA.
                        If CDec(.Rows(intBfrRow).Item("KON_ZAN_SUR")) <> 0 Then


                            .Rows(intBfrRow).Item("TANKA") = COM07_RoundDecimal(CDec(.Rows(intBfrRow).Item("KON_ZAN_KIN")) / CDec(.Rows(intBfrRow).Item("KON_ZAN_SUR")), _
                            gKetaTANKA_SYOSU_DISP, Com07_RoundKbn.Down, False)
                        End If
                    End If

                    '期首帳票用の残高平均処理（3行目）
                    '最終行の繰越行を更新する
                    intBfrRow = .Rows.Count - 1
                    '繰越行のKON_ZAN_SURがNULL（DBNULL）なら更新しない
                    If Not IsDBNull(.Rows(intBfrRow).Item("KON_ZAN_SUR")) Then

                        If CDec(.Rows(intBfrRow).Item("KON_ZAN_SUR")) <> 0 Then


                            .Rows(intBfrRow).Item("TANKA") = COM07_RoundDecimal(CDec(.Rows(intBfrRow).Item("KON_ZAN_KIN")) / CDec(.Rows(intBfrRow).Item("KON_ZAN_SUR")), _
                                                            gKetaTANKA_SYOSU_DISP, Com07_RoundKbn.Down, False)
                        End If
                    End If
                Else

                    'ADD END 2009/01/23 平均の後処理追加対応 次の科目の時に前期繰越として 平均を出しているため、最後の繰越月を更新 


                    '期首帳票用の残高平均処理
                    '最終行の繰越行を更新する
                    intBfrRow = .Rows.Count - 1
                    '繰越行のKON_ZAN_SURがNULL（DBNULL）なら更新しない
                    If Not IsDBNull(.Rows(intBfrRow).Item("KON_ZAN_SUR")) Then

                        ' Tables other than the last one have only their final row recalculated;
                        ' all other rows keep the TANKA they already had.
                        If CDec(.Rows(intBfrRow).Item("KON_ZAN_SUR")) <> 0 Then

                            .Rows(intBfrRow).Item("TANKA") = COM07_RoundDecimal(CDec(.Rows(intBfrRow).Item("KON_ZAN_KIN")) / CDec(.Rows(intBfrRow).Item("KON_ZAN_SUR")), _
                                                            gKetaTANKA_SYOSU_DISP, Com07_RoundKbn.Down, False)
                        End If
                    End If
                End If

            End With
        Next index

    End Sub


    ' **********************************************************************************
    '   商品在庫元帳_データセットの編集（誤差処理）
    '		引数	:	なし
    '       戻り値	:	なし
    '   機能説明	:	単価を最後に計算してセットするようにする．
    ' **********************************************************************************
    Private Sub EditData_Tanka()
        ' Walks every row of every table and recalculates TANKA only for moving-average rows and
        ' for the carry-over rows picked out by SORT_KEY2 or SORT_KEY1.
        Dim index As Integer, Row As Integer

        For index = 0 To m_ds.Tables.Count - 1
            With m_ds.Tables(index)
                For Row = 0 To .Rows.Count - 1

                    ' AndAlso stops at the null or zero quantity, so CDec never receives DBNull
                    ' and the divisor is never zero. Rounding then follows KNG_HSU_FL, compared as
                    ' text against the integer value of the enum: Up rounds up, UpDown rounds
                    ' half, and anything else rounds down.
                    If Not IsDBNull(.Rows(Row).Item("KON_ZAN_SUR")) AndAlso CDec(.Rows(Row).Item("KON_ZAN_SUR")) <> 0 _
                        AndAlso CStr(.Rows(Row).Item("TANA_HOU_NM")) = "倉庫移動平均" Then
                        '通常だと「倉庫移動平均」の項目名を勘定科目マスタからとって
                        '出力するが，商品在庫元帳都は「倉庫移動平均」というように分けたいので，
                        '単価を各倉庫ののcaseにセットする，、としておく．

                        If .Rows(Row).Item("KNG_HSU_FL").ToString = CInt(FKDef.genmKngHsuFl.Up).ToString Then
                            '切上げ
                            .Rows(Row).Item("TANKA") = COM07_RoundDecimal(CDec(.Rows(Row).Item("KON_ZAN_KIN")) / CDec(.Rows(Row).Item("KON_ZAN_SUR")), _
                                gKetaTANKA_SYOSU_DISP, Com07_RoundKbn.Up, False)
                        ' Any other value falls through to rounding down.
                        ElseIf .Rows(Row).Item("KNG_HSU_FL").ToString = CInt(FKDef.genmKngHsuFl.UpDown).ToString Then
                            '四捨五入
                            .Rows(Row).Item("TANKA") = COM07_RoundDecimal(CDec(.Rows(Row).Item("KON_ZAN_KIN")) / CDec(.Rows(Row).Item("KON_ZAN_SUR")), _
                                gKetaTANKA_SYOSU_DISP, Com07_RoundKbn.UpDown, False)
                        Else
                            '切捨て
                            .Rows(Row).Item("TANKA") = COM07_RoundDecimal(CDec(.Rows(Row).Item("KON_ZAN_KIN")) / CDec(.Rows(Row).Item("KON_ZAN_SUR")), _
                            gKetaTANKA_SYOSU_DISP, Com07_RoundKbn.Down, False)
                        End If

                    ElseIf CStr(.Rows(Row).Item("SORT_KEY2")) = "1" Or CStr(.Rows(Row).Item("SORT_KEY1")) = "10" Then    '繰越行がスキップされるので条件追加 '2009/09/28
                        '総額法が先入先出法や倉庫移動平均のときにデータセットへのセット時に
                        '生じる端数を吸収するための処理

                        If Not IsDBNull(.Rows(Row).Item("KON_ZAN_SUR")) Then

                            ' Rows reach this branch when they are not a moving-average row with a
                            ' usable quantity and their SORT_KEY2 is "1" or SORT_KEY1 is "10".
                            ' They are always rounded down, whatever their KNG_HSU_FL.
                            If CDec(.Rows(Row).Item("KON_ZAN_SUR")) <> 0 Then
                                ' For example, KON_ZAN_KIN 500 and KON_ZAN_SUR 7 give 71.428…,
                                ' which rounds down to 71.42 at two decimal places.
                                .Rows(Row).Item("TANKA") = COM07_RoundDecimal(CDec(.Rows(Row).Item("KON_ZAN_KIN")) / CDec(.Rows(Row).Item("KON_ZAN_SUR")), _
                                gKetaTANKA_SYOSU_DISP, Com07_RoundKbn.Down, False)
                            End If
                        End If

                    End If
                Next
            End With
        Next index

    End Sub

    ' **********************************************************************************
    '   商品在庫元帳_データセットの編集（CASEの計算）
    '		引数	:	なし
    '       戻り値	:	なし
    '   機能説明	:	CASE計算を行う．
    '               繰越行の処理
    ' **********************************************************************************
    Private Sub EditData_CaseKei()

        ' curHenkan is the row's HIRI_SUR, the divisor that turns unit quantities into case
        ' quantities.
        Dim curHenkan As Decimal    'CASE変換数
        ' Each total array has two slots. Slot 0 is reset for each table and holds that table's
        ' total, while slot 1 is never reset after the first loop and so keeps a running total
        ' across all tables.
        Dim curZenZan() As Decimal
        Dim curSir() As Decimal
        Dim curUri() As Decimal
        Dim curNyu() As Decimal
        Dim curSyu() As Decimal
        Dim curKonSur() As Decimal
        Dim curKonKin() As Decimal

        Dim IDx As Integer, JDx As Integer
        Dim index As Integer


        ' ReDim with upper bound 1 gives indices 0 and 1, matching the JDx loops below.
        ReDim curZenZan(1)
        ReDim curSir(1)
        ReDim curUri(1)
        ReDim curNyu(1)     '2009/06/22 追加
        ReDim curSyu(1)     '2009/06/22 追加
        ReDim curKonSur(1)

        ReDim curKonKin(1)

        '前ページより継続される残高を次ページに繰り越す
        For IDx = 0 To 1
            curZenZan(IDx) = 0
            curSir(IDx) = 0
            curUri(IDx) = 0
            curNyu(IDx) = 0
            curSyu(IDx) = 0
            curKonSur(IDx) = 0

            curKonKin(IDx) = 0

        Next

        For index = 0 To m_ds.Tables.Count - 1
            With m_ds.Tables(index)

                '次の倉庫に移るとき、最終行に前の倉庫の在庫数量・金額の残高の情報をセットする為に
                '更新範囲　0 - intBfrRow → maxGyo （最大行数：１倉庫分）に変更  
                '2009/09/27  未確定伝票も集計できることに伴う処理の追加  この法が、前ページからの繰越は止めにしたみたい

                curZenZan(0) = 0
                ' Only slot 0 is cleared for the new table; slot 1 keeps the sums from the tables
                ' already processed.
                curSir(0) = 0
                curUri(0) = 0
                curNyu(0) = 0
                curSyu(0) = 0
                curKonSur(0) = 0

                curKonKin(0) = 0

                ' For each row, the case values are converted first. Then the row either adds into
                ' the totals or, if it is a closing row, is overwritten with them.
                For IDx = 0 To .Rows.Count - 1
                    ' A row with null or zero HIRI_SUR is not converted and also adds nothing to
                    ' either slot.
                    If Not IsDBNull(.Rows(IDx).Item("HIRI_SUR")) Then
                        If CDec(.Rows(IDx).Item("HIRI_SUR")) <> 0 Then
                            curHenkan = .Rows(IDx).Item("HIRI_SUR")
                            ' Each quantity is divided by HIRI_SUR and rounded down to whole
                            ' cases. For example, ZEN_ZAN_SUR 25 with HIRI_SUR 12 gives 2.08…,
                            ' which becomes 2.
                            .Rows(IDx).Item("CASE_ZEN_ZAN_SUR") = COM07_RoundDecimal(CDec(.Rows(IDx).Item("ZEN_ZAN_SUR")) / curHenkan, 0, Com07_RoundKbn.Down, False)
                            .Rows(IDx).Item("CASE_SIR_SUR") = COM07_RoundDecimal(CDec(.Rows(IDx).Item("SIR_SUR")) / curHenkan, 0, Com07_RoundKbn.Down, False)
                            .Rows(IDx).Item("CASE_URI_SUR") = COM07_RoundDecimal(CDec(.Rows(IDx).Item("URI_SUR")) / curHenkan, 0, Com07_RoundKbn.Down, False)
                            .Rows(IDx).Item("CASE_NYU_SUR") = COM07_RoundDecimal(CDec(.Rows(IDx).Item("NYU_SUR")) / curHenkan, 0, Com07_RoundKbn.Down, False)     '2009/06/22 追加
                            .Rows(IDx).Item("CASE_SYU_SUR") = COM07_RoundDecimal(CDec(.Rows(IDx).Item("SYU_SUR")) / curHenkan, 0, Com07_RoundKbn.Down, False)     '2009/06/22 追加
                            .Rows(IDx).Item("CASE_KON_ZAN_SUR") = COM07_RoundDecimal(CDec(.Rows(IDx).Item("KON_ZAN_SUR")) / curHenkan, 0, Com07_RoundKbn.Down, False)

                            ' CASE_TANKA is recalculated only for these product report types. For
                            ' other types, the value already in the row is used in the amount
                            ' calculation below.
                            Select Case m_Joken.Tyohyo
                                Case TyohyoSyu.Hin, TyohyoSyu.Bnr1Hin, TyohyoSyu.Bnr2Hin, TyohyoSyu.Bnr3Hin, TyohyoSyu.Bnr4Hin, TyohyoSyu.Bnr5Hin, TyohyoSyu.Bnr6Hin
                                    If CDec(.Rows(IDx).Item("CASE_KON_ZAN_SUR")) = 0 Then
                                        .Rows(IDx).Item("CASE_TANKA") = 0
                                    Else
                                        ' This reads CASE_KON_ZAN_KIN as it already stands in the
                                        ' row, because the amount for this row is recalculated
                                        ' only afterwards.
                                        .Rows(IDx).Item("CASE_TANKA") = COM07_RoundDecimal(CDec(.Rows(IDx).Item("CASE_KON_ZAN_KIN")) / CDec(.Rows(IDx).Item("CASE_KON_ZAN_SUR")), _
                                        gKetaTANKA_SYOSU_DISP, Com07_RoundKbn.Down, False)
                                    End If
                            End Select

                            ' For stock methods other than moving average, the case amount becomes
                            ' case price times case quantity, rounded down. Moving-average rows
                            ' keep their existing CASE_KON_ZAN_KIN.
                            If Not .Rows(IDx).Item("TANA_HOU_NM").ToString.IndexOf("移動平均") >= 0 Then
                                ' 移動平均以外の時
                                .Rows(IDx).Item("CASE_KON_ZAN_KIN") = COM07_RoundDecimal(CDec(.Rows(IDx).Item("CASE_TANKA")) * CDec(.Rows(IDx).Item("CASE_KON_ZAN_SUR")), _
                                gKetaTANKA_SYOSU_DISP, Com07_RoundKbn.Down, False)
                            End If
                        End If
                    End If

                    ' 期首繰越又は完了は"１"回、次の科目から加算確定する
                    If Not m_Joken.Tyohyo = TyohyoSyu.Hin And index = m_ds.Tables.Count - 1 Then    '小売学校関連は加算しない 2012/02/06
                        ' This branch applies to the last table when the report type is not Hin.
                        ' Rows before Count - 2 add into both slots, row Count - 2 receives this
                        ' table's total, and the last row receives the running total of all
                        ' tables.
                        If IDx < .Rows.Count - 2 Then   '2009/09/27

                            'ADD START2009/01/23 平均の後処理追加対応

                            '繰越し以外　さばき処理の時の【繰越以外】への集計追加
                            For JDx = 0 To 1
                                '繰越以外をキー集計する
                                If Not IsDBNull(.Rows(IDx).Item("HIRI_SUR")) Then

                                    If CDec(.Rows(IDx).Item("HIRI_SUR")) <> 0 Then


                                        ' The JDx loop adds the same value into both slots, so
                                        ' slot 0 and slot 1 grow together within a table.
                                        curZenZan(JDx) += CDec(.Rows(IDx).Item("CASE_ZEN_ZAN_SUR")) '//////2008/01/22 追加
                                        curSir(JDx) += CDec(.Rows(IDx).Item("CASE_SIR_SUR"))
                                        curUri(JDx) += CDec(.Rows(IDx).Item("CASE_URI_SUR"))
                                        curNyu(JDx) += CDec(.Rows(IDx).Item("CASE_NYU_SUR"))     '2009/06/22 追加
                                        curSyu(JDx) += CDec(.Rows(IDx).Item("CASE_SYU_SUR"))     '2009/06/22 追加
                                        curKonSur(JDx) += CDec(.Rows(IDx).Item("CASE_KON_ZAN_SUR"))

                                        curKonKin(JDx) += CDec(.Rows(IDx).Item("CASE_KON_ZAN_KIN"))

                                    End If


                                End If
                            Next JDx
                        ElseIf IDx = .Rows.Count - 2 Then   '2009/09/27

                            '繰越し以外　さばき処理の時の【繰越】への集計追加
                            .Rows(IDx).Item("CASE_ZEN_ZAN_SUR") = curZenZan(0)            '期首取引月　のとき前頁を集計し合計繰越 
                            ' The values converted earlier for this closing row are replaced here,
                            ' and the row itself is not added to any total.
                            .Rows(IDx).Item("CASE_SIR_SUR") = curSir(0)
                            .Rows(IDx).Item("CASE_URI_SUR") = curUri(0)
                            .Rows(IDx).Item("CASE_NYU_SUR") = curNyu(0)     '2009/06/22 追加
                            .Rows(IDx).Item("CASE_SYU_SUR") = curSyu(0)     '2009/06/22 追加
                            .Rows(IDx).Item("CASE_KON_ZAN_SUR") = curKonSur(0)

                            .Rows(IDx).Item("CASE_KON_ZAN_KIN") = curKonKin(0)

                        Else  '完了用 2009/10/02
                            ' Example: table 0 has CASE_SIR_SUR 2 and 3 before its last row, and
                            ' the last table has 1 and 4 before its last two rows. The
                            ' second-to-last row then gets 5 and this row gets 10.
                            .Rows(IDx).Item("CASE_ZEN_ZAN_SUR") = curZenZan(1)
                            .Rows(IDx).Item("CASE_SIR_SUR") = curSir(1)
                            .Rows(IDx).Item("CASE_URI_SUR") = curUri(1)
                            .Rows(IDx).Item("CASE_NYU_SUR") = curNyu(1)
                            .Rows(IDx).Item("CASE_SYU_SUR") = curSyu(1)
                            .Rows(IDx).Item("CASE_KON_ZAN_SUR") = curKonSur(1)

                            .Rows(IDx).Item("CASE_KON_ZAN_KIN") = curKonKin(1)
                        End If

                        'ADD END 2009/01/23 平均の後処理追加対応


                    Else    '期首帳票からの差分での帳票も含む

                        ' For tables before the last one, and for every table when the type is
                        ' Hin, each row except the last adds into both slots. The last row
                        ' receives slot 0, this table's own total.
                        If IDx < .Rows.Count - 1 Then
                            'ADD START2009/01/23 平均の後処理追加対応

                            '小売学校関連は期首繰越もデータとして含まれているので、この処理を行わない
                            '繰越し以外　さばき処理の時の【繰越以外】への集計追加

                            For JDx = 0 To 1
                                '繰越以外をキー集計する
                                If Not IsDBNull(.Rows(IDx).Item("HIRI_SUR")) Then

                                    If CDec(.Rows(IDx).Item("HIRI_SUR")) <> 0 Then

                                        curZenZan(JDx) += CDec(.Rows(IDx).Item("CASE_ZEN_ZAN_SUR")) '//////2008/01/22 追加
                                        curSir(JDx) += CDec(.Rows(IDx).Item("CASE_SIR_SUR"))
                                        curUri(JDx) += CDec(.Rows(IDx).Item("CASE_URI_SUR"))
                                        curNyu(JDx) += CDec(.Rows(IDx).Item("CASE_NYU_SUR"))     '2009/06/22 追加
                                        curSyu(JDx) += CDec(.Rows(IDx).Item("CASE_SYU_SUR"))     '2009/06/22 追加
                                        curKonSur(JDx) += CDec(.Rows(IDx).Item("CASE_KON_ZAN_SUR"))

                                        curKonKin(JDx) += CDec(.Rows(IDx).Item("CASE_KON_ZAN_KIN"))

                                    End If


                                End If
                            Next JDx
                        Else

                            '繰越し以外　さばき処理の時の【繰越】への集計追加

                            .Rows(IDx).Item("CASE_ZEN_ZAN_SUR") = curZenZan(0)            '期首取引月　のとき前頁を集計し合計繰越 
                            .Rows(IDx).Item("CASE_SIR_SUR") = curSir(0)
                            .Rows(IDx).Item("CASE_URI_SUR") = curUri(0)
                            .Rows(IDx).Item("CASE_NYU_SUR") = curNyu(0)     '2009/06/22 追加
                            .Rows(IDx).Item("CASE_SYU_SUR") = curSyu(0)     '2009/06/22 追加
                            .Rows(IDx).Item("CASE_KON_ZAN_SUR") = curKonSur(0)

                            .Rows(IDx).Item("CASE_KON_ZAN_KIN") = curKonKin(0)

                            'ADD END 2009/01/23 平均の後処理追加対応

                        End If
                    End If
                Next
            End With


        Next index

    End Sub


    ''' <summary>
    ''' Passes LAST_SIR_YMD and LAST_URI_YMD of every row through Com06_DayFmt as strings and writes
    ''' the results back. Both columns must be non-null, because CStr of DBNull raises an exception.
    ''' </summary>
    Private Sub EditData_DayFormat()
        Dim index As Integer, row As Integer

        For index = 0 To m_ds.Tables.Count - 1
            With m_ds.Tables(index)
                For row = 0 To .Rows.Count - 1

                    .Rows(row).Item("LAST_SIR_YMD") = Com06_DayFmt(CStr(.Rows(row).Item("LAST_SIR_YMD")))
                    .Rows(row).Item("LAST_URI_YMD") = Com06_DayFmt(CStr(.Rows(row).Item("LAST_URI_YMD")))

                Next row
            End With
        Next index
    End Sub
 
End Class
