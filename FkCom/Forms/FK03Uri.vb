''' <summary>
''' 売上伝票の参照。
''' ShowSansyo は伝票の一覧を出し、選ばれた伝票を PO_SelLst に入れて 0、選ばれなければ 100、失敗は -255 を返す。
''' </summary>
Public Module FK03Uri

    ''' <summary>計上区分(KEIJO_FL)の初期条件。</summary>
    Public Enum genmFK03InitialCond_KeijoFl As Integer
        ''' <summary>
        ''' Mi and Sumi are compared with KEIJO_FL as 0 and 1. Any leaves both states in the list.
        ''' </summary>
        Mi = 0
        Sumi = 1
        Any = -1
    End Enum

    ''' <summary>履歴データを対象にするか。</summary>
    Public Enum genmFK03UriInitialCond_LogData As Integer
        OutOfUse = 0
    End Enum
    ''' <summary>承認状態のビット。</summary>
    Public Enum genmFK03UriApprovalStateBit As Integer
        ''' <summary>
        ''' Bit n stands for APPROVAL_FL value n. Any (all of bits 0 to 4) adds no condition. Lock
        ''' sits at bit 7, outside the range ApprovalCond tests.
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
    ''' One chosen sales header, filled from the selected row by FK02.FillRec. It carries more
    ''' header fields than the order and purchase structures.
    ''' </summary>
    Public Structure gtypFK03Uri
        Public DATA_NO As Integer
        Public DEN_NO As Integer
        Public JDATA_NO As Integer
        Public JYU_NO As String
        Public DEN_YMD As String
        Public TOKSK_CD As String
        Public TOKSK_NM1 As String
        Public TOKSK_NM2 As String
        Public KENMEI As String
        Public TAN_CD As String
        Public GENKAKE_FL As FKDef.genmGenKakeFl
        Public TAX_PROC_FL As FKDef.genmTaxProcFl
        Public MEMO As String
        Public SHIP_VIA As String
        Public VESSEL_NAME As String
        Public TUKA_CD As String
        Public Sub Initialize()
            DATA_NO = 0
            DEN_NO = 0
            JDATA_NO = 0
            JYU_NO = ""
            DEN_YMD = ""
            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""
            KENMEI = ""
            TAN_CD = ""
            GENKAKE_FL = 0
            TAX_PROC_FL = 0
            MEMO = ""
            SHIP_VIA = ""
            VESSEL_NAME = ""
            TUKA_CD = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Open list form while ShowSlips runs. It is Nothing again after ShowSlips returns.
    ''' </summary>
    Private m_SansyoForm As FRM_FK02

    ''' <summary>PI_MultiSelect・PI_CanUseDenpyoHyouji(伝票表示)は使わない(一行を選ぶ)。</summary>
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form, ByRef PO_SelLst As List(Of gtypFK03Uri),
                               ByVal PI_KeijoFl As genmFK03InitialCond_KeijoFl,
                               ByVal PI_MultiSelect As Boolean, ByVal PI_CanUseDenpyoHyouji As Boolean,
                               ByVal PI_LogData As genmFK03UriInitialCond_LogData, ByVal PI_ApprovalState As genmFK03UriApprovalStateBit) As Integer
        Dim d As New FK03Sansyo.SlipDef
        d.Title = "売上"
        ' The alias H must agree with TableAlias, because ReadSlips filters H.KAISYA_CD and sorts
        ' by H.DEN_YMD then H.DEN_NO.
        d.FromSql = "D11_URI_HD H" : d.SelectSql = "H.*" : d.TableAlias = "H" : d.NoCol = "H.DEN_NO"
        d.NameCols = {"H.TOKSK_NM1", "H.KENMEI"}
        d.Cols = {New FRM_FK02.gtypCol("DEN_NO", "伝票No", 80), New FRM_FK02.gtypCol("DEN_YMD", "売上日", 90),
                  New FRM_FK02.gtypCol("TOKSK_NM1", "得意先名", 200), New FRM_FK02.gtypCol("KENMEI", "件名", 220)}
        ' Only Mi and Sumi filter. When present, the value is @P2 and the approval values follow
        ' it.
        If PI_KeijoFl <> genmFK03InitialCond_KeijoFl.Any Then d.Cond("H.KEIJO_FL = ?", CInt(PI_KeijoFl))
        ' With PI_ApprovalState = Any no approval condition is added. With no bits set, the list
        ' comes back empty of normal rows through IN (-1).
        d.ApprovalCond(PI_ApprovalState)
        Return FK03Sansyo.ShowSlips(PI_OwnerForm, d, PO_SelLst, m_SansyoForm)
    End Function

    ''' <summary>出ている参照画面を閉じる。</summary>
    Public Sub EndSansyo()
        FK03Sansyo.EndSansyo(m_SansyoForm)
    End Sub

End Module
