''' <summary>
''' 仕入先マスタ M42_SIRSK のアクセスクラス。読み書きは会社コード gstrKaiCd の行だけ。
''' 戻値 0:正常  15:該当なし  -100:重複・他で更新済み  -105:使用中  -150:他で削除済み  -255:エラー。
''' </summary>
Public Class CLS_M42_Sirsk

    ''' <summary>
    ''' Also given to CheckCdLower and C_TBL; FncSelect and FncCheckOyaSiyo write M42_SIRSK directly
    ''' in their SQL, so a rename must touch those strings too.
    ''' </summary>
    Private Const C_TABLE As String = "M42_SIRSK"
    Private Const C_LOG_TABLE As String = "MR42_SIRSK_LOG"    '履歴 (履歴照会が読む)
    Private Const C_WHAT As String = "仕入先マスタ"

    ''' <summary>
    ''' Database context handed to every helper call in this class; the constructor rejects Nothing,
    ''' but the field is public and can be replaced afterwards.
    ''' </summary>
    Public m_Com01 As Com01
    ''' <summary>
    ''' Search conditions that GetSirsk turns into SQL through FncMakeWhere; callers fill it before
    ''' calling, and fields left at their Initialize values add no condition.
    ''' </summary>
    Public m_Joken As gtypSearch
    ''' <summary>
    ''' Record loaded by GetOneSirsk; each call resets it first, so after a miss (15) or an error it
    ''' holds Initialize defaults rather than the previous supplier.
    ''' </summary>
    Public myData As gtypSirsk
    ''' <summary>
    ''' Parent record filled by FncReadOya: a copy of myData when SIHSK_CD is blank or equals CD,
    ''' otherwise the row for SIHSK_CD, or Initialize defaults if that row is missing.
    ''' </summary>
    Public OyaData As gtypSirsk

    ''' <summary>
    ''' Filter for gtypSearch.GaikokuFl: All adds no condition, Uti matches GAIKOKU_FL = Kokunai and
    ''' Soto matches Kokugai.
    ''' </summary>
    Public Enum enmFindGaikokuFl
        All
        Uti
        Soto
    End Enum

    ''' <summary>
    ''' Search conditions for GetSirsk; each text field applies only when non-empty, so after
    ''' Initialize the search covers every supplier of the company.
    ''' </summary>
    Public Structure gtypSearch
        ''' <summary>
        ''' Cd1 and Cd2 bound SIRSK_CD inclusively with &gt;= and &lt;=; either may stay empty for
        ''' an open range, e.g. Cd1 "100" alone lists codes from 100 upward in the database's string
        ''' order.
        ''' </summary>
        Public Cd1 As String
        Public Cd2 As String
        Public Cd_Like As String
        Public Km_Like As String
        Public Nm_Like As String
        Public JigyouCd As String
        Public SiyoKbn As MstDef.defFindSiyoKbn
        ''' <summary>
        ''' 0 sorts by SIRSK_CD ascending; any other value sorts descending.
        ''' </summary>
        Public Junjo As Integer
        ''' <summary>
        ''' Non-zero values go to FncBitList together with the Tuki, Syu and Tudo groups, and the
        ''' result is written into the SQL text as an IN list rather than added to the parameters.
        ''' </summary>
        Public SimeType As Integer
        ''' <summary>
        ''' Handled like SimeType, except that the second group holds both DenSoto and
        ''' DenMeisaiSoto, so choosing that group matches either value.
        ''' </summary>
        Public TaxProcKbn As Integer
        Public GaikokuFl As enmFindGaikokuFl
        Public SihskCd As String
        ''' <summary>
        ''' Kept as text: only numeric text filters, matching any of SIME_YMD1 to SIME_YMD3; empty
        ''' or non-numeric text such as "abc" applies no filter.
        ''' </summary>
        Public SimeYmd_Any As String
        Public Adr_Like As String
        Public TikuCd As String
        Public SirskBnrCd1 As String
        Public SirskBnrCd2 As String
        Public SirskBnrCd3 As String
        Public SirskBnrCd4 As String
        Public SirskBnrCd5 As String
        ''' <summary>
        ''' Resets every condition to its no-filter value; the constructor calls it, and callers can
        ''' call it again before building a new search.
        ''' </summary>
        Public Sub Initialize()
            Cd1 = ""
            Cd2 = ""
            Cd_Like = ""
            Km_Like = ""
            Nm_Like = ""
            JigyouCd = ""
            SiyoKbn = MstDef.defFindSiyoKbn.All
            Junjo = 0
            SimeType = 0
            TaxProcKbn = 0
            GaikokuFl = enmFindGaikokuFl.All
            SihskCd = ""
            SimeYmd_Any = ""
            Adr_Like = ""
            TikuCd = ""
            SirskBnrCd1 = ""
            SirskBnrCd2 = ""
            SirskBnrCd3 = ""
            SirskBnrCd4 = ""
            SirskBnrCd5 = ""
        End Sub
    End Structure

    ''' <summary>
    ''' One supplier row plus looked-up names; EIG_TNT_RM, JIGYOU_RM, SIHSK_RM, the KAISYU_NM
    ''' fields, KOZA_NM, SOUSAI_TOKSK_RM, TIKU_NM and the SIRSK_BNR_NM fields come from FncSelect's
    ''' subqueries and are absent from FncValues, so they are read but never written.
    ''' </summary>
    Public Structure gtypSirsk
        Public CD As String
        Public NM1 As String
        Public NM2 As String
        Public KEISYO_NM As String
        Public RM As String
        Public KM As String
        Public GAIKOKU_FL As Integer
        Public TUKA_CD As String
        Public POST_NO As String
        Public ADR1 As String
        Public ADR2 As String
        Public ADR3 As String
        Public ADR4 As String
        Public TELNO As String
        Public FAXNO As String
        Public MAIL As String
        Public URL As String
        Public BIKOU As String
        Public BIKOU2 As String
        Public BIKOU3 As String
        Public EIG_TNT_CD As String
        Public EIG_TNT_RM As String
        Public JIGYOU_CD As String
        Public JIGYOU_RM As String
        Public TAX_PROC_FL As FKDef.genmTaxProcFl
        Public GENKAKE_FL As FKDef.genmGenKakeFl
        Public TAX_HSU_FL As Integer
        Public KNG_HSU_FL As Integer
        Public OYA_FL As Integer
        ''' <summary>
        ''' Code of the parent supplier in this same table; blank or equal to CD means the supplier
        ''' is its own parent, as FncReadOya and FncErrCheck both treat it.
        ''' </summary>
        Public SIHSK_CD As String
        Public SIHSK_RM As String
        Public SIME_TYPE As Integer
        Public KAISYU_CD_TUDO As String
        Public KAISYU_NM_TUDO As String
        Public SIME_YMD1 As Integer
        Public SIME_YMD2 As Integer
        Public SIME_YMD3 As Integer
        Public KAISYU_CD1 As String
        Public KAISYU_CD2 As String
        Public KAISYU_CD3 As String
        Public KAISYU_NM1 As String
        Public KAISYU_NM2 As String
        Public KAISYU_NM3 As String
        Public SIRSK_SYUBETU As Integer
        Public TESUURYO_FL As Integer
        Public TEGATA_SITE As Integer
        Public KOZA_CD As String
        Public KOZA_NM As String
        Public CHU_PRN_FL As Integer
        Public FB_FL As Integer
        Public FB_BANK_CD As String
        Public FB_BANK_NM As String
        Public FB_BANK_KN As String
        Public FB_SITEN_CD As String
        Public FB_SITEN_NM As String
        Public FB_SITEN_KN As String
        Public FB_KOZA_SYU As Integer
        Public FB_KOZA_NO As String
        Public FB_KOZA_KN As String
        Public FB_TESURYO_FL As Integer
        Public FB_TESURYO As Decimal
        Public FB_FURI_HOU_FL As Integer
        Public FB_TAKO_FL As Integer
        Public SOUSAI_TOKSK_CD As String
        Public SOUSAI_TOKSK_RM As String
        Public YAYOI_HJO As String
        Public BUGYO_TORISK As String
        Public DAIJIN_HJO As String
        Public GOTANTOU As String
        Public TKA_SYURUI As Integer
        Public TKA_KAKE_RATE As Decimal
        Public TIKU_CD As String
        Public TIKU_NM As String
        Public SIRSK_BNR_CD1 As String
        Public SIRSK_BNR_CD2 As String
        Public SIRSK_BNR_CD3 As String
        Public SIRSK_BNR_CD4 As String
        Public SIRSK_BNR_CD5 As String
        Public SIRSK_BNR_NM1 As String
        Public SIRSK_BNR_NM2 As String
        Public SIRSK_BNR_NM3 As String
        Public SIRSK_BNR_NM4 As String
        Public SIRSK_BNR_NM5 As String
        Public SIRSK_KBN1 As String
        Public SIRSK_KBN2 As String
        Public SIRSK_KBN3 As String
        Public SIRSK_KBN4 As String
        Public SIRSK_KBN5 As String
        Public SIYO_KBN As Integer
        Public SHA_FL As Integer
        Public SHA_SIM_YMD As String
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' Update counter taken from the row; FncUpdate hands it to C_TBL.Update. Initialize sets
        ''' -1, the same value FncLockMyRec uses as its default.
        ''' </summary>
        Public CNTER As Integer
        ''' <summary>
        ''' Neither read by SetToStruct nor written by FncValues; within this class it only ever
        ''' holds its Initialize value.
        ''' </summary>
        Public KousinSiji As MstDef.defKousin
        ''' <summary>
        ''' Gives every field a defined starting value; SetToStruct starts from it, so any field it
        ''' does not read keeps these defaults.
        ''' </summary>
        Public Sub Initialize()
            CD = ""
            NM1 = ""
            NM2 = ""
            KEISYO_NM = ""
            RM = ""
            KM = ""
            GAIKOKU_FL = 0
            TUKA_CD = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            ADR3 = ""
            ADR4 = ""
            TELNO = ""
            FAXNO = ""
            MAIL = ""
            URL = ""
            BIKOU = ""
            BIKOU2 = ""
            BIKOU3 = ""
            EIG_TNT_CD = ""
            EIG_TNT_RM = ""
            JIGYOU_CD = ""
            JIGYOU_RM = ""
            TAX_PROC_FL = 0
            GENKAKE_FL = 0
            TAX_HSU_FL = 0
            KNG_HSU_FL = 0
            OYA_FL = 0
            SIHSK_CD = ""
            SIHSK_RM = ""
            SIME_TYPE = 0
            KAISYU_CD_TUDO = ""
            KAISYU_NM_TUDO = ""
            SIME_YMD1 = 0
            SIME_YMD2 = 0
            SIME_YMD3 = 0
            KAISYU_CD1 = ""
            KAISYU_CD2 = ""
            KAISYU_CD3 = ""
            KAISYU_NM1 = ""
            KAISYU_NM2 = ""
            KAISYU_NM3 = ""
            SIRSK_SYUBETU = 0
            TESUURYO_FL = 0
            TEGATA_SITE = 0
            KOZA_CD = ""
            KOZA_NM = ""
            CHU_PRN_FL = 0
            FB_FL = 0
            FB_BANK_CD = ""
            FB_BANK_NM = ""
            FB_BANK_KN = ""
            FB_SITEN_CD = ""
            FB_SITEN_NM = ""
            FB_SITEN_KN = ""
            FB_KOZA_SYU = 0
            FB_KOZA_NO = ""
            FB_KOZA_KN = ""
            FB_TESURYO_FL = 0
            FB_TESURYO = 0D
            FB_FURI_HOU_FL = 0
            FB_TAKO_FL = 0
            SOUSAI_TOKSK_CD = ""
            SOUSAI_TOKSK_RM = ""
            YAYOI_HJO = ""
            BUGYO_TORISK = ""
            DAIJIN_HJO = ""
            GOTANTOU = ""
            TKA_SYURUI = 0
            TKA_KAKE_RATE = 0D
            TIKU_CD = ""
            TIKU_NM = ""
            SIRSK_BNR_CD1 = ""
            SIRSK_BNR_CD2 = ""
            SIRSK_BNR_CD3 = ""
            SIRSK_BNR_CD4 = ""
            SIRSK_BNR_CD5 = ""
            SIRSK_BNR_NM1 = ""
            SIRSK_BNR_NM2 = ""
            SIRSK_BNR_NM3 = ""
            SIRSK_BNR_NM4 = ""
            SIRSK_BNR_NM5 = ""
            SIRSK_KBN1 = ""
            SIRSK_KBN2 = ""
            SIRSK_KBN3 = ""
            SIRSK_KBN4 = ""
            SIRSK_KBN5 = ""
            ' A fresh record starts as in use (SiyoOn), unlike the other integer fields, which
            ' start at zero.
            SIYO_KBN = MstDef.defSiyoKbn.SiyoOn
            SHA_FL = 0
            SHA_SIM_YMD = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

    ''' <summary>
    ''' Initializes m_Joken, myData and OyaData so their strings are empty rather than Nothing
    ''' before any search or read.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M42_Sirsk初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        m_Joken.Initialize()
        myData.Initialize()
        OyaData.Initialize()
    End Sub

    ' 名称は参照先マスタから読む
    Private Function FncSelect() As String
        ' Shared SELECT: all M42 columns plus one correlated subquery per referenced name, each
        ' matched on the same KAISYA_CD. M23_KAISYU names are taken from LINE_NO = 1 only, and
        ' each SIRSK_BNR_CDn is looked up under SIRSK_BNR_KBN 'n', e.g. a code in SIRSK_BNR_CD3
        ' gets its name from division '3'. SIHSK_RM is a self-join on M42_SIRSK. The text ends
        ' with a space after the alias M, so callers append WHERE directly.
        Return "SELECT M.*" & _
               " , (SELECT TAN_RM FROM M29_TANTO AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.TAN_CD = M.EIG_TNT_CD) AS EIG_TNT_RM" & _
               " , (SELECT JIGYOU_RM FROM M20_JIGYOUSYO AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.JIGYOU_CD = M.JIGYOU_CD) AS JIGYOU_RM" & _
               " , (SELECT SIRSK_RM FROM M42_SIRSK AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.SIRSK_CD = M.SIHSK_CD) AS SIHSK_RM" & _
               " , (SELECT KAISYU_NM FROM M23_KAISYU AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.KAISYU_CD = M.KAISYU_CD_TUDO AND X.LINE_NO = 1) AS KAISYU_NM_TUDO" & _
               " , (SELECT KAISYU_NM FROM M23_KAISYU AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.KAISYU_CD = M.KAISYU_CD1 AND X.LINE_NO = 1) AS KAISYU_NM1" & _
               " , (SELECT KAISYU_NM FROM M23_KAISYU AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.KAISYU_CD = M.KAISYU_CD2 AND X.LINE_NO = 1) AS KAISYU_NM2" & _
               " , (SELECT KAISYU_NM FROM M23_KAISYU AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.KAISYU_CD = M.KAISYU_CD3 AND X.LINE_NO = 1) AS KAISYU_NM3" & _
               " , (SELECT KOZA_NM FROM M24_KOZA AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.KOZA_CD = M.KOZA_CD) AS KOZA_NM" & _
               " , (SELECT TOKSK_RM FROM M32_TOKSK AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.TOKSK_CD = M.SOUSAI_TOKSK_CD) AS SOUSAI_TOKSK_RM" & _
               " , (SELECT TIKU_NM FROM M27_TIKU AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.TIKU_CD = M.TIKU_CD) AS TIKU_NM" & _
               " , (SELECT SIRSK_BNR_NM FROM M41_SIRSK_BNR AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.SIRSK_BNR_CD = M.SIRSK_BNR_CD1 AND X.SIRSK_BNR_KBN = '1') AS SIRSK_BNR_NM1" & _
               " , (SELECT SIRSK_BNR_NM FROM M41_SIRSK_BNR AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.SIRSK_BNR_CD = M.SIRSK_BNR_CD2 AND X.SIRSK_BNR_KBN = '2') AS SIRSK_BNR_NM2" & _
               " , (SELECT SIRSK_BNR_NM FROM M41_SIRSK_BNR AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.SIRSK_BNR_CD = M.SIRSK_BNR_CD3 AND X.SIRSK_BNR_KBN = '3') AS SIRSK_BNR_NM3" & _
               " , (SELECT SIRSK_BNR_NM FROM M41_SIRSK_BNR AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.SIRSK_BNR_CD = M.SIRSK_BNR_CD4 AND X.SIRSK_BNR_KBN = '4') AS SIRSK_BNR_NM4" & _
               " , (SELECT SIRSK_BNR_NM FROM M41_SIRSK_BNR AS X WHERE X.KAISYA_CD = M.KAISYA_CD AND X.SIRSK_BNR_CD = M.SIRSK_BNR_CD5 AND X.SIRSK_BNR_KBN = '5') AS SIRSK_BNR_NM5" & _
               " FROM M42_SIRSK AS M "
    End Function

    '-----------------------------------------------------------
    '仕入先マスタの一覧を m_Joken の条件で読む (戻値 0:正常 15:該当なし -255:エラー)
    '-----------------------------------------------------------
    Public Function GetSirsk(ByRef PO_DataList As List(Of gtypSirsk), ByRef PO_ErrMsg As String) As Integer
        ' The lambda builds the SQL from the list v it receives: FncMakeWhere adds conditions and
        ' their values after @P1, then ORDER BY SIRSK_CD, with DESC when m_Joken.Junjo is
        ' non-zero; SetToStruct maps each returned row.
        Return ReadMstList(m_Com01, Function(v) FncSelect() & "WHERE M.KAISYA_CD = @P1 " & FncMakeWhere(v) & "ORDER BY M.SIRSK_CD" & If(m_Joken.Junjo = 0, "", " DESC"),
                           AddressOf SetToStruct, C_WHAT, "CLS_M42_Sirsk" & vbCrLf & "GetSirsk", PO_DataList, PO_ErrMsg)
    End Function

    ' m_Joken の条件 (値は vals に足し、@P2 から)
    Private Function FncMakeWhere(ByVal vals As List(Of Object)) As String
        ' Conditions are tested in a fixed order and appended to s; with every field at its
        ' Initialize value s stays empty and only the company filter applies.
        Dim s As String = ""
        With m_Joken
            If .Cd1 <> "" Then AddCond(s, vals, "M.SIRSK_CD >= @P", .Cd1)
            If .Cd2 <> "" Then AddCond(s, vals, "M.SIRSK_CD <= @P", .Cd2)
            ' Partial match: the value is wrapped in % on both sides, so Cd_Like "12" matches both
            ' A120 and 312.
            If .Cd_Like <> "" Then AddCond(s, vals, "M.SIRSK_CD LIKE @P", "%" & .Cd_Like & "%")
            If .Km_Like <> "" Then AddCond(s, vals, "M.SIRSK_KM LIKE @P", "%" & .Km_Like & "%")
            ' One value is tested against both name columns, so a hit in either NM1 or NM2
            ' qualifies.
            If .Nm_Like <> "" Then AddCond(s, vals, "(M.SIRSK_NM1 LIKE @P OR M.SIRSK_NM2 LIKE @P)", "%" & .Nm_Like & "%")
            If .JigyouCd <> "" Then AddCond(s, vals, "M.JIGYOU_CD = @P", .JigyouCd)
            ' The enum is sent as its integer; All skips the condition.
            If .SiyoKbn <> MstDef.defFindSiyoKbn.All Then AddCond(s, vals, "M.SIYO_KBN = @P", CInt(.SiyoKbn))
            ' Built as literal text from FncBitList and appended to s directly, so it adds nothing
            ' to vals.
            If .SimeType <> 0 Then s &= " AND M.SIME_TYPE IN (" & FncBitList(.SimeType, {CInt(FKDef.genmSimeType.Tuki)}, {CInt(FKDef.genmSimeType.Syu)}, {CInt(FKDef.genmSimeType.Tudo)}) & ") "
            If .TaxProcKbn <> 0 Then s &= " AND M.TAX_PROC_FL IN (" & FncBitList(.TaxProcKbn, {CInt(FKDef.genmTaxProcFl.SeiqSoto)}, {CInt(FKDef.genmTaxProcFl.DenSoto), CInt(FKDef.genmTaxProcFl.DenMeisaiSoto)}, {CInt(FKDef.genmTaxProcFl.DenUti)}, {CInt(FKDef.genmTaxProcFl.Nasi)}) & ") "
            ' Uti and Soto are distinct values of one field, so at most one of these two lines
            ' adds a condition.
            If .GaikokuFl = enmFindGaikokuFl.Uti Then AddCond(s, vals, "M.GAIKOKU_FL = @P", CInt(FKDef.genmGaikokuFl.Kokunai))
            If .GaikokuFl = enmFindGaikokuFl.Soto Then AddCond(s, vals, "M.GAIKOKU_FL = @P", CInt(FKDef.genmGaikokuFl.Kokugai))
            ' IsNumeric guards CInt: "10" matches rows whose SIME_YMD1, 2 or 3 equals 10; empty
            ' text is not numeric and adds nothing.
            If IsNumeric(.SimeYmd_Any) Then AddCond(s, vals, "(M.SIME_YMD1 = @P OR M.SIME_YMD2 = @P OR M.SIME_YMD3 = @P)", CInt(.SimeYmd_Any))
            ' Matches the text anywhere in any of the four address lines.
            If .Adr_Like <> "" Then AddCond(s, vals, "(M.ADR1 LIKE @P OR M.ADR2 LIKE @P OR M.ADR3 LIKE @P OR M.ADR4 LIKE @P)", "%" & .Adr_Like & "%")
            If .TikuCd <> "" Then AddCond(s, vals, "M.TIKU_CD = @P", .TikuCd)
            If .SihskCd <> "" Then AddCond(s, vals, "M.SIHSK_CD = @P", .SihskCd)
            ' The five classification codes are matched exactly and independently; setting two of
            ' them requires both to match.
            If .SirskBnrCd1 <> "" Then AddCond(s, vals, "M.SIRSK_BNR_CD1 = @P", .SirskBnrCd1)
            If .SirskBnrCd2 <> "" Then AddCond(s, vals, "M.SIRSK_BNR_CD2 = @P", .SirskBnrCd2)
            If .SirskBnrCd3 <> "" Then AddCond(s, vals, "M.SIRSK_BNR_CD3 = @P", .SirskBnrCd3)
            If .SirskBnrCd4 <> "" Then AddCond(s, vals, "M.SIRSK_BNR_CD4 = @P", .SirskBnrCd4)
            If .SirskBnrCd5 <> "" Then AddCond(s, vals, "M.SIRSK_BNR_CD5 = @P", .SirskBnrCd5)
        End With
        Return s
    End Function

    ''' <summary>
    ''' Converts one FncSelect row to a gtypSirsk by column name; GetSirsk applies it to each row,
    ''' GetOneSirsk and FncReadOya to a single row.
    ''' </summary>
    Private Function SetToStruct(ByVal PI_Row As DataRow) As gtypSirsk
        Dim r As New gtypSirsk
        ' Starting from defaults is what leaves KousinSiji at Skip, since no column feeds it.
        r.Initialize()
        r.CD = DrStr(PI_Row, "SIRSK_CD")
        r.NM1 = DrStr(PI_Row, "SIRSK_NM1")
        r.NM2 = DrStr(PI_Row, "SIRSK_NM2")
        r.KEISYO_NM = DrStr(PI_Row, "KEISYO_NM")
        r.RM = DrStr(PI_Row, "SIRSK_RM")
        r.KM = DrStr(PI_Row, "SIRSK_KM")
        r.GAIKOKU_FL = DrInt(PI_Row, "GAIKOKU_FL")
        r.TUKA_CD = DrStr(PI_Row, "TUKA_CD")
        r.POST_NO = DrStr(PI_Row, "POST_NO")
        r.ADR1 = DrStr(PI_Row, "ADR1")
        r.ADR2 = DrStr(PI_Row, "ADR2")
        r.ADR3 = DrStr(PI_Row, "ADR3")
        r.ADR4 = DrStr(PI_Row, "ADR4")
        r.TELNO = DrStr(PI_Row, "TELNO")
        r.FAXNO = DrStr(PI_Row, "FAXNO")
        r.MAIL = DrStr(PI_Row, "MAIL")
        r.URL = DrStr(PI_Row, "URL")
        r.BIKOU = DrStr(PI_Row, "BIKOU")
        r.BIKOU2 = DrStr(PI_Row, "BIKOU2")
        r.BIKOU3 = DrStr(PI_Row, "BIKOU3")
        r.EIG_TNT_CD = DrStr(PI_Row, "EIG_TNT_CD")
        r.EIG_TNT_RM = DrStr(PI_Row, "EIG_TNT_RM")
        r.JIGYOU_CD = DrStr(PI_Row, "JIGYOU_CD")
        r.JIGYOU_RM = DrStr(PI_Row, "JIGYOU_RM")
        r.TAX_PROC_FL = DrInt(PI_Row, "TAX_PROC_FL")
        r.GENKAKE_FL = DrInt(PI_Row, "GENKAKE_FL")
        r.TAX_HSU_FL = DrInt(PI_Row, "TAX_HSU_FL")
        r.KNG_HSU_FL = DrInt(PI_Row, "KNG_HSU_FL")
        r.OYA_FL = DrInt(PI_Row, "OYA_FL")
        r.SIHSK_CD = DrStr(PI_Row, "SIHSK_CD")
        r.SIHSK_RM = DrStr(PI_Row, "SIHSK_RM")
        r.SIME_TYPE = DrInt(PI_Row, "SIME_TYPE")
        r.KAISYU_CD_TUDO = DrStr(PI_Row, "KAISYU_CD_TUDO")
        r.KAISYU_NM_TUDO = DrStr(PI_Row, "KAISYU_NM_TUDO")
        r.SIME_YMD1 = DrInt(PI_Row, "SIME_YMD1")
        r.SIME_YMD2 = DrInt(PI_Row, "SIME_YMD2")
        r.SIME_YMD3 = DrInt(PI_Row, "SIME_YMD3")
        r.KAISYU_CD1 = DrStr(PI_Row, "KAISYU_CD1")
        r.KAISYU_CD2 = DrStr(PI_Row, "KAISYU_CD2")
        r.KAISYU_CD3 = DrStr(PI_Row, "KAISYU_CD3")
        r.KAISYU_NM1 = DrStr(PI_Row, "KAISYU_NM1")
        r.KAISYU_NM2 = DrStr(PI_Row, "KAISYU_NM2")
        r.KAISYU_NM3 = DrStr(PI_Row, "KAISYU_NM3")
        r.SIRSK_SYUBETU = DrInt(PI_Row, "SIRSK_SYUBETU")
        r.TESUURYO_FL = DrInt(PI_Row, "TESUURYO_FL")
        r.TEGATA_SITE = DrInt(PI_Row, "TEGATA_SITE")
        r.KOZA_CD = DrStr(PI_Row, "KOZA_CD")
        r.KOZA_NM = DrStr(PI_Row, "KOZA_NM")
        r.CHU_PRN_FL = DrInt(PI_Row, "CHU_PRN_FL")
        r.FB_FL = DrInt(PI_Row, "FB_FL")
        r.FB_BANK_CD = DrStr(PI_Row, "FB_BANK_CD")
        r.FB_BANK_NM = DrStr(PI_Row, "FB_BANK_NM")
        r.FB_BANK_KN = DrStr(PI_Row, "FB_BANK_KN")
        r.FB_SITEN_CD = DrStr(PI_Row, "FB_SITEN_CD")
        r.FB_SITEN_NM = DrStr(PI_Row, "FB_SITEN_NM")
        r.FB_SITEN_KN = DrStr(PI_Row, "FB_SITEN_KN")
        r.FB_KOZA_SYU = DrInt(PI_Row, "FB_KOZA_SYU")
        r.FB_KOZA_NO = DrStr(PI_Row, "FB_KOZA_NO")
        r.FB_KOZA_KN = DrStr(PI_Row, "FB_KOZA_KN")
        r.FB_TESURYO_FL = DrInt(PI_Row, "FB_TESURYO_FL")
        r.FB_TESURYO = DrDec(PI_Row, "FB_TESURYO")
        r.FB_FURI_HOU_FL = DrInt(PI_Row, "FB_FURI_HOU_FL")
        r.FB_TAKO_FL = DrInt(PI_Row, "FB_TAKO_FL")
        r.SOUSAI_TOKSK_CD = DrStr(PI_Row, "SOUSAI_TOKSK_CD")
        r.SOUSAI_TOKSK_RM = DrStr(PI_Row, "SOUSAI_TOKSK_RM")
        r.YAYOI_HJO = DrStr(PI_Row, "YAYOI_HJO")
        r.BUGYO_TORISK = DrStr(PI_Row, "BUGYO_TORISK")
        r.DAIJIN_HJO = DrStr(PI_Row, "DAIJIN_HJO")
        r.GOTANTOU = DrStr(PI_Row, "GOTANTOU")
        r.TKA_SYURUI = DrInt(PI_Row, "TKA_SYURUI")
        r.TKA_KAKE_RATE = DrDec(PI_Row, "TKA_KAKE_RATE")
        r.TIKU_CD = DrStr(PI_Row, "TIKU_CD")
        r.TIKU_NM = DrStr(PI_Row, "TIKU_NM")
        r.SIRSK_BNR_CD1 = DrStr(PI_Row, "SIRSK_BNR_CD1")
        r.SIRSK_BNR_CD2 = DrStr(PI_Row, "SIRSK_BNR_CD2")
        r.SIRSK_BNR_CD3 = DrStr(PI_Row, "SIRSK_BNR_CD3")
        r.SIRSK_BNR_CD4 = DrStr(PI_Row, "SIRSK_BNR_CD4")
        r.SIRSK_BNR_CD5 = DrStr(PI_Row, "SIRSK_BNR_CD5")
        r.SIRSK_BNR_NM1 = DrStr(PI_Row, "SIRSK_BNR_NM1")
        r.SIRSK_BNR_NM2 = DrStr(PI_Row, "SIRSK_BNR_NM2")
        r.SIRSK_BNR_NM3 = DrStr(PI_Row, "SIRSK_BNR_NM3")
        r.SIRSK_BNR_NM4 = DrStr(PI_Row, "SIRSK_BNR_NM4")
        r.SIRSK_BNR_NM5 = DrStr(PI_Row, "SIRSK_BNR_NM5")
        r.SIRSK_KBN1 = DrStr(PI_Row, "SIRSK_KBN1")
        r.SIRSK_KBN2 = DrStr(PI_Row, "SIRSK_KBN2")
        r.SIRSK_KBN3 = DrStr(PI_Row, "SIRSK_KBN3")
        r.SIRSK_KBN4 = DrStr(PI_Row, "SIRSK_KBN4")
        r.SIRSK_KBN5 = DrStr(PI_Row, "SIRSK_KBN5")
        r.SIYO_KBN = DrInt(PI_Row, "SIYO_KBN")
        r.SHA_FL = DrInt(PI_Row, "SHA_FL")
        r.SHA_SIM_YMD = DrStr(PI_Row, "SHA_SIM_YMD")
        ' The two registration dates go through DrYmd, while SHA_SIM_YMD is read as plain text by
        ' DrStr.
        r.TRK_YMD = DrYmd(PI_Row, "TRK_YMD")
        r.MNT_YMD = DrYmd(PI_Row, "MNT_YMD")
        r.INPMAN = DrStr(PI_Row, "INPMAN")
        ' Keeping CNTER from the read lets FncUpdate later hand the same counter to C_TBL.Update.
        r.CNTER = DrInt(PI_Row, "CNTER")
        Return r
    End Function

    ''' <summary>
    ''' Loads one supplier into myData and its parent into OyaData; returns 0, 15 when no row
    ''' matches, or -255 on failure. With PI_FindSiyoKbn other than All, the row must also have that
    ''' SIYO_KBN.
    ''' </summary>
    Public Function GetOneSirsk(ByVal PI_Cd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_FindSiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.All) As Integer
        Dim ds As DataSet = Nothing
        ' Preset to -255 so the Case Else and Catch paths return an error without setting it
        ' again.
        GetOneSirsk = -255
        Try
            PO_ErrMsg = ""
            ' Cleared before the query so a miss or failure leaves no data from an earlier call.
            myData.Initialize()
            OyaData.Initialize()
            Dim sql As String = FncSelect() & "WHERE M.KAISYA_CD = @P1 AND M.SIRSK_CD = @P2 "
            ' @P3 appears in the SQL only when a usage filter is requested; the call below passes
            ' the value either way.
            If PI_FindSiyoKbn <> MstDef.defFindSiyoKbn.All Then sql &= " AND M.SIYO_KBN = @P3 "
            Select Case SqlRead(m_Com01, sql, ds, gstrKaiCd, NzStr(PI_Cd), CInt(PI_FindSiyoKbn))
                Case Com01Def.Com01Err.Ok
                    ' Takes the first row only.
                    myData = SetToStruct(ds.Tables(0).Rows(0))
                    ' The result becomes FncReadOya's, so a failed parent read makes the whole
                    ' call -255 even though myData is already filled.
                    GetOneSirsk = FncReadOya(myData, PO_ErrMsg)
                Case Com01Def.Com01Err.Inv
                    ' Not found: myData and OyaData keep their Initialize values.
                    GetOneSirsk = 15
                Case Else
                    PO_ErrMsg = C_WHAT & "の読み込みに失敗しました。(コード[" & PI_Cd & "])"
            End Select
        Catch ex As Exception
            ' Also catches exceptions from FncReadOya, which has no Catch of its own; the message
            ' carries the class and method name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & "CLS_M42_Sirsk" & vbCrLf & "GetOneSirsk"
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    '大文字・小文字だけが違う同じコードがあるか (戻値 0:なし -100:あり -255:エラー)
    Public Function CheckCd_Lower(ByVal PI_Cd As String, ByRef PO_ErrMsg As String) As Integer
        ' Delegates with the fixed table and key column; the code goes through NzStr first.
        Return CheckCdLower(m_Com01, C_TABLE, "SIRSK_CD", NzStr(PI_Cd), C_WHAT & "コード", PO_ErrMsg)
    End Function

    '行ロックと更新カウンタの確認 (戻値 0:OK -100:他で更新済み -150:他で削除済み -255:ロック中・エラー)
    Public Function FncLockMyRec(ByVal PI_Cd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer
        ' Delegates to C_TBL, the shared MstTable for this table; PI_OldCnter defaults to -1, the
        ' same value gtypSirsk.Initialize gives CNTER.
        Return C_TBL.Lock(m_Com01, PI_Cd, PO_ErrMsg, PI_OldCnter)
    End Function

    ' 保存する列と値
    Private Shared ReadOnly C_COLS As String() = {"SIRSK_CD", "SIRSK_NM1", "SIRSK_NM2", "KEISYO_NM", "SIRSK_RM", "SIRSK_KM", "GAIKOKU_FL", "TUKA_CD", "POST_NO", "ADR1", "ADR2", "ADR3", "ADR4", "TELNO", "FAXNO", "MAIL", "URL", "BIKOU", "BIKOU2", "BIKOU3", "EIG_TNT_CD", "JIGYOU_CD", "TAX_PROC_FL", "GENKAKE_FL", "TAX_HSU_FL", "KNG_HSU_FL", "OYA_FL", "SIHSK_CD", "SIME_TYPE", "KAISYU_CD_TUDO", "SIME_YMD1", "SIME_YMD2", "SIME_YMD3", "KAISYU_CD1", "KAISYU_CD2", "KAISYU_CD3", "SIRSK_SYUBETU", "TESUURYO_FL", "TEGATA_SITE", "KOZA_CD", "CHU_PRN_FL", "FB_FL", "FB_BANK_CD", "FB_BANK_NM", "FB_BANK_KN", "FB_SITEN_CD", "FB_SITEN_NM", "FB_SITEN_KN", "FB_KOZA_SYU", "FB_KOZA_NO", "FB_KOZA_KN", "FB_TESURYO_FL", "FB_TESURYO", "FB_FURI_HOU_FL", "FB_TAKO_FL", "SOUSAI_TOKSK_CD", "YAYOI_HJO", "BUGYO_TORISK", "DAIJIN_HJO", "GOTANTOU", "TKA_SYURUI", "TKA_KAKE_RATE", "TIKU_CD", "SIRSK_BNR_CD1", "SIRSK_BNR_CD2", "SIRSK_BNR_CD3", "SIRSK_BNR_CD4", "SIRSK_BNR_CD5", "SIRSK_KBN1", "SIRSK_KBN2", "SIRSK_KBN3", "SIRSK_KBN4", "SIRSK_KBN5", "SIYO_KBN", "SHA_FL", "SHA_SIM_YMD"}
    ''' <summary>
    ''' Builds the values entry for entry in C_COLS's order, starting with CD for SIRSK_CD; when a
    ''' column is added or moved, both lists must change together so they stay aligned.
    ''' </summary>
    Private Shared Function FncValues(ByRef PI_Rec As gtypSirsk) As List(Of Object)
        Dim v As New List(Of Object)
        With PI_Rec
            v.Add(NzStr(.CD))
            v.Add(NzStr(.NM1))
            v.Add(NzStr(.NM2))
            v.Add(NzStr(.KEISYO_NM))
            v.Add(NzStr(.RM))
            v.Add(NzStr(.KM))
            ' Enum and integer fields go in as Integer, and FB_TESURYO and TKA_KAKE_RATE as
            ' Decimal.
            v.Add(CInt(.GAIKOKU_FL))
            v.Add(NzStr(.TUKA_CD))
            v.Add(NzStr(.POST_NO))
            v.Add(NzStr(.ADR1))
            v.Add(NzStr(.ADR2))
            v.Add(NzStr(.ADR3))
            v.Add(NzStr(.ADR4))
            v.Add(NzStr(.TELNO))
            v.Add(NzStr(.FAXNO))
            v.Add(NzStr(.MAIL))
            v.Add(NzStr(.URL))
            v.Add(NzStr(.BIKOU))
            v.Add(NzStr(.BIKOU2))
            v.Add(NzStr(.BIKOU3))
            v.Add(NzStr(.EIG_TNT_CD))
            v.Add(NzStr(.JIGYOU_CD))
            v.Add(CInt(.TAX_PROC_FL))
            v.Add(CInt(.GENKAKE_FL))
            v.Add(CInt(.TAX_HSU_FL))
            v.Add(CInt(.KNG_HSU_FL))
            v.Add(CInt(.OYA_FL))
            v.Add(NzStr(.SIHSK_CD))
            v.Add(CInt(.SIME_TYPE))
            v.Add(NzStr(.KAISYU_CD_TUDO))
            v.Add(CInt(.SIME_YMD1))
            v.Add(CInt(.SIME_YMD2))
            v.Add(CInt(.SIME_YMD3))
            v.Add(NzStr(.KAISYU_CD1))
            v.Add(NzStr(.KAISYU_CD2))
            v.Add(NzStr(.KAISYU_CD3))
            v.Add(CInt(.SIRSK_SYUBETU))
            v.Add(CInt(.TESUURYO_FL))
            v.Add(CInt(.TEGATA_SITE))
            v.Add(NzStr(.KOZA_CD))
            v.Add(CInt(.CHU_PRN_FL))
            v.Add(CInt(.FB_FL))
            v.Add(NzStr(.FB_BANK_CD))
            v.Add(NzStr(.FB_BANK_NM))
            v.Add(NzStr(.FB_BANK_KN))
            v.Add(NzStr(.FB_SITEN_CD))
            v.Add(NzStr(.FB_SITEN_NM))
            v.Add(NzStr(.FB_SITEN_KN))
            v.Add(CInt(.FB_KOZA_SYU))
            v.Add(NzStr(.FB_KOZA_NO))
            v.Add(NzStr(.FB_KOZA_KN))
            v.Add(CInt(.FB_TESURYO_FL))
            v.Add(CDec(.FB_TESURYO))
            v.Add(CInt(.FB_FURI_HOU_FL))
            v.Add(CInt(.FB_TAKO_FL))
            v.Add(NzStr(.SOUSAI_TOKSK_CD))
            v.Add(NzStr(.YAYOI_HJO))
            v.Add(NzStr(.BUGYO_TORISK))
            v.Add(NzStr(.DAIJIN_HJO))
            v.Add(NzStr(.GOTANTOU))
            v.Add(CInt(.TKA_SYURUI))
            v.Add(CDec(.TKA_KAKE_RATE))
            v.Add(NzStr(.TIKU_CD))
            v.Add(NzStr(.SIRSK_BNR_CD1))
            v.Add(NzStr(.SIRSK_BNR_CD2))
            v.Add(NzStr(.SIRSK_BNR_CD3))
            v.Add(NzStr(.SIRSK_BNR_CD4))
            v.Add(NzStr(.SIRSK_BNR_CD5))
            v.Add(NzStr(.SIRSK_KBN1))
            v.Add(NzStr(.SIRSK_KBN2))
            v.Add(NzStr(.SIRSK_KBN3))
            v.Add(NzStr(.SIRSK_KBN4))
            v.Add(NzStr(.SIRSK_KBN5))
            v.Add(CInt(.SIYO_KBN))
            v.Add(CInt(.SHA_FL))
            v.Add(NzStr(.SHA_SIM_YMD))
        End With
        Return v
    End Function

    '追加 (PI_CanCommit True:この関数でコミット False:呼出元のトランザクション)
    Public Function FncInsert(ByRef PI_AddStruct As gtypSirsk, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        With PI_AddStruct
            ' TRK_YMD, MNT_YMD and INPMAN are not among C_COLS and go to C_TBL.Insert as separate
            ' arguments beside the key CD.
            Return C_TBL.Insert(m_Com01, FncValues(PI_AddStruct), .CD, .TRK_YMD, .MNT_YMD, .INPMAN, PI_CanCommit, PO_ErrMsg)
        End With
    End Function

    '更新 (読んだ時の CNTER と違えば -100、削除済みなら -150)
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypSirsk, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        With PI_UpdStruct
            ' Passes the CNTER read by GetOneSirsk or GetSirsk; a record built only with
            ' Initialize carries -1 there.
            Return C_TBL.Update(m_Com01, FncValues(PI_UpdStruct), .CD, .CNTER, .MNT_YMD, .INPMAN, PI_CanCommit, PO_ErrMsg)
        End With
    End Function

    '削除 (他で使われていれば -105、ロックできなければロックの戻値)
    Public Function FncDelete(ByVal PI_Cd As String, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' Takes only the key; the table, key column and C_USED_BY list come from C_TBL.
        Return C_TBL.Delete(m_Com01, PI_Cd, PI_CanCommit, PO_ErrMsg)
    End Function

    '削除できるか: 他の表で使われていれば -105
    Public Function FncDeleteCheck(ByVal PI_Cd As String, ByRef PO_ErrMsg As String) As Integer
        ' C_TBL was built with C_USED_BY, which lists order data (D21_HTU_HD), purchase data
        ' (D31_SIR_HD, by both SIRSK_CD and SIHSK_CD) and the product master (M52_HIN); a table
        ' that stores supplier codes must be added there to be counted. Shared ReadOnly fields
        ' initialize in declaration order, which is why C_TBL has to stay below C_COLS and
        ' C_USED_BY.
        Return C_TBL.DeleteCheck(m_Com01, PI_Cd, PO_ErrMsg)
    End Function

    ' このコードを使う表 (表名, 列名, 和名)
    Private Shared ReadOnly C_USED_BY(,) As String = {
        {"D21_HTU_HD", "SIRSK_CD", "発注データ"},
        {"D31_SIR_HD", "SIRSK_CD", "仕入データ"},
        {"D31_SIR_HD", "SIHSK_CD", "仕入データ(支払先)"},
        {"M52_HIN", "SIRSK_CD", "商品マスタ"}}

    ' 追加・更新・削除 (C_COLS・C_USED_BY の後に置く)
    '支払の締切の状態 (SHA_*) は支払締切が書く: 更新では変えない
    Private Shared ReadOnly C_TBL As New MstTable(C_TABLE, C_LOG_TABLE, "SIRSK_CD", C_COLS, C_USED_BY, C_WHAT, "CLS_M42_Sirsk", "SHA_")

    ' 親(請求先・支払先)を OyaData に読む
    Private Function FncReadOya(ByRef PI_Data As gtypSirsk, ByRef PO_ErrMsg As String) As Integer
        ' Private helper for GetOneSirsk that resolves SIHSK_CD into OyaData and returns 0 or
        ' -255. It has no Catch, so exceptions rise to GetOneSirsk's handler, while Finally still
        ' disposes the DataSet.
        Dim ds As DataSet = Nothing
        Try
            ' A blank (after Trim) or self-referencing parent makes the supplier its own parent
            ' and runs no query, e.g. CD "A001" with SIHSK_CD "A001".
            If NzStr(PI_Data.SIHSK_CD).Trim = "" OrElse PI_Data.SIHSK_CD = PI_Data.CD Then
                ' Structure assignment copies the fields, so later changes to myData do not alter
                ' OyaData.
                OyaData = PI_Data
                Return 0
            End If
            ' Reads the parent through the same FncSelect, so OyaData carries the same looked-up
            ' names as myData.
            Select Case SqlRead(m_Com01, FncSelect() & "WHERE M.KAISYA_CD = @P1 AND M.SIRSK_CD = @P2", ds, gstrKaiCd, PI_Data.SIHSK_CD)
                Case Com01Def.Com01Err.Ok
                    OyaData = SetToStruct(ds.Tables(0).Rows(0))
                ' A missing parent is not an error: OyaData keeps the Initialize values set by
                ' GetOneSirsk and the method returns 0.
                Case Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "支払先の読み込みに失敗しました。(コード[" & PI_Data.SIHSK_CD & "])"
                    Return -255
            End Select
            Return 0
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    '-----------------------------------------------------------
    '他の仕入先を支払先に指定しているか (戻値 0:なし -100:あり(PO_UseCd に一覧) -255:エラー)
    '-----------------------------------------------------------
    Public Function FncCheckOyaSiyo(ByVal PI_Cd As String, ByRef PO_UseCd As String, ByRef PO_ErrMsg As String) As Integer
        ' Lists the other suppliers that name PI_Cd as their SIHSK_CD.
        Dim ds As DataSet = Nothing
        PO_UseCd = ""
        PO_ErrMsg = ""
        Try
            ' @P2 is used twice, as the parent to match and as the code to exclude, so a supplier
            ' that is its own parent is not reported.
            Select Case SqlRead(m_Com01, "SELECT SIRSK_CD, SIRSK_RM FROM M42_SIRSK WHERE KAISYA_CD = @P1 AND SIHSK_CD = @P2 AND SIRSK_CD <> @P2 ORDER BY SIRSK_CD", ds, gstrKaiCd, NzStr(PI_Cd))
                Case Com01Def.Com01Err.Ok
                    For Each dr As DataRow In ds.Tables(0).Rows
                        ' One line per child in the form "code name", both trimmed and joined by
                        ' CrLf, e.g. "B002 X" followed by "C003 Y" on the next line.
                        PO_UseCd &= If(PO_UseCd = "", "", vbCrLf) & DrStr(dr, "SIRSK_CD").Trim & " " & DrStr(dr, "SIRSK_RM").Trim
                    Next
                    Return -100
                Case Com01Def.Com01Err.Inv
                    Return 0
                Case Else
                    PO_ErrMsg = "仕入先の支払先使用チェックに失敗しました。"
                    Return -255
            End Select
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    '会計ソフト連動コードを他の仕入先が使っているか (戻値 0:なし -100:あり(PO_ExistCd) -255:エラー)
    Public Function FncCheckYayoiHjo(ByVal PI_Cd As String, ByVal PI_Val As String, ByRef PO_ExistCd As String, ByRef PO_ErrMsg As String) As Integer
        ' The three FncCheck wrappers differ only in the column passed to FncCheckOtherUse.
        Return FncCheckOtherUse("YAYOI_HJO", PI_Cd, PI_Val, PO_ExistCd, PO_ErrMsg)
    End Function

    Public Function FncCheckBugyoTorisk(ByVal PI_Cd As String, ByVal PI_Val As String, ByRef PO_ExistCd As String, ByRef PO_ErrMsg As String) As Integer
        Return FncCheckOtherUse("BUGYO_TORISK", PI_Cd, PI_Val, PO_ExistCd, PO_ErrMsg)
    End Function

    Public Function FncCheckDaijinHjo(ByVal PI_Cd As String, ByVal PI_Val As String, ByRef PO_ExistCd As String, ByRef PO_ErrMsg As String) As Integer
        Return FncCheckOtherUse("DAIJIN_HJO", PI_Cd, PI_Val, PO_ExistCd, PO_ErrMsg)
    End Function

    Private Function FncCheckOtherUse(ByVal PI_Col As String, ByVal PI_Cd As String, ByVal PI_Val As String, ByRef PO_ExistCd As String, ByRef PO_ErrMsg As String) As Integer
        ' PI_Cd and PI_Val go to C_TBL.OtherUse with SIRSK_RM as the name column for PO_ExistCd;
        ' all three columns share one failure message.
        Return C_TBL.OtherUse(m_Com01, PI_Col, PI_Cd, PI_Val, "SIRSK_RM", "仕入先の会計連動コードのチェックに失敗しました。", PO_ExistCd, PO_ErrMsg)
    End Function

    '-----------------------------------------------------------
    '登録前チェック: 必須項目と参照先マスタのコード。エラーがなければ空のリスト
    '-----------------------------------------------------------
    Public Function FncErrCheck(ByRef PI_Data As gtypSirsk, ByRef PO_ErrMsg As String) As List(Of MstDef.gtypMstErrCheck)
        ' Collects every problem instead of stopping at the first, in the order checked here;
        ' PO_ErrMsg is only cleared.
        Dim lst As New List(Of MstDef.gtypMstErrCheck)
        PO_ErrMsg = ""
        With PI_Data
            ' Trim makes whitespace-only codes and names count as missing.
            If NzStr(.CD).Trim = "" Then FncAddErr(lst, "コード", "コードが指定されていません")
            If NzStr(.NM1).Trim = "" Then FncAddErr(lst, "名称１", "名称１が指定されていません")
            ' The parent is looked up only when SIHSK_CD is set and differs from CD, so a supplier
            ' that is its own parent passes even before its own row exists.
            If NzStr(.SIHSK_CD).Trim <> "" AndAlso .SIHSK_CD <> .CD Then FncCheckMst(m_Com01, lst, "M42_SIRSK", "SIRSK_CD", .SIHSK_CD, "支払先")
            ' The remaining references go to FncCheckMst even when their codes are blank.
            FncCheckMst(m_Com01, lst, "M20_JIGYOUSYO", "JIGYOU_CD", .JIGYOU_CD, "事業所")
            FncCheckMst(m_Com01, lst, "M29_TANTO", "TAN_CD", .EIG_TNT_CD, "営業担当者")
            FncCheckMst(m_Com01, lst, "M27_TIKU", "TIKU_CD", .TIKU_CD, "地区")
            FncCheckMst(m_Com01, lst, "M65_TUKA", "TUKA_CD", .TUKA_CD, "通貨")
            FncCheckMst(m_Com01, lst, "M23_KAISYU", "KAISYU_CD", .KAISYU_CD_TUDO, "回収方法(都度)")
            FncCheckMst(m_Com01, lst, "M23_KAISYU", "KAISYU_CD", .KAISYU_CD1, "回収方法１")
            FncCheckMst(m_Com01, lst, "M23_KAISYU", "KAISYU_CD", .KAISYU_CD2, "回収方法２")
            FncCheckMst(m_Com01, lst, "M23_KAISYU", "KAISYU_CD", .KAISYU_CD3, "回収方法３")
        End With
        Return lst
    End Function

End Class
