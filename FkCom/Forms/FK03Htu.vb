''' <summary>
''' 発注伝票の参照。
''' ShowSansyo は伝票の一覧を出し、選ばれた伝票を PO_SelLst に入れて 0、選ばれなければ 100、失敗は -255 を返す。
''' </summary>
Public Module FK03Htu

    ''' <summary>入荷の初期条件。Mi は入荷し終えていない明細のある発注。</summary>
    Public Enum genmFK03InitialCond_NyuukaFl As Integer
        Mi = 0
        ''' <summary>
        ''' Any (-1), like any value other than Mi, adds no receipt condition in ShowSansyo, so
        ''' every order header is listed.
        ''' </summary>
        Any = -1
    End Enum

    ''' <summary>履歴データを対象にするか。</summary>
    Public Enum genmFK03HtuInitialCond_LogData As Integer
        OutOfUse = 0
    End Enum
    ''' <summary>承認状態のビット。</summary>
    Public Enum genmFK03HtuApprovalStateBit As Integer
        Save = &H1
        Request = &H2
        Back = &H4
        ApproveFirst = &H8
        ApproveEnd = &H10
        ''' <summary>
        ''' Any is 1+2+4+8+16 = 31, the OR of the five state bits above it; Lock (&amp;H80 = 128)
        ''' lies outside it.
        ''' </summary>
        Any = &H1F
        Lock = &H80
    End Enum

    Public Structure gtypFK03Htu
        Public HDATA_NO As Integer
        Public HTU_NO As String
        Public JDATA_NO As Integer
        Public JYU_NO As String
        Public DEN_YMD As String
        Public SIRSK_CD As String
        Public SIRSK_NM1 As String
        Public SIRSK_NM2 As String
        Public KENMEI As String
        Public TAN_CD As String
        Public TUKA_CD As String
        ''' <summary>
        ''' Sets every field back to 0 or an empty string, so a reused value carries nothing from an
        ''' earlier selection.
        ''' </summary>
        Public Sub Initialize()
            HDATA_NO = 0
            HTU_NO = ""
            JDATA_NO = 0
            JYU_NO = ""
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
    ''' Shared by ShowSansyo and EndSansyo.
    ''' </summary>
    Private m_SansyoForm As FRM_FK02

    ''' <summary>PI_MultiSelect・PI_CanUseDenpyoHyouji(伝票表示)は使わない(一行を選ぶ)。</summary>
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form, ByRef PO_SelLst As List(Of gtypFK03Htu),
                               ByVal PI_NyuukaFl As genmFK03InitialCond_NyuukaFl, ByVal PI_Joken As Integer,
                               ByVal PI_MultiSelect As Boolean, ByVal PI_CanUseDenpyoHyouji As Boolean,
                               ByVal PI_LogData As genmFK03HtuInitialCond_LogData, ByVal PI_ApprovalState As genmFK03HtuApprovalStateBit) As Integer
        Dim d As New FK03Sansyo.SlipDef
        ' PI_Joken(その他の初期条件)は一覧を絞らない
        d.Title = "発注"
        ' The alias H must match the H. prefixes used in NoCol, NameCols and the EXISTS subquery
        ' below.
        d.FromSql = "D21_HTU_HD H" : d.SelectSql = "H.*" : d.TableAlias = "H" : d.NoCol = "H.HTU_NO"
        d.NameCols = {"H.SIRSK_NM1", "H.KENMEI"}
        d.Cols = {New FRM_FK02.gtypCol("HTU_NO", "発注No", 80), New FRM_FK02.gtypCol("DEN_YMD", "発注日", 90),
                  New FRM_FK02.gtypCol("SIRSK_NM1", "仕入先名", 200), New FRM_FK02.gtypCol("KENMEI", "件名", 220)}
        If PI_NyuukaFl = genmFK03InitialCond_NyuukaFl.Mi Then
            ' The subquery joins body lines to the header on KAISYA_CD and HDATA_NO, and the ? is
            ' bound to genmNyuukaFl.All as an integer, so an order stays in the list when at least
            ' one of its lines has a NYUUKA_FL other than All.
            d.Cond("EXISTS (SELECT 1 FROM D22_HTU_BD B WHERE B.KAISYA_CD = H.KAISYA_CD AND B.HDATA_NO = H.HDATA_NO AND B.NYUUKA_FL <> ?)", CInt(FKDef.genmNyuukaFl.All))
        End If
        d.ApprovalCond(PI_ApprovalState)
        ' The same m_SansyoForm is later given to FK03Sansyo.EndSansyo by EndSansyo.
        Return FK03Sansyo.ShowSlips(PI_OwnerForm, d, PO_SelLst, m_SansyoForm)
    End Function

    ''' <summary>出ている参照画面を閉じる。</summary>
    Public Sub EndSansyo()
        FK03Sansyo.EndSansyo(m_SansyoForm)
    End Sub

End Module
