' Fills the product grid once a background load finishes, and handles the F5 to F10 function keys:
' checking input and starting an update worker, discarding the view, switching between the list
' and single-product panels, deleting the shown product and opening a bulk registration dialog.
' m_curTaisyo decides whether a key acts on the list grid or the single-product controls. An
' enabled btnF5 is taken to mean there are edits, so a confirmation is asked before they are
' dropped. Long steps lock the form with the wait cursor and progress animation, and each Finally
' block releases it. F5 is the exception: once its worker has started, the lock stays until that
' worker's completion handler runs. A negative return code from a called routine ends the Try
' early, and an exception is turned into a message naming the class and method; either message is
' shown in Finally.
Partial Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    '-----------------------------------------------------
    'メンバー定数/変数定義
    '-----------------------------------------------------

    '-----------------------------------------------------
    'メソッド定義
    '-----------------------------------------------------
    '更新前表示のワーカー完了
    Private Sub bgWorkerHyoji_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted
        ' Empty means no error. Called routines or the Catch block fill it, and Finally shows it
        ' only when it is non-empty.
        Dim strMsg As String = ""   '画面表示メッセージ

        Try
            'エラーの場合は終了
            If CInt(e.Result) < 0 Then
                ' A negative worker result means the load failed. The screen goes to the error
                ' mode, and the form handle and strMsg are passed to FK01_FncToTopGamenEx; Exit
                ' Try still runs Finally, which unlocks the form.
                SubChangeMode(MyMode.InitErr) 'デフォルトエラーの表示
                FK01.FK01_FncToTopGamenEx(Me.Handle, strMsg)
                Exit Try
            End If

            With spdMaster.ActiveSheet
                ' One grid row per loaded product; any earlier rows past this count are dropped.
                ' With zero products, styling and filling are skipped, but the input row below is
                ' still added.
                .RowCount = m_hinData.Count

                'セル属性
                If .RowCount <> 0 Then
                    ' Styles are set on whole column ranges before values are written, so each
                    ' cell type is in place when its value arrives.
                    .Cells(0, 2, .RowCount - 1, 2).StyleName = C_STYLENAME_DELCHK
                    ' The broad text style for columns 3 to last must come before the narrower
                    ' styles after it, because later assignments override it. For example, column
                    ' 75 first gets the text style here and is then changed to the weight style.
                    ' These column numbers must agree with the fill loop below.
                    .Cells(0, 3, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                    .Cells(0, 75, .RowCount - 1, 75).StyleName = C_STYLENAME_JUR
                    .Cells(0, 77, .RowCount - 1, 77).StyleName = C_STYLENAME_IRISUR
                    .Cells(0, 68, .RowCount - 1, 68).StyleName = C_STYLENAME_SUR

                    .Cells(0, 29, .RowCount - 1, 29).StyleName = C_STYLENAME_DELCHK
                    .Cells(0, 30, .RowCount - 1, 30).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(0, 32, .RowCount - 1, 32).StyleName = C_STYLENAME_TEXT_RIGHT

                    .Cells(0, 33, .RowCount - 1, 33).StyleName = C_STYLENAME_DELCHK
                    .Cells(0, 34, .RowCount - 1, 34).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(0, 36, .RowCount - 1, 36).StyleName = C_STYLENAME_TEXT_RIGHT

                    .Cells(0, 78, .RowCount - 1, 78).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, 79, .RowCount - 1, 79).StyleName = C_STYLENAME_INTEGER

                    ' Columns 80 to 97 are 18 price columns, which matches the 6 + 8 + 4 price
                    ' values written at the end of the loop.
                    .Cells(0, 80, .RowCount - 1, 97).StyleName = C_STYLENAME_TANKA

                    .Cells(0, 108, .RowCount - 1, 108).StyleName = C_STYLENAME_INTEGER

                    ' Row i takes product i. Column 2 is styled above but given no value here, and
                    ' column 0 is not touched.
                    For i As Integer = 0 To m_hinData.Count - 1
                        ' Written as Value rather than Text, so the cell keeps the raw number.
                        .Cells(i, 1).Value = m_hinData(i).denCount               '行番号
                        ' Code and name fields are trimmed to strip padding. Classification fields
                        ' such as column 12 are written untrimmed, and the column after each one
                        ' holds its display name, looked up with GetValListNm in the matching
                        ' list.
                        .Cells(i, 3).Text = Trim(m_hinData(i).CD)               '商品コード
                        .Cells(i, 4).Text = Trim(m_hinData(i).NM1)              '商品名１
                        .Cells(i, 5).Text = Trim(m_hinData(i).NM2)              '商品名２
                        .Cells(i, 6).Text = Trim(m_hinData(i).KM)               '商品カナ
                        .Cells(i, 7).Text = Trim(m_hinData(i).RM)               '商品略称
                        .Cells(i, 8).Text = Trim(m_hinData(i).TANI_NM)          '単位名
                        .Cells(i, 9).Text = Trim(m_hinData(i).JIGYOU_CD)        '事業部コード
                        .Cells(i, 10).Text = Trim(m_hinData(i).JIGYOU_RM)        '事業部略名
                        .Cells(i, 11).Text = Trim(m_hinData(i).JAN_CD)           'バーコード
                        .Cells(i, 12).Text = m_hinData(i).ZAIKO_YOUHI            '在庫要否区分
                        .Cells(i, 13).Text = GetValListNm(m_listZaikoYouhi, m_hinData(i).ZAIKO_YOUHI)           '在庫要否名
                        .Cells(i, 14).Text = Trim(m_hinData(i).SOUKO_CD)        '倉庫指定
                        .Cells(i, 15).Text = Trim(m_hinData(i).SOUKO_RM)
                        .Cells(i, 16).Text = Trim(m_hinData(i).HIN_BNR_CD1)     '品分１
                        .Cells(i, 17).Text = Trim(m_hinData(i).HIN_BNR_NM1)
                        .Cells(i, 18).Text = Trim(m_hinData(i).HIN_BNR_CD2)     '品分２
                        .Cells(i, 19).Text = Trim(m_hinData(i).HIN_BNR_NM2)
                        .Cells(i, 20).Text = Trim(m_hinData(i).HIN_BNR_CD3)     '品分３
                        .Cells(i, 21).Text = Trim(m_hinData(i).HIN_BNR_NM3)
                        .Cells(i, 22).Text = Trim(m_hinData(i).HIN_BNR_CD4)     '品分４
                        .Cells(i, 23).Text = Trim(m_hinData(i).HIN_BNR_NM4)
                        .Cells(i, 24).Text = Trim(m_hinData(i).HIN_BNR_CD5)     '品分５
                        .Cells(i, 25).Text = Trim(m_hinData(i).HIN_BNR_NM5)
                        .Cells(i, 26).Text = Trim(m_hinData(i).HIN_BNR_CD6)     '品分６
                        .Cells(i, 27).Text = Trim(m_hinData(i).HIN_BNR_NM6)
                        .Cells(i, 28).Text = Trim(m_hinData(i).TUKA_CD)         '通過コード
                        ' Check-style and numeric-style columns (29, 33, 68, 75, 77 to 97, 108)
                        ' receive Value, so the cell type holds the data. Text columns receive
                        ' Text.
                        .Cells(i, 29).Value = m_hinData(i).SYOKEIHI_FL        '消費税計算区分
                        .Cells(i, 30).Text = Trim(m_hinData(i).BUGYO_KARI_KMK)          '部門仮勘定科目
                        .Cells(i, 31).Text = Trim(m_hinData(i).YAYOI_KARI_KMK)         'やよい仮勘定科目
                        .Cells(i, 32).Text = Trim(m_hinData(i).DAIJIN_KARI_KMK)        '大臣仮勘定科目
                        .Cells(i, 33).Value = m_hinData(i).YAYOI_KARI_HJO_FL         'やよい仮品目フラグ
                        .Cells(i, 34).Text = Trim(m_hinData(i).BUGYO_KARI_HJO)          '部門仮品目
                        .Cells(i, 35).Text = Trim(m_hinData(i).YAYOI_KARI_HJO)         'やよい仮品目コード
                        .Cells(i, 36).Text = Trim(m_hinData(i).DAIJIN_KARI_HJO)        '大臣仮品目コード
                        .Cells(i, 37).Text = Trim(m_hinData(i).KAZEI_URICD)             '課税区分(売上)CD
                        .Cells(i, 38).Text = Trim(m_hinData(i).KAZEI_URIRM)             '課税区分(売上)名
                        .Cells(i, 39).Text = Trim(m_hinData(i).KAZEI_SIRCD)             '仕入課税区分CD
                        .Cells(i, 40).Text = Trim(m_hinData(i).KAZEI_SIRRM)             '仕入課税区分名
                        .Cells(i, 41).Text = Trim(m_hinData(i).HIN_SYU_CD_HTU)           '品種(発注)CD
                        .Cells(i, 42).Text = Trim(m_hinData(i).HIN_SYU_RM_HTU)           '品種(発注)名
                        .Cells(i, 43).Text = Trim(m_hinData(i).HIN_SYU_CD_SIR)           '品種(仕入)CD
                        .Cells(i, 44).Text = Trim(m_hinData(i).HIN_SYU_RM_SIR)           '品種(仕入)名
                        .Cells(i, 45).Text = Trim(m_hinData(i).HIN_SYU_CD_JYU)           '品種(受注)CD
                        .Cells(i, 46).Text = Trim(m_hinData(i).HIN_SYU_RM_JYU)           '品種(受注)名
                        .Cells(i, 47).Text = Trim(m_hinData(i).HIN_SYU_CD_URI)           '品種(売上)CD
                        .Cells(i, 48).Text = Trim(m_hinData(i).HIN_SYU_RM_URI)           '品種(売上)名
                        .Cells(i, 49).Text = Trim(m_hinData(i).HIN_SYU_CD_NSK)           '品種(入荷)CD
                        .Cells(i, 50).Text = Trim(m_hinData(i).HIN_SYU_RM_NSK)           '品種(入荷)名
                        .Cells(i, 51).Text = Trim(m_hinData(i).HIN_SYU_CD_PRD)           '品種(生産)CD
                        .Cells(i, 52).Text = Trim(m_hinData(i).HIN_SYU_RM_PRD)           '品種(生産)名
                        .Cells(i, 53).Text = Trim(m_hinData(i).HIN_KBN1)                '品区分1
                        .Cells(i, 54).Text = Trim(m_hinData(i).HIN_KBN2)                '品区分2
                        .Cells(i, 55).Text = Trim(m_hinData(i).HIN_KBN3)                '品区分3
                        .Cells(i, 56).Text = Trim(m_hinData(i).HIN_KBN4)                '品区分4
                        .Cells(i, 57).Text = Trim(m_hinData(i).HIN_KBN5)                '品区分5
                        ' Columns 75 to 79 are filled here, between 57 and 58. The order does not
                        ' matter, because each cell is written independently.
                        .Cells(i, 75).Value = m_hinData(i).TANI_JUR                    '単位重量
                        .Cells(i, 76).Text = Trim(m_hinData(i).JUR_TANI_NM)                    '重量単位名
                        .Cells(i, 77).Value = m_hinData(i).HIRI_SUR                    '比理数量
                        .Cells(i, 78).Value = m_hinData(i).HATU_LOTTO                  '発注ロット(数)
                        .Cells(i, 79).Value = m_hinData(i).LEAD_TIME                   '調達LT(日)
                        .Cells(i, 58).Text = m_hinData(i).KNG_HSU_FL             '金額端数区分
                        .Cells(i, 59).Text = GetValListNm(m_listKngHsuFl, m_hinData(i).KNG_HSU_FL)                '金額端数名
                        .Cells(i, 60).Text = m_hinData(i).KAKERITU_YOUHI         '掛け率要否区分(内掛け要否区分)
                        .Cells(i, 61).Text = GetValListNm(m_listKakerituYouhi, m_hinData(i).KAKERITU_YOUHI)     '掛け率要否名()
                        .Cells(i, 62).Text = m_hinData(i).TANA_HOU               '棚卸方法
                        .Cells(i, 63).Text = GetValListNm(m_listTanaHou, m_hinData(i).TANA_HOU)                  '棚卸方法名
                        .Cells(i, 64).Text = m_hinData(i).GENKA_HOU              '原価方法区分
                        .Cells(i, 65).Text = GetValListNm(m_listGenkaHou, m_hinData(i).GENKA_HOU)                '原価方法名
                        .Cells(i, 66).Text = m_hinData(i).YOTEI_SUR_YOUHI        '予定数量方法区分
                        .Cells(i, 67).Text = GetValListNm(m_listYoteiSurYouhi, m_hinData(i).YOTEI_SUR_YOUHI)               '予定数量方法名
                        .Cells(i, 68).Value = m_hinData(i).YOTEI_SUR                '予定数量
                        .Cells(i, 69).Text = m_hinData(i).TANKA_FL               '単価フラグ
                        .Cells(i, 70).Text = GetValListNm(m_listTankaFl, m_hinData(i).TANKA_FL)                  '単価フラグ
                        .Cells(i, 71).Text = Trim(m_hinData(i).TOKSK_CD)
                        .Cells(i, 72).Text = Trim(m_hinData(i).TOKSK_RM)
                        .Cells(i, 73).Text = Trim(m_hinData(i).SIRSK_CD)
                        .Cells(i, 74).Text = Trim(m_hinData(i).SIRSK_RM)

                        ' The 18 price values go to columns 80 to 97, which all have the price
                        ' style set before the loop.
                        .Cells(i, 80).Value = m_hinData(i).HGEN_TNK_NUKI
                        .Cells(i, 81).Value = m_hinData(i).HGEN_CASE_TNK_NUKI
                        .Cells(i, 82).Value = m_hinData(i).HURI_TNK_NUKI
                        .Cells(i, 83).Value = m_hinData(i).HURI_TNK_KOMI
                        .Cells(i, 84).Value = m_hinData(i).HURI_CASE_TNK_NUKI
                        .Cells(i, 85).Value = m_hinData(i).HURI_CASE_TNK_KOMI

                        .Cells(i, 86).Value = m_hinData(i).URI_TNK1_NUKI
                        .Cells(i, 87).Value = m_hinData(i).URI_TNK1_KOMI
                        .Cells(i, 88).Value = m_hinData(i).URI_TNK2_NUKI
                        .Cells(i, 89).Value = m_hinData(i).URI_TNK2_KOMI
                        .Cells(i, 90).Value = m_hinData(i).URI_TNK3_NUKI
                        .Cells(i, 91).Value = m_hinData(i).URI_TNK3_KOMI
                        .Cells(i, 92).Value = m_hinData(i).URI_TNK4_NUKI
                        .Cells(i, 93).Value = m_hinData(i).URI_TNK4_KOMI

                        .Cells(i, 94).Value = m_hinData(i).HSIR_TNK_NUKI
                        .Cells(i, 95).Value = m_hinData(i).HSIR_TNK_KOMI
                        .Cells(i, 96).Value = m_hinData(i).HSIR_CASE_TNK_NUKI
                        .Cells(i, 97).Value = m_hinData(i).HSIR_CASE_TNK_KOMI

                        .Cells(i, 98).Text = Trim(m_hinData(i).BIKOU)
                        .Cells(i, 99).Text = Trim(m_hinData(i).BIKOU2)
                        .Cells(i, 100).Text = Trim(m_hinData(i).BIKOU3)
                        .Cells(i, 101).Text = Trim(m_hinData(i).GAZO_PATH)

                        .Cells(i, 102).Text = m_hinData(i).SIYO_KBN
                        .Cells(i, 103).Text = GetValListNm(m_listSiyoKbn, m_hinData(i).SIYO_KBN)

                        ' Only the two listed KOUSEI_FL values get their own labels. Any other
                        ' value, including an unset one, shows as the "関係なし" label.
                        Select Case m_hinData(i).KOUSEI_FL
                            Case FKDef.genmKouseiFl.KanseiHin
                                .Cells(i, 104).Text = "完成品"
                            Case FKDef.genmKouseiFl.SetHin
                                .Cells(i, 104).Text = "セット品"
                            Case Else
                                .Cells(i, 104).Text = "関係なし"
                        End Select
                        .Cells(i, 105).Text = m_hinData(i).TRK_YMD
                        .Cells(i, 106).Text = m_hinData(i).MNT_YMD
                        .Cells(i, 107).Text = m_hinData(i).INPMAN
                        .Cells(i, 108).Value = m_hinData(i).CNTER
                    Next

                    '列ロック
                    If SetSpdCellLock(0, .RowCount - 1, strMsg) < 0 Then
                        ' Locks cells in rows 0 to RowCount-1. On failure the input row and mode
                        ' change are skipped, and strMsg from the call is shown in Finally.
                        Exit Try
                    End If

                End If

            End With
            '入力行の追加
            If SpdAddRow() < 0 Then
                ' The input row is added whether or not any products were loaded. A negative
                ' result skips the positioning and the mode change, and Finally still unlocks the
                ' form.
                Exit Try
            End If

            ' The form is re-enabled before the editor is positioned and shown. Finally repeats
            ' these same three steps, so both the normal and the error path end unlocked.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            ' Uses the active row index as it stands before the cell is moved below.
            SetCurrentName(spdMaster.ActiveSheet.ActiveRowIndex)

            '先頭にスクロール
            spdMaster.ActiveSheet.SetActiveCell(
                0, spdMaster.ActiveSheet.FrozenColumnCount
                )
            ' Two-step positioning. First the active cell is set at row 0 in the first non-frozen
            ' column and shown at top/left, which scrolls the view back to its origin.
            spdMaster.ShowActiveCell(
                FarPoint.Win.Spread.VerticalPosition.Top,
                FarPoint.Win.Spread.HorizontalPosition.Left
                )

            ' Then the cell moves to column 2 with Nearest positioning, so the view only scrolls
            ' if that cell is out of sight.
            spdMaster.ActiveSheet.SetActiveCell(0, 2)        '商品コード列
            spdMaster.ShowActiveCell(
                FarPoint.Win.Spread.VerticalPosition.Nearest,
                FarPoint.Win.Spread.HorizontalPosition.Nearest
                )

            ShowEditor(0, 2)    '商品コード列

            '完了イベントなしで、表示（ここまではActiveRowがあることを前提にしてはいけない）
            SubChangeMode(MyMode.ItiranInit)

        Catch ex As Exception
            ' A fresh StackTrace's frame 0 is the current method, so the message ends with this
            ' class and method name.
            Dim stFrame As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            ' Runs on every exit, including Exit Try and exceptions.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


#Region "F5ボタン 更新"
    '------------------------------------------------------------
    '   [Process]  　F5更新ボタン押下処理
    '------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()

        Dim strMsg As String = ""       '実行メッセージ
        ' Stays False unless checking passes and the update worker is reached. Finally reads it to
        ' decide whether the form must be unlocked here.
        Dim bWorker As Boolean = False  'Workerを実行結果

        Try

            ' Closes the grid editor before the form is locked and checked.
            HideEditor(True)
            lblSetumei.Text = ""
            ' The form is locked before checking. If checking fails, Exit Try leaves bWorker
            ' False, so Finally undoes this lock.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
            ' Selects the checks for the current panel. Any other m_curTaisyo value skips checking
            ' and goes straight to the worker.
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    'エラーチェック
                    If FncErrCheckItiran() < 0 Then
                        Exit Try
                    End If
                Case enmTaisyo.Kobetu
                    'エラーチェック
                    If FncErrCheckKobetu() < 0 Then
                        Exit Try
                    End If
            End Select

            '更新に進む場合は、Workerを実行していることを示すフラグをたてる
            '（Try内処理が成功して正常にワーカーを実行させた場合のみTrue）
            bWorker = True

            ' From here the form stays locked until the update worker's completion handler
            ' releases it.
            bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            Dim stFrame As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally

            ' The message is shown before the form is unlocked, so it appears while the form is
            ' still disabled.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            '本プロシージャ内でWorker実行をしたか？しなかったか？ で処理を分岐
            If bWorker = False Then
                '処理に失敗したのでWokerがまわらず、本処理またはBGWK_処理の最後で
                'フォームがロックされていた場合は、ロック解除する必要がある
                Me.Enabled = True
                ' Runs only when the worker was not started. Otherwise this would unlock the form
                ' during the update.
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If
            '最後が【BGWK_】処理で始まっていれば、コントロールのロック/解除は不要
            'BGWK_Completeで一括解除している為

        End Try

    End Sub
#End Region

#Region "F6ボタン 前画面"
    '------------------------------------------------------------
    '   [Process]  　F6前画面ボタン押下処理
    '------------------------------------------------------------
    Protected Overrides Sub SubF6Syori()

        Dim strMsg As String = ""       '実行メッセージ

        Try
            ' Both branches ask for confirmation only while btnF5 is enabled, which is treated as
            ' unsaved input. No pre-selects Yes here (Button1).
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    HideEditor(True)
                    If btnF5.Enabled Then
                        If MessageBox.Show("表示内容を破棄してよろしいですか？", "商品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                            ' m_curRow below zero means no row is remembered, so the editor
                            ' reopens at row 0, column 3. Otherwise it reopens at the remembered
                            ' cell.
                            If m_curRow < 0 Then
                                ShowEditor(0, 3)
                            Else
                                ShowEditor(m_curRow, m_curCol)
                            End If
                            Exit Try
                        End If
                    End If
                    ' Emptying the sheet and then calling SpdAddRow leaves only a fresh input row.
                    ' The same two-step scroll as after loading follows, anchored first at column
                    ' 5.
                    spdMaster.ActiveSheet.RowCount = 0
                    SpdAddRow()
                    '先頭にスクロール
                    spdMaster.ActiveSheet.SetActiveCell(
                        0, 5
                    )
                    spdMaster.ShowActiveCell(
                        FarPoint.Win.Spread.VerticalPosition.Top,
                        FarPoint.Win.Spread.HorizontalPosition.Left
                    )

                    spdMaster.ActiveSheet.SetActiveCell(0, 2)        '商品コード列
                    spdMaster.ShowActiveCell(
                        FarPoint.Win.Spread.VerticalPosition.Nearest,
                        FarPoint.Win.Spread.HorizontalPosition.Nearest
                        )

                    ShowEditor(0, 2)    '商品コード列
                    ' Clears the explanation label, current-name label and search condition, then
                    ' moves focus to the condition box for a new search.
                    lblSetumei.Text = ""
                    lblCurrentName.Text = ""
                    txtJoken.Text = ""
                    Me.ActiveControl = txtJoken
                    SubChangeMode(MyMode.ItiranInit)
                ' A No answer returns focus to txtNm1. Yes resets the single-product controls and
                ' moves focus to the code box.
                Case enmTaisyo.Kobetu
                    If btnF5.Enabled Then
                        If MessageBox.Show("表示内容を破棄してよろしいですか？", "商品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                            Me.ActiveControl = txtNm1
                            Exit Try
                        End If
                    End If
                    KobetuInitContorl()
                    Me.ActiveControl = txtCd

                    SubChangeMode(MyMode.KobetuInit)
            End Select

        Catch ex As Exception
            Dim stFrame As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            ' Unlocks unconditionally, even though this method never locks the form, so the form
            ' ends in a usable state after either branch.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
#End Region

    '------------------------------------------------------------
    '   [Process]  　F7未定義処理
    '------------------------------------------------------------
    Protected Overrides Sub SubF7Syori()

    End Sub

#Region "F8ボタン 個別/一覧"
    '------------------------------------------------------------
    '   [Process]  　F8個別/一覧ボタン押下処理
    '------------------------------------------------------------
    Protected Overrides Sub SubF8Syori()

        Dim strMsg As String = ""      '実行メッセージ

        Try
            ' Confirmation is asked only with btnF5 enabled, and No is the default button
            ' (Button2). On No, the user is returned to where they were editing.
            If btnF5.Enabled Then
                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", "商品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Select Case m_curTaisyo
                        Case enmTaisyo.Itiran
                            ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                        Case enmTaisyo.Kobetu
                            ' The code box gets focus only while it is editable. Otherwise focus
                            ' goes to the first name box.
                            If txtCd.ReadOnly = False Then
                                Me.ActiveControl = txtCd
                            Else
                                Me.ActiveControl = txtNm1
                            End If
                    End Select

                    Exit Try
                End If
            End If

            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    HideEditor(True)

                    ' The remembered row must be in 0..RowCount-1. For example, with RowCount 5
                    ' and m_curRow 5 the test fails, and the single panel opens empty. The product
                    ' code is read from column 3, logged, and then passed to the panel.
                    If spdMaster.ActiveSheet.RowCount > m_curRow And m_curRow >= 0 Then
                        'ログイン情報ロギング
                        FK01.FK01_WriteOpeLog("個別表示", "商品コード: " & SpdComm.GetCellValue_String(spdMaster.ActiveSheet, m_curRow, 3))

                        ShowKobetuPanel(SpdComm.GetCellValue_String(spdMaster.ActiveSheet, m_curRow, 3))
                    Else
                        ShowKobetuPanel("")
                    End If
                ' Any panel other than the list returns to the list.
                Case Else
                    ShowItiranPanel()
            End Select


        Catch ex As Exception
            Dim stFrame As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region


#Region "F9ボタン 削除"
    '------------------------------------------------------------
    '   [Process]  　F9削除ボタン押下処理
    '------------------------------------------------------------
    Protected Overrides Sub SubF9Syori()

        Dim strMsg As String = ""       '実行メッセージ


        Try

            ' No is the default button. On No, focus returns to the name box and nothing is
            ' deleted.
            If MessageBox.Show("表示中の商品を削除してもよろしいですか？", "商品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                Me.ActiveControl = txtNm1
                Exit Try
            End If

            ' Locks the form before the delete. The progress animation is not started here, but
            ' Finally still calls EndDsp.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'ログイン情報ロギング
            FK01.FK01_WriteOpeLog("削除", "商品コード: " & txtCd.Text)

            ' Deletes by the code shown in txtCd. A negative result leaves the panel as it is, and
            ' the routine's strMsg is shown in Finally.
            If m_clsHin.FncDelete(txtCd.Text, True, strMsg) < 0 Then
                Exit Try
            End If

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' After a successful delete, the single panel is reopened with an empty code.
            ShowKobetuPanel("")

        Catch ex As Exception
            Dim stFrame As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
#End Region


#Region "F10ボタン 一括登録"
    '------------------------------------------------------------
    '   [Process]  　F10一括登録ボタン押下処理 
    '------------------------------------------------------------
    Protected Overrides Sub SubF10Syori()

        '画面遷移 
        Dim frm As New FRM_M52_002
        ' F10 is marked in use while the modal dialog is open. ShowDialog blocks until the dialog
        ' closes.
        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.InUse)
        frm.ShowDialog(Me)
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
        ' explicitly here.
        frm.Dispose()

        ' Puts F10 back in the usable state once the dialog has been closed and disposed.
        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)

    End Sub
#End Region


End Class
