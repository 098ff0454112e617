' Runs the product profit-and-loss search for this form and shows the result in the Spread
' control. The search button handler validates input, clears the grid and opens a progress form.
' It then calls GetSonekiItiranData, which stores the conditions in m_Joken, rebuilds the work
' tables and fills the shared _dataSet. A display routine chosen by m_Joken.Reyout and DisplayMode
' draws the rows, and SubChangeMode switches the function keys to the displaying state. The
' progress form m_frmSyori is shared across these steps and is closed on both the success and
' error paths.
Option Explicit On

Imports MiteRio.MDL_LZ21_Main
Imports MiteRio.ProductProfitSql

Partial Public Class ProductProfitLossForm
    Inherits FRM_COM01_001


#Region "共通定数/変数"
    '表示スタイル

#End Region

#Region "画面独自定数/変数"

#End Region

#Region "内部メソッド"

#Region "データ取得関数"
    ''' <summary>
    ''' Returns 0 on success and -255 on any failure or cancel. Any message left in strRec is shown
    ''' in Finally, so callers only need to test for a negative result.
    ''' </summary>
    Private Function GetSonekiItiranData() As Integer

        Dim strRec As String = ""
        Dim intRtn As Integer
        Dim rtn As Integer = -255

        Dim strKikanFrZen As String

        Try

            '前月の末日を取得
            Dim dateTmp As Date
            ' The start-of-period text is turned into a Date and stepped back one day, so
            ' KikanFrZen holds the day before the period starts.
            dateTmp = Com06_ToDate(Com06_99toDD(txtKikanFr.Text), DATESTR_TYPE.YMD)
            dateTmp = DateAdd(DateInterval.Day, -1, dateTmp)
            ' The invariant culture keeps the yyyy/MM/dd text in the Gregorian calendar whatever the
            ' user's regional settings are. For example, a period starting on the 1st of a month
            ' gives the last day of the previous month.
            strKikanFrZen = dateTmp.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            '抽出条件 格納
            m_Joken.VoucherKind = AggregationCombo.SelectedIndex
            ' The banner number is the aggregation index plus one. For example, SelectedIndex 0
            ' gives 1 and SelectedIndex 3 gives 4.
            m_Joken.ProductBannerNo = m_Joken.VoucherKind + 1
            m_Joken.KikanFrZen = strKikanFrZen
            m_Joken.KikanFr = Trim(txtKikanFr.Text)
            m_Joken.KikanTo = Trim(txtKikanTo.Text)
            m_Joken.ProductCodeFrom = Trim(txtHinCdFr.Text)
            m_Joken.ProductCodeTo = Trim(txtHinCdTo.Text)
            m_Joken.DisplayMode = DisplayCombo.SelectedIndex
            ' The DisplayMode.Choku display maps to ZaiChoku.Choku, and every other display mode
            ' maps to ZaiChoku.StockOnlyMode.
            If (m_Joken.DisplayMode = DisplayMode.Choku) Then
                m_Joken.ZaiChokuFl = ZaiChoku.Choku
            Else
                m_Joken.ZaiChokuFl = ZaiChoku.StockOnlyMode
            End If

            ' m_Joken is filled before this call and before the GetData_* calls. None of these
            ' calls takes the conditions as arguments, so any of them that reads m_Joken sees this
            ' run's values. A nonzero result stops here with rtn still -255.
            intRtn = RebuildWorkTables(strRec)
            If intRtn <> 0 Then
                Exit Try
            End If

            'プログレスバー初期化
            m_frmSyori.SetBarValue(1, 0, 0)

            '既存データセットの破棄
            If Not _dataSet Is Nothing Then
                ' The previous search's DataSet is disposed before a fresh one replaces it, so the
                ' GetData_* routines always fill an empty set.
                Call _dataSet.Dispose()
                _dataSet = Nothing
            End If

            _dataSet = New DataSet()

            'データ取得
            Select Case m_Joken.VoucherKind
                ' Select Case takes the first matching branch. If ReportKind.Product's value also
                ' lies in 0 To 5, the product branch still wins. An index outside both cases skips
                ' retrieval, and intRtn keeps RebuildWorkTables' 0.
                Case ReportKind.Product

                    ' DisplayMode.TowLine selects the two-line query variant. Any other display
                    ' mode uses the single-line query.
                    If (m_Joken.DisplayMode = DisplayMode.TowLine) Then
                        intRtn = GetData_Hin_2(_dataSet, strRec)
                    Else
                        intRtn = GetData_Hin(_dataSet, strRec)
                    End If


                Case 0 To 5

                    If (m_Joken.DisplayMode = DisplayMode.TowLine) Then
                        intRtn = GetData_Bnr_2(_dataSet, strRec)
                    Else
                        intRtn = GetData_Bnr(_dataSet, strRec)
                    End If

            End Select

            ' Only a negative result counts as failure, so a zero or positive return continues.
            If intRtn < 0 Then
                Exit Try
            End If

            'プログレスバー加算
            Call m_frmSyori.CountUp(1)
            ' DoEvents lets the progress form process a pending Cancel click before CancelClicked
            ' is read just below.
            Application.DoEvents()

            'キャンセルチェック
            If m_frmSyori.CancelClicked = True Then
                strRec = "処理を中止しました。"
                Exit Try
            End If

            ' Reached only when every step succeeded and no cancel was seen.
            rtn = 0

        Catch ex As Exception

            ' GetFrame(0) is the frame of this method at the point the trace is built. The message
            ' therefore names this form class and this method rather than the method that threw.
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            strRec = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod.ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name


        Finally

            If strRec <> "" Then
                ' The no-matching-data message is shown with an information icon. All other
                ' messages, including errors and cancel, use the exclamation icon.
                If strRec = "該当するデータはありませんでした" Then
                    Call MessageBox.Show(strRec, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    Call MessageBox.Show(strRec, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If

        End Try

        Return rtn

    End Function


#End Region

#Region "画面モード切替"
    ''' <summary>
    ''' Sets the function-key states and panel visibility for the given mode, then stores the mode
    ''' in m_mode. An unrecognised value produces a message that is shown in Finally.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim strProcName As String
        strProcName = ""


        Try

            Select Case PI_Mode

                '=============================================================================
                '　初期時の場合
                '=============================================================================
                Case MyMode.InitErr
                    ' InitErr and Init disable the same keys, F5 through F11. They differ only in
                    ' that InitErr hides pnl1, while Init shows it and moves focus to the
                    ' aggregation combo.
                    pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)


                    '=============================================================================
                    '　初期時の場合
                    '=============================================================================
                Case MyMode.Init
                    pnl1.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = AggregationCombo

                    '=============================================================================
                    '　表示中の場合
                    '=============================================================================
                Case MyMode.Hyoji
                    ' In the displaying state only F10 and F11 are enabled. pnl1 visibility is
                    ' left as it was.
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                    '=============================================================================
                    '　その他
                    '=============================================================================
                Case Else
                    strProcName = "入力パラメータが不正です。" + vbCrLf + _
                                    "PI_Mode = " + CStr(PI_Mode) + _
                                    "  SubChangeModeプロシージャ"

            End Select

            ' m_mode is set after the Select, so it is not reached when an exception is thrown
            ' inside the Select.
            m_mode = PI_Mode

        Catch ex As Exception

            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            strProcName = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod.ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name

        Finally
            If strProcName <> "" Then
                Call MessageBox.Show(strProcName, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "簡易拠点更新処理関数"
    ''' <summary>
    ''' 自身の起動PGのハンドルを取得する
    ''' </summary>
    ''' <param name="PI_PgId">PG_ID</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>実行結果</returns>
    ''' <remarks></remarks>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 when a matching row exists, 15 when the query finds none (Com01Err.Inv), and
        ' -255 on a blank ID, a read failure or an exception. Any error text is both returned
        ' through PO_ErrMsg and shown in a message box.
        Dim rtn As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds As DataSet = Nothing
        Dim cnt As Integer = -255
        Try
            PO_ErrMsg = ""
            ' PI_PgId is passed ByVal, so trimming it here does not change the caller's variable.
            PI_PgId = Trim(PI_PgId)

            PO_ErrMsg = ""

            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            strSQL = ""
            strSQL = strSQL & "SELECT HWND FROM C14_ACTIVE_PG "
            strSQL = strSQL & " WHERE"
            strSQL = strSQL & "   HWND <> 0 AND "
            ' Each value has its single quotes doubled so it can sit inside a quoted SQL literal.
            ' The row must match program ID, terminal and company code, and must have a nonzero
            ' HWND.
            strSQL = strSQL & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL = strSQL & "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSQL = strSQL & "   KAISYA_CD = '" & Replace(CompanyCode, "'", "''") & "' "
            ds = New DataSet
            rtn = gcnnMain.ExecuteAdapter(strSQL, ds, "")
            ' Negative results from ExecuteAdapter are treated as read errors. Com01Err.Inv is
            ' checked afterwards as the separate no-rows case.
            If rtn < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If
            If rtn = Com01Def.Com01Err.Inv Then
                '対象データがない場合
                cnt = 15
                Exit Try
            End If
            cnt = 0

        Catch ex As Exception
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod.ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name
        Finally
            If PO_ErrMsg <> "" Then
                Call MessageBox.Show(PO_ErrMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return cnt

    End Function

#End Region

    '-------------------------------------------------------------------------------
    '　Spreadの初期設定(全体設定)
    '-------------------------------------------------------------------------------
    Private Function SetSpdDefine() As Integer

        ' strRec is passed into each AddNamedStyle call, so any message left there is shown in
        ' Finally when that call returns nonzero.
        Dim strRec As String = ""
        Dim rtn As Integer = -255

        Try

            With spdMain
                .TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Top

                SpdComm.SetFocusIndicator(spdMain)

                '初期項目設定(入力可項目の背景色を白にする)
                '20090219 オリジナルのInputMapに変更
                SpdComm.ChangeInputmap(spdMain)

                ' Sheets 0 and 1 are the two fixed sheets and get identical base settings. Any
                ' sheets added later are not touched here.
                .Sheets(0).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                .Sheets(1).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                '画面をActiveな状態にする
                .Sheets(0).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
                .Sheets(1).OperationMode = FarPoint.Win.Spread.OperationMode.Normal

                '行ヘッダの非表示
                .Sheets(0).RowHeader.Visible = False
                .Sheets(1).RowHeader.Visible = False

                '名前付きスタイルを追加
                If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strRec, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Try
                If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, strRec, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then Exit Try
                ' Both cell styles accept -9,999,999 to 9,999,999, and their decimal places come
                ' from gKetaSUR_SYOSU_DISP and gKetaJUR_SYOSU_DISP.
                If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, strRec, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then Exit Try
                If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999, 9999999, True, strRec, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then Exit Try
                ' The amount style shows no decimals and the ratio style shows one. Both allow up
                ' to fourteen digits either side of zero.
                If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_CURRENCY, 0, -99999999999999, 99999999999999, True, strRec, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then Exit Try
                If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_RITU, 1, -99999999999999, 99999999999999, True, strRec, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then Exit Try

            End With

            ' Reached only if every named style was added. The first nonzero result exits with
            ' -255.
            rtn = 0

        Catch ex As Exception

            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            strRec = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod.ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name

        Finally

            If strRec <> "" Then
                Call MessageBox.Show(strRec, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return rtn

    End Function
#End Region

#Region "イベント"
    Private Sub btnSyosai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyosai.Click


        Dim strRec As String
        strRec = ""

        Dim frmSyousai As FRM_LZ21_002
        frmSyousai = Nothing

        Try

            '詳細条件入力画面を表示
            frmSyousai = New FRM_LZ21_002()

            ' Any result other than OK, including closing the dialog, ends without searching.
            If frmSyousai.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Try
            End If

            ' The search handler is called directly with Nothing arguments. It reads neither
            ' sender nor e, so it runs exactly as if the button had been clicked.
            Call btnSearch_Click(Nothing, Nothing)


        Catch ex As Exception

            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            strRec = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod.ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name
            ' The form is re-enabled here because the search may have disabled it before the
            ' exception.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

        Finally

            If strRec <> "" Then
                Call MessageBox.Show(strRec, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' The dialog is disposed in Finally, so it is released on OK, on cancel and on error.
            If Not frmSyousai Is Nothing Then
                Call frmSyousai.Dispose()
                frmSyousai = Nothing
            End If

        End Try
    End Sub


    ''' <summary>
    ''' The form stays disabled with a wait cursor for the whole search. Finally always restores it,
    ''' whichever step exits.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click

        Dim strRec As String
        strRec = ""

        Dim intRtn As Integer


        Try

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'チェック処理
            intRtn = FncErrCheck()
            If intRtn < 0 Then
                Exit Try
            End If

            ' The grid is hidden while its rows are cleared and rebuilt, and it is shown again
            ' only after the display routine finishes.
            spdMain.Visible = False
            spdMain.Sheets(0).RowCount = 0
            spdMain.Sheets(1).RowCount = 0

            ' Each pass removes index 2, so all sheets beyond the two fixed ones go. For example,
            ' with 5 sheets the loop runs for i = 2, 3, 4 and leaves 2.
            For i As Integer = 2 To spdMain.Sheets.Count - 1
                Call spdMain.Sheets.RemoveAt(2)
            Next

            'プログレスバー初期化
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ表示中"})
            Call m_frmSyori.SetBarValue(1, 0, 0)

            'データの取得
            intRtn = GetSonekiItiranData()
            If intRtn < 0 Then
                Exit Try
            End If

            ' Both totals are reset before each display, so figures from an earlier search do not
            ' carry over.
            Call _summaryTotals.Initialize()
            Call _groupTotals.Initialize()

            If (m_Joken.Reyout = Reyout.Keiri) Then
                If m_Joken.DisplayMode = DisplayMode.TowLine Then
                    '計理に表示
                    intRtn = ShowDataKeiri_2Line()
                Else
                    '計理に表示
                    intRtn = ShowDataKeiri()
                End If
                If intRtn < 0 Then
                    Exit Try
                End If
            Else
                If m_Joken.DisplayMode = DisplayMode.TowLine Then
                    '営業に表示
                    intRtn = ShowDataEigyo_2Line()
                Else

                    '営業に表示
                    intRtn = ShowDataEigyo()
                End If
                If intRtn < 0 Then
                    Exit Try
                End If


            End If
            ' More than two sheets means the display routine added its own sheets. The first sheet
            ' is activated, scrolled to the top-left via cell (0,1), and then the active cell is
            ' moved to (0,0).
            If spdMain.Sheets.Count > 2 Then
                spdMain.ActiveSheet = spdMain.Sheets(0)
                spdMain.ActiveSheet.SetActiveCell(0, 1)
                spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                spdMain.ActiveSheet.SetActiveCell(0, 0)
                spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
            Else
                ' With only the fixed sheets, the Keiri layout uses sheet 0 and the other layout
                ' uses sheet 1.
                If m_Joken.Reyout = Reyout.Keiri Then
                    spdMain.Sheets(0).Visible = True
                    spdMain.ActiveSheetIndex = 0
                Else
                    spdMain.Sheets(1).Visible = True
                    spdMain.ActiveSheetIndex = 1
                End If
            End If

            spdMain.Visible = True
            Call FK01_FncToTopGamen(Me.Handle, strRec)

            ' The progress form is closed and cleared on success, so the check in Finally then
            ' finds it Nothing and skips the second close.
            Call m_frmSyori.Close()
            m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '画面を表示中状態に
            Call SubChangeMode(MyMode.Hyoji)


        Catch ex As Exception

            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            strRec = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod.ReflectedType.ToString + vbCrLf + stFrame.GetMethod.Name

        Finally

            ' On the error path the progress form is still open and is closed here. Any exception
            ' from closing it is discarded so that the form is still re-enabled and the message is
            ' still shown.
            Try
                If Not m_frmSyori Is Nothing Then
                    Call FK01_FncToTopGamen(Me.Handle, "")
                    Call m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strRec <> "" Then
                Call MessageBox.Show(strRec, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region

End Class
