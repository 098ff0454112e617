Imports System.Text

''' <summary>
''' 仕入データ D31_SIR_HD (ヘッダ) / D32_SIR_BD (明細) の読込と更新。通常伝票の更新では倉庫品目入出庫累計
''' (R31_SOUKO_HIN) と元の発注明細の入荷数を作り直し、都度締の支払予定 (R23_KESAI_YOTEI) を作り直す。
''' 伝票番号 999999999 の伝票は支払締の一括税伝票で、*_IkkatuZei の関数で扱う。
''' 戻値 0:正常  15:該当なし  -100:他で更新済み  -150:他で削除済み  -255:エラー (処理中を含む)。
''' </summary>
Public Class CLS_D31_Sir
    ''' <summary>
    ''' Appended to exception messages in ReadList, WriteOne and InsertKesaiYoteiDataToDB so the
    ''' error text shows which class failed.
    ''' </summary>
    Private Const C_CLASS_NAME As String = "CLS_D31_Sir"
    Private Const C_IKKATUZEI_DEN_NO As Integer = 999999999
    ''' <summary>倉庫品目入出庫累計の伝票分類 (伝区の頭 1 = 仕入)</summary>
    Private Const C_DEN_BNR As String = "1"

    ''' <summary>
    ''' Every query, write and transaction in this class goes through this object. The constructor
    ''' refuses Nothing, so the other methods use it without checking.
    ''' </summary>
    Private m_Com01 As Com01

    ''' <summary>
    ''' GetDenpyoLst reads its filters from here. GetOneDenpyo re-initialises it and sets both data
    ''' No bounds, so any conditions a caller set beforehand are gone after that call.
    ''' </summary>
    Public m_Joken As gtypSearch

    ''' <summary>更新指示</summary>
    Public Enum enmKouSiji As Integer
        ''' <summary>
        ''' Per-line instruction that WriteOne reads only when the slip itself is being updated.
        ''' When a slip is added every line is inserted whatever this says, and Skip (0, the
        ''' Initialize default) leaves the stored line untouched.
        ''' </summary>
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum

    ''' <summary>自動作成する支払予定データの種別</summary>
    Public Enum enmAutoMakeKesaiYotei As Integer
        None = 0        '自動作成する支払予定データなし
        DeleteOnly = 1  '既存のデータの削除のみ
        ReMake = 2      '削除と新規作成
        ''' <summary>
        ''' NotMake has the same value as None. WriteOne's "&lt;&gt; NotMake" test therefore treats
        ''' both alike: no schedule rows are deleted or made unless the slip is deleted.
        ''' </summary>
        NotMake = None
    End Enum

    ''' <summary>検索条件 (OrderBy は SH. で始まる並び順の列)</summary>
    Public Structure gtypSearch
        ''' <summary>
        ''' Range bounds are inclusive. A bound of 0 (or an empty string for the text fields) adds
        ''' no condition, so 0 cannot itself be searched for.
        ''' </summary>
        Public DataNo_Fr As Integer
        Public DataNo_To As Integer
        ''' <summary>
        ''' Trimmed before being handed to the query as a parameter value.
        ''' </summary>
        Public DenNo_Fr As String
        Public DenNo_To As String
        Public HDataNo As Integer
        Public JDataNo As Integer
        Public SirskCd As String
        Public SihskCd As String
        ''' <summary>
        ''' Compared directly against SH.DEN_YMD, so the value must be in the same form the column
        ''' stores.
        ''' </summary>
        Public DenYmd_Fr As String
        Public DenYmd_To As String
        ''' <summary>
        ''' Placed into the SQL text as written, not as a parameter, after "ORDER BY". An empty
        ''' value sorts by SH.DATA_NO.
        ''' </summary>
        Public OrderBy As String

        ''' <summary>
        ''' A structure declared without New has Nothing strings. After this call every filter is
        ''' inactive, and the comparisons with "" in GetDenpyoLst skip them.
        ''' </summary>
        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            DenNo_Fr = ""
            DenNo_To = ""
            HDataNo = 0
            JDataNo = 0
            SirskCd = ""
            SihskCd = ""
            DenYmd_Fr = ""
            DenYmd_To = ""
            OrderBy = ""
        End Sub
    End Structure

    ''' <summary>一括税伝票の検索条件 (支払先・締日・現掛、伝区は指定時のみ)</summary>
    Public Structure gtypSearchIkkatuzeiCond
        Public SihskCd As String
        ''' <summary>
        ''' Passed through NzStr and Com06_DDto99 before the comparison, so callers may give the
        ''' close date in day form.
        ''' </summary>
        Public SimeYmd As String
        ''' <summary>
        ''' None leaves the cash/credit flag out of the filter. Any other value is compared as its
        ''' integer.
        ''' </summary>
        Public GenkakeFl As FKDef.genmGenKakeFl
        ''' <summary>
        ''' When non-empty, only headers having at least one line with this code match, through an
        ''' EXISTS subquery on D32_SIR_BD.
        ''' </summary>
        Public DenkuCd As String

        Public Sub Initialize()
            SihskCd = ""
            SimeYmd = ""
            GenkakeFl = FKDef.genmGenKakeFl.None
            DenkuCd = ""
        End Sub
    End Structure

    ''' <summary>仕入ボディ</summary>
    Public Structure gtypSirBd
        ''' <summary>
        ''' HdValues leaves lines with this set out of the header total and line count, just as it
        ''' does lines whose KousinSiji is Del. WriteOne still writes or keeps the line according to
        ''' KousinSiji alone.
        ''' </summary>
        Public DelChk As Boolean
        Public MEI_SEQ As Integer
        Public LINE_NO As Integer
        Public DENKU_CD As String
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
        ''' <summary>
        ''' HdValues adds this to ZEIOFF when it builds the header TOTAL_KIN.
        ''' </summary>
        Public IKKATUZEI As Decimal
        Public KAIK_IKKATUZEI As Decimal        '１括税額（買掛分）
        Public MIHA_IKKATUZEI As Decimal        '１括税額（未払分）
        Public GAI_TANKA As Decimal
        Public GAI_KIN As Decimal
        Public BIKOU As String
        ''' <summary>
        ''' Link to an order line. Rows with HDATA_NO other than 0 are collected by ReadHtuLines.
        ''' Update_D22_NYUUKA then recounts that order line's received quantity from every purchase
        ''' line that carries the same pair.
        ''' </summary>
        Public HDATA_NO As Integer
        Public HTU_NO As String
        Public HMEI_SEQ As Integer
        Public HLINE_NO As Integer
        Public JDATA_NO As Integer
        Public JYU_NO As String
        Public JMEI_SEQ As Integer
        Public UDATA_NO As Integer
        Public UMEI_SEQ As Integer
        Public CHECK_MK As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' WriteOne does not check line counters. The update statement increments the stored value,
        ''' and inserts start it at 0.
        ''' </summary>
        Public CNTER As Integer
        Public KousinSiji As enmKouSiji
        ''' <summary>
        ''' This field and the ones after it are filled from master joins in ReadBd. They are not in
        ''' C_BD_COLS, so changes to them are never written back.
        ''' </summary>
        Public DENKU_RM As String
        Public SOUKO_RM As String
        Public Sou_JIGYOU_CD As String
        Public HIN_SYU_RM As String
        Public HIN_SYU_BNR As FKDef.genmHinSyuBnr
        Public KAZEI_RM As String
        '商品マスタの値
        Public Hin_TUKA_CD As String
        Public Hin_JIGYOU_CD As String
        Public Hin_KAZEI_SIRCD As String
        Public Hin_TANI_JUR As Decimal
        Public Hin_HIRI_SUR As Decimal
        Public Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi

        ''' <summary>
        ''' CNTER -1 marks a line not read from the database. KousinSiji Skip means WriteOne leaves
        ''' it alone during an update.
        ''' </summary>
        Public Sub Initialize()
            DelChk = False : MEI_SEQ = 0 : LINE_NO = 0 : DENKU_CD = "" : SOUKO_CD = "" : HIN_CD = "" : HIN_NM1 = "" : KIKAKU = ""
            HIN_SYU_CD = "" : KAZEI_CD = "" : ZEIRIT = 0 : TANKA_FL = FKDef.genmTankaFl.parSur
            IRI_SUR = 0 : CASE_SUR = 0 : TANI_JUR = 0 : SUR = 0 : TANI_NM = "" : JUR = 0 : TANKA = 0 : KIN = 0
            ZEIOFF = 0 : ZEI = 0 : IKKATUZEI = 0 : KAIK_IKKATUZEI = 0 : MIHA_IKKATUZEI = 0 : GAI_TANKA = 0 : GAI_KIN = 0 : BIKOU = ""
            HDATA_NO = 0 : HTU_NO = "" : HMEI_SEQ = 0 : HLINE_NO = 0 : JDATA_NO = 0 : JYU_NO = "" : JMEI_SEQ = 0 : UDATA_NO = 0 : UMEI_SEQ = 0
            CHECK_MK = 0 : TRK_YMD = "" : MNT_YMD = "" : CHG_YMD = "" : INPMAN = "" : CNTER = -1 : KousinSiji = enmKouSiji.Skip
            DENKU_RM = "" : SOUKO_RM = "" : Sou_JIGYOU_CD = "" : HIN_SYU_RM = "" : HIN_SYU_BNR = 0 : KAZEI_RM = ""
            Hin_TUKA_CD = "" : Hin_JIGYOU_CD = "" : Hin_KAZEI_SIRCD = "" : Hin_TANI_JUR = 0 : Hin_HIRI_SUR = 0
            Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
        End Sub
    End Structure

    ''' <summary>仕入ヘッダ</summary>
    Public Structure gtypSirHd
        Public KAISYA_CD As String
        Public DATA_NO As Integer
        Public DEN_NO As Integer
        Public SETL_YMD As String
        Public MON_SIMYMD As String
        Public APPROVAL_FL As FKDef.genmApprovalFl
        Public APPROVER_CD As String
        Public APPROVAL_YMD As String
        Public DEN_YMD As String
        Public TIKU_CD As String
        ''' <summary>
        ''' Payee code. It selects the master row that Lock_M42_SIRSK locks, the PK join in
        ''' ReadList, and the key for the payment schedule.
        ''' </summary>
        Public SIHSK_CD As String
        Public SIRSK_CD As String
        Public SIRSK_NM1 As String
        Public SIRSK_NM2 As String
        Public GOTANTOU As String
        Public GENKAKE_FL As FKDef.genmGenKakeFl
        Public TAX_PROC_FL As FKDef.genmTaxProcFl
        Public HDATA_NO As Integer
        Public HTU_NO As String
        Public JDATA_NO As Integer
        Public JYU_NO As String
        Public TAN_CD As String
        Public BUKA_CD As String
        Public JIGYOU_CD As String
        Public PROJ_CD As String
        Public KENMEI As String
        Public SIME_YMD As String
        Public KEIJO_FL As FKDef.genmKeijoFl
        Public TEKI_CD As String
        Public TEKI_NM1 As String
        Public TEKI_NM2 As String
        Public TUKA_CD As String
        Public RATE As Decimal
        Public SHIP_VIA As String
        Public MEMO As String
        Public CHECK_FL As Integer
        Public DEN_FL As Integer
        Public SIH_FL As Integer
        Public TENSO_FL As FKDef.genmTensoFl
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' Read counter for the header. On update and delete LockRow compares it with the stored
        ''' value, and a mismatch comes back as the method's result. Initialize sets -1.
        ''' </summary>
        Public CNTER As Integer
        ''' <summary>
        ''' Comes from the PK join on SIHSK_CD, or -1 if that master row is missing. WriteOne hands
        ''' it to Lock_M42_SIRSK except when adding.
        ''' </summary>
        Public CNTER_Sir As Integer             '支払先(仕入先マスタ)のカウンタ
        ''' <summary>
        ''' KNG_HSU_FL and TAX_HSU_FL come from the SK join on SIRSK_CD, not from the payee, and
        ''' default to 0 when that row is missing.
        ''' </summary>
        Public KNG_HSU_FL As Integer
        Public TAX_HSU_FL As Integer
        Public SIME_TYPE As FKDef.genmSimeType  '支払先の締日区分
        Public KAISYU_CD_TUDO As String         '支払先の都度締の回収・支払方法
        ''' <summary>
        ''' Read back from the header, but on every write HdValues recounts it from Bd, so a value
        ''' set here is never stored.
        ''' </summary>
        Public LINE_CNT As Integer
        Public SIRSK_RM As String
        Public TIKU_NM As String
        Public TAN_RM As String
        Public JIGYOU_RM As String
        Public APPROVER_NM As String
        ''' <summary>
        ''' ReadBd orders lines by LINE_NO then MEI_SEQ. MEI_SEQ forms the line key together with
        ''' KAISYA_CD and DATA_NO.
        ''' </summary>
        Public Bd As List(Of gtypSirBd)
        ''' <summary>
        ''' WriteOne takes the operation from the public method that was called, not from this
        ''' field.
        ''' </summary>
        Public KousinSiji As enmKouSiji
        ''' <summary>
        ''' DeleteOnly and ReMake both delete this slip's schedule rows by DATA_NO. ReMake then
        ''' builds new rows from the three amounts below and KaisyuMstRec.
        ''' </summary>
        Public AutoMake_KesaiYoteiData As enmAutoMakeKesaiYotei
        Public GokeiKin_for_KesaiYoteiData As Decimal
        Public UtiKaikKin_for_KesaiYoteiData As Decimal
        Public UtiMihaKin_for_KesaiYoteiData As Decimal
        ''' <summary>
        ''' Supplies the split method, the base amount or rate, and the month and day offsets that
        ''' InsertKesaiYoteiDataToDB uses for each schedule row.
        ''' </summary>
        Public KaisyuMstRec As CLS_M23_Kaisyu.gtypKaisyu

        Public Sub Initialize()
            KAISYA_CD = "" : DATA_NO = 0 : DEN_NO = 0 : SETL_YMD = "" : MON_SIMYMD = ""
            APPROVAL_FL = FKDef.genmApprovalFl.EndApprove : APPROVER_CD = "" : APPROVAL_YMD = "" : DEN_YMD = "" : TIKU_CD = ""
            SIHSK_CD = "" : SIRSK_CD = "" : SIRSK_NM1 = "" : SIRSK_NM2 = "" : GOTANTOU = ""
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake : TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            HDATA_NO = 0 : HTU_NO = "" : JDATA_NO = 0 : JYU_NO = "" : TAN_CD = "" : BUKA_CD = "" : JIGYOU_CD = "" : PROJ_CD = "" : KENMEI = ""
            SIME_YMD = "" : KEIJO_FL = FKDef.genmKeijoFl.Mi : TEKI_CD = "" : TEKI_NM1 = "" : TEKI_NM2 = ""
            TUKA_CD = "JPY" : RATE = 1 : SHIP_VIA = "" : MEMO = "" : CHECK_FL = 0 : DEN_FL = 0 : SIH_FL = 0 : TENSO_FL = FKDef.genmTensoFl.Mi
            TRK_YMD = "" : MNT_YMD = "" : CHG_YMD = "" : INPMAN = "" : CNTER = -1 : CNTER_Sir = -1
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down : TAX_HSU_FL = FKDef.genmTaxHsuFl.Down
            SIME_TYPE = FKDef.genmSimeType.Tuki : KAISYU_CD_TUDO = "" : LINE_CNT = 0
            SIRSK_RM = "" : TIKU_NM = "" : TAN_RM = "" : JIGYOU_RM = "" : APPROVER_NM = ""
            Bd = New List(Of gtypSirBd)
            KousinSiji = enmKouSiji.Skip
            AutoMake_KesaiYoteiData = enmAutoMakeKesaiYotei.None
            GokeiKin_for_KesaiYoteiData = 0 : UtiKaikKin_for_KesaiYoteiData = 0 : UtiMihaKin_for_KesaiYoteiData = 0
            KaisyuMstRec.Initialize()
        End Sub

        ''' <summary>
        ''' The copy gets its own Bd list, so adding or removing lines in the clone leaves the
        ''' original's list as it was. If() covers a structure whose Initialize was never called and
        ''' whose Bd is still Nothing.
        ''' </summary>
        Public Function Clone() As gtypSirHd
            Dim c As gtypSirHd = Me
            c.Bd = New List(Of gtypSirBd)(If(Bd, New List(Of gtypSirBd)))
            Return c
        End Function
    End Structure

    ' 支払予定の１行
    Private Structure typKesaiYotei
        ''' <summary>
        ''' One R23_KESAI_YOTEI row built by InsertKesaiYoteiDataToDB. KESAI_YMD is already in the
        ''' stored close-date form produced by YoteiYmd.
        ''' </summary>
        Dim KESAI_YMD As String
        Dim KESAI_SYU_FL As Integer
        Dim KESAI_KIN As Decimal
        Dim UTI_KAIK_KIN As Decimal
        Dim UTI_MIHA_KIN As Decimal
    End Structure

    ' 書込む列 (構造体の値は HdValues / BdValues が同じ順に並べる)
    Private Shared ReadOnly C_HD_COLS As String() = {"DEN_NO", "SETL_YMD", "MON_SIMYMD", "APPROVAL_FL", "APPROVER_CD", "APPROVAL_YMD", "DEN_YMD",
        "TIKU_CD", "SIHSK_CD", "SIRSK_CD", "SIRSK_NM1", "SIRSK_NM2", "GOTANTOU", "GENKAKE_FL", "TAX_PROC_FL", "HDATA_NO", "HTU_NO", "JDATA_NO",
        "JYU_NO", "TAN_CD", "BUKA_CD", "JIGYOU_CD", "PROJ_CD", "KENMEI", "SIME_YMD", "KEIJO_FL", "TEKI_CD", "TEKI_NM1", "TEKI_NM2", "TUKA_CD",
        "RATE", "SHIP_VIA", "MEMO", "CHECK_FL", "DEN_FL", "SIH_FL", "TENSO_FL", "TOTAL_KIN", "LINE_CNT", "MNT_YMD", "CHG_YMD", "INPMAN"}
    ''' <summary>
    ''' C_HD_COLS and this list leave out TRK_YMD, CNTER and the key columns. WriteOne appends those
    ''' only for inserts, while updates set CNTER by expression and use the keys in the WHERE part.
    ''' Adding a column here requires adding its value at the same position in HdValues or BdValues.
    ''' </summary>
    Private Shared ReadOnly C_BD_COLS As String() = {"LINE_NO", "DENKU_CD", "SOUKO_CD", "HIN_CD", "HIN_NM1", "KIKAKU", "HIN_SYU_CD", "KAZEI_CD",
        "ZEIRIT", "TANKA_FL", "IRI_SUR", "CASE_SUR", "TANI_JUR", "SUR", "TANI_NM", "JUR", "TANKA", "KIN", "ZEIOFF", "ZEI", "IKKATUZEI",
        "KAIK_IKKATUZEI", "MIHA_IKKATUZEI", "GAI_TANKA", "GAI_KIN", "BIKOU", "HDATA_NO", "HTU_NO", "HMEI_SEQ", "HLINE_NO", "JDATA_NO", "JYU_NO",
        "JMEI_SEQ", "UDATA_NO", "UMEI_SEQ", "CHECK_MK", "MNT_YMD", "CHG_YMD", "INPMAN"}

    ''' <summary>
    ''' The reference is only stored. The instance then shares the caller's connection and any
    ''' transaction opened on it.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        ' Starts with no filters, so GetDenpyoLst called straight after construction reads every
        ' header for gstrKaiCd.
        m_Joken.Initialize()
    End Sub

#Region "読込"
    ''' <summary>仕入データ(１伝票分)を読み込む</summary>
    ''' <returns>0:正常, 15:該当なし, -255:エラー</returns>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypSirHd, ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        ' Filled by GetDenpyoLst, which clears it first.
        Dim lst As New List(Of gtypSirHd)
        m_Joken.Initialize()
        m_Joken.DataNo_Fr = PI_DataNo
        m_Joken.DataNo_To = PI_DataNo
        ' With both bounds equal to PI_DataNo the query matches at most the one header of that
        ' data No in the company.
        GetOneDenpyo = GetDenpyoLst(lst, PO_ErrMsg, PI_GetHdOnly)
        ' On 15 or -255 PO_Struct keeps whatever the caller passed in. On success the first row of
        ' the list is taken.
        If GetOneDenpyo = 0 Then PO_Struct = lst(0)
    End Function

    ''' <summary>仕入データ(複数)を m_Joken の条件で読み込む</summary>
    ''' <returns>0:正常, 15:該当なし, -255:エラー</returns>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypSirHd), ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        ' gstrKaiCd is the first value, bound to @P1 in ReadList's base query. Each Prm call
        ' receives the same list, so every condition's value follows in order.
        Dim vals As New List(Of Object) From {gstrKaiCd}
        Dim where As New StringBuilder
        With m_Joken
            If .DataNo_Fr <> 0 Then where.Append(Prm(vals, " AND SH.DATA_NO >= ", .DataNo_Fr))
            If .DataNo_To <> 0 Then where.Append(Prm(vals, " AND SH.DATA_NO <= ", .DataNo_To))
            ' DenNo bounds are trimmed strings compared against the DEN_NO column.
            If .DenNo_Fr <> "" Then where.Append(Prm(vals, " AND SH.DEN_NO >= ", .DenNo_Fr.Trim))
            If .DenNo_To <> "" Then where.Append(Prm(vals, " AND SH.DEN_NO <= ", .DenNo_To.Trim))
            If .HDataNo <> 0 Then where.Append(Prm(vals, " AND SH.HDATA_NO = ", .HDataNo))
            If .JDataNo <> 0 Then where.Append(Prm(vals, " AND SH.JDATA_NO = ", .JDataNo))
            If .SirskCd <> "" Then where.Append(Prm(vals, " AND SH.SIRSK_CD = ", .SirskCd))
            If .SihskCd <> "" Then where.Append(Prm(vals, " AND SH.SIHSK_CD = ", .SihskCd))
            If .DenYmd_Fr <> "" Then where.Append(Prm(vals, " AND SH.DEN_YMD >= ", .DenYmd_Fr))
            If .DenYmd_To <> "" Then where.Append(Prm(vals, " AND SH.DEN_YMD <= ", .DenYmd_To))
            ' ORDER BY has to come last because ReadList appends PI_Where directly after "WHERE
            ' SH.KAISYA_CD = @P1".
            where.Append(" ORDER BY " & If(.OrderBy = "", "SH.DATA_NO", .OrderBy))
        End With
        Return ReadList(where.ToString, vals, PO_DataList, PO_ErrMsg, PI_GetHdOnly)
    End Function

    ''' <summary>支払締の一括税伝票(伝票番号 999999999)を支払先・締日・現掛(・伝区)で読み込む</summary>
    ''' <returns>0:正常, 15:該当なし, -255:エラー</returns>
    Public Function GetDenpyoLst_IkkatuZei(ByVal PI_Cond As gtypSearchIkkatuzeiCond, ByRef PO_DataList As List(Of gtypSirHd),
                                           ByRef PO_ErrMsg As String) As Integer
        ' Same parameter scheme as GetDenpyoLst: gstrKaiCd is @P1, and every later condition adds
        ' its value to this list.
        Dim vals As New List(Of Object) From {gstrKaiCd}
        Dim where As New StringBuilder
        ' Restricts the read to the bulk-tax slip number, so normal slips of the same payee and
        ' close date are never returned.
        where.Append(Prm(vals, " AND SH.DEN_NO = ", C_IKKATUZEI_DEN_NO))
        where.Append(Prm(vals, " AND SH.SIHSK_CD = ", NzStr(PI_Cond.SihskCd)))
        ' The close date is converted with Com06_DDto99 before the comparison, the same conversion
        ' applied when schedule rows are keyed by SIME_YMD.
        where.Append(Prm(vals, " AND SH.SIME_YMD = ", Com06_DDto99(NzStr(PI_Cond.SimeYmd))))
        If PI_Cond.GenkakeFl <> FKDef.genmGenKakeFl.None Then where.Append(Prm(vals, " AND SH.GENKAKE_FL = ", CInt(PI_Cond.GenkakeFl)))
        If NzStr(PI_Cond.DenkuCd) <> "" Then
            ' The closing parenthesis is added after Prm because the parameter has to sit inside
            ' the EXISTS subquery.
            where.Append(Prm(vals, " AND EXISTS (SELECT 1 FROM D32_SIR_BD AS SB WHERE SB.KAISYA_CD = SH.KAISYA_CD AND SB.DATA_NO = SH.DATA_NO AND SB.DENKU_CD = ", PI_Cond.DenkuCd) & ")")
        End If
        where.Append(" ORDER BY SH.DATA_NO")
        ' Lines are always read for bulk-tax slips (PI_GetHdOnly False).
        Return ReadList(where.ToString, vals, PO_DataList, PO_ErrMsg, False)
    End Function

    ' ヘッダを条件 (AND ... ORDER BY ...) で読み、明細を付ける
    Private Function ReadList(ByVal PI_Where As String, ByVal PI_Vals As List(Of Object), ByRef PO_DataList As List(Of gtypSirHd),
                              ByRef PO_ErrMsg As String, ByVal PI_GetHdOnly As Boolean) As Integer
        Dim ds As DataSet = Nothing
        ' Every Exit Try that does not set the result therefore returns -255.
        ReadList = -255
        Try
            PO_ErrMsg = ""
            ' The list is ByRef but must already exist. This method does not create it.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "仕入データを設定するリストがNothingです"
                Exit Try
            End If
            ' Cleared so a reused list holds only this read. If a line read fails partway through,
            ' the headers already added stay in the list while -255 is returned.
            PO_DataList.Clear()

            ' SK is the supplier row (rounding flags) and PK is the payee row (counter, closing
            ' type, per-slip payment method). The ISNULL defaults mean a missing master row gives
            ' CNTER_Sir -1, SIME_TYPE 0 and empty names rather than NULLs.
            Dim sql As String = "SELECT SH.*, ISNULL(SK.SIRSK_RM, '') AS SIRSK_RM, ISNULL(SK.KNG_HSU_FL, 0) AS KNG_HSU_FL, ISNULL(SK.TAX_HSU_FL, 0) AS TAX_HSU_FL, " &
                                "ISNULL(PK.CNTER, -1) AS CNTER_Sir, ISNULL(PK.SIME_TYPE, 0) AS SIME_TYPE, ISNULL(PK.KAISYU_CD_TUDO, '') AS KAISYU_CD_TUDO, " &
                                "ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ISNULL(TN.TAN_RM, '') AS TAN_RM, ISNULL(TN2.TAN_NM, '') AS APPROVER_NM, ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM " &
                                "FROM D31_SIR_HD AS SH " &
                                "LEFT JOIN M42_SIRSK AS SK ON SK.KAISYA_CD = SH.KAISYA_CD AND SK.SIRSK_CD = SH.SIRSK_CD " &
                                "LEFT JOIN M42_SIRSK AS PK ON PK.KAISYA_CD = SH.KAISYA_CD AND PK.SIRSK_CD = SH.SIHSK_CD " &
                                "LEFT JOIN M27_TIKU AS TI ON TI.KAISYA_CD = SH.KAISYA_CD AND TI.TIKU_CD = SH.TIKU_CD " &
                                "LEFT JOIN M29_TANTO AS TN ON TN.KAISYA_CD = SH.KAISYA_CD AND TN.TAN_CD = SH.TAN_CD " &
                                "LEFT JOIN M29_TANTO AS TN2 ON TN2.KAISYA_CD = SH.KAISYA_CD AND TN2.TAN_CD = SH.APPROVER_CD " &
                                "LEFT JOIN M20_JIGYOUSYO AS JG ON JG.KAISYA_CD = SH.KAISYA_CD AND JG.JIGYOU_CD = SH.JIGYOU_CD " &
                                "WHERE SH.KAISYA_CD = @P1" & PI_Where
            ' Inv is mapped to 15 (no data). Any other non-Ok result is an error.
            Select Case SqlRead(m_Com01, sql, ds, PI_Vals.ToArray)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    ReadList = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "仕入データの読み込みに失敗しました。"
                    Exit Try
            End Select

            ' Each header costs one more query for its lines unless PI_GetHdOnly is set. A line
            ' failure stops the loop with -255.
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim hd As gtypSirHd = SetToStructHd(dr)
                If Not PI_GetHdOnly Then
                    If ReadBd(hd, PO_ErrMsg) <> 0 Then Exit Try
                End If
                PO_DataList.Add(hd)
            Next
            ReadList = 0

        Catch ex As Exception
            ' The text names GetDenpyoLst even when the failing call came through
            ' GetDenpyoLst_IkkatuZei or GetOneDenpyo.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & C_CLASS_NAME & vbCrLf & "GetDenpyoLst"
        Finally
            ' Runs on every exit path, including Exit Try and exceptions.
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Initialize runs first so Bd starts as an empty list and unmapped fields keep their defaults.
    ''' Code columns are trimmed, while name, memo and subject text is kept as stored.
    ''' </summary>
    Private Shared Function SetToStructHd(ByVal dr As DataRow) As gtypSirHd
        Dim h As New gtypSirHd
        h.Initialize()
        h.KAISYA_CD = DrStr(dr, "KAISYA_CD").Trim
        h.DATA_NO = DrInt(dr, "DATA_NO")
        h.DEN_NO = DrInt(dr, "DEN_NO")
        h.SETL_YMD = DrStr(dr, "SETL_YMD").Trim
        h.MON_SIMYMD = DrStr(dr, "MON_SIMYMD").Trim
        h.APPROVAL_FL = CType(DrInt(dr, "APPROVAL_FL"), FKDef.genmApprovalFl)
        h.APPROVER_CD = DrStr(dr, "APPROVER_CD").Trim
        h.APPROVAL_YMD = DrStr(dr, "APPROVAL_YMD").Trim
        h.DEN_YMD = DrStr(dr, "DEN_YMD").Trim
        h.TIKU_CD = DrStr(dr, "TIKU_CD").Trim
        h.SIHSK_CD = DrStr(dr, "SIHSK_CD").Trim
        h.SIRSK_CD = DrStr(dr, "SIRSK_CD").Trim
        h.SIRSK_NM1 = DrStr(dr, "SIRSK_NM1")
        h.SIRSK_NM2 = DrStr(dr, "SIRSK_NM2")
        h.GOTANTOU = DrStr(dr, "GOTANTOU")
        h.GENKAKE_FL = CType(DrInt(dr, "GENKAKE_FL"), FKDef.genmGenKakeFl)
        h.TAX_PROC_FL = CType(DrInt(dr, "TAX_PROC_FL"), FKDef.genmTaxProcFl)
        h.HDATA_NO = DrInt(dr, "HDATA_NO")
        h.HTU_NO = DrStr(dr, "HTU_NO").Trim
        h.JDATA_NO = DrInt(dr, "JDATA_NO")
        h.JYU_NO = DrStr(dr, "JYU_NO").Trim
        h.TAN_CD = DrStr(dr, "TAN_CD").Trim
        h.BUKA_CD = DrStr(dr, "BUKA_CD").Trim
        h.JIGYOU_CD = DrStr(dr, "JIGYOU_CD").Trim
        h.PROJ_CD = DrStr(dr, "PROJ_CD").Trim
        h.KENMEI = DrStr(dr, "KENMEI")
        h.SIME_YMD = DrStr(dr, "SIME_YMD").Trim
        h.KEIJO_FL = CType(DrInt(dr, "KEIJO_FL"), FKDef.genmKeijoFl)
        h.TEKI_CD = DrStr(dr, "TEKI_CD").Trim
        h.TEKI_NM1 = DrStr(dr, "TEKI_NM1")
        h.TEKI_NM2 = DrStr(dr, "TEKI_NM2")
        h.TUKA_CD = DrStr(dr, "TUKA_CD").Trim
        h.RATE = DrDec(dr, "RATE")
        h.SHIP_VIA = DrStr(dr, "SHIP_VIA")
        h.MEMO = DrStr(dr, "MEMO")
        h.CHECK_FL = DrInt(dr, "CHECK_FL")
        h.DEN_FL = DrInt(dr, "DEN_FL")
        h.SIH_FL = DrInt(dr, "SIH_FL")
        h.TENSO_FL = CType(DrInt(dr, "TENSO_FL"), FKDef.genmTensoFl)
        ' The three date stamps go through DrYmd instead of DrStr, unlike the other date columns
        ' of this header.
        h.TRK_YMD = DrYmd(dr, "TRK_YMD")
        h.MNT_YMD = DrYmd(dr, "MNT_YMD")
        h.CHG_YMD = DrYmd(dr, "CHG_YMD")
        h.INPMAN = DrStr(dr, "INPMAN").Trim
        ' The counter LockRow later compares against when this header is updated or deleted.
        h.CNTER = DrInt(dr, "CNTER")
        h.CNTER_Sir = DrInt(dr, "CNTER_Sir")
        h.KNG_HSU_FL = DrInt(dr, "KNG_HSU_FL")
        h.TAX_HSU_FL = DrInt(dr, "TAX_HSU_FL")
        h.SIME_TYPE = CType(DrInt(dr, "SIME_TYPE"), FKDef.genmSimeType)
        h.KAISYU_CD_TUDO = DrStr(dr, "KAISYU_CD_TUDO").Trim
        h.LINE_CNT = DrInt(dr, "LINE_CNT")
        h.SIRSK_RM = DrStr(dr, "SIRSK_RM").Trim
        h.TIKU_NM = DrStr(dr, "TIKU_NM").Trim
        h.TAN_RM = DrStr(dr, "TAN_RM").Trim
        h.JIGYOU_RM = DrStr(dr, "JIGYOU_RM").Trim
        h.APPROVER_NM = DrStr(dr, "APPROVER_NM").Trim
        Return h
    End Function

    ' 明細を読む (伝区・倉庫・品種・課税の名称、商品マスタの値)
    Private Function ReadBd(ByRef PIO_Hd As gtypSirHd, ByRef PO_ErrMsg As String) As Integer
        ' There is no Catch in this method. An exception passes to ReadList's handler after
        ' Finally disposes the DataSet.
        Dim ds As DataSet = Nothing
        Try
            Select Case SqlRead(m_Com01, "SELECT SB.*, ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, " &
                                "ISNULL(SK.JIGYOU_CD, '') AS Sou_JIGYOU_CD, ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ISNULL(HS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR, " &
                                "ISNULL(KH.KAZEI_RM, '') AS KAZEI_RM, ISNULL(HN.TUKA_CD, '') AS Hin_TUKA_CD, ISNULL(HN.JIGYOU_CD, '') AS Hin_JIGYOU_CD, " &
                                "ISNULL(HN.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ISNULL(HN.TANI_JUR, 0) AS Hin_TANI_JUR, ISNULL(HN.HIRI_SUR, 0) AS Hin_HIRI_SUR, " &
                                "ISNULL(HN.ZAIKO_YOUHI, 0) AS Hin_ZAIKO_YOUHI " &
                                "FROM D32_SIR_BD AS SB " &
                                "LEFT JOIN C06_DENKU AS DK ON DK.KAISYA_CD = SB.KAISYA_CD AND DK.DENKU_CD = SB.DENKU_CD " &
                                "LEFT JOIN M50_SOUKO AS SK ON SK.KAISYA_CD = SB.KAISYA_CD AND SK.SOUKO_CD = SB.SOUKO_CD " &
                                "LEFT JOIN M62_HIN_SYU AS HS ON HS.KAISYA_CD = SB.KAISYA_CD AND HS.HIN_SYU_CD = SB.HIN_SYU_CD " &
                                "LEFT JOIN M01_KAZEI_HD AS KH ON KH.KAZEI = SB.KAZEI_CD " &
                                "LEFT JOIN M52_HIN AS HN ON HN.KAISYA_CD = SB.KAISYA_CD AND HN.HIN_CD = SB.HIN_CD " &
                                "WHERE SB.KAISYA_CD = @P1 AND SB.DATA_NO = @P2 ORDER BY SB.LINE_NO, SB.MEI_SEQ", ds, PIO_Hd.KAISYA_CD, PIO_Hd.DATA_NO)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    ' A header with no lines is accepted: Bd stays empty and the result is 0.
                    Return 0
                Case Else
                    PO_ErrMsg = "仕入データ明細の読み込みに失敗しました。(データNo[" & PIO_Hd.DATA_NO & "])"
                    Return -255
            End Select
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim b As New gtypSirBd
                b.Initialize()
                b.MEI_SEQ = DrInt(dr, "MEI_SEQ")
                b.LINE_NO = DrInt(dr, "LINE_NO")
                b.DENKU_CD = DrStr(dr, "DENKU_CD").Trim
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
                b.KAIK_IKKATUZEI = DrDec(dr, "KAIK_IKKATUZEI")
                b.MIHA_IKKATUZEI = DrDec(dr, "MIHA_IKKATUZEI")
                b.GAI_TANKA = DrDec(dr, "GAI_TANKA")
                b.GAI_KIN = DrDec(dr, "GAI_KIN")
                b.BIKOU = DrStr(dr, "BIKOU")
                b.HDATA_NO = DrInt(dr, "HDATA_NO")
                b.HTU_NO = DrStr(dr, "HTU_NO").Trim
                b.HMEI_SEQ = DrInt(dr, "HMEI_SEQ")
                b.HLINE_NO = DrInt(dr, "HLINE_NO")
                b.JDATA_NO = DrInt(dr, "JDATA_NO")
                b.JYU_NO = DrStr(dr, "JYU_NO").Trim
                b.JMEI_SEQ = DrInt(dr, "JMEI_SEQ")
                b.UDATA_NO = DrInt(dr, "UDATA_NO")
                b.UMEI_SEQ = DrInt(dr, "UMEI_SEQ")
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
                b.Hin_TUKA_CD = DrStr(dr, "Hin_TUKA_CD").Trim
                b.Hin_JIGYOU_CD = DrStr(dr, "Hin_JIGYOU_CD").Trim
                b.Hin_KAZEI_SIRCD = DrStr(dr, "Hin_KAZEI_SIRCD").Trim
                b.Hin_TANI_JUR = DrDec(dr, "Hin_TANI_JUR")
                b.Hin_HIRI_SUR = DrDec(dr, "Hin_HIRI_SUR")
                b.Hin_ZAIKO_YOUHI = CType(DrInt(dr, "Hin_ZAIKO_YOUHI"), FKDef.genmZaikoYouhi)
                ' Appended to the list created by SetToStructHd's Initialize. PIO_Hd is ByRef, so
                ' the caller's header receives the lines.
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
    ''' 仕入伝票更新処理（１伝票、一括税伝票を除く）: 支払先・ヘッダをカウンタで排他し、ヘッダと明細を書き、
    ''' 倉庫品目入出庫累計・発注明細の入荷数・支払予定を作り直す。
    ''' </summary>
    ''' <param name="PI_AutoUpdate_HtuNyuukaFl">True: 元の発注明細の入荷フラグを入荷数から決め直す</param>
    ''' <returns>0:正常, -100:他で更新済み, -150:他で削除済み, -255:エラー</returns>
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypSirHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String, Optional ByVal PI_AutoUpdate_HtuNyuukaFl As Boolean = True) As Integer
        PO_ErrMsg = ""
        ' Bulk-tax slips skip stock and order updates in WriteOne, so mixing the two kinds is
        ' refused here before any transaction starts.
        If PI_HdStruct.DEN_NO = C_IKKATUZEI_DEN_NO Then
            PO_ErrMsg = "支払時一括消費税伝票の更新処理をこの関数で行うことはできません。" & vbCrLf &
                        "UpdateOneDenpyo_IkkatuZei関数の方を利用してください。（データNo = " & PI_HdStruct.DATA_NO & "）"
            Return -255
        End If
        ' Normal slips always lock the payee here. PI_AutoUpdate_HtuNyuukaFl decides whether
        ' linked order lines also get their received flag recalculated.
        Return WriteOne(enmKouSiji.Upd, False, PI_HdStruct, PI_MntYmd, PI_CanCommit, PO_ErrMsg, True, PI_AutoUpdate_HtuNyuukaFl)
    End Function

    ''' <summary>
    ''' 仕入伝票を１件追加する（一括税伝票を除く）。データNoは採番(伝票分類 1 = 仕入)し、伝票番号は採番方法が入力でなければ採番の値。
    ''' </summary>
    ''' <param name="PO_SaiWrnMsg">採番範囲の上限が近いときの警告</param>
    ''' <returns>0:正常, -100:他で更新済み, -150:他で削除済み, -255:エラー</returns>
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypSirHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer
        PO_ErrMsg = ""
        PO_SaiWrnMsg = ""
        If PI_HdStruct.DEN_NO = C_IKKATUZEI_DEN_NO Then
            PO_ErrMsg = "支払時一括消費税伝票の追加処理をこの関数で行うことはできません。"
            Return -255
        End If
        ' On success PI_HdStruct comes back with the new DATA_NO and, unless the numbering method
        ' is input, the new DEN_NO.
        Return WriteOne(enmKouSiji.Add, False, PI_HdStruct, PI_MntYmd, PI_CanCommit, PO_ErrMsg, True, True, PO_SaiWrnMsg)
    End Function

    ''' <summary>仕入伝票を１件削除する（一括税伝票を除く。明細・倉庫品目入出庫累計・支払予定も、元の発注明細の入荷数は作り直す）</summary>
    ''' <returns>0:正常, -100:他で更新済み, -150:他で削除済み, -255:エラー</returns>
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypSirHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        If PI_HdStruct.DEN_NO = C_IKKATUZEI_DEN_NO Then
            PO_ErrMsg = "支払時一括消費税伝票の削除処理をこの関数で行うことはできません。" & vbCrLf &
                        "DeleteOneDenpyo_IkkatuZei関数の方を利用してください。（データNo = " & PI_HdStruct.DATA_NO & "）"
            Return -255
        End If
        ' Delete always recalculates the order received flag (True), so order lines lose received
        ' quantity and their state together.
        Return WriteOne(enmKouSiji.Del, False, PI_HdStruct, PI_MntYmd, PI_CanCommit, PO_ErrMsg, True, True)
    End Function

    ''' <summary>支払時一括消費税伝票(伝票番号 999999999)の更新（１伝票）</summary>
    ''' <param name="PI_NeedSirskLock">False: 支払先のロックは呼出し元で済んでいる</param>
    ''' <returns>0:正常, -100:他で更新済み, -150:他で削除済み, -255:エラー</returns>
    Public Function UpdateOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypSirHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                              ByRef PO_ErrMsg As String, Optional ByVal PI_NeedSirskLock As Boolean = True) As Integer
        PO_ErrMsg = ""
        If PI_HdStruct.DEN_NO <> C_IKKATUZEI_DEN_NO Then
            PO_ErrMsg = "通常伝票の更新処理をこの関数で行うことはできません。" & vbCrLf &
                        "UpdateOneDenpyo関数の方を利用してください。（伝票番号 = " & PI_HdStruct.DEN_NO & "）"
            Return -255
        End If
        ' The last argument has no effect for bulk-tax slips, because WriteOne skips the order
        ' step when PI_IsIkkatuZei is True.
        Return WriteOne(enmKouSiji.Upd, True, PI_HdStruct, PI_MntYmd, PI_CanCommit, PO_ErrMsg, PI_NeedSirskLock, False)
    End Function

    ''' <summary>
    ''' 支払時一括消費税伝票(伝票番号 999999999)を１件追加する。データNoは採番(伝票分類 1 = 仕入)し、伝票番号はそのまま。
    ''' </summary>
    ''' <param name="PO_SaiWrnMsg">採番範囲の上限が近いときの警告</param>
    ''' <param name="PI_NeedSirskLock">False: 支払先のロックは呼出し元で済んでいる</param>
    ''' <returns>0:正常, -100:他で更新済み, -150:他で削除済み, -255:エラー</returns>
    Public Function InsertOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypSirHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                              ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String,
                                              Optional ByVal PI_NeedSirskLock As Boolean = True) As Integer
        PO_ErrMsg = ""
        PO_SaiWrnMsg = ""
        If PI_HdStruct.DEN_NO <> C_IKKATUZEI_DEN_NO Then
            PO_ErrMsg = "通常伝票の追加処理をこの関数で行うことはできません。（伝票番号 = " & PI_HdStruct.DEN_NO & "）"
            Return -255
        End If
        ' Only the bulk-tax add demands at least one line. A normal add with an empty Bd is passed
        ' through to WriteOne.
        If PI_HdStruct.Bd Is Nothing OrElse PI_HdStruct.Bd.Count < 1 Then
            PO_ErrMsg = "ボディのリストの件数が不正です。"
            Return -255
        End If
        Return WriteOne(enmKouSiji.Add, True, PI_HdStruct, PI_MntYmd, PI_CanCommit, PO_ErrMsg, PI_NeedSirskLock, False, PO_SaiWrnMsg)
    End Function

    ''' <summary>支払時一括消費税伝票(伝票番号 999999999)を１件削除する (明細と支払予定も)</summary>
    ''' <param name="PI_NeedSirskLock">False: 支払先のロックは呼出し元で済んでいる</param>
    ''' <returns>0:正常, -100:他で更新済み, -150:他で削除済み, -255:エラー</returns>
    Public Function DeleteOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypSirHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                              ByRef PO_ErrMsg As String, Optional ByVal PI_NeedSirskLock As Boolean = True) As Integer
        PO_ErrMsg = ""
        If PI_HdStruct.DEN_NO <> C_IKKATUZEI_DEN_NO Then
            PO_ErrMsg = "通常伝票の削除処理をこの関数で行うことはできません。（伝票番号 = " & PI_HdStruct.DEN_NO & "）"
            Return -255
        End If
        ' Deleting removes the header, all its lines and the schedule rows for this DATA_NO. No
        ' stock or order rows are touched.
        Return WriteOne(enmKouSiji.Del, True, PI_HdStruct, PI_MntYmd, PI_CanCommit, PO_ErrMsg, PI_NeedSirskLock, False)
    End Function

    ' １伝票の追加・更新・削除。PI_IsIkkatuZei: 一括税伝票 (在庫・発注に関わらない)
    Private Function WriteOne(ByVal PI_Syori As enmKouSiji, ByVal PI_IsIkkatuZei As Boolean, ByRef PI_HdStruct As gtypSirHd,
                              ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String,
                              ByVal PI_NeedSirskLock As Boolean, ByVal PI_AutoUpdate_HtuNyuukaFl As Boolean,
                              Optional ByRef PO_SaiWrnMsg As String = "") As Integer
        ' Steps run in this order: date range check, transaction, numbering on add, payee lock,
        ' header lock with the old order links, header write, line writes, stock rebuild, order
        ' quantity recount, schedule, commit and numbering warning. Any failure jumps to Finally
        ' with rtn still -255, unless a lock or write result was copied into rtn.
        Dim rtn As Integer = -255
        Dim ret As Integer
        Dim blnTran As Boolean = False
        Dim saiban As New typSaiban
        Dim htuLines As New List(Of Integer())
        Try
            PO_ErrMsg = ""
            ' DEN_YMD is compared with the global limits as strings, so both must use the same
            ' fixed-width date form. An empty limit disables its side of the check.
            If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                PO_ErrMsg = "伝票日付には、入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                Exit Try
            End If
            If Trim(gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD Then
                PO_ErrMsg = "伝票日付には、入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                Exit Try
            End If

            ' With PI_CanCommit False no transaction is opened here and blnTran stays False. On
            ' failure nothing is rolled back, and the caller that owns the transaction must do so.
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If

            If PI_Syori = enmKouSiji.Add Then
                '採番（仕入）: データNoを取る。伝票番号は一括税伝票と入力採番ではそのまま
                ret = FK01_GetSaiban(True, C_DEN_BNR, PI_HdStruct.DEN_YMD, saiban.SAIBANHOU, saiban.DATA_NO, saiban.DEN_NO, PO_ErrMsg, saiban.MIN_NO, saiban.MAX_NO)
                If ret <> 0 Then Exit Try
                PI_HdStruct.DATA_NO = saiban.DATA_NO
                ' Bulk-tax slips keep 999999999. Normal slips keep their typed DEN_NO only when
                ' the method is input numbering.
                If Not PI_IsIkkatuZei AndAlso saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then PI_HdStruct.DEN_NO = saiban.DEN_NO
            End If

            If PI_NeedSirskLock Then
                ' A new slip was not read through ReadList, so -1 is passed instead of CNTER_Sir.
                ' The lock's non-zero result is returned as is, which is how -100 and -150 reach
                ' the caller.
                ret = Lock_M42_SIRSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.SIHSK_CD, PO_ErrMsg, If(PI_Syori = enmKouSiji.Add, -1, PI_HdStruct.CNTER_Sir))
                If ret <> 0 Then
                    rtn = ret
                    Exit Try
                End If
            End If

            If PI_Syori <> enmKouSiji.Add Then
                ' The header is locked against the counter read with the slip. Another user's
                ' update or delete since that read stops the write here.
                ret = LockRow(m_Com01, "D31_SIR_HD", "KAISYA_CD = @P1 AND DATA_NO = @P2", {PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO},
                              PI_HdStruct.CNTER, "(仕入データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])", PO_ErrMsg)
                If ret <> 0 Then
                    rtn = ret
                    Exit Try
                End If
                If Not PI_IsIkkatuZei Then
                    ' The links are read before the lines are rewritten, so order lines that the
                    ' slip stops pointing at are still recounted. For example, a line moved from
                    ' order 10 seq 1 to order 10 seq 2 yields (10,1) here and (10,2) after the
                    ' write, and both are recounted.
                    If ReadHtuLines(PI_HdStruct, htuLines, PO_ErrMsg) <> 0 Then Exit Try
                End If
            End If

            ' Key values for the header update and the delete statements, bound to @P1 and @P2
            ' after the column values.
            Dim hdKeys As Object() = {PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO}
            Select Case PI_Syori
                Case enmKouSiji.Add
                    ' The insert adds TRK_YMD = PI_MntYmd, CNTER 0 and the two key columns after
                    ' the C_HD_COLS values, in exactly that order.
                    ret = RunWrite(m_Com01, InsertSql("D31_SIR_HD", C_HD_COLS.Concat({"TRK_YMD", "CNTER", "KAISYA_CD", "DATA_NO"}).ToArray),
                                   Vals(HdValues(PI_HdStruct, PI_MntYmd), PI_MntYmd, 0, PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO), "仕入データヘッダ", PI_HdStruct.DATA_NO, 0, PO_ErrMsg)
                Case enmKouSiji.Upd
                    ' Update writes every column in C_HD_COLS and bumps CNTER, matching on the two
                    ' keys appended after the values.
                    ret = RunWrite(m_Com01, UpdateSql("D31_SIR_HD", C_HD_COLS, "CNTER = CNTER + 1", {"KAISYA_CD", "DATA_NO"}),
                                   Vals(HdValues(PI_HdStruct, PI_MntYmd), hdKeys), "仕入データヘッダ", PI_HdStruct.DATA_NO, 0, PO_ErrMsg)
                Case Else
                    ret = RunWrite(m_Com01, "DELETE FROM D31_SIR_HD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", hdKeys, "仕入データヘッダ", PI_HdStruct.DATA_NO, 0, PO_ErrMsg)
                    ' The lines are deleted only if the header delete succeeded. Both run in the
                    ' same transaction, so a failure rolls back both when this method owns it.
                    If ret = 0 Then ret = RunWrite(m_Com01, "DELETE FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", hdKeys, "仕入データボディ", PI_HdStruct.DATA_NO, 0, PO_ErrMsg, False)
            End Select
            If ret <> 0 Then
                rtn = ret
                Exit Try
            End If

            ' On delete the Bd list is not used at all. The whole line set went with the DELETE
            ' above.
            If PI_Syori <> enmKouSiji.Del Then
                For Each b As gtypSirBd In PI_HdStruct.Bd
                    Dim keys As Object() = {PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, b.MEI_SEQ}
                    '追加する伝票では明細はすべて追加する
                    Select Case If(PI_Syori = enmKouSiji.Add, enmKouSiji.Add, b.KousinSiji)
                        Case enmKouSiji.Add
                            ' The insert appends TRK_YMD, CNTER 0 and the three keys after the
                            ' C_BD_COLS values. MEI_SEQ comes from the line as given, so the
                            ' caller must supply unique sequence numbers per slip.
                            ret = RunWrite(m_Com01, InsertSql("D32_SIR_BD", C_BD_COLS.Concat({"TRK_YMD", "CNTER", "KAISYA_CD", "DATA_NO", "MEI_SEQ"}).ToArray),
                                           Vals(BdValues(b, PI_MntYmd), PI_MntYmd, 0, PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, b.MEI_SEQ), "仕入データボディ", PI_HdStruct.DATA_NO, b.MEI_SEQ, PO_ErrMsg)
                        Case enmKouSiji.Upd
                            ret = RunWrite(m_Com01, UpdateSql("D32_SIR_BD", C_BD_COLS, "CNTER = CNTER + 1", {"KAISYA_CD", "DATA_NO", "MEI_SEQ"}),
                                           Vals(BdValues(b, PI_MntYmd), keys), "仕入データボディ", PI_HdStruct.DATA_NO, b.MEI_SEQ, PO_ErrMsg)
                        Case enmKouSiji.Del
                            ret = RunWrite(m_Com01, "DELETE FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2 AND MEI_SEQ = @P3", keys,
                                           "仕入データボディ", PI_HdStruct.DATA_NO, b.MEI_SEQ, PO_ErrMsg)
                        ' Skip, and any other value, leaves the stored line as it is.
                        Case Else
                            ret = 0
                    End Select
                    If ret <> 0 Then
                        rtn = ret
                        Exit Try
                    End If
                Next
            End If

            If Not PI_IsIkkatuZei Then
                '倉庫品目入出庫累計を作り直す
                If Rebuild_R31_SOUKO_HIN(PI_HdStruct, PI_MntYmd, PO_ErrMsg) <> 0 Then Exit Try
                '元の発注明細 (この伝票の前後の明細が指すもの) の入荷数を作り直す
                If ReadHtuLines(PI_HdStruct, htuLines, PO_ErrMsg) <> 0 Then Exit Try
                ' htuLines now holds the union of the links before and after the write, without
                ' duplicates, so each affected order line is recounted exactly once.
                For Each h As Integer() In htuLines
                    If Update_D22_NYUUKA(PI_HdStruct.KAISYA_CD, h(0), h(1), PI_AutoUpdate_HtuNyuukaFl, PI_MntYmd, PO_ErrMsg) <> 0 Then Exit Try
                Next
            End If

            '支払予定: なし以外は削除し、作り直す指示なら作る
            If PI_Syori = enmKouSiji.Del OrElse PI_HdStruct.AutoMake_KesaiYoteiData <> enmAutoMakeKesaiYotei.NotMake Then
                ' On delete the rows are always removed, whatever AutoMake_KesaiYoteiData says.
                ' Otherwise they are removed for DeleteOnly and ReMake.
                If Delete_R23_KESAI_YOTEI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg) <> 0 Then Exit Try
            End If
            If PI_Syori <> enmKouSiji.Del AndAlso PI_HdStruct.AutoMake_KesaiYoteiData = enmAutoMakeKesaiYotei.ReMake Then
                ' PI_CanCommit False keeps the schedule inside this method's transaction or the
                ' caller's. Passing DATA_NO makes InsertKesaiYoteiDataToDB replace only this
                ' slip's rows.
                If InsertKesaiYoteiDataToDB(PI_HdStruct.KAISYA_CD, PI_HdStruct.SIHSK_CD, PI_HdStruct.SIME_YMD, PI_HdStruct.GokeiKin_for_KesaiYoteiData,
                                            PI_HdStruct.UtiKaikKin_for_KesaiYoteiData, PI_HdStruct.UtiMihaKin_for_KesaiYoteiData, PI_HdStruct.KaisyuMstRec,
                                            PI_MntYmd, False, PO_ErrMsg, PI_HdStruct.DATA_NO) <> 0 Then Exit Try
            End If

            If PI_CanCommit Then
                ' blnTran is cleared so Finally does not roll back a committed transaction.
                m_Com01.Commit()
                blnTran = False
            End If

            '採番数が５万を切る時に警告メッセージを表示する
            If PI_Syori = enmKouSiji.Add AndAlso saiban.MAX_NO <> 0 AndAlso saiban.MAX_NO - saiban.DATA_NO < 50000 Then
                ' Built only after the work succeeded. For example MAX_NO 999999 and DATA_NO
                ' 960000 leave 39999 numbers, which is below 50000, so the warning is set. MAX_NO
                ' 0 means no upper bound is known and no warning is given.
                PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf & "伝票分類＝仕入のデータNoが、" & vbCrLf &
                               "あと " & Format(saiban.MAX_NO - saiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf &
                               vbCrLf & "システム担当者に連絡して下さい。"
            End If
            ' Reached only when every step succeeded. Commit is only done when PI_CanCommit is
            ' True.
            rtn = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & C_CLASS_NAME & vbCrLf & "WriteOne"
        Finally
            ' Rolls back only a transaction this method began and did not commit.
            If blnTran Then m_Com01.RollBack()
        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Output of FK01_GetSaiban. MAX_NO and DATA_NO also feed the remaining-count warning at the
    ''' end of WriteOne.
    ''' </summary>
    Private Structure typSaiban
        Dim DATA_NO As Integer
        Dim SAIBANHOU As FKDef.genmSaibanHou
        Dim DEN_NO As Integer
        Dim MIN_NO As Integer
        Dim MAX_NO As Integer
    End Structure

    ''' <summary>
    ''' The result must follow C_HD_COLS position by position. TOTAL_KIN and LINE_CNT are derived
    ''' here from Bd instead of taken from the header fields.
    ''' </summary>
    Private Shared Function HdValues(ByRef h As gtypSirHd, ByVal PI_MntYmd As String) As Object()
        '合計金額と行数は明細から (削除指示・削除チェックの行を除く。行数は消費税行より前)
        Dim totalKin As Decimal = 0
        Dim lineCnt As Integer = 0
        For Each b As gtypSirBd In h.Bd
            ' For example, lines with ZEIOFF 1000, ZEIOFF 2000 marked Del, and IKKATUZEI 100 give
            ' a total of 1100. The Del line is skipped.
            If b.KousinSiji = enmKouSiji.Del OrElse b.DelChk Then Continue For
            totalKin += b.ZEIOFF + b.IKKATUZEI
            ' Lines numbered at or above gunyTAX_LAST_LINE_NO still add to the total but are not
            ' counted as lines.
            If b.LINE_NO < gunyTAX_LAST_LINE_NO Then lineCnt += 1
        Next
        ' The last three values are MNT_YMD, CHG_YMD and INPMAN. Both dates take PI_MntYmd, and
        ' INPMAN comes from the global gstrInpMan, not from the structure.
        Return {h.DEN_NO, NzStr(h.SETL_YMD), NzStr(h.MON_SIMYMD), CInt(h.APPROVAL_FL), NzStr(h.APPROVER_CD), NzStr(h.APPROVAL_YMD), NzStr(h.DEN_YMD),
                NzStr(h.TIKU_CD), NzStr(h.SIHSK_CD), NzStr(h.SIRSK_CD), NzStr(h.SIRSK_NM1), NzStr(h.SIRSK_NM2), NzStr(h.GOTANTOU),
                CInt(h.GENKAKE_FL), CInt(h.TAX_PROC_FL), h.HDATA_NO, NoVal(h.HTU_NO), h.JDATA_NO, NoVal(h.JYU_NO),
                NzStr(h.TAN_CD), NzStr(h.BUKA_CD), NzStr(h.JIGYOU_CD), NzStr(h.PROJ_CD), NzStr(h.KENMEI), NzStr(h.SIME_YMD), CInt(h.KEIJO_FL),
                NzStr(h.TEKI_CD), NzStr(h.TEKI_NM1), NzStr(h.TEKI_NM2), NzStr(h.TUKA_CD), h.RATE, NzStr(h.SHIP_VIA), NzStr(h.MEMO),
                h.CHECK_FL, h.DEN_FL, h.SIH_FL, CInt(h.TENSO_FL), totalKin, lineCnt, PI_MntYmd, PI_MntYmd, gstrInpMan}
    End Function

    Private Shared Function BdValues(ByRef b As gtypSirBd, ByVal PI_MntYmd As String) As Object()
        ' Must follow C_BD_COLS position by position. Like the header, CHG_YMD and MNT_YMD both
        ' get PI_MntYmd and INPMAN is gstrInpMan.
        Return {b.LINE_NO, NzStr(b.DENKU_CD), NzStr(b.SOUKO_CD), NzStr(b.HIN_CD), NzStr(b.HIN_NM1), NzStr(b.KIKAKU), NzStr(b.HIN_SYU_CD),
                NzStr(b.KAZEI_CD), b.ZEIRIT, CInt(b.TANKA_FL), b.IRI_SUR, b.CASE_SUR, b.TANI_JUR, b.SUR, NzStr(b.TANI_NM), b.JUR, b.TANKA, b.KIN,
                b.ZEIOFF, b.ZEI, b.IKKATUZEI, b.KAIK_IKKATUZEI, b.MIHA_IKKATUZEI, b.GAI_TANKA, b.GAI_KIN, NzStr(b.BIKOU),
                b.HDATA_NO, NoVal(b.HTU_NO), b.HMEI_SEQ, b.HLINE_NO, b.JDATA_NO, NoVal(b.JYU_NO), b.JMEI_SEQ, b.UDATA_NO, b.UMEI_SEQ,
                b.CHECK_MK, PI_MntYmd, PI_MntYmd, gstrInpMan}
    End Function

    ' この伝票の明細が指す発注明細 (発注データNo, 発注明細SEQ) を PIO_Lines に加える
    Private Function ReadHtuLines(ByRef PI_HdStruct As gtypSirHd, ByVal PIO_Lines As List(Of Integer()), ByRef PO_ErrMsg As String) As Integer
        ' PIO_Lines is passed ByVal but is a reference to a list, so the pairs added here reach
        ' the caller. WriteOne calls this once before and once after writing.
        Dim ds As DataSet = Nothing
        Try
            ' Reads the stored lines, not PI_HdStruct.Bd, which is why the second call in WriteOne
            ' sees the new links. HDATA_NO 0 lines carry no order link.
            Select Case SqlRead(m_Com01, "SELECT DISTINCT HDATA_NO, HMEI_SEQ FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2 AND HDATA_NO <> 0",
                                ds, PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO)
                Case Com01Def.Com01Err.Ok
                    For Each dr As DataRow In ds.Tables(0).Rows
                        Dim h As Integer() = {DrInt(dr, "HDATA_NO"), DrInt(dr, "HMEI_SEQ")}
                        ' The Exists check keeps the pair unique across both calls.
                        If Not PIO_Lines.Exists(Function(x) x(0) = h(0) AndAlso x(1) = h(1)) Then PIO_Lines.Add(h)
                    Next
                ' No linked lines is not an error. Nothing is added and 0 is returned.
                Case Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "仕入データ明細の読み込みに失敗しました。(データNo[" & PI_HdStruct.DATA_NO & "])"
                    Return -255
            End Select
            Return 0
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ' 発注明細の入荷数・入荷重量を、それを指す仕入明細の合計にする。PI_UpdFl: 入荷フラグも決め直す (0:未 1:一部 2:全部)
    Private Function Update_D22_NYUUKA(ByVal PI_KaisyaCd As String, ByVal PI_HDataNo As Integer, ByVal PI_HMeiSeq As Integer,
                                       ByVal PI_UpdFl As Boolean, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        ' Both totals are summed over every purchase line of every slip that points at this order
        ' line, so the value is rebuilt from scratch rather than adjusted by this slip's change.
        ' With no such lines, ISNULL makes both 0.
        Dim sql As String = "UPDATE D22_HTU_BD SET " &
            "NYUUKA_SUR = (SELECT ISNULL(SUM(SB.SUR), 0) FROM D32_SIR_BD AS SB WHERE SB.KAISYA_CD = @P1 AND SB.HDATA_NO = @P2 AND SB.HMEI_SEQ = @P3), " &
            "NYUUKA_JUR = (SELECT ISNULL(SUM(SB.JUR), 0) FROM D32_SIR_BD AS SB WHERE SB.KAISYA_CD = @P1 AND SB.HDATA_NO = @P2 AND SB.HMEI_SEQ = @P3), " &
            "MNT_YMD = @P4, INPMAN = @P5, CNTER = CNTER + 1 WHERE KAISYA_CD = @P1 AND HDATA_NO = @P2 AND HMEI_SEQ = @P3"
        ' Any write failure becomes -255 here, whatever RunWrite returned.
        If RunWrite(m_Com01, sql, {PI_KaisyaCd, PI_HDataNo, PI_HMeiSeq, PI_MntYmd, gstrInpMan}, "発注データボディ", PI_HDataNo, PI_HMeiSeq, PO_ErrMsg, False) <> 0 Then Return -255
        ' PI_UpdFl False leaves NYUUKA_FL as stored while quantities are still refreshed.
        If Not PI_UpdFl Then Return 0
        ' This runs after the quantity update, so NYUUKA_SUR is already the new total. For an
        ' ordered SUR of 10, a total of 0 gives Mi, 4 gives Itibu, and 10 or 12 gives All.
        Return RunWrite(m_Com01, "UPDATE D22_HTU_BD SET NYUUKA_FL = CASE WHEN NYUUKA_SUR = 0 THEN @P4 WHEN NYUUKA_SUR < SUR THEN @P5 ELSE @P6 END " &
                        "WHERE KAISYA_CD = @P1 AND HDATA_NO = @P2 AND HMEI_SEQ = @P3",
                        {PI_KaisyaCd, PI_HDataNo, PI_HMeiSeq, CInt(FKDef.genmNyuukaFl.Mi), CInt(FKDef.genmNyuukaFl.Itibu), CInt(FKDef.genmNyuukaFl.All)},
                        "発注データボディ", PI_HDataNo, PI_HMeiSeq, PO_ErrMsg, False)
    End Function

    ' この伝票の倉庫品目入出庫累計を作り直す (計上済の伝票の在庫品だけ、数量に伝区の数量符号・在庫符号を掛ける)
    Private Function Rebuild_R31_SOUKO_HIN(ByRef PI_HdStruct As gtypSirHd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        ' Clears every row for this data No under class "1" before inserting. On a delete the
        ' header is already gone, so the insert selects nothing and only the removal remains.
        If RunWrite(m_Com01, "DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = @P1 AND DEN_BNR_CD = @P2 AND DATA_NO = @P3",
                    {PI_HdStruct.KAISYA_CD, C_DEN_BNR, PI_HdStruct.DATA_NO}, "倉庫商品累計", PI_HdStruct.DATA_NO, 0, PO_ErrMsg, False) <> 0 Then Return -255
        ' Only headers with KEIJO_FL Sumi, items whose master says stock is needed, and lines with
        ' a warehouse and item code are included, and zero signs are skipped. Quantities are
        ' grouped per warehouse, item and code, then multiplied by both signs. For example, SUR 3
        ' and 2 of one item with SUR_FUGO 1 and ZAIK_FUGO -1 give -5.
        Return RunWrite(m_Com01, "INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, DENKU_CD, SUR, JUR, ZEIOFF, TRK_YMD, MNT_YMD, INPMAN) " &
                        "SELECT SH.KAISYA_CD, SB.SOUKO_CD, SB.HIN_CD, SH.DEN_YMD, SH.DEN_YMD, @P3, SH.DATA_NO, SB.DENKU_CD, " &
                        "SUM(SB.SUR) * DK.SUR_FUGO * DK.ZAIK_FUGO, SUM(SB.JUR) * DK.SUR_FUGO * DK.ZAIK_FUGO, SUM(SB.ZEIOFF) * DK.SUR_FUGO * DK.ZAIK_FUGO, @P4, @P4, @P5 " &
                        "FROM D31_SIR_HD AS SH " &
                        "INNER JOIN D32_SIR_BD AS SB ON SB.KAISYA_CD = SH.KAISYA_CD AND SB.DATA_NO = SH.DATA_NO " &
                        "INNER JOIN C06_DENKU AS DK ON DK.KAISYA_CD = SB.KAISYA_CD AND DK.DENKU_CD = SB.DENKU_CD " &
                        "INNER JOIN M52_HIN AS HN ON HN.KAISYA_CD = SB.KAISYA_CD AND HN.HIN_CD = SB.HIN_CD " &
                        "WHERE SH.KAISYA_CD = @P1 AND SH.DATA_NO = @P2 AND SH.KEIJO_FL = @P6 AND RTRIM(SB.SOUKO_CD) <> '' AND RTRIM(SB.HIN_CD) <> '' " &
                        "AND DK.SUR_FUGO <> 0 AND DK.ZAIK_FUGO <> 0 AND HN.ZAIKO_YOUHI = @P7 " &
                        "GROUP BY SH.KAISYA_CD, SB.SOUKO_CD, SB.HIN_CD, SH.DEN_YMD, SH.DATA_NO, SB.DENKU_CD, DK.SUR_FUGO, DK.ZAIK_FUGO",
                        {PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, C_DEN_BNR, PI_MntYmd, gstrInpMan, CInt(FKDef.genmKeijoFl.Sumi), CInt(FKDef.genmZaikoYouhi.Does)},
                        "倉庫商品累計", PI_HdStruct.DATA_NO, 0, PO_ErrMsg, False)
    End Function
#End Region

#Region "支払先・支払予定"
    ''' <summary>支払先(仕入先マスタ)をロックし、カウンタを確かめる</summary>
    ''' <returns>0:正常, -100:他で更新済み, -150:他で削除済み, -255:エラー・処理中</returns>
    Public Function Lock_M42_SIRSK(ByVal PI_KaisyaCd As String, ByVal PI_SihskCd As String, ByRef PO_ErrMsg As String,
                                   Optional ByVal PI_OldCnter As Integer = -1) As Integer
        ' The default -1 is what WriteOne passes for new slips. Any other value is compared by
        ' LockRow with the stored counter of the payee row.
        Return LockRow(m_Com01, "M42_SIRSK", "KAISYA_CD = @P1 AND SIRSK_CD = @P2", {PI_KaisyaCd, PI_SihskCd}, PI_OldCnter,
                       "(仕入先マスタ　仕入先コード[" & PI_SihskCd & "])", PO_ErrMsg)
    End Function

    ''' <summary>支払先・締日の支払予定データを削除する</summary>
    ''' <returns>0:正常, -255:エラー</returns>
    Public Function Delete_R23_KESAI_YOTEI(ByVal PI_KaisyaCd As String, ByVal PI_SihskCd As String, ByVal PI_SimeYmd As String,
                                           ByRef PO_ErrMsg As String) As Integer
        ' Removes every schedule row of the payee for that close date, whatever its DATA_NO. The
        ' date is converted with Com06_DDto99 to match how InsertKesaiYoteiDataToDB stores
        ' SIME_YMD.
        PO_ErrMsg = ""
        Return RunWrite(m_Com01, "DELETE FROM R23_KESAI_YOTEI WHERE KAISYA_CD = @P1 AND SIHSK_CD = @P2 AND SIME_YMD = @P3",
                        {PI_KaisyaCd, PI_SihskCd, Com06_DDto99(PI_SimeYmd)}, "支払予定データ　支払先コード[" & PI_SihskCd & "]　締日[" & PI_SimeYmd & "]",
                        0, 0, PO_ErrMsg, False)
    End Function

    ' 仕入データNoの支払予定データを削除する
    Private Function Delete_R23_KESAI_YOTEI(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' This overload is picked over the public one because its second argument is an Integer.
        ' It removes only the rows tied to one purchase data No.
        Return RunWrite(m_Com01, "DELETE FROM R23_KESAI_YOTEI WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", {PI_KaisyaCd, PI_DataNo}, "支払予定データ",
                        PI_DataNo, 0, PO_ErrMsg, False)
    End Function

    ''' <summary>
    ''' 支払予定データを回収・支払方法で１～２行に分けて作り直す。２行目 (基準金額超過分、または按分率) を先に取り、
    ''' １行目が残りを持つ。うち買掛分・うち未払分は行の金額の割合で分け、端数は１行目に寄せる。
    ''' PI_DataNo 0 は支払先・締日の、それ以外は仕入データNoの既存データを置き換える。
    ''' </summary>
    ''' <returns>0:正常, -255:エラー</returns>
    Public Function InsertKesaiYoteiDataToDB(ByVal PI_KaisyaCd As String, ByVal PI_SihskCd As String, ByVal PI_SimeYmd As String,
                                             ByVal PI_GokeiKin As Decimal, ByVal PI_UtiKaikKin As Decimal, ByVal PI_UtiMihaKin As Decimal,
                                             ByVal PI_KaisyuMstRec As CLS_M23_Kaisyu.gtypKaisyu, ByVal PI_MntYmd As String,
                                             ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String,
                                             Optional ByVal PI_DataNo As Integer = 0) As Integer
        ' Rows are computed before any transaction or delete, so a failed due-date calculation
        ' leaves the existing rows untouched.
        Dim rtn As Integer = -255
        Dim blnTran As Boolean = False
        Dim lst As New List(Of typKesaiYotei)
        Try
            PO_ErrMsg = ""
            Dim k As CLS_M23_Kaisyu.gtypKaisyu = PI_KaisyuMstRec
            Dim second As Decimal = 0
            ' Any other split method leaves second at 0, and the whole amount goes to a single
            ' row.
            Select Case k.HAIBUN_HOU_FL
                Case FKDef.genmHaibunHouFl.Over
                    ' For example, a total of 150000 with a base of 100000 gives a second row of
                    ' 50000. A total of 100000 or less gives none.
                    If PI_GokeiKin > k.KIJUN_KIN Then second = PI_GokeiKin - k.KIJUN_KIN
                Case FKDef.genmHaibunHouFl.Ritu
                    ' For example, a total of 10000 at rate 30 gives 3000, rounded to whole units.
                    ' A rate of 0 or below produces no second row.
                    If k.HAIBUN_RITU > 0 Then second = COM07_RoundDecimal(PI_GokeiKin * k.HAIBUN_RITU / 100, 0, Com07.Com07_RoundKbn.UpDown, False)
            End Select
            Dim y2 As New typKesaiYotei
            If second <> 0 Then
                y2.KESAI_SYU_FL = k.KAISYU_SYU_FL_2
                y2.KESAI_KIN = second
                ' A total of 0 would divide by zero, so the shares stay 0. That case can only
                ' arise with a non-zero second from a negative total with the base method.
                If PI_GokeiKin <> 0 Then
                    ' The shares follow the row's share of the total. Payable 60000 with a second
                    ' row of 50000 out of 150000 gives 20000 to row 2 and leaves 40000 for row 1.
                    y2.UTI_KAIK_KIN = COM07_RoundDecimal(PI_UtiKaikKin * second / PI_GokeiKin, 0, Com07.Com07_RoundKbn.UpDown, False)
                    y2.UTI_MIHA_KIN = COM07_RoundDecimal(PI_UtiMihaKin * second / PI_GokeiKin, 0, Com07.Com07_RoundKbn.UpDown, False)
                End If
                If YoteiYmd(PI_SihskCd, PI_SimeYmd, k.KAISYU_MON_2, k.KAISYU_DAY_2, y2.KESAI_YMD, PO_ErrMsg) <> 0 Then Exit Try
            End If
            Dim y1 As New typKesaiYotei
            y1.KESAI_SYU_FL = k.KAISYU_SYU_FL_1
            ' Row 1 takes the remainder, so the rows always add up exactly to the given totals and
            ' rounding differences land in row 1.
            y1.KESAI_KIN = PI_GokeiKin - y2.KESAI_KIN
            y1.UTI_KAIK_KIN = PI_UtiKaikKin - y2.UTI_KAIK_KIN
            y1.UTI_MIHA_KIN = PI_UtiMihaKin - y2.UTI_MIHA_KIN
            ' Row 1's date uses the first month and day offsets, and row 2 above used the second
            ' pair.
            If YoteiYmd(PI_SihskCd, PI_SimeYmd, k.KAISYU_MON_1, k.KAISYU_DAY_1, y1.KESAI_YMD, PO_ErrMsg) <> 0 Then Exit Try
            lst.Add(y1)
            ' Rows are written in order: row 1 first, then row 2 if it exists.
            If second <> 0 Then lst.Add(y2)

            ' When called from WriteOne this is False, so the rows join the slip's transaction and
            ' are committed or rolled back with it.
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If

            ' With PI_DataNo 0 the rows are keyed only by payee and close date, and the inserted
            ' rows carry DATA_NO 0.
            If PI_DataNo = 0 Then
                If Delete_R23_KESAI_YOTEI(PI_KaisyaCd, PI_SihskCd, PI_SimeYmd, PO_ErrMsg) <> 0 Then Exit Try
            Else
                If Delete_R23_KESAI_YOTEI(PI_KaisyaCd, PI_DataNo, PO_ErrMsg) <> 0 Then Exit Try
            End If
            For Each y As typKesaiYotei In lst
                ' Each row stores the close date converted with Com06_DDto99, and the due date
                ' already converted by YoteiYmd.
                If RunWrite(m_Com01, InsertSql("R23_KESAI_YOTEI", {"KAISYA_CD", "SIHSK_CD", "DATA_NO", "SIME_YMD", "KESAI_YMD", "KESAI_SYU_FL", "KESAI_KIN",
                                                          "UTI_KAIK_KIN", "UTI_MIHA_KIN", "TRK_YMD", "MNT_YMD", "INPMAN"}),
                            {PI_KaisyaCd, PI_SihskCd, PI_DataNo, Com06_DDto99(PI_SimeYmd), y.KESAI_YMD, y.KESAI_SYU_FL, y.KESAI_KIN,
                             y.UTI_KAIK_KIN, y.UTI_MIHA_KIN, PI_MntYmd, PI_MntYmd, gstrInpMan},
                            "支払予定データ　支払先コード[" & PI_SihskCd & "]", PI_DataNo, 0, PO_ErrMsg) <> 0 Then Exit Try
            Next

            If PI_CanCommit Then
                m_Com01.Commit()
                blnTran = False
            End If
            rtn = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & C_CLASS_NAME & vbCrLf & "InsertKesaiYoteiDataToDB"
        Finally
            ' Rolls back only a transaction opened here that was not committed.
            If blnTran Then m_Com01.RollBack()
        End Try
        Return rtn
    End Function

    ' 支払予定日 (締日の形 99=月末)
    Private Shared Function YoteiYmd(ByVal PI_SihskCd As String, ByVal PI_SimeYmd As String, ByVal PI_Mon As Integer, ByVal PI_Day As Integer,
                                     ByRef PO_Ymd As String, ByRef PO_ErrMsg As String) As Integer
        ' The close date is converted out of the 99 form before the calculation, and the result is
        ' converted back into it, so stored dates stay in one form.
        If FK01_CalcYoteiYmd(Com06_99toDD(PI_SimeYmd), PI_Mon, PI_Day, PO_Ymd) <> 0 Then
            PO_ErrMsg = "支払予定日を算出できませんでした。" & vbCrLf & "(支払先コード[" & PI_SihskCd & "]　締日[" & PI_SimeYmd & "]　" &
                        "加算月[" & PI_Mon & "]　支払日[" & PI_Day & "])"
            Return -255
        End If
        PO_Ymd = Com06_DDto99(PO_Ymd)
        Return 0
    End Function
#End Region

End Class
