''' <summary>
''' 仕入伝票の参照。
''' ShowSansyo は伝票の一覧を出し、選ばれた伝票を PO_SelLst に入れて 0、選ばれなければ 100、失敗は -255 を返す。
''' </summary>
Public Module FK03Sir

    ''' <summary>計上区分(KEIJO_FL)の初期条件。</summary>
    Public Enum genmFK03InitialCond_KeijoFl As Integer
        ''' <summary>
        ''' Mi and Sumi are compared with KEIJO_FL as 0 and 1. Any adds no condition.
        ''' </summary>
        Mi = 0
        Sumi = 1
        Any = -1
    End Enum

    ''' <summary>履歴データを対象にするか。</summary>
    Public Enum genmFK03SirInitialCond_LogData As Integer
        OutOfUse = 0
    End Enum
    ''' <summary>承認状態のビット。</summary>
    Public Enum genmFK03SirApprovalStateBit As Integer
        ''' <summary>
        ''' Bit n selects APPROVAL_FL value n for bits 0 to 4. Any adds no condition, and Lock is
        ''' not read by ApprovalCond.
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
    ''' One chosen purchase header, filled from the selected row by FK02.FillRec.
    ''' </summary>
    Public Structure gtypFK03Sir
        Public DATA_NO As Integer
        Public DEN_NO As Integer
        Public HDATA_NO As Integer
        Public HTU_NO As String
        Public DEN_YMD As String
        Public SIRSK_CD As String
        Public SIRSK_NM1 As String
        Public SIRSK_NM2 As String
        Public KENMEI As String
        Public TAN_CD As String
        Public TUKA_CD As String
        Public Sub Initialize()
            DATA_NO = 0
            DEN_NO = 0
            HDATA_NO = 0
            HTU_NO = ""
            DEN_YMD = ""
            SIRSK_CD = ""
            SIRSK_NM1 = ""
            SIRSK_NM2 = ""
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
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form, ByRef PO_SelLst As List(Of gtypFK03Sir),
                               ByVal PI_KeijoFl As genmFK03InitialCond_KeijoFl,
                               ByVal PI_MultiSelect As Boolean, ByVal PI_CanUseDenpyoHyouji As Boolean,
                               ByVal PI_LogData As genmFK03SirInitialCond_LogData, ByVal PI_ApprovalState As genmFK03SirApprovalStateBit) As Integer
        Dim d As New FK03Sansyo.SlipDef
        d.Title = "仕入"
        ' The numeric DEN_NO is cast to VARCHAR(20) in ReadSlips for the prefix match. Alias H is
        ' also where KAISYA_CD, APPROVAL_FL and DEN_YMD are read.
        d.FromSql = "D31_SIR_HD H" : d.SelectSql = "H.*" : d.TableAlias = "H" : d.NoCol = "H.DEN_NO"
        d.NameCols = {"H.SIRSK_NM1", "H.KENMEI"}
        d.Cols = {New FRM_FK02.gtypCol("DEN_NO", "伝票No", 80), New FRM_FK02.gtypCol("DEN_YMD", "仕入日", 90),
                  New FRM_FK02.gtypCol("SIRSK_NM1", "仕入先名", 200), New FRM_FK02.gtypCol("KENMEI", "件名", 220)}
        ' When set, this is the first condition, so its value is @P2.
        If PI_KeijoFl <> genmFK03InitialCond_KeijoFl.Any Then d.Cond("H.KEIJO_FL = ?", CInt(PI_KeijoFl))
        ' The approval values follow; with the KEIJO_FL condition they start at @P3, without it at
        ' @P2.
        d.ApprovalCond(PI_ApprovalState)
        Return FK03Sansyo.ShowSlips(PI_OwnerForm, d, PO_SelLst, m_SansyoForm)
    End Function

    ''' <summary>出ている参照画面を閉じる。</summary>
    Public Sub EndSansyo()
        FK03Sansyo.EndSansyo(m_SansyoForm)
    End Sub

End Module
