''' <summary>得意先 (請求先) の債権: 売掛残・前受残・受注残と与信限度。</summary>
Public Module FK20

    ''' <summary>債権の計算条件 (請求先、相殺仕入先、除く伝票) と結果</summary>
    Public Structure typFK20Saiken
        '---- 条件
        Public SeqskCd As String
        Public SousaiSirskCd As String
        ''' <summary>
        ''' This order number is excluded from JyuZan.
        ''' </summary>
        Public JogaiJDataNo As Integer
        ''' <summary>
        ''' This number is excluded from the R11 rows of document class '5' or '9'.
        ''' </summary>
        Public JogaiUriDataNo As Integer
        ''' <summary>
        ''' This number is excluded from the R11 rows of every other class.
        ''' </summary>
        Public JogaiNykDataNo As Integer
        '---- 請求先
        Public SeqskRm As String
        Public TAX_HSU_FL As Integer
        Public YSN_T_DAY As String
        Public YSN_T_GAK As Decimal
        Public YSN_R_DAY As String
        Public YSN_R_GAK As Decimal
        Public YsnLimDay As String
        Public YsnLimGak As Decimal
        '---- 結果
        Public UrikkZan As Decimal
        Public UrikkZan_Other As Decimal
        Public MukeZan As Decimal
        Public MukeZan_Other As Decimal
        Public JyuZan As Decimal
        ''' <summary>
        ''' CalcTokskSaiken does not compute this value. It enters UrikkSaiken as the caller left
        ''' it, and Initialize_Joken zeroes it.
        ''' </summary>
        Public MiotiUkete As Decimal
        ''' <summary>
        ''' CalcTokskSaiken does not compute this value either. It is subtracted in JunUrikkSaiken
        ''' as the caller left it.
        ''' </summary>
        Public KaikkSaimu As Decimal
        Public UrikkSaiken As Decimal
        Public JunUrikkSaiken As Decimal
        Public EigyoSaiken As Decimal

        ''' <summary>条件も結果も空にする。</summary>
        Public Sub Initialize_Joken()
            JogaiJDataNo = 0 : JogaiUriDataNo = 0 : JogaiNykDataNo = 0 : TAX_HSU_FL = 0
            YSN_T_GAK = 0 : YSN_R_GAK = 0 : YsnLimGak = 0
            UrikkZan = 0 : UrikkZan_Other = 0 : MukeZan = 0 : MukeZan_Other = 0 : JyuZan = 0
            MiotiUkete = 0 : KaikkSaimu = 0 : UrikkSaiken = 0 : JunUrikkSaiken = 0 : EigyoSaiken = 0
            SeqskCd = "" : SousaiSirskCd = "" : SeqskRm = ""
            YSN_T_DAY = "" : YSN_R_DAY = "" : YsnLimDay = ""
        End Sub

        Public Function Clone() As typFK20Saiken
            ' typFK20Saiken is a Structure with only string and numeric fields, so returning Me
            ' hands back an independent copy.
            Return Me
        End Function
    End Structure

    ''' <summary>
    ''' 基準日 PI_Ymd までの請求先 PO_Saiken.SeqskCd の債権を計算する。
    ''' 売掛残・前受残 = 請求先残高 (M63_SEQSK_ZAN) の繰越 + 繰越日の翌日から基準日までの売上入金累計
    ''' (R11_URINYUKN) に伝区の売掛符号・前受符号を掛けたもの。受注残 = 出荷済でない受注明細の金額 (税込)。
    ''' 与信限度は臨時 (終了日が基準日以後) があればそれ、なければ常備。
    ''' </summary>
    Public Function CalcTokskSaiken(ByVal PI_Ymd As String, ByRef PO_Saiken As typFK20Saiken, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        Try
            Dim ymd As String = DigitsOf(PI_Ymd)
            ' A null code becomes an empty string before trimming, so the Trim call always
            ' receives a string.
            Dim cd As String = Trim(If(PO_Saiken.SeqskCd, ""))
            Dim ds As New DataSet
            Dim ret = gcnnMain.ExecuteAdapter("SELECT TOKSK_RM, TAX_HSU_FL, YSN_T_DAY, YSN_T_GAK, YSN_R_DAY, YSN_R_GAK FROM M32_TOKSK WHERE KAISYA_CD = @P1 AND TOKSK_CD = @P2",
                                              ds, "", gstrKaiCd, cd)
            If ret < 0 Then
                PO_ErrMsg = "得意先マスタの読み込みに失敗しました。"
                Return -255
            End If
            If ret = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "請求先 [" & cd & "] が得意先マスタにありません。"
                ' A billing code missing from the customer master returns -150, which is distinct
                ' from the -255 used for read failures.
                Return -150
            End If
            With ds.Tables(0).Rows(0)
                PO_Saiken.SeqskRm = CStr(NzDb(.Item("TOKSK_RM"), "")).Trim
                PO_Saiken.TAX_HSU_FL = CInt(NzDb(.Item("TAX_HSU_FL"), 0))
                PO_Saiken.YSN_T_DAY = CStr(NzDb(.Item("YSN_T_DAY"), "")).Trim
                PO_Saiken.YSN_T_GAK = CDec(NzDb(.Item("YSN_T_GAK"), 0))
                PO_Saiken.YSN_R_DAY = CStr(NzDb(.Item("YSN_R_DAY"), "")).Trim
                PO_Saiken.YSN_R_GAK = CDec(NzDb(.Item("YSN_R_GAK"), 0))
            End With
            ' The temporary limit applies only while its end date, in digits, is on or after the
            ' base date. Example: if the end date is earlier than ymd, or empty, the standing
            ' limit and its date are used instead.
            If PO_Saiken.YSN_R_DAY <> "" AndAlso DigitsOf(PO_Saiken.YSN_R_DAY) >= ymd Then
                PO_Saiken.YsnLimDay = PO_Saiken.YSN_R_DAY
                PO_Saiken.YsnLimGak = PO_Saiken.YSN_R_GAK
            Else
                PO_Saiken.YsnLimDay = PO_Saiken.YSN_T_DAY
                PO_Saiken.YsnLimGak = PO_Saiken.YSN_T_GAK
            End If

            ' 売掛残・前受残: 繰越 (請求先残高) と、繰越日の翌日から基準日までの売上入金累計
            Dim stYmd As String = ""
            ds = New DataSet
            ret = gcnnMain.ExecuteAdapter("SELECT ST_URZN_YMD, ST_URZN_KIN, ST_MAZN_KIN FROM M63_SEQSK_ZAN WHERE KAISYA_CD = @P1 AND SEQSK_CD = @P2",
                                          ds, "", gstrKaiCd, cd)
            If ret < 0 Then
                PO_ErrMsg = "請求先残高マスタの読み込みに失敗しました。"
                Return -255
            End If
            ' Both balances are reset here, so a missing M63 row means a zero carry-over before
            ' the movement totals are added.
            PO_Saiken.UrikkZan = 0D
            PO_Saiken.MukeZan = 0D
            If ret = Com01Def.Com01Err.Ok Then
                With ds.Tables(0).Rows(0)
                    stYmd = DigitsOf(CStr(NzDb(.Item("ST_URZN_YMD"), "")))
                    PO_Saiken.UrikkZan = CDec(NzDb(.Item("ST_URZN_KIN"), 0))
                    PO_Saiken.MukeZan = CDec(NzDb(.Item("ST_MAZN_KIN"), 0))
                End With
            End If
            ds = New DataSet
            ' Each movement's amount (ZEIOFF + IKKATUZEI) is multiplied by its slip type's signs.
            ' Example: 1000 + 100 with URIK_FUGO 1 and MUKE_FUGO 0 adds 1100 to UrikkZan and
            ' nothing to MukeZan.
            ret = gcnnMain.ExecuteAdapter("SELECT ISNULL(SUM((R.ZEIOFF + R.IKKATUZEI) * DK.URIK_FUGO), 0) AS URIKK, " &
                                          "ISNULL(SUM((R.ZEIOFF + R.IKKATUZEI) * DK.MUKE_FUGO), 0) AS MUKE " &
                                          "FROM R11_URINYUKN AS R INNER JOIN C06_DENKU AS DK ON DK.KAISYA_CD = R.KAISYA_CD AND DK.DENKU_CD = R.DENKU_CD " &
                                          "WHERE R.KAISYA_CD = @P1 AND R.SEQSK_CD = @P2 AND REPLACE(R.DEN_YMD, '/', '') > @P3 AND REPLACE(R.DEN_YMD, '/', '') <= @P4 " &
                                          "AND NOT (R.DEN_BNR_CD IN ('5', '9') AND R.DATA_NO = @P5) AND NOT (R.DEN_BNR_CD NOT IN ('5', '9') AND R.DATA_NO = @P6)",
                                          ds, "", gstrKaiCd, cd, stYmd, ymd, PO_Saiken.JogaiUriDataNo, PO_Saiken.JogaiNykDataNo)
            If ret < 0 Then
                PO_ErrMsg = "売掛残の読み込みに失敗しました。"
                Return -255
            End If
            If ret = Com01Def.Com01Err.Ok Then
                PO_Saiken.UrikkZan += CDec(NzDb(ds.Tables(0).Rows(0)("URIKK"), 0))
                PO_Saiken.MukeZan += CDec(NzDb(ds.Tables(0).Rows(0)("MUKE"), 0))
            End If
            ' 除く伝票 (画面の伝票) を除いた残高
            PO_Saiken.UrikkZan_Other = PO_Saiken.UrikkZan
            PO_Saiken.MukeZan_Other = PO_Saiken.MukeZan

            ' 受注残
            ds = New DataSet
            ' Orders are linked to the billing code through each order header's customer. The full
            ' taxed line amount (ZEIOFF + ZEI) is summed for every line not flagged as fully
            ' shipped.
            ret = gcnnMain.ExecuteAdapter("SELECT ISNULL(SUM(JB.ZEIOFF + JB.ZEI), 0) AS JYUZAN FROM D07_JYU_BD AS JB " &
                                          "INNER JOIN D06_JYU_HD AS JH ON JH.KAISYA_CD = JB.KAISYA_CD AND JH.JDATA_NO = JB.JDATA_NO " &
                                          "INNER JOIN M32_TOKSK AS T ON T.KAISYA_CD = JH.KAISYA_CD AND T.TOKSK_CD = JH.TOKSK_CD " &
                                          "WHERE JB.KAISYA_CD = @P1 AND T.SEQSK_CD = @P2 AND JB.SYUKKA_FL <> @P3 AND JB.JDATA_NO <> @P4",
                                          ds, "", gstrKaiCd, cd, CInt(genmSyukkaFl.All), PO_Saiken.JogaiJDataNo)
            If ret < 0 Then
                PO_ErrMsg = "受注残の読み込みに失敗しました。"
                Return -255
            End If
            If ret = Com01Def.Com01Err.Ok Then PO_Saiken.JyuZan = CDec(NzDb(ds.Tables(0).Rows(0)("JYUZAN"), 0))

            ' Example: UrikkZan 500 + MiotiUkete 100 = 600; minus MukeZan 50 and KaikkSaimu 30
            ' gives 520; plus JyuZan 200 gives EigyoSaiken 720.
            PO_Saiken.UrikkSaiken = PO_Saiken.UrikkZan + PO_Saiken.MiotiUkete
            PO_Saiken.JunUrikkSaiken = PO_Saiken.UrikkSaiken - PO_Saiken.MukeZan - PO_Saiken.KaikkSaimu
            PO_Saiken.EigyoSaiken = PO_Saiken.JunUrikkSaiken + PO_Saiken.JyuZan
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "債権の計算に失敗しました。" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

End Module
