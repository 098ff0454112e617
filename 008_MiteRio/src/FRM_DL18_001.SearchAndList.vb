' Builds the invoice issue list: btnSearch_Click reads the filter controls, logs them, validates
' them with FncErrCheck, then calls ReadData and ShowData in turn. ReadData copies the conditions
' into m_Joken and gusrFK26_Joken and calls FK26_GetData_Seqsk, whose result table gdtFK26_Seqsk
' ShowData copies row by row into spdBody. The progress dialog m_frmSyori is shared by these three
' methods: the search creates it, the helpers advance it and poll its cancel flag, and the search
' closes it. SubChangeMode sets the function keys for each screen mode, and F6 opens a preview of
' the first selected row. Each routine catches its own exceptions and shows one message box titled
' 請求書 from its Finally block.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class FRM_DL18_001
    Inherits FRM_COM01_001

    '========================================================================================
    '　変数
    '========================================================================================

#Region "変数定義"
    '画面モード
#End Region

#Region "End region"


    '========================================================================================
    '　全角Ctrl
    '========================================================================================

#Region "全角コントロール宣言"
#End Region

#End Region

    '========================================================================================
    '　プロシージャ
    '========================================================================================
    ''' <summary>
    ''' 発行先一覧登録する
    ''' </summary>

    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click
        ' Error text is collected here and shown once by the Finally block, only when it is
        ' non-empty.
        Dim strMSG As String = ""
        Dim frmSyosai As FRM_DL18_002 = Nothing

        Try
            ' ShowDialog blocks until the detail dialog closes. Only an OK result reruns the
            ' search, so the list reflects what was changed in the dialog.
            frmSyosai = New FRM_DL18_002()
            Dim result As DialogResult = frmSyosai.ShowDialog(Me)
            If result = Windows.Forms.DialogResult.OK Then
                btnSearch_Click(Nothing, Nothing)
            Else
                Exit Sub
            End If


        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method that builds it. The message therefore
            ' names this class and this handler.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf &
                 sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                 sf.GetMethod().Name
            '画面の操作を可能に戻す
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' on every path.
            If frmSyosai IsNot Nothing Then
                frmSyosai.Dispose()
                frmSyosai = Nothing
            End If

        End Try
    End Sub

    '****************************************************************************************
    '機能：検索ボタンを押された時の処理
    'IN ：なし
    'OUT：なし
    '****************************************************************************************
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
        ' Holds both the zero-result notice and any error text; the Finally block shows whichever
        ' was set.
        Dim strMSG As String = ""

        Try

            '画面の操作を不可にする
            Me.Enabled = False
            ' Every Exit Sub below still runs Finally, which re-enables the form and resets the
            ' cursor.
            Me.Cursor = Cursors.WaitCursor

            '作業利用可能なファンクションをクリア
            SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)

            '発行される請求書をクリア
            Panel2.Visible = False


            '▽パラメータ出力
            Dim strPrm As String
            ' Select Case True takes the first checked radio button. If neither Already nor All is
            ' checked, the log text is 未発行; for example, checking rdoHakkoAll logs 全て.
            Select Case True
                Case rdoHakkoAlready.Checked : strPrm = "発行済"
                Case rdoHakkoAll.Checked : strPrm = "全て"
                Case Else : strPrm = "未発行"
            End Select

            ' Logging happens before validation, so searches that FncErrCheck rejects are logged
            ' too.
            FK01.FK01_WriteOpeLog("検索", "発行区分: " & strPrm _
                                          & ", 締切日: " & txtSimeDate.Text _
                                          & ", 請求先コード: " & txtSeqskCdFr.Text _
                                          & ", 事業所コード: " & cboJigyou.Text)

            ' FncErrCheck has already shown its own message, so the handler just exits.
            If FncErrCheck() < 0 Then Exit Sub

            '印刷一覧非表示
            spdBody.Visible = False

            '処理中メッセージダイアログ生成
            If m_frmSyori Is Nothing Then
                ' Created only when none exists, with two stages. ReadData advances stage 0 and
                ' ShowData advances stage 1.
                m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ表示中"})
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            'データ取得関数呼び出し
            If ReadData() < 0 Then Exit Sub

            '▽データが取得できなかった場合処理終了
            If gdtFK26_Seqsk.Rows.Count < 1 Then
                ' With no rows, this notice is shown by Finally, and focus goes back to the
                ' checked issue-status button so the condition can be changed.
                strMSG = "集計結果は０件でした。"
                Select Case True
                    Case rdoHakkoAlready.Checked
                        Me.ActiveControl = rdoHakkoAlready
                    Case rdoHakkoAll.Checked
                        Me.ActiveControl = rdoHakkoAll
                    Case Else
                        Me.ActiveControl = rdoHakkoYet
                End Select
                Exit Sub
            End If

            '▽処理対象データがある場合のみ表示
            If gdtFK26_Seqsk.Rows.Count <> 0 Then

                '処理中メッセージダイアログ生成
                If m_frmSyori IsNot Nothing Then
                    ' Re-sized with the row count before ShowData calls CountUp(1) once per row.
                    m_frmSyori.SetBarValue(gdtFK26_Seqsk.Rows.Count, 0, 0)
                End If

                'データを表示
                If ShowData() < 0 Then Exit Sub

                '一覧表示
                spdBody.Visible = True
                ' Making column 1 active and showing it at top-left scrolls the list to its
                ' origin. Column 0 is then made active with Nearest, which needs no further
                ' scroll.
                spdBody.ActiveSheet.SetActiveCell(0, 1)
                spdBody.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                spdBody.ActiveSheet.SetActiveCell(0, 0)
                spdBody.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
            End If

            '処理中メッセージダイアログ破棄
            If m_frmSyori IsNot Nothing Then
                Call FK01.FK01_FncToTopGamen(Me.Handle, strMSG)
                ' Set to Nothing after closing so the Finally block does not close the dialog a
                ' second time.
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            '---------------------------------------
            ' 画面表示後の処理
            '---------------------------------------
            If rdoHakkoYet.Checked Then
                ' For the unissued filter every row is selected. Otherwise only the first row is
                ' selected, 11 columns wide starting at column 0.
                Call btnAllChoose_Click(Nothing, Nothing)
            Else
                spdBody.ActiveSheet.AddSelection(0, 0, 1, 11)
            End If

            '画面の操作を可能に戻す
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '作業利用可能なファンクションを有効に変更
            Call SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                     sf.GetMethod().Name

        Finally
            ' Errors while closing the dialog are swallowed, so the form is still re-enabled and
            ' the message still shown.
            Try
                '処理中メッセージダイアログ破棄
                If m_frmSyori IsNot Nothing Then
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            '画面の操作を可能に戻す
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            'メッセージを表示します。
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '****************************************************************************************
    '機能：入力チェック関数
    'IN ：なし
    'OUT：-1 エラー
    '   　0 正常終了
    '****************************************************************************************
    Private Function FncErrCheck() As Integer
        Dim strMsg As String = ""
        ' Starts at -255, so any path that does not reach the Else branch returns failure.
        Dim intRtn As Integer = -255

        Try
            '▼締切日
            If txtSimeDate.Text.Trim() = "" Then
                strMsg = "締切日を入力してください"
                txtSimeDate.Focus()

                '▼発行日
            ElseIf m_Joken.injiHakkoYmd AndAlso txtHakkoYmd.Text.Trim() = "" Then
                strMsg = "発行日を入力してください"
                txtHakkoYmd.Focus()

                '▼出力チェック
            ElseIf chkInsatuOn_Sei.Checked = False And chkInsatuOn_Hikae.Checked = False Then
                strMsg = "出力チェックは正、控のどちらか1つは必ずチェックをONにしてください"
                chkInsatuOn_Sei.Focus()

            Else
                'エラーがない場合、正常終了を返す
                intRtn = 0
                ' Exit Try skips the message block, but Finally still runs; strMsg is empty there,
                ' so nothing is shown.
                Exit Try
            End If

            '共通メッセージを表示します。
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(strMsg, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Cleared so the Finally block does not show the same message again.
            strMsg = "" '2重メッセージ防止

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                 sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                 sf.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' データ取得
    ''' </summary>
    ''' <returns></returns>
    Private Function ReadData() As Integer
        Dim strMSG As String = ""
        Dim intRtn As Integer = -255

        Try
            With m_Joken
                '締切日
                .SimeYmd = txtSimeDate.Text.Replace("/", "")

                '抽出条件「終了得意先出力しない」
                .onlyPreSime = chkOnlyPreSimeToksk.Checked

                '抽出条件（発行区分）
                Select Case True
                    Case rdoHakkoAll.Checked '全て
                        .HakkoKbn = enmFk26HakkoKbn.All                     '発行区分
                    Case rdoHakkoYet.Checked '未発行
                        .HakkoKbn = enmFk26HakkoKbn.Yet
                    Case rdoHakkoAlready.Checked '発行済み
                        .HakkoKbn = enmFk26HakkoKbn.Already
                End Select

                .HakkoYmd = txtHakkoYmd.Text.Replace("/", "")      '発行日
                ' Tag must hold an enmSort. With no selection, the exception is caught below and
                ' shown.
                .Sort = CType(cboSort.SelectedItem.Tag, enmSort)    '取込順（ソート順）
                '抽出条件（請求・得意先コード範囲）
                .SeqskCd = Me.txtSeqskCdFr.Text.Trim()                       '請求先コード
                '抽出条件（事業所コード）
                .JigyouCd = CStr(cboJigyou.SelectedItem.Tag).Trim()         '事業所コード
                '抽出条件（入金グループ区分）
                .NyukinGrpKbn = cboNyukinGrpKbn.SelectedItem.Text.Trim()    ' 入金グループ区分
            End With

            '処理中メッセージダイアログ進捗度設定
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            'DB取得前にユーザークラスのデータは初期化しておく
            With gusrFK26_Joken
                ' Initialize clears the previous query before the fields are copied. gokeiUriOnly,
                ' FuyoFukumu, Jogai, TokskBnrCd1 and TanCd are not set from controls here, so they
                ' carry whatever m_Joken already holds.
                .Initialize()

                .PgId = "DL18"
                .SimeYmd = m_Joken.SimeYmd          '締切日
                .onlyPreSime = m_Joken.onlyPreSime
                .HakkoKbn = m_Joken.HakkoKbn        '発行区分
                .gokeiUriOnly = m_Joken.gokeiUriOnly
                .FuyoFukumu = m_Joken.FuyoFukumu    '扶養含む
                .Jogai = m_Joken.Jogai
                .NyukinGrpKbn = m_Joken.NyukinGrpKbn    '入金グループ区分
                ' The same code goes into both From and To, so the range covers a single billing
                ' code.
                .SeqskCdFr = m_Joken.SeqskCd        '請求先コード（CD範囲）
                .SeqskCdTo = m_Joken.SeqskCd        '請求先コード（CD範囲）
                .TokskBnrCd1 = m_Joken.TokskBnrCd1  '第一分類
                .TanCd = m_Joken.TanCd              '担当者
                .JigyouCd = m_Joken.JigyouCd        '事業所コード
            End With

            ' On failure the called function fills strMSG. Exit Try leaves intRtn at -255, and
            ' Finally shows the message. The table it fills, gdtFK26_Seqsk, is read by
            ' btnSearch_Click and ShowData.
            If FK26_GetData_Seqsk(strMSG) < 0 Then Exit Try

            '処理中メッセージダイアログ進捗度設定
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.CountUp(0)
                ' DoEvents lets a click on the dialog's cancel button be processed before
                ' CancelClicked is read.
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    strMSG = "処理を中止しました。"
                    Exit Try
                End If
            End If

            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                     sf.GetMethod().Name

        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' スプレッドにデータ表示
    ''' </summary>
    ''' <returns></returns>
    Private Function ShowData() As Integer
        Dim strMSG As String = ""
        Dim intRtn As Integer = -255
        Try
            Dim ss As SheetView = spdBody_Sheet1
            ' RowCount is set before filling, so every Cells(i, n) used below exists and rows left
            ' over from a previous search are dropped.
            ss.RowCount = gdtFK26_Seqsk.Rows.Count

            For i As Integer = 0 To gdtFK26_Seqsk.Rows.Count - 1
                Dim dr As DataRow = gdtFK26_Seqsk.Rows(i)
                ss.Cells(i, 0).Text = dr("SEQSK_CD").ToString
                ss.Cells(i, 1).Text = dr("SEQSK_NM1").ToString
                ss.Cells(i, 2).Text = dr("SEQSK_NM2").ToString
                ' CType to Decimal throws on DBNull. That exception is caught below, shown, and
                ' the function returns -255.
                ss.Cells(i, 3).Value = CType(dr("ZENZAN"), Decimal)
                ss.Cells(i, 4).Value = CType(dr("NYU_KIN"), Decimal)
                ss.Cells(i, 5).Value = CType(dr("KURIKOSI"), Decimal)
                ss.Cells(i, 6).Value = CType(dr("URI_KIN"), Decimal)
                ss.Cells(i, 7).Value = CType(dr("IKKATUZEI"), Decimal)
                ss.Cells(i, 8).Value = CType(dr("KONZAN"), Decimal)
                ' A SEIQ_FL of 1 shows 発行済; any other value shows 未発行.
                If CType(dr("SEIQ_FL"), Integer) = 1 Then
                    ss.Cells(i, 9).Text = "発行済"
                Else
                    ss.Cells(i, 9).Text = "未発行"
                End If
                ss.Cells(i, 10).Text = CType(dr("JIGYOU_RM"), String)
                ss.Cells(i, 11).Text = CType(dr("NYUKIN_GRP_KBN"), String)

                '処理中メッセージダイアログ進捗度設定
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.CountUp(1)
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        strMSG = "処理を中止しました。"
                        ' Cancelling mid-loop leaves earlier rows filled and later rows blank. The
                        ' function returns -255, so btnSearch_Click stops before showing the list.
                        Exit Try
                    End If
                End If

            Next

            ss = Nothing

            ' Switches to display mode as soon as all rows are written.
            Call SubChangeMode(MyMode.Hyoji)

            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                     sf.GetMethod().Name

        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intRtn
    End Function

    '****************************************************************************************
    '機能：モード変更処理
    'IN ：PI_Mode 変更するモード
    'OUT：なし
    '****************************************************************************************
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim strMsg As String = ""

        Try

            ' InitErr hides pnl1 and disables F5 to F11. Init does the same but shows pnl1, hides
            ' Panel2 and focuses rdoHakkoYet. Hyoji shows Panel2 and the list and enables F6 and
            ' F10.
            Select Case PI_Mode
                Case MyMode.InitErr
                    Me.pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    Me.pnl1.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Panel2.Visible = False
                    Me.ActiveControl = rdoHakkoYet

                Case MyMode.Hyoji
                    'Ｆ6請求書表示
                    Panel2.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    ' F9 is usable and labelled CSV出力 only when gunySEIQ_CSV equals SiyoOn.
                    ' Otherwise it is disabled and its caption is blank.
                    If FK01.gunySEIQ_CSV = FKDef.genmSiyoKbn.SiyoOn Then                                        'CSV出力区分が1なら
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)                                    'CSV出力ボタン使用可
                        btnF9.Text = "CSV出力"
                    Else                                                                                        'CSV出力区分が1じゃないなら
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)                                  'CSV出力ボタン使用不可
                        btnF9.Text = ""
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    spdBody.Visible = True
                    Me.ActiveControl = spdBody

                Case Else
                    ' An unknown mode only produces this message, and m_mode is still assigned
                    ' below.
                    strMsg = "入力パラメータが不正です。" & vbNewLine &
                                "PI_Mode = " & PI_Mode & "  " &
                                "SubChangeModeプロシージャ"

            End Select

            'モード設定
            m_mode = PI_Mode

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                     sf.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Protected Overrides Sub SubF5Syori()
    End Sub

    Protected Overrides Sub SubF6Syori()
        Dim strMSG As String = ""
        Try
            '請求書表示

            Dim arySels As FarPoint.Win.Spread.Model.CellRange() = spdBody_Sheet1.GetSelections()

            '▼何も選択されていない場合は警告
            If arySels.Length = 0 Then
                ' The message is shown by Finally, and no preview opens.
                strMSG = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Try
            End If


            Dim dr As DataRow = gdtFK26_Seqsk.Rows(arySels(0).Row)

            ' Shown modeless, so the list stays usable and several previews can be open at once.
            Dim frmPreview As New FRM_FK26_SEIQ(dr)
            frmPreview.Show()

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMSG = ex.Message & vbCrLf & vbCrLf &
                 sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                 sf.GetMethod().Name

        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Protected Overrides Sub SubF7Syori()
    End Sub

    Protected Overrides Sub SubF8Syori()
    End Sub

End Class
