' Recalculates slip-level figures from the multi-row spreadsheet grid, where each record spans
' m_SpdInfo.DanSuu grid rows and cell positions come from m_SpdInfo.Fld offsets. Three jobs are
' covered: numbering row headers, rewriting each record's slip-type code when the cash/credit flag
' changes, and rebuilding the totals. RefreshTotal clears m_BdTotal and g_TotalByZeirit, then
' feeds every undeleted record into both. AddToTotalByZeirit groups amounts by tax rate and
' taxable-sales code, and CalcDenpyoZei turns each group into a rounded slip tax and a rounding
' difference. On overflow RefreshTotal zero-clears the offending record through
' ZeroClearWhenOverFlow and rebuilds once.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "定数・変数定義"

    '画面情報

    '取引先マスタ

    '伝区マスタ(売上系)

    '伝票合計

    'コントロール
#End Region

#Region "スプレッド."
    'スプレッドの番号再設定
    Private Sub SpdReNumber()
        'ローカル変数定義
        Dim strErrMsg As String = ""    'フォーム用エラーメッセージ
        Dim intMaxRow As Integer        '最終行インデックス
        Dim i As Integer                '行カウンタ
        Dim j As Integer = 0            '行番号付番用カウンタ

        Try
            ' RowCount - 1 is the last grid row index. In row-add mode the trailing DanSuu rows
            ' hold the entry record, so it is excluded from numbering.
            intMaxRow = Me.spd1_Main.RowCount - 1

            If (m_GamenKyoka.RowAdd = True) Then
                '行追加モードにて表示している場合、合計行に対して各種処理を行わない
                intMaxRow -= m_SpdInfo.DanSuu
            End If
            'ループ開始
            With m_SpdInfo
                ' Stepping by DanSuu keeps i on the first grid row of each record, and the bound
                ' is the first row of the last whole record. Example: DanSuu=2, RowCount=8, no
                ' row-add gives intMaxRow=7 and i=0,2,4,6. With row-add, intMaxRow=5 and i=0,2,4.
                ' A negative bound skips the loop.
                For i = 0 To intMaxRow - .DanSuu + 1 Step .DanSuu
                    '**クリア行の場合
                    If (SpdComm.GetCellValue_Boolean(Me.spd1_Main,
                                                     i + .Fld(fldId.DelChk).Dan,
                                                     .Fld(fldId.DelChk).Retu) = True) Then
                        '空行の場合、ヘッダーに行数を設定しない
                        Me.spd1_Main.RowHeader.Cells(i, 0).Value = ""
                        '**通常行の場合
                    Else
                        '次行番号付番
                        j += 1
                        ' Deleted records are not counted, so the numbers stay consecutive.
                        ' Example: if the middle of three records is deleted, the headers read 1,
                        ' blank, 2.
                        Me.spd1_Main.RowHeader.Cells(i, 0).Value = j
                    End If
                Next
            End With

        Catch ex As Exception
            ' A StackTrace built here has the current method as frame 0, so the message names this
            ' class and method.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        Finally
            'ユーザーへのメッセージ出力
            If (strErrMsg <> "") Then
                ' The error is reported here and not rethrown, so callers get no signal that
                ' numbering failed.
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 現金売上入力フォームにて、現金/掛フラグの変更時に伝票行の伝区を入れ替え、伝区略を再設定します
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納用</param>
    ''' <returns>0=正常終了、<>0=異常終了</returns>
    ''' <remarks></remarks>
    Private Function SpdReplaceDenku_ForGenkakeFlChanging(ByRef PO_ErrMsg As String) As Integer

        'ローカル変数定義
        Dim intRet As Integer = -255        '戻り値
        Dim strBuf_Denku As String          '伝区コード一時格納用
        Dim i As Integer                    '現在処理中の行インデックス
        Dim j As Integer                    '伝区マスタ現在処理中のインデックス
        Try
            With m_SpdInfo
                ' This loop covers every grid row, including the row-add record, and ignores the
                ' delete checkbox, so deleted records are rewritten too. Any record whose code is
                ' not listed below stops the whole method.
                For i = 0 To (Me.spd1_Main.RowCount - 1) - .DanSuu + 1 Step .DanSuu
                    '伝区コードを取得
                    strBuf_Denku = SpdComm.GetCellValue_String(Me.spd1_Main,
                                                               i + .Fld(fldId.DENKU_CD).Dan,
                                                               .Fld(fldId.DENKU_CD).Retu)
                    '取得した伝区コードによって処理を分岐
                    Select Case strBuf_Denku
                        ' Within each family the last digit keeps the kind of slip (sale, return,
                        ' discount, rebate) and the middle digit follows GENKAKE_FL: 2 for Cash, 3
                        ' for Mae, 1 for any other flag. Example: "521" with a flag that is
                        ' neither Cash nor Mae becomes "511".
                        Case "510", "520", "530"
                            '伝区「売上」(現金「現金売上」、掛・前受掛のいずれか)
                            '現在表示中の伝票が現金、掛、前受の場合、現在のフラグの状態を優先する
                            Select Case m_Target.GENKAKE_FL
                                Case FKDef.genmGenKakeFl.Cash
                                    '現在表示中のフラグが現金の場合
                                    strBuf_Denku = "520"
                                Case FKDef.genmGenKakeFl.Mae
                                    '現在表示中のフラグが前受の場合
                                    strBuf_Denku = "530"
                                Case Else
                                    '現在表示中のフラグが上記以外の場合
                                    strBuf_Denku = "510"
                            End Select

                        Case "511", "521", "531"
                            '伝区「売上返品」(現金「現金売上返品」、掛・前受掛のいずれか)
                            '現在表示中の伝票が現金、掛、前受の場合、現在のフラグの状態を優先する
                            Select Case m_Target.GENKAKE_FL
                                Case FKDef.genmGenKakeFl.Cash
                                    '現在表示中のフラグが現金の場合
                                    strBuf_Denku = "521"
                                Case FKDef.genmGenKakeFl.Mae
                                    '現在表示中のフラグが前受の場合
                                    strBuf_Denku = "531"
                                Case Else
                                    '現在表示中のフラグが上記以外の場合
                                    strBuf_Denku = "511"
                            End Select

                        Case "512", "522", "532"
                            '伝区「売上値引」(現金「現金売上値引」、掛・前受掛のいずれか)
                            '現在表示中の伝票が現金、掛、前受の場合、現在のフラグの状態を優先する
                            Select Case m_Target.GENKAKE_FL
                                Case FKDef.genmGenKakeFl.Cash
                                    '現在表示中のフラグが現金の場合
                                    strBuf_Denku = "522"
                                Case FKDef.genmGenKakeFl.Mae
                                    '現在表示中のフラグが前受の場合
                                    strBuf_Denku = "532"
                                Case Else
                                    '現在表示中のフラグが上記以外の場合
                                    strBuf_Denku = "512"
                            End Select

                        Case "513", "523", "533"
                            '伝区「売上割戻し」(現金「現金売上割戻し」、掛・前受掛のいずれか)
                            '現在表示中の伝票が現金、掛、前受の場合、現在のフラグの状態を優先する
                            Select Case m_Target.GENKAKE_FL
                                Case FKDef.genmGenKakeFl.Cash
                                    '現在表示中のフラグが現金の場合
                                    strBuf_Denku = "523"
                                Case FKDef.genmGenKakeFl.Mae
                                    '現在表示中のフラグが前受の場合
                                    strBuf_Denku = "533"
                                Case Else
                                    '現在表示中のフラグが上記以外の場合
                                    strBuf_Denku = "513"
                            End Select

                        ' Codes 590 and 591 keep their value but still go through the lookup and
                        ' write-back below, so their abbreviation is refreshed as well.
                        Case "590", "591"
                            'その他売上については伝区コードを変更しない

                        Case Else
                            'その他の伝区が設定されている場合はシステムエラー
                            PO_ErrMsg = "システムエラーです。" & vbCrLf &
                                        "表示中の伝票の明細に予期しない伝区「" & strBuf_Denku & "」が設定されています。"
                            ' Jumping to LABEL_EXIT skips intRet = 0, so the method returns -255.
                            ' Records already rewritten keep their new codes.
                            GoTo LABEL_EXIT
                    End Select

                    '----------------------------------------------------
                    '伝区コード・伝区略の再設定
                    '----------------------------------------------------
                    '該当するレコードのインデックスを取得
                    j = FK07.FK07_GetDenkuIdx(m_DenkuUri, strBuf_Denku)
                    '該当するデータがない場合はシステムエラー
                    If (j = -1) Then
                        ' A -1 index from FK07_GetDenkuIdx means m_DenkuUri has no entry for the
                        ' target code, so the abbreviation cannot be filled.
                        PO_ErrMsg = "システムエラーです。" & vbCrLf &
                                    "伝区マスタに伝区コード＝" & strBuf_Denku & "のレコードがありません。"
                        GoTo LABEL_EXIT
                    End If

                    '伝区コード設定
                    SpdComm.SetCellValue_String(Me.spd1_Main, i + .Fld(fldId.DENKU_CD).Dan,
                                                .Fld(fldId.DENKU_CD).Retu, strBuf_Denku, False)
                    '伝区略設定
                    SpdComm.SetCellValue_String(Me.spd1_Main, i + .Fld(fldId.DENKU_RM).Dan,
                                                .Fld(fldId.DENKU_RM).Retu, m_DenkuUri(j).DENKU_RM, False)
                Next
            End With
            ' Success is reported only after every record has been rewritten.
            intRet = 0

' The label sits at the end of the Try block, so reaching it by GoTo leaves through End Try to the
' Return.
LABEL_EXIT:
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        End Try

        ' This function shows no message itself. The caller must display PO_ErrMsg when the result
        ' is nonzero.
        Return intRet
    End Function

    ''' <summary>
    ''' 表示中の伝票の合計項目を再表示
    ''' </summary>
    ''' <param name="PI_FirstRow">オーバーフローした行のインデックス</param>
    ''' <returns>0=正常終了、<>0=異常終了</returns>
    ''' <remarks></remarks>
    Private Function RefreshTotal(Optional ByVal PI_FirstRow As Integer = -1) As Integer
        'ローカル変数定義
        Dim intRet As Integer = -255                '戻り値
        ' When filled, this message is shown in Finally. The -100 overflow path sets its own text
        ' there.
        Dim strErrMsg As String = ""                'フォーム用エラーメッセージ
        Dim intMaxRow As Integer                    '最終行インデックス
        Dim i As Integer                            '行カウンタ
        Dim intRowCnt As Integer                    '行カウンタ
        Dim curGenka As Decimal                     '原価額
        Dim curKin As Decimal                       '金額
        Dim intZeiRit As Integer                    '消費税率
        Dim curZeiOff As Decimal                    '消費税Off対象額
        Dim curLineZei As Decimal                   '行消費税額
        Dim strKazeiUriCd As String                 '課税売上区分コード
        Dim strKazeiUriRm As String                 '課税売上区分略称
        Dim curGaikaKin As Decimal                  '外貨金額
        ' Starts True before the range check and is cleared only when both totals are within
        ' limits.
        Dim blnHasError As Boolean                  '障害発生フラグ

        ' Both accumulators are reset at the top of each call, so the totals are rebuilt from the
        ' grid rather than adjusted.
        Try
            '変数初期化
            Call m_BdTotal.Initialize()
            g_TotalByZeirit.Clear()

            ' The same row-add exclusion and DanSuu stepping as in SpdReNumber apply, so the
            ' totals and the row numbers cover the same records.
            intMaxRow = Me.spd1_Main.RowCount - 1

            If (m_GamenKyoka.RowAdd = True) Then
                '行追加モードにて表示している場合、合計行に対して各種処理を行わない
                intMaxRow -= m_SpdInfo.DanSuu
            End If
            'ループ開始
            With m_SpdInfo
                For i = 0 To intMaxRow - .DanSuu + 1 Step .DanSuu
                    '**クリア行の場合
                    If (SpdComm.GetCellValue_Boolean(Me.spd1_Main,
                                                     i + .Fld(fldId.DelChk).Dan,
                                                     .Fld(fldId.DelChk).Retu) = True) Then
                        '何も処理を行わない
                        '**通常行の場合
                    Else
                        '原価額    'KIN_ARARI_SETTING 2020/05/14
                        curGenka = SpdComm.GetCellValue_Decimal(Me.spd1_Main,
                                                                i + .Fld(fldId.GENKA).Dan,
                                                                .Fld(fldId.GENKA).Retu)
                        '金額
                        curKin = SpdComm.GetCellValue_Decimal(Me.spd1_Main,
                                                              i + .Fld(fldId.KIN).Dan,
                                                              .Fld(fldId.KIN).Retu)
                        '消費税率
                        intZeiRit = SpdComm.GetCellValue_Integer(Me.spd1_Main,
                                                                 i + .Fld(fldId.ZEIRIT).Dan,
                                                                 .Fld(fldId.ZEIRIT).Retu)
                        '消費税Off対象額(消費税額の基となる額)
                        curZeiOff = SpdComm.GetCellValue_Decimal(Me.spd1_Main,
                                                                 i + .Fld(fldId.ZEIOFF).Dan,
                                                                 .Fld(fldId.ZEIOFF).Retu)
                        '行消費税額
                        curLineZei = SpdComm.GetCellValue_Decimal(Me.spd1_Main,
                                                                  i + .Fld(fldId.ZEI).Dan,
                                                                  .Fld(fldId.ZEI).Retu)
                        '外貨金額
                        curGaikaKin = SpdComm.GetCellValue_Decimal(Me.spd1_Main,
                                                                   i + .Fld(fldId.GAI_KIN).Dan,
                                                                   .Fld(fldId.GAI_KIN).Retu)

                        '課税売上区分コード
                        strKazeiUriCd = SpdComm.GetCellValue_String(Me.spd1_Main,
                                                                    i + .Fld(fldId.KAZEI_CD).Dan,
                                                                    .Fld(fldId.KAZEI_CD).Retu)
                        '課税売上区分略称
                        strKazeiUriRm = SpdComm.GetCellValue_String(Me.spd1_Main,
                                                                    i + .Fld(fldId.KAZEI_RM).Dan,
                                                                    .Fld(fldId.KAZEI_RM).Retu)

                        '金額等を合計額へ加算
                        With m_BdTotal
                            ' LineCnt counts only undeleted records, not grid rows.
                            .LineCnt += 1
                            .GENKA = .GENKA + curGenka    'KIN_ARARI_SETTING 2020/05/14
                            .KIN = .KIN + curKin
                            .ZEIOFF = .ZEIOFF + curZeiOff
                            .ZEI = .ZEI + curLineZei
                            .GAI_KIN = .GAI_KIN + curGaikaKin
                        End With

                        '消費税率ごとの表示を行うため
                        '消費税率ごとの課税単位で金額を合計する
                        Call AddToTotalByZeirit(strKazeiUriCd, strKazeiUriRm, intZeiRit, curKin, curZeiOff, curLineZei)
                    End If
                Next
            End With

            '消費税率ごとの消費税額を再計算する
            Call CalcDenpyoZei()

            '金額合計をラベルに表示
            With m_BdTotal
                '金額計
                Call SetNumericLabelText(Me.lblInpKinSum, .KIN)
                '外貨金額計
                Call SetNumericLabelText(Me.TotalForeignLabel, .GAI_KIN)

                '消費税額計
                With Me.txtZeiSum
                    ' The displayed tax total is the sum of the per-group IKKATUZEI values that
                    ' CalcDenpyoZei computed just before this, not m_BdTotal.ZEI. It therefore
                    ' includes each group's rounding difference.
                    .Value = 0D
                    ' With no undeleted records the list is empty, and the tax total stays 0.
                    For intRowCnt = 0 To g_TotalByZeirit.Count - 1
                        .Value += g_TotalByZeirit(intRowCnt).IKKATUZEI
                    Next
                    '再計算を行った後なので、Modifiedフラグを落とす
                    .Modified = False
                End With

                '消費税額計は内訳欄だけの編集を許可する
                Me.txtZeiSum.ReadOnly = True

                '合計金額
                Select Case m_Target.TAX_PROC_FL
                    ' For the two outside-tax modes, the grand total adds the same per-group tax
                    ' sum shown in txtZeiSum. Every other mode shows KIN alone.
                    Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                        '外税の場合は消費税の合計を加える
                        Dim curZeiGokei As Decimal = 0
                        For intRowCnt = 0 To g_TotalByZeirit.Count - 1
                            curZeiGokei += g_TotalByZeirit(intRowCnt).IKKATUZEI
                        Next
                        Call SetNumericLabelText(Me.TotalAmountLabel, .KIN + curZeiGokei)

                    Case Else
                        ' KIN is used as the grand total without adding tax.
                        Call SetNumericLabelText(Me.TotalAmountLabel, .KIN)
                End Select

                '粗利額計
                Call SetNumericLabelText(Me.lblArariGak, .ZEIOFF - .GENKA)    'KIN_ARARI_SETTING 2020/05/14

                '粗利率を計算
                Dim intArariRit As Integer = 0
                ' A zero ZEIOFF would divide by zero, so the margin rate is left at 0 in that
                ' case.
                If (.ZEIOFF <> 0) Then
                    ' The margin rate is (ZEIOFF - GENKA) * 100 / ZEIOFF, rounded to a whole
                    ' percent. Example: ZEIOFF=1000 and GENKA=750 give 25. The margin amount on
                    ' the label above uses the same tax-excluded base.
                    intArariRit = CInt(COM07_RoundDecimal(((.ZEIOFF - .GENKA) * 100) / .ZEIOFF, 0, Com07_RoundKbn.UpDown, False))    'KIN_ARARI_SETTING 2020/05/14
                End If
                '粗利率計
                Call SetNumericLabelText(Me.lblArariRitu, intArariRit)
            End With

            '変数初期化
            blnHasError = True

            With m_BdTotal
                ' Only GENKA and KIN are range-checked, against ±99,999,999,999. The labels have
                ' already been written by this point, so out-of-range totals are displayed before
                ' the overflow handling in Finally runs.
                If -99999999999D <= .GENKA AndAlso .GENKA <= 99999999999D _
                    AndAlso -99999999999D <= .KIN AndAlso .KIN <= 99999999999D Then
                    'オーバーフローなし
                    blnHasError = False
                End If
            End With

            'エラーの有無によって戻り値設定
            If (blnHasError = True) Then
                ' -100 is the overflow code that Finally recognises.
                intRet = -100
            Else
                intRet = 0
            End If

        Catch ex As OverflowException
            'オーバーフロー
            intRet = -100

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        Finally
            ' On overflow, when the caller passed the first grid row of the edited record, that
            ' record's amounts are zeroed and the totals rebuilt. The inner call has no row
            ' argument, so it cannot recurse again. This call still returns -100, and its message
            ' is shown after the inner rebuild has finished.
            If intRet = -100 Then
                strErrMsg = "入力した数値が大きすぎます。"
                If PI_FirstRow > -1 Then
                    'オーバーフローした行の値クリア
                    Call ZeroClearWhenOverFlow(PI_FirstRow)
                    '表示中の伝票の合計項目を再表示
                    Call Me.RefreshTotal()
                End If
            End If

            'ユーザーへのメッセージ出力
            If (strErrMsg <> "") Then
                ' Other exceptions leave intRet at -255 and only show the message, without
                ' clearing any cells.
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        ' 0 means the totals are within range. -100 means overflow, even if a rebuild followed.
        ' -255 means an unexpected error.
        Return intRet
    End Function


    ''' <summary>
    ''' 消費税率ごとの課税単位にて金額を合計する
    ''' </summary>
    ''' <param name="PI_KazeiUriCd">課税売上区分コード</param>
    ''' <param name="PI_KazeiUriRm">課税売上区分略称</param>
    ''' <param name="PI_Zeirit">消費税率</param>
    ''' <param name="PI_Kin">処理対象行の金額</param>
    ''' <param name="PI_Zeioff">処理対象行の消費税Off対象額</param>
    ''' <param name="PI_LineZei">処理対象行の行消費税額</param>
    ''' <remarks>処理対象行の金額、行消費税額を該当する消費税率の合計へ加算</remarks>
    Private Sub AddToTotalByZeirit(ByVal PI_KazeiUriCd As String,
                            ByVal PI_KazeiUriRm As String,
                            ByVal PI_Zeirit As Integer,
                            ByVal PI_Kin As Decimal,
                            ByVal PI_Zeioff As Decimal,
                            ByVal PI_LineZei As Decimal)
        'ローカル変数定義
        Dim strErrMsg As String = ""                'フォーム用エラーメッセージ
        ' Stays -1 when no existing group matches.
        Dim i As Integer                            '消費税率ごとの課税単位を加算する行のインデックス
        Dim intRowCnt As Integer                    '行カウンタ
        Dim rtyp_Buf As typTotalByZeirit            '消費税率ごとの合計加算用バッファ

        Try
            i = -1
            ' With an empty list the search is skipped and a new group is always created.
            If (g_TotalByZeirit.Count > 0) Then
                '同じ消費税率であり、同じ課税売上区分が格納されている行を探す
                For intRowCnt = 0 To g_TotalByZeirit.Count - 1
                    If (g_TotalByZeirit(intRowCnt).ZEIRIT = PI_Zeirit _
                        AndAlso g_TotalByZeirit(intRowCnt).KAZEI_CD = PI_KazeiUriCd) Then
                        i = intRowCnt
                        Exit For
                    End If
                Next
            End If

            '金額、消費税額を加算
            '消費税率ごとの消費税額を加算(内部での端数はそのまま)
            rtyp_Buf = New typTotalByZeirit   '明示的にnewする(#0000014)
            ' A new group starts from the line's own amounts. IKKATUZEI and HasuuZei are left to
            ' CalcDenpyoZei.
            If (i = -1) Then
                rtyp_Buf.Initialize()   '値初期化
                rtyp_Buf.ZEIRIT = PI_Zeirit
                rtyp_Buf.KAZEI_CD = PI_KazeiUriCd
                rtyp_Buf.KAZEI_RM = PI_KazeiUriRm
                rtyp_Buf.KIN = PI_Kin
                rtyp_Buf.ZEIOFF = PI_Zeioff
                rtyp_Buf.ZEI = PI_LineZei
                g_TotalByZeirit.Add(rtyp_Buf)
            Else
                ' Amounts are summed without rounding. Each group is rounded once, in
                ' CalcDenpyoZei, and the updated entry is written back to the same index.
                rtyp_Buf = g_TotalByZeirit.Item(i)
                rtyp_Buf.KIN += PI_Kin
                rtyp_Buf.ZEIOFF += PI_Zeioff
                rtyp_Buf.ZEI += PI_LineZei
                g_TotalByZeirit.Item(i) = rtyp_Buf
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        Finally
            'ユーザーへのメッセージ出力
            If (strErrMsg <> "") Then
                ' Errors are reported and swallowed, so RefreshTotal carries on with that line
                ' missing from the groups.
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 表示中の伝票の消費税を更新します
    ''' </summary>
    ''' <param name="blnHasuuOnly">True=端数調整のみを行う(行単位の消費税で税技算を行うとき)</param>
    ''' <remarks></remarks>
    Private Sub CalcDenpyoZei(Optional ByVal blnHasuuOnly As Boolean = False)
        'ローカル変数定義
        Dim strErrMsg As String = ""                'フォーム用エラーメッセージ
        Dim curZeiKin As Decimal = 0D               '消費税額
        Dim curRowZei As Decimal = 0D               '行消費税額(伝票消費税額)の合計
        Dim curNigeHasuu As Decimal = 0D            '端数
        Dim intRowCnt As Integer                    '行カウンタ
        Dim rtypSoto As typTotalByZeirit            '税抜き額計算用ワーク

        Try

            ' An empty list leaves nothing to compute, and the tax total stays 0.
            If (g_TotalByZeirit.Count > 0) Then
                '消費税率ごとの消費税額を算出する
                For intRowCnt = 0 To g_TotalByZeirit.Count - 1
                    '税抜き額計算用ワーク初期化
                    rtypSoto = New typTotalByZeirit   '明示的にnewする(#0000014)

                    '税抜き額を取得
                    rtypSoto = g_TotalByZeirit.Item(intRowCnt)

                    ' RefreshTotal calls this with the default False, so tax is recomputed from
                    ' each group's totals. With True, the previous IKKATUZEI is reused and only
                    ' re-rounded. In both cases the result is rounded to whole units by the
                    ' customer master's TAX_HSU_FL, stored in IKKATUZEI, and HasuuZei becomes that
                    ' value minus the group's summed line tax.
                    If (blnHasuuOnly = False) Then
                        '再計算を行うモードが外部から渡された場合

                        '端数処理
                        Select Case m_Target.TAX_PROC_FL
                            Case FKDef.genmTaxProcFl.DenUti
                                '一括消費税伝票(内税)
                                '内税を再計算
                                'キーオンブレイク時の消費税と合計時の消費税が同じになるよう取引先マスタにて設定された
                                '端数計算方法に従って計算を行う
                                curZeiKin = (rtypSoto.KIN * rtypSoto.ZEIRIT) / (100D + rtypSoto.ZEIRIT)
                            Case FKDef.genmTaxProcFl.DenMeisaiSoto
                                '一括消費税明細(外税)
                                'キーオンブレイク時の消費税と合計時の消費税が同じになるよう行計算時の消費税を使用
                                curZeiKin = rtypSoto.ZEI
                            ' For other modes the tax is computed on the group total as KIN * r /
                            ' 100. Example: KIN=1005 at r=10 gives 100.5, which rounds per
                            ' TAX_HSU_FL to 100 or 101. If the line taxes summed to 99, HasuuZei
                            ' is then 1 or 2.
                            Case Else
                                '一括消費税伝票(外税)
                                curZeiKin = (rtypSoto.KIN * rtypSoto.ZEIRIT) / 100D
                        End Select
                    Else
                        '消費税額の端数調整を行うモードが外部から渡された場合
                        'キーオンブレイク時の消費税を使用する
                        curZeiKin = rtypSoto.IKKATUZEI
                    End If

                    '行消費税を取得(キーオンブレイク時の消費税額)
                    curRowZei = rtypSoto.ZEI
                    '取引先マスタの端数処理区分に従って端数処理
                    curZeiKin = COM07_RoundDecimal(curZeiKin, 0, m_Toksk.TAX_HSU_FL, False)

                    '行消費税と集約して計算した消費税の差を端数として求める
                    curNigeHasuu = curZeiKin - curRowZei

                    '取得した行と同一キーの行に集約消費税額を設定する
                    rtypSoto.IKKATUZEI = curZeiKin
                    '端数処理による発生金額もここで算出する
                    rtypSoto.HasuuZei = curNigeHasuu
                    '控えた消費税率ごとの額を伝票配列へ戻す
                    g_TotalByZeirit.Item(intRowCnt) = rtypSoto
                Next
            End If

        Catch ex As Exception
            ' A failure part-way leaves earlier groups updated and later ones unchanged, and
            ' RefreshTotal still sums whatever is there.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        Finally
            'ユーザーへのメッセージ出力
            If (strErrMsg <> "") Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' オーバーフローの発生した行の数値項目を0クリアする
    ''' </summary>
    ''' <param name="PI_FirstRow">オーバーフローした行</param>
    ''' <remarks></remarks>
    Private Sub ZeroClearWhenOverFlow(ByVal PI_FirstRow As Integer)
        '##########################################################################################################
        'オーバーフローの発生した行の数値項目を0クリアする
        '##########################################################################################################
        With m_SpdInfo
            '入数・ケース数を使用する場合
            If (gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari) Then
                ' Pack size and case count exist only when that feature is enabled, so they are
                ' cleared only then.
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(fldId.IRI_SUR).Dan,
                                             .Fld(fldId.IRI_SUR).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(fldId.CASE_SUR).Dan,
                                             .Fld(fldId.CASE_SUR).Retu, 0, False)
            End If
            ' PI_FirstRow must be the first grid row of the record, because each field's Dan
            ' offset is added to it. Quantity, prices, cost and both amounts are set to 0 so the
            ' following RefreshTotal sums a zero record.
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan,
                                         .Fld(fldId.SUR).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan,
                                         .Fld(fldId.GENTANKA).Retu, 0, False)
            '**原価額    'KIN_ARARI_SETTING 2020/05/14
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan,
                                         .Fld(fldId.GENKA).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan,
                                         .Fld(fldId.TANKA).Retu, 0, False)
            '**金額
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(fldId.KIN).Dan,
                                         .Fld(fldId.KIN).Retu, 0, False)
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(fldId.GAI_TANKA).Dan,
                                         .Fld(fldId.GAI_TANKA).Retu, 0, False)
            '**外貨金額
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(fldId.GAI_KIN).Dan,
                                         .Fld(fldId.GAI_KIN).Retu, 0, False)
        End With
    End Sub

    ''' <summary>
    ''' 数量の自動計算
    ''' </summary>
    ''' <param name="PI_IriSur">入数</param>
    ''' <param name="PI_CaseSur">ケース数</param>
    ''' <param name="PO_Sur">算出数量</param>
    ''' <remarks></remarks>
    Private Sub AutoCalc_Sur(ByVal PI_IriSur As Decimal,
                             ByVal PI_CaseSur As Decimal,
                             ByRef PO_Sur As Decimal)
        'ローカル変数定義
        Dim strErrMsg As String = ""        'フォーム用エラーメッセージ
        ' Set by either the range check or an OverflowException, and both paths lead to the same
        ' reset and message in Finally.
        Dim blnHasError As Boolean = False  '障害発生フラグ
        Dim curBufSur As Decimal = 0D       '一時格納用

        ' Quantity is pack size times case count, rounded to gKetaSUR_SYOSU_CALC decimals. It must
        ' lie within ±9,999,999. Example: 24 × 500 = 12,000 passes, while 1,000 × 10,000 =
        ' 10,000,000 fails.
        Try

            'バラの数量を再計算する
            curBufSur = COM07_RoundDecimal(PI_IriSur * PI_CaseSur, gKetaSUR_SYOSU_CALC, Com07_RoundKbn.UpDown, False)

            'バラの計算結果がオーバーフローしていないかチェック
            If _
                -9999999 <= curBufSur _
                AndAlso _
                curBufSur <= 9999999 _
            Then
                '問題なし
            Else
                'オーバーフロー
                blnHasError = True
            End If

        Catch ex As OverflowException
            ' A Decimal overflow in the multiplication is treated the same as an out-of-range
            ' result.
            blnHasError = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        Finally
            '障害が発生している場合、0クリア、エラーメッセージ設定
            If (blnHasError = True) Then
                ' On overflow the quantity is forced to 0 before the message is shown.
                curBufSur = 0
                strErrMsg = "数量の自動計算でオーバーフローしました。" & vbCrLf &
                            "入数、ケース数を再入力して下さい。"
            End If

            'ユーザーへのメッセージ出力
            If (strErrMsg <> "") Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        ' The out value is set after Try, so the caller always receives either the computed
        ' quantity or 0.
        PO_Sur = curBufSur
    End Sub
#End Region

End Class
