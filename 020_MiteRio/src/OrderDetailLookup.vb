''' <summary>
''' Shows a lookup dialog for picking one order detail line and returns the picked line to the
''' caller. ShowSansyo clears the shared LookupState and builds the form only when none exists,
''' passing start values in a gtypFK03JyuMeiInitialCond. It then shows the form modally and reads
''' IsSelected and SelData back from m_SansyoInfo. The form object is kept between calls and dropped
''' only on failure or by EndSansyo, so the start values take effect only when a new form is built.
''' </summary>
Public Module OrderDetailLookup
    Private Const C_MODULE_NAME As String = "FK03JyuMei"


    '********************************************************************************
    '*  機能      : 参照用フォームの表示               
    '*                              
    '*  関数名    : ShowSansyo()                      
    '*                                                                          *
    '*  返り値    : 0:正常終了、100:キャンセル、-1:エラー
    '*                                                                          *
    '*  機能説明  : 
    '*  備考      : 
    '********************************************************************************
    Public Function ShowSansyo( _
            ByRef PI_OwnerForm As System.Windows.Forms.Form _
      , ByVal PI_Default_TokskCd As String _
      , ByVal PI_IsLock_TokskCd As Boolean _
      , ByVal PI_Default_SyukkaFl As genmFK03JyuMei_SyukkaFlBit _
      , ByVal PI_Default_KanseiOnly As genmFK03JyuMei_KanseiOnlyBit _
      , ByRef PO_SelData As OrderDetailRef _
      , Optional ByVal PI_CanUseDenpyoHyouji As Boolean = False _
      , Optional ByVal PI_Default_HinCd As String = "" _
      , Optional ByVal PI_IsLock_HinCd As Boolean = False _
      , Optional ByVal PI_MarkPrdSumi As Boolean = False _
      , Optional ByVal PI_Default_JyuNo As String = "" _
      , Optional ByVal PI_Denpyo_Syurui As String = "" _
    ) As Integer
        Dim strMSG As String = ""
        ' -255 marks failure until a result is set; any negative value makes Finally dispose the
        ' form.
        Dim iRtn As Integer = -255

        Try
            strMSG = ""

            '戻り値クリア
            PO_SelData.Initialize()                                                           'add 20140224

            ' Initialize clears IsSelected on every call, so a selection left over from an earlier
            ' call is never returned as this call's result.
            With m_SansyoInfo
                .Initialize()

                '-----------------------------------------------------------------------
                ' 初期値設定
                '-----------------------------------------------------------------------
                .Default_JyuNo = PI_Default_JyuNo.Trim()
            End With

            'フォームがまだ作られていない場合は、フォームを作成する
            If m_SansyoForm Is Nothing Then
                ' These conditions reach only a newly built form. While the earlier form is
                ' reused, the customer, product, lock and flag arguments are ignored, whereas
                ' Default_JyuNo is reapplied on every call through m_SansyoInfo.
                Dim cond As gtypFK03JyuMeiInitialCond = Nothing
                ' Default_ApprovalState keeps the 0 set here, because no argument sets it.
                cond.Initialize()   'add 20140224

                cond.Default_TokskCd = Trim(PI_Default_TokskCd)
                cond.IsLock_TokskCd = PI_IsLock_TokskCd
                cond.Default_SyukkaFl = PI_Default_SyukkaFl
                cond.Default_KanseiOnly = PI_Default_KanseiOnly
                cond.CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji
                cond.Default_HinCd = Trim(PI_Default_HinCd)
                cond.IsLock_HinCd = PI_IsLock_HinCd
                cond.MarkPrdSumi = PI_MarkPrdSumi
                cond.Denpyo_Syurui = PI_Denpyo_Syurui

                m_SansyoForm = New FRM_FK03_JYU_MEI(cond)

                ' On Abort the dialog is not shown and iRtn stays -255. Finally then disposes the
                ' new form, and the call returns -255 without a message.
                If m_SansyoForm.DialogResult = System.Windows.Forms.DialogResult.Abort Then Exit Try
            End If

            'フォーム表示
            m_SansyoForm.ShowDialog(PI_OwnerForm)

            '戻り値設定
            If m_SansyoInfo.IsSelected = True Then
                ' The whole structure is copied, so later changes to m_SansyoInfo do not affect
                ' the caller's value.
                PO_SelData = m_SansyoInfo.SelData

                iRtn = 0
            Else
                ' 100 is returned whenever IsSelected is still False after the dialog closes.
                iRtn = 100
            End If
        Catch ex As System.Exception
            ' Frame 0 is this method, so the message names this module and ShowSansyo.
            With New StackTrace().GetFrame(0)
                strMSG = ex.Message & vbCrLf & vbCrLf & _
                       .GetMethod.ReflectedType.ToString() & vbCrLf & _
                       .GetMethod.Name
            End With
        Finally
            ' Results 0 and 100 keep the form for the next call. Only failures drop it, so the
            ' next ShowSansyo builds it again with fresh conditions.
            If iRtn < 0 Then
                '終了 
                Try
                    ' If the constructor threw, m_SansyoForm is still Nothing, and the empty Catch
                    ' absorbs the resulting error.
                    m_SansyoForm.Dispose()
                    m_SansyoForm = Nothing
                Catch ex As Exception

                End Try
            End If

            ' Only exceptions fill strMSG, so the Abort path shows nothing.
            If strMSG <> "" Then
                System.Windows.Forms.MessageBox.Show(strMSG, C_MODULE_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iRtn
    End Function


    '********************************************************************************
    '*  機能      : 参照画面を閉じます
    '*  関数名    : EndSansyo                                                           *
    '*  機能説明  : 
    '*  備考      : 
    '********************************************************************************
    Public Sub EndSansyo()
        Try
            If Not m_SansyoForm Is Nothing Then
                ' The flag is set before Close, so it is already True while the form handles its
                ' closing.
                m_SansyoInfo.LetFormClose = True    'Closed発生を許可
                m_SansyoForm.Close()
                ' Clearing the reference makes the next ShowSansyo build a new form from its
                ' arguments.
                m_SansyoForm = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public m_SansyoForm As FRM_FK03_JYU_MEI
    Public m_SansyoInfo As LookupState

    ''' <summary>
    ''' Identifies the selected detail line. After Initialize, empty strings and zeros mean no line
    ''' was chosen.
    ''' </summary>
    Public Structure OrderDetailRef
        Public CompanyCode As String
        Public JDATA_NO As Integer
        Public OrderNo As String
        Public JMEI_SEQ As Integer
        Public LINE_NO As Integer

        Public Sub Initialize()                             'add 20140214
            CompanyCode = ""
            JDATA_NO = 0
            OrderNo = ""
            JMEI_SEQ = 0
            LINE_NO = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Shared between this module and the form. ShowSansyo writes Default_JyuNo and reads
    ''' IsSelected and SelData.
    ''' </summary>
    Public Structure LookupState
        Public Default_JyuNo As String
        Public SelData As OrderDetailRef
        Public IsSelected As Boolean
        Public LetFormClose As Boolean

        Public Sub Initialize()                           'add 20140214
            Default_JyuNo = ""
            SelData.Initialize()
            IsSelected = False
            LetFormClose = False
        End Sub
    End Structure

    Public Structure gtypFK03JyuMeiInitialCond
        Public Default_TokskCd As String
        Public IsLock_TokskCd As Boolean
        Public Default_SyukkaFl As genmFK03JyuMei_SyukkaFlBit
        Public Default_KanseiOnly As genmFK03JyuMei_KanseiOnlyBit
        Public CanUseDenpyoHyouji As Boolean
        Public Default_HinCd As String
        Public IsLock_HinCd As Boolean
        Public MarkPrdSumi As Boolean
        Public Default_ApprovalState As Integer

        Public Denpyo_Syurui As String

        Public Sub Initialize()
            Default_TokskCd = ""
            IsLock_TokskCd = False
            Default_SyukkaFl = genmFK03JyuMei_SyukkaFlBit.Any
            Default_KanseiOnly = genmFK03JyuMei_KanseiOnlyBit.CheckOff
            CanUseDenpyoHyouji = False
            Default_HinCd = ""
            IsLock_HinCd = False
            MarkPrdSumi = False
            Default_ApprovalState = 0

            Denpyo_Syurui = ""
        End Sub
    End Structure


    ''' <summary>
    ''' Bit values meant to be combined with Or. Lock (&amp;H80) is the same bit in all three enums,
    ''' and Mbc7 = 1 Or &amp;H80 = &amp;H81 (129).
    ''' </summary>
    Public Enum genmFK03JyuMei_SyukkaFlBit
        Unshipped = 1
        All = 2
        Any = &H4

        Lock = &H80

        ''' <summary>未出荷のみ、変更不可 (売上入力の受注行Noの参照)。</summary>
        Mbc7 = Unshipped Or Lock
    End Enum

    ''' <summary>
    ''' CheckOn and Lock can be combined, for example 1 Or 128 = 129.
    ''' </summary>
    Public Enum genmFK03JyuMei_KanseiOnlyBit
        CheckOff = 0
        CheckOn = 1

        Lock = 128
    End Enum

    Public Enum genmFK03JyuMei_ApprovalStateBit
        Save = &H1
        Request = &H2
        Back = &H4
        ApproveFirsr = &H8
        ApproveEnd = &H10
        ''' <summary>
        ''' &amp;H1F = 1+2+4+8+16 = 31, the union of the five state bits above it.
        ''' </summary>
        Any = &H1F

        Lock = &H80
    End Enum
End Module
