Option Explicit On
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("DL18.Tests")>

''' <summary>請求書 (DL18) の起動と、画面・印刷処理が共に使う変数</summary>
Module MDL_DL18_Main

#Region "定数定義"
    Public Const C_MSGBOX_TITLE As String = "請求書"
    Public Const C_PG_ID As String = "DL18"
#End Region

#Region "メンバー変数"
    '２重起動防止用
    Private m_mutex As System.Threading.Mutex

    ''' <summary>抽出・印字条件</summary>
    Public m_Joken As MDL_DL18_001.Joken
    ''' <summary>処理中ダイアログ</summary>
    Public m_frmSyori As FRM_COM09_001
    ''' <summary>出力する請求先 (gdtFK26_Seqsk の選択行 + Sumi)</summary>
    Public m_dtPrintOn As DataTable
    ''' <summary>請求書の内容 (SeqInfo, SeqUriage, SeqNyukin)</summary>
    Public m_dsSeq As DataSet
    ''' <summary>請求書の伝票 (売上・入金の伝票ヘッダ)</summary>
    Public m_dtSeqskDen As DataTable

    ''' <summary>INI キー: 正・控のプリンタ名</summary>
    Public m_iniKeyPrinterNm() As String = {"PrinterNm_Sei", "PrinterNm_Hikae"}
    ''' <summary>INI キー: 正・控の出力チェック</summary>
    Public m_iniKeyInsatuOn() As String = {"InsatuOn_Sei", "InsatuOn_Hikae"}
#End Region

    ''' <summary>メインプロシージャー</summary>
    Public Sub Main()
        ' Only one copy of this exe runs. Global setup happens once, and then the main form runs.
        ' The mutex is released in Finally on every path that acquired it.
        Dim strErrMsg As String = ""
        Dim blnMutex As Boolean = False

        Try
            ' 同じフォルダの同じ exe は２つ起動しない
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' WaitOne(0) does not wait. False means another process already holds the same name.
            ' Backslashes were removed from the path because a backslash in a mutex name marks a
            ' namespace prefix.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' The flag is set only after the mutex is owned, so Finally releases only a mutex this
            ' process holds.
            blnMutex = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            ' gstrPgID must be set before the form exists, because its Load passes the value to
            ' FK01_UpdateActivePG.
            gstrPgID = C_PG_ID
            If FK01_Initialize(True, strErrMsg) <> 0 Then Exit Try

            FK01_WriteOpeLog("起動", "")

            Dim frm As New FRM_DL18_001()
            ' The constructor sets Abort when initialisation fails. In that case the form is
            ' disposed without ever being shown.
            If frm.DialogResult <> DialogResult.Abort Then
                Application.Run(frm)
            Else
                frm.Dispose()
            End If

            ' This call is skipped after an exception, after a failed FK01_Initialize and after
            ' the mutex check, since Exit Try jumps to Finally.
            FK01_Finalize()

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & (New StackTrace()).GetFrame(0).GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnMutex Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
