''' <summary>ファイルの選択と Excel の共通処理</summary>
Public Module Com08

    '-------------------------------------------------------------------------
    '　機能：保存先のファイルを選ばせる（Excel ブック）
    'パラメータ：PI_Title       : (INPUT)ダイアログの表題
    '          ：PI_FileNm      : (INPUT)初めに出すファイル名
    '          ：PI_InitDir     : (INPUT)初めに開くフォルダ
    '          ：PO_FullPath    : (OUTPUT)選ばれたファイルのフルパス
    '          ：PO_ErrMsg      : (OUTPUT)エラーメッセージ
    '戻り値　　：0=OK, -1=キャンセル, -255=エラー
    '-------------------------------------------------------------------------
    Public Function COM08_ShowOpenFileDialog(ByVal PI_Title As String, ByVal PI_FileNm As String, ByVal PI_InitDir As String,
                                             ByRef PO_FullPath As String, ByRef PO_ErrMsg As String) As Integer
        ' Despite its name, this shows a save dialog. It returns whatever ShowSaveDialog returns.
        Return ShowSaveDialog(PI_Title, PI_FileNm, PI_InitDir, "Excel ブック (*.xlsx)|*.xlsx|すべてのファイル (*.*)|*.*", PO_FullPath, PO_ErrMsg)
    End Function

    ''' <summary>保存先の CSV ファイルを選ばせる（戻り値は COM08_ShowOpenFileDialog と同じ）</summary>
    Public Function COM08_ShowOpenFileDialog_CSV(ByVal PI_Title As String, ByVal PI_FileNm As String, ByVal PI_InitDir As String,
                                                 ByRef PO_FullPath As String, ByRef PO_ErrMsg As String) As Integer
        Return ShowSaveDialog(PI_Title, PI_FileNm, PI_InitDir, "CSV ファイル (*.csv)|*.csv|すべてのファイル (*.*)|*.*", PO_FullPath, PO_ErrMsg)
    End Function

    Private Function ShowSaveDialog(ByVal PI_Title As String, ByVal PI_FileNm As String, ByVal PI_InitDir As String, ByVal PI_Filter As String,
                                    ByRef PO_FullPath As String, ByRef PO_ErrMsg As String) As Integer
        ' Both outputs are reset first, so after a cancel or an error the caller sees "" in both.
        PO_FullPath = ""
        PO_ErrMsg = ""
        Try
            Using dlg As New SaveFileDialog()
                dlg.Title = PI_Title
                dlg.FileName = PI_FileNm
                dlg.Filter = PI_Filter
                ' DefaultExt is the extension of the suggested name without its dot, so with
                ' AddExtension a typed name without an extension gets it. A Nothing PI_FileNm
                ' makes GetExtension return Nothing, and TrimStart then throws, which gives -255.
                dlg.DefaultExt = System.IO.Path.GetExtension(PI_FileNm).TrimStart("."c)
                dlg.AddExtension = True
                dlg.OverwritePrompt = True
                ' The initial folder is set only when it is non-blank and exists; otherwise the
                ' dialog chooses its own.
                If PI_InitDir <> "" AndAlso System.IO.Directory.Exists(PI_InitDir) Then dlg.InitialDirectory = PI_InitDir
                ' Any result other than OK, such as Cancel, returns -1 and leaves PO_FullPath as
                ' "".
                If dlg.ShowDialog() <> DialogResult.OK Then Return -1
                PO_FullPath = dlg.FileName
            End Using
            Return 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        End Try
    End Function

    '-------------------------------------------------------------------------
    '　機能：マクロブックのマクロを Excel で実行する
    'パラメータ：PI_XlsDir      : (INPUT)マクロブックのフォルダ
    '          ：PI_MacroFileNm : (INPUT)マクロブックのファイル名（"\Book.xlsm"）
    '          ：PI_MacroNm     : (INPUT)マクロ名
    '          ：PI_TargetFile  : (INPUT)マクロが編集するファイル
    '          ：PO_ErrMsg      : (OUTPUT)エラーメッセージ
    '          ：PI_Args        : (INPUT)マクロの引数
    '戻り値　　：0=OK, -255=エラー
    '-------------------------------------------------------------------------
    Public Function COM08_RunMacro2(ByVal PI_XlsDir As String, ByVal PI_MacroFileNm As String, ByVal PI_MacroNm As String,
                                    ByVal PI_TargetFile As String, ByRef PO_ErrMsg As String, ByVal PI_Args() As String) As Integer
        PO_ErrMsg = ""
        ' The leading "\" or "/" is removed because Path.Combine returns a rooted second argument
        ' on its own. Example: "C:\Xls" with "\Book.xlsm" would give "\Book.xlsm"; after trimming
        ' it gives "C:\Xls\Book.xlsm".
        Dim macroBook As String = System.IO.Path.Combine(PI_XlsDir, PI_MacroFileNm.TrimStart("\"c, "/"c))
        If System.IO.File.Exists(macroBook) = False Then
            PO_ErrMsg = "マクロファイルがありません" & vbCrLf & "(" & macroBook & ")"
            Return -255
        End If
        ' Both files are checked before Excel starts, so a missing file returns -255 without
        ' creating an Excel instance.
        If System.IO.File.Exists(PI_TargetFile) = False Then
            PO_ErrMsg = "ファイルがありません" & vbCrLf & "(" & PI_TargetFile & ")"
            Return -255
        End If

        Dim xlApp As Global.Excel.Application = Nothing
        Try
            xlApp = New Global.Excel.Application()
            ' Excel stays hidden with alerts off, so no dialog can wait for a user during the run.
            xlApp.Visible = False
            xlApp.DisplayAlerts = False
            ' The macro book is opened with UpdateLinks 0 and ReadOnly True.
            Dim wb As Global.Excel.Workbook = xlApp.Workbooks.Open(macroBook, 0, True)
            ' A Nothing argument array becomes an empty Object array; otherwise each string is
            ' boxed as Object for Run.
            Dim args() As Object = If(PI_Args Is Nothing, New Object() {}, Array.ConvertAll(PI_Args, Function(s) CObj(s)))
            ' The macro is qualified with the quoted workbook name, so the macro in that book is
            ' run and a name containing spaces still parses.
            xlApp.Run("'" & wb.Name & "'!" & PI_MacroNm, args)
            ' The book is closed without saving, so the macro book on disk is not changed by the
            ' run.
            wb.Close(False)
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "Excel のマクロ（" & PI_MacroNm & "）でエラーが発生しました" & vbCrLf & ex.Message
            Return -255
        Finally
            ' Quit is in Finally, so Excel is asked to exit after success and after any exception.
            ' It is skipped only if creating the Application itself failed.
            If xlApp IsNot Nothing Then xlApp.Quit()
        End Try
    End Function

End Module
