' Shows the change history of one record, picked by the code typed into txtCd, as a list of fields
' with the values before and after each change. The constructor and SetSpdDefine set up a spread
' sheet whose rows are already defined, one per field. Load restores the window layout from the
' ini file and enters Init mode. A code entered by Enter, by the lookup or by the display button
' reaches ShowData, which fills m_ds through MDL_MR42_001.GetData, keeps its "Main" and "Sub"
' tables and calls MoveRecord to show the last history row. The Prev and Next buttons step
' m_rowIdx through that table, and FormClosing writes the layout back to the ini file.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

''' <summary>
''' Inherits SyoriBtnChg and the overridable SubF5Syori to SubF11Syori handlers from FRM_COM01_001,
''' which this form uses to switch its function keys on and off.
''' </summary>
Public Class FRM_MR42_001
    Inherits FRM_COM01_001

#Region "定数"


    ''' <summary>
    ''' Names of the styles that SetSpdDefine registers on spd1; the integer style is made with
    ''' AddNamedStyle_Currency.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
#End Region


#Region "変数"


    ''' <summary>
    ''' Passed to GetData as PR_ds, so it is filled there. ShowData checks its first table for rows
    ''' and then takes the "Main" and "Sub" tables by name.
    ''' </summary>
    Private m_ds As New DataSet
    ''' <summary>
    ''' Index into m_dtMain of the history row now shown. Only MoveRecord sets it, keeping it
    ''' between 0 and Rows.Count - 1.
    ''' </summary>
    Private m_rowIdx As Integer

    ''' <summary>
    ''' Each row is one history entry. Besides LOG_FL, NEW_CNTER, INP_NM and MNT_YMD, it must hold a
    ''' column for every name in the sheet's FieldNm column, including hidden rows.
    ''' </summary>
    Private m_dtMain As DataTable
    ''' <summary>
    ''' Holds the state after a change; MoveRecord finds a row here by matching its CNTER to a Main
    ''' row's NEW_CNTER.
    ''' </summary>
    Private m_dtSub As DataTable

    ''' <summary>
    ''' 画面状態
    ''' </summary>
    Private m_mode As MyMode


#End Region

#Region "列挙体"

    ''' <summary>
    ''' 画面状態を表す列挙型
    ''' </summary>
    Private Enum MyMode
        ''' <summary>
        ''' InitErr hides pnl1 and disables F5–F11, Init shows the header panel but hides the grid,
        ''' and Show only makes the grid visible again.
        ''' </summary>
        InitErr
        Init
        Show
    End Enum

    ''' <summary>
    ''' 列挙型（見出し番号）
    ''' </summary>
    Private Enum enmCol
        ''' <summary>
        ''' Column indexes of spd1_Sheet1, so their order must match the designer's columns. FieldNm
        ''' holds the data column name for each row, FieldKm holds the label copied into the row
        ''' header, and both are hidden.
        ''' </summary>
        FieldNm
        FieldKm
        MainVal
        AftVal
        Setumei
    End Enum

    ''' <summary>
    ''' Target for MoveRecord. EndRec has no case of its own and is handled by its Case Else.
    ''' </summary>
    Private Enum enmRec
        TopRec
        EndRec
        PrevRec
        NextRec
    End Enum
#End Region

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' Stays empty unless an exception is caught. The Finally block shows the message and sets
        ' DialogResult to Abort.
        Dim errMsg As String = ""

        Try

            Me.Text = Me.lblFrmTitle.Text

            ''フッタを一番下に固定(下部のボタンがない為)
            Me.pnlFoot.SendToBack()

            ' Sending controls to the back changes the z-order that docking follows: pnlTitle ends
            ' up backmost and pnlFoot next, so both are laid out before pnl1 fills what is left.
            Me.pnlTitle.SendToBack()

            ''pnlメインサイズ設定
            Me.pnl1.Dock = DockStyle.Fill
            Me.spd1.Dock = DockStyle.Fill

            ''Spreadの初期処理
            If Me.SetSpdDefine() <> 0 Then
                ' SetSpdDefine has already shown its own message on failure. errMsg here stays
                ' empty, so the form is not set to Abort, and the label setup below is skipped.
                Exit Sub
            End If

            'ラベル等初期化
            Me.txtCd.Text = ""
            Me.lblLogFl.Text = ""
            Me.lblInpman.Text = ""
            Me.txtUpdTime.Text = ""
            ' Uses the same three-wide number fields that MoveRecord writes, for example "  5/
            ' 12".
            Me.lblCounter.Text = "  0/  0"

            ' Both navigation buttons stay off until MoveRecord has a row to show and sets them
            ' from m_rowIdx.
            Me.btnAfter.Enabled = False
            Me.btnPrev.Enabled = False

            Me.spd1_Sheet1.SetActiveCell(0, enmCol.MainVal)
            spd1.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the running method, so the message ends with this
            ' class and method name; every handler below builds its message the same way.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errMsg <> "" Then
                Windows.Forms.MessageBox.Show(errMsg, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    Private Sub FRM_MR42_001_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim errMsg As String = ""
        Dim strWk As String = ""

        Try

            ''当PGのAUTHを1(起動中)に更新し子画面から親画面をACTIVEにする
            If FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, errMsg) < 0 Then Exit Sub

            Call CtlDef.SetShortcuts(Me, Me.GcShortcut1, New String() {"txtCd"}, True)

            ''画面のWindowState読込(前回終了時)
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strWk) = 0 And strWk <> "" Then
                If strWk = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strWk <> CStr(FormWindowState.Minimized) Then
                    ''画面のサイズと位置読込(前回終了時)
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWk) = 0 And strWk <> "" Then
                        ' A stored value that is not numeric makes CInt throw; the Catch block
                        ' shows the message and Init mode is not entered.
                        Me.Width = CInt(strWk)
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWk) = 0 And strWk <> "" Then
                        Me.Height = CInt(strWk)
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strWk) = 0 And strWk <> "" Then
                        Me.Top = CInt(strWk)
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWk) = 0 And strWk <> "" Then
                        Me.Left = CInt(strWk)
                    End If
                End If
                ' The column widths are read inside the WindowState check, so they are restored
                ' only when a WindowState value was read, whatever that state was.
                If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ColWidthMain", strWk) = 0 And strWk <> "" Then
                    spd1_Sheet1.Columns(enmCol.MainVal).Width = CInt(strWk)
                End If
                If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ColWidthSub", strWk) = 0 And strWk <> "" Then
                    spd1_Sheet1.Columns(enmCol.AftVal).Width = CInt(strWk)
                End If
                If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", strWk) = 0 And strWk <> "" Then
                    spd1_Sheet1.Columns(enmCol.Setumei).Width = CInt(strWk)
                End If
            End If

            ''画面状態遷移
            Me.SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errMsg <> "" Then
                Windows.Forms.MessageBox.Show(errMsg, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub FRM_MR42_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Logs the end of the screen through FK01 before the layout is saved.
        Call FK01.FK01_WriteOpeLog("終了", " ")

        ''画面のWindowStateを保持(次回起動時に再現する)
        Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))

        ''画面のサイズと位置を保持(次回起動時に再現する)
        Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        ' The size and position are saved even when the form is maximized. Load ignores them in
        ' that case and only maximizes.
        Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
        ' Saves the widths of the three visible value columns under the keys that Load reads back.
        Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "ColWidthMain", CStr(spd1_Sheet1.Columns(enmCol.MainVal).Width))
        Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "ColWidthSub", CStr(spd1_Sheet1.Columns(enmCol.AftVal).Width))
        Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", CStr(spd1_Sheet1.Columns(enmCol.Setumei).Width))

    End Sub

    Private Sub FRM_MR42_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Keys are ignored while a custom control's dropdown is open or while the form is disabled
        ' during a load.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode

            '■Enterキーが押された場合
            Case Keys.Enter
                Dim strActControl As String = Me.ActiveControl.Name

        End Select

    End Sub
    ''' <summary>
    ''' spread初期処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSpdDefine() As Integer

        ' Returns 0 on success. Any failure, including a style that cannot be created, leaves -255
        ' and shows errMsg in Finally.
        Dim errMsg As String = ""
        Dim rtn As Integer = -255

        Try
            Me.spd1.TabStripPolicy = TabStripPolicy.Always

            ''フォーカスセル位置明示
            SpdComm.SetFocusIndicator(Me.spd1)

            ''半角カナ入力可
            SpdComm.ChangeInputmap(Me.spd1)

            ''行・列選択の禁止
            Me.spd1.SelectionBlockOptions = SelectionBlockOptions.None

            ''参照形式設定
            Me.spd1.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

            Me.spd1.TextTipPolicy = FarPoint.Win.Spread.TextTipPolicy.Floating

            With Me.spd1.ActiveSheet.Models.Selection
                ' Single cell selection, together with SelectionBlockOptions.None above, keeps the
                ' user on one cell at a time.
                .SelectionPolicy = Model.SelectionPolicy.Single
                .SelectionUnit = Model.SelectionUnit.Cell
            End With

            Me.spd1.ActiveSheet.OperationMode = OperationMode.Normal

            ''スタイル生成　テキスト用
            If SpdComm.AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT, errMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then Exit Try

            ''負数・数値形式
            If SpdComm.AddNamedStyle_Currency(Me.spd1, C_STYLENAME_INTEGER, 0, 0, 999999999, True, errMsg, True, True, True,
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.No) <> 0 Then Exit Try


            ''''入力形式設定▼▼▼

            With spd1_Sheet1

                ''見出し（ヘッダー）設定
                For i As Integer = 0 To .RowCount - 1
                    ' The field rows come from the designer, so each row header takes its caption
                    ' from the row's FieldKm cell.
                    .RowHeader.Cells(i, 0).Text = .Cells(i, enmCol.FieldKm).Text
                Next

                ''''-----------------------------------------------------------
                ''''列定義▼▼▼
                .Columns(enmCol.FieldNm).Visible = False
                .Columns(enmCol.FieldKm).Visible = False
                ' Setumei is a read-only description column and gets the shared locked background
                ' colour.
                .Columns(enmCol.Setumei).BackColor = CtlDef.lockedBackColor
                ''''列定義▲▲▲
                ''''-----------------------------------------------------------
            End With

            ' Unless gunyMIHARAI_OPTION is Ari, the rows for the FB_ fields are hidden. MoveRecord
            ' still fills hidden rows, so the Main and Sub tables must keep those columns.
            If Not gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then
                For cntName As Integer = 0 To spd1_Sheet1.Rows.Count - 1
                    If spd1_Sheet1.Cells(cntName, enmCol.FieldNm).Text = "FB_FL" OrElse
                        spd1_Sheet1.Cells(cntName, enmCol.FieldNm).Text = "FB_BANK_CD" OrElse
                        spd1_Sheet1.Cells(cntName, enmCol.FieldNm).Text = "FB_BANK_NM" OrElse
                        spd1_Sheet1.Cells(cntName, enmCol.FieldNm).Text = "FB_BANK_KN" OrElse
                        spd1_Sheet1.Cells(cntName, enmCol.FieldNm).Text = "FB_SITEN_CD" OrElse
                        spd1_Sheet1.Cells(cntName, enmCol.FieldNm).Text = "FB_SITEN_NM" OrElse
                        spd1_Sheet1.Cells(cntName, enmCol.FieldNm).Text = "FB_SITEN_KN" OrElse
                        spd1_Sheet1.Cells(cntName, enmCol.FieldNm).Text = "FB_KOZA_NO" OrElse
                        spd1_Sheet1.Cells(cntName, enmCol.FieldNm).Text = "FB_KOZA_SYU" OrElse
                        spd1_Sheet1.Cells(cntName, enmCol.FieldNm).Text = "FB_KOZA_KN" OrElse
                        spd1_Sheet1.Cells(cntName, enmCol.FieldNm).Text = "FB_TESURYO_FL" OrElse
                        spd1_Sheet1.Cells(cntName, enmCol.FieldNm).Text = "FB_TESURYO" OrElse
                        spd1_Sheet1.Cells(cntName, enmCol.FieldNm).Text = "FB_FURI_HOU_FL" Then
                        spd1_Sheet1.Rows(cntName).Visible = False
                    End If
                Next
            End If
            rtn = 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errMsg <> "" Then
                Windows.Forms.MessageBox.Show(errMsg, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' 画面状態を設定
    ''' </summary>
    ''' <param name="PI_Mode">セットする画面状態を指定</param>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim errMsg As String = ""

        Try
            ' Each mode sets only the controls listed in its own case. Show, for example, leaves
            ' the function keys as Init or InitErr set them.
            Select Case PI_Mode
                Case MyMode.InitErr
                    Me.pnl1.Visible = False
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    Me.pnl1.Visible = True

                    Me.pnlHd.Visible = True
                    Me.spd1.Visible = False

                    Me.SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    ' Init puts focus on the code box so a code can be typed at once.
                    Me.ActiveControl = Me.txtCd

                Case MyMode.Show
                    Me.spd1.Visible = True
                Case Else
                    ' An unknown mode only produces a message, yet m_mode below still records the
                    ' value.
                    errMsg = "入力パラメータが不正です。PI_Mode = " & CStr(PI_Mode)
            End Select

            Me.m_mode = PI_Mode

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errMsg <> "" Then
                Windows.Forms.MessageBox.Show(errMsg, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 一覧表示ボタン押下時処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncShowItiran() As Integer

        ' Returns 0 right after the background worker is started. The form stays disabled here,
        ' and only the Catch block re-enables it and stops the animation.
        Dim errMsg As String = ""
        Dim rtn As Integer = -255

        Try

            ''画面項目入力不能
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ''スクロールバー、アニメーション表示
            Me.Ani_ProgressRev1.StartDsp()

            ''UIフリーズ防止のためbgWorkerに実行処理を移譲
            Me.spd1_Sheet1.RowCount = 0
            Me.bgWorkerHyoji.RunWorkerAsync()

            rtn = 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            Me.Ani_ProgressRev1.EndDsp()

        Finally
            If errMsg <> "" Then
                Windows.Forms.MessageBox.Show(errMsg, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' On failure the screen goes to InitErr, which hides pnl1 and disables every
                ' function key.
                Call SubChangeMode(MyMode.InitErr)
            End If

        End Try

        Return rtn

    End Function


    ''' <summary>
    ''' This override and the other empty F-key overrides below give those keys no action on this
    ''' screen.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

    End Sub

    Protected Overrides Sub SubF6Syori()

        Dim errMsg As String = ""

        Try

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ''画面項目使用可能
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()
            If errMsg <> "" Then
                Windows.Forms.MessageBox.Show(errMsg, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

    Protected Overrides Sub SubF7Syori()

    End Sub

    Protected Overrides Sub SubF8Syori()


    End Sub

    Protected Overrides Sub SubF9Syori()

    End Sub

    Protected Overrides Sub SubF10Syori()

    End Sub

    Protected Overrides Sub SubF11Syori()

    End Sub

    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnHyoji.Click

        Dim errMsg As String = ""

        Try
            ' A non-empty code is shown at once. An empty code opens txtCd's lookup instead, by
            ' passing a Space key event to ShowSansyo.
            If Me.txtCd.Text <> "" Then

                Call ShowData()

            Else
                Call Me.txtCd.ShowSansyo(New KeyEventArgs(Keys.Space))
            End If

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ''画面項目使用可能
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()
            If errMsg <> "" Then
                Windows.Forms.MessageBox.Show(errMsg, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub ShowData()

        Dim errMsg As String = ""
        Try

            ' Logs the display action together with the code being shown.
            FK01.FK01_WriteOpeLog("表示", "仕入先コード: " & Me.txtCd.Text)

            ''データ取得
            If MDL_MR42_001.GetData(PI_Cd:=Me.txtCd.Text, PR_ds:=Me.m_ds, PR_Err:=errMsg) < 0 Then Exit Sub

            ' An empty first table counts as no history: the labels and buttons are reset, the
            ' grid is hidden, a notice is shown and focus goes back to the code box with its text
            ' selected.
            If Me.m_ds.Tables(0).Rows.Count = 0 Then

                ''ラベル等初期化
                Me.lblLogFl.Text = ""
                Me.lblInpman.Text = ""
                Me.txtUpdTime.Text = ""
                ' Unlike the constructor, this counter puts a space before and after the slash.
                Me.lblCounter.Text = "  0 /   0"

                Me.btnAfter.Enabled = False
                Me.btnPrev.Enabled = False

                Me.spd1.Visible = False

                ''検索の結果、該当するデータがありません
                MessageBox.Show("変更履歴はありませんでした", "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Me.ActiveControl = Me.txtCd
                Me.txtCd.SelectAll()

                Exit Sub
            Else
                ' The tables are kept in fields so that later Prev and Next clicks can move
                ' through them without loading again.
                Me.m_dtMain = Me.m_ds.Tables("Main")
                Me.m_dtSub = Me.m_ds.Tables("Sub")

                ' Starts at the last row of Main; which entry that is depends on the order GetData
                ' returns.
                Call Me.MoveRecord(enmRec.EndRec)
            End If

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ''画面項目使用可能
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()
            If errMsg <> "" Then
                Windows.Forms.MessageBox.Show(errMsg, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Moves m_rowIdx and redraws the whole sheet for that row. MainVal shows the Main row's
    ''' values, AftVal shows the matching Sub row after a change, and cells are coloured where
    ''' values differ.
    ''' </summary>
    Private Sub MoveRecord(ByVal PI_iti As enmRec)
        Dim errMsg As String = ""
        Dim drowMain As DataRow
        Dim drowSub As DataRow
        Dim drowOld As DataRow

        Try
            Select Case PI_iti
                Case enmRec.PrevRec
                    ' At the first row, Prev only disables its button and returns without
                    ' redrawing. Finally still runs and moves focus to the grid.
                    If Me.m_rowIdx <> 0 Then
                        Me.m_rowIdx -= 1
                    Else
                        Me.btnPrev.Enabled = False
                        Exit Sub
                    End If
                Case enmRec.NextRec
                    ' Same rule at the last row for Next, so m_rowIdx can never pass Rows.Count -
                    ' 1.
                    If Me.m_rowIdx <> Me.m_dtMain.Rows.Count - 1 Then
                        Me.m_rowIdx += 1
                    Else
                        Me.btnAfter.Enabled = False
                        Exit Sub
                    End If
                Case enmRec.TopRec
                    ' Top and End leave an empty Main table untouched, because there is no index
                    ' to point at.
                    If Me.m_dtMain.Rows.Count <> 0 Then
                        Me.m_rowIdx = 0
                    Else
                        Exit Sub
                    End If
                Case Else
                    If Me.m_dtMain.Rows.Count <> 0 Then
                        Me.m_rowIdx = Me.m_dtMain.Rows.Count - 1
                    Else
                        Exit Sub
                    End If
            End Select

            drowMain = Me.m_dtMain.Rows(Me.m_rowIdx)
            ' The kind of change sets the label text, its colour, the heading of MainVal and
            ' whether AftVal is shown. Any other LOG_FL value keeps these from the row shown
            ' before.
            Select Case CType(drowMain("LOG_FL"), MstDef.defLogFl)
                Case MstDef.defLogFl.Add
                    Me.lblLogFl.Text = "新規"
                    Me.lblLogFl.ForeColor = Color.Blue
                    Me.spd1_Sheet1.Columns(enmCol.AftVal).Visible = False
                    Me.spd1_Sheet1.Columns(enmCol.MainVal).Label = "新規登録"

                Case MstDef.defLogFl.UpdBefore
                    Me.lblLogFl.Text = "変更"
                    Me.lblLogFl.ForeColor = Color.Green
                    Me.spd1_Sheet1.Columns(enmCol.AftVal).Visible = True
                    Me.spd1_Sheet1.Columns(enmCol.MainVal).Label = "変更前"

                Case MstDef.defLogFl.Del
                    Me.lblLogFl.Text = "削除"
                    Me.lblLogFl.ForeColor = Color.Red
                    Me.spd1_Sheet1.Columns(enmCol.AftVal).Visible = False
                    Me.spd1_Sheet1.Columns(enmCol.MainVal).Label = "削除内容"

            End Select


            ' Cleared on every move so that a row which is not a change never shows the previous
            ' row's "after" values.
            drowSub = Nothing
            '変更の場合のみ変更後のデータを取得する
            If Me.lblLogFl.Text = "変更" Then
                Dim rowsSub() As DataRow
                ' The Sub table row whose CNTER equals this row's NEW_CNTER holds the values after
                ' the change. NEW_CNTER must be numeric, because CInt on a null value throws and
                ' the message box shows the error. With no matching row, drowSub stays Nothing,
                ' and the "after" column is shown blank.
                rowsSub = Me.m_dtSub.Select("CNTER = " & CStr(CInt(drowMain("NEW_CNTER"))))

                If rowsSub.Length > 0 Then
                    drowSub = rowsSub(0)
                End If
            End If

            ' For change and delete rows after the first, the previous Main row is the baseline.
            ' If that row was itself a change, its Sub row is used instead, because that is the
            ' state the previous change produced. For example, if row 1 is a change with NEW_CNTER
            ' 5 and row 2 is shown, the baseline is the Sub row whose CNTER is 5.
            drowOld = Nothing
            ' New-record rows and row 0 get no baseline, so their MainVal cells are never
            ' highlighted.
            If (Me.m_rowIdx <> 0 AndAlso Me.lblLogFl.Text = "変更") Or (Me.m_rowIdx <> 0 AndAlso Me.lblLogFl.Text = "削除") Then
                drowOld = Me.m_dtMain.Rows(Me.m_rowIdx - 1)
                Select Case CType(drowOld("LOG_FL"), MstDef.defLogFl)
                    Case MstDef.defLogFl.UpdBefore
                        Dim rowsSub() As DataRow
                        rowsSub = Me.m_dtSub.Select("CNTER = " & CStr(CInt(drowOld("NEW_CNTER"))))

                        If rowsSub.Length > 0 Then
                            drowOld = rowsSub(0)
                        End If
                    Case Else

                End Select
            End If

            Dim strColName As String
            ' Every sheet row, hidden or not, is filled, so each FieldNm must be a column of Main,
            ' Sub and the baseline row. A missing name throws and ends the redraw through Catch.
            For i As Integer = 0 To Me.spd1_Sheet1.RowCount - 1
                strColName = Me.spd1_Sheet1.Cells(i, enmCol.FieldNm).Text

                Me.spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drowMain(strColName).ToString

                ' The two code fields get a name in parentheses, for example "012 (name)". The
                ' comparisons below still use the raw column values.
                If strColName = "EIG_TNT_CD" Then
                    Me.spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drowMain(strColName).ToString & " (" & drowMain("EIG_TNT_NM").ToString & ")"
                ElseIf strColName = "SOUSAI_TOKSK_CD" Then
                    Me.spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drowMain(strColName).ToString & " (" & drowMain("TOKSK_RM").ToString & ")"
                Else
                    Me.spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drowMain(strColName).ToString
                End If


                If Not drowSub Is Nothing Then

                    If strColName = "EIG_TNT_CD" Then
                        Me.spd1_Sheet1.Cells(i, enmCol.AftVal).Text = drowSub(strColName).ToString & " (" & drowSub("EIG_TNT_NM").ToString & ")"
                    ElseIf strColName = "SOUSAI_TOKSK_CD" Then
                        Me.spd1_Sheet1.Cells(i, enmCol.AftVal).Text = drowSub(strColName).ToString & " (" & drowSub("TOKSK_RM").ToString & ")"
                    Else
                        Me.spd1_Sheet1.Cells(i, enmCol.AftVal).Text = drowSub(strColName).ToString
                    End If

                    'メインと変更前が異なる場合は色を変える
                    If drowMain(strColName).ToString <> drowSub(strColName).ToString Then
                        Me.spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.MistyRose
                        Me.spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Red
                    Else
                        Me.spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.White
                        Me.spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Black
                    End If
                Else
                    ' Without a Sub row, as for new, deleted or unmatched changes, AftVal is
                    ' cleared and set back to plain colours so nothing is left from the previous
                    ' row.
                    Me.spd1_Sheet1.Cells(i, enmCol.AftVal).Text = ""
                    Me.spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.White
                    Me.spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Black
                End If

                If Not drowOld Is Nothing Then
                    '一つ前の情報と異なる場合は色を変える
                    If drowMain(strColName).ToString <> drowOld(strColName).ToString Then
                        Me.spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.LightCyan
                        Me.spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Blue
                    Else
                        Me.spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.White
                        Me.spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Black
                    End If
                Else
                    Me.spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.White
                    Me.spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Black
                End If
            Next

            ' Shows the position as 1-based over the total, each padded to three characters: index
            ' 4 of 12 rows gives "  5/ 12".
            Me.lblCounter.Text = String.Format("{0,3}", Me.m_rowIdx + 1) & "/" & String.Format("{0,3}", Me.m_dtMain.Rows.Count)

            ''登録の場合変更前・変更後ともの入力者名を表示する
            If CInt(drowMain("LOG_FL")) = MstDef.defLogFl.UpdBefore AndAlso drowSub IsNot Nothing Then
                Me.lblInpman.Text = drowSub("INP_NM").ToString
                ' The invariant culture keeps the "/" and ":" separators the same whatever the
                ' machine's regional settings are.
                Me.txtUpdTime.Text = CDate(drowSub("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            Else
                Me.lblInpman.Text = drowMain("INP_NM").ToString
                Me.txtUpdTime.Text = CDate(drowMain("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            End If

            ' The buttons are set again from the new index, so reaching either end disables the
            ' matching button.
            If Me.m_rowIdx = 0 Then
                Me.btnPrev.Enabled = False
            Else
                Me.btnPrev.Enabled = True
            End If

            If Me.m_rowIdx = Me.m_dtMain.Rows.Count - 1 Then
                Me.btnAfter.Enabled = False
            Else
                Me.btnAfter.Enabled = True
            End If

            ' Reveals the grid, which Init mode and the no-data case had hidden.
            Call Me.SubChangeMode(MyMode.Show)

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, "仕入先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Runs on every exit, including the early returns, and sends focus to the grid when it
            ' is visible and to the code box otherwise.
            If Me.spd1.Visible = True Then
                Me.ActiveControl = Me.spd1

            Else
                Me.ActiveControl = Me.txtCd
                Me.txtCd.SelectAll()

            End If
        End Try

    End Sub

    Private Sub txtCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCd.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter is marked handled so the text box does nothing more with it. An empty code
            ' does nothing.
            e.Handled = True
            If Me.txtCd.Text <> "" Then

                Call ShowData()

            End If
        End If
    End Sub

#Region "参照ボタン押下時処理"
    ''' <summary>
    ''' The Cd argument is not used; the code is read from txtCd.Text, the same as in the other
    ''' paths into ShowData.
    ''' </summary>
    Private Sub txtCd_SansyoSelected(ByRef sender As Object, Cd As String) Handles txtCd.SansyoSelected
        If Me.txtCd.Text <> "" Then

            Call ShowData()

        End If
    End Sub


#End Region

    Private Sub btnAfter_Click(sender As Object, e As EventArgs) Handles btnAfter.Click
        ' MoveRecord checks the upper bound itself, so this needs no check of its own.
        Call Me.MoveRecord(enmRec.NextRec)
    End Sub

    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        ' Row 0 is caught inside MoveRecord, which then only disables this button.
        Call Me.MoveRecord(enmRec.PrevRec)
    End Sub


End Class
