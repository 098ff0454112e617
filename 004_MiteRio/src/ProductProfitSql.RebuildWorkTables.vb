Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports VBReport8.Viewer
Imports VBReport8.Document
Imports GrapeCity.Framework.InputMan
Imports GrapeCity.Framework.Win

Partial Module ProductProfitSql
    '-----------------------------------------------------------------------------------------
    ' 機能：ワークテーブルを作成する
    '
    ' 引数：PO_ErrMsg　　　 ：(OUT)エラーメッセージ
    '
    '戻り値：0　　　　　　　：成功
    '　　　：0以外　　　　　：失敗
    '
    '備考　：
    '-----------------------------------------------------------------------------------------
    Public Function RebuildWorkTables(ByRef PO_ErrMsg As String) As Integer

        Dim P_Sql As New System.Text.StringBuilder

        ' -255 is the result for every early exit, whether from a failed step, a cancel or an
        ' exception; only the final assignment after the last step sets 0, so a caller can treat
        ' any non-zero value as failure and read the reason from PO_ErrMsg.
        RebuildWorkTables = -255

        Try

            ' Cleared first so that a successful run never hands back a message left in the
            ' caller's variable.
            PO_ErrMsg = ""
            m_frmSyori.SetBarValue(28, 0, 0)

            '商品損益ワークテーブルをクリア(現在進行中の端末IDのみ)
            P_Sql.Length = 0
            ' Only rows for the current terminal ID and company are removed, so other terminals
            ' can keep their own rows in the same work table while this one rebuilds.
            P_Sql.Append("DELETE FROM WLZ21_SONEKI WHERE TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & CompanyCode & "'")

            ' For these deletes only a negative return from RunSql counts as failure, so any
            ' non-negative result, such as when nothing was there to delete, lets the build
            ' continue.
            If gcnnMain.RunSql(P_Sql.ToString, 0) < 0 Then
                PO_ErrMsg = "ワークテーブルのクリアに失敗しました"
                Exit Try
            End If

            '商品損益２ワークテーブルをクリア(現在進行中の端末IDのみ)
            P_Sql.Length = 0
            ' Both work tables are cleared before anything is inserted. The inserts in step (1)
            ' and step (22) therefore start from no rows for this terminal and company, instead of
            ' adding to rows from an earlier run.
            P_Sql.Append("DELETE FROM WLZ21_SONEKI_2 WHERE TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & CompanyCode & "'")

            If gcnnMain.RunSql(P_Sql.ToString, 0) < 0 Then
                PO_ErrMsg = "ワークテーブルのクリアに失敗しました"
                Exit Try
            End If

            ' When the flag equals Choku, step (1) is skipped and this method inserts nothing into
            ' WLZ21_SONEKI. The updates from step (2) on then run against what is left for this
            ' terminal and company after the clearing above.
            If m_Joken.ZaiChokuFl <> ProductProfitSql.ZaiChoku.Choku Then
                '-----------------------------------------------------------------
                '全部の作成・段数1の場合
                '-----------------------------------------------------------------
                '(1)商品損益ワークへBDに商品を元に残高データを取得
                If FncInsert_WLZ21_SONEKI_All(PO_ErrMsg) < 0 Then
                    '異常終了
                    Exit Try
                End If
                ' The progress form is advanced once per finished step. DoEvents then lets the
                ' form repaint and handle a click on its cancel button before the next step
                ' starts.
                m_frmSyori.CountUp(0)
                System.Windows.Forms.Application.DoEvents()

                ' Cancellation is only noticed at these step boundaries. A step that is already
                ' running always completes first.
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            End If

            '(2)商品損益ワークへBDに商品を元に前月数量を更新
            If FncUpdate_WLZ21_SONEKI_ZenRui_Sur(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            ' Leaving through Exit Try on cancel does not remove rows that earlier steps wrote.
            ' The work tables stay partly built until the next run clears them at the start.
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(3)商品損益ワークへBDに商品を元に前月金額を更新
            If FncUpdate_WLZ21_SONEKI_ZenRui_Kin(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(4)商品損益ワークへBDに商品を元に当月累計数量を更新
            If FncUpdate_WLZ21_SONEKI_KonRui_Sur(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(5)商品損益ワークへBDに商品を元に当月累計金額を更新
            If FncUpdate_WLZ21_SONEKI_KonRui_Kin(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(6)商品損益ワークへBDに商品を元に前残金額0を更新
            If FncUpdate_WLZ21_SONEKI_ZonZanKinZero(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(7)商品損益ワークへBDに商品を元に今残金額0を更新
            If FncUpdate_WLZ21_SONEKI_KonZanKinZero(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(8)商品損益ワークへBDに商品を元に棚卸棚方、棚番を更新
            If FncUpdate_WLZ21_SONEKI_Tana_Hou(1, PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            ' The shelf-location step is called here with 1, while WLZ21_SONEKI is being filled.
            ' The same function runs again with 2 at step (27), after WLZ21_SONEKI_2 exists.
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(9)商品損益ワークへBDに商品を元に最終入荷納品日(From)を更新
            If FncUpdate_WLZ21_SONEKI_LsrSirYmd_From(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(10)商品損益ワークへBDに商品を元に最終データNo(From)を更新
            If FncUpdate_WLZ21_SONEKI_LsrDataNo_From(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(11)商品損益ワークへBDに商品を元に最終行No(From)を更新
            If FncUpdate_WLZ21_SONEKI_LsrLineNo_From(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(12)商品損益ワークへBDに商品を元に最終納品単価(From)を更新
            If FncUpdate_WLZ21_SONEKI_LsrTanka_From(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(13)商品損益ワークへBDに商品を元に最終入荷納品日(To)を更新
            If FncUpdate_WLZ21_SONEKI_LsrSirYmd_To(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(14)商品損益ワークへBDに商品を元に最終データNo(To)を更新
            If FncUpdate_WLZ21_SONEKI_LsrDataNo_To(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(15)商品損益ワークへBDに商品を元に最終行No(To)を更新
            If FncUpdate_WLZ21_SONEKI_LsrLineNo_To(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(16)商品損益ワークへBDに商品を元に最終納品単価(To)を更新
            If FncUpdate_WLZ21_SONEKI_LsrTanka_To(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(17)商品損益ワークへBDに商品を元に半減単価抜きを更新
            If FncUpdate_WLZ21_SONEKI_Hgen_Tan_Nuki(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(18)商品損益ワークへBDに商品を元に在庫数量を更新
            If FncUpdate_WLZ21_SONEKI_Zaiko_Sur(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(19)商品損益ワークへBDに商品を元に前月残高経費(From)を更新
            If FncUpdate_WLZ21_SONEKI_Zen_Zan_Kin_Kei_From(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(20)商品損益ワークへBDに商品を元に前月残高経費(To)を更新
            If FncUpdate_WLZ21_SONEKI_Zen_Zan_Kin_Kei_To(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(21)商品損益ワークへBDに商品を元に在庫金額を更新
            If FncUpdate_WLZ21_SONEKI_Zaiko_Kin(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                ' Step (22) below reads WLZ21_SONEKI and sums it into WLZ21_SONEKI_2. For that
                ' reason every WLZ21_SONEKI update from steps (2) to (21) has to come before it.
                Exit Try
            End If


            '(22)商品損益２ワークへBDに商品を元に残高データを取得
            If FncInsert_WLZ21_SONEKI_2(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            ' From this point the steps work on WLZ21_SONEKI_2. A change made to WLZ21_SONEKI
            ' after step (22) would not reach the summed rows.
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(23)商品損益２ワークへBDに商品を元に仕入残高残高データを取得
            If FncInsert_WLZ21_SONEKI_2_Sir(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(24)商品損益２ワークへBDに商品を元に売上残高残高データを取得
            If FncInsert_WLZ21_SONEKI_2_Uri(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(25)商品損益２ワークへBDに商品を元に製造残高データを取得
            If FncInsert_WLZ21_SONEKI_2_Prd(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(26)商品損益２ワークへBDに商品を元に商品品番帳名を更新
            If FncUpdate_WLZ21_SONEKI_2_Hin_Bnr_Nm(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(27)商品損益２ワークへBDに商品を元に棚卸棚方、棚番を更新
            If FncUpdate_WLZ21_SONEKI_Tana_Hou(2, PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            ' Step (27) follows step (26) and the three inserts of steps (23) to (25), so it runs
            ' over every WLZ21_SONEKI_2 row those steps created.
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(28)商品損益２ワークへBDに商品を元に売上今月数量を更新(売上高情報より)
            If FncUpdate_WLZ21_SONEKI_2_Uri_Sur(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(29)商品損益２ワークへBDに商品を元に売上今月金額を更新(売上高情報より)
            If FncUpdate_WLZ21_SONEKI_2_Uri_Kin(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(30)商品損益２ワークへBDに商品を元に仕入今月数量を更新(仕入高情報より)
            If FncUpdate_WLZ21_SONEKI_2_Sir_Sur(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(31)商品損益２ワークへBDに商品を元に仕入今月金額を更新(仕入高情報より)
            If FncUpdate_WLZ21_SONEKI_2_Sir_Kin(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(32)商品損益２ワークへBDに商品を元に入出庫今月数量を更新
            If FncUpdate_WLZ21_SONEKI_2_NyuSyu_Sur(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(33)商品損益２ワークへBDに商品を元に入出庫今月金額を更新
            If FncUpdate_WLZ21_SONEKI_2_NyuSyu_Kin(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(34)商品損益２ワークへBDに商品を元に製造今月数量、金額を更新(製品情報【部材】より)
            If FncUpdate_WLZ21_SONEKI_2_PrdBuzai_SurKin(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '(35)商品損益２ワークへBDに商品を元に製造今月数量、金額を更新(製品情報【完成】より)
            If FncUpdate_WLZ21_SONEKI_2_PrdKansei_SurKin(PO_ErrMsg) < 0 Then
                '異常終了
                Exit Try
            End If
            ' The cancel flag is checked even after the final step. A cancel clicked while step
            ' (35) runs therefore returns failure even though every step finished.
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' This point is reached only when every step returned a non-negative result and no
            ' cancel was seen.
            RebuildWorkTables = 0

        Catch ex As Exception
            '    'エラー
            Dim st As New StackTrace()
            ' Frame 0 of a StackTrace created here is this method itself. The message therefore
            ' names this method, not the one where the exception arose.
            Dim sf As StackFrame = st.GetFrame(0)
            ' The message is built as the exception text, a blank line, the declaring type's name,
            ' and then the method name, separated by CR/LF.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                       sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                       sf.GetMethod.Name

        End Try

    End Function
#Region "商品損益ワークへBDに商品を元に残高データを取得"

    '-----------------------------------------------------------------------------------------
    ' 機能：商品損益ワークへBDに商品を元に残高データを取得を行う
    '
    ' 引数：PO_ErrMsg　　　 ：(OUT)エラーメッセージ
    '
    '戻り値：0　　　　　　：成功
    '　　　：0以外　　　　：失敗
    '-----------------------------------------------------------------------------------------
    Private Function FncInsert_WLZ21_SONEKI_All(ByRef PO_ErrMsg As String) As Integer


        Dim P_Sql As New System.Text.StringBuilder

        ' This stays -255 unless the INSERT below succeeds. RebuildWorkTables stops the whole
        ' build on any negative return.
        FncInsert_WLZ21_SONEKI_All = -255

        Try

            PO_ErrMsg = ""

            'データ取得SQL作成
            P_Sql.Length = 0
            ' The column list and the SELECT list are matched by position. Any column added to one
            ' list must be added at the same place in the other.
            P_Sql.AppendLine("INSERT INTO WLZ21_SONEKI")
            P_Sql.AppendLine(" (")
            P_Sql.AppendLine("TANID, ")
            P_Sql.AppendLine("KAISYA_CD, ")
            P_Sql.AppendLine("ZAICHOKU_FL, ")
            P_Sql.AppendLine("SOUKO_CD, ")
            P_Sql.AppendLine("HIN_CD, ")
            P_Sql.AppendLine("KAISYA_RYK, ")
            P_Sql.AppendLine("HIN_RM, ")
            ' The banner code and name columns depend on the same VoucherKind test in four places:
            ' this column list, the SELECT list, the join and the GROUP BY. All four must change
            ' together, or the column counts and grouping stop matching.
            If m_Joken.VoucherKind <> ReportKind.Product Then
                P_Sql.AppendLine("HIN_BNR_CD, ") '商品品番帳コード
                P_Sql.AppendLine("HIN_BNR_NM, ")  '商品品番帳名
            End If
            P_Sql.AppendLine("ST_KAZN_YMD, ") '初期化日
            P_Sql.AppendLine("ST_KAZN_SUR, ")
            P_Sql.AppendLine("ST_KAZN_KIN_NUKI, ")
            P_Sql.AppendLine(" TRK_YMD , ")
            P_Sql.AppendLine(" MNT_YMD , ")
            P_Sql.AppendLine("INPMAN")
            P_Sql.AppendLine(") ")
            ' DISTINCT is combined with GROUP BY. Each output row is one group of warehouse,
            ' product, name, banner and initial date.
            P_Sql.AppendLine("SELECT DISTINCT ")
            P_Sql.AppendLine(" '" & gstrTanmatu & "' AS TANID,")
            P_Sql.AppendLine(" '" & CompanyCode & "' AS KAISYA_CD,")
            ' Every row this statement inserts carries ZAICHOKU_FL '1'.
            P_Sql.AppendLine(" '1' AS ZAICHOKU_FL,")
            P_Sql.AppendLine(" SHM.SOUKO_CD AS SOUKO_CD,")
            P_Sql.AppendLine(" SHM.HIN_CD,")
            P_Sql.AppendLine(" '" & gstrKaiRyk & "' AS KAISYA_RYK,")
            ' A null product name is stored as a single space instead of NULL.
            P_Sql.AppendLine(" IsNull(HN.HIN_RM, ' '),")
            If m_Joken.VoucherKind <> ReportKind.Product Then
                ' With the left join, a product that has no matching banner row still gets
                ' inserted. Its banner code and name become a single space.
                P_Sql.AppendLine(" IsNull(HNB.HIN_BNR_CD, ' '),")
                P_Sql.AppendLine(" IsNull(HNB.HIN_BNR_NM, ' '),")
            End If
            P_Sql.AppendLine(" SHM.ST_KAZN_YMD,")
            ' The initial quantity and the tax-excluded initial amount are summed over all
            ' warehouse-product rows that fall into the same group.
            P_Sql.AppendLine(" SUM(SHM.ST_KAZN_SUR),")
            P_Sql.AppendLine(" SUM(SHM.ST_KAZN_KIN_NUKI), ")
            ' The server time is written into the SQL as a quoted literal. Both the registration
            ' and update dates come from separate calls to GetSvrTime(False).
            P_Sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ") '登録日付
            P_Sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ") '更新日付
            P_Sql.AppendLine(" '" & gstrInpMan & "' AS INPMAN ")
            P_Sql.AppendLine("FROM")
            P_Sql.AppendLine(" M53_SOUKO_HIN AS SHM ")
            ' Because this is an inner join, warehouse-product rows with no product master row for
            ' the same product and company are left out of the work table.
            P_Sql.AppendLine(" INNER JOIN M52_HIN AS HN ON")
            P_Sql.AppendLine(" HN.HIN_CD = SHM.HIN_CD AND")
            P_Sql.AppendLine(" HN.KAISYA_CD = SHM.KAISYA_CD")

            '商品別以外の場合、商品品番帳名を出力する
            If m_Joken.VoucherKind <> ReportKind.Product Then
                P_Sql.AppendLine(" LEFT OUTER JOIN M51_HIN_BNR AS HNB ON")
                P_Sql.AppendLine(" HNB.HIN_BNR_KBN = '" & m_Joken.ProductBannerNo & "' AND")
                ' The product-table column name is built from the banner number. For example, a
                ' ProductBannerNo of "3" joins on HN.HIN_BNR_CD3, and the banner row must have
                ' HIN_BNR_KBN '3'.
                P_Sql.AppendLine(" HNB.HIN_BNR_CD = HN.HIN_BNR_CD" & m_Joken.ProductBannerNo & " AND")
                P_Sql.AppendLine(" HNB.KAISYA_CD = HN.KAISYA_CD")
            End If

            P_Sql.AppendLine("WHERE ")
            ' Only products whose ZAIKO_YOUHI is 1 are taken. Each optional filter below ends with
            ' AND, and the company-code condition always comes last to close the chain. A new
            ' optional filter must therefore end with AND and go before the company code.
            P_Sql.AppendLine(" HN.ZAIKO_YOUHI = " & 1 & " AND") '在庫用品である
            '商品コードあり（自）の場合
            If m_Joken.ProductCodeFrom <> "" Then
                ' An empty From or To value adds no bound. Single quotes are doubled so that a
                ' value such as A'B becomes the literal 'A''B'.
                P_Sql.AppendLine(" SHM.HIN_CD >= '" & m_Joken.ProductCodeFrom.Replace("'", "''") & "' AND")
            End If
            '商品コードあり（至）の場合
            If m_Joken.ProductCodeTo <> "" Then
                P_Sql.AppendLine(" SHM.HIN_CD <= '" & m_Joken.ProductCodeTo.Replace("'", "''") & "' AND")
            End If
            '商品属性１あり（完全一致）の場合
            If m_Joken.ProductClass1 <> "" Then
                ' The attribute filters compare for exact equality. Each one is added only when
                ' its value is non-empty, so any mix of the five can be used.
                P_Sql.AppendLine(" HN.HIN_KBN1 = '" & m_Joken.ProductClass1.Replace("'", "''") & "' AND")
            End If
            '商品属性２あり（完全一致）の場合
            If m_Joken.ProductClass2 <> "" Then
                P_Sql.AppendLine(" HN.HIN_KBN2 = '" & m_Joken.ProductClass2.Replace("'", "''") & "' AND")
            End If
            '商品属性３あり（完全一致）の場合
            If m_Joken.ProductClass3 <> "" Then
                P_Sql.AppendLine(" HN.HIN_KBN3 = '" & m_Joken.ProductClass3.Replace("'", "''") & "' AND")
            End If
            '商品属性４あり（完全一致）の場合
            If m_Joken.ProductClass4 <> "" Then
                P_Sql.AppendLine(" HN.HIN_KBN4 = '" & m_Joken.ProductClass4.Replace("'", "''") & "' AND")
            End If
            '商品属性５あり（完全一致）の場合
            If m_Joken.ProductClass5 <> "" Then
                P_Sql.AppendLine(" HN.HIN_KBN5 = '" & m_Joken.ProductClass5.Replace("'", "''") & "' AND")
            End If
            '会社コード
            P_Sql.AppendLine(" SHM.KAISYA_CD = '" & CompanyCode & "' ")
            ' The grouping gives one row per company, warehouse, product, name, banner (when
            ' present) and initial-balance date. Two date values for the same warehouse and
            ' product therefore become two rows.
            P_Sql.AppendLine(" GROUP BY")
            P_Sql.AppendLine(" SHM.KAISYA_CD,")
            P_Sql.AppendLine(" SHM.SOUKO_CD,")
            P_Sql.AppendLine(" SHM.HIN_CD,")
            P_Sql.AppendLine(" HN.HIN_RM,")
            If m_Joken.VoucherKind <> ReportKind.Product Then
                P_Sql.AppendLine(" HNB.HIN_BNR_CD,")
                P_Sql.AppendLine(" HNB.HIN_BNR_NM,")
            End If
            P_Sql.AppendLine(" SHM.ST_KAZN_YMD")


            ' Here anything other than 0 from RunSql counts as failure, while the deletes in
            ' RebuildWorkTables only fail on a negative value.
            If gcnnMain.RunSql(P_Sql.ToString, 0) <> 0 Then
                PO_ErrMsg = "商品損益ワーク残高データの更新に失敗しました。"
                Exit Try
            End If

            FncInsert_WLZ21_SONEKI_All = 0

        Catch ex As Exception
            '    'エラー
            Dim st As New StackTrace()
            ' The error message names this insert method, because the StackTrace is created inside
            ' it.
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                       sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                       sf.GetMethod.Name

        End Try

    End Function

#End Region

#Region "商品損益２ワークへBDに商品を元に残高データを取得"
    '-----------------------------------------------------------------------------------------
    ' 機能：商品損益２ワークへBDに商品を元に残高データを取得を行う
    '
    ' 引数：PO_ErrMsg　　　 ：(OUT)エラーメッセージ
    '
    '戻り値：0　　　　　　：成功
    '　　　：0以外　　　　：失敗
    '-----------------------------------------------------------------------------------------
    Private Function FncInsert_WLZ21_SONEKI_2(ByRef PO_ErrMsg As String) As Integer


        Dim P_Sql As New System.Text.StringBuilder

        ' This stays -255 until the INSERT into WLZ21_SONEKI_2 succeeds.
        FncInsert_WLZ21_SONEKI_2 = -255

        Try

            PO_ErrMsg = ""

            'データ取得SQL作成
            P_Sql.Length = 0
            ' The SELECT list below must line up with this column list by position, including the
            ' banner columns that are added only when the report kind isn't Product.
            P_Sql.AppendLine(" INSERT INTO WLZ21_SONEKI_2")
            P_Sql.AppendLine(" (")
            P_Sql.AppendLine(" TANID,")
            P_Sql.AppendLine(" KAISYA_CD,")
            P_Sql.AppendLine(" KAISYA_RYK,")
            P_Sql.AppendLine(" ZAICHOKU_FL,")
            P_Sql.AppendLine(" DATA_FL,")
            P_Sql.AppendLine(" HIN_CD,")
            P_Sql.AppendLine(" HIN_RM,")
            If m_Joken.VoucherKind <> ReportKind.Product Then
                P_Sql.AppendLine("HIN_BNR_CD, ") '商品品番帳コード
                P_Sql.AppendLine("HIN_BNR_NM, ")  '商品品番帳名
            End If
            P_Sql.AppendLine(" TANA_HOU_NM,")
            P_Sql.AppendLine(" ZEN_ZAN_SUR,")
            P_Sql.AppendLine(" ZEN_ZAN_KIN,")
            P_Sql.AppendLine(" KON_ZAN_SUR,")
            P_Sql.AppendLine(" KON_ZAN_KIN,")
            P_Sql.AppendLine(" TRK_YMD , ")
            P_Sql.AppendLine(" MNT_YMD ")
            P_Sql.AppendLine(" )")
            P_Sql.AppendLine(" ")
            ' This statement reads WLZ21_SONEKI as RebuildWorkTables left it after steps (1) to
            ' (21), and turns its per-warehouse rows into per-product rows.
            P_Sql.AppendLine(" SELECT ")
            P_Sql.AppendLine(" TANID,")
            P_Sql.AppendLine(" KAISYA_CD,")
            P_Sql.AppendLine(" KAISYA_RYK,")
            P_Sql.AppendLine(" ZAICHOKU_FL,")
            ' Every row this statement inserts gets DATA_FL '0'. Rows created by steps (23) to
            ' (25) go into the same table afterwards.
            P_Sql.AppendLine(" '0' AS DATA_FL,")
            P_Sql.AppendLine(" HIN_CD,")
            P_Sql.AppendLine(" HIN_RM,")
            If m_Joken.VoucherKind <> ReportKind.Product Then
                P_Sql.AppendLine(" HIN_BNR_CD,")
                P_Sql.AppendLine(" HIN_BNR_NM,")
            End If
            ' MIN picks the alphabetically smallest shelf-location name among the product's
            ' warehouse rows, so the product keeps one location name.
            P_Sql.AppendLine(" MIN(TANA_HOU_NM) AS TANA_HOU_NM,")
            ' The balances are added across warehouses. For example, a product with ZEN_ZAN_SUR of
            ' 10 in one warehouse and 5 in another becomes one row with 15.
            P_Sql.AppendLine(" SUM(ZEN_ZAN_SUR) AS ZEN_ZAN_SUR,")
            P_Sql.AppendLine(" SUM(ZEN_ZAN_KIN) AS ZEN_ZAN_KIN,")
            P_Sql.AppendLine(" SUM(KON_ZAN_SUR) AS KON_ZAN_SUR,")
            P_Sql.AppendLine(" SUM(KON_ZAN_KIN) AS KON_ZAN_KIN,")
            ' TRK_YMD and MNT_YMD are the only columns filled from outside WLZ21_SONEKI. INPMAN is
            ' not part of this insert.
            P_Sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ") '登録日付
            P_Sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "' ") '更新日付
            P_Sql.AppendLine(" FROM WLZ21_SONEKI")
            P_Sql.AppendLine(" WHERE")
            ' Only this terminal's and this company's rows are read, matching the scope used when
            ' the tables were cleared.
            P_Sql.AppendLine(" KAISYA_CD = '" & CompanyCode & "' AND")
            P_Sql.AppendLine(" TANID = '" & gstrTanmatu & "'")
            P_Sql.AppendLine(" GROUP BY ")
            ' SOUKO_CD is left out of the grouping, which is what merges warehouses. This list
            ' must name the same non-aggregated columns as the SELECT list, including the banner
            ' columns only when the report kind isn't Product.
            If m_Joken.VoucherKind <> ReportKind.Product Then
                P_Sql.AppendLine(" TANID,KAISYA_CD,KAISYA_RYK,ZAICHOKU_FL,HIN_CD,HIN_RM,HIN_BNR_CD,HIN_BNR_NM")
            Else
                P_Sql.AppendLine(" TANID,KAISYA_CD,KAISYA_RYK,ZAICHOKU_FL,HIN_CD,HIN_RM")
            End If

            ' As with the step (1) insert, any non-zero return from RunSql is treated as failure.
            If gcnnMain.RunSql(P_Sql.ToString, 0) <> 0 Then
                PO_ErrMsg = "商品損益２ワークの作成に失敗しました。"
                Exit Try
            End If

            ' Success is reported only after the single INSERT completes.
            FncInsert_WLZ21_SONEKI_2 = 0

        Catch ex As Exception
            '    'エラー
            Dim st As New StackTrace()
            ' As in the other methods, frame 0 identifies this insert method in the returned
            ' message.
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                       sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                       sf.GetMethod.Name

        End Try

    End Function
#End Region

End Module
