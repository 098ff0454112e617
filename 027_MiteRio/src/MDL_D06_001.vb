''' <summary>
''' 受注入力の画面間の受け渡し。g_ZaiWariBox: 在庫割り当て画面 (FRM_D06_005) に渡す受注明細の品目・既存の割当・既定値と、
''' OK で返る割当 (JyuZaikoLst, WARI_SUR, IsOkClick)。
''' </summary>
Public Module MDL_D06_001

    Public Structure gtypZaiWariBox
        Public HIN_CD As String
        Public HIN_NM1 As String
        Public KIKAKU As String
        ''' <summary>受注数量 (割当数量がこれを超えると確認する)</summary>
        Public JYU_SUR As Decimal
        ''' <summary>割当 (OK で画面の行から作り直す)</summary>
        Public JyuZaikoLst As List(Of CLS_D06_Jyu.gtypJyuZaiko)
        ''' <summary>割当数量の合計</summary>
        Public WARI_SUR As Decimal
        ''' <summary>空き行の原単価</summary>
        Public GENTANKA_Def As Decimal
        ''' <summary>原価 (数量×原単価) の端数処理</summary>
        Public KNG_HSU_FL As FKDef.genmKngHsuFl
        ''' <summary>OK ボタンを使えるか (受注入力の編集権限)</summary>
        Public CanEdit As Boolean
        ''' <summary>生産入力・仕入入力の権限 (伝票の参照画面で伝票を表示できるか)</summary>
        Public KyokaKbn_PrdDsp As Integer
        Public KyokaKbn_SirDsp As Integer
        ''' <summary>在庫一覧 (FK13) に渡す品目の倉庫別在庫</summary>
        Public ZaikoArg As FK13.gtypFK13ZaikoArg
        ''' <summary>OK で閉じたか</summary>
        Public IsOkClick As Boolean

        Public Sub Initialize()
            HIN_CD = "" : HIN_NM1 = "" : KIKAKU = ""
            JYU_SUR = 0
            JyuZaikoLst = New List(Of CLS_D06_Jyu.gtypJyuZaiko)
            WARI_SUR = 0
            GENTANKA_Def = 0
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            CanEdit = False
            KyokaKbn_PrdDsp = 0 : KyokaKbn_SirDsp = 0
            ZaikoArg.Initialize()
            IsOkClick = False
        End Sub
    End Structure

    Public g_ZaiWariBox As gtypZaiWariBox

End Module
