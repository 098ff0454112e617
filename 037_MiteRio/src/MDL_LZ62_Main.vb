' Entry module for the LZ62 program. It holds shared constants such as report titles, Excel sheet
' names and macro file names, along with module-wide state and a settings record structure. Main
' allows only one running instance by using a named mutex. It then sets the program ID,
' initializes FK01, logs the start, runs FRM_LZ62_001 and finalizes. Any error message is shown at
' the end, and the mutex is released only if it was acquired.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports VBReport8.Document

Module MDL_LZ62_Main

    '*****************************************************************************
    '*
    '* 機能   : メンバ変数
    '*****************************************************************************
    Public m_frmSyori As FRM_COM09_001 = Nothing

    '*****************************************************************************
    '* 機能   : 定数宣言
    '*****************************************************************************
    Public Const C_MSGBOX_TITLE = "生産明細表"

    ''' <summary>
    ''' Main copies this into FK01.gstrPgID before FK01_Initialize is called.
    ''' </summary>
    Public Const C_PG_ID As String = "LZ62"

    Public Const C_DEFAULT_JOKEN_DEN_2 As String = "伝票別生産明細表　(２行形式)"
    Public Const C_DEFAULT_JOKEN_KAN_2 As String = "完成品別生産明細表(２行形式)"
    Public Const C_DEFAULT_JOKEN_BHN_2 As String = "部品別生産明細表　(２行形式)"
    Public Const C_DEFAULT_JOKEN_DEN_1 As String = "伝票別生産明細表　(１行形式)"
    Public Const C_DEFAULT_JOKEN_KAN_1 As String = "完成品別生産明細表　(１行形式)"
    Public Const C_DEFAULT_JOKEN_BHN_1 As String = "部品別生産明細表　(１行形式)"

    Public Const C_DEFAULT_JOKEN_GOKEI_KAN As String = "完成品生産合計表"
    Public Const C_DEFAULT_JOKEN_GOKEI_BHN As String = "部品生産合計表"

    Public m_DefaultJokenCount As Integer

    Public m_defaultJoken As New List(Of String)

    'EXCELシート名
    Public Const C_XLS_SHEET_NM_DEN_2 As String = "伝票別生産明細表２"
    Public Const C_XLS_SHEET_NM_KAN_2 As String = "完成品別生産明細表２"
    Public Const C_XLS_SHEET_NM_BHN_2 As String = "部品別生産明細表２"

    Public Const C_XLS_SHEET_NM_DEN_1 As String = "伝票別生産明細表１"
    Public Const C_XLS_SHEET_NM_KAN_1 As String = "完成品別生産明細表１"
    Public Const C_XLS_SHEET_NM_BHN_1 As String = "部品別生産明細表１"

    Public Const C_XLS_SHEET_NM_GOKEI As String = "生産合計表"

    '最大パラメーター数
    Public Const C_USER_JOKEN_MAX As Integer = 20

    ''' <summary>
    ''' The leading backslash lets this name be appended directly to a folder path that has no
    ''' trailing separator.
    ''' </summary>
    Public Const C_XLS_CONVERT_FILENM As String = "\FkHb_HenkanMacro.xlsm"
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"

    Public m_Joken As ProductionReport.Joken

    Public m_ExcelTemplateNm As String

    ''' <summary>
    ''' Held from startup until Main's Finally block; it is released only when bInit shows this
    ''' process acquired it.
    ''' </summary>
    Dim m_mutex As System.Threading.Mutex     '多重起動抑止

    ''' <summary>
    ''' One settings record; SetItem fills it from separate values, CopyItem from an
    ''' FK01.gtypUnyoInfo record.
    ''' </summary>
    Public Structure typKinouInfo

        Public PGID As String
        Public TAN_CD As String
        Public UNYO_KEY As String
        Public KEY_NM As String '機能名　表示用
        Public CAPTION As String
        Public UNYO_VAL As String
        Public HENKO_OK As Boolean
        Public HYOJI_OK As Boolean
        Public UNYO_VAL_New As String

        Public BIKOU_1 As String
        Public BIKOU_2 As String
        Public BIKOU_3 As String

        ''' <summary>
        ''' The integer flags become True only for exactly 1, so 0, 2 or -1 all give False. UNYO_VAL
        ''' and UNYO_VAL_New both start from PI_Val.
        ''' </summary>
        Public Sub SetItem(ByVal PI_TanCd As String, ByVal PI_PGID As String, ByVal PI_Key As String,
                           ByVal PI_KeyNm As String, ByVal PI_Val As String, ByVal PI_HenkoOk As Integer,
                           ByVal PI_HyojiOk As Integer, Optional ByVal PI_Bikou1 As String = "",
                           Optional ByVal PI_Bikou2 As String = "", Optional ByVal PI_Bikou3 As String = "")
            TAN_CD = PI_TanCd
            PGID = PI_PGID
            KEY_NM = PI_KeyNm
            UNYO_KEY = PI_Key
            UNYO_VAL = PI_Val
            UNYO_VAL_New = PI_Val
            If PI_HenkoOk = 1 Then
                HENKO_OK = True
            Else
                HENKO_OK = False
            End If

            If PI_HyojiOk = 1 Then
                HYOJI_OK = True
            Else
                HYOJI_OK = False
            End If

            BIKOU_1 = PI_Bikou1
            BIKOU_2 = PI_Bikou2
            BIKOU_3 = PI_Bikou3

        End Sub

        ''' <summary>
        ''' Same field mapping as SetItem, except that the flags are copied as Booleans without
        ''' conversion. PI_Unyo is only read.
        ''' </summary>
        Public Sub CopyItem(ByRef PI_Unyo As FK01.gtypUnyoInfo)
            TAN_CD = PI_Unyo.TAN_CD
            PGID = PI_Unyo.PGID
            KEY_NM = PI_Unyo.KEY_NM
            UNYO_KEY = PI_Unyo.UNYO_KEY
            UNYO_VAL = PI_Unyo.UNYO_VAL
            UNYO_VAL_New = PI_Unyo.UNYO_VAL
            HENKO_OK = PI_Unyo.HENKO_OK
            HYOJI_OK = PI_Unyo.HYOJI_OK
            BIKOU_1 = PI_Unyo.BIKOU_1
            BIKOU_2 = PI_Unyo.BIKOU_2
            BIKOU_3 = PI_Unyo.BIKOU_3
        End Sub

    End Structure
    '*****************************************************************************
    '* 機能   : メインルーチン
    '*
    '*****************************************************************************
    <STAThread>
    Public Sub Main()

        Dim strMSG As String = ""

        Dim bInit As Boolean
        Dim exeName As String
        bInit = False        '初期処理完了

        Try
            bInit = False

            ' アプリケーションの実行ファイルパスを取得する
            exeName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")

            '多重起動チェック
            m_mutex = New System.Threading.Mutex(False, exeName)
            ' A zero timeout makes WaitOne return at once. False means another process already
            ' owns the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                ' bInit stays False so that Finally does not call ReleaseMutex on a mutex this
                ' process never acquired, which would throw.
                bInit = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' No message loop has started yet, so Main simply falls through to Finally.
                Application.Exit()
            Else
                bInit = True

                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                FK01.gstrPgID = C_PG_ID

                ' A nonzero result ends Main here. Finally still runs, showing any strMSG that was
                ' filled and releasing the mutex.
                If FK01_Initialize(True, strMSG) <> 0 Then
                    Return
                End If

                FK01_WriteOpeLog("起動", "")

                Using frmSyori As New FRM_LZ62_001
                    ' If the form's DialogResult is already Abort once it is constructed, Run is
                    ' skipped and Main goes straight to finalization.
                    If frmSyori.DialogResult <> DialogResult.Abort Then

                        Application.Run(frmSyori)
                    End If
                End Using

                '終了処理
                FK01_Finalize()
            End If

        Catch ex As Exception
            ' The StackTrace is created here, so frame 0 is Main itself rather than the frame
            ' where the exception was thrown.
            Dim stFrame As New System.Diagnostics.StackTrace
            Dim method As System.Reflection.MethodBase = stFrame.GetFrame(0).GetMethod()
            strMSG = ex.Message & vbCrLf & vbCrLf & method.ToString
        Finally

            ' strMSG can come from FK01_Initialize or from the Catch block. An empty string means
            ' nothing is shown.
            If strMSG <> "" Then
                MessageBox.Show(strMSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            If bInit = True Then
                m_mutex.ReleaseMutex()
            End If
        End Try

    End Sub

End Module
