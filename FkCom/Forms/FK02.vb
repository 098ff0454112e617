''' <summary>
''' マスタ検索。FK02_Search_*(コード, 画面表示, ...) は
'''  画面表示=False: コードの行を読み、見つかれば gusrFK02_* に入れて 0、無ければ 15、失敗は -255。
'''  画面表示=True : 検索画面(FRM_FK02)を開き、選ばれた行を gusrFK02_* に入れて 0、選ばれなければ 100。
''' 事業所などの初期条件は検索画面の一覧を絞る。gusrFK02_*CdTop は検索画面で最初に選ぶコード(使うと空に戻る)。
''' </summary>
Public Module FK02

    ''' <summary>検索する使用区分。</summary>
    Public Enum FK02Siyokbn As Integer
        ''' <summary>
        ''' Used by ReadList only for masters whose SearchDef has HasSiyo True; elsewhere both
        ''' values read the same rows.
        ''' </summary>
        SiyoAll = -1    '全て
        SiyoOn = 1      '使用するもののみ(使用区分 0=使用しない 以外)
    End Enum

#Region "検索結果の型"
    ''' <summary>
    ''' FillRec fills each field from the column of the same name, so the field names must match
    ''' M52_HIN's columns or the aliases SIRSK_RM, M50_SOUKO_RM and M50_JIGYOU_CD selected in
    ''' FK02_Search_Hin.
    ''' </summary>
    Public Structure gtypHin_Rec
        Public HIN_CD As String
        Public HIN_NM As String
        Public HIN_NM2 As String
        Public HIN_KM As String
        Public HIN_RM As String
        Public TANI_NM As String
        Public TANI_JUR As Decimal
        Public HIRI_SUR As Decimal
        Public HIN_SYU_CD_URI As String
        Public HIN_SYU_CD_JYU As String
        Public HIN_SYU_CD_HTU As String
        Public HIN_SYU_CD_SIR As String
        Public SYOKEIHI_FL As Integer
        Public TUKA_CD As String
        Public JIGYOU_CD As String
        Public KAZEI_URICD As String
        Public KAZEI_SIRCD As String
        Public HGEN_TNK_NUKI As Decimal
        Public HGEN_CASE_TNK_NUKI As Decimal
        Public HSIR_TNK_NUKI As Decimal
        Public HSIR_TNK_KOMI As Decimal
        Public HSIR_CASE_TNK_NUKI As Decimal
        Public HSIR_CASE_TNK_KOMI As Decimal
        Public HURI_TNK_NUKI As Decimal
        Public HURI_TNK_KOMI As Decimal
        Public HURI_CASE_TNK_NUKI As Decimal
        Public HURI_CASE_TNK_KOMI As Decimal
        Public URI_TNK1_NUKI As Decimal
        Public URI_TNK1_KOMI As Decimal
        Public URI_TNK2_NUKI As Decimal
        Public URI_TNK2_KOMI As Decimal
        Public URI_TNK3_NUKI As Decimal
        Public URI_TNK3_KOMI As Decimal
        Public URI_TNK4_NUKI As Decimal
        Public URI_TNK4_KOMI As Decimal
        Public ZAIKO_YOUHI As Integer
        Public GENKA_HOU As Integer
        Public YOTEI_SUR_YOUHI As Integer
        Public YOTEI_SUR As Decimal
        Public KAKERITU_YOUHI As Integer
        Public SIRSK_CD As String
        Public SIRSK_RM As String
        Public SOUKO_CD As String
        Public M50_SOUKO_RM As String
        Public M50_JIGYOU_CD As String
        Public HIN_SYU_CD_PRD As String
        ''' <summary>
        ''' Enum fields are filled through Enum.ToObject from the column's integer value.
        ''' </summary>
        Public KOUSEI_FL As FKDef.genmKouseiFl
        Public KNG_HSU_FL As FKDef.genmKngHsuFl
        ''' <summary>
        ''' Search and FillRec do not call this. They start from New T() and ClearStrings, so in
        ''' their results enum fields start at their zero value.
        ''' </summary>
        Public Sub Initialize()
            HIN_CD = ""
            HIN_NM = ""
            HIN_NM2 = ""
            HIN_KM = ""
            HIN_RM = ""
            TANI_NM = ""
            TANI_JUR = 0
            HIRI_SUR = 0
            HIN_SYU_CD_URI = ""
            HIN_SYU_CD_JYU = ""
            HIN_SYU_CD_HTU = ""
            HIN_SYU_CD_SIR = ""
            SYOKEIHI_FL = 0
            TUKA_CD = ""
            JIGYOU_CD = ""
            KAZEI_URICD = ""
            KAZEI_SIRCD = ""
            HGEN_TNK_NUKI = 0
            HGEN_CASE_TNK_NUKI = 0
            HSIR_TNK_NUKI = 0
            HSIR_TNK_KOMI = 0
            HSIR_CASE_TNK_NUKI = 0
            HSIR_CASE_TNK_KOMI = 0
            HURI_TNK_NUKI = 0
            HURI_TNK_KOMI = 0
            HURI_CASE_TNK_NUKI = 0
            HURI_CASE_TNK_KOMI = 0
            URI_TNK1_NUKI = 0
            URI_TNK1_KOMI = 0
            URI_TNK2_NUKI = 0
            URI_TNK2_KOMI = 0
            URI_TNK3_NUKI = 0
            URI_TNK3_KOMI = 0
            URI_TNK4_NUKI = 0
            URI_TNK4_KOMI = 0
            ZAIKO_YOUHI = 0
            GENKA_HOU = 0
            YOTEI_SUR_YOUHI = 0
            YOTEI_SUR = 0
            KAKERITU_YOUHI = 0
            SIRSK_CD = ""
            SIRSK_RM = ""
            SOUKO_CD = ""
            M50_SOUKO_RM = ""
            M50_JIGYOU_CD = ""
            HIN_SYU_CD_PRD = ""
            KOUSEI_FL = FKDef.genmKouseiFl.Nasi
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down
        End Sub
    End Structure

    ''' <summary>
    ''' JIGYOU_CD and JIGYOU_RM are filled from the aliases that FK02_Search_Tanto takes from the
    ''' joined M28_BUKA and M20_JIGYOUSYO, not from M29_TANTO.
    ''' </summary>
    Public Structure gtypTanto_Rec
        Public TAN_CD As String
        Public TAN_NM As String
        Public TAN_RM As String
        Public BUKA_CD As String
        Public JIGYOU_CD As String
        Public JIGYOU_RM As String
        Public MAIL As String
        Public MAIL_ACCOUNT As String
        Public MAIL_PASS As String
        Public JYU_NOT_APPROVAL_FL As Integer
        Public JYU_NOT_APPROVAL_KIN As Decimal
        Public JYU_END_APPROVER_MAIN As String
        Public Sub Initialize()
            TAN_CD = ""
            TAN_NM = ""
            TAN_RM = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            JIGYOU_RM = ""
            MAIL = ""
            MAIL_ACCOUNT = ""
            MAIL_PASS = ""
            JYU_NOT_APPROVAL_FL = 0
            JYU_NOT_APPROVAL_KIN = 0
            JYU_END_APPROVER_MAIN = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Filled from TK.* by both the customer search and the billing-address search, which share
    ''' this record and gusrFK02_Toksk.
    ''' </summary>
    Public Structure gtypToksk_Rec
        Public TOKSK_CD As String
        Public TOKSK_NM1 As String
        Public TOKSK_NM2 As String
        Public TOKSK_RM As String
        Public TOKSK_KM As String
        Public JIGYOU_CD As String
        Public Sub Initialize()
            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""
            TOKSK_RM = ""
            TOKSK_KM = ""
            JIGYOU_CD = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Filled from SK.* by both the supplier search and the payee search, which share
    ''' gusrFK02_Sirsk.
    ''' </summary>
    Public Structure gtypSirsk_Rec
        Public SIRSK_CD As String
        Public SIRSK_NM1 As String
        Public SIRSK_NM2 As String
        Public SIRSK_RM As String
        Public SIRSK_KM As String
        Public JIGYOU_CD As String
        Public Sub Initialize()
            SIRSK_CD = ""
            SIRSK_NM1 = ""
            SIRSK_NM2 = ""
            SIRSK_RM = ""
            SIRSK_KM = ""
            JIGYOU_CD = ""
        End Sub
    End Structure

    Public Structure gtypSouko_Rec
        Public SOUKO_CD As String
        Public SOUKO_NM As String
        Public SOUKO_RM As String
        Public JIGYOU_CD As String
        Public Sub Initialize()
            SOUKO_CD = ""
            SOUKO_NM = ""
            SOUKO_RM = ""
            JIGYOU_CD = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Filled from NN.* of M33_NOUNYUSAKI. Columns with no field of the same name, such as
    ''' NOUNYU_KM, are skipped.
    ''' </summary>
    Public Structure gtypNounyu_Rec
        Public TOKSK_CD As String
        Public NOUNYU_CD As String
        Public NOUNYU_NM1 As String
        Public NOUNYU_NM2 As String
        Public NOUNYU_RM As String
        Public POST_NO As String
        Public ADR1 As String
        Public ADR2 As String
        Public ADR3 As String
        Public ADR4 As String
        Public TELNO As String
        Public FAXNO As String
        Public JIGYOU_CD As String
        Public GOTANTOU As String
        Public Sub Initialize()
            TOKSK_CD = ""
            NOUNYU_CD = ""
            NOUNYU_NM1 = ""
            NOUNYU_NM2 = ""
            NOUNYU_RM = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            ADR3 = ""
            ADR4 = ""
            TELNO = ""
            FAXNO = ""
            JIGYOU_CD = ""
            GOTANTOU = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Filled from CS.* of M34_CHOKUSOSAKI by FK02_Search_Chokuso.
    ''' </summary>
    Public Structure gtypChokuso_Rec
        Public SIRSK_CD As String
        Public CHOKUSO_CD As String
        Public CHOKUSO_NM1 As String
        Public CHOKUSO_NM2 As String
        Public Sub Initialize()
            SIRSK_CD = ""
            CHOKUSO_CD = ""
            CHOKUSO_NM1 = ""
            CHOKUSO_NM2 = ""
        End Sub
    End Structure

    ''' <summary>分類・部署・地区のコードと名称。</summary>
    Public Structure gtypBnr_Rec
        ''' <summary>
        ''' SearchBnr selects each master's code and name columns under the aliases BNR_CD and
        ''' BNR_NM, so one record type fits every master that goes through it.
        ''' </summary>
        Public BNR_CD As String
        Public BNR_NM As String
        Public Sub Initialize()
            BNR_CD = ""
            BNR_NM = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Filled from TE.* of M21_TEKIYOU by FK02_Search_Tekiyou.
    ''' </summary>
    Public Structure gtypTekiyou_Rec
        Public TEKI_CD As String
        Public TEKI_NM1 As String
        Public TEKI_NM2 As String
        Public Sub Initialize()
            TEKI_CD = ""
            TEKI_NM1 = ""
            TEKI_NM2 = ""
        End Sub
    End Structure

    Public Structure gtypJigyou_Rec
        Public JIGYOU_CD As String
        Public JIGYOU_NM As String
        Public JIGYOU_RM As String
        Public Sub Initialize()
            JIGYOU_CD = ""
            JIGYOU_NM = ""
            JIGYOU_RM = ""
        End Sub
    End Structure

    Public Structure gtypBuka_Rec
        Public BUKA_CD As String
        Public BUKA_NM As String
        Public BUKA_RM As String
        Public JIGYOU_CD As String
        Public Sub Initialize()
            BUKA_CD = ""
            BUKA_NM = ""
            BUKA_RM = ""
            JIGYOU_CD = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Filled from KZ.* of M24_KOZA by FK02_Search_Koza.
    ''' </summary>
    Public Structure gtypKoza_Rec
        Public KOZA_CD As String
        Public KOZA_NM As String
        Public Sub Initialize()
            KOZA_CD = ""
            KOZA_NM = ""
        End Sub
    End Structure

    ''' <summary>回収方法(1行目の名称)。</summary>
    Public Structure gtypKaisyu_Rec
        ''' <summary>
        ''' This type has no Initialize. The not-found path still empties both strings through
        ''' ClearStrings.
        ''' </summary>
        Public KAISYU_CD As String
        Public KAISYU_NM As String
    End Structure

    Public Structure gtypTuka_Rec
        Public TUKA_CD As String
        Public TUKA_NM As String
    End Structure

    Public Structure gtypUnsou_Rec
        Public UNSOU_CD As String
        Public UNSOU_NM As String
    End Structure

    Public Structure gtypSoufu_Rec
        Public SOUFU_CD As String
        Public SOUFU_NM As String
        Public SOUFU_RM As String
    End Structure
#End Region

#Region "検索結果"
    ''' <summary>
    ''' Each search overwrites its own variable. A not-found direct lookup empties it, while a
    ''' cancelled dialog or an error leaves the previous result in place.
    ''' </summary>
    Public gusrFK02_Hin As gtypHin_Rec
    Public gusrFK02_Tanto As gtypTanto_Rec
    Public gusrFK02_Toksk As gtypToksk_Rec
    Public gusrFK02_Sirsk As gtypSirsk_Rec
    Public gusrFK02_Souko As gtypSouko_Rec
    Public gusrFK02_Nounyu As gtypNounyu_Rec
    Public gusrFK02_Chokuso As gtypChokuso_Rec
    ''' <summary>
    ''' Department, district and the three category searches share gtypBnr_Rec but each has its own
    ''' variable, so one search does not disturb another's result.
    ''' </summary>
    Public gusrFK02_Busyo As gtypBnr_Rec
    Public gusrFK02_Tiku As gtypBnr_Rec
    Public gusrFK02_TokskBnr As gtypBnr_Rec
    Public gusrFK02_SirskBnr As gtypBnr_Rec
    Public gusrFK02_HinBnr As gtypBnr_Rec
    Public gusrFK02_Tekiyou As gtypTekiyou_Rec
    Public gusrFK02_Jigyou As gtypJigyou_Rec
    Public gusrFK02_Buka As gtypBuka_Rec
    Public gusrFK02_Koza As gtypKoza_Rec
    Public gusrFK02_Kaisyu As gtypKaisyu_Rec
    Public gusrFK02_Tuka As gtypTuka_Rec
    Public gusrFK02_Unsou As gtypUnsou_Rec
    Public gusrFK02_Soufu As gtypSoufu_Rec

    ''' <summary>検索画面で最初に選ぶコード。</summary>
    Public gusrFK02_HinCdTop As String = ""
    ''' <summary>
    ''' Like gusrFK02_HinCdTop, each of these is read and emptied by TakeTop on the next search of
    ''' its master, so a value set here serves one search only.
    ''' </summary>
    Public gusrFK02_TokskCdTop As String = ""
    Public gusrFK02_SirskCdTop As String = ""
    Public gusrFK02_NounyuCdTop As String = ""
#End Region

#Region "検索"
    Public Function FK02_Search_Hin(ByVal PI_HinCd As String, ByVal PI_Dialog As Boolean, ByVal PI_Siyo As FK02Siyokbn,
                                    Optional ByVal PI_TokskCd As String = "", Optional ByVal PI_SirskCd As String = "", Optional ByVal PI_JigyouCd As String = "",
                                    Optional ByVal PI_Joken1 As Integer = 0, Optional ByVal PI_Joken2 As Integer = 0, Optional ByVal PI_Joken3 As Integer = 0,
                                    Optional ByVal PI_Joken4 As String = "", Optional ByVal PI_Joken5 As Integer = 0, Optional ByVal PI_Joken6 As Integer = 0) As Integer
        ' 得意先・その他の初期条件は一覧を絞らない
        Dim d As New SearchDef("商品", "M52_HIN HN LEFT JOIN M42_SIRSK SK ON SK.KAISYA_CD = HN.KAISYA_CD AND SK.SIRSK_CD = HN.SIRSK_CD" &
                               " LEFT JOIN M50_SOUKO SU ON SU.KAISYA_CD = HN.KAISYA_CD AND SU.SOUKO_CD = HN.SOUKO_CD",
                               "HN.*, SK.SIRSK_RM AS SIRSK_RM, SU.SOUKO_RM AS M50_SOUKO_RM, SU.JIGYOU_CD AS M50_JIGYOU_CD",
                               "HN", "HIN_CD", {"HN.HIN_NM", "HN.HIN_NM2", "HN.HIN_KM"}, True,
                               New FRM_FK02.gtypCol("HIN_CD", "コード", 120), New FRM_FK02.gtypCol("HIN_NM", "商品名", 240),
                               New FRM_FK02.gtypCol("HIN_NM2", "商品名２", 160), New FRM_FK02.gtypCol("TANI_NM", "単位", 60))
        ' Narrow conditions apply only to the dialog's list. A direct lookup by code ignores the
        ' supplier and office given here.
        d.Narrow("HN.SIRSK_CD", PI_SirskCd).Narrow("HN.JIGYOU_CD", PI_JigyouCd)
        ' TakeTop empties gusrFK02_HinCdTop before the search runs, even when PI_Dialog is False
        ' and the value goes unused.
        Return Search(d, PI_HinCd, PI_Dialog, PI_Siyo, TakeTop(gusrFK02_HinCdTop), gusrFK02_Hin)
    End Function

    Public Function FK02_Search_Tanto(ByVal PI_TanCd As String, Optional ByVal PI_Dialog As Boolean = False,
                                      Optional ByVal PI_Siyo As FK02Siyokbn = FK02Siyokbn.SiyoAll,
                                      Optional ByVal PI_BukaCd As String = "", Optional ByVal PI_JigyouCd As String = "") As Integer
        ' The office comes through the department: M29_TANTO joins M28_BUKA, which joins
        ' M20_JIGYOUSYO, so a person whose department is missing gets empty JIGYOU_CD and
        ' JIGYOU_RM.
        Dim d As New SearchDef("担当者", "M29_TANTO TN LEFT JOIN M28_BUKA BK ON BK.KAISYA_CD = TN.KAISYA_CD AND BK.BUKA_CD = TN.BUKA_CD" &
                               " LEFT JOIN M20_JIGYOUSYO JG ON JG.KAISYA_CD = BK.KAISYA_CD AND JG.JIGYOU_CD = BK.JIGYOU_CD",
                               "TN.*, BK.JIGYOU_CD AS JIGYOU_CD, JG.JIGYOU_RM AS JIGYOU_RM", "TN", "TAN_CD", {"TN.TAN_NM", "TN.TAN_RM"}, True,
                               New FRM_FK02.gtypCol("TAN_CD", "コード", 100), New FRM_FK02.gtypCol("TAN_NM", "担当者名", 220),
                               New FRM_FK02.gtypCol("TAN_RM", "略称", 120), New FRM_FK02.gtypCol("JIGYOU_RM", "事業所", 120))
        ' Narrowing by office tests BK.JIGYOU_CD, the department's office, so in the dialog a
        ' person with no matching department row is left out of an office-narrowed list.
        d.Narrow("TN.BUKA_CD", PI_BukaCd).Narrow("BK.JIGYOU_CD", PI_JigyouCd)
        ' The person search passes no first-choice code and keeps no CdTop variable.
        Return Search(d, PI_TanCd, PI_Dialog, PI_Siyo, "", gusrFK02_Tanto)
    End Function

    Public Function FK02_Search_Toksk(ByVal PI_TokskCd As String, ByVal PI_Dialog As Boolean, ByVal PI_Siyo As FK02Siyokbn,
                                      Optional ByVal PI_JigyouCd As String = "", Optional ByVal PI_Joken1 As Integer = 0, Optional ByVal PI_Joken2 As Integer = 0) As Integer
        ' Passing the title lets the dialog read 得意先 while the same M32_TOKSK search and result
        ' record serve both entry points.
        Return SearchToksk("得意先", PI_TokskCd, PI_Dialog, PI_Siyo, PI_JigyouCd)
    End Function

    ''' <summary>請求先(得意先マスタの行)。結果は gusrFK02_Toksk。</summary>
    Public Function FK02_Search_Seqsk(ByVal PI_SeqskCd As String, ByVal PI_Dialog As Boolean, ByVal PI_Siyo As FK02Siyokbn,
                                      Optional ByVal PI_JigyouCd As String = "", Optional ByVal PI_Joken1 As Integer = 0, Optional ByVal PI_Joken2 As Integer = 0) As Integer
        Return SearchToksk("請求先", PI_SeqskCd, PI_Dialog, PI_Siyo, PI_JigyouCd)
    End Function

    Private Function SearchToksk(ByVal PI_Title As String, ByVal PI_Cd As String, ByVal PI_Dialog As Boolean, ByVal PI_Siyo As FK02Siyokbn, ByVal PI_JigyouCd As String) As Integer
        ' HasSiyo True: SiyoOn adds SIYO_KBN <> 0 in both the dialog list and a direct lookup.
        Dim d As New SearchDef(PI_Title, "M32_TOKSK TK", "TK.*", "TK", "TOKSK_CD", {"TK.TOKSK_NM1", "TK.TOKSK_NM2", "TK.TOKSK_KM", "TK.TOKSK_RM"}, True,
                               New FRM_FK02.gtypCol("TOKSK_CD", "コード", 120), New FRM_FK02.gtypCol("TOKSK_NM1", PI_Title & "名１", 220),
                               New FRM_FK02.gtypCol("TOKSK_NM2", PI_Title & "名２", 160), New FRM_FK02.gtypCol("TOKSK_RM", "略称", 100))
        d.Narrow("TK.JIGYOU_CD", PI_JigyouCd)
        ' The customer and billing searches share gusrFK02_TokskCdTop, so whichever runs first
        ' takes and clears it.
        Return Search(d, PI_Cd, PI_Dialog, PI_Siyo, TakeTop(gusrFK02_TokskCdTop), gusrFK02_Toksk)
    End Function

    Public Function FK02_Search_Sirsk(ByVal PI_SirskCd As String, ByVal PI_Dialog As Boolean, ByVal PI_Siyo As FK02Siyokbn,
                                      Optional ByVal PI_JigyouCd As String = "", Optional ByVal PI_Joken1 As Integer = 0, Optional ByVal PI_Joken2 As Integer = 0) As Integer
        Return SearchSirsk("仕入先", PI_SirskCd, PI_Dialog, PI_Siyo, PI_JigyouCd)
    End Function

    ''' <summary>支払先(仕入先マスタの行)。結果は gusrFK02_Sirsk。</summary>
    Public Function FK02_Search_Sihsk(ByVal PI_SihskCd As String, ByVal PI_Dialog As Boolean, ByVal PI_Siyo As FK02Siyokbn,
                                      Optional ByVal PI_JigyouCd As String = "", Optional ByVal PI_Joken1 As Integer = 0, Optional ByVal PI_Joken2 As Integer = 0) As Integer
        Return SearchSirsk("支払先", PI_SihskCd, PI_Dialog, PI_Siyo, PI_JigyouCd)
    End Function

    Private Function SearchSirsk(ByVal PI_Title As String, ByVal PI_Cd As String, ByVal PI_Dialog As Boolean, ByVal PI_Siyo As FK02Siyokbn, ByVal PI_JigyouCd As String) As Integer
        ' Same layout as SearchToksk on M42_SIRSK; supplier and payee share gusrFK02_SirskCdTop
        ' and gusrFK02_Sirsk.
        Dim d As New SearchDef(PI_Title, "M42_SIRSK SK", "SK.*", "SK", "SIRSK_CD", {"SK.SIRSK_NM1", "SK.SIRSK_NM2", "SK.SIRSK_KM", "SK.SIRSK_RM"}, True,
                               New FRM_FK02.gtypCol("SIRSK_CD", "コード", 120), New FRM_FK02.gtypCol("SIRSK_NM1", PI_Title & "名１", 220),
                               New FRM_FK02.gtypCol("SIRSK_NM2", PI_Title & "名２", 160), New FRM_FK02.gtypCol("SIRSK_RM", "略称", 100))
        d.Narrow("SK.JIGYOU_CD", PI_JigyouCd)
        Return Search(d, PI_Cd, PI_Dialog, PI_Siyo, TakeTop(gusrFK02_SirskCdTop), gusrFK02_Sirsk)
    End Function

    Public Function FK02_Search_Souko(ByVal PI_SoukoCd As String, ByVal PI_Dialog As Boolean, ByVal PI_Siyo As FK02Siyokbn,
                                      Optional ByVal PI_JigyouCd As String = "") As Integer
        ' HasSiyo False, so PI_Siyo has no effect on warehouse searches.
        Dim d As New SearchDef("倉庫", "M50_SOUKO SU", "SU.*", "SU", "SOUKO_CD", {"SU.SOUKO_NM", "SU.SOUKO_RM"}, False,
                               New FRM_FK02.gtypCol("SOUKO_CD", "コード", 100), New FRM_FK02.gtypCol("SOUKO_NM", "倉庫名", 240),
                               New FRM_FK02.gtypCol("SOUKO_RM", "略称", 120))
        d.Narrow("SU.JIGYOU_CD", PI_JigyouCd)
        Return Search(d, PI_SoukoCd, PI_Dialog, PI_Siyo, "", gusrFK02_Souko)
    End Function

    Public Function FK02_Search_Nounyusaki(ByVal PI_TokskCd As String, ByVal PI_NounyuCd As String, ByVal PI_Dialog As Boolean,
                                           ByVal PI_Siyo As FK02Siyokbn, Optional ByVal PI_JigyouCd As String = "") As Integer
        ' The dialog list name search also covers NOUNYU_KM and NOUNYU_RM, though the list shows
        ' only names 1 and 2 and the first address line.
        Dim d As New SearchDef("納入先", "M33_NOUNYUSAKI NN", "NN.*", "NN", "NOUNYU_CD", {"NN.NOUNYU_NM1", "NN.NOUNYU_NM2", "NN.NOUNYU_KM", "NN.NOUNYU_RM"}, True,
                               New FRM_FK02.gtypCol("NOUNYU_CD", "コード", 120), New FRM_FK02.gtypCol("NOUNYU_NM1", "納入先名１", 220),
                               New FRM_FK02.gtypCol("NOUNYU_NM2", "納入先名２", 160), New FRM_FK02.gtypCol("ADR1", "住所", 160))
        ' The customer code only narrows the dialog list. A direct lookup matches NOUNYU_CD within
        ' the company alone, so the first such row by code is returned whatever customer it
        ' belongs to.
        d.Narrow("NN.TOKSK_CD", PI_TokskCd).Narrow("NN.JIGYOU_CD", PI_JigyouCd)
        Return Search(d, PI_NounyuCd, PI_Dialog, PI_Siyo, TakeTop(gusrFK02_NounyuCdTop), gusrFK02_Nounyu)
    End Function

    ''' <summary>直送先(仕入先ごと)。</summary>
    Public Function FK02_Search_Chokuso(ByVal PI_SirskCd As String, ByVal PI_ChokusoCd As String, ByVal PI_Dialog As Boolean,
                                        ByVal PI_Siyo As FK02Siyokbn, Optional ByVal PI_JigyouCd As String = "") As Integer
        Dim d As New SearchDef("直送先", "M34_CHOKUSOSAKI CS", "CS.*", "CS", "CHOKUSO_CD", {"CS.CHOKUSO_NM1", "CS.CHOKUSO_NM2"}, True,
                               New FRM_FK02.gtypCol("CHOKUSO_CD", "コード", 120), New FRM_FK02.gtypCol("CHOKUSO_NM1", "直送先名１", 220),
                               New FRM_FK02.gtypCol("CHOKUSO_NM2", "直送先名２", 160))
        ' As for delivery addresses, the supplier code narrows only the dialog list.
        d.Narrow("CS.SIRSK_CD", PI_SirskCd).Narrow("CS.JIGYOU_CD", PI_JigyouCd)
        Return Search(d, PI_ChokusoCd, PI_Dialog, PI_Siyo, "", gusrFK02_Chokuso)
    End Function

    ''' <summary>部署。結果は gusrFK02_Busyo(BNR_CD/BNR_NM)。</summary>
    Public Function FK02_Search_Busyo(ByVal PI_BusyoCd As String, ByVal PI_Dialog As Boolean) As Integer
        ' Only department passes a kana column, so its name search also matches BUSYO_KM.
        Return SearchBnr("部署", "M81_BUSYO", "BUSYO_CD", "BUSYO_NM", "BUSYO_KM", "", "", PI_BusyoCd, PI_Dialog, gusrFK02_Busyo)
    End Function

    Public Function FK02_Search_Tiku(ByVal PI_TikuCd As String, ByVal PI_Dialog As Boolean) As Integer
        Return SearchBnr("地区", "M27_TIKU", "TIKU_CD", "TIKU_NM", "", "", "", PI_TikuCd, PI_Dialog, gusrFK02_Tiku)
    End Function

    ''' <summary>得意先分類(PI_Kbn は分類の番号)。</summary>
    Public Function FK02_Search_TokskBnr(ByVal PI_Kbn As String, ByVal PI_BnrCd As String, ByVal PI_Dialog As Boolean) As Integer
        ' PI_Kbn becomes a Key, not a Narrow, so the category number limits both the dialog and a
        ' direct lookup.
        Return SearchBnr("得意先分類", "M31_TOKSK_BNR", "TOKSK_BNR_CD", "TOKSK_BNR_NM", "", "TOKSK_BNR_KBN", PI_Kbn, PI_BnrCd, PI_Dialog, gusrFK02_TokskBnr)
    End Function

    Public Function FK02_Search_SirskBnr(ByVal PI_Kbn As String, ByVal PI_BnrCd As String, ByVal PI_Dialog As Boolean) As Integer
        Return SearchBnr("仕入先分類", "M41_SIRSK_BNR", "SIRSK_BNR_CD", "SIRSK_BNR_NM", "", "SIRSK_BNR_KBN", PI_Kbn, PI_BnrCd, PI_Dialog, gusrFK02_SirskBnr)
    End Function

    Public Function FK02_Search_HinBnr(ByVal PI_Kbn As String, ByVal PI_BnrCd As String, ByVal PI_Dialog As Boolean) As Integer
        Return SearchBnr("商品分類", "M51_HIN_BNR", "HIN_BNR_CD", "HIN_BNR_NM", "", "HIN_BNR_KBN", PI_Kbn, PI_BnrCd, PI_Dialog, gusrFK02_HinBnr)
    End Function

    Private Function SearchBnr(ByVal PI_Title As String, ByVal PI_Table As String, ByVal PI_CdCol As String, ByVal PI_NmCol As String, ByVal PI_KmCol As String,
                               ByVal PI_KbnCol As String, ByVal PI_Kbn As String, ByVal PI_Cd As String, ByVal PI_Dialog As Boolean, ByRef PO_Rec As gtypBnr_Rec) As Integer
        ' The name column is always searched, and the kana column is added only when one is given.
        Dim names As New List(Of String) From {"B." & PI_NmCol}
        If PI_KmCol <> "" Then names.Add("B." & PI_KmCol)
        ' Ordering and code matching use B. plus the real code column, because SearchDef qualifies
        ' PI_CdCol with the alias; only the select list uses BNR_CD.
        Dim d As New SearchDef(PI_Title, PI_Table & " B", "B." & PI_CdCol & " AS BNR_CD, B." & PI_NmCol & " AS BNR_NM", "B", PI_CdCol, names.ToArray, False,
                               New FRM_FK02.gtypCol("BNR_CD", "コード", 100), New FRM_FK02.gtypCol("BNR_NM", PI_Title & "名", 300))
        ' Without a category column no key is added, so one code matches across the whole master
        ' within the company.
        If PI_KbnCol <> "" Then d.Key("B." & PI_KbnCol, PI_Kbn)
        ' The usage filter is always SiyoAll here, and HasSiyo is False anyway.
        Return Search(d, PI_Cd, PI_Dialog, FK02Siyokbn.SiyoAll, "", PO_Rec)
    End Function

    Public Function FK02_Search_Tekiyou(ByVal PI_TekiCd As String, ByVal PI_Dialog As Boolean) As Integer
        Dim d As New SearchDef("摘要", "M21_TEKIYOU TE", "TE.*", "TE", "TEKI_CD", {"TE.TEKI_NM1", "TE.TEKI_NM2"}, False,
                               New FRM_FK02.gtypCol("TEKI_CD", "コード", 100), New FRM_FK02.gtypCol("TEKI_NM1", "摘要名１", 240),
                               New FRM_FK02.gtypCol("TEKI_NM2", "摘要名２", 240))
        Return Search(d, PI_TekiCd, PI_Dialog, FK02Siyokbn.SiyoAll, "", gusrFK02_Tekiyou)
    End Function

    Public Function FK02_Search_Jigyou(ByVal PI_JigyouCd As String, ByVal PI_Dialog As Boolean) As Integer
        Dim d As New SearchDef("事業所", "M20_JIGYOUSYO JG", "JG.*", "JG", "JIGYOU_CD", {"JG.JIGYOU_NM", "JG.JIGYOU_RM"}, False,
                               New FRM_FK02.gtypCol("JIGYOU_CD", "コード", 100), New FRM_FK02.gtypCol("JIGYOU_NM", "事業所名", 260),
                               New FRM_FK02.gtypCol("JIGYOU_RM", "略称", 120))
        Return Search(d, PI_JigyouCd, PI_Dialog, FK02Siyokbn.SiyoAll, "", gusrFK02_Jigyou)
    End Function

    Public Function FK02_Search_Buka(ByVal PI_BukaCd As String, ByVal PI_Dialog As Boolean, Optional ByVal PI_JigyouCd As String = "") As Integer
        Dim d As New SearchDef("部課", "M28_BUKA BK", "BK.*", "BK", "BUKA_CD", {"BK.BUKA_NM", "BK.BUKA_RM"}, False,
                               New FRM_FK02.gtypCol("BUKA_CD", "コード", 100), New FRM_FK02.gtypCol("BUKA_NM", "部課名", 260),
                               New FRM_FK02.gtypCol("BUKA_RM", "略称", 120))
        d.Narrow("BK.JIGYOU_CD", PI_JigyouCd)
        Return Search(d, PI_BukaCd, PI_Dialog, FK02Siyokbn.SiyoAll, "", gusrFK02_Buka)
    End Function

    Public Function FK02_Search_Koza(ByVal PI_KozaCd As String, ByVal PI_Dialog As Boolean, ByVal PI_Siyo As FK02Siyokbn) As Integer
        Dim d As New SearchDef("口座", "M24_KOZA KZ", "KZ.*", "KZ", "KOZA_CD", {"KZ.KOZA_NM"}, False,
                               New FRM_FK02.gtypCol("KOZA_CD", "コード", 100), New FRM_FK02.gtypCol("KOZA_NM", "口座名", 300))
        Return Search(d, PI_KozaCd, PI_Dialog, PI_Siyo, "", gusrFK02_Koza)
    End Function

    ''' <summary>回収方法(コードごとに金額範囲の行があり、一覧と名称は1行目)。</summary>
    Public Function FK02_Search_Kaisyu(ByVal PI_KaisyuCd As String, ByVal PI_Dialog As Boolean) As Integer
        ' Only the code and name are selected, so FillRec fills just those two fields.
        Dim d As New SearchDef("回収方法", "M23_KAISYU KS", "KS.KAISYU_CD, KS.KAISYU_NM", "KS", "KAISYU_CD", {"KS.KAISYU_NM"}, False,
                               New FRM_FK02.gtypCol("KAISYU_CD", "コード", 100), New FRM_FK02.gtypCol("KAISYU_NM", "回収方法名", 300))
        ' Each code has several range rows. Keying on LINE_NO 1 keeps one row per code in both the
        ' list and a direct lookup, and the name comes from that row.
        d.Key("KS.LINE_NO", "1")
        Return Search(d, PI_KaisyuCd, PI_Dialog, FK02Siyokbn.SiyoAll, "", gusrFK02_Kaisyu)
    End Function

    Public Function FK02_Search_Tuka(ByVal PI_TukaCd As String, ByVal PI_Dialog As Boolean) As Integer
        ' Code and name only, with no usage flag or office narrowing.
        Dim d As New SearchDef("通貨", "M65_TUKA TK", "TK.TUKA_CD, TK.TUKA_NM", "TK", "TUKA_CD", {"TK.TUKA_NM"}, False,
                               New FRM_FK02.gtypCol("TUKA_CD", "コード", 100), New FRM_FK02.gtypCol("TUKA_NM", "通貨名", 240))
        Return Search(d, PI_TukaCd, PI_Dialog, FK02Siyokbn.SiyoAll, "", gusrFK02_Tuka)
    End Function

    ''' <summary>運送会社 (運送会社マスタ M35)。</summary>
    Public Function FK02_Search_Unsou(ByVal PI_UnsouCd As String, ByVal PI_Dialog As Boolean) As Integer
        ' Code and name only, with no usage flag or office narrowing.
        Dim d As New SearchDef("運送会社", "M35_UNSOU US", "US.UNSOU_CD, US.UNSOU_NM", "US", "UNSOU_CD", {"US.UNSOU_NM"}, False,
                               New FRM_FK02.gtypCol("UNSOU_CD", "コード", 100), New FRM_FK02.gtypCol("UNSOU_NM", "運送会社名", 300))
        Return Search(d, PI_UnsouCd, PI_Dialog, FK02Siyokbn.SiyoAll, "", gusrFK02_Unsou)
    End Function

    ''' <summary>送付元 (送付元マスタ M36)。</summary>
    Public Function FK02_Search_Soufu(ByVal PI_SoufuCd As String, ByVal PI_Dialog As Boolean) As Integer
        ' The select list limits the result to the three fields of gtypSoufu_Rec.
        Dim d As New SearchDef("送付元", "M36_SOUFU SF", "SF.SOUFU_CD, SF.SOUFU_NM, SF.SOUFU_RM", "SF", "SOUFU_CD", {"SF.SOUFU_NM", "SF.SOUFU_RM"}, False,
                               New FRM_FK02.gtypCol("SOUFU_CD", "コード", 100), New FRM_FK02.gtypCol("SOUFU_NM", "送付元名", 240),
                               New FRM_FK02.gtypCol("SOUFU_RM", "略称", 120))
        Return Search(d, PI_SoufuCd, PI_Dialog, FK02Siyokbn.SiyoAll, "", gusrFK02_Soufu)
    End Function
#End Region

#Region "共通処理"
    ''' <summary>ひとつのマスタの検索の仕方。</summary>
    Friend Class SearchDef
        Public ReadOnly Title As String
        Public ReadOnly FromSql As String
        Public ReadOnly SelectSql As String
        Public ReadOnly TableAlias As String
        ''' <summary>
        ''' Stored already qualified with the alias, for example "HN.HIN_CD", so ReadList can use it
        ''' in WHERE and ORDER BY as it is.
        ''' </summary>
        Public ReadOnly CdCol As String
        ''' <summary>
        ''' The columns searched with "contains" when the dialog passes search text; the code column
        ''' is matched by prefix instead.
        ''' </summary>
        Public ReadOnly NameCols() As String
        ''' <summary>
        ''' True only for masters that have a SIYO_KBN column; ReadList adds the usage condition
        ''' only then.
        ''' </summary>
        Public ReadOnly HasSiyo As Boolean
        Public ReadOnly Cols() As FRM_FK02.gtypCol
        ''' <summary>いつも付く条件(キーの一部)。</summary>
        Public ReadOnly Keys As New List(Of KeyValuePair(Of String, String))
        ''' <summary>検索画面の一覧だけを絞る条件。</summary>
        Public ReadOnly Narrows As New List(Of KeyValuePair(Of String, String))

        Public Sub New(ByVal PI_Title As String, ByVal PI_From As String, ByVal PI_Select As String, ByVal PI_Alias As String, ByVal PI_CdCol As String,
                       ByVal PI_NameCols() As String, ByVal PI_HasSiyo As Boolean, ByVal ParamArray PI_Cols() As FRM_FK02.gtypCol)
            Title = PI_Title : FromSql = PI_From : SelectSql = PI_Select : TableAlias = PI_Alias
            CdCol = PI_Alias & "." & PI_CdCol : NameCols = PI_NameCols : HasSiyo = PI_HasSiyo : Cols = PI_Cols
        End Sub

        Public Function Key(ByVal PI_Col As String, ByVal PI_Value As String) As SearchDef
            ' A Key is kept even when its value is blank, so a blank category number still adds "=
            ' ''" to every read.
            Keys.Add(New KeyValuePair(Of String, String)(PI_Col, If(PI_Value, "").Trim))
            Return Me
        End Function

        Public Function Narrow(ByVal PI_Col As String, ByVal PI_Value As String) As SearchDef
            ' Blank or Nothing values are dropped, so an unset optional argument does not narrow
            ' the list.
            If If(PI_Value, "").Trim <> "" Then Narrows.Add(New KeyValuePair(Of String, String)(PI_Col, PI_Value.Trim))
            Return Me
        End Function
    End Class

    ''' <summary>
    ''' The value is handed out once: the shared variable is emptied as it is read, and Nothing
    ''' comes back as "".
    ''' </summary>
    Private Function TakeTop(ByRef PIO_CdTop As String) As String
        TakeTop = If(PIO_CdTop, "")
        PIO_CdTop = ""
    End Function

    Private Function Search(Of T As Structure)(ByVal PI_Def As SearchDef, ByVal PI_Cd As String, ByVal PI_Dialog As Boolean,
                                               ByVal PI_Siyo As FK02Siyokbn, ByVal PI_CdTop As String, ByRef PO_Rec As T) As Integer
        Try
            Dim dr As DataRow
            If PI_Dialog Then
                ' The form calls back with its search text and gets rows with the Narrow
                ' conditions and no code condition. PI_Cd and PI_CdTop are handed to the form to
                ' start from.
                Using frm As New FRM_FK02(PI_Def.Title, PI_Def.Cols, Function(joken) ReadList(PI_Def, PI_Siyo, True, joken, Nothing), PI_Cd, PI_CdTop)
                    ' Any dialog result other than OK, or OK with no row chosen, returns 100 and
                    ' leaves PO_Rec as it was.
                    If frm.ShowDialog() <> DialogResult.OK Then Return 100
                    dr = frm.SelectedRow
                End Using
                If dr Is Nothing Then Return 100
            Else
                ' A direct lookup skips Narrow conditions and matches the trimmed code exactly, so
                ' Nothing becomes "" and searches for a blank code.
                Dim dt As DataTable = ReadList(PI_Def, PI_Siyo, False, Nothing, If(PI_Cd, "").Trim)
                ' ReadList returns Nothing only when the query reported a negative result.
                If dt Is Nothing Then Return -255
                If dt.Rows.Count = 0 Then
                    ' 該当なしは結果を空にする (前の検索の結果を残さない)
                    Dim rec As ValueType = New T()
                    ClearStrings(rec)
                    PO_Rec = DirectCast(rec, T)
                    Return 15
                End If
                ' ORDER BY the code column makes this the lowest matching code when more than one
                ' row matches.
                dr = dt.Rows(0)
            End If
            PO_Rec = FillRec(Of T)(dr)
            Return 0
        Catch ex As Exception
            ' An exception also leaves PO_Rec untouched.
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' マスタの行を読む。PI_Cd があればそのコードの行、PI_Joken があればコード前方一致か名称部分一致の行。
    ''' 失敗は Nothing。
    ''' </summary>
    Friend Function ReadList(ByVal PI_Def As SearchDef, ByVal PI_Siyo As FK02Siyokbn, ByVal PI_Narrow As Boolean,
                             ByVal PI_Joken As String, ByVal PI_Cd As String) As DataTable
        Dim prms As New List(Of Object)
        ' Each call appends its value and returns the placeholder for its position, so @P numbers
        ' always follow the order the conditions are written. For example, a direct 回収方法 lookup of
        ' "001" sends @P1 company, @P2 "1" for LINE_NO and @P3 "001".
        Dim P As Func(Of Object, String) = Function(v)
                                               prms.Add(v)
                                               Return "@P" & prms.Count
                                           End Function
        Dim sql As New System.Text.StringBuilder
        sql.Append("SELECT " & PI_Def.SelectSql & " FROM " & PI_Def.FromSql)
        ' The company condition is always first, so it is always @P1.
        sql.Append(" WHERE " & PI_Def.TableAlias & ".KAISYA_CD = " & P(FK01.gstrKaiCd))
        If PI_Def.HasSiyo AndAlso PI_Siyo = FK02Siyokbn.SiyoOn Then sql.Append(" AND " & PI_Def.TableAlias & ".SIYO_KBN <> 0")
        For Each kv In PI_Def.Keys
            sql.Append(" AND " & kv.Key & " = " & P(kv.Value))
        Next
        If PI_Narrow Then
            For Each kv In PI_Def.Narrows
                sql.Append(" AND " & kv.Key & " = " & P(kv.Value))
            Next
        End If
        ' Only the direct path passes a code. The dialog passes Nothing, and then every row that
        ' passes the other conditions is read.
        If PI_Cd IsNot Nothing Then sql.Append(" AND " & PI_Def.CdCol & " = " & P(PI_Cd))
        If Not String.IsNullOrEmpty(PI_Joken) Then
            ' One value is sent for the code prefix, and one shared "%text%" parameter for all
            ' name columns. Text "AB" gives code LIKE "AB%" OR each name LIKE "%AB%", in
            ' parentheses so the OR does not escape the other conditions.
            sql.Append(" AND (" & PI_Def.CdCol & " LIKE " & P(PI_Joken & "%"))
            Dim pNm As String = P("%" & PI_Joken & "%")
            For Each col As String In PI_Def.NameCols
                sql.Append(" OR " & col & " LIKE " & pNm)
            Next
            sql.Append(")")
        End If
        sql.Append(" ORDER BY " & PI_Def.CdCol)
        Dim ds As New DataSet
        ' Zero rows come back as Inv, which is not negative, so an empty table is returned and the
        ' caller reports "not found" rather than an error.
        If FK01.gcnnMain.ExecuteAdapter(sql.ToString, ds, "FK02", prms.ToArray) < 0 Then Return Nothing
        Return ds.Tables("FK02")
    End Function

    ''' <summary>行の列を同じ名前の欄に入れた結果の型を返す(無い列の欄は初期値)。</summary>
    Friend Function FillRec(Of T As Structure)(ByVal PI_Row As DataRow) As T
        ' The record is boxed for the same reason as in Search, so SetValue below changes the
        ' object that is returned.
        Dim rec As ValueType = New T()
        ClearStrings(rec)
        For Each f As System.Reflection.FieldInfo In GetType(T).GetFields()
            ' Fields with no column of the same name keep "" or their default value, and columns
            ' with no field are ignored.
            If Not PI_Row.Table.Columns.Contains(f.Name) Then Continue For
            Dim v As Object = PI_Row(f.Name)
            ' A NULL column leaves the field at "" for strings and the default value otherwise.
            If v Is DBNull.Value Then Continue For
            If f.FieldType Is GetType(String) Then
                ' Strings are trimmed, so fixed-width char columns come back without trailing
                ' blanks.
                f.SetValue(rec, CStr(v).Trim)
            ElseIf f.FieldType.IsEnum Then
                ' Enum fields need Enum.ToObject, because Convert.ChangeType cannot produce an
                ' enum type.
                f.SetValue(rec, [Enum].ToObject(f.FieldType, Convert.ToInt32(v)))
            Else
                ' Numbers are converted to the field's type, for example a numeric column to
                ' Decimal or a smallint to Integer. A value that does not convert throws, and
                ' Search turns that into -255.
                f.SetValue(rec, Convert.ChangeType(v, f.FieldType))
            End If
        Next
        Return DirectCast(rec, T)
    End Function

    ''' <summary>箱に入った結果の型の文字列の欄を空文字にする。</summary>
    Private Sub ClearStrings(ByVal PIO_Rec As ValueType)
        ' Only string fields are touched, and the caller must pass the boxed record and unbox it
        ' afterwards to keep the change.
        For Each f As System.Reflection.FieldInfo In PIO_Rec.GetType().GetFields()
            If f.FieldType Is GetType(String) Then f.SetValue(PIO_Rec, "")
        Next
    End Sub
#End Region

End Module
