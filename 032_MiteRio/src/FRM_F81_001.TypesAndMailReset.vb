' Declares the private enums and structures this form uses to track its screen mode, the outcome
' of a run, background update and program-launch requests, and grid column positions. It also
' resets the mail fields. ReleaseMailBody empties the caller's recipient, subject and body strings
' through ByRef, and clears Cc and Reply on the shared m_Mail object. Any exception is turned into
' a message box rather than being passed back to the caller.
Imports System.Net.Mail
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model 'セルタイプ使用に必要
Imports FarPoint.Win.Spread.CellType 'セルタイプ使用に必要

Partial Public Class FRM_F81_001
    Inherits FRM_COM01_001

    Private Enum MyMode
        InitErr = 0
        Init = 1
        Itiran = 2
        Changed = 3
    End Enum

    ''' <summary>
    ''' Result of a run, with where focus should go. Because enmJikkouResult.Ok is 0, a structure
    ''' that was never initialized reads as Ok. Initialize sets it to Err, so a run counts as failed
    ''' until it is marked otherwise.
    ''' </summary>
    Private Structure typJikkouResult
        Dim Result As FRM_F81_001.enmJikkouResult
        Dim ErrMsg As String
        Dim FocusRow As Integer
        Dim FocusCol As Integer
        Dim FocusCtl As Control

        Public Sub Initialize()
            Result = FRM_F81_001.enmJikkouResult.Err
            ErrMsg = ""
            ' -1 marks that there is no row or column to focus.
            FocusRow = -1
            FocusCol = -1
            FocusCtl = Nothing
        End Sub

    End Structure

    ''' <summary>
    ''' Initialize defaults the flags to Kake and SeiqSoto and clears the text fields, so a new
    ''' target holds known values rather than zero enum members.
    ''' </summary>
    Private Structure typTarget
        Dim DATA_NO As Integer
        Dim JDATA_NO As Integer
        Dim GENKAKE_FL As FKDef.genmGenKakeFl
        Dim TAX_PROC_FL As FKDef.genmTaxProcFl
        Dim MEMO As String
        Dim SHIP_VIA As String
        Dim VESSEL_NAME As String
        Public Sub Initialize()
            DATA_NO = 0
            JDATA_NO = 0
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            MEMO = ""
            SHIP_VIA = ""
            VESSEL_NAME = ""
        End Sub
    End Structure
    Private Enum enmTaisyoDenpyo
        Mit = 0
        Jyu
        Uri
        Htu
        Sir
    End Enum

    ''' <summary>
    ''' Result of a background update. As with the run result, bgKousinResult.Ok is 0, so Initialize
    ''' sets Err to keep an uninitialized record from reading as success.
    ''' </summary>
    Private Structure typBgKousinInfo
        Dim TaskType As bgKousinType
        Dim MntYmd As String
        Dim Result As bgKousinResult
        Dim ErrMsg As String
        Dim SaiWrnMsg As String
        Dim FocusRow As Integer
        Dim FocusCol As Integer
        Dim FocusCtl As Control

        Public Sub Initialize()
            TaskType = FRM_F81_001.bgKousinType.Empty
            MntYmd = ""
            Result = FRM_F81_001.bgKousinResult.Err
            ErrMsg = ""
            SaiWrnMsg = ""
            FocusRow = -1
            FocusCol = -1
            FocusCtl = Nothing
        End Sub

    End Structure
    Private Enum bgKousinResult
        Ok = 0
        Warikomi
        Err
    End Enum
    Private Enum bgKousinType
        Empty
        DataInsert
        DataUpdate
        DataUpdate_IkkatuZei
        DataDelete
        DataDelete_IkkatuZei
    End Enum

    ''' <summary>
    ''' Describes one program launch request. Both IsEntryOk and IsKickOk start False, so each step
    ''' must be set explicitly once it succeeds.
    ''' </summary>
    Private Structure typBgKickInfo
        Dim TaskType As bgKickType
        Dim TargetPgId As String
        Dim TargetPgNm As String
        Dim TargetExeNm As String
        Dim ExeFullPath As String
        Dim ExeCmdLine As String
        Dim DoujiSirIdx As Integer
        Dim IsEntryOk As Boolean
        Dim IsKickOk As Boolean
        Dim ErrMsg As String
        Public Sub Initialize()
            TaskType = FRM_F81_001.bgKickType.Empty
            TargetPgId = ""
            TargetPgNm = ""
            TargetExeNm = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            ' -255 differs from the structure's default of 0, so an index left unset can be told
            ' apart from index 0.
            DoujiSirIdx = -255
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub
    End Structure
    Private Enum bgKickType
        Empty = 0
        Sokuden
        SirInp
        Mst_NoWait
    End Enum

    ''' <summary>
    ''' Grid column indexes 0 through 16. The second group reuses those values, so Kingaku and
    ''' Zeioff both address column 9, and Data_No and DataNo both address column 16.
    ''' </summary>
    Private Enum enmCol
        ApprovalFl = 0
        ApprovalNm = 1
        MailText = 2
        TanCd = 3
        TanNm = 4
        Jyokyo = 5
        DenNo = 6
        DenYmd = 7
        TokskNm1 = 8
        Zeioff = 9
        Genka = 10
        Arari = 11
        Arariritu = 12
        ApprovalYmd = 13
        Sinsei = 14
        Cnter = 15
        DataNo = 16
        'SetSpdFromDs の名前
        No = ApprovalFl
        Print = ApprovalNm
        MailAtesaki = MailText
        TorisakiNm = TokskNm1
        Kingaku = Zeioff
        GEN_ZEIOFF = Genka
        Data_No = DataNo
    End Enum

    Private Enum enmJikkouResult
        Ok
        Cancel
        Warikomi
        Err
    End Enum

    ''' <summary>
    ''' Results come back only through the ByRef strings. On return, the caller's recipient, subject
    ''' and body variables are all empty.
    ''' </summary>
    Private Sub ReleaseMailBody(ByRef sMailAtesaki As String, ByRef sMailKenmei As String, ByRef sMailBody As String, ByVal sRow As Integer, ByVal sApprove As String)
        Dim sSubMsg As String = ""
        Dim sSb As New System.Text.StringBuilder
        Dim sMailSend As New System.Net.Mail.MailMessage
        Try
            sMailAtesaki = ""       'あて先
            m_Mail.Cc = ""          'cc:
            m_Mail.Reply = ""      '返信先を空にする
            sMailKenmei = ""        '件名
            sMailBody = ""          '本文

        Catch ex As Exception
            sMailSend.Dispose()         'インスタンスを破棄
            sMailSend.To.Clear()    '宛先をクリア
            ' Frame 0 of a new StackTrace is this method, so the message names its type and
            ' method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sSubMsg = ex.Message & vbNewLine & vbNewLine &
                        st.GetMethod().ReflectedType.ToString() & vbNewLine &
                        st.GetMethod().Name
        Finally
            ' sSubMsg is set only in the Catch block, so the message box appears only after an
            ' error, and the method then returns normally.
            If sSubMsg <> "" Then
                MessageBox.Show(sSubMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
