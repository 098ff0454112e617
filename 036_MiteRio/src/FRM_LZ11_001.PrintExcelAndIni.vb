' Builds the stock report from the current conditions and either prints it (F10, with an optional
' preview) or saves it as an Excel file that a macro then post-processes and opens (F11); it also
' saves and restores the filter options in the program's INI file. Both outputs pass through
' PrintCommon, which checks the template, builds the condition header text, sets the layout fields
' and calls PrintData; the caller then wraps the XlsxReport1 document in a preview form. The
' progress form in m_frmSyori is shared across these methods: PrintCommon closes it only on
' success, so both handlers' Finally blocks close whatever is still open. ReadIni and WriteIni
' must keep the same key names and the "1"/"0" flag encoding.
Option Explicit On
Option Strict On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_LZ11_001
    Inherits MiteRio.FRM_COM01_001

    'シート名
    Public Const C_XLS_CONVERT_FILENM As String = "\FkHb_HenkanMacro.xlsm"          'VBReport から起動するマクロのあるExcelファイル名


    '*******************************************************************************
    '*　処理説明　: 印刷
    '*　引数　　　:
    '*　戻り値　　:
    '*******************************************************************************
    Protected Overrides Sub SubF10Syori()
        ' Collects any failure text and is shown only once, in Finally, so early exits that fill
        ' it (such as a failed PrintCommon) still reach the user.
        Dim strErrMsg As String = ""
        Try

            ' The form stays disabled for the whole run; Finally re-enables it on every path,
            ' including exceptions and Exit Sub.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '操作ログ
            FK01.FK01_WriteOpeLog("印刷", "期間: " & txtKikanFr.Text & " ～ " & txtKikanTo.Text & _
                  ", 商品コード: " & txtHinCdFr.Text & " ～ " & txtHinCdTo.Text)

            'プリンタチェック
            Dim strMainPrinterName As String = ""
            Dim bolCbMainFind As Boolean = False
            Dim strWarMsg As String = ""
            ' The candidate printer is the name stored under ZenkaiPrinterName in this form's
            ' section of the program INI file.
            Call Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", strMainPrinterName)

            Dim MyCheckedPrinterName As String = ""
            MyCheckedPrinterName = Com02.Com02_CheckWanPrinter(strMainPrinterName, strWarMsg, bolCbMainFind)
            ' When the check returns an empty name, the text it left in strWarMsg is used as the
            ' printer name instead.
            If MyCheckedPrinterName = "" Then
                MyCheckedPrinterName = strWarMsg
                ' The job is abandoned only when no name was found and preview is off; with
                ' preview checked the run continues even with an empty printer name.
                If chkPreview.Checked = False And MyCheckedPrinterName = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & _
                            "プリンタを設定してください", C_XLS_SHEET_NM, MessageBoxButtons.OK)
                    Exit Sub
                End If
            End If

            'デフォルトプリンタを設定
            FK01.FK01_SetDefaultPrinter(MyCheckedPrinterName)

            '印刷処理
            If Me.PrintCommon(False, strErrMsg) < 0 Then
                ' On failure PrintCommon has already put its message in strErrMsg, and Finally
                ' displays it and restores the default printer.
                Exit Sub
            End If

            'プレビュー呼び出し
            Dim fmPrev As New FRM_COM01_Preview(C_XLS_SHEET_NM, FK01.gstrMyTmpDirNm & "\商品在庫一覧表", MyCheckedPrinterName)
            fmPrev.SetDocument(Me.XlsxReport1.GetDocument(C_XLS_SHEET_NM))
            ' Preview shows the document modally and lets the user print from there; otherwise it
            ' goes straight to MyCheckedPrinterName.
            If chkPreview.Checked Then
                fmPrev.ShowDialog(Me)
            Else
                fmPrev.PrintDirect()
            End If
            fmPrev.Dispose()
            fmPrev = Nothing

        Catch ex As Exception
            ' GetFrame(0) is the frame of the method running this Catch, so the message ends with
            ' this handler's class and name, not the place where the exception was thrown.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            ' Restores the saved default printer on every path, including the early exit when no
            ' printer was usable.
            Call FK01.FK01_SetDefaultPrinter(FK01.gstrDefaultPrinterNm)
            Try
                ' m_frmSyori is still set when PrintCommon exited or threw before closing its
                ' progress form. The inner Try ignores close errors so the form is always
                ' re-enabled.
                If m_frmSyori Is Nothing = False Then
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '*******************************************************************************
    '*　処理説明　: Excel 出力
    '*　引数　　　:
    '*　戻り値　　:
    '*******************************************************************************
    Protected Overrides Sub SubF11Syori()
        Dim strErrMsg As String = ""
        Try

            ' With no rows there is nothing to export; Exit Sub goes through Finally, which shows
            ' this message.
            If spdMain.ActiveSheet.RowCount = 0 Then
                strErrMsg = "出力するデータがありません"
                Exit Sub
            End If
            Dim strExcelFullPath As String = ""
            ' A negative return from the save dialog ends the export before the form is disabled;
            ' any text it put in strErrMsg is still shown by Finally.
            If Com08.COM08_ShowOpenFileDialog("保存先のファイルを指定してください",
                                    "商品在庫一覧表.xlsx",
                                    FK01.gstrMyTmpDirNm, strExcelFullPath, strErrMsg) < 0 Then Exit Sub

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '操作ログ
            FK01.FK01_WriteOpeLog("エクセル", "期間: " & txtKikanFr.Text & " ～ " & txtKikanTo.Text & _
                  ", 商品コード: " & txtHinCdFr.Text & " ～ " & txtHinCdTo.Text)


            '印刷処理
            If Me.PrintCommon(True, strErrMsg) < 0 Then
                ' PrintCommon is called with True here so PrintData knows the output is meant for
                ' Excel.
                Exit Sub
            End If

            'Excel呼び出し
            Dim fmPrev As New FRM_COM01_Preview(C_XLS_SHEET_NM, strExcelFullPath, "")
            fmPrev.SetDocument(Me.XlsxReport1.GetDocument(C_XLS_SHEET_NM))
            ' The workbook is written to strExcelFullPath, the path given to the preview form's
            ' constructor, before the macro runs on it.
            fmPrev.ExcelOutDirect()
            fmPrev.Dispose()

            Call FK01.FK01_FncToTopGamen(Me.Handle, "")
            ' PrintCommon has already closed and cleared its own progress form, so a new one is
            ' opened for the macro step.
            m_frmSyori = New FRM_COM09_001(Me, True, "エクセル編集中")
            m_frmSyori.SetBarValue(1, 0, 0)

            ' Runs the conversion macro in C_XLS_CONVERT_FILENM from the Xls directory on the
            ' saved file, passing the page-row and start-row values PrintCommon set. A non-zero
            ' result exits with the progress form still open for Finally to close and with the
            ' error text to display.
            If Com08.COM08_RunMacro2(FK01.gstrXlsDirNm, C_XLS_CONVERT_FILENM,
                        C_XLS_CONVERT_MACRONM, strExcelFullPath, strErrMsg,
                        New String() {strExcelFullPath, CStr(m_Design_PageRow), CStr(m_Design_StartRow)}) <> 0 Then
                Exit Sub
            End If
            m_frmSyori.CountUp(0)

            Call FK01.FK01_FncToTopGamen(Me.Handle, strErrMsg)
            m_frmSyori.Close()
            m_frmSyori = Nothing

            ' Opens the finished file with the application associated with its extension; this is
            ' reached only after the macro returned 0.
            System.Diagnostics.Process.Start(strExcelFullPath)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            Try
                If m_frmSyori Is Nothing = False Then
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

    '*******************************************************************************
    '*　処理説明　: Excel 印刷共通処理
    '*　引数　　　: PI_ForExcel 
    '*　引数　　　: PO_ErrMSg 
    '*　戻り値　　:  -255 | 0(成功) 
    '*******************************************************************************
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean,
                                   ByRef PO_ErrMsg As String) As Integer
        ' Starts as failure so that any early exit or exception returns -255; only the end of the
        ' success path sets 0.
        PrintCommon = -255
        Try
            ' Cleared so the caller sees a message only from this call.
            PO_ErrMsg = ""

            '帳票デザイン確認
            If (Com05.Com05_CheckFileExist(FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0) Then
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf &
                    "(" & FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Function
            End If

            ' The progress form is closed here only on success; on failure it stays in m_frmSyori
            ' and the caller's Finally closes it.
            m_frmSyori = New FRM_COM09_001(Me, True, "データ出力中")
            m_frmSyori.SetBarValue(1, 0, 0)
            ' Reset before each run so a previous run's page count does not carry over.
            m_outPageCount = 0

            '印字条件
            m_prtJoken.Length = 0
            ' The header line shows the chosen report type, the period from m_Joken formatted by
            ' Com06_DayFmt, and the product range. The period comes from m_Joken, while the
            ' product part reads the text boxes and name labels directly.
            m_prtJoken.Append(cboTyohyo.SelectedItem.Text & " ")
            m_prtJoken.Append("期間: " + Com06.Com06_DayFmt(m_Joken.KikanFr) &
                                "～" & Com06.Com06_DayFmt(m_Joken.KikanTo) & " ")
            m_prtJoken.Append("商品: " & txtHinCdFr.Text & " " & lblHinRmFr.Text &
                            "～" & txtHinCdTo.Text & " " & lblTokskRmTo.Text)

            ' Layout constants are copied into fields that PrintData uses; SubF11Syori also passes
            ' PageRow and StartRow to the macro.
            m_Design_StartRow = C_DSN_START_ROW
            m_Design_Cols = C_DSN_COLS
            m_Design_PageRow = C_DSN_PAGEROW

            ' When FK01.gunyUSE_IRISU_CASE is Ari, the case-quantity sheet and its row count are
            ' used; otherwise the standard sheet and rows.
            If FK01.gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari Then
                m_Design_ShtNm = C_XLS_SHEET_NM_USECASE
                m_Design_Rows = C_DSN_ROWS_USECASE
            Else
                m_Design_ShtNm = C_XLS_SHEET_NM
                m_Design_Rows = C_DSN_ROWS
            End If

            '印刷処理
            If Me.PrintData(PI_ForExcel) < 0 Then
                ' PrintData takes no message parameter, so PO_ErrMsg stays empty on this exit and
                ' the caller gets -255 with no text.
                Exit Function
            End If

            ' PO_ErrMsg is always empty here, because it was cleared at the start and only the
            ' Catch sets it.
            Call FK01.FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)

            m_frmSyori.Close()
            m_frmSyori = Nothing

            PrintCommon = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' Keeps the To code at least equal to the From code by string comparison. For example, From
    ''' "A200" and To "A150" sets To to "A200" and copies the From name label. An empty To is always
    ''' less than a non-empty From, so it is filled in too.
    ''' </summary>
    Private Sub txtTokskCdFr_Validated(sender As Object, e As EventArgs) Handles txtHinCdFr.Validated
        If txtHinCdTo.Text < txtHinCdFr.Text Then
            txtHinCdTo.Text = txtHinCdFr.Text
            lblTokskRmTo.Text = lblHinRmFr.Text
        End If
    End Sub

    '*******************************************************************************
    '*　処理説明　: メインのINIを読み込む
    '*　引数　　　:
    '*　戻り値　　:　0(成功) -255
    '*******************************************************************************
    Private Function ReadIni() As Integer

        Dim strErrMsg As String = ""
        Dim strValue As String = ""

        ' Stays -255 if any conversion throws; flags after the failing key keep their previous
        ' values.
        ReadIni = -255
        Try
            ' Zaiko changes only when the key was read and is non-empty; otherwise m_Joken.Zaiko
            ' keeps its current value. Non-numeric text makes CInt throw, which leads to the
            ' message and -255.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Zaiko", strValue) = 0 And _
                       strValue <> "" Then
                m_Joken.Zaiko = CType(CInt(strValue), ZaikoJotai)
            End If
            ' A flag becomes True only for exactly "1"; a missing key, "0" or any other text gives
            ' False.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_Hassei0", strValue) = 0 And _
                       strValue = "1" Then
                m_Joken.Jogai_Hassei0 = True
            Else
                m_Joken.Jogai_Hassei0 = False
            End If
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_StartZan0", strValue) = 0 And _
                       strValue = "1" Then
                m_Joken.Jogai_StartZan0 = True
            Else
                m_Joken.Jogai_StartZan0 = False
            End If
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_EndZan0", strValue) = 0 And _
                       strValue = "1" Then
                m_Joken.Jogai_EndZan0 = True
            Else
                m_Joken.Jogai_EndZan0 = False
            End If
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_All0", strValue) = 0 And _
                       strValue = "1" Then
                m_Joken.Jogai_All0 = True
            Else
                m_Joken.Jogai_All0 = False
            End If

            ReadIni = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' The error is shown here, so callers receive both the message and the -255 result.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function


    '*******************************************************************************
    '*　処理説明　: メインのINIに書き込む
    '*　引数　　　:
    '*　戻り値　　:　0(成功) -255
    '*******************************************************************************
    Private Function WriteIni() As Integer

        Dim strErrMsg As String = ""

        ' Com05_IniSet results are not checked; only an exception makes this return -255.
        WriteIni = -255
        Try
            ' Zaiko is stored as its integer value, matching the CInt and cast back in ReadIni.
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Zaiko", CStr(CInt(m_Joken.Zaiko)))
            ' Both branches write, so a stale "1" from an earlier save is always overwritten with
            ' "0".
            If m_Joken.Jogai_Hassei0 = True Then
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_Hassei0", "1")
            Else
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_Hassei0", "0")
            End If
            If m_Joken.Jogai_StartZan0 = True Then
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_StartZan0", "1")
            Else
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_StartZan0", "0")
            End If
            If m_Joken.Jogai_EndZan0 = True Then
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_EndZan0", "1")
            Else
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_EndZan0", "0")
            End If
            If m_Joken.Jogai_All0 = True Then
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_All0", "1")
            Else
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_All0", "0")
            End If

            WriteIni = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    Private Enum MyMode As Integer
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum

    ''' <summary>
    ''' Zero-based column positions. The quantity group (9–16) and the case group (17–24) have eight
    ''' parallel columns each, and ListEnd is 27, one past the last column (26), which equals the
    ''' number of columns listed above it.
    ''' </summary>
    Private Enum enmCol As Integer
        SortKey1 = 0
        SortKey2 = 1
        HinCd_Hihyoji = 2
        GrpCd = 3
        GrpNm = 4
        HinCd = 5
        HinNm = 6
        HiriSur = 7
        TanaHou = 8
        Sur_Tanka = 9
        Sur_Zan_Start = 10
        Sur_Sir = 11
        Sur_Uri = 12
        Sur_Nyuuko = 13
        Sur_Syukko = 14
        Sur_Zan_End = 15
        Sur_ZanKin = 16
        Case_Tanka = 17
        Case_Zan_Start = 18
        Case_Sir = 19
        Case_Uri = 20
        Case_Nyuuko = 21
        Case_Syukko = 22
        Case_Zan_End = 23
        Case_ZanKin = 24
        LastSirYmd = 25
        LastUriYmd = 26
        ListEnd = 27
    End Enum

End Class
