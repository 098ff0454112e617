''' <summary>
''' 見積伝票の参照。
''' ShowSansyo は伝票の一覧を出し、選ばれた伝票を PO_SelLst に入れて 0、選ばれなければ 100、失敗は -255 を返す。
''' </summary>
Public Module FK03Mit

    ''' <summary>見積状態(MIT_STATE)のビット。</summary>
    Public Enum genmFK03MitStateBit As Integer
        ''' <summary>
        ''' In StateCond, bit n matches MIT_STATE value n, so Sittyu selects MIT_STATE = 2. Any
        ''' covers all three states and adds no condition.
        ''' </summary>
        Mitumori = &H1
        KariMitumori = &H2
        Sittyu = &H4
        Any = &H7
    End Enum

    ''' <summary>受注連動区分(JYU_RELAY_FL)。</summary>
    Public Enum genmFK03InitialCond_JyuRelayFl As Integer
        ''' <summary>
        ''' Nasi and Ari are compared with JYU_RELAY_FL as they stand (0 and 1). Any adds no
        ''' condition.
        ''' </summary>
        Nasi = 0
        Ari = 1
        Any = -1
    End Enum

    ''' <summary>履歴データを対象にするか。</summary>
    Public Enum genmFK03MitInitialCond_LogData As Integer
        OutOfUse = 0
    End Enum
    ''' <summary>承認状態のビット。</summary>
    Public Enum genmFK03MitApprovalStateBit As Integer
        ''' <summary>
        ''' Bit n is APPROVAL_FL value n for bits 0 to 4. Lock is not among the bits ApprovalCond
        ''' tests.
        ''' </summary>
        Save = &H1
        Request = &H2
        Back = &H4
        ApproveFirst = &H8
        ApproveEnd = &H10
        Any = &H1F
        Lock = &H80
    End Enum

    ''' <summary>
    ''' One chosen estimate header, filled from the selected row by FK02.FillRec.
    ''' </summary>
    Public Structure gtypFK03Mit
        Public MDATA_NO As Integer
        Public MIT_NO As String
        Public DEN_YMD As String
        Public TOKSK_CD As String
        Public TOKSK_NM1 As String
        Public TOKSK_NM2 As String
        Public KENMEI As String
        Public TAN_CD As String
        Public TUKA_CD As String
        Public Sub Initialize()
            MDATA_NO = 0
            MIT_NO = ""
            DEN_YMD = ""
            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""
            KENMEI = ""
            TAN_CD = ""
            TUKA_CD = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Open list form while ShowSlips runs. EndSansyo closes it, and ShowSlips clears it on return.
    ''' </summary>
    Private m_SansyoForm As FRM_FK02

    ''' <summary>PI_MultiSelect・PI_CanUseDenpyoHyouji(伝票表示)は使わない(一行を選ぶ)。</summary>
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form, ByRef PO_SelLst As List(Of gtypFK03Mit),
                               ByVal PI_State As genmFK03MitStateBit, ByVal PI_JyuRelayFl As genmFK03InitialCond_JyuRelayFl,
                               ByVal PI_MultiSelect As Boolean, ByVal PI_CanUseDenpyoHyouji As Boolean,
                               ByVal PI_LogData As genmFK03MitInitialCond_LogData, ByVal PI_ApprovalState As genmFK03MitApprovalStateBit) As Integer
        Dim d As New FK03Sansyo.SlipDef
        d.Title = "見積"
        d.FromSql = "D01_MIT_HD H" : d.SelectSql = "H.*" : d.TableAlias = "H" : d.NoCol = "H.MIT_NO"
        d.NameCols = {"H.TOKSK_NM1", "H.KENMEI"}
        d.Cols = {New FRM_FK02.gtypCol("MIT_NO", "見積No", 80), New FRM_FK02.gtypCol("DEN_YMD", "見積日", 90),
                  New FRM_FK02.gtypCol("TOKSK_NM1", "得意先名", 200), New FRM_FK02.gtypCol("KENMEI", "件名", 220)}
        ' Three states use bits 0 to 2. Example: PI_State = Mitumori Or Sittyu = 5 gives values 0
        ' and 2 and the condition H.MIT_STATE IN (@P2, @P3).
        d.StateCond("H.MIT_STATE", PI_State, 3)
        ' Its parameter number follows the state values. In the example above, Ari becomes
        ' H.JYU_RELAY_FL = @P4.
        If PI_JyuRelayFl <> genmFK03InitialCond_JyuRelayFl.Any Then d.Cond("H.JYU_RELAY_FL = ?", CInt(PI_JyuRelayFl))
        ' Approval values come last, so their @P numbers follow all earlier conditions.
        d.ApprovalCond(PI_ApprovalState)
        Return FK03Sansyo.ShowSlips(PI_OwnerForm, d, PO_SelLst, m_SansyoForm)
    End Function

    ''' <summary>出ている参照画面を閉じる。</summary>
    Public Sub EndSansyo()
        FK03Sansyo.EndSansyo(m_SansyoForm)
    End Sub

End Module
