' Loads the detail lines of one source slip into a selection grid for copying, and keeps the
' slip-number search boxes mutually exclusive. The three SetHyojiData_From* functions each fetch
' one slip by m_Target.DATA_NO through a data class, filter its lines and append one
' gtypFK28CopyBd per kept line to m_DataToSpread, tagging each line with a class from
' ReturnDenkuType. When SearchWorker completes, its handler either copies m_DataToSpread into
' spd1_Main, ticks every row, labels the partner from m_Target and enables the action buttons, or
' empties the grid and reports an error. m_DataToSpread and m_sBgErrMsg link the two sides: the
' functions fill the list and pass m_sBgErrMsg to GetOneDenpyo, and the handler reads both. A
' result of -255 means failure on both sides.
Partial Public Class FRM_FK28_MEISAICOPY
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------
    '   メンバー定数宣言
    '------------------------------------------------------------------------------

#Region " スレッド処理 "

    ''' <summary>
    ''' Runs when SearchWorker finishes. It rebuilds the grid from m_DataToSpread, and every exit
    ''' path goes through the Finally block. That block re-enables the form, sets focus and shows
    ''' any collected message, so the screen is never left disabled.
    ''' </summary>
    Private Sub bgwKnsk_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles SearchWorker.RunWorkerCompleted
        ' A non-empty sMsg is the only trigger for the message box at the end. It is set on
        ' failure, when no lines can be copied, or from a caught exception.
        Dim sMsg As String = ""                       '表示エラーメッセージ
        ' Despite its name, this flag turns True only when the Try body runs to its end. If it
        ' stays False, the Finally block empties the grid and disables Copy.
        Dim bExcept As Boolean = False
        Try
            '============================================================
            '   共通処理
            '============================================================
            '----------------------------------------
            '   正常終了？
            '----------------------------------------
            If CInt(e.Result) = -255 Then
                '----------------------------------------
                '   異常終了時
                '----------------------------------------
                If m_sBgErrMsg <> "" Then
                    ' The background error text takes priority over the generic message below, so
                    ' a specific reason reaches the user whenever one was stored.
                    sMsg = m_sBgErrMsg
                Else
                    sMsg = "バックグラウンド処理でエラーが発生しました。"
                End If

                ' Exit Try skips the grid fill and leaves bExcept False, so Finally clears any
                ' stale rows instead of leaving them from an earlier search.
                Exit Try
            End If

            '=================================================================================================
            '   処理別処理
            '=================================================================================================
            '明細データセット
            spd1_Main.RowCount = m_DataToSpread.Count
            ' Row index n of the grid matches index n of m_DataToSpread. Setting RowCount first
            ' means each Cells(lngCnt, …) target already exists when the loop writes to it.
            For lngCnt As Integer = 0 To m_DataToSpread.Count - 1

                'スプレッドにデータ設定
                '   非表示セル
                spd1_Main.Cells(lngCnt, 0).Value = m_DataToSpread(lngCnt).LINE_NO
                ' Columns 0 and 1 are hidden but still carry LINE_NO and the class name. This lets
                ' later code identify the source line of each grid row.
                spd1_Main.Cells(lngCnt, 1).Text = m_DataToSpread(lngCnt).DENKU_RM

                '   表示セル
                spd1_Main.Cells(lngCnt, 2).Text = m_DataToSpread(lngCnt).HIN_CD
                ' Text columns (2 to 4 and 10) use Text, while the numeric columns 5 to 9 use
                ' Value. The numbers therefore keep their type instead of being stored as strings.
                spd1_Main.Cells(lngCnt, 3).Text = m_DataToSpread(lngCnt).HIN_NM1
                spd1_Main.Cells(lngCnt, 4).Text = m_DataToSpread(lngCnt).KIKAKU
                spd1_Main.Cells(lngCnt, 5).Value = m_DataToSpread(lngCnt).SUR
                spd1_Main.Cells(lngCnt, 6).Value = m_DataToSpread(lngCnt).TANKA
                spd1_Main.Cells(lngCnt, 7).Value = m_DataToSpread(lngCnt).KIN
                spd1_Main.Cells(lngCnt, 8).Value = m_DataToSpread(lngCnt).GAI_TANKA
                spd1_Main.Cells(lngCnt, 9).Value = m_DataToSpread(lngCnt).GAI_KIN
                spd1_Main.Cells(lngCnt, 10).Text = m_DataToSpread(lngCnt).BIKOU

            Next

            'スプレッドコントロール初期設定
            If spd1_Main.RowCount > 0 Then
                '全チェックボックスの値を設定（ON）
                SelectRowsAllOrNone(True)

                ' Only the Htu and Sir slip types are labelled 仕入先 (supplier). All other slip
                ' types, including any added to the enum later, fall through to 得意先 (customer).
                Select Case m_Target.DenpyoType
                    Case MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Htu, MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Sir
                        lblTorisk_Title.Text = "仕入先"
                    Case Else
                        lblTorisk_Title.Text = "得意先"
                End Select
                ' The partner label and name are shown only when at least one row loaded. With an
                ' empty result they keep whatever visibility they already had.
                lblTorisk_Title.Visible = True

                lblToriskNm.Text = m_Target.TORISK_NM1
                lblToriskNm.Visible = True
            Else
                ' An empty result is not treated as an exception. bExcept still becomes True, so
                ' the grid stays at zero rows and only this notice is shown.
                sMsg = "指定伝票にはコピーできる明細がありません。"
            End If

            ' The three buttons depend only on whether the grid has rows. For example, 0 rows
            ' disables All, None and Copy, and 3 rows enables all three.
            btnAll.Enabled = spd1_Main.RowCount > 0
            btnNone.Enabled = spd1_Main.RowCount > 0
            btnCopy.Enabled = spd1_Main.RowCount > 0

            ' This is reached only when no exception occurred and the -255 path was not taken, and
            ' it marks the grid contents as valid.
            bExcept = True
        Catch ex As Exception
            ' GetFrame(0) is the frame of this handler, so the message reads: exception text, a
            ' blank line, the declaring type, then the method name.
            With New StackTrace().GetFrame(0)
                sMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & .GetMethod().ReflectedType.ToString & ControlChars.NewLine & .GetMethod().Name
            End With
        Finally
            ' Exceptions while clearing the grid are swallowed, so the re-enable, focus and
            ' message steps below still run.
            Try
                ' This covers both the -255 path and a caught exception. In either case no
                ' partially filled grid is left behind, and Copy cannot run on it.
                If Not bExcept Then
                    spd1_Main.RowCount = 0
                    btnCopy.Enabled = False
                End If
            Catch ex As Exception
            End Try

            ' The form is enabled and shown on every outcome, before focus is set, because focus
            ' cannot move into a disabled form.
            Me.Enabled = True
            Me.Show()
            Try
                ' With rows, focus goes to the detail grid so the user can review the ticked
                ' lines. Without rows, it returns to the search panel.
                If spd1_Main.RowCount > 0 Then
                    DetailSpread.Focus()
                Else
                    ' Moves forward from pnlJoken to the next tab-stop control, including nested
                    ' controls and wrapping around. Any failure here, such as ActiveControl being
                    ' Nothing, is silently caught.
                    SelectNextControl(pnlJoken, True, True, True, True)
                    ActiveControl.Focus()
                End If
            Catch ex As Exception
            End Try

            ' The message is shown last, after the form is visible and focused, so the dialog
            ' appears over the restored screen.
            If sMsg <> "" Then
                MessageBox.Show(sMsg,
                                C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region " 検索条件イベント "

#Region "伝票番号変更時"

    ''' <summary>
    ''' 見積伝票番号変更時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtMitNo_TextChanged(sender As Object, e As EventArgs) Handles txtMitNo.TextChanged
        ' The five slip-number boxes are mutually exclusive. Once this box holds non-blank text,
        ' the other four become read-only, and clearing it frees them. Text made only of spaces
        ' counts as blank after Trim. For example, typing "123" locks OrderNoBox, txtUriNo,
        ' txtHtuNo and txtSirNo, and deleting it unlocks them.
        If Trim(txtMitNo.Text) = "" Then
            OrderNoBox.ReadOnly = False
            txtUriNo.ReadOnly = False
            txtHtuNo.ReadOnly = False
            txtSirNo.ReadOnly = False
        Else
            OrderNoBox.ReadOnly = True
            txtUriNo.ReadOnly = True
            txtHtuNo.ReadOnly = True
            txtSirNo.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' 受注伝票番号変更時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtJyuNo_TextChanged(sender As Object, e As EventArgs) Handles OrderNoBox.TextChanged
        ' Same rule with OrderNoBox as the active box. This handler never changes OrderNoBox's own
        ' ReadOnly.
        If Trim(OrderNoBox.Text) = "" Then
            txtMitNo.ReadOnly = False
            txtUriNo.ReadOnly = False
            txtHtuNo.ReadOnly = False
            txtSirNo.ReadOnly = False
        Else
            txtMitNo.ReadOnly = True
            txtUriNo.ReadOnly = True
            txtHtuNo.ReadOnly = True
            txtSirNo.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' 売上伝票番号変更時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtUriNo_TextChanged(sender As Object, e As EventArgs) Handles txtUriNo.TextChanged
        ' Same rule with txtUriNo as the active box. The other four are locked while it has any
        ' non-blank text.
        If Trim(txtUriNo.Text) = "" Then
            txtMitNo.ReadOnly = False
            OrderNoBox.ReadOnly = False
            txtHtuNo.ReadOnly = False
            txtSirNo.ReadOnly = False
        Else
            txtMitNo.ReadOnly = True
            OrderNoBox.ReadOnly = True
            txtHtuNo.ReadOnly = True
            txtSirNo.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' 発注伝票番号変更時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtHtuNo_TextChanged(sender As Object, e As EventArgs) Handles txtHtuNo.TextChanged
        ' Same rule with txtHtuNo as the active box. Clearing it releases the estimate, order,
        ' sales and purchase boxes.
        If Trim(txtHtuNo.Text) = "" Then
            txtMitNo.ReadOnly = False
            OrderNoBox.ReadOnly = False
            txtUriNo.ReadOnly = False
            txtSirNo.ReadOnly = False
        Else
            txtMitNo.ReadOnly = True
            OrderNoBox.ReadOnly = True
            txtUriNo.ReadOnly = True
            txtSirNo.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' 仕入伝票番号変更時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtSirNo_TextChanged(sender As Object, e As EventArgs) Handles txtSirNo.TextChanged
        ' Same rule with txtSirNo as the active box. Because each box only locks the others, a box
        ' that is already filled stays editable, and the user can clear it to choose a different
        ' slip type.
        If Trim(txtSirNo.Text) = "" Then
            txtMitNo.ReadOnly = False
            OrderNoBox.ReadOnly = False
            txtUriNo.ReadOnly = False
            txtHtuNo.ReadOnly = False
        Else
            txtMitNo.ReadOnly = True
            OrderNoBox.ReadOnly = True
            txtUriNo.ReadOnly = True
            txtHtuNo.ReadOnly = True
        End If
    End Sub


#End Region

#End Region

    '------------------------------------------------------------------------------
    '   メソッド
    '------------------------------------------------------------------------------
    '    Function :  伝区CDより伝区種別区分を返す。
    '     Inputs  :  PI_DenkuCd
    '     Return  :  genmFK28DenkuType
    '------------------------------------------------------------------------------
    Private Function ReturnDenkuType(ByVal PI_DenkuCd As String) As MDL_FK28_MEISAICOPY.genmFK28DenkuType

        ' Main is assigned through the function name first, so any code not listed below,
        ' including an empty string, returns Main. Case Else relies on this.
        ReturnDenkuType = genmFK28DenkuType.Main
        Select Case PI_DenkuCd
            ' Codes are matched as exact strings. For example, "422" returns Nebiki, "423" returns
            ' Keihi, "090" returns Tekiyou, and "CA1" or "511" returns Main.
            Case "C12", "412", "422", "432", "512", "522", "532", "012", "022", "032", "112", "122", "132"
                '値引
                Return genmFK28DenkuType.Nebiki
            Case "C13", "413", "423", "433", "513", "523", "533", "013", "023", "033", "113", "123", "133"
                '経費
                Return genmFK28DenkuType.Keihi
            ' Only two codes map to KeihiMiharai. Their siblings with the same last digit in other
            ' ranges, such as "414", are not listed and return Main.
            Case "014", "114"
                '経費未払
                Return genmFK28DenkuType.KeihiMiharai
            Case "C90", "490", "590", "090", "190"
                '摘要
                Return genmFK28DenkuType.Tekiyou
            Case "C91", "491", "591", "091", "191"
                'メモ
                Return genmFK28DenkuType.Memo
            Case Else

        End Select

    End Function

    '------------------------------------------------------------------------------
    '    Function :  画面項目 表示値設定(見積)
    '                （ロード時）
    '     Inputs  :  ERR_MSG（返り値） "" : OK、それ以外 : エラーメッセージ
    '     Outputs :  なし
    '     Return  :  0 : 正常終了、-255 : 例外エラー
    '------------------------------------------------------------------------------
    Private Function SetHyojiData_FromMit(ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless the loop finishes. An early Exit Function or an exception
        ' therefore both report failure with the same -255 value the completion handler treats as
        ' an error.
        SetHyojiData_FromMit = -255

        ' The header object holds the slip and its Bd line collection. GetOneDenpyo fills it after
        ' Initialize has reset it.
        Dim clsSet As New CLS_D01_Mit.gtypMitHd
        Dim lngCnt As Integer

        Try
            '---------------------------------------------------------
            '   変数初期化
            '---------------------------------------------------------
            PO_ErrMsg = ""
            ' PO_ErrMsg is cleared before anything can fail, so a caller sees "" unless the Catch
            ' below writes a message.
            clsSet.Initialize()


            '-----------------------------------------------------------
            '   データ取得
            '-----------------------------------------------------------
            If _mitClass.GetOneDenpyo(m_Target.DATA_NO, clsSet, m_sBgErrMsg, False) <> 0 Then
                ' On a nonzero result from GetOneDenpyo this returns -255 without setting
                ' PO_ErrMsg. Any error detail must come through m_sBgErrMsg, which was passed to
                ' the call and is shown by the completion handler.
                Exit Function
            End If


            '---------------------------------------------------------
            '   明細データ取得
            '---------------------------------------------------------
            For lngCnt = 0 To clsSet.Bd.Count - 1

                '消費税行まで取得（消費税行よりあとは対象外）
                If clsSet.Bd(lngCnt).LINE_NO < FK01.gunyTAX_LAST_LINE_NO Then
                    '2018/11/19 以下の伝票はコピー対象外
                    If clsSet.Bd(lngCnt).DENKU_CD = "CA1" _
                        OrElse clsSet.Bd(lngCnt).DENKU_CD = "CA2" _
                        OrElse clsSet.Bd(lngCnt).DENKU_CD = "CA3" _
                        OrElse clsSet.Bd(lngCnt).DENKU_CD = "CA4" Then

                    Else
                        ' Only lines numbered below FK01.gunyTAX_LAST_LINE_NO are kept,
                        ' and the tax line itself is excluded. Class codes CA1 to CA4 are also
                        ' skipped for estimates.
                        Dim typBd As New gtypFK28CopyBd
                        ' Each kept line becomes a new gtypFK28CopyBd, so later changes to the
                        ' grid rows do not write back into clsSet.
                        With typBd
                            .Initialize()

                            ' The line class comes from DENKU_CD alone, using ReturnDenkuType's
                            ' table. Codes outside it are classed as Main.
                            .DenkuType = ReturnDenkuType(clsSet.Bd(lngCnt).DENKU_CD)

                            ' The remaining fields are copied one by one from the source line.
                            ' Warehouse, product-type, tax and cost fields are carried along even
                            ' though the grid displays only some of them.
                            .HIN_CD = clsSet.Bd(lngCnt).HIN_CD                              '品名CD（数量 = 0. 金額 = 0でSET）
                            .HIN_NM1 = clsSet.Bd(lngCnt).HIN_NM1                            '品名CD名
                            .KIKAKU = clsSet.Bd(lngCnt).KIKAKU                              '規格
                            .SOUKO_CD = clsSet.Bd(lngCnt).SOUKO_CD                          '倉庫CD
                            .SOUKO_RM = clsSet.Bd(lngCnt).SOUKO_RM                          '倉庫名
                            .Sou_JIGYOU_CD = clsSet.Bd(lngCnt).Sou_JIGYOU_CD                '倉庫事業所CD
                            .HIN_SYU_CD = clsSet.Bd(lngCnt).HIN_SYU_CD                      '品種CD
                            .KAZEI_CD = clsSet.Bd(lngCnt).KAZEI_CD                          '課税CD
                            .SUR = clsSet.Bd(lngCnt).SUR                                    '数量（NO_INPUT_DATA）
                            .IRI_SUR = clsSet.Bd(lngCnt).IRI_SUR                            '入数
                            .CASE_SUR = clsSet.Bd(lngCnt).CASE_SUR                          'ケース数
                            .TANI_NM = clsSet.Bd(lngCnt).TANI_NM                            '単位
                            .JUR = clsSet.Bd(lngCnt).JUR                                    '重量
                            .TANKA = clsSet.Bd(lngCnt).TANKA                                '単価（NO_INPUT_DATA）
                            .KIN = clsSet.Bd(lngCnt).KIN                                    '金額（NO_INPUT_DATA）
                            .GENTANKA = clsSet.Bd(lngCnt).GENTANKA                          '原単価
                            .GENKA = clsSet.Bd(lngCnt).GENKA                                '原価
                            .GAI_TANKA = clsSet.Bd(lngCnt).GAI_TANKA                        '外貨単価（NO_INPUT_DATA）
                            .GAI_KIN = clsSet.Bd(lngCnt).GAI_KIN                            '外貨金額（NO_INPUT_DATA）
                            .BIKOU = clsSet.Bd(lngCnt).BIKOU                                '備考
                            .LINE_NO = clsSet.Bd(lngCnt).LINE_NO                            'LINE_NO
                            .DENKU_RM = clsSet.Bd(lngCnt).DENKU_RM                          '伝区名

                            ' Lines are appended in source order. This method never clears
                            ' m_DataToSpread, so any entries already in the list stay ahead of the
                            ' new ones.
                            m_DataToSpread.Add(typBd)

                        End With
                    End If
                End If

            Next

            ' Success is signalled only after every line has been examined. A line that throws
            ' leaves the result at -255, even if earlier lines were already added.
            SetHyojiData_FromMit = 0

        Catch ex As Exception

            ' The error text has the same layout as in the completion handler, but the method name
            ' here is SetHyojiData_FromMit.
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & .GetMethod().ReflectedType.ToString & ControlChars.NewLine & .GetMethod().Name
            End With

        End Try

    End Function

    '------------------------------------------------------------------------------
    '    Function :  画面項目 表示値設定(受注)
    '                （ロード時）
    '     Inputs  :  ERR_MSG（返り値） "" : OK、それ以外 : エラーメッセージ
    '     Outputs :  なし
    '     Return  :  0 : 正常終了、-255 : 例外エラー
    '------------------------------------------------------------------------------
    Private Function SetHyojiData_FromJyu(ByRef PO_ErrMsg As String) As Integer

        ' Same contract as the estimate loader: -255 unless the loop completes, with 0 set only at
        ' the end.
        SetHyojiData_FromJyu = -255

        Dim clsSet As New CLS_D06_Jyu.gtypJyuHd
        Dim lngCnt As Integer

        Try
            '---------------------------------------------------------
            '   変数初期化
            '---------------------------------------------------------
            PO_ErrMsg = ""
            clsSet.Initialize()


            '-----------------------------------------------------------
            '   データ取得
            '-----------------------------------------------------------
            If _jyuClass.GetOneDenpyo(m_Target.DATA_NO, clsSet, m_sBgErrMsg, False) <> 0 Then
                ' A failed fetch returns -255 and leaves PO_ErrMsg empty. The detail, if any,
                ' travels through m_sBgErrMsg.
                Exit Function
            End If


            '---------------------------------------------------------
            '   明細データ取得
            '---------------------------------------------------------
            For lngCnt = 0 To clsSet.Bd.Count - 1

                '消費税行まで取得（消費税行よりあとは対象外）
                If clsSet.Bd(lngCnt).LINE_NO < FK01.gunyTAX_LAST_LINE_NO Then

                    ' Each surviving line becomes a fresh gtypFK28CopyBd with the same field
                    ' mapping the other two loaders use.
                    Dim typBd As New gtypFK28CopyBd
                    With typBd
                        .Initialize()

                        .DenkuType = ReturnDenkuType(clsSet.Bd(lngCnt).DENKU_CD)

                        .HIN_CD = clsSet.Bd(lngCnt).HIN_CD                              '品名CD（数量 = 0. 金額 = 0でSET）
                        .HIN_NM1 = clsSet.Bd(lngCnt).HIN_NM1                            '品名CD名
                        .KIKAKU = clsSet.Bd(lngCnt).KIKAKU                              '規格
                        .SOUKO_CD = clsSet.Bd(lngCnt).SOUKO_CD                          '倉庫CD
                        .SOUKO_RM = clsSet.Bd(lngCnt).SOUKO_RM                          '倉庫名
                        .Sou_JIGYOU_CD = clsSet.Bd(lngCnt).Sou_JIGYOU_CD                '倉庫事業所CD
                        .HIN_SYU_CD = clsSet.Bd(lngCnt).HIN_SYU_CD                      '品種CD
                        .KAZEI_CD = clsSet.Bd(lngCnt).KAZEI_CD                          '課税CD
                        .SUR = clsSet.Bd(lngCnt).SUR                                    '数量（NO_INPUT_DATA）
                        .IRI_SUR = clsSet.Bd(lngCnt).IRI_SUR                            '入数
                        .CASE_SUR = clsSet.Bd(lngCnt).CASE_SUR                          'ケース数
                        .TANI_NM = clsSet.Bd(lngCnt).TANI_NM                            '単位
                        .JUR = clsSet.Bd(lngCnt).JUR                                    '重量
                        .TANKA = clsSet.Bd(lngCnt).TANKA                                '単価（NO_INPUT_DATA）
                        .KIN = clsSet.Bd(lngCnt).KIN                                    '金額（NO_INPUT_DATA）
                        .GENTANKA = clsSet.Bd(lngCnt).GENTANKA                          '原単価
                        .GENKA = clsSet.Bd(lngCnt).GENKA                                '原価
                        .GAI_TANKA = clsSet.Bd(lngCnt).GAI_TANKA                        '外貨単価（NO_INPUT_DATA）
                        .GAI_KIN = clsSet.Bd(lngCnt).GAI_KIN                            '外貨金額（NO_INPUT_DATA）
                        .BIKOU = clsSet.Bd(lngCnt).BIKOU                                '備考
                        .LINE_NO = clsSet.Bd(lngCnt).LINE_NO                            'LINE_NO
                        .DENKU_RM = clsSet.Bd(lngCnt).DENKU_RM                          '伝区名

                        ' Appended after any existing entries. The completion handler shows rows
                        ' in this order.
                        m_DataToSpread.Add(typBd)

                    End With
                End If

            Next


            ' Reached only after the whole Bd collection has been walked without an exception.
            SetHyojiData_FromJyu = 0

        Catch ex As Exception

            With New StackTrace().GetFrame(0)
                ' The reported method name is SetHyojiData_FromJyu, which tells the loaders apart
                ' in the message box.
                PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & .GetMethod().ReflectedType.ToString & ControlChars.NewLine & .GetMethod().Name
            End With

        End Try

    End Function

    '------------------------------------------------------------------------------
    '    Function :  画面項目 表示値設定(売上)
    '                （ロード時）
    '     Inputs  :  ERR_MSG（返り値） "" : OK、それ以外 : エラーメッセージ
    '     Outputs :  なし
    '     Return  :  0 : 正常終了、-255 : 例外エラー
    '------------------------------------------------------------------------------
    Private Function SetHyojiData_FromUri(ByRef PO_ErrMsg As String) As Integer

        ' Same contract as the other loaders. The fetch here goes through m_clsUri instead of an
        ' underscore-prefixed field.
        SetHyojiData_FromUri = -255

        Dim clsSet As New CLS_D11_Uri.gtypUriHd
        Dim lngCnt As Integer

        Try
            '---------------------------------------------------------
            '   変数初期化
            '---------------------------------------------------------
            PO_ErrMsg = ""
            clsSet.Initialize()


            '-----------------------------------------------------------
            '   データ取得
            '-----------------------------------------------------------
            If m_clsUri.GetOneDenpyo(m_Target.DATA_NO, clsSet, m_sBgErrMsg, False) <> 0 Then
                ' On a nonzero fetch result the function exits with -255, and PO_ErrMsg is still
                ' "".
                Exit Function
            End If


            '---------------------------------------------------------
            '   明細データ取得
            '---------------------------------------------------------
            For lngCnt = 0 To clsSet.Bd.Count - 1

                '消費税行まで取得（消費税行よりあとは対象外）
                If clsSet.Bd(lngCnt).LINE_NO < FK01.gunyTAX_LAST_LINE_NO Then

                    '2018/11/13 消費税外税対応
                    If clsSet.Bd(lngCnt).DENKU_CD = "511" _
                        OrElse clsSet.Bd(lngCnt).DENKU_CD = "521" _
                        OrElse clsSet.Bd(lngCnt).DENKU_CD = "531" Then

                    Else
                        ' Lines reaching here have a number below the tax line and a code other
                        ' than "511", "521" or "531". For example, a line with code "512" passes
                        ' and ReturnDenkuType classes it as Nebiki.
                        Dim typBd As New gtypFK28CopyBd
                        With typBd
                            .Initialize()

                            .DenkuType = ReturnDenkuType(clsSet.Bd(lngCnt).DENKU_CD)

                            .HIN_CD = clsSet.Bd(lngCnt).HIN_CD                              '品名CD（数量 = 0. 金額 = 0でSET）
                            .HIN_NM1 = clsSet.Bd(lngCnt).HIN_NM1                            '品名CD名
                            .KIKAKU = clsSet.Bd(lngCnt).KIKAKU                              '規格
                            .SOUKO_CD = clsSet.Bd(lngCnt).SOUKO_CD                          '倉庫CD
                            .SOUKO_RM = clsSet.Bd(lngCnt).SOUKO_RM                          '倉庫名
                            .Sou_JIGYOU_CD = clsSet.Bd(lngCnt).Sou_JIGYOU_CD                '倉庫事業所CD
                            .HIN_SYU_CD = clsSet.Bd(lngCnt).HIN_SYU_CD                      '品種CD
                            .KAZEI_CD = clsSet.Bd(lngCnt).KAZEI_CD                          '課税CD
                            .SUR = clsSet.Bd(lngCnt).SUR                                    '数量（NO_INPUT_DATA）
                            .IRI_SUR = clsSet.Bd(lngCnt).IRI_SUR                            '入数
                            .CASE_SUR = clsSet.Bd(lngCnt).CASE_SUR                          'ケース数
                            .TANI_NM = clsSet.Bd(lngCnt).TANI_NM                            '単位
                            .JUR = clsSet.Bd(lngCnt).JUR                                    '重量
                            .TANKA = clsSet.Bd(lngCnt).TANKA                                '単価（NO_INPUT_DATA）
                            .KIN = clsSet.Bd(lngCnt).KIN                                    '金額（NO_INPUT_DATA）
                            .GENTANKA = clsSet.Bd(lngCnt).GENTANKA                          '原単価
                            .GENKA = clsSet.Bd(lngCnt).GENKA                                '原価
                            .GAI_TANKA = clsSet.Bd(lngCnt).GAI_TANKA                        '外貨単価（NO_INPUT_DATA）
                            .GAI_KIN = clsSet.Bd(lngCnt).GAI_KIN                            '外貨金額（NO_INPUT_DATA）
                            .BIKOU = clsSet.Bd(lngCnt).BIKOU                                '備考
                            .LINE_NO = clsSet.Bd(lngCnt).LINE_NO                            'LINE_NO
                            .DENKU_RM = clsSet.Bd(lngCnt).DENKU_RM                          '伝区名

                            ' Kept sales lines are appended in source order, with the same field
                            ' layout as the other loaders.
                            m_DataToSpread.Add(typBd)

                        End With
                    End If
                End If

            Next

            ' 0 is returned only when every line has been either copied or skipped without an
            ' exception.
            SetHyojiData_FromUri = 0

        Catch ex As Exception

            With New StackTrace().GetFrame(0)
                ' The message ends with SetHyojiData_FromUri as the method name, following the
                ' same layout as the other handlers.
                PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & .GetMethod().ReflectedType.ToString & ControlChars.NewLine & .GetMethod().Name
            End With

        End Try

    End Function

End Class
