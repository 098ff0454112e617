''' <summary>
''' 商品マスタ M52_HIN のアクセスクラス。読み書きは会社コード gstrKaiCd の行だけ。
''' 戻値 0:正常  15:該当なし  -100:重複・他で更新済み  -105:使用中  -150:他で削除済み  -255:エラー。
''' </summary>
Public Class CLS_M52_Hin

    ''' <summary>
    ''' Passed to CheckCd_Lower and to C_TBL, so both work on the same table.
    ''' </summary>
    Private Const C_TABLE As String = "M52_HIN"
    ''' <summary>
    ''' Handed only to C_TBL.
    ''' </summary>
    Private Const C_LOG_TABLE As String = "MR52_HIN_LOG"    '履歴 (履歴照会が読む)
    Private Const C_WHAT As String = "商品マスタ"

    ''' <summary>
    ''' Set once in the constructor, which rejects Nothing. GetHin, GetOneHin and every C_TBL call
    ''' use this object.
    ''' </summary>
    Public m_Com01 As Com01
    ''' <summary>
    ''' Read by FncMakeWhere on each GetHin call; GetOneHin ignores it. Set the fields before
    ''' calling GetHin.
    ''' </summary>
    Public m_Joken As gtypSearch

    ''' <summary>
    ''' Search-side choice. All adds no condition, while Need and NotNeed are translated to
    ''' FKDef.genmZaikoYouhi values in FncMakeWhere, so this enum's own numbers never reach the
    ''' database.
    ''' </summary>
    Public Enum enmFindZaikoYouhi
        All
        Need
        NotNeed
    End Enum

    ''' <summary>
    ''' Each field left at its Initialize value adds no condition. Codes compare by equality, Cd1
    ''' and Cd2 form an inclusive HIN_CD range, and the *_Like fields match anywhere in their
    ''' column.
    ''' </summary>
    Public Structure gtypSearch
        Public Cd1 As String
        Public Cd2 As String
        Public Cd_Like As String
        Public Km_Like As String
        Public Nm_Like As String
        Public JigyouCd As String
        Public SiyoKbn As MstDef.defFindSiyoKbn
        ''' <summary>
        ''' 0 orders by HIN_CD ascending; any other value appends DESC.
        ''' </summary>
        Public Junjo As Integer
        Public HinBnrCd1 As String
        Public HinBnrCd2 As String
        Public HinBnrCd3 As String
        Public HinBnrCd4 As String
        Public HinBnrCd5 As String
        Public HinBnrCd6 As String
        Public SirskCd As String
        Public SoukoCd As String
        Public TukaCd As String
        Public ZaikoYouhi As enmFindZaikoYouhi
        Public KouseiFl As Integer
        Public Sub Initialize()
            Cd1 = ""
            Cd2 = ""
            Cd_Like = ""
            Km_Like = ""
            Nm_Like = ""
            JigyouCd = ""
            SiyoKbn = MstDef.defFindSiyoKbn.All
            Junjo = 0
            HinBnrCd1 = ""
            HinBnrCd2 = ""
            HinBnrCd3 = ""
            HinBnrCd4 = ""
            HinBnrCd5 = ""
            HinBnrCd6 = ""
            SirskCd = ""
            SoukoCd = ""
            TukaCd = ""
            ZaikoYouhi = enmFindZaikoYouhi.All
            KouseiFl = 0
        End Sub
    End Structure

    ''' <summary>
    ''' One product row. The names looked up from other masters (JIGYOU_RM, SOUKO_RM, HIN_BNR_NM1-6,
    ''' HIN_SYU_RM_*, KAZEI_URIRM, KAZEI_SIRRM, TOKSK_RM, SIRSK_RM) and denCount come only from
    ''' FncSelect. They are not in C_COLS, so setting them before FncInsert or FncUpdate writes
    ''' nothing.
    ''' </summary>
    Public Structure gtypHin
        Public CD As String
        Public NM1 As String
        Public NM2 As String
        Public RM As String
        Public KM As String
        Public JIGYOU_CD As String
        Public JIGYOU_RM As String
        Public SOUKO_CD As String
        Public SOUKO_RM As String
        Public HIN_BNR_CD1 As String
        Public HIN_BNR_CD2 As String
        Public HIN_BNR_CD3 As String
        Public HIN_BNR_CD4 As String
        Public HIN_BNR_CD5 As String
        Public HIN_BNR_CD6 As String
        Public HIN_BNR_NM1 As String
        Public HIN_BNR_NM2 As String
        Public HIN_BNR_NM3 As String
        Public HIN_BNR_NM4 As String
        Public HIN_BNR_NM5 As String
        Public HIN_BNR_NM6 As String
        Public HIN_KBN1 As String
        Public HIN_KBN2 As String
        Public HIN_KBN3 As String
        Public HIN_KBN4 As String
        Public HIN_KBN5 As String
        Public TUKA_CD As String
        Public SYOKEIHI_FL As Integer
        Public YAYOI_KARI_KMK As String
        Public YAYOI_KARI_HJO_FL As Integer
        Public YAYOI_KARI_HJO As String
        Public BUGYO_KARI_KMK As String
        Public BUGYO_KARI_HJO_FL As Integer
        Public BUGYO_KARI_HJO As String
        Public DAIJIN_KARI_KMK As String
        Public DAIJIN_KARI_HJO_FL As Integer
        Public DAIJIN_KARI_HJO As String
        Public ZAIKO_YOUHI As Integer
        Public KAKERITU_YOUHI As Integer
        Public YOTEI_SUR_YOUHI As Integer
        Public YOTEI_SUR As Decimal
        Public HIN_SYU_CD_HTU As String
        Public HIN_SYU_CD_SIR As String
        Public HIN_SYU_CD_JYU As String
        Public HIN_SYU_CD_URI As String
        Public HIN_SYU_CD_NSK As String
        Public HIN_SYU_CD_PRD As String
        Public HIN_SYU_RM_HTU As String
        Public HIN_SYU_RM_SIR As String
        Public HIN_SYU_RM_JYU As String
        Public HIN_SYU_RM_URI As String
        Public HIN_SYU_RM_NSK As String
        Public HIN_SYU_RM_PRD As String
        Public KAZEI_URICD As String
        Public KAZEI_URIRM As String
        Public KAZEI_SIRCD As String
        Public KAZEI_SIRRM As String
        Public TANA_HOU As Integer
        Public GENKA_HOU As Integer
        Public KNG_HSU_FL As Integer
        Public TANKA_FL As Integer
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
        Public TANI_NM As String
        Public TOKSK_CD As String
        Public TOKSK_RM As String
        Public SIRSK_CD As String
        Public SIRSK_RM As String
        Public LEAD_TIME As Integer
        Public HIRI_SUR As Decimal
        Public TANI_JUR As Decimal
        Public JUR_TANI_NM As String
        Public KOUSEI_FL As Integer
        Public HATU_LOTTO As Decimal
        Public BIKOU As String
        Public BIKOU2 As String
        Public BIKOU3 As String
        Public GAZO_PATH As String
        Public SIYO_KBN As Integer
        Public JAN_CD As String
        ''' <summary>
        ''' Sum of the detail rows in the C_USED_BY tables that use this HIN_CD, computed on every
        ''' read by FncDenCountSql.
        ''' </summary>
        Public denCount As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' FncUpdate sends this as the value that was read, so keep the one from GetOneHin or
        ''' GetHin unchanged until saving.
        ''' </summary>
        Public CNTER As Integer
        Public KousinSiji As MstDef.defKousin
        Public Sub Initialize()
            CD = ""
            NM1 = ""
            NM2 = ""
            RM = ""
            KM = ""
            JIGYOU_CD = ""
            JIGYOU_RM = ""
            SOUKO_CD = ""
            SOUKO_RM = ""
            HIN_BNR_CD1 = ""
            HIN_BNR_CD2 = ""
            HIN_BNR_CD3 = ""
            HIN_BNR_CD4 = ""
            HIN_BNR_CD5 = ""
            HIN_BNR_CD6 = ""
            HIN_BNR_NM1 = ""
            HIN_BNR_NM2 = ""
            HIN_BNR_NM3 = ""
            HIN_BNR_NM4 = ""
            HIN_BNR_NM5 = ""
            HIN_BNR_NM6 = ""
            HIN_KBN1 = ""
            HIN_KBN2 = ""
            HIN_KBN3 = ""
            HIN_KBN4 = ""
            HIN_KBN5 = ""
            TUKA_CD = ""
            SYOKEIHI_FL = 0
            YAYOI_KARI_KMK = ""
            YAYOI_KARI_HJO_FL = 0
            YAYOI_KARI_HJO = ""
            BUGYO_KARI_KMK = ""
            BUGYO_KARI_HJO_FL = 0
            BUGYO_KARI_HJO = ""
            DAIJIN_KARI_KMK = ""
            DAIJIN_KARI_HJO_FL = 0
            DAIJIN_KARI_HJO = ""
            ZAIKO_YOUHI = 0
            KAKERITU_YOUHI = 0
            YOTEI_SUR_YOUHI = 0
            YOTEI_SUR = 0D
            HIN_SYU_CD_HTU = ""
            HIN_SYU_CD_SIR = ""
            HIN_SYU_CD_JYU = ""
            HIN_SYU_CD_URI = ""
            HIN_SYU_CD_NSK = ""
            HIN_SYU_CD_PRD = ""
            HIN_SYU_RM_HTU = ""
            HIN_SYU_RM_SIR = ""
            HIN_SYU_RM_JYU = ""
            HIN_SYU_RM_URI = ""
            HIN_SYU_RM_NSK = ""
            HIN_SYU_RM_PRD = ""
            KAZEI_URICD = ""
            KAZEI_URIRM = ""
            KAZEI_SIRCD = ""
            KAZEI_SIRRM = ""
            TANA_HOU = 0
            GENKA_HOU = 0
            KNG_HSU_FL = 0
            TANKA_FL = 0
            HGEN_TNK_NUKI = 0D
            HGEN_CASE_TNK_NUKI = 0D
            HSIR_TNK_NUKI = 0D
            HSIR_TNK_KOMI = 0D
            HSIR_CASE_TNK_NUKI = 0D
            HSIR_CASE_TNK_KOMI = 0D
            HURI_TNK_NUKI = 0D
            HURI_TNK_KOMI = 0D
            HURI_CASE_TNK_NUKI = 0D
            HURI_CASE_TNK_KOMI = 0D
            URI_TNK1_NUKI = 0D
            URI_TNK1_KOMI = 0D
            URI_TNK2_NUKI = 0D
            URI_TNK2_KOMI = 0D
            URI_TNK3_NUKI = 0D
            URI_TNK3_KOMI = 0D
            URI_TNK4_NUKI = 0D
            URI_TNK4_KOMI = 0D
            TANI_NM = ""
            TOKSK_CD = ""
            TOKSK_RM = ""
            SIRSK_CD = ""
            SIRSK_RM = ""
            LEAD_TIME = 0
            HIRI_SUR = 0D
            TANI_JUR = 0D
            JUR_TANI_NM = ""
            KOUSEI_FL = 0
            HATU_LOTTO = 0D
            BIKOU = ""
            BIKOU2 = ""
            BIKOU3 = ""
            GAZO_PATH = ""
            ' New records default to MstDef.defSiyoKbn.SiyoOn, stored as its Integer value.
            SIYO_KBN = MstDef.defSiyoKbn.SiyoOn
            JAN_CD = ""
            denCount = 0
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' Stays -1 until SetToStruct fills it from CNTER. FncInsert does not send CNTER at
            ' all.
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

    ''' <summary>
    ''' Rejects Nothing before anything else and resets m_Joken, so a fresh instance searches with
    ''' no conditions.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M52_Hin初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        m_Joken.Initialize()
    End Sub

    ' 名称は参照先マスタから読む
    Private Function FncSelect() As String
        ' Each name column is a scalar subquery against another master, matched on the same
        ' KAISYA_CD and the code stored in M; when no row matches, the column comes back NULL. The
        ' classification names also require HIN_BNR_KBN to equal the level, so code "10" in
        ' HIN_BNR_CD2 takes its name only from the level '2' row. Every subquery refers to alias
        ' M, so the WHERE and ORDER BY that callers append must use M too.
        Return "SELECT M.*" & _
               " , " & FncDenCountSql() & " AS DEN_COUNT" & _
               " , (SELECT JIGYOU_RM FROM M20_JIGYOUSYO AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.JIGYOU_CD = M.JIGYOU_CD) AS JIGYOU_RM" & _
               " , (SELECT SOUKO_RM FROM M50_SOUKO AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.SOUKO_CD = M.SOUKO_CD) AS SOUKO_RM" & _
               " , (SELECT KAZEI_RM FROM M01_KAZEI_HD AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.KAZEI = M.KAZEI_URICD) AS KAZEI_URIRM" & _
               " , (SELECT KAZEI_RM FROM M01_KAZEI_HD AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.KAZEI = M.KAZEI_SIRCD) AS KAZEI_SIRRM" & _
               " , (SELECT TOKSK_RM FROM M32_TOKSK AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.TOKSK_CD = M.TOKSK_CD) AS TOKSK_RM" & _
               " , (SELECT SIRSK_RM FROM M42_SIRSK AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.SIRSK_CD = M.SIRSK_CD) AS SIRSK_RM" & _
               " , (SELECT HIN_BNR_NM FROM M51_HIN_BNR AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.HIN_BNR_CD = M.HIN_BNR_CD1 AND X.HIN_BNR_KBN = '1') AS HIN_BNR_NM1" & _
               " , (SELECT HIN_BNR_NM FROM M51_HIN_BNR AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.HIN_BNR_CD = M.HIN_BNR_CD2 AND X.HIN_BNR_KBN = '2') AS HIN_BNR_NM2" & _
               " , (SELECT HIN_BNR_NM FROM M51_HIN_BNR AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.HIN_BNR_CD = M.HIN_BNR_CD3 AND X.HIN_BNR_KBN = '3') AS HIN_BNR_NM3" & _
               " , (SELECT HIN_BNR_NM FROM M51_HIN_BNR AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.HIN_BNR_CD = M.HIN_BNR_CD4 AND X.HIN_BNR_KBN = '4') AS HIN_BNR_NM4" & _
               " , (SELECT HIN_BNR_NM FROM M51_HIN_BNR AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.HIN_BNR_CD = M.HIN_BNR_CD5 AND X.HIN_BNR_KBN = '5') AS HIN_BNR_NM5" & _
               " , (SELECT HIN_BNR_NM FROM M51_HIN_BNR AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.HIN_BNR_CD = M.HIN_BNR_CD6 AND X.HIN_BNR_KBN = '6') AS HIN_BNR_NM6" & _
               " , (SELECT HIN_SYU_RM FROM M62_HIN_SYU AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.HIN_SYU_CD = M.HIN_SYU_CD_HTU) AS HIN_SYU_RM_HTU" & _
               " , (SELECT HIN_SYU_RM FROM M62_HIN_SYU AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.HIN_SYU_CD = M.HIN_SYU_CD_SIR) AS HIN_SYU_RM_SIR" & _
               " , (SELECT HIN_SYU_RM FROM M62_HIN_SYU AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.HIN_SYU_CD = M.HIN_SYU_CD_JYU) AS HIN_SYU_RM_JYU" & _
               " , (SELECT HIN_SYU_RM FROM M62_HIN_SYU AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.HIN_SYU_CD = M.HIN_SYU_CD_URI) AS HIN_SYU_RM_URI" & _
               " , (SELECT HIN_SYU_RM FROM M62_HIN_SYU AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.HIN_SYU_CD = M.HIN_SYU_CD_NSK) AS HIN_SYU_RM_NSK" & _
               " , (SELECT HIN_SYU_RM FROM M62_HIN_SYU AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.HIN_SYU_CD = M.HIN_SYU_CD_PRD) AS HIN_SYU_RM_PRD" & _
               " FROM M52_HIN AS M "
    End Function

    '-----------------------------------------------------------
    '商品マスタの一覧を m_Joken の条件で読む (戻値 0:正常 15:該当なし -255:エラー)
    '-----------------------------------------------------------
    Public Function GetHin(ByRef PO_DataList As List(Of gtypHin), ByRef PO_ErrMsg As String) As Integer
        ' The company clause is fixed at @P1, and FncMakeWhere adds the optional conditions after
        ' it. With nothing set, every product of the company is read, ordered by HIN_CD.
        Return ReadMstList(m_Com01, Function(v) FncSelect() & "WHERE M.KAISYA_CD = @P1 " & FncMakeWhere(v) & "ORDER BY M.HIN_CD" & If(m_Joken.Junjo = 0, "", " DESC"),
                           AddressOf SetToStruct, C_WHAT, "CLS_M52_Hin" & vbCrLf & "GetHin", PO_DataList, PO_ErrMsg)
    End Function

    ' m_Joken の条件 (値は vals に足し、@P2 から)
    Private Function FncMakeWhere(ByVal vals As List(Of Object)) As String
        ' Conditions are added in this fixed order, and the parameter numbers follow it. With Cd1
        ' "100" and Nm_Like "BOLT" set, HIN_CD >= takes @P2 with "100" and HIN_NM LIKE takes @P3
        ' with "%BOLT%". Adding a check in the middle only shifts the numbers of the later ones,
        ' because each value is added together with its condition.
        Dim s As String = ""
        With m_Joken
            If .Cd1 <> "" Then AddCond(s, vals, "M.HIN_CD >= @P", .Cd1)
            If .Cd2 <> "" Then AddCond(s, vals, "M.HIN_CD <= @P", .Cd2)
            ' The value is wrapped in % on both sides, so "12" finds HIN_CD "A120" as well as
            ' "12".
            If .Cd_Like <> "" Then AddCond(s, vals, "M.HIN_CD LIKE @P", "%" & .Cd_Like & "%")
            If .Km_Like <> "" Then AddCond(s, vals, "M.HIN_KM LIKE @P", "%" & .Km_Like & "%")
            If .Nm_Like <> "" Then AddCond(s, vals, "M.HIN_NM LIKE @P", "%" & .Nm_Like & "%")
            If .JigyouCd <> "" Then AddCond(s, vals, "M.JIGYOU_CD = @P", .JigyouCd)
            ' The enum value is compared directly with SIYO_KBN, so each defFindSiyoKbn member
            ' other than All must carry the same number as the stored code.
            If .SiyoKbn <> MstDef.defFindSiyoKbn.All Then AddCond(s, vals, "M.SIYO_KBN = @P", CInt(.SiyoKbn))
            If .HinBnrCd1 <> "" Then AddCond(s, vals, "M.HIN_BNR_CD1 = @P", .HinBnrCd1)
            If .HinBnrCd2 <> "" Then AddCond(s, vals, "M.HIN_BNR_CD2 = @P", .HinBnrCd2)
            If .HinBnrCd3 <> "" Then AddCond(s, vals, "M.HIN_BNR_CD3 = @P", .HinBnrCd3)
            If .HinBnrCd4 <> "" Then AddCond(s, vals, "M.HIN_BNR_CD4 = @P", .HinBnrCd4)
            If .HinBnrCd5 <> "" Then AddCond(s, vals, "M.HIN_BNR_CD5 = @P", .HinBnrCd5)
            If .HinBnrCd6 <> "" Then AddCond(s, vals, "M.HIN_BNR_CD6 = @P", .HinBnrCd6)
            If .SirskCd <> "" Then AddCond(s, vals, "M.SIRSK_CD = @P", .SirskCd)
            If .SoukoCd <> "" Then AddCond(s, vals, "M.SOUKO_CD = @P", .SoukoCd)
            If .TukaCd <> "" Then AddCond(s, vals, "M.TUKA_CD = @P", .TukaCd)
            ' ZaikoYouhi holds a single choice, so at most one of these two lines adds a
            ' condition.
            If .ZaikoYouhi = enmFindZaikoYouhi.Need Then AddCond(s, vals, "M.ZAIKO_YOUHI = @P", CInt(FKDef.genmZaikoYouhi.Need))
            If .ZaikoYouhi = enmFindZaikoYouhi.NotNeed Then AddCond(s, vals, "M.ZAIKO_YOUHI = @P", CInt(FKDef.genmZaikoYouhi.NotNeed))
            ' KouseiFl 1 keeps only rows whose KOUSEI_FL is genmKouseiFl.Nasi, and 2 keeps every
            ' other value. Any KouseiFl other than 1 or 2 adds no condition.
            If .KouseiFl = 1 Then AddCond(s, vals, "M.KOUSEI_FL = @P", CInt(FKDef.genmKouseiFl.Nasi))
            If .KouseiFl = 2 Then AddCond(s, vals, "M.KOUSEI_FL <> @P", CInt(FKDef.genmKouseiFl.Nasi))
        End With
        Return s
    End Function

    ''' <summary>
    ''' Converts one row of FncSelect's result. The column names here must match FncSelect,
    ''' including aliases such as JIGYOU_RM and DEN_COUNT, and Initialize runs first so that
    ''' KousinSiji keeps its default.
    ''' </summary>
    Private Function SetToStruct(ByVal PI_Row As DataRow) As gtypHin
        Dim r As New gtypHin
        r.Initialize()
        r.CD = DrStr(PI_Row, "HIN_CD")
        r.NM1 = DrStr(PI_Row, "HIN_NM")
        r.NM2 = DrStr(PI_Row, "HIN_NM2")
        r.RM = DrStr(PI_Row, "HIN_RM")
        r.KM = DrStr(PI_Row, "HIN_KM")
        r.JIGYOU_CD = DrStr(PI_Row, "JIGYOU_CD")
        r.JIGYOU_RM = DrStr(PI_Row, "JIGYOU_RM")
        r.SOUKO_CD = DrStr(PI_Row, "SOUKO_CD")
        r.SOUKO_RM = DrStr(PI_Row, "SOUKO_RM")
        r.HIN_BNR_CD1 = DrStr(PI_Row, "HIN_BNR_CD1")
        r.HIN_BNR_CD2 = DrStr(PI_Row, "HIN_BNR_CD2")
        r.HIN_BNR_CD3 = DrStr(PI_Row, "HIN_BNR_CD3")
        r.HIN_BNR_CD4 = DrStr(PI_Row, "HIN_BNR_CD4")
        r.HIN_BNR_CD5 = DrStr(PI_Row, "HIN_BNR_CD5")
        r.HIN_BNR_CD6 = DrStr(PI_Row, "HIN_BNR_CD6")
        r.HIN_BNR_NM1 = DrStr(PI_Row, "HIN_BNR_NM1")
        r.HIN_BNR_NM2 = DrStr(PI_Row, "HIN_BNR_NM2")
        r.HIN_BNR_NM3 = DrStr(PI_Row, "HIN_BNR_NM3")
        r.HIN_BNR_NM4 = DrStr(PI_Row, "HIN_BNR_NM4")
        r.HIN_BNR_NM5 = DrStr(PI_Row, "HIN_BNR_NM5")
        r.HIN_BNR_NM6 = DrStr(PI_Row, "HIN_BNR_NM6")
        r.HIN_KBN1 = DrStr(PI_Row, "HIN_KBN1")
        r.HIN_KBN2 = DrStr(PI_Row, "HIN_KBN2")
        r.HIN_KBN3 = DrStr(PI_Row, "HIN_KBN3")
        r.HIN_KBN4 = DrStr(PI_Row, "HIN_KBN4")
        r.HIN_KBN5 = DrStr(PI_Row, "HIN_KBN5")
        r.TUKA_CD = DrStr(PI_Row, "TUKA_CD")
        r.SYOKEIHI_FL = DrInt(PI_Row, "SYOKEIHI_FL")
        r.YAYOI_KARI_KMK = DrStr(PI_Row, "YAYOI_KARI_KMK")
        r.YAYOI_KARI_HJO_FL = DrInt(PI_Row, "YAYOI_KARI_HJO_FL")
        r.YAYOI_KARI_HJO = DrStr(PI_Row, "YAYOI_KARI_HJO")
        r.BUGYO_KARI_KMK = DrStr(PI_Row, "BUGYO_KARI_KMK")
        r.BUGYO_KARI_HJO_FL = DrInt(PI_Row, "BUGYO_KARI_HJO_FL")
        r.BUGYO_KARI_HJO = DrStr(PI_Row, "BUGYO_KARI_HJO")
        r.DAIJIN_KARI_KMK = DrStr(PI_Row, "DAIJIN_KARI_KMK")
        r.DAIJIN_KARI_HJO_FL = DrInt(PI_Row, "DAIJIN_KARI_HJO_FL")
        r.DAIJIN_KARI_HJO = DrStr(PI_Row, "DAIJIN_KARI_HJO")
        r.ZAIKO_YOUHI = DrInt(PI_Row, "ZAIKO_YOUHI")
        r.KAKERITU_YOUHI = DrInt(PI_Row, "KAKERITU_YOUHI")
        r.YOTEI_SUR_YOUHI = DrInt(PI_Row, "YOTEI_SUR_YOUHI")
        r.YOTEI_SUR = DrDec(PI_Row, "YOTEI_SUR")
        r.HIN_SYU_CD_HTU = DrStr(PI_Row, "HIN_SYU_CD_HTU")
        r.HIN_SYU_CD_SIR = DrStr(PI_Row, "HIN_SYU_CD_SIR")
        r.HIN_SYU_CD_JYU = DrStr(PI_Row, "HIN_SYU_CD_JYU")
        r.HIN_SYU_CD_URI = DrStr(PI_Row, "HIN_SYU_CD_URI")
        r.HIN_SYU_CD_NSK = DrStr(PI_Row, "HIN_SYU_CD_NSK")
        r.HIN_SYU_CD_PRD = DrStr(PI_Row, "HIN_SYU_CD_PRD")
        r.HIN_SYU_RM_HTU = DrStr(PI_Row, "HIN_SYU_RM_HTU")
        r.HIN_SYU_RM_SIR = DrStr(PI_Row, "HIN_SYU_RM_SIR")
        r.HIN_SYU_RM_JYU = DrStr(PI_Row, "HIN_SYU_RM_JYU")
        r.HIN_SYU_RM_URI = DrStr(PI_Row, "HIN_SYU_RM_URI")
        r.HIN_SYU_RM_NSK = DrStr(PI_Row, "HIN_SYU_RM_NSK")
        r.HIN_SYU_RM_PRD = DrStr(PI_Row, "HIN_SYU_RM_PRD")
        r.KAZEI_URICD = DrStr(PI_Row, "KAZEI_URICD")
        r.KAZEI_URIRM = DrStr(PI_Row, "KAZEI_URIRM")
        r.KAZEI_SIRCD = DrStr(PI_Row, "KAZEI_SIRCD")
        r.KAZEI_SIRRM = DrStr(PI_Row, "KAZEI_SIRRM")
        r.TANA_HOU = DrInt(PI_Row, "TANA_HOU")
        r.GENKA_HOU = DrInt(PI_Row, "GENKA_HOU")
        r.KNG_HSU_FL = DrInt(PI_Row, "KNG_HSU_FL")
        r.TANKA_FL = DrInt(PI_Row, "TANKA_FL")
        r.HGEN_TNK_NUKI = DrDec(PI_Row, "HGEN_TNK_NUKI")
        r.HGEN_CASE_TNK_NUKI = DrDec(PI_Row, "HGEN_CASE_TNK_NUKI")
        r.HSIR_TNK_NUKI = DrDec(PI_Row, "HSIR_TNK_NUKI")
        r.HSIR_TNK_KOMI = DrDec(PI_Row, "HSIR_TNK_KOMI")
        r.HSIR_CASE_TNK_NUKI = DrDec(PI_Row, "HSIR_CASE_TNK_NUKI")
        r.HSIR_CASE_TNK_KOMI = DrDec(PI_Row, "HSIR_CASE_TNK_KOMI")
        r.HURI_TNK_NUKI = DrDec(PI_Row, "HURI_TNK_NUKI")
        r.HURI_TNK_KOMI = DrDec(PI_Row, "HURI_TNK_KOMI")
        r.HURI_CASE_TNK_NUKI = DrDec(PI_Row, "HURI_CASE_TNK_NUKI")
        r.HURI_CASE_TNK_KOMI = DrDec(PI_Row, "HURI_CASE_TNK_KOMI")
        r.URI_TNK1_NUKI = DrDec(PI_Row, "URI_TNK1_NUKI")
        r.URI_TNK1_KOMI = DrDec(PI_Row, "URI_TNK1_KOMI")
        r.URI_TNK2_NUKI = DrDec(PI_Row, "URI_TNK2_NUKI")
        r.URI_TNK2_KOMI = DrDec(PI_Row, "URI_TNK2_KOMI")
        r.URI_TNK3_NUKI = DrDec(PI_Row, "URI_TNK3_NUKI")
        r.URI_TNK3_KOMI = DrDec(PI_Row, "URI_TNK3_KOMI")
        r.URI_TNK4_NUKI = DrDec(PI_Row, "URI_TNK4_NUKI")
        r.URI_TNK4_KOMI = DrDec(PI_Row, "URI_TNK4_KOMI")
        r.TANI_NM = DrStr(PI_Row, "TANI_NM")
        r.TOKSK_CD = DrStr(PI_Row, "TOKSK_CD")
        r.TOKSK_RM = DrStr(PI_Row, "TOKSK_RM")
        r.SIRSK_CD = DrStr(PI_Row, "SIRSK_CD")
        r.SIRSK_RM = DrStr(PI_Row, "SIRSK_RM")
        r.LEAD_TIME = DrInt(PI_Row, "LEAD_TIME")
        r.HIRI_SUR = DrDec(PI_Row, "HIRI_SUR")
        r.TANI_JUR = DrDec(PI_Row, "TANI_JUR")
        r.JUR_TANI_NM = DrStr(PI_Row, "JUR_TANI_NM")
        r.KOUSEI_FL = DrInt(PI_Row, "KOUSEI_FL")
        r.HATU_LOTTO = DrDec(PI_Row, "HATU_LOTTO")
        r.BIKOU = DrStr(PI_Row, "BIKOU")
        r.BIKOU2 = DrStr(PI_Row, "BIKOU2")
        r.BIKOU3 = DrStr(PI_Row, "BIKOU3")
        r.GAZO_PATH = DrStr(PI_Row, "GAZO_PATH")
        r.SIYO_KBN = DrInt(PI_Row, "SIYO_KBN")
        r.JAN_CD = DrStr(PI_Row, "JAN_CD")
        r.TRK_YMD = DrYmd(PI_Row, "TRK_YMD")
        r.MNT_YMD = DrYmd(PI_Row, "MNT_YMD")
        r.INPMAN = DrStr(PI_Row, "INPMAN")
        r.CNTER = DrInt(PI_Row, "CNTER")
        r.denCount = DrInt(PI_Row, "DEN_COUNT")     '伝票で使われていれば諸経費区分は変えられない (商品登録)
        Return r
    End Function

    Public Function GetOneHin(ByVal PI_Cd As String, ByRef PO_Data As gtypHin, ByRef PO_ErrMsg As String, Optional ByVal PI_FindSiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.All) As Integer
        Dim ds As DataSet = Nothing
        ' Starting at -255 lets both the Case Else branch and the Catch path return that value
        ' without setting it again.
        GetOneHin = -255
        Try
            PO_ErrMsg = ""
            ' Reset first, so on 15 or -255 the caller gets Initialize defaults rather than a
            ' previous product.
            PO_Data.Initialize()
            Dim sql As String = FncSelect() & "WHERE M.KAISYA_CD = @P1 AND M.HIN_CD = @P2 "
            If PI_FindSiyoKbn <> MstDef.defFindSiyoKbn.All Then sql &= " AND M.SIYO_KBN = @P3 "
            ' The third value is passed every time, but the SQL refers to @P3 only when the filter
            ' was added just above.
            Select Case SqlRead(m_Com01, sql, ds, gstrKaiCd, NzStr(PI_Cd), CInt(PI_FindSiyoKbn))
                Case Com01Def.Com01Err.Ok
                    ' Only Rows(0) is converted.
                    PO_Data = SetToStruct(ds.Tables(0).Rows(0))
                    GetOneHin = 0
                Case Com01Def.Com01Err.Inv
                    GetOneHin = 15
                Case Else
                    PO_ErrMsg = C_WHAT & "の読み込みに失敗しました。(コード[" & PI_Cd & "])"
            End Select
        Catch ex As Exception
            ' The class and method names follow the message after a blank line, in the same form
            ' as the location strings the other methods pass on.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & "CLS_M52_Hin" & vbCrLf & "GetOneHin"
        Finally
            ' Disposes the DataSet on every path, both after success and after an exception.
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    '大文字・小文字だけが違う同じコードがあるか (戻値 0:なし -100:あり -255:エラー)
    Public Function CheckCd_Lower(ByVal PI_Cd As String, ByRef PO_ErrMsg As String) As Integer
        ' Works on C_TABLE's HIN_CD column. PI_Cd passes through NzStr first, and the label is
        ' built from C_WHAT.
        Return CheckCdLower(m_Com01, C_TABLE, "HIN_CD", NzStr(PI_Cd), C_WHAT & "コード", PO_ErrMsg)
    End Function

    '行ロックと更新カウンタの確認 (戻値 0:OK -100:他で更新済み -150:他で削除済み -255:ロック中・エラー)
    Public Function FncLockMyRec(ByVal PI_Cd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer
        ' When omitted, PI_OldCnter is -1, the same value Initialize puts in CNTER. It is passed
        ' to C_TBL.Lock unchanged.
        Return C_TBL.Lock(m_Com01, PI_Cd, PO_ErrMsg, PI_OldCnter)
    End Function

    ' 保存する列と値
    Private Shared ReadOnly C_COLS As String() = {"HIN_CD", "HIN_NM", "HIN_NM2", "HIN_RM", "HIN_KM", "JIGYOU_CD", "SOUKO_CD", "HIN_BNR_CD1", "HIN_BNR_CD2", "HIN_BNR_CD3", "HIN_BNR_CD4", "HIN_BNR_CD5", "HIN_BNR_CD6", "HIN_KBN1", "HIN_KBN2", "HIN_KBN3", "HIN_KBN4", "HIN_KBN5", "TUKA_CD", "SYOKEIHI_FL", "YAYOI_KARI_KMK", "YAYOI_KARI_HJO_FL", "YAYOI_KARI_HJO", "BUGYO_KARI_KMK", "BUGYO_KARI_HJO_FL", "BUGYO_KARI_HJO", "DAIJIN_KARI_KMK", "DAIJIN_KARI_HJO_FL", "DAIJIN_KARI_HJO", "ZAIKO_YOUHI", "KAKERITU_YOUHI", "YOTEI_SUR_YOUHI", "YOTEI_SUR", "HIN_SYU_CD_HTU", "HIN_SYU_CD_SIR", "HIN_SYU_CD_JYU", "HIN_SYU_CD_URI", "HIN_SYU_CD_NSK", "HIN_SYU_CD_PRD", "KAZEI_URICD", "KAZEI_SIRCD", "TANA_HOU", "GENKA_HOU", "KNG_HSU_FL", "TANKA_FL", "HGEN_TNK_NUKI", "HGEN_CASE_TNK_NUKI", "HSIR_TNK_NUKI", "HSIR_TNK_KOMI", "HSIR_CASE_TNK_NUKI", "HSIR_CASE_TNK_KOMI", "HURI_TNK_NUKI", "HURI_TNK_KOMI", "HURI_CASE_TNK_NUKI", "HURI_CASE_TNK_KOMI", "URI_TNK1_NUKI", "URI_TNK1_KOMI", "URI_TNK2_NUKI", "URI_TNK2_KOMI", "URI_TNK3_NUKI", "URI_TNK3_KOMI", "URI_TNK4_NUKI", "URI_TNK4_KOMI", "TANI_NM", "TOKSK_CD", "SIRSK_CD", "LEAD_TIME", "HIRI_SUR", "TANI_JUR", "JUR_TANI_NM", "KOUSEI_FL", "HATU_LOTTO", "BIKOU", "BIKOU2", "BIKOU3", "GAZO_PATH", "SIYO_KBN", "JAN_CD"}
    ''' <summary>
    ''' Builds the values in C_COLS order. Strings go through NzStr and numbers through CInt or
    ''' CDec, so each element is a String, Integer or Decimal. Being Shared, it uses nothing but
    ''' PI_Rec.
    ''' </summary>
    Private Shared Function FncValues(ByRef PI_Rec As gtypHin) As List(Of Object)
        Dim v As New List(Of Object)
        With PI_Rec
            v.Add(NzStr(.CD))
            v.Add(NzStr(.NM1))
            v.Add(NzStr(.NM2))
            v.Add(NzStr(.RM))
            v.Add(NzStr(.KM))
            v.Add(NzStr(.JIGYOU_CD))
            v.Add(NzStr(.SOUKO_CD))
            v.Add(NzStr(.HIN_BNR_CD1))
            v.Add(NzStr(.HIN_BNR_CD2))
            v.Add(NzStr(.HIN_BNR_CD3))
            v.Add(NzStr(.HIN_BNR_CD4))
            v.Add(NzStr(.HIN_BNR_CD5))
            v.Add(NzStr(.HIN_BNR_CD6))
            v.Add(NzStr(.HIN_KBN1))
            v.Add(NzStr(.HIN_KBN2))
            v.Add(NzStr(.HIN_KBN3))
            v.Add(NzStr(.HIN_KBN4))
            v.Add(NzStr(.HIN_KBN5))
            v.Add(NzStr(.TUKA_CD))
            v.Add(CInt(.SYOKEIHI_FL))
            v.Add(NzStr(.YAYOI_KARI_KMK))
            v.Add(CInt(.YAYOI_KARI_HJO_FL))
            v.Add(NzStr(.YAYOI_KARI_HJO))
            v.Add(NzStr(.BUGYO_KARI_KMK))
            v.Add(CInt(.BUGYO_KARI_HJO_FL))
            v.Add(NzStr(.BUGYO_KARI_HJO))
            v.Add(NzStr(.DAIJIN_KARI_KMK))
            v.Add(CInt(.DAIJIN_KARI_HJO_FL))
            v.Add(NzStr(.DAIJIN_KARI_HJO))
            v.Add(CInt(.ZAIKO_YOUHI))
            v.Add(CInt(.KAKERITU_YOUHI))
            v.Add(CInt(.YOTEI_SUR_YOUHI))
            v.Add(CDec(.YOTEI_SUR))
            v.Add(NzStr(.HIN_SYU_CD_HTU))
            v.Add(NzStr(.HIN_SYU_CD_SIR))
            v.Add(NzStr(.HIN_SYU_CD_JYU))
            v.Add(NzStr(.HIN_SYU_CD_URI))
            v.Add(NzStr(.HIN_SYU_CD_NSK))
            v.Add(NzStr(.HIN_SYU_CD_PRD))
            v.Add(NzStr(.KAZEI_URICD))
            v.Add(NzStr(.KAZEI_SIRCD))
            v.Add(CInt(.TANA_HOU))
            v.Add(CInt(.GENKA_HOU))
            v.Add(CInt(.KNG_HSU_FL))
            v.Add(CInt(.TANKA_FL))
            v.Add(CDec(.HGEN_TNK_NUKI))
            v.Add(CDec(.HGEN_CASE_TNK_NUKI))
            v.Add(CDec(.HSIR_TNK_NUKI))
            v.Add(CDec(.HSIR_TNK_KOMI))
            v.Add(CDec(.HSIR_CASE_TNK_NUKI))
            v.Add(CDec(.HSIR_CASE_TNK_KOMI))
            v.Add(CDec(.HURI_TNK_NUKI))
            v.Add(CDec(.HURI_TNK_KOMI))
            v.Add(CDec(.HURI_CASE_TNK_NUKI))
            v.Add(CDec(.HURI_CASE_TNK_KOMI))
            v.Add(CDec(.URI_TNK1_NUKI))
            v.Add(CDec(.URI_TNK1_KOMI))
            v.Add(CDec(.URI_TNK2_NUKI))
            v.Add(CDec(.URI_TNK2_KOMI))
            v.Add(CDec(.URI_TNK3_NUKI))
            v.Add(CDec(.URI_TNK3_KOMI))
            v.Add(CDec(.URI_TNK4_NUKI))
            v.Add(CDec(.URI_TNK4_KOMI))
            v.Add(NzStr(.TANI_NM))
            v.Add(NzStr(.TOKSK_CD))
            v.Add(NzStr(.SIRSK_CD))
            v.Add(CInt(.LEAD_TIME))
            v.Add(CDec(.HIRI_SUR))
            v.Add(CDec(.TANI_JUR))
            v.Add(NzStr(.JUR_TANI_NM))
            v.Add(CInt(.KOUSEI_FL))
            v.Add(CDec(.HATU_LOTTO))
            v.Add(NzStr(.BIKOU))
            v.Add(NzStr(.BIKOU2))
            v.Add(NzStr(.BIKOU3))
            v.Add(NzStr(.GAZO_PATH))
            v.Add(CInt(.SIYO_KBN))
            v.Add(NzStr(.JAN_CD))
        End With
        Return v
    End Function

    '追加 (PI_CanCommit True:この関数でコミット False:呼出元のトランザクション)
    Public Function FncInsert(ByRef PI_AddStruct As gtypHin, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' The key, the dates and the input user travel beside the value list, while CNTER is not
        ' sent on insert.
        With PI_AddStruct
            Return C_TBL.Insert(m_Com01, FncValues(PI_AddStruct), .CD, .TRK_YMD, .MNT_YMD, .INPMAN, PI_CanCommit, PO_ErrMsg)
        End With
    End Function

    '更新 (読んだ時の CNTER と違えば -100、削除済みなら -150)
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypHin, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        With PI_UpdStruct
            ' The key goes both in the value list, where HIN_CD comes first, and separately as
            ' .CD. .CNTER is the counter read earlier.
            Return C_TBL.Update(m_Com01, FncValues(PI_UpdStruct), .CD, .CNTER, .MNT_YMD, .INPMAN, PI_CanCommit, PO_ErrMsg)
        End With
    End Function

    '削除 (他で使われていれば -105、ロックできなければロックの戻値)
    Public Function FncDelete(ByVal PI_Cd As String, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' Takes only the code, and no CNTER is compared here.
        Return C_TBL.Delete(m_Com01, PI_Cd, PI_CanCommit, PO_ErrMsg)
    End Function

    '削除できるか: 他の表で使われていれば -105
    Public Function FncDeleteCheck(ByVal PI_Cd As String, ByRef PO_ErrMsg As String) As Integer
        ' Needs only the code, so it can run before FncDelete to show the reason early.
        Return C_TBL.DeleteCheck(m_Com01, PI_Cd, PO_ErrMsg)
    End Function

    ' このコードを使う表 (表名, 列名, 和名)
    Private Shared ReadOnly C_USED_BY(,) As String = {
        {"D02_MIT_BD", "HIN_CD", "見積データ"},
        {"D07_JYU_BD", "HIN_CD", "受注データ"},
        {"D12_URI_BD", "HIN_CD", "売上データ"},
        {"D22_HTU_BD", "HIN_CD", "発注データ"},
        {"D32_SIR_BD", "HIN_CD", "仕入データ"},
        {"D62_PRD_BD", "HIN_CD", "生産データ"}}

    ' 追加・更新・削除 (C_COLS・C_USED_BY の後に置く)
    '構成 (KOUSEI_FL: 完成品・セット品) は商品登録では変えない (画面は表示だけ): 更新では変えない
    Private Shared ReadOnly C_TBL As New MstTable(C_TABLE, C_LOG_TABLE, "HIN_CD", C_COLS, C_USED_BY, C_WHAT, "CLS_M52_Hin", "KOUSEI_")

    ' この商品を使う伝票明細の数 (一覧の列 M.HIN_CD に対して)
    Private Shared Function FncDenCountSql() As String
        Dim parts As New List(Of String)
        ' GetUpperBound(0) is the last row index, 5 for six rows, so the loop covers each row
        ' once.
        For i As Integer = 0 To C_USED_BY.GetUpperBound(0)
            parts.Add("(SELECT COUNT(*) FROM " & C_USED_BY(i, 0) & " AS D WHERE D.KAISYA_CD = M.KAISYA_CD AND D.HIN_CD = M.HIN_CD)")
        Next
        Return "(" & String.Join(" + ", parts) & ")"
    End Function

End Class
