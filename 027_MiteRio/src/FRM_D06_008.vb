' Shows, for one order header passed to the constructor, the purchase order lines linked to each
' of its detail lines, and lets the user open a linked purchase order in the separate
' purchase-entry program by double-clicking it. The constructor sets up the grid, the shortcut
' keys and the purchase-entry permission, and Load restores the window and column layout from the
' INI file and then calls SearchData. SearchData builds the query and disables the form;
' bgwKnsk_DoWork fills m_ds off the UI thread; bgwKnsk_RunWorkerCompleted calls ShowData and
' re-enables the form. Disabling the form shows the wait cursor and progress animation through the
' EnabledChanged handler. Disposed writes the layout back to the INI file.
Option Strict Off
Option Explicit On

Imports System.Text
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports MiteRio.Com01Def
Imports MiteRio.Com05
Imports MiteRio.Com09
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Public Class FRM_D06_008
    Private Const C_GAMEN_NAME As String = "受注発注一覧"

    ''' <summary>
    ''' Smallest width a visible column may have. It is enforced both when the user drags a column
    ''' and when a saved width is restored, so a column can't be left at zero width.
    ''' </summary>
    Private Const C_DISPCOL_WIDTH_MIN As Integer = 2

    ''' <summary>
    ''' Grid column order; ShowData writes to the same positions by literal index 0 to 7. ColCnt is
    ''' not a column but the count (9) used by the width save and restore loops. Their INI keys take
    ''' the member name, e.g. column 2 is stored as ColWidth_SirskCd. HDataNo holds each row's
    ''' purchase data number and is hidden by SetSpdDefine.
    ''' </summary>
    Private Enum colIdx
        HtuNo
        State
        SirskCd
        SirskNm1
        SirskNm2
        Sur
        Tnk
        Kin
        HDataNo
        ColCnt
    End Enum

    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_CURRENCY As String = "styCurrency"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_SUR As String = "stySur"

    ''' <summary>
    ''' Program ID of the purchase-entry screen, used for the permission lookup, the already-shown
    ''' check, the active-program registration and, in the double-click handler, to build the exe
    ''' name FkHb_D21.exe.
    ''' </summary>
    Private Const C_HTUINP_PGID As String = "D21"
    Private Const C_HTUINP_EXENAME As String = "FkHb_D21.exe"

    Private Const C_SPD_ROWS As Integer = 1

    ''' <summary>
    ''' Result of the last search: created fresh by SearchData, filled by the background worker,
    ''' read by ShowData and disposed in Disposed. It is set to Nothing when a search fails.
    ''' </summary>
    Private m_ds As DataSet = Nothing
    ''' <summary>
    ''' Query built by MakeSqlRead on the UI thread and run by bgwKnsk_DoWork; cleared when a search
    ''' fails.
    ''' </summary>
    Private m_sSql As String = ""

    ''' <summary>
    ''' INI section holding this form's layout, built in Load from the form's name plus the owner's
    ''' name, so each calling screen keeps its own layout. It stays empty until Load has run, and
    ''' Disposed saves nothing while it is empty.
    ''' </summary>
    Private m_sIniSectionNm As String = ""

    ''' <summary>
    ''' Error text written on the worker thread and shown by RunWorkerCompleted.
    ''' </summary>
    Private m_sBgErrMsg As String = ""

    ''' <summary>
    ''' Order header and its detail lines (Bd) supplied by the caller. MakeSqlRead takes JDATA_NO
    ''' from it, and ShowData groups purchase lines under each detail's JMEI_SEQ.
    ''' </summary>
    Private m_JyuNew As CLS_D06_Jyu.gtypJyuHd
    ''' <summary>
    ''' Permission level for the purchase-entry program, read once in MyInitialize and checked on
    ''' every double-click.
    ''' </summary>
    Private m_nKyokaKbn_HtuInp As Integer
    Private m_exePath_HtuInp As String 'マイナンバー保護のために追加

    Private Sub Sleep(ByVal dwMilliseconds As Integer)
        System.Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    ''' <summary>
    ''' Only the message coming back from MyInitialize decides whether an error is shown and
    ''' DialogResult is set to Abort. SetSpdDefine shows its own errors and leaves that message
    ''' empty, so a failure there does not set Abort.
    ''' </summary>
    Public Sub New(PI_JyuNew As CLS_D06_Jyu.gtypJyuHd)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim sErrMsg As String = ""

        Try
            m_JyuNew.Initialize()
            m_JyuNew = PI_JyuNew

            Call MyInitialize(sErrMsg)

        Catch ex As Exception
            Dim st As New StackTrace(0)
            ' The message adds the type and name of the catching method from the current stack
            ' frame; the same pattern is used by each handler below.
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Runs the one-time setup steps in order and returns 0 only when every step succeeds, -255
    ''' otherwise. The first failing step stops the remaining ones.
    ''' </summary>
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer

        MyInitialize = -255

        Try
            PO_ErrMsg = ""

            If SetSpdDefine() <> 0 Then Exit Try

            If SetShortcutsAll(PO_ErrMsg) <> 0 Then Exit Try


            '-------------------------------------------------------------------------------
            '   権限取得（発注入力）
            '-------------------------------------------------------------------------------
            If FK01_GetKengen(C_HTUINP_PGID, gstrInpMan, m_nKyokaKbn_HtuInp, PO_ErrMsg) <> 0 Then Exit Try
            'マイナンバー保護のために追加
            Com05_PathBuild(gstrExeDirNm, C_HTUINP_EXENAME, m_exePath_HtuInp)


            MyInitialize = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        End Try

    End Function

    Private Sub FRM_D06_008_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim sVal As String = ""

        ' Me.Owner must be set, i.e. the form is shown with an owner, because the section name is
        ' built from the owner's name.
        m_sIniSectionNm = Me.Name & " <= " & Me.Owner.Name

        '列幅情報を復元
        Call RestoreColWidth()

        '前回のウィンドウ位置サイズを復元
        If Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", sVal) = 0 AndAlso IsNumeric(sVal) Then
            ' The saved value is a FormWindowState number. A saved Minimized (1) is not restored;
            ' the form is placed at the top right instead. Maximized (2) maximizes. Normal (0)
            ' restores each saved bound separately and skips any bound that is missing or not
            ' numeric.
            Select Case CInt(sVal)
                Case FormWindowState.Minimized : Com09_LocateForm(Me, Com09_PosH.Right, Com09_PosV.Top)
                Case FormWindowState.Maximized : Me.WindowState = FormWindowState.Maximized
                Case Else
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", sVal) = 0 AndAlso IsNumeric(sVal) Then Me.Left = CInt(sVal)
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", sVal) = 0 AndAlso IsNumeric(sVal) Then Me.Top = CInt(sVal)
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", sVal) = 0 AndAlso IsNumeric(sVal) Then Me.Width = CInt(sVal)
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", sVal) = 0 AndAlso IsNumeric(sVal) Then Me.Height = CInt(sVal)
            End Select
        Else
            ' No usable saved state, e.g. on first use: place the form at the top right.
            Com09_LocateForm(Me, Com09_PosH.Right, Com09_PosV.Top)
        End If

        ' The order number is shown trimmed, and the customer's two name parts are joined with a
        ' space.
        lblJyuNo.Text = m_JyuNew.JYU_NO.Trim
        lblTokskNm.Text = m_JyuNew.TOKSK_NM1 & " " & m_JyuNew.TOKSK_NM2

        ' The first search runs as soon as the form loads, with no user action.
        Call SearchData()


    End Sub

    ''' <summary>
    ''' SearchData and the double-click handler disable the form during long work. This handler
    ''' turns that into the wait cursor and progress animation, and undoes both when the form is
    ''' enabled again.
    ''' </summary>
    Private Sub FRM_D06_008_EnabledChanged(sender As Object, e As EventArgs) Handles MyBase.EnabledChanged
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    ''' <summary>
    ''' F1 searches and F12 closes, each only while its button is enabled, so the keys follow the
    ''' same rules as the buttons. Handled stops the key from being processed further.
    ''' </summary>
    Private Sub FRM_D06_008_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode
            Case Keys.F1
                If btnSearch.Enabled Then
                    e.Handled = True
                    btnSearch.Focus()
                    Call SearchData()
                End If

            Case Keys.F12
                If btnCancel.Enabled Then
                    e.Handled = True
                    btnCancel.Focus()
                    Me.Close()
                End If
        End Select

    End Sub

    Private Sub FRM_D06_008_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Select Case e.CloseReason
            Case CloseReason.WindowsShutDown, CloseReason.MdiFormClosing
        End Select
    End Sub

    ''' <summary>
    ''' Layout is saved only when Load has set the section name. Every column width is saved, the
    ''' hidden one included, while RestoreColWidth applies widths to visible columns only. Errors
    ''' are swallowed so disposal always completes.
    ''' </summary>
    Private Sub FRM_D06_008_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed

        Try
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            '前回のウィンドウ位置サイズを保存
            If m_sIniSectionNm <> "" Then
                Call SaveColWidth()

                Call Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "WindowState", CInt(Me.WindowState))
                Call Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenLeft", Me.Left)
                Call Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenTop", Me.Top)
                Call Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenWidth", Me.Width)
                Call Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "GamenHeight", Me.Height)
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click

        Call SearchData()

    End Sub

    ''' <summary>
    ''' Sets up the grid and the named cell styles that ShowData assigns by name. Returns 0 on
    ''' success, or -255 after showing its own message. Numeric styles allow -9999999 to 9999999.
    ''' Amounts use 0 decimals; unit price and quantity use the display decimal counts in
    ''' gKetaTANKA_SYOSU_DISP and gKetaSUR_SYOSU_DISP.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        Dim sErrMsg As String = ""

        SetSpdDefine = -255

        Try
            spd1.TabStripPlacement = TabStripPlacement.Top

            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1)

            'spreadオブジェクトの設定
            spd1.Sheets(0).ReferenceStyle = Model.ReferenceStyle.R1C1

            '【Mainシート】
            spd1.Sheets(0).OperationMode = OperationMode.Normal
            spd1.Sheets(0).RowHeader.Visible = False

            spd1.Sheets(0).AllowNoteEdit = False

            'スタイル
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, sErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, sErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_CENTER, sErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_CURRENCY, 0, -9999999, 9999999, True, sErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -9999999, 9999999, True, sErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, sErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try

            '隠し列設定
            spd1.Sheets(0).Columns(colIdx.HDataNo).Visible = False

            SetSpdDefine = 0
        Catch ex As Exception
            Dim st As New StackTrace(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, "受注入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Opens the purchase order behind a double-clicked row in the purchase-entry program for
    ''' immediate edit. The steps are: permission check, row check, already-open check,
    ''' active-program registration, process start, and finally polling the active-program table
    ''' until the new program has written its window handle.
    ''' </summary>
    Private Sub spd1_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles spd1.CellDoubleClick
        Dim sMsgErr As String = ""
        Dim nRtn As Integer
        Dim hTgtPg As IntPtr
        Dim sTgtPgId As String
        Dim sTgtPgNm As String
        Dim sActivePgNm As String
        Dim sParam As String
        Dim exePath As String = ""

        Try

            '発注入力権限がなければ、発注データを即時起動できない
            sTgtPgId = C_HTUINP_PGID
            ' Either edit or view permission is enough. Without both, the handler returns silently
            ' with no message.
            If Not (FK01_Kengen_CanEdit(m_nKyokaKbn_HtuInp) Or
                    FK01_Kengen_CanSyokai(m_nKyokaKbn_HtuInp)) Then
                Exit Try

            End If

            If spd1_Main.RowCount <= 0 Then Exit Try

            ' Header rows written by ShowData have an empty HDataNo, so double-clicking them does
            ' nothing.
            Dim sHDataNo As String = Trim(spd1.ActiveSheet.Cells(e.Row, colIdx.HDataNo).Text)
            If sHDataNo = "" Then Exit Try

            ' The form stays disabled until Finally, which blocks further double-clicks while the
            ' launch is in progress.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor


            ' Command line passed to the program, as single-space-separated fields: company, user,
            ' terminal, terminal name, 0, the mode 即時修正, and the purchase data number.
            sParam = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " 0 即時修正 " & sHDataNo


            'データ入力画面が既に表示されている場合、操作禁止のため一旦終了させる
            '  起動PGテーブル関連は以降の処理の中でされるため、なし
            nRtn = FK01_FncCheckHyojiPG(sTgtPgId, hTgtPg, sMsgErr)
            ' A negative result is an error whose text FK01_FncCheckHyojiPG has put in sMsgErr. A
            ' result of 15 means the purchase-entry screen is already shown, and the user must
            ' close it first.
            If nRtn < 0 Then
                Exit Try
            ElseIf nRtn = 15 Then
                MessageBox.Show("発注入力画面は表示中です。先に発注入力画面を閉じてください", "受注入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If

            Call Com05_PathBuild(gstrExeDirNm, "FkHb_" & sTgtPgId & ".exe", exePath)

            'PG実行
            sTgtPgNm = ""
            sActivePgNm = ""

            ' Registers the program as active. A positive result means another terminal holds it,
            ' and the message names that program; a negative result carries its own message.
            nRtn = FK01_FncEntry_PGID(sTgtPgId, sTgtPgNm, sActivePgNm, sMsgErr, False)
            If nRtn <> 0 Then
                If nRtn > 0 Then
                    sMsgErr = "他の端末で 『" & sActivePgNm & "』 が起動されているため、" & vbCrLf & "この端末で 『発注入力』 を起動することはできません。"
                End If
                Exit Try
            End If


            ' Process.Start returns Nothing when no new process is started. The Process object is
            ' only needed for that check, so it is disposed right away.
            Dim oProc As Process = Process.Start(exePath, sParam)
            If oProc Is Nothing Then

                sMsgErr = "プログラムの起動に失敗しました。" & vbCrLf & sMsgErr
                Exit Try
            End If
            oProc.Dispose()

            ' Polls ReadPgHandle every 100 ms. A result of 0 (the new program's handle is
            ' registered) ends the wait; 15 (not yet) is counted; any other result ends with its
            ' message. Example: after 51 not-found results, about 5.1 seconds of sleeps, the loop
            ' stops without a message and the form is re-enabled.
            Dim nWaitCount As Integer = 0
            Do

                'キー入力が受け付けられるようになるまでの猶予期間
                System.Threading.Thread.Sleep(100)

                nRtn = ReadPgHandle(sTgtPgId, sMsgErr)
                Select Case nRtn
                    Case 0  '正常終了
                        Exit Do
                    Case 15 'キャンセル
                        nWaitCount += 1
                        If nWaitCount > 50 Then Exit Do
                    Case Else 'エラー
                        Exit Try
                End Select
            Loop

        Catch ex As Exception
            Dim st As New StackTrace(0)
            sMsgErr = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            ' Re-enabled on every path out of the Try, so the form can't stay locked after a
            ' failed launch.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If sMsgErr <> "" Then
                MessageBox.Show(sMsgErr, "受注入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Keeps every visible column at C_DISPCOL_WIDTH_MIN or wider after the user resizes; e.g.
    ''' dragging a column to 0 sets it to 2. Hidden columns are left alone.
    ''' </summary>
    Private Sub spd1_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles spd1.ColumnWidthChanged
        With spd1_Main
            For Each extent As ColumnWidthChangeExtents In e.ColumnList
                For iCol As Integer = extent.FirstColumn To extent.LastColumn
                    With .Columns(iCol)
                        If .Visible = True Then
                            If .Width < C_DISPCOL_WIDTH_MIN Then
                                .Width = C_DISPCOL_WIDTH_MIN
                            End If
                        End If
                    End With
                Next
            Next
        End With
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    '機能        : 全てのショートカットキーの設定を行う
    'PO_ErrMsg   : エラーメッセージ（異常終了時のみ値あり）
    'Return      : 0=正常終了, 0以外=異常終了
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' The list of function codes stays empty, so CtlDef.SetShortcuts receives no codes for
        ' this form.
        Dim lstKinouCd As New List(Of String)

        SetShortcutsAll = -255

        Try
            PO_ErrMsg = ""

            lstKinouCd.Clear()

            CtlDef.SetShortcuts(Me, GcShortcut1, lstKinouCd.ToArray, True)


            SetShortcutsAll = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        End Try

    End Function

    ''' <summary>
    ''' Applies a visible column's saved width only if it is numeric and at least
    ''' C_DISPCOL_WIDTH_MIN; otherwise the current width stays. It reads from m_sIniSectionNm, so it
    ''' must run after Load has set that name.
    ''' </summary>
    Private Sub RestoreColWidth()
        Dim sErrMsg As String = ""
        Dim sVal As String = ""

        Try
            For colIndex As Integer = 0 To colIdx.ColCnt - 1
                With spd1_Main.Columns(colIndex)
                    If .Visible = True Then
                        If Com05_IniGet(gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" & CType(colIndex, colIdx).ToString(), sVal) = 0 AndAlso
                            IsNumeric(sVal) AndAlso CInt(sVal) >= C_DISPCOL_WIDTH_MIN Then
                            .Width = CInt(sVal)
                        End If
                    End If
                End With
            Next

        Catch ex As Exception
            Dim st As New StackTrace(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub


    ''' <summary>
    ''' Writes the current width of all ColCnt columns under ColWidth_ plus the column name; called
    ''' from Disposed.
    ''' </summary>
    Private Sub SaveColWidth()
        For colIndex As Integer = 0 To colIdx.ColCnt - 1
            Call Com05_IniSet(gstrMyPgIniFullPath, m_sIniSectionNm, "ColWidth_" & CType(colIndex, colIdx).ToString(), CStr(spd1_Main.Columns(colIndex).Width))
        Next
    End Sub

    ''' <summary>
    ''' Starts a search. Once the worker has started, the form stays disabled and RunWorkerCompleted
    ''' re-enables it. If anything fails before that point, Finally clears the grid, the data set
    ''' and the query, re-enables the form and shows the message.
    ''' </summary>
    Private Sub SearchData(Optional PI_RefreshOnly As Boolean = False)
        Dim sMsgErr As String = ""
        Dim oPrevFocusCtrl As Control = Nothing '前処理で保持していたフォーカスコントロール
        Dim bRet As Boolean = False

        Try
            Me.Enabled = False


            ' Old rows are removed before the query runs, so a failed search leaves an empty grid.
            spd1_Main.RowCount = 0


            If MakeSqlRead(m_sSql, sMsgErr) <> 0 Then Exit Try

            ' The previous DataSet is disposed and replaced before the worker starts, because
            ' DoWork fills whatever m_ds holds.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            ' RunWorkerAsync throws while the worker is busy. The form stays disabled until
            ' completion, which keeps the button and F1 from starting a second search; results
            ' arrive in bgwKnsk_RunWorkerCompleted.
            bgwKnsk.RunWorkerAsync()

            bRet = True


        Catch ex As Exception
            Dim st As New StackTrace(0)
            sMsgErr = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If bRet = False Then
                Try
                    spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""

                Catch ex As Exception

                End Try
                Me.Enabled = True

                Try
                    If Not (oPrevFocusCtrl Is Nothing) Then
                        If oPrevFocusCtrl.Enabled Then oPrevFocusCtrl.Focus()
                    End If
                    oPrevFocusCtrl = Nothing

                Catch ex As Exception

                End Try

                If sMsgErr <> "" Then
                    MessageBox.Show(sMsgErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

            End If


        End Try

    End Sub

    ''' <summary>
    ''' Builds the query for all purchase lines (D22 joined to their header D21 on data number and
    ''' company) that belong to the current order's JDATA_NO and the logged-in company. When chkFail
    ''' is checked, purchase orders in state Sicyu are left out. The company code has its single
    ''' quotes doubled inside the literal; JDATA_NO is inserted as a number.
    ''' </summary>
    Private Function MakeSqlRead(ByRef PO_Sql As String, ByRef PO_ErrMsg As String) As Integer
        Dim s As String = ""

        MakeSqlRead = -255

        Try
            PO_Sql = ""
            PO_ErrMsg = ""

            '検索SQLを文字列変数にセットする
            s = ""
            s &= "SELECT" & vbCrLf
            s &= " HHD.HDATA_NO, " & vbCrLf
            s &= " HHD.HTU_NO, " & vbCrLf
            s &= " HHD.HTU_STATE, " & vbCrLf
            s &= " HHD.SIRSK_CD, " & vbCrLf
            s &= " HHD.SIRSK_NM1, " & vbCrLf
            s &= " HHD.SIRSK_NM2, " & vbCrLf
            s &= " HBD.JMEI_SEQ, " & vbCrLf
            s &= " HBD.LINE_NO AS H_LINE_NO, " & vbCrLf
            s &= " HBD.HIN_CD AS H_HIN_CD, " & vbCrLf
            s &= " HBD.HIN_NM1 AS H_HIN_NM1, " & vbCrLf
            s &= " HBD.KIKAKU AS H_KIKAKU, " & vbCrLf
            s &= " HBD.SUR AS H_SUR, " & vbCrLf
            s &= " HBD.TANKA AS H_TANKA, " & vbCrLf
            s &= " HBD.KIN AS H_KIN " & vbCrLf
            s &= "FROM " & vbCrLf
            s &= " D22_HTU_BD AS HBD  " & vbCrLf
            s &= " INNER JOIN D21_HTU_HD AS HHD ON " & vbCrLf
            s &= " HHD.HDATA_NO = HBD.HDATA_NO AND HHD.KAISYA_CD=HBD.KAISYA_CD " & vbCrLf
            s &= " WHERE " & vbCrLf

            If chkFail.Checked = True Then
                s &= "  HHD.HTU_STATE <> " & CType(FKDef.genmHtuState.Sicyu, String) & " AND" & vbCrLf
            End If

            s &= "  HBD.JDATA_NO=" & CType(m_JyuNew.JDATA_NO, String) & "  AND HBD.KAISYA_CD='" & Replace(gstrKaiCd, "'", "''") & "' " & vbCrLf
            ' Sorting by detail sequence first, then by purchase number, state and line, keeps the
            ' lines of each detail together in purchase-number order.
            s &= " ORDER BY " & vbCrLf
            s &= " HBD.JMEI_SEQ, HHD.HTU_NO, HHD.HTU_STATE, HBD.LINE_NO " & vbCrLf

            PO_Sql = s

            MakeSqlRead = 0


        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        End Try

    End Function

    ''' <summary>
    ''' Fills the grid from m_ds by walking the order's detail lines rather than the query rows.
    ''' Each non-deleted detail with at least one matching purchase line gets a colored header row
    ''' and then one row per purchase line. Example: a detail with JMEI_SEQ 3 and two purchase lines
    ''' produces three rows, while a detail with none produces no rows. Returns 0 on success and
    ''' -255 on failure.
    ''' </summary>
    Private Function ShowData() As Integer
        Dim sMsgErr As String = ""
        Dim dtTable As DataTable
        Dim rDataArray() As DataRow

        ShowData = -255

        Dim oFpObject As SheetView = Nothing

        Dim sB As New StringBuilder

        Try
            dtTable = m_ds.Tables(0)


            oFpObject = spd1.ActiveSheet

            spd1.TabStripPolicy = TabStripPolicy.Always

            spd1.ActiveSheet.RowCount = 0

            Dim lngRow As Integer = 0

            For bdIdx As Integer = 0 To m_JyuNew.Bd.Count - 1
                If m_JyuNew.Bd.Item(bdIdx).DelChk = True Then Continue For

                sB = New StringBuilder
                ' The filter text has the form JMEI_SEQ = n, e.g. JMEI_SEQ = 3, and selects that
                ' detail's purchase lines from the table.
                sB.AppendFormat("JMEI_SEQ = " & CType(m_JyuNew.Bd.Item(bdIdx).JMEI_SEQ, String) & "", "HTU_NO ,HTU_STATE ,LINE_NO")
                rDataArray = dtTable.Select(sB.ToString())
                sB = Nothing

                If rDataArray.Length <> 0 Then

                    For i As Integer = 0 To rDataArray.Length - 1

                        ' Header row for the detail. The first five columns are merged into one
                        ' cell showing the order line number, item code, name and specification.
                        ' Columns 5 to 7 show the order line's quantity, unit price and amount.
                        ' HDataNo is left empty so the row can't be opened.
                        If i = 0 Then
                            oFpObject.AddRows(oFpObject.RowCount, 1)
                            lngRow = oFpObject.RowCount - 1
                            oFpObject.Cells(lngRow, 0, lngRow, 0).StyleName = C_STYLENAME_TEXT
                            oFpObject.Cells(lngRow, 0).ColumnSpan = 5
                            oFpObject.Cells(lngRow, 5, lngRow, 5).StyleName = C_STYLENAME_SUR
                            oFpObject.Cells(lngRow, 6, lngRow, 6).StyleName = C_STYLENAME_TANKA
                            oFpObject.Cells(lngRow, 7, lngRow, 7).StyleName = C_STYLENAME_CURRENCY
                            oFpObject.Cells(lngRow, 0).Text = "受行No " & CType(m_JyuNew.Bd.Item(bdIdx).LINE_NO, String) & ": " & m_JyuNew.Bd.Item(bdIdx).HIN_CD & " " & m_JyuNew.Bd.Item(bdIdx).HIN_NM1 & " " & m_JyuNew.Bd.Item(bdIdx).KIKAKU
                            oFpObject.Cells(lngRow, 5).Text = m_JyuNew.Bd.Item(bdIdx).SUR.ToString
                            oFpObject.Cells(lngRow, 6).Text = m_JyuNew.Bd.Item(bdIdx).TANKA.ToString
                            oFpObject.Cells(lngRow, 7).Text = m_JyuNew.Bd.Item(bdIdx).KIN.ToString
                            oFpObject.Cells(lngRow, colIdx.HDataNo).Text = ""

                            ' Draws thin left and right borders on a one-row range that starts at
                            ' column 0 and is ColumnCount - 1 columns wide, which leaves out the
                            ' last column.
                            If SpdWriteKeisen(lngRow, 0, 1, oFpObject.ColumnCount - 1,
                                                False, True, True, False) < 0 Then

                                Exit Try
                            End If


                            ' Header rows take the total-row colors so they stand apart from the
                            ' purchase lines beneath them.
                            oFpObject.Cells(lngRow, 0, lngRow, oFpObject.ColumnCount - 1).BackColor = gcolorGokeiBack
                            oFpObject.Cells(lngRow, 0, lngRow, oFpObject.ColumnCount - 1).ForeColor = gcolorGokeiFore


                        End If

                        oFpObject.AddRows(oFpObject.RowCount, 1)
                        lngRow = oFpObject.RowCount - 1
                        oFpObject.Cells(lngRow, 0, lngRow, 0).StyleName = C_STYLENAME_TEXT_RIGHT
                        oFpObject.Cells(lngRow, 1, lngRow, 1).StyleName = C_STYLENAME_TEXT_CENTER
                        oFpObject.Cells(lngRow, 2, lngRow, 4).StyleName = C_STYLENAME_TEXT
                        oFpObject.Cells(lngRow, 5, lngRow, 5).StyleName = C_STYLENAME_SUR
                        oFpObject.Cells(lngRow, 6, lngRow, 6).StyleName = C_STYLENAME_TANKA
                        oFpObject.Cells(lngRow, 7, lngRow, 7).StyleName = C_STYLENAME_CURRENCY

                        oFpObject.Cells(lngRow, 0).Text = rDataArray(i).Item("HTU_NO").ToString

                        ' HTU_STATE 0 shows 失注, 1 shows 見積, and any other value shows 発注.
                        If CType(rDataArray(i).Item("HTU_STATE"), Integer) = 0 Then
                            oFpObject.Cells(lngRow, 1).Text = "失注"
                        ElseIf CType(rDataArray(i).Item("HTU_STATE"), Integer) = 1 Then
                            oFpObject.Cells(lngRow, 1).Text = "見積"
                        Else
                            oFpObject.Cells(lngRow, 1).Text = "発注"
                        End If

                        oFpObject.Cells(lngRow, 2).Text = rDataArray(i).Item("SIRSK_CD").ToString
                        oFpObject.Cells(lngRow, 3).Text = rDataArray(i).Item("SIRSK_NM1").ToString
                        oFpObject.Cells(lngRow, 4).Text = rDataArray(i).Item("SIRSK_NM2").ToString
                        oFpObject.Cells(lngRow, 5).Text = rDataArray(i).Item("H_SUR").ToString
                        oFpObject.Cells(lngRow, 6).Text = rDataArray(i).Item("H_TANKA").ToString
                        oFpObject.Cells(lngRow, 7).Text = rDataArray(i).Item("H_KIN").ToString
                        ' Stored in the hidden column for the double-click handler.
                        oFpObject.Cells(lngRow, colIdx.HDataNo).Text = rDataArray(i).Item("HDATA_NO").ToString

                        'Spreadの罫線を描画
                        If SpdWriteKeisen(lngRow, 0, 1, oFpObject.ColumnCount - 1,
                                            False, True, True, False) < 0 Then

                            Exit Try
                        End If

                    Next
                End If

            Next


            oFpObject = Nothing

            spd1.ActiveSheetIndex = 0

            ShowData = 0


        Catch ex As Exception
            Dim st As New StackTrace(0)
            sMsgErr = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If sMsgErr <> "" Then
                MessageBox.Show(sMsgErr, "受注入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Function

    ''' <summary>
    ''' Draws a thin outline on the chosen sides of a cell range on the active sheet; a side passed
    ''' False is given Nothing. PI_RowCount and PI_ColCount are counts, not end indexes. Returns 0
    ''' on success, or -255 after showing the error.
    ''' </summary>
    Private Function SpdWriteKeisen(ByVal PI_TopRow As Integer,
                                    ByVal PI_LeftCol As Integer,
                                    ByVal PI_RowCount As Integer,
                                    ByVal PI_ColCount As Integer,
                                    ByVal PI_LineTop As Boolean,
                                    ByVal PI_LineLeft As Boolean,
                                    ByVal PI_LineRight As Boolean,
                                    ByVal PI_LineBottom As Boolean) As Integer

        Dim sMsgErr As String = ""

        SpdWriteKeisen = -255

        Try

            Dim lineTop As FarPoint.Win.ComplexBorderSide = Nothing
            Dim lineLeft As FarPoint.Win.ComplexBorderSide = Nothing
            Dim lineRight As FarPoint.Win.ComplexBorderSide = Nothing
            Dim lineBottom As FarPoint.Win.ComplexBorderSide = Nothing

            Dim spr As SheetView = spd1.ActiveSheet
            Dim range As New CellRange(PI_TopRow, PI_LeftCol, PI_RowCount, PI_ColCount)

            '--------------------------------------------------------------------
            '   罫線作成
            '--------------------------------------------------------------------
            '罫線種類:実線
            If PI_LineTop = True Then lineTop = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine)
            If PI_LineLeft = True Then lineLeft = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine)
            If PI_LineRight = True Then lineRight = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine)
            If PI_LineBottom = True Then lineBottom = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine)

            spr.SetOutlineBorder(range, New FarPoint.Win.ComplexBorder(lineLeft, lineTop, lineRight, lineBottom))

            SpdWriteKeisen = 0


        Catch ex As Exception
            Dim st As New StackTrace(0)
            sMsgErr = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If sMsgErr <> "" Then
                MessageBox.Show(sMsgErr, "受注入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

    ''' <summary>
    ''' Runs on the worker thread and fills m_ds from the query in m_sSql. e.Result starts as
    ''' Com01Err.Err and becomes Ok or Inv from the adapter. Any other outcome, or an exception,
    ''' leaves it unchanged and sets m_sBgErrMsg for RunWorkerCompleted. No UI is touched here.
    ''' </summary>
    Private Sub bgwKnsk_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bgwKnsk.DoWork
        Try
            e.Result = Com01Err.Err
            m_sBgErrMsg = ""

            Select Case FK01.gcnnMain.ExecuteAdapter(m_sSql, m_ds, "")
                Case Com01Err.Ok
                    e.Result = Com01Err.Ok
                Case Com01Err.Inv
                    e.Result = Com01Err.Inv
                Case Else
                    m_sBgErrMsg = "データの読み込みに失敗しました。"
                    '-255 とする
            End Select

        Catch ex As Exception
            Dim st As New StackTrace(0)
            m_sBgErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        End Try
    End Sub

    Private Sub bgwKnsk_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles bgwKnsk.ProgressChanged
        Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Back on the UI thread. A result of -255 shows the worker's message, or a generic one when
    ''' none was set; any other result, Inv included, goes on to ShowData. On success the first cell
    ''' is made active and scrolled into view; on failure the grid, data set and query are cleared.
    ''' Either way the form is re-enabled and shown.
    ''' </summary>
    Private Sub bgwKnsk_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bgwKnsk.RunWorkerCompleted
        Dim sMsgErr As String = ""

        Dim bRet As Boolean = False

        Try
            If CType(e.Result, Integer) = -255 Then
                If m_sBgErrMsg <> "" Then
                    sMsgErr = m_sBgErrMsg
                Else
                    sMsgErr = "バックグラウンド処理でエラーが発生しました。"
                End If
                Exit Try
            End If


            If ShowData() < 0 Then
                Exit Try
            End If

            With spd1_Main
                ' Only when rows exist. An empty grid instead sends focus to the next control
                ' after pnl1 in Finally.
                If .RowCount > 0 Then
                    .SetActiveCell(0, 0)
                    spd1.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

                    .SetActiveCell(0, 0)
                End If
            End With

            bRet = True

        Catch ex As Exception
            Dim st As New StackTrace(0)
            sMsgErr = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            Try

                If bRet = False Then
                    Me.spd1_Main.RowCount = 0
                    m_ds = Nothing
                    m_sSql = ""

                End If

            Catch ex As Exception
            End Try
            Me.Enabled = True

            Me.Show()

            Try
                'データが存在しない場合、最後のコマンドボタンにフォーカスがあたる
                If (spd1_Main.RowCount <= 0) Then
                    ' Moves forward through tab stops from pnl1, nested controls included,
                    ' wrapping at the end.
                    Me.SelectNextControl(pnl1, True, True, True, True)
                    Me.ActiveControl.Focus()
                Else
                    spd1.Focus()
                End If

            Catch ex As Exception
            End Try

            If sMsgErr <> "" Then
                MessageBox.Show(sMsgErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Waits until the given program's screen is closed. While FK01_FncCheckHyojiPG reports it
    ''' shown (15), it brings that window to the front, asks the user to close it and press OK, then
    ''' checks again. Returns 0 once the screen is not shown, or -255 on Cancel or an error, with
    ''' any error text in PO_ErrMsg.
    ''' </summary>
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String, ByVal PI_TargetPgNm As String, ByVal PI_SyoriNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim nRtn As Integer
        Dim hPgHwnd As IntPtr

        CheckHyojiPG = -255

        Try

            PO_ErrMsg = ""

            Do

                nRtn = FK01_FncCheckHyojiPG(PI_TargetPgId, hPgHwnd, PO_ErrMsg)
                If nRtn = 15 Then
                    If FK01_FncToTopGamen(hPgHwnd, PO_ErrMsg) < 0 Then Exit Try
                    If MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf & PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください", C_GAMEN_NAME, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Cancel Then Exit Try
                ElseIf nRtn = 0 Then
                    Exit Do
                Else
                    '   エラーはメッセージセット時にセットされているので、ここでは抜けるだけ
                    Exit Try
                End If
            Loop

            CheckHyojiPG = 0


        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally

        End Try

    End Function


    ' 機能        : 起動PGテーブルから指定したPG-Idのハンドルを読む
    ' 返り値      : 0=正常終了, 0以外=異常終了
    ' 機能説明    : UI層で呼び出してよいのはCLS_Keyクラスの干渉排他関数のみ。それ以外は非公開関数とする
    Private Function ReadPgHandle(ByVal PI_PgId As String,
                                   ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 when the active-program table has a row with a nonzero HWND for this program,
        ' terminal and company. Returns 15 when ExecuteAdapter reports Com01Err.Inv, and -255 with
        ' a message otherwise or for an empty program ID. The double-click handler polls it to
        ' learn when a started program has registered its window.
        ReadPgHandle = -255

        Dim sSql As String
        Dim rc As DataSet = Nothing
        Dim nRtn As Com01Err

        Try
            PO_ErrMsg = ""
            PI_PgId = Trim(PI_PgId)

            'プログラムＩＤ指定が無効の場合はエラー
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            sSql = ""
            sSql &= "SELECT HWND "
            sSql &= "FROM C14_ACTIVE_PG "
            sSql &= "WHERE "
            sSql &= " HWND <> 0 AND "
            ' Each value goes into a quoted literal with its single quotes doubled.
            sSql &= " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            sSql &= " TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            sSql &= " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            rc = New DataSet
            nRtn = gcnnMain.ExecuteAdapter(sSql, rc, "")
            If nRtn <> Com01Err.Ok Then
                If nRtn = Com01Err.Inv Then
                    ReadPgHandle = 15 '該当レコード無し
                Else
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                End If
                Exit Try
            End If

            ReadPgHandle = 0
        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            ' The DataSet is only needed for the check, so it is disposed on every path, errors
            ' during disposal included.
            Try
                If Not (rc Is Nothing) Then
                    rc.Dispose()
                    rc = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

    End Function


End Class
