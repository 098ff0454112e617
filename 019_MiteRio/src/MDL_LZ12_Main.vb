Option Explicit On

Imports System.Threading

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("LZ11LZ12.Tests")>

''' <summary>
''' LZ12 商品台帳の起動。商品在庫一覧表 (LZ11) が行のダブルクリックで
''' "会社 担当者 端末 端末名 0 倉庫 商品 期間From 期間To 品名順 倉庫の事業所(なしは Blank)" で起動する。
''' </summary>
Module MDL_LZ12_Main
    Public Const C_MSGBOX_TITLE As String = "商品台帳"
    Public Const C_PG_ID As String = "LZ12"

    ''' <summary>
    ''' Filled by SetJoken before the form is created. The form reads it from Load onward.
    ''' </summary>
    Public m_Joken As MDL_LZ12_001.Joken

    'Mutexオブジェクト
    Private m_mutex As Mutex

    Public Sub Main()
        Dim strMsg As String = ""
        Dim blnFlg As Boolean = False

        Try
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A zero timeout checks ownership without waiting. Failure means another process
            ' already holds the mutex named from this executable's path.
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' No message loop is running yet, so this simply leads to the end of Main. blnFlg
                ' stays False, so Finally does not release a mutex this run does not own.
                Application.Exit()
            Else
                ' Marks the mutex as owned, so Finally releases it on every later path, including
                ' errors.
                blnFlg = True
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)
                gstrPgID = C_PG_ID

                '共通最初処理
                If FK01_Initialize(True, strMsg) <> C_OK Then Exit Try

                ' If the parameters are rejected, the form never opens and the message is shown by
                ' Finally. FK01_Finalize still runs afterwards.
                If SetJoken(gstrAddParam, strMsg) = C_OK Then
                    FK01_WriteOpeLog("起動", "商品: " & m_Joken.HinCdFr & ", 期間: " & m_Joken.KikanFr & " ～ " & m_Joken.KikanTo)
                    ' Using disposes the form once Application.Run returns after it closes.
                    Using frm As New FRM_LZ12_001
                        Application.Run(frm)
                    End Using
                End If

                '共通最後処理 (起動登録を消す)
                FK01_Finalize()
            End If

        Catch ex As Exception
            ' The StackTrace is made inside the Catch, so frame 0 names Main rather than the
            ' method that threw.
            strMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnFlg Then m_mutex.ReleaseMutex()
        End Try
    End Sub

    ''' <summary>起動の追加パラメータ (1 から: 0, 倉庫, 商品, 期間From, 期間To, 品名順, 倉庫の事業所) を条件にする。</summary>
    Public Function SetJoken(ByVal PI_Param() As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Indices up to 7 are read below, so at least eight entries are required. A shorter or
        ' missing array is rejected before m_Joken is touched.
        If PI_Param Is Nothing OrElse PI_Param.Length < 8 Then
            PO_ErrMsg = "起動パラメータが不足しています。" & vbCrLf & "(商品在庫一覧表の明細行から起動してください)"
            Return -1
        End If
        ' Resets the conditions before the fields are set from the parameters.
        m_Joken.Initialize()
        ' Entries 0 and 1 are not read. The warehouse code starts at index 2.
        m_Joken.SoukoCd = Trim(PI_Param(2))
        m_Joken.HinCdFr = Trim(PI_Param(3))
        ' Only one item is shown, so the To code equals the From code.
        m_Joken.HinCdTo = m_Joken.HinCdFr
        m_Joken.KikanFr = Trim(PI_Param(4))
        m_Joken.KikanTo = Trim(PI_Param(5))
        ' Only an exact match with the numeric text of HinNarabi.Km selects name order. Any other
        ' value, blank included, falls back to code order.
        m_Joken.HinJun = If(Trim(PI_Param(6)) = CStr(CInt(MDL_LZ12_001.HinNarabi.Km)), MDL_LZ12_001.HinNarabi.Km, MDL_LZ12_001.HinNarabi.Cd)
        ' The literal "Blank" stands for no office and becomes an empty code. Any other text is
        ' kept trimmed.
        m_Joken.SokJigyouCd = If(Trim(PI_Param(7)) = "Blank", "", Trim(PI_Param(7)))
        Return C_OK
    End Function

End Module
