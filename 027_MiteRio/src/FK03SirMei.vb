' Opens a modal selection dialog and hands the chosen record back through a module-wide form
' reference and a shared result structure. ShowSansyo resets the caller's output and m_SansyoInfo,
' builds the form only when none is kept from an earlier call, shows it modally, then reads
' IsSelected and SelData from m_SansyoInfo to pick its return code. EndSansyo closes and drops the
' kept form from anywhere. The structures below carry the initial conditions into the form and the
' selection back out.
Option Strict On
Option Explicit On

Public Module FK03SirMei

    Private Const C_MODULE_NAME As String = "FK03SirMei"

    ''' <summary>
    ''' Kept between calls so that a later ShowSansyo reuses the same form; only EndSansyo or the
    ''' cleanup after a failed ShowSansyo clears it.
    ''' </summary>
    Public m_SansyoForm As FRM_FK03_SIR_MEI
    ''' <summary>
    ''' Read after ShowDialog returns, so it must be reset before each show or a stale selection
    ''' from an earlier call would be returned.
    ''' </summary>
    Public m_SansyoInfo As gtypFK03SirMeiInfo

    Public Function ShowSansyo(ByRef PI_OwnerForm As System.Windows.Forms.Form, ByVal PI_Default_SirskCd As String, ByVal PI_IsLock_SirskCd As Boolean, ByVal PI_InitialCond_KeijoFl As genmFK03InitialCond_KeijoFl, ByVal PI_Default_HinCd As String, ByVal PI_IsLock_HinCd As Boolean, ByRef PO_SelData As gtypFK03SirMei, Optional ByVal PI_CanUseDenpyoHyouji As Boolean = False) As Integer

        Dim strResultMessage As String = ""
        ' Stays -255 if the form reports Abort when built or an exception is thrown; 0 means a
        ' selection was made, and 100 means the dialog closed without one.
        Dim RetVal As Integer = -255

        Dim InitialCond As gtypFK03SirMeiInitialCond

        Try

            strResultMessage = ""

            '---------------------------------------------------------------------------
            '   実行
            '---------------------------------------------------------------------------
            PO_SelData.Initialize()

            m_SansyoInfo.Initialize()

            ' The initial conditions are applied only when the form is built, so on a reused form
            ' this call's default and lock parameters have no effect.
            If m_SansyoForm Is Nothing Then
                InitialCond = New gtypFK03SirMeiInitialCond
                InitialCond.Initialize()
                InitialCond.Default_SirskCd = Trim(PI_Default_SirskCd)
                InitialCond.IsLock_SirskCd = PI_IsLock_SirskCd
                InitialCond.Default_KeijoFl = PI_InitialCond_KeijoFl
                InitialCond.Default_HinCd = Trim(PI_Default_HinCd)
                InitialCond.IsLock_HinCd = PI_IsLock_HinCd
                InitialCond.CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji

                m_SansyoForm = New FRM_FK03_SIR_MEI(InitialCond)
                ' Leaving the Try with RetVal still negative lets Finally dispose the new form and
                ' clear the reference, so the next call builds a fresh one.
                If m_SansyoForm.DialogResult = Windows.Forms.DialogResult.Abort Then Exit Try
            End If
            Call m_SansyoForm.ShowDialog(PI_OwnerForm)

            If m_SansyoInfo.IsSelected Then
                PO_SelData = m_SansyoInfo.SelData

                RetVal = 0
            Else
                RetVal = 100
            End If

        Catch ex As Exception
            Dim st1 As New System.Diagnostics.StackTrace()
            ' Frame 0 is this method, so the message names ShowSansyo and its declaring module.
            Dim sf1 As System.Diagnostics.StackFrame = st1.GetFrame(0)
            strResultMessage = ex.Message _
                & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString _
                & vbCrLf & sf1.GetMethod.Name
        Finally
            ' Errors here are swallowed, since m_SansyoForm can already be Nothing when the
            ' failure came before the form was built.
            If RetVal < 0 Then
                '中止時の後処理
                Try
                    m_SansyoForm.Dispose()
                    m_SansyoForm = Nothing
                Catch ex As Exception
                End Try
            End If

            If strResultMessage <> "" Then
                MessageBox.Show(strResultMessage, C_MODULE_NAME, _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return RetVal

    End Function

    Public Sub EndSansyo()

        Try

            If m_SansyoForm Is Nothing = False Then
                'どこから呼ばれても、問答無用にフォームを閉じます。
                m_SansyoInfo.LetFormClose = True
                Call m_SansyoForm.Close()
                ' Clearing the reference makes the next ShowSansyo build a new form with that
                ' call's initial conditions.
                m_SansyoForm = Nothing
            End If
        Catch ex As Exception
        End Try

    End Sub

    '------------------------------------------------------------
    '   取引先コード
    '　　売上伝票表示フラグ用メンバー定数
    '------------------------------------------------------------
    Public Enum genmFK03InitialCond_KeijoFl
        Mi = 0
        Sumi = 1
        Any = -1    '全件
    End Enum

    '------------------------------------------------------------
    '   ユーザー定義データ型
    '------------------------------------------------------------
    Public Structure gtypFK03SirMeiInitialCond
        Dim Default_SirskCd As String
        Dim IsLock_SirskCd As Boolean
        Dim Default_KeijoFl As genmFK03InitialCond_KeijoFl
        Dim Default_HinCd As String
        Dim IsLock_HinCd As Boolean
        Dim CanUseDenpyoHyouji As Boolean

        Public Sub Initialize()
            Me.Default_SirskCd = ""
            Me.IsLock_SirskCd = False
            Me.Default_KeijoFl = genmFK03InitialCond_KeijoFl.Any
            Me.Default_HinCd = ""
            Me.IsLock_HinCd = False
            Me.CanUseDenpyoHyouji = False
        End Sub
    End Structure

    Public Structure gtypFK03SirMeiInfo
        '戻り値
        Dim SelData As gtypFK03SirMei
        Dim IsSelected As Boolean   '選択ボタンが押された

        ''' <summary>
        ''' Initialize resets it to False; within this module only EndSansyo sets it to True, just
        ''' before closing the form.
        ''' </summary>
        Dim LetFormClose As Boolean
        Public Sub Initialize()
            Me.SelData.Initialize()
            Me.IsSelected = False
            Me.LetFormClose = False
        End Sub

    End Structure
    '----------------------------------------------------------------------
    '   選択結果ユーザー定義データ型
    '----------------------------------------------------------------------
    Public Structure gtypFK03SirMei
        ''' <summary>
        ''' The caller receives these values only when IsSelected is True; otherwise it keeps the
        ''' Initialize values: an empty KAISYA_CD and zeros.
        ''' </summary>
        Public KAISYA_CD As String
        Public DATA_NO As Integer
        Public DEN_NO As Integer
        Public MEI_SEQ As Integer
        Public LINE_NO As Integer

        Public Sub Initialize()
            Me.KAISYA_CD = ""
            Me.DATA_NO = 0
            Me.DEN_NO = 0
            Me.MEI_SEQ = 0
            Me.LINE_NO = 0
        End Sub
    End Structure


End Module
