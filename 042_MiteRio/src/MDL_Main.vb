''' <summary>
''' The menu's start: one menu at a time, the session set up by FK01_Initialize, and on leaving the
''' terminal's records released by SubAbortSys.
''' </summary>
Public Module MDL_Main

    Private Const C_MSGBOX_TITLE As String = "メインメニュー"

    ''' <summary>Name of the logged-in staff member, shown in the status bar.</summary>
    Public m_InpManNm As String = ""
    ''' <summary>Full path of FkHb_C01.exe, the company-data program that 会社データ追加 starts.</summary>
    Public m_exePath__InsKaisya As String = ""

    Private m_mutex As System.Threading.Mutex

    Public Sub Main()
        Dim strMsg As String = ""
        Dim blnMutex As Boolean = False

        Try
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            blnMutex = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            If FK01_Initialize(True, strMsg) <> 0 Then
                SubAbortSys(strMsg)
                strMsg = ""
                Exit Try
            End If

            SetLoginInfo()

            FK01_WriteOpeLog("起動", "")
            Application.Run(New frmSysMenu())

            SubAbortSys("")
            FK01_Finalize()

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ToString()
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnMutex Then m_mutex.ReleaseMutex()
        End Try
    End Sub

    ''' <summary>After FK01_Initialize: the logged-in staff member's name (M29_TANTO) and the company for the caption.</summary>
    Public Sub SetLoginInfo()
        Dim ds As New DataSet
        m_InpManNm = ""
        If gcnnMain.ExecuteAdapter("SELECT TAN_NM FROM M29_TANTO WHERE KAISYA_CD = @P1 AND TAN_CD = @P2", ds, "", gstrKaiCd, gstrInpMan) = Com01Def.Com01Err.Ok Then
            m_InpManNm = Trim(CStr(ds.Tables(0).Rows(0)("TAN_NM")))
        End If
        gstrFormCaption = gstrKaiMei
    End Sub

End Module
