Imports System.Text

''' <summary>
''' 発注データ D21_HTU_HD (ヘッダ) / D22_HTU_BD (明細) の読込と更新。
''' 戻値 0:正常  15:該当なし  -100:他で更新済み  -150:他で削除済み  -255:エラー (処理中を含む)。
''' </summary>
Public Class CLS_D21_Htu
    ''' <summary>
    ''' Added to exception messages together with the name of the failing method, so a shown error
    ''' tells which class and routine raised it.
    ''' </summary>
    Private Const C_CLASS_NAME As String = "CLS_D21_Htu"

    ''' <summary>
    ''' Handed to every SqlRead, SqlRun, LockRow and RunWrite call, and used to begin, commit and
    ''' roll back transactions. The constructor sets it once and refuses Nothing, so it is never
    ''' Nothing afterwards.
    ''' </summary>
    Private m_Com01 As Com01

    ''' <summary>
    ''' Search conditions read by GetDenpyoLst; set its fields before calling it. GetOneDenpyo
    ''' re-initializes it and sets only the HDATA_NO range, so any conditions a caller left here are
    ''' lost after that call.
    ''' </summary>
    Public m_Joken As gtypSearch

    ''' <summary>更新指示</summary>
    Public Enum enmKouSiji As Integer
        ''' <summary>
        ''' Per-line instruction read by UpdateOneDenpyo. Del deletes the body row, Add inserts it,
        ''' Upd rewrites it, and Skip or any other value leaves it untouched. InsertOneDenpyo writes
        ''' only Add lines.
        ''' </summary>
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum

    ''' <summary>検索条件 (OrderBy は HH. で始まる並び順の列)</summary>
    Public Structure gtypSearch
        ''' <summary>
        ''' Zero or empty in any field means no condition. GetDenpyoLst adds a filter only for
        ''' non-zero numbers and non-empty strings, so 0 or "" cannot itself be searched for.
        ''' DataNo_Fr and DataNo_To are inclusive bounds on HDATA_NO.
        ''' </summary>
        Public DataNo_Fr As Integer
        Public DataNo_To As Integer
        ''' <summary>
        ''' Trimmed and left-padded with spaces to nine characters before comparing, so text order
        ''' follows numeric order. For example, padded "123" sorts before padded "1000" because a
        ''' space sorts before "1".
        ''' </summary>
        Public HtuNo_Fr As String
        Public HtuNo_To As String
        Public JDataNo As Integer
        Public PDataNo As Integer
        Public SirskCd As String
        Public DenYmd_Fr As String
        Public DenYmd_To As String
        ''' <summary>
        ''' Appended verbatim after ORDER BY, and empty means HH.HDATA_NO. Column names need the HH.
        ''' alias because the joined tables share names such as KAISYA_CD and CNTER with the header
        ''' table.
        ''' </summary>
        Public OrderBy As String

        ''' <summary>
        ''' Returns every field to the no-condition state. GetOneDenpyo calls it before setting its
        ''' own range.
        ''' </summary>
        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            HtuNo_Fr = ""
            HtuNo_To = ""
            JDataNo = 0
            PDataNo = 0
            SirskCd = ""
            DenYmd_Fr = ""
            DenYmd_To = ""
            OrderBy = ""
        End Sub
    End Structure

    ''' <summary>発注ボディ</summary>
    Public Structure gtypHtuBd
        Public DelChk As Boolean
        ''' <summary>
        ''' Identifies the line within its header, together with KAISYA_CD and HDATA_NO.
        ''' UpdateOneDenpyo uses it exactly as given, while InsertOneDenpyo assigns one when it is
        ''' 0. LINE_NO only orders the lines and is written as an ordinary column.
        ''' </summary>
        Public HMEI_SEQ As Integer
        Public LINE_NO As Integer
        Public DENKU_CD As String
        Public NYUUKA_FL As FKDef.genmNyuukaFl
        Public SOUKO_CD As String
        Public HIN_CD As String
        Public HIN_NM1 As String
        Public KIKAKU As String
        Public HIN_SYU_CD As String
        Public KAZEI_CD As String
        Public ZEIRIT As Decimal
        Public TANKA_FL As FKDef.genmTankaFl
        Public IRI_SUR As Decimal
        Public CASE_SUR As Decimal
        Public TANI_JUR As Decimal
        Public SUR As Decimal
        Public TANI_NM As String
        Public JUR As Decimal
        Public TANKA As Decimal
        Public KIN As Decimal
        Public ZEIOFF As Decimal
        Public ZEI As Decimal
        Public IKKATUZEI As Decimal
        Public NOUKI_YMD As String
        Public GAI_TANKA As Decimal
        Public GAI_KIN As Decimal
        Public BIKOU As String
        Public JDATA_NO As Integer
        Public JYU_NO As String
        Public JMEI_SEQ As Integer
        Public JLINE_NO As Integer
        Public PDATA_NO As Integer
        Public PMEI_SEQ As Integer
        Public NYUUKA_SUR As Decimal
        Public NYUUKA_JUR As Decimal
        Public CHECK_MK As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' Read from the row and raised by one in SQL on every body update. No body write compares
        ''' against it; the concurrency check is made only on the header.
        ''' </summary>
        Public CNTER As Integer
        ''' <summary>
        ''' Decides what UpdateOneDenpyo does with this line. Initialize and ReadBd leave it at
        ''' Skip, so a read followed by an update changes nothing in the body until the caller sets
        ''' it.
        ''' </summary>
        Public KousinSiji As enmKouSiji
        ''' <summary>
        ''' Fields from here down are filled from joined tables in ReadBd and are never written
        ''' back, because BdValues does not include them.
        ''' </summary>
        Public DENKU_RM As String
        Public SOUKO_RM As String
        Public Sou_JIGYOU_CD As String
        Public HIN_SYU_RM As String
        Public HIN_SYU_BNR As FKDef.genmHinSyuBnr
        Public KAZEI_RM As String
        Public RelaySirMeiCnt As Integer        'この明細から仕入した仕入明細の数
        '商品マスタの値
        Public Hin_TUKA_CD As String
        Public Hin_JIGYOU_CD As String
        Public Hin_SYOKEIHI_FL As Integer
        Public Hin_KAZEI_SIRCD As String
        Public Hin_TANI_JUR As Decimal
        Public Hin_HIRI_SUR As Decimal
        Public Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi

        ''' <summary>
        ''' Gives every field a defined value. CNTER starts at -1 and KousinSiji at Skip, so an
        ''' untouched line is not written by UpdateOneDenpyo.
        ''' </summary>
        Public Sub Initialize()
            DelChk = False : HMEI_SEQ = 0 : LINE_NO = 0 : DENKU_CD = "" : NYUUKA_FL = FKDef.genmNyuukaFl.Mi : SOUKO_CD = ""
            HIN_CD = "" : HIN_NM1 = "" : KIKAKU = "" : HIN_SYU_CD = "" : KAZEI_CD = "" : ZEIRIT = 0 : TANKA_FL = FKDef.genmTankaFl.parSur
            IRI_SUR = 0 : CASE_SUR = 0 : TANI_JUR = 0 : SUR = 0 : TANI_NM = "" : JUR = 0 : TANKA = 0 : KIN = 0
            ZEIOFF = 0 : ZEI = 0 : IKKATUZEI = 0 : NOUKI_YMD = "" : GAI_TANKA = 0 : GAI_KIN = 0 : BIKOU = ""
            JDATA_NO = 0 : JYU_NO = "" : JMEI_SEQ = 0 : JLINE_NO = 0 : PDATA_NO = 0 : PMEI_SEQ = 0 : NYUUKA_SUR = 0 : NYUUKA_JUR = 0
            CHECK_MK = 0 : TRK_YMD = "" : MNT_YMD = "" : CHG_YMD = "" : INPMAN = "" : CNTER = -1 : KousinSiji = enmKouSiji.Skip
            DENKU_RM = "" : SOUKO_RM = "" : Sou_JIGYOU_CD = "" : HIN_SYU_RM = "" : HIN_SYU_BNR = 0 : KAZEI_RM = "" : RelaySirMeiCnt = 0
            Hin_TUKA_CD = "" : Hin_JIGYOU_CD = "" : Hin_SYOKEIHI_FL = 0 : Hin_KAZEI_SIRCD = "" : Hin_TANI_JUR = 0 : Hin_HIRI_SUR = 0
            Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
        End Sub
    End Structure

    ''' <summary>発注ヘッダ</summary>
    Public Structure gtypHtuHd
        Public KAISYA_CD As String
        ''' <summary>
        ''' Header key together with KAISYA_CD. InsertOneDenpyo overwrites it with the number drawn
        ''' from FK01_GetSaiban_JyuHtu, so any value set before an insert is ignored.
        ''' </summary>
        Public HDATA_NO As Integer
        Public HTU_NO As String
        Public APPROVAL_FL As FKDef.genmApprovalFl
        Public APPROVER_CD As String
        Public APPROVAL_YMD As String
        Public DEN_YMD As String
        Public NOUKI_YMD As String
        Public HTU_STATE As FKDef.genmHtuState
        Public JDATA_NO As Integer
        Public JYU_NO As String
        Public PDATA_NO As Integer
        Public PDEN_NO As Integer
        Public SIRSK_CD As String
        Public SIRSK_NM1 As String
        Public SIRSK_NM2 As String
        Public GOTANTOU As String
        Public TIKU_CD As String
        Public GENKAKE_FL As FKDef.genmGenKakeFl
        Public TAX_PROC_FL As FKDef.genmTaxProcFl
        Public TAN_CD As String
        Public BUKA_CD As String
        Public JIGYOU_CD As String
        Public PROJ_CD As String
        Public KENMEI As String
        Public CHOKUSO_NM1 As String
        Public CHOKUSO_NM2 As String
        Public POST_NO As String
        Public ADR1 As String
        Public ADR2 As String
        Public ADR3 As String
        Public ADR4 As String
        Public TELNO As String
        Public FAXNO As String
        Public TEKI_CD As String
        Public TEKI_NM1 As String
        Public TEKI_NM2 As String
        Public TUKA_CD As String
        Public RATE As Decimal
        Public SHIP_VIA As String
        Public MEMO As String
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' Passed to LockRow by UpdateOneDenpyo and DeleteOneDenpyo. The update adds 1 to the
        ''' stored counter in SQL without changing this field, so the structure must be read again
        ''' before another update or delete.
        ''' </summary>
        Public CNTER As Integer
        Public CNTER_Jyu As Integer         '受注のカウンタ
        Public CNTER_Sir As Integer         '仕入先のカウンタ
        Public KNG_HSU_FL As Integer        '仕入先の金額端数処理
        Public TAX_HSU_FL As Integer        '仕入先の消費税端数処理
        Public SIRSK_RM As String
        Public TIKU_NM As String
        Public TAN_RM As String
        Public JIGYOU_RM As String
        Public APPROVER_NM As String
        ''' <summary>
        ''' Lines of this header, filled by ReadBd in LINE_NO, HMEI_SEQ order. The list is empty
        ''' when the header was read with PI_GetHdOnly or has no lines.
        ''' </summary>
        Public Bd As List(Of gtypHtuBd)
        Public KousinSiji As enmKouSiji

        ''' <summary>
        ''' Defaults for a new header: TUKA_CD "JPY" with RATE 1, all counters -1, an empty line
        ''' list and KousinSiji Skip. SetToStructHd also calls it, so fields its SQL does not fill
        ''' keep these values.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = "" : HDATA_NO = 0 : HTU_NO = "" : APPROVAL_FL = FKDef.genmApprovalFl.EndApprove : APPROVER_CD = "" : APPROVAL_YMD = ""
            DEN_YMD = "" : NOUKI_YMD = "" : HTU_STATE = FKDef.genmHtuState.Hattyu : JDATA_NO = 0 : JYU_NO = "" : PDATA_NO = 0 : PDEN_NO = 0
            SIRSK_CD = "" : SIRSK_NM1 = "" : SIRSK_NM2 = "" : GOTANTOU = "" : TIKU_CD = ""
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake : TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            TAN_CD = "" : BUKA_CD = "" : JIGYOU_CD = "" : PROJ_CD = "" : KENMEI = "" : CHOKUSO_NM1 = "" : CHOKUSO_NM2 = ""
            POST_NO = "" : ADR1 = "" : ADR2 = "" : ADR3 = "" : ADR4 = "" : TELNO = "" : FAXNO = ""
            TEKI_CD = "" : TEKI_NM1 = "" : TEKI_NM2 = "" : TUKA_CD = "JPY" : RATE = 1 : SHIP_VIA = "" : MEMO = ""
            TRK_YMD = "" : MNT_YMD = "" : CHG_YMD = "" : INPMAN = "" : CNTER = -1 : CNTER_Jyu = -1 : CNTER_Sir = -1
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down : TAX_HSU_FL = FKDef.genmTaxHsuFl.Down
            SIRSK_RM = "" : TIKU_NM = "" : TAN_RM = "" : JIGYOU_RM = "" : APPROVER_NM = ""
            Bd = New List(Of gtypHtuBd)
            KousinSiji = enmKouSiji.Skip
        End Sub

        ''' <summary>
        ''' Assigning a structure copies its fields, but Bd would still point to the same list, so a
        ''' new list is built for the copy. Because the elements are structures, changing a line in
        ''' one copy leaves the other untouched. A Nothing Bd becomes an empty list.
        ''' </summary>
        Public Function Clone() As gtypHtuHd
            Dim c As gtypHtuHd = Me
            c.Bd = New List(Of gtypHtuBd)(If(Bd, New List(Of gtypHtuBd)))
            Return c
        End Function
    End Structure

    ' 書込む列 (構造体の値は HdValues / BdValues が同じ順に並べる)
    Private Shared ReadOnly C_HD_COLS As String() = {"HTU_NO", "APPROVAL_FL", "APPROVER_CD", "APPROVAL_YMD", "DEN_YMD", "NOUKI_YMD", "HTU_STATE",
        "JDATA_NO", "JYU_NO", "PDATA_NO", "PDEN_NO", "SIRSK_CD", "SIRSK_NM1", "SIRSK_NM2", "GOTANTOU", "TIKU_CD", "GENKAKE_FL", "TAX_PROC_FL",
        "TAN_CD", "BUKA_CD", "JIGYOU_CD", "PROJ_CD", "KENMEI", "CHOKUSO_NM1", "CHOKUSO_NM2", "POST_NO", "ADR1", "ADR2", "ADR3", "ADR4",
        "TELNO", "FAXNO", "TEKI_CD", "TEKI_NM1", "TEKI_NM2", "TUKA_CD", "RATE", "SHIP_VIA", "MEMO", "MNT_YMD", "CHG_YMD", "INPMAN"}
    ''' <summary>
    ''' Position i here must match position i in BdValues, and the same holds for C_HD_COLS and
    ''' HdValues, at 37 and 42 entries each. Keys, TRK_YMD and CNTER are left out, so an update
    ''' never changes them; the insert paths append them after these columns.
    ''' </summary>
    Private Shared ReadOnly C_BD_COLS As String() = {"LINE_NO", "DENKU_CD", "NYUUKA_FL", "SOUKO_CD", "HIN_CD", "HIN_NM1", "KIKAKU", "HIN_SYU_CD",
        "KAZEI_CD", "ZEIRIT", "TANKA_FL", "IRI_SUR", "CASE_SUR", "TANI_JUR", "SUR", "TANI_NM", "JUR", "TANKA", "KIN", "ZEIOFF", "ZEI", "IKKATUZEI",
        "NOUKI_YMD", "GAI_TANKA", "GAI_KIN", "BIKOU", "JDATA_NO", "JYU_NO", "JMEI_SEQ", "PDATA_NO", "PMEI_SEQ", "NYUUKA_SUR", "NYUUKA_JUR",
        "CHECK_MK", "MNT_YMD", "CHG_YMD", "INPMAN"}

    ''' <summary>
    ''' Fails at once on Nothing because every read and write goes through the stored Com01. The
    ''' ByRef parameter is only copied, then m_Joken is cleared.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        m_Joken.Initialize()
    End Sub

#Region "読込"
    ''' <summary>発注データ(１伝票分)を読み込む</summary>
    ''' <returns>0:正常, 15:該当なし, -255:エラー</returns>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypHtuHd, ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        ' Reuses the list search with an equal from/to range, so single reads share the same SQL
        ' and row mapping.
        Dim lst As New List(Of gtypHtuHd)
        m_Joken.Initialize()
        ' A PI_DataNo of 0 adds no range, since GetDenpyoLst skips zero bounds. The read then
        ' covers every header for gstrKaiCd, and PO_Struct receives the first one in HDATA_NO
        ' order.
        m_Joken.DataNo_Fr = PI_DataNo
        m_Joken.DataNo_To = PI_DataNo
        GetOneDenpyo = GetDenpyoLst(lst, PO_ErrMsg, PI_GetHdOnly)
        ' PO_Struct is replaced only on 0; on 15 or -255 it keeps the caller's value. With a
        ' non-zero number, lst(0) is the single match.
        If GetOneDenpyo = 0 Then PO_Struct = lst(0)
    End Function

    ''' <summary>発注データ(複数)を m_Joken の条件で読み込む</summary>
    ''' <returns>0:正常, 15:該当なし, -255:エラー</returns>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypHtuHd), ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        Dim ds As DataSet = Nothing
        ' gstrKaiCd is always the first value, bound as @P1. Each condition set below passes its
        ' value together with vals to Prm instead of writing it into the text.
        Dim vals As New List(Of Object) From {gstrKaiCd}
        ' Starts at -255, so every Exit Try that does not set a code reports an error.
        GetDenpyoLst = -255
        Try
            PO_ErrMsg = ""
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "発注データを設定するリストがNothingです"
                Exit Try
            End If
            ' Cleared first, so results of earlier calls never mix in. If a line read fails
            ' midway, the list still holds the headers completed before the failure.
            PO_DataList.Clear()

            Dim sql As New StringBuilder
            ' Joined columns are wrapped in ISNULL, so a header still reads when its SIRSK_CD,
            ' JDATA_NO, TIKU_CD, TAN_CD, APPROVER_CD or JIGYOU_CD has no row in the joined table.
            ' Missing names then come back as '' and the two counters as -1.
            sql.Append("SELECT HH.*, ISNULL(SK.SIRSK_RM, '') AS SIRSK_RM, ISNULL(SK.KNG_HSU_FL, 0) AS KNG_HSU_FL, ISNULL(SK.TAX_HSU_FL, 0) AS TAX_HSU_FL, ")
            sql.Append("ISNULL(SK.CNTER, -1) AS CNTER_Sir, ISNULL(JH.CNTER, -1) AS CNTER_Jyu, ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")
            sql.Append("ISNULL(TN.TAN_RM, '') AS TAN_RM, ISNULL(TN2.TAN_NM, '') AS APPROVER_NM, ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM ")
            sql.Append("FROM D21_HTU_HD AS HH ")
            sql.Append("LEFT JOIN M42_SIRSK AS SK ON SK.KAISYA_CD = HH.KAISYA_CD AND SK.SIRSK_CD = HH.SIRSK_CD ")
            sql.Append("LEFT JOIN D06_JYU_HD AS JH ON JH.KAISYA_CD = HH.KAISYA_CD AND JH.JDATA_NO = HH.JDATA_NO ")
            sql.Append("LEFT JOIN M27_TIKU AS TI ON TI.KAISYA_CD = HH.KAISYA_CD AND TI.TIKU_CD = HH.TIKU_CD ")
            sql.Append("LEFT JOIN M29_TANTO AS TN ON TN.KAISYA_CD = HH.KAISYA_CD AND TN.TAN_CD = HH.TAN_CD ")
            sql.Append("LEFT JOIN M29_TANTO AS TN2 ON TN2.KAISYA_CD = HH.KAISYA_CD AND TN2.TAN_CD = HH.APPROVER_CD ")
            sql.Append("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.KAISYA_CD = HH.KAISYA_CD AND JG.JIGYOU_CD = HH.JIGYOU_CD ")
            sql.Append("WHERE HH.KAISYA_CD = @P1 ")
            With m_Joken
                ' Filters are added only when set and are combined with AND. For example,
                ' DataNo_Fr 100 with DataNo_To 0 selects HDATA_NO 100 and above.
                If .DataNo_Fr <> 0 Then sql.Append(Prm(vals, " AND HH.HDATA_NO >= ", .DataNo_Fr))
                If .DataNo_To <> 0 Then sql.Append(Prm(vals, " AND HH.HDATA_NO <= ", .DataNo_To))
                If .HtuNo_Fr <> "" Then sql.Append(Prm(vals, " AND HH.HTU_NO >= ", .HtuNo_Fr.Trim.PadLeft(9)))
                If .HtuNo_To <> "" Then sql.Append(Prm(vals, " AND HH.HTU_NO <= ", .HtuNo_To.Trim.PadLeft(9)))
                If .JDataNo <> 0 Then sql.Append(Prm(vals, " AND HH.JDATA_NO = ", .JDataNo))
                If .PDataNo <> 0 Then sql.Append(Prm(vals, " AND HH.PDATA_NO = ", .PDataNo))
                If .SirskCd <> "" Then sql.Append(Prm(vals, " AND HH.SIRSK_CD = ", .SirskCd))
                If .DenYmd_Fr <> "" Then sql.Append(Prm(vals, " AND HH.DEN_YMD >= ", .DenYmd_Fr))
                If .DenYmd_To <> "" Then sql.Append(Prm(vals, " AND HH.DEN_YMD <= ", .DenYmd_To))
                sql.Append(" ORDER BY " & If(.OrderBy = "", "HH.HDATA_NO", .OrderBy))
            End With

            ' Com01Err.Inv maps to 15 and any other non-Ok result maps to -255 with a message.
            ' Only Ok falls through to the mapping loop.
            Select Case SqlRead(m_Com01, sql.ToString, ds, vals.ToArray)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    GetDenpyoLst = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "発注データの読み込みに失敗しました。"
                    Exit Try
            End Select

            ' Lines are read inside the loop with one SQL call per header. A failing ReadBd ends
            ' the call at -255 with ReadBd's message.
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim hd As gtypHtuHd = SetToStructHd(dr)
                If Not PI_GetHdOnly Then
                    If ReadBd(hd, PO_ErrMsg) <> 0 Then Exit Try
                End If
                PO_DataList.Add(hd)
            Next
            GetDenpyoLst = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & C_CLASS_NAME & vbCrLf & "GetDenpyoLst"
        Finally
            ' Disposes the DataSet on every path, including Exit Try and exceptions.
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Code and date fields are trimmed, while names, addresses, KENMEI, SHIP_VIA and MEMO keep the
    ''' stored text as it is. Bd stays the empty list from Initialize until ReadBd fills it.
    ''' </summary>
    Private Shared Function SetToStructHd(ByVal dr As DataRow) As gtypHtuHd
        Dim h As New gtypHtuHd
        h.Initialize()
        h.KAISYA_CD = DrStr(dr, "KAISYA_CD").Trim
        h.HDATA_NO = DrInt(dr, "HDATA_NO")
        h.HTU_NO = DrStr(dr, "HTU_NO").Trim
        ' Integer columns are cast straight into the enums with no range check, so an unlisted
        ' stored value is carried through as it is.
        h.APPROVAL_FL = CType(DrInt(dr, "APPROVAL_FL"), FKDef.genmApprovalFl)
        h.APPROVER_CD = DrStr(dr, "APPROVER_CD").Trim
        h.APPROVAL_YMD = DrStr(dr, "APPROVAL_YMD").Trim
        h.DEN_YMD = DrStr(dr, "DEN_YMD").Trim
        h.NOUKI_YMD = DrStr(dr, "NOUKI_YMD").Trim
        h.HTU_STATE = CType(DrInt(dr, "HTU_STATE"), FKDef.genmHtuState)
        h.JDATA_NO = DrInt(dr, "JDATA_NO")
        h.JYU_NO = DrStr(dr, "JYU_NO").Trim
        h.PDATA_NO = DrInt(dr, "PDATA_NO")
        h.PDEN_NO = DrInt(dr, "PDEN_NO")
        h.SIRSK_CD = DrStr(dr, "SIRSK_CD").Trim
        h.SIRSK_NM1 = DrStr(dr, "SIRSK_NM1")
        h.SIRSK_NM2 = DrStr(dr, "SIRSK_NM2")
        h.GOTANTOU = DrStr(dr, "GOTANTOU")
        h.TIKU_CD = DrStr(dr, "TIKU_CD").Trim
        h.GENKAKE_FL = CType(DrInt(dr, "GENKAKE_FL"), FKDef.genmGenKakeFl)
        h.TAX_PROC_FL = CType(DrInt(dr, "TAX_PROC_FL"), FKDef.genmTaxProcFl)
        h.TAN_CD = DrStr(dr, "TAN_CD").Trim
        h.BUKA_CD = DrStr(dr, "BUKA_CD").Trim
        h.JIGYOU_CD = DrStr(dr, "JIGYOU_CD").Trim
        h.PROJ_CD = DrStr(dr, "PROJ_CD").Trim
        h.KENMEI = DrStr(dr, "KENMEI")
        h.CHOKUSO_NM1 = DrStr(dr, "CHOKUSO_NM1")
        h.CHOKUSO_NM2 = DrStr(dr, "CHOKUSO_NM2")
        h.POST_NO = DrStr(dr, "POST_NO").Trim
        h.ADR1 = DrStr(dr, "ADR1")
        h.ADR2 = DrStr(dr, "ADR2")
        h.ADR3 = DrStr(dr, "ADR3")
        h.ADR4 = DrStr(dr, "ADR4")
        h.TELNO = DrStr(dr, "TELNO").Trim
        h.FAXNO = DrStr(dr, "FAXNO").Trim
        h.TEKI_CD = DrStr(dr, "TEKI_CD").Trim
        h.TEKI_NM1 = DrStr(dr, "TEKI_NM1")
        h.TEKI_NM2 = DrStr(dr, "TEKI_NM2")
        h.TUKA_CD = DrStr(dr, "TUKA_CD").Trim
        h.RATE = DrDec(dr, "RATE")
        h.SHIP_VIA = DrStr(dr, "SHIP_VIA")
        h.MEMO = DrStr(dr, "MEMO")
        h.TRK_YMD = DrYmd(dr, "TRK_YMD")
        h.MNT_YMD = DrYmd(dr, "MNT_YMD")
        h.CHG_YMD = DrYmd(dr, "CHG_YMD")
        h.INPMAN = DrStr(dr, "INPMAN").Trim
        ' CNTER is the value LockRow compares on a later update or delete. CNTER_Jyu and CNTER_Sir
        ' come from D06_JYU_HD and M42_SIRSK and are -1 when no joined row exists.
        h.CNTER = DrInt(dr, "CNTER")
        h.CNTER_Jyu = DrInt(dr, "CNTER_Jyu")
        h.CNTER_Sir = DrInt(dr, "CNTER_Sir")
        h.KNG_HSU_FL = DrInt(dr, "KNG_HSU_FL")
        h.TAX_HSU_FL = DrInt(dr, "TAX_HSU_FL")
        h.SIRSK_RM = DrStr(dr, "SIRSK_RM").Trim
        h.TIKU_NM = DrStr(dr, "TIKU_NM").Trim
        h.TAN_RM = DrStr(dr, "TAN_RM").Trim
        h.JIGYOU_RM = DrStr(dr, "JIGYOU_RM").Trim
        h.APPROVER_NM = DrStr(dr, "APPROVER_NM").Trim
        Return h
    End Function

    ' 明細を読む (伝区・倉庫・品種・課税の名称、商品マスタの値、この明細からの仕入明細数、受注明細の行No)
    Private Function ReadBd(ByRef PIO_Hd As gtypHtuHd, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        Try
            ' The subquery counts the D32_SIR_BD rows that match this line on HDATA_NO and
            ' HMEI_SEQ, giving RelaySirMeiCnt. JLINE_NO comes from D07_JYU_BD and is 0 when no
            ' line matches. The keys are the header's own KAISYA_CD and HDATA_NO, not gstrKaiCd.
            Select Case SqlRead(m_Com01, "SELECT HB.*, ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, " &
                                "ISNULL(SK.JIGYOU_CD, '') AS Sou_JIGYOU_CD, ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ISNULL(HS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR, " &
                                "ISNULL(KH.KAZEI_RM, '') AS KAZEI_RM, ISNULL(HN.TUKA_CD, '') AS Hin_TUKA_CD, ISNULL(HN.JIGYOU_CD, '') AS Hin_JIGYOU_CD, " &
                                "ISNULL(HN.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ISNULL(HN.TANI_JUR, 0) AS Hin_TANI_JUR, ISNULL(HN.HIRI_SUR, 0) AS Hin_HIRI_SUR, " &
                                "ISNULL(HN.ZAIKO_YOUHI, 0) AS Hin_ZAIKO_YOUHI, " &
                                "(SELECT COUNT(*) FROM D32_SIR_BD AS SB WHERE SB.KAISYA_CD = HB.KAISYA_CD AND SB.HDATA_NO = HB.HDATA_NO AND SB.HMEI_SEQ = HB.HMEI_SEQ) AS RelaySirMeiCnt, " &
                                "ISNULL(JB.LINE_NO, 0) AS JLINE_NO " &
                                "FROM D22_HTU_BD AS HB " &
                                "LEFT JOIN D07_JYU_BD AS JB ON JB.KAISYA_CD = HB.KAISYA_CD AND JB.JDATA_NO = HB.JDATA_NO AND JB.JMEI_SEQ = HB.JMEI_SEQ " &
                                "LEFT JOIN C06_DENKU AS DK ON DK.KAISYA_CD = HB.KAISYA_CD AND DK.DENKU_CD = HB.DENKU_CD " &
                                "LEFT JOIN M50_SOUKO AS SK ON SK.KAISYA_CD = HB.KAISYA_CD AND SK.SOUKO_CD = HB.SOUKO_CD " &
                                "LEFT JOIN M62_HIN_SYU AS HS ON HS.KAISYA_CD = HB.KAISYA_CD AND HS.HIN_SYU_CD = HB.HIN_SYU_CD " &
                                "LEFT JOIN M01_KAZEI_HD AS KH ON KH.KAISYA_CD = HB.KAISYA_CD AND KH.KAZEI = HB.KAZEI_CD " &
                                "LEFT JOIN M52_HIN AS HN ON HN.KAISYA_CD = HB.KAISYA_CD AND HN.HIN_CD = HB.HIN_CD " &
                                "WHERE HB.KAISYA_CD = @P1 AND HB.HDATA_NO = @P2 ORDER BY HB.LINE_NO, HB.HMEI_SEQ", ds, PIO_Hd.KAISYA_CD, PIO_Hd.HDATA_NO)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    Return 0
                Case Else
                    PO_ErrMsg = "発注データ明細の読み込みに失敗しました。(データNo[" & PIO_Hd.HDATA_NO & "])"
                    Return -255
            End Select
            For Each dr As DataRow In ds.Tables(0).Rows
                ' Initialize runs first, so fields not in the result, including KousinSiji, start
                ' from their defaults.
                Dim b As New gtypHtuBd
                b.Initialize()
                b.HMEI_SEQ = DrInt(dr, "HMEI_SEQ")
                b.LINE_NO = DrInt(dr, "LINE_NO")
                b.DENKU_CD = DrStr(dr, "DENKU_CD").Trim
                b.NYUUKA_FL = CType(DrInt(dr, "NYUUKA_FL"), FKDef.genmNyuukaFl)
                b.SOUKO_CD = DrStr(dr, "SOUKO_CD").Trim
                b.HIN_CD = DrStr(dr, "HIN_CD").Trim
                b.HIN_NM1 = DrStr(dr, "HIN_NM1")
                b.KIKAKU = DrStr(dr, "KIKAKU")
                b.HIN_SYU_CD = DrStr(dr, "HIN_SYU_CD").Trim
                b.KAZEI_CD = DrStr(dr, "KAZEI_CD").Trim
                b.ZEIRIT = DrDec(dr, "ZEIRIT")
                b.TANKA_FL = CType(DrInt(dr, "TANKA_FL"), FKDef.genmTankaFl)
                b.IRI_SUR = DrDec(dr, "IRI_SUR")
                b.CASE_SUR = DrDec(dr, "CASE_SUR")
                b.TANI_JUR = DrDec(dr, "TANI_JUR")
                b.SUR = DrDec(dr, "SUR")
                b.TANI_NM = DrStr(dr, "TANI_NM").Trim
                b.JUR = DrDec(dr, "JUR")
                b.TANKA = DrDec(dr, "TANKA")
                b.KIN = DrDec(dr, "KIN")
                b.ZEIOFF = DrDec(dr, "ZEIOFF")
                b.ZEI = DrDec(dr, "ZEI")
                b.IKKATUZEI = DrDec(dr, "IKKATUZEI")
                b.NOUKI_YMD = DrStr(dr, "NOUKI_YMD").Trim
                b.GAI_TANKA = DrDec(dr, "GAI_TANKA")
                b.GAI_KIN = DrDec(dr, "GAI_KIN")
                b.BIKOU = DrStr(dr, "BIKOU")
                b.JDATA_NO = DrInt(dr, "JDATA_NO")
                b.JYU_NO = DrStr(dr, "JYU_NO").Trim
                b.JMEI_SEQ = DrInt(dr, "JMEI_SEQ")
                b.JLINE_NO = DrInt(dr, "JLINE_NO")
                b.PDATA_NO = DrInt(dr, "PDATA_NO")
                b.PMEI_SEQ = DrInt(dr, "PMEI_SEQ")
                b.NYUUKA_SUR = DrDec(dr, "NYUUKA_SUR")
                b.NYUUKA_JUR = DrDec(dr, "NYUUKA_JUR")
                b.CHECK_MK = DrInt(dr, "CHECK_MK")
                b.TRK_YMD = DrYmd(dr, "TRK_YMD")
                b.MNT_YMD = DrYmd(dr, "MNT_YMD")
                b.CHG_YMD = DrYmd(dr, "CHG_YMD")
                b.INPMAN = DrStr(dr, "INPMAN").Trim
                b.CNTER = DrInt(dr, "CNTER")
                b.DENKU_RM = DrStr(dr, "DENKU_RM").Trim
                b.SOUKO_RM = DrStr(dr, "SOUKO_RM").Trim
                b.Sou_JIGYOU_CD = DrStr(dr, "Sou_JIGYOU_CD").Trim
                b.HIN_SYU_RM = DrStr(dr, "HIN_SYU_RM").Trim
                b.HIN_SYU_BNR = CType(DrInt(dr, "HIN_SYU_BNR"), FKDef.genmHinSyuBnr)
                b.KAZEI_RM = DrStr(dr, "KAZEI_RM").Trim
                b.RelaySirMeiCnt = DrInt(dr, "RelaySirMeiCnt")
                b.Hin_TUKA_CD = DrStr(dr, "Hin_TUKA_CD").Trim
                b.Hin_JIGYOU_CD = DrStr(dr, "Hin_JIGYOU_CD").Trim
                b.Hin_KAZEI_SIRCD = DrStr(dr, "Hin_KAZEI_SIRCD").Trim
                b.Hin_TANI_JUR = DrDec(dr, "Hin_TANI_JUR")
                b.Hin_HIRI_SUR = DrDec(dr, "Hin_HIRI_SUR")
                b.Hin_ZAIKO_YOUHI = CType(DrInt(dr, "Hin_ZAIKO_YOUHI"), FKDef.genmZaikoYouhi)
                PIO_Hd.Bd.Add(b)
            Next
            Return 0
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function
#End Region

#Region "更新"
    ''' <summary>
    ''' 発注伝票更新処理（１伝票）: 受発注入力可能年月日を確かめ、ヘッダをカウンタで排他して書き換え、
    ''' 明細を更新指示ごとに追加・更新・削除する。
    ''' </summary>
    ''' <param name="PI_MntYmd">更新日時</param>
    ''' <param name="PI_CanCommit">True: この関数でトランザクションを開始・確定する</param>
    ''' <returns>0:正常, -100:他で更新済み, -150:他で削除済み, -255:エラー</returns>
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypHtuHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String) As Integer
        ' Starts at -255. Codes from LockRow and RunWrite replace it only when they are non-zero
        ' and are passed through unchanged.
        UpdateOneDenpyo = -255
        Dim blnTran As Boolean = False
        Dim ret As Integer
        Try
            PO_ErrMsg = ""
            ' The date is checked before any transaction opens. A date outside the range returns
            ' -255 with CheckInpYmd's message and writes nothing, and CheckInpYmd's own -1 is not
            ' passed on.
            If CheckInpYmd(PI_HdStruct.DEN_YMD, PO_ErrMsg) <> 0 Then Exit Try

            ' With PI_CanCommit False the caller owns the transaction. Nothing is committed or
            ' rolled back here, so after a non-zero return the caller must roll back.
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If

            ' Checks the stored header against PI_HdStruct.CNTER before any write. A non-zero
            ' result is returned unchanged and no row is written.
            ret = LockRow(m_Com01, "D21_HTU_HD", "KAISYA_CD = @P1 AND HDATA_NO = @P2", {PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO},
                          PI_HdStruct.CNTER, "(発注データヘッダ　データNo[" & PI_HdStruct.HDATA_NO & "])", PO_ErrMsg)
            If ret <> 0 Then
                UpdateOneDenpyo = ret
                Exit Try
            End If

            ' Rewrites the C_HD_COLS columns and raises CNTER by one. TRK_YMD, KAISYA_CD and
            ' HDATA_NO are not in the list, so they never change. The values are the header values
            ' followed by the two keys.
            ret = RunWrite(m_Com01, UpdateSql("D21_HTU_HD", C_HD_COLS, "CNTER = CNTER + 1", {"KAISYA_CD", "HDATA_NO"}),
                           Vals(HdValues(PI_HdStruct, PI_MntYmd), PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO),
                           "発注データヘッダ", PI_HdStruct.HDATA_NO, 0, PO_ErrMsg)
            If ret <> 0 Then
                UpdateOneDenpyo = ret
                Exit Try
            End If

            ' Lines are processed in list order, and the first failing line stops the loop and
            ' returns its code. Bd must not be Nothing here.
            For Each b As gtypHtuBd In PI_HdStruct.Bd
                Dim keys As Object() = {PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, b.HMEI_SEQ}
                Select Case b.KousinSiji
                    ' Add inserts with the HMEI_SEQ already in the line and with CNTER 0. Unlike
                    ' InsertOneDenpyo, no number is assigned here, so a new line must carry an
                    ' HMEI_SEQ this header does not use yet.
                    Case enmKouSiji.Add
                        ret = RunWrite(m_Com01, InsertSql("D22_HTU_BD", C_BD_COLS.Concat({"TRK_YMD", "CNTER", "KAISYA_CD", "HDATA_NO", "HMEI_SEQ"}).ToArray),
                                       Vals(BdValues(b, PI_MntYmd), PI_MntYmd, 0, PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, b.HMEI_SEQ),
                                       "発注データボディ", PI_HdStruct.HDATA_NO, b.HMEI_SEQ, PO_ErrMsg)
                    ' Upd uses the same column list as the insert minus the extras and raises the
                    ' line's CNTER. The line's own CNTER is not compared; the header lock above
                    ' covers the whole document.
                    Case enmKouSiji.Upd
                        ret = RunWrite(m_Com01, UpdateSql("D22_HTU_BD", C_BD_COLS, "CNTER = CNTER + 1", {"KAISYA_CD", "HDATA_NO", "HMEI_SEQ"}),
                                       Vals(BdValues(b, PI_MntYmd), keys), "発注データボディ", PI_HdStruct.HDATA_NO, b.HMEI_SEQ, PO_ErrMsg)
                    Case enmKouSiji.Del
                        ret = RunWrite(m_Com01, "DELETE FROM D22_HTU_BD WHERE KAISYA_CD = @P1 AND HDATA_NO = @P2 AND HMEI_SEQ = @P3", keys,
                                       "発注データボディ", PI_HdStruct.HDATA_NO, b.HMEI_SEQ, PO_ErrMsg)
                    ' Skip, and any value outside the enum, writes nothing for the line.
                    Case Else
                        ret = 0
                End Select
                If ret <> 0 Then
                    UpdateOneDenpyo = ret
                    Exit Try
                End If
            Next

            ' blnTran is cleared after Commit so Finally does not roll back a finished
            ' transaction. It is still True in Finally only after an early exit or an exception.
            If PI_CanCommit Then
                m_Com01.Commit()
                blnTran = False
            End If
            UpdateOneDenpyo = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & C_CLASS_NAME & vbCrLf & "UpdateOneDenpyo"
        Finally
            If blnTran Then m_Com01.RollBack()
        End Try
    End Function

    ''' <summary>
    ''' 発注伝票を１件追加する: 受発注入力可能年月日を確かめ、データNoを受発注で共通の採番で取り (発注Noは採番方法が
    ''' 入力でなければ採番の値)、ヘッダと明細 (追加指示の行、明細SEQ は 0 なら振る) を書く。
    ''' </summary>
    ''' <param name="PO_SaiWrnMsg">採番範囲の上限が近いときの警告</param>
    ''' <returns>0:正常, -255:エラー</returns>
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypHtuHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer
        InsertOneDenpyo = -255
        Dim blnTran As Boolean = False
        Dim ret As Integer
        Dim hou As FKDef.genmSaibanHou
        Dim dataNo As Integer, denNo As Integer, minNo As Integer, maxNo As Integer
        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""
            ' As in the update, the date is checked before a transaction opens and before a number
            ' is drawn.
            If CheckInpYmd(PI_HdStruct.DEN_YMD, PO_ErrMsg) <> 0 Then Exit Try
            ' A blank KAISYA_CD is filled with gstrKaiCd, and ByRef makes the caller see the
            ' change.
            If Trim(PI_HdStruct.KAISYA_CD) = "" Then PI_HdStruct.KAISYA_CD = gstrKaiCd

            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If

            '採番（受発注共通、発注）
            ret = FK01_GetSaiban_JyuHtu(True, "0", True, True, PI_HdStruct.DEN_YMD, hou, dataNo, denNo, PO_ErrMsg, minNo, maxNo)
            If ret <> 0 Then Exit Try
            ' Written into the caller's structure before any row is written, so the value stays
            ' set even if a later step fails.
            PI_HdStruct.HDATA_NO = dataNo
            ' When hou is Nyuryoku the HTU_NO already in the structure is kept; otherwise the
            ' drawn number replaces it as text.
            If hou <> FKDef.genmSaibanHou.Nyuryoku Then PI_HdStruct.HTU_NO = CStr(denNo)

            ' Writes a new header with TRK_YMD set to PI_MntYmd and CNTER 0. The four extra
            ' columns follow C_HD_COLS in the same order as their values.
            ret = RunWrite(m_Com01, InsertSql("D21_HTU_HD", C_HD_COLS.Concat({"TRK_YMD", "CNTER", "KAISYA_CD", "HDATA_NO"}).ToArray),
                           Vals(HdValues(PI_HdStruct, PI_MntYmd), PI_MntYmd, 0, PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO),
                           "発注データヘッダ", PI_HdStruct.HDATA_NO, 0, PO_ErrMsg)
            If ret <> 0 Then Exit Try

            ' seq starts at the highest HMEI_SEQ across all lines, whatever their KousinSiji, so
            ' an assigned number never repeats an existing one. For example, lines holding 3, 0,
            ' 5, 0 give 5, and the two zeros become 6 and 7.
            Dim seq As Integer = 0
            For Each b As gtypHtuBd In PI_HdStruct.Bd
                seq = Math.Max(seq, b.HMEI_SEQ)
            Next
            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' The list indexer returns a copy of the structure, so after HMEI_SEQ changes the
                ' line is stored back with Bd(i) = b. Without that step the caller would not see
                ' the assigned number.
                Dim b As gtypHtuBd = PI_HdStruct.Bd(i)
                ' Only Add lines are written; lines with any other instruction are skipped.
                If b.KousinSiji <> enmKouSiji.Add Then Continue For
                If b.HMEI_SEQ = 0 Then
                    seq += 1
                    b.HMEI_SEQ = seq
                    PI_HdStruct.Bd(i) = b
                End If
                ret = RunWrite(m_Com01, InsertSql("D22_HTU_BD", C_BD_COLS.Concat({"TRK_YMD", "CNTER", "KAISYA_CD", "HDATA_NO", "HMEI_SEQ"}).ToArray),
                               Vals(BdValues(b, PI_MntYmd), PI_MntYmd, 0, PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO, b.HMEI_SEQ),
                               "発注データボディ", PI_HdStruct.HDATA_NO, b.HMEI_SEQ, PO_ErrMsg)
                If ret <> 0 Then Exit Try
            Next

            If PI_CanCommit Then
                m_Com01.Commit()
                blnTran = False
            End If

            '採番数が５万を切る時に警告メッセージを表示する
            If maxNo <> 0 AndAlso maxNo - dataNo < 50000 Then
                PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf & "伝票分類＝受発注のデータNoが、" & vbCrLf &
                               "あと " & Format(maxNo - dataNo, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf &
                               vbCrLf & "システム担当者に連絡して下さい。"
            End If
            InsertOneDenpyo = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & C_CLASS_NAME & vbCrLf & "InsertOneDenpyo"
        Finally
            If blnTran Then m_Com01.RollBack()
        End Try
    End Function

    ''' <summary>発注伝票を１件削除する (ヘッダをカウンタで排他し、明細とヘッダを消す)</summary>
    ''' <returns>0:正常, -100:他で更新済み, -150:他で削除済み, -255:エラー</returns>
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypHtuHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String) As Integer
        DeleteOneDenpyo = -255
        Dim blnTran As Boolean = False
        Dim ret As Integer
        Try
            PO_ErrMsg = ""
            If CheckInpYmd(PI_HdStruct.DEN_YMD, PO_ErrMsg) <> 0 Then Exit Try

            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If

            ' The same two keys serve LockRow and both deletes.
            Dim keys As Object() = {PI_HdStruct.KAISYA_CD, PI_HdStruct.HDATA_NO}
            ret = LockRow(m_Com01, "D21_HTU_HD", "KAISYA_CD = @P1 AND HDATA_NO = @P2", keys,
                          PI_HdStruct.CNTER, "(発注データヘッダ　データNo[" & PI_HdStruct.HDATA_NO & "])", PO_ErrMsg)
            If ret <> 0 Then
                DeleteOneDenpyo = ret
                Exit Try
            End If
            Dim cnt As Integer
            ' All lines of the header are removed with one statement. The row count in cnt is not
            ' checked, so a header with no lines still deletes. A non-Ok result returns -255
            ' without going through RunWrite.
            If SqlRun(m_Com01, "DELETE FROM D22_HTU_BD WHERE KAISYA_CD = @P1 AND HDATA_NO = @P2", cnt, keys) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "発注データボディの削除に失敗しました。" & vbCrLf & "(発注データボディ　データNo[" & PI_HdStruct.HDATA_NO & "])"
                Exit Try
            End If
            ' The header is deleted last, after its lines, in the same transaction. A non-zero
            ' code from RunWrite is returned as it is.
            ret = RunWrite(m_Com01, "DELETE FROM D21_HTU_HD WHERE KAISYA_CD = @P1 AND HDATA_NO = @P2", keys, "発注データヘッダ", PI_HdStruct.HDATA_NO, 0, PO_ErrMsg)
            If ret <> 0 Then
                DeleteOneDenpyo = ret
                Exit Try
            End If

            If PI_CanCommit Then
                m_Com01.Commit()
                blnTran = False
            End If
            DeleteOneDenpyo = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & C_CLASS_NAME & vbCrLf & "DeleteOneDenpyo"
        Finally
            If blnTran Then m_Com01.RollBack()
        End Try
    End Function

    ' 伝票日付が受発注入力可能年月日の範囲にあるか (0:ある)
    Private Shared Function CheckInpYmd(ByVal PI_DenYmd As String, ByRef PO_ErrMsg As String) As Integer
        ' The limits are compared as strings, so the date and the limits must share one
        ' fixed-width digit form for the order to hold. A blank limit is not checked, and either
        ' failing check returns -1 with a message naming that limit.
        If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" AndAlso gunyINP_MIN_YMD_JYUHTU > PI_DenYmd Then
            PO_ErrMsg = "伝票日付には、受発注入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
            Return -1
        End If
        If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" AndAlso PI_DenYmd > gunyINP_MAX_YMD_JYUHTU Then
            PO_ErrMsg = "伝票日付には、受発注入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
            Return -1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Values follow C_HD_COLS order: HTU_NO and JYU_NO go through NoVal, other text through NzStr,
    ''' and enums become Integer. The last three fill MNT_YMD and CHG_YMD with PI_MntYmd and INPMAN
    ''' with gstrInpMan, so the structure's own values for those fields are never written.
    ''' </summary>
    Private Shared Function HdValues(ByRef h As gtypHtuHd, ByVal PI_MntYmd As String) As Object()
        Return {NoVal(h.HTU_NO), CInt(h.APPROVAL_FL), NzStr(h.APPROVER_CD), NzStr(h.APPROVAL_YMD), NzStr(h.DEN_YMD), NzStr(h.NOUKI_YMD),
                CInt(h.HTU_STATE), h.JDATA_NO, NoVal(h.JYU_NO), h.PDATA_NO, h.PDEN_NO,
                NzStr(h.SIRSK_CD), NzStr(h.SIRSK_NM1), NzStr(h.SIRSK_NM2), NzStr(h.GOTANTOU), NzStr(h.TIKU_CD), CInt(h.GENKAKE_FL), CInt(h.TAX_PROC_FL),
                NzStr(h.TAN_CD), NzStr(h.BUKA_CD), NzStr(h.JIGYOU_CD), NzStr(h.PROJ_CD), NzStr(h.KENMEI), NzStr(h.CHOKUSO_NM1), NzStr(h.CHOKUSO_NM2),
                NzStr(h.POST_NO), NzStr(h.ADR1), NzStr(h.ADR2), NzStr(h.ADR3), NzStr(h.ADR4), NzStr(h.TELNO), NzStr(h.FAXNO),
                NzStr(h.TEKI_CD), NzStr(h.TEKI_NM1), NzStr(h.TEKI_NM2), NzStr(h.TUKA_CD), h.RATE, NzStr(h.SHIP_VIA), NzStr(h.MEMO),
                PI_MntYmd, PI_MntYmd, gstrInpMan}
    End Function

    ''' <summary>
    ''' Same rules for a line in C_BD_COLS order, with JYU_NO through NoVal. Joined fields such as
    ''' DENKU_RM or Hin_TUKA_CD are not part of the values.
    ''' </summary>
    Private Shared Function BdValues(ByRef b As gtypHtuBd, ByVal PI_MntYmd As String) As Object()
        Return {b.LINE_NO, NzStr(b.DENKU_CD), CInt(b.NYUUKA_FL), NzStr(b.SOUKO_CD), NzStr(b.HIN_CD), NzStr(b.HIN_NM1), NzStr(b.KIKAKU),
                NzStr(b.HIN_SYU_CD), NzStr(b.KAZEI_CD), b.ZEIRIT, CInt(b.TANKA_FL), b.IRI_SUR, b.CASE_SUR, b.TANI_JUR, b.SUR, NzStr(b.TANI_NM),
                b.JUR, b.TANKA, b.KIN, b.ZEIOFF, b.ZEI, b.IKKATUZEI, NzStr(b.NOUKI_YMD), b.GAI_TANKA, b.GAI_KIN, NzStr(b.BIKOU),
                b.JDATA_NO, NoVal(b.JYU_NO), b.JMEI_SEQ, b.PDATA_NO, b.PMEI_SEQ,
                b.NYUUKA_SUR, b.NYUUKA_JUR, b.CHECK_MK, PI_MntYmd, PI_MntYmd, gstrInpMan}
    End Function

#End Region

End Class
