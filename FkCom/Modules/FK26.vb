''' <summary>請求書の発行対象: 請求締切ヘッダ (LU10_SEIQ) から条件に合う請求先を gdtFK26_Seqsk に読む。</summary>
Public Module FK26

    ''' <summary>発行区分</summary>
    Public Enum enmFk26HakkoKbn As Integer
        All = 0
        Yet = 1
        Already = 2
    End Enum

    ''' <summary>抽出条件</summary>
    Public Structure typFK26Joken
        Public PgId As String
        Public SimeYmd As String
        Public onlyPreSime As Boolean
        Public HakkoKbn As enmFk26HakkoKbn
        Public gokeiUriOnly As Boolean
        Public FuyoFukumu As Boolean
        Public Jogai As Boolean
        Public NyukinGrpKbn As String
        Public SeqskCdFr As String
        Public SeqskCdTo As String
        Public TokskBnrCd1 As String
        Public TanCd As String
        Public JigyouCd As String

        Public Sub Initialize()
            onlyPreSime = False : gokeiUriOnly = False : FuyoFukumu = False : Jogai = False
            PgId = "" : SimeYmd = "" : NyukinGrpKbn = "" : SeqskCdFr = "" : SeqskCdTo = ""
            TokskBnrCd1 = "" : TanCd = "" : JigyouCd = ""
            HakkoKbn = enmFk26HakkoKbn.All
        End Sub
    End Structure

    Public gusrFK26_Joken As typFK26Joken
    ''' <summary>発行対象の請求先 (列: SEQSK_CD, SEQSK_NM1, SEQSK_NM2, ZENZAN, NYU_KIN, KURIKOSI, URI_KIN, IKKATUZEI, KONZAN, SEIQ_FL, JIGYOU_RM, NYUKIN_GRP_KBN, TAX_PROC_FL, Sumi)</summary>
    Public gdtFK26_Seqsk As New DataTable

    ''' <summary>
    ''' gusrFK26_Joken の請求先を読む。締日 (SimeYmd、onlyPreSime ならそれ以前の最新の締日でなく、その締日のものだけ)、
    ''' 発行区分、請求先コード範囲、事業所、担当者、入金グループ、得意先分類1。今回請求額 0 は FuyoFukumu のときだけ含む。
    ''' 0: 正常 (0 件を含む)。負: エラー (PO_ErrMsg)。
    ''' </summary>
    Public Function FK26_GetData_Seqsk(ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        Try
            Dim j As typFK26Joken = gusrFK26_Joken
            Dim sql As New System.Text.StringBuilder
            sql.Append("SELECT S.SEQSK_CD, T.TOKSK_NM1 AS SEQSK_NM1, T.TOKSK_NM2 AS SEQSK_NM2, S.ZENZAN, S.NYU_KIN, S.KURIKOSI, S.URI_KIN, S.IKKATUZEI, S.KONZAN, ")
            sql.Append("S.SEIQ_FL, ISNULL(J.JIGYOU_RM, '') AS JIGYOU_RM, ISNULL(T.NYUKIN_GRP_KBN, '') AS NYUKIN_GRP_KBN, T.TAX_PROC_FL, 0 AS Sumi ")
            sql.Append("FROM LU10_SEIQ AS S INNER JOIN M32_TOKSK AS T ON T.KAISYA_CD = S.KAISYA_CD AND T.TOKSK_CD = S.SEQSK_CD ")
            sql.Append("LEFT JOIN M20_JIGYOUSYO AS J ON J.KAISYA_CD = T.KAISYA_CD AND J.JIGYOU_CD = T.JIGYOU_CD ")
            sql.Append("WHERE S.KAISYA_CD = @P1 AND S.SIME_YMD = @P2 ")
            Select Case j.HakkoKbn
                Case enmFk26HakkoKbn.Yet : sql.Append("AND S.SEIQ_FL <> 1 ")
                Case enmFk26HakkoKbn.Already : sql.Append("AND S.SEIQ_FL = 1 ")
            End Select
            If Trim(j.SeqskCdFr) <> "" Then sql.Append("AND S.SEQSK_CD >= @P3 ")
            If Trim(j.SeqskCdTo) <> "" Then sql.Append("AND S.SEQSK_CD <= @P4 ")
            If Trim(j.JigyouCd) <> "" Then sql.Append("AND T.JIGYOU_CD = @P5 ")
            If Trim(j.TanCd) <> "" Then sql.Append("AND T.EIG_TNT_CD = @P6 ")
            If Trim(j.NyukinGrpKbn) <> "" Then sql.Append("AND T.NYUKIN_GRP_KBN = @P7 ")
            If Trim(j.TokskBnrCd1) <> "" Then sql.Append("AND T.TOKSK_BNR_CD1 = @P8 ")
            If Not j.FuyoFukumu Then sql.Append("AND NOT (S.URI_KIN = 0 AND S.IKKATUZEI = 0 AND S.KONZAN = 0) ")
            If j.gokeiUriOnly Then sql.Append("AND S.URI_KIN <> 0 ")
            sql.Append("ORDER BY S.SEQSK_CD")
            Dim ds As New DataSet
            Dim ret = gcnnMain.ExecuteAdapter(sql.ToString, ds, "", gstrKaiCd, Com06_DDto99(j.SimeYmd), Trim(j.SeqskCdFr), Trim(j.SeqskCdTo),
                                              Trim(j.JigyouCd), Trim(j.TanCd), Trim(j.NyukinGrpKbn), Trim(j.TokskBnrCd1))
            If ret < 0 Then
                PO_ErrMsg = "請求データの読み込みに失敗しました。"
                Return -255
            End If
            gdtFK26_Seqsk = ds.Tables(0)
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "請求データの読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

End Module
