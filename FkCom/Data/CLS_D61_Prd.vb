''' <summary>
''' 生産データ D61_PRD_HD (ヘッダ) / D62_PRD_BD (明細) の読込と更新。
''' 戻値 0:正常  15:該当なし  -100:他で更新済み  -150:他で削除済み  -255:エラー (処理中を含む)。
''' </summary>
Public Class CLS_D61_Prd
    Private Const C_CLASS_NAME As String = "CLS_D61_Prd"
    ''' <summary>採番の伝票分類 (A = 生産)</summary>
    Private Const C_DEN_BNR As String = "A"

    ''' <summary>
    ''' Database connection passed to the constructor, where Nothing throws, so every read and write
    ''' in this class goes through an existing object.
    ''' </summary>
    Private m_Com01 As Com01

    ''' <summary>
    ''' Search conditions read by GetDenpyoLst. Callers fill it in before calling. GetOneDenpyo
    ''' resets it and overwrites the data-number range, so conditions set earlier are lost after
    ''' that call.
    ''' </summary>
    Public m_Joken As gtypSearch

    ''' <summary>
    ''' Per-record write instruction read by WriteOne: Del deletes, Add inserts, Upd updates with a
    ''' counter bump, and Skip leaves the row alone.
    ''' </summary>
    Public Enum enmKouSiji As Integer
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum

    ''' <summary>
    ''' Each condition is applied only when set. A zero number, an empty string or a non-numeric
    ''' voucher number leaves that condition out of the query.
    ''' </summary>
    Public Structure gtypSearch
        Public DataNo_Fr As Integer
        Public DataNo_To As Integer
        Public DenNo_Fr As String
        Public DenNo_To As String
        Public DenYmd_Fr As String
        Public DenYmd_To As String
        Public JDataNo As Integer
        Public KanseihinCd As String
        Public OrderBy As String        '並び順の列 (空は DATA_NO)
        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            DenNo_Fr = ""
            DenNo_To = ""
            DenYmd_Fr = ""
            DenYmd_To = ""
            JDataNo = 0
            KanseihinCd = ""
            OrderBy = ""
        End Sub
    End Structure

    ''' <summary>
    ''' One detail line of a production voucher. The fields without a Hin_ or GenTnk_ prefix map to
    ''' D62_PRD_BD columns. The others are looked up from joined masters or counted when the line is
    ''' read, and they are never written back.
    ''' </summary>
    Public Structure gtypPrdBd
        Public MEI_SEQ As Integer
        Public LINE_NO As Integer
        Public DENKU_CD As String
        Public DENKU_RM As String
        Public SOUKO_CD As String
        Public SOUKO_RM As String
        Public HIN_CD As String
        Public HIN_NM1 As String
        Public KIKAKU As String
        Public HIN_SYU_CD As String
        Public HIN_SYU_RM As String
        Public HIN_SYU_BNR As FKDef.genmHinSyuBnr
        Public KOUSEI_SUR As Decimal        '完成品１つあたりの数量
        Public SUR As Decimal
        Public TANI_NM As String
        Public TANKA As Decimal
        Public KIN As Decimal
        Public BIKOU As String
        Public CHECK_MK As Integer
        Public JDATA_NO As Integer
        Public JMEI_SEQ As Integer
        Public SIRSK_CD As String
        Public SIRSK_RM As String
        Public Hin_TUKA_CD As String        '商品マスタの値
        Public Hin_KAZEI_SIRCD As String
        Public Hin_TANI_JUR As Decimal
        Public Hin_HIRI_SUR As Decimal
        Public Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi
        Public Hin_GENKA_HOU As FKDef.genmGenkaHou
        Public GenTnk_Standard As Decimal     '原価 (標準・前回仕入・倉庫別移動平均)
        Public GenTnk_LastSir As Decimal
        Public GenTnk_SoukoAvg As Decimal
        Public RelayHtuMeiCnt As Integer    'この明細から発注した発注明細の数
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public INPMAN As String
        Public CNTER As Integer
        ''' <summary>
        ''' Set by the caller before UpdateOneDenpyo to choose what happens to this line. On a new
        ''' voucher WriteOne replaces it: see the body loop there.
        ''' </summary>
        Public KousinSiji As enmKouSiji
        ''' <summary>
        ''' Strings start as empty, not Nothing, and CNTER starts at -1 rather than any value ReadBd
        ''' would load.
        ''' </summary>
        Public Sub Initialize()
            MEI_SEQ = 0 : LINE_NO = 0 : DENKU_CD = "" : DENKU_RM = "" : SOUKO_CD = "" : SOUKO_RM = ""
            HIN_CD = "" : HIN_NM1 = "" : KIKAKU = "" : HIN_SYU_CD = "" : HIN_SYU_RM = "" : HIN_SYU_BNR = 0
            KOUSEI_SUR = 0 : SUR = 0 : TANI_NM = "" : TANKA = 0 : KIN = 0 : BIKOU = "" : CHECK_MK = 0 : JDATA_NO = 0 : JMEI_SEQ = 0
            SIRSK_CD = "" : SIRSK_RM = ""
            Hin_TUKA_CD = "" : Hin_KAZEI_SIRCD = "" : Hin_TANI_JUR = 0 : Hin_HIRI_SUR = 0 : Hin_ZAIKO_YOUHI = 0
            Hin_GENKA_HOU = 0 : GenTnk_Standard = 0 : GenTnk_LastSir = 0 : GenTnk_SoukoAvg = 0
            RelayHtuMeiCnt = 0 : TRK_YMD = "" : MNT_YMD = "" : INPMAN = "" : CNTER = -1 : KousinSiji = enmKouSiji.Skip
        End Sub
    End Structure

    ''' <summary>
    ''' Header of a production voucher together with its detail lines in Bd. Lookup names, the
    ''' order-side fields and the purchase-order fields are filled only when the header is read, and
    ''' they are not written back.
    ''' </summary>
    Public Structure gtypPrdHd
        Public KAISYA_CD As String
        Public DATA_NO As Integer
        Public DEN_NO As Integer
        Public DEN_YMD As String
        Public PRD_STATE As FKDef.genmPrdState
        Public YOTEI_YMD As String
        Public START_YMD As String
        Public END_YMD As String
        Public NOUKI_YMD As String
        Public KANSEIHIN_CD As String
        Public KANSEIHIN_NM1 As String
        Public KANSEIHIN_KIKAKU As String
        Public KANSEIHIN_KNG_HSU_FL As FKDef.genmKngHsuFl
        Public SOUKO_CD As String
        Public SOUKO_RM As String
        Public SUR As Decimal
        Public KIN As Decimal
        Public TANKA As Decimal             '完成品単価 (金額÷数量)
        Public TAN_CD As String
        Public TAN_RM As String
        Public BUKA_CD As String
        Public JIGYOU_CD As String
        Public JIGYOU_RM As String
        Public MEMO As String
        Public CHECK_FL As Integer
        Public DENH_FL As Integer
        Public JDATA_NO As Integer          '受注 (受注データから)
        Public JMEI_SEQ As Integer
        Public JYU_NO As String
        Public JLINE_NO As Integer
        ''' <summary>
        ''' Counter of the linked order header, read as -1 through ISNULL when no order header
        ''' joins.
        ''' </summary>
        Public CNTER_Jyu As Integer
        Public MIT_NO As String
        Public TOKSK_NM1 As String
        Public KENMEI As String
        Public CHOKUSO_NM1 As String
        Public HDATA_NO As Integer          '発注 (この生産から発注したもの)
        Public HTU_NO As String
        Public SIRSK_NM1 As String
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        Public CNTER As Integer
        Public KousinSiji As enmKouSiji
        ''' <summary>
        ''' Detail lines of this header. ReadBd appends to it, and HdValues sums KIN from it.
        ''' </summary>
        Public Bd As List(Of gtypPrdBd)
        ''' <summary>
        ''' Bd must exist before ReadBd or HdValues touches it. Initialize creates it, and WriteOne
        ''' also creates it when it is Nothing.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = "" : DATA_NO = 0 : DEN_NO = 0 : DEN_YMD = "" : PRD_STATE = FKDef.genmPrdState.Mi : YOTEI_YMD = "" : START_YMD = "" : END_YMD = ""
            NOUKI_YMD = "" : KANSEIHIN_CD = "" : KANSEIHIN_NM1 = "" : KANSEIHIN_KIKAKU = "" : KANSEIHIN_KNG_HSU_FL = 0
            SOUKO_CD = "" : SOUKO_RM = "" : SUR = 0 : KIN = 0 : TANKA = 0 : TAN_CD = "" : TAN_RM = "" : BUKA_CD = "" : JIGYOU_CD = "" : JIGYOU_RM = ""
            MEMO = "" : CHECK_FL = 0 : DENH_FL = 0 : JDATA_NO = 0 : JMEI_SEQ = 0 : JYU_NO = "" : JLINE_NO = 0 : CNTER_Jyu = -1 : MIT_NO = "" : TOKSK_NM1 = "" : KENMEI = "" : CHOKUSO_NM1 = ""
            HDATA_NO = 0 : HTU_NO = "" : SIRSK_NM1 = "" : TRK_YMD = "" : MNT_YMD = "" : CHG_YMD = "" : INPMAN = "" : CNTER = -1
            KousinSiji = enmKouSiji.Skip
            Bd = New List(Of gtypPrdBd)
        End Sub
        ''' <summary>
        ''' The assignment copies every scalar field. Bd is replaced by a new list holding copies of
        ''' the line structures, so adding, removing or replacing lines in the clone leaves the
        ''' original untouched. A Nothing Bd becomes an empty list.
        ''' </summary>
        Public Function Clone() As gtypPrdHd
            Dim c As gtypPrdHd = Me
            c.Bd = New List(Of gtypPrdBd)(If(Bd, New List(Of gtypPrdBd)))
            Return c
        End Function
    End Structure

    ''' <summary>
    ''' Rejects a missing connection up front and resets the search conditions so that their strings
    ''' are empty.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_D61_Prd初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        m_Joken.Initialize()
    End Sub

    ''' <summary>生産データ(１伝票分)を読み込む</summary>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypPrdHd, ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        Dim lst As New List(Of gtypPrdHd)
        ' Clears every other condition so that only the single data number below filters the
        ' query.
        m_Joken.Initialize()
        m_Joken.DataNo_Fr = PI_DataNo
        m_Joken.DataNo_To = PI_DataNo
        ' The result code of GetDenpyoLst is returned unchanged. A failure in any detail read
        ' therefore fails the whole call.
        GetOneDenpyo = GetDenpyoLst(lst, PO_ErrMsg, PI_GetHdOnly)
        ' The output structure is assigned only on success. On 15 or -255 the caller's structure
        ' keeps its previous contents.
        If GetOneDenpyo = 0 Then PO_Struct = lst(0)
    End Function

    ''' <summary>生産データ(複数)を m_Joken の条件で読み込む</summary>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypPrdHd), ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        Dim ds As DataSet = Nothing
        ' The company code always takes @P1. AddPrm appends each further value, so the conditions
        ' become @P2, @P3 and so on in the order they are added.
        Dim vals As New List(Of Object) From {gstrKaiCd}
        ' Stays -255 unless a path below sets another code. Any Exit Try or exception therefore
        ' reports an error.
        GetDenpyoLst = -255
        Try
            PO_ErrMsg = ""
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "生産データを設定するリストがNothingです"
                Exit Try
            End If
            ' Headers from an earlier call are discarded. If a later detail read fails, the list
            ' keeps the headers added before it.
            PO_DataList.Clear()

            ' H.* brings the header columns. The joins add names for the person in charge, the
            ' office, the warehouse and the finished item, plus the linked order header and line.
            ' R_HDATA_NO is the smallest purchase-order data number whose detail lines point at
            ' this production data number through PDATA_NO.
            Dim sql As String = "SELECT H.*, T.TAN_RM, J.JIGYOU_RM, S.SOUKO_RM, HN.HIN_NM AS KANSEIHIN_NM1, HN.HIN_NM2 AS KANSEIHIN_KIKAKU, HN.KNG_HSU_FL AS KANSEIHIN_KNG_HSU_FL, " &
                                "JH.JYU_NO AS JH_JYU_NO, JH.MIT_NO, JH.TOKSK_NM1, JH.KENMEI, JH.NOUNYU_NM1 AS CHOKUSO_NM1, ISNULL(JH.CNTER, -1) AS CNTER_Jyu, JB.LINE_NO AS JLINE_NO, " &
                                "(SELECT MIN(HH.HDATA_NO) FROM D22_HTU_BD AS HB INNER JOIN D21_HTU_HD AS HH ON HH.KAISYA_CD = HB.KAISYA_CD AND HH.HDATA_NO = HB.HDATA_NO " &
                                "  WHERE HB.KAISYA_CD = H.KAISYA_CD AND HB.PDATA_NO = H.DATA_NO) AS R_HDATA_NO " &
                                "FROM D61_PRD_HD AS H " &
                                "LEFT JOIN M29_TANTO AS T ON T.KAISYA_CD = H.KAISYA_CD AND T.TAN_CD = H.TAN_CD " &
                                "LEFT JOIN M20_JIGYOUSYO AS J ON J.KAISYA_CD = H.KAISYA_CD AND J.JIGYOU_CD = H.JIGYOU_CD " &
                                "LEFT JOIN M50_SOUKO AS S ON S.KAISYA_CD = H.KAISYA_CD AND S.SOUKO_CD = H.SOUKO_CD " &
                                "LEFT JOIN M52_HIN AS HN ON HN.KAISYA_CD = H.KAISYA_CD AND HN.HIN_CD = H.KANSEIHIN_CD " &
                                "LEFT JOIN D06_JYU_HD AS JH ON JH.KAISYA_CD = H.KAISYA_CD AND JH.JDATA_NO = H.JDATA_NO " &
                                "LEFT JOIN D07_JYU_BD AS JB ON JB.KAISYA_CD = H.KAISYA_CD AND JB.JDATA_NO = H.JDATA_NO AND JB.JMEI_SEQ = H.JMEI_SEQ " &
                                "WHERE H.KAISYA_CD = @P1 "
            With m_Joken
                ' Example: with only DataNo_Fr = 5 set, vals holds two items after AddPrm, so the
                ' text " AND H.DATA_NO >= @P2 " is appended.
                If .DataNo_Fr <> 0 Then sql &= AddPrm(vals, " AND H.DATA_NO >= @P", .DataNo_Fr)
                If .DataNo_To <> 0 Then sql &= AddPrm(vals, " AND H.DATA_NO <= @P", .DataNo_To)
                ' IsNumeric excludes an empty string, so a blank voucher-number bound adds no
                ' condition. CInt converts the text to compare it against the integer column.
                If IsNumeric(.DenNo_Fr) Then sql &= AddPrm(vals, " AND H.DEN_NO >= @P", CInt(.DenNo_Fr))
                If IsNumeric(.DenNo_To) Then sql &= AddPrm(vals, " AND H.DEN_NO <= @P", CInt(.DenNo_To))
                If .DenYmd_Fr <> "" Then sql &= AddPrm(vals, " AND H.DEN_YMD >= @P", .DenYmd_Fr)
                If .DenYmd_To <> "" Then sql &= AddPrm(vals, " AND H.DEN_YMD <= @P", .DenYmd_To)
                If .JDataNo <> 0 Then sql &= AddPrm(vals, " AND H.JDATA_NO = @P", .JDataNo)
                If .KanseihinCd <> "" Then sql &= AddPrm(vals, " AND H.KANSEIHIN_CD = @P", .KanseihinCd)
                ' Only the exact text "DEN_NO" sorts by voucher number. Any other value, including
                ' an empty one, sorts by data number.
                sql &= " ORDER BY " & If(.OrderBy = "DEN_NO", "H.DEN_NO", "H.DATA_NO")
            End With

            Select Case SqlRead(m_Com01, sql, ds, vals.ToArray)
                Case Com01Def.Com01Err.Ok
                ' Inv is reported as 15 (no matching data) and is not treated as an error.
                Case Com01Def.Com01Err.Inv
                    GetDenpyoLst = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "生産データの読み込みに失敗しました。"
                    Exit Try
            End Select

            ' Rows are converted in query order. For each header the detail lines are read
            ' straight away unless only headers were requested.
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim hd As gtypPrdHd = SetToStructHd(dr)
                If Not PI_GetHdOnly Then
                    ' A detail read failure leaves the code at -255, with the message set by
                    ' ReadBd.
                    If ReadBd(hd, PO_ErrMsg) <> 0 Then Exit Try
                End If
                PO_DataList.Add(hd)
            Next
            GetDenpyoLst = 0

        Catch ex As Exception
            ' The message carries the class and method names. The return code stays at the -255
            ' set on entry.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & "CLS_D61_Prd" & vbCrLf & "GetDenpyoLst"
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Appends the value first, then uses the new list count as the placeholder number. The number
    ''' written into the SQL text therefore always matches the value's position in vals, counted
    ''' from one.
    ''' </summary>
    Private Shared Function AddPrm(ByVal vals As List(Of Object), ByVal PI_Cond As String, ByVal PI_Val As Object) As String
        vals.Add(PI_Val)
        Return PI_Cond & vals.Count & " "
    End Function

    ''' <summary>
    ''' Maps one joined header row onto a fresh structure. When the row links to a purchase order, a
    ''' second query fetches that order's number and supplier name.
    ''' </summary>
    Private Function SetToStructHd(ByVal dr As DataRow) As gtypPrdHd
        Dim h As New gtypPrdHd
        h.Initialize()
        h.KAISYA_CD = DrStr(dr, "KAISYA_CD")
        h.DATA_NO = DrInt(dr, "DATA_NO")
        h.DEN_NO = DrInt(dr, "DEN_NO")
        h.DEN_YMD = DrStr(dr, "DEN_YMD")
        h.PRD_STATE = CType(DrInt(dr, "PRD_STATE"), FKDef.genmPrdState)
        h.YOTEI_YMD = DrStr(dr, "YOTEI_YMD")
        h.START_YMD = DrStr(dr, "START_YMD")
        h.END_YMD = DrStr(dr, "END_YMD")
        h.NOUKI_YMD = DrStr(dr, "NOUKI_YMD")
        h.KANSEIHIN_CD = DrStr(dr, "KANSEIHIN_CD")
        h.KANSEIHIN_NM1 = DrStr(dr, "KANSEIHIN_NM1")
        h.KANSEIHIN_KIKAKU = DrStr(dr, "KANSEIHIN_KIKAKU")
        h.KANSEIHIN_KNG_HSU_FL = DrInt(dr, "KANSEIHIN_KNG_HSU_FL")
        h.SOUKO_CD = DrStr(dr, "SOUKO_CD")
        h.SOUKO_RM = DrStr(dr, "SOUKO_RM")
        h.SUR = DrDec(dr, "SUR")
        h.KIN = DrDec(dr, "KIN")
        h.TANKA = DrDec(dr, "TANKA")
        h.TAN_CD = DrStr(dr, "TAN_CD")
        h.TAN_RM = DrStr(dr, "TAN_RM")
        h.BUKA_CD = DrStr(dr, "BUKA_CD")
        h.JIGYOU_CD = DrStr(dr, "JIGYOU_CD")
        h.JIGYOU_RM = DrStr(dr, "JIGYOU_RM")
        h.MEMO = DrStr(dr, "MEMO")
        h.CHECK_FL = DrInt(dr, "CHECK_FL")
        h.DENH_FL = DrInt(dr, "DENH_FL")
        h.JDATA_NO = DrInt(dr, "JDATA_NO")
        h.JMEI_SEQ = DrInt(dr, "JMEI_SEQ")
        h.JYU_NO = DrStr(dr, "JH_JYU_NO").Trim        '受注の受注No (H.* にも JYU_NO がある)
        h.JLINE_NO = DrInt(dr, "JLINE_NO")
        h.CNTER_Jyu = DrInt(dr, "CNTER_Jyu")
        h.MIT_NO = DrStr(dr, "MIT_NO").Trim
        h.TOKSK_NM1 = DrStr(dr, "TOKSK_NM1")
        h.KENMEI = DrStr(dr, "KENMEI")
        h.CHOKUSO_NM1 = DrStr(dr, "CHOKUSO_NM1")
        ' The smallest purchase-order data number from the subquery. It stays 0 when no
        ' purchase-order line refers to this production data.
        h.HDATA_NO = DrInt(dr, "R_HDATA_NO")
        h.TRK_YMD = DrYmd(dr, "TRK_YMD")
        h.MNT_YMD = DrYmd(dr, "MNT_YMD")
        h.CHG_YMD = DrYmd(dr, "CHG_YMD")
        h.INPMAN = DrStr(dr, "INPMAN")
        h.CNTER = DrInt(dr, "CNTER")
        ' The extra lookup runs only for a linked purchase order. When it does not return Ok,
        ' HTU_NO and SIRSK_NM1 keep the empty values from Initialize.
        If h.HDATA_NO <> 0 Then
            Dim ds As DataSet = Nothing
            Try
                ' The data set is disposed in Finally even when the read or the field access
                ' throws.
                If SqlRead(m_Com01, "SELECT H.HTU_NO, H.SIRSK_NM1 FROM D21_HTU_HD AS H WHERE H.KAISYA_CD = @P1 AND H.HDATA_NO = @P2", ds, h.KAISYA_CD, h.HDATA_NO) = Com01Def.Com01Err.Ok Then
                    h.HTU_NO = DrStr(ds.Tables(0).Rows(0), "HTU_NO").Trim
                    h.SIRSK_NM1 = DrStr(ds.Tables(0).Rows(0), "SIRSK_NM1")
                End If
            Finally
                If ds IsNot Nothing Then ds.Dispose()
            End Try
        End If
        Return h
    End Function

    ' 明細を読む (伝区・倉庫・品種・商品マスタの値と、この明細からの発注明細数)
    Private Function ReadBd(ByRef PIO_Hd As gtypPrdHd, ByRef PO_ErrMsg As String) As Integer
        ' Reads the header's detail lines and appends them to its Bd list. Returns 0 on success,
        ' including when there are none, and -255 with a message on a failed read.
        Dim ds As DataSet = Nothing
        Try
            ' RELAY_CNT counts the purchase-order detail lines that point at this exact production
            ' line through PDATA_NO and PMEI_SEQ. Lines come back ordered by line number, then by
            ' sequence number.
            Select Case SqlRead(m_Com01, "SELECT B.*, C.DENKU_RM, S.SOUKO_RM, HS.HIN_SYU_RM, HS.HIN_SYU_BNR, SK.SIRSK_RM, " &
                                "HN.TUKA_CD AS HIN_TUKA_CD, HN.KAZEI_SIRCD AS HIN_KAZEI_SIRCD, HN.TANI_JUR AS HIN_TANI_JUR, HN.HIRI_SUR AS HIN_HIRI_SUR, HN.ZAIKO_YOUHI AS HIN_ZAIKO_YOUHI, " &
                                "HN.GENKA_HOU AS HIN_GENKA_HOU, HN.HGEN_TNK_NUKI AS HIN_HGEN_TNK_NUKI, " &
                                "(SELECT COUNT(*) FROM D22_HTU_BD AS HB WHERE HB.KAISYA_CD = B.KAISYA_CD AND HB.PDATA_NO = B.DATA_NO AND HB.PMEI_SEQ = B.MEI_SEQ) AS RELAY_CNT " &
                                "FROM D62_PRD_BD AS B " &
                                "LEFT JOIN C06_DENKU AS C ON C.KAISYA_CD = B.KAISYA_CD AND C.DENKU_CD = B.DENKU_CD " &
                                "LEFT JOIN M50_SOUKO AS S ON S.KAISYA_CD = B.KAISYA_CD AND S.SOUKO_CD = B.SOUKO_CD " &
                                "LEFT JOIN M62_HIN_SYU AS HS ON HS.KAISYA_CD = B.KAISYA_CD AND HS.HIN_SYU_CD = B.HIN_SYU_CD " &
                                "LEFT JOIN M52_HIN AS HN ON HN.KAISYA_CD = B.KAISYA_CD AND HN.HIN_CD = B.HIN_CD " &
                                "LEFT JOIN M42_SIRSK AS SK ON SK.KAISYA_CD = B.KAISYA_CD AND SK.SIRSK_CD = B.SIRSK_CD " &
                                "WHERE B.KAISYA_CD = @P1 AND B.DATA_NO = @P2 ORDER BY B.LINE_NO, B.MEI_SEQ", ds, PIO_Hd.KAISYA_CD, PIO_Hd.DATA_NO)
                ' Inv means no detail lines and counts as success. The header is kept with an
                ' empty Bd.
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "生産データ明細の読み込みに失敗しました。(データNo[" & PIO_Hd.DATA_NO & "])"
                    Return -255
            End Select
            ' Guards the loop when the read returned no table.
            If ds.Tables.Count = 0 Then Return 0
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim b As New gtypPrdBd
                b.Initialize()
                b.MEI_SEQ = DrInt(dr, "MEI_SEQ")
                b.LINE_NO = DrInt(dr, "LINE_NO")
                b.DENKU_CD = DrStr(dr, "DENKU_CD")
                b.DENKU_RM = DrStr(dr, "DENKU_RM")
                b.SOUKO_CD = DrStr(dr, "SOUKO_CD")
                b.SOUKO_RM = DrStr(dr, "SOUKO_RM")
                b.HIN_CD = DrStr(dr, "HIN_CD")
                b.HIN_NM1 = DrStr(dr, "HIN_NM1")
                b.KIKAKU = DrStr(dr, "KIKAKU")
                b.HIN_SYU_CD = DrStr(dr, "HIN_SYU_CD")
                b.HIN_SYU_RM = DrStr(dr, "HIN_SYU_RM")
                b.HIN_SYU_BNR = CType(DrInt(dr, "HIN_SYU_BNR"), FKDef.genmHinSyuBnr)
                b.KOUSEI_SUR = DrDec(dr, "KOUSEI_SUR")
                b.SUR = DrDec(dr, "SUR")
                b.TANI_NM = DrStr(dr, "TANI_NM")
                b.TANKA = DrDec(dr, "TANKA")
                b.KIN = DrDec(dr, "KIN")
                b.BIKOU = DrStr(dr, "BIKOU")
                b.CHECK_MK = DrInt(dr, "CHECK_MK")
                b.JDATA_NO = DrInt(dr, "JDATA_NO")
                b.JMEI_SEQ = DrInt(dr, "JMEI_SEQ")
                b.SIRSK_CD = DrStr(dr, "SIRSK_CD")
                b.SIRSK_RM = DrStr(dr, "SIRSK_RM")
                b.Hin_TUKA_CD = DrStr(dr, "HIN_TUKA_CD")
                b.Hin_KAZEI_SIRCD = DrStr(dr, "HIN_KAZEI_SIRCD")
                b.Hin_TANI_JUR = DrDec(dr, "HIN_TANI_JUR")
                b.Hin_HIRI_SUR = DrDec(dr, "HIN_HIRI_SUR")
                b.Hin_ZAIKO_YOUHI = CType(DrInt(dr, "HIN_ZAIKO_YOUHI"), FKDef.genmZaikoYouhi)
                b.Hin_GENKA_HOU = CType(DrInt(dr, "HIN_GENKA_HOU"), FKDef.genmGenkaHou)
                ' The standard cost is the item master's HGEN_TNK_NUKI column. GenTnk_LastSir and
                ' GenTnk_SoukoAvg are not set here and keep 0.
                b.GenTnk_Standard = DrDec(dr, "HIN_HGEN_TNK_NUKI")
                b.RelayHtuMeiCnt = DrInt(dr, "RELAY_CNT")
                b.TRK_YMD = DrYmd(dr, "TRK_YMD")
                b.MNT_YMD = DrYmd(dr, "MNT_YMD")
                b.INPMAN = DrStr(dr, "INPMAN")
                b.CNTER = DrInt(dr, "CNTER")
                ' PIO_Hd is passed ByRef, so the lines appear in the caller's structure without
                ' being copied back.
                PIO_Hd.Bd.Add(b)
            Next
            Return 0
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

#Region "更新"
    ''' <summary>
    ''' Column order must match the value array from HdValues position by position, 25 entries each.
    ''' Adding or moving a column means changing both lists together.
    ''' </summary>
    Private Shared ReadOnly C_HD_COLS As String() = {"DEN_NO", "DEN_YMD", "PRD_STATE", "YOTEI_YMD", "START_YMD", "END_YMD", "NOUKI_YMD",
        "KANSEIHIN_CD", "HIN_CD", "SOUKO_CD", "SUR", "KIN", "TANKA", "TAN_CD", "BUKA_CD", "JIGYOU_CD", "MEMO", "CHECK_FL", "DENH_FL",
        "JDATA_NO", "JMEI_SEQ", "JYU_NO", "MNT_YMD", "CHG_YMD", "INPMAN"}
    ''' <summary>
    ''' Column order must match the value array from BdValues position by position, 20 entries each.
    ''' </summary>
    Private Shared ReadOnly C_BD_COLS As String() = {"LINE_NO", "DENKU_CD", "SOUKO_CD", "HIN_CD", "HIN_NM1", "KIKAKU", "HIN_SYU_CD", "KOUSEI_SUR",
        "SUR", "TANI_NM", "TANKA", "KIN", "BIKOU", "CHECK_MK", "JDATA_NO", "JMEI_SEQ", "SIRSK_CD", "MNT_YMD", "CHG_YMD", "INPMAN"}

    ''' <summary>
    ''' 生産伝票を１件追加する。データNoは採番 (伝票分類 A = 生産) し、伝票番号は採番方法が入力でなければ採番の値。
    ''' </summary>
    ''' <param name="PO_SaiWrnMsg">採番範囲の上限が近いときの警告</param>
    ''' <returns>0:正常, -100:他で更新済み, -150:他で削除済み, -255:エラー</returns>
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypPrdHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer
        PO_SaiWrnMsg = ""
        Return WriteOne(enmKouSiji.Add, PI_HdStruct, PI_MntYmd, PI_CanCommit, PO_ErrMsg, PO_SaiWrnMsg)
    End Function

    ''' <summary>生産伝票を１件更新する (ヘッダと、明細は KousinSiji の指示どおり)</summary>
    ''' <returns>0:正常, -100:他で更新済み, -150:他で削除済み, -255:エラー</returns>
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypPrdHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String) As Integer
        Return WriteOne(enmKouSiji.Upd, PI_HdStruct, PI_MntYmd, PI_CanCommit, PO_ErrMsg)
    End Function

    ''' <summary>生産伝票を１件 (明細とも) 削除する</summary>
    ''' <returns>0:正常, -100:他で更新済み, -150:他で削除済み, -255:エラー</returns>
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypPrdHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String) As Integer
        Return WriteOne(enmKouSiji.Del, PI_HdStruct, PI_MntYmd, PI_CanCommit, PO_ErrMsg)
    End Function

    ' １伝票の追加・更新・削除。更新・削除はヘッダをカウンタで排他する
    Private Function WriteOne(ByVal PI_Syori As enmKouSiji, ByRef PI_HdStruct As gtypPrdHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                              ByRef PO_ErrMsg As String, Optional ByRef PO_SaiWrnMsg As String = "") As Integer
        ' Result code. It is set to 0 only after every step has succeeded, or to the nonzero code
        ' of a lock or write.
        Dim rtn As Integer = -255
        Dim ret As Integer
        ' True while this method owns an open transaction. The Finally block rolls back whenever
        ' it is still set.
        Dim blnTran As Boolean = False
        Dim saibanHou As FKDef.genmSaibanHou
        Dim dataNo As Integer, denNo As Integer, minNo As Integer, maxNo As Integer
        Try
            PO_ErrMsg = ""
            ' Lets a caller pass a header with no lines; a delete, or a header-only update, then
            ' runs without touching Bd.
            If PI_HdStruct.Bd Is Nothing Then PI_HdStruct.Bd = New List(Of gtypPrdBd)
            ' When PI_CanCommit is False the caller is expected to own the transaction. This
            ' method then neither commits nor rolls back, even on failure.
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If

            If PI_Syori = enmKouSiji.Add Then
                '採番（生産）: データNoを取る。伝票番号は入力採番ではそのまま
                ret = FK01_GetSaiban(True, C_DEN_BNR, PI_HdStruct.DEN_YMD, saibanHou, dataNo, denNo, PO_ErrMsg, minNo, maxNo)
                If ret <> 0 Then Exit Try
                ' The structure is ByRef, so the caller sees the new data number, and any numbered
                ' voucher number, even if a later step fails and rolls back.
                PI_HdStruct.DATA_NO = dataNo
                ' With the input numbering method the voucher number typed by the user is kept.
                ' Any other method overwrites it with the numbered value.
                If saibanHou <> FKDef.genmSaibanHou.Nyuryoku Then PI_HdStruct.DEN_NO = denNo
            Else
                ' Locks the header row and passes the counter read earlier by the caller. Any
                ' nonzero result, such as the -100 or -150 codes listed for this class, is
                ' returned unchanged without writing anything.
                ret = LockRow(m_Com01, "D61_PRD_HD", "KAISYA_CD = @P1 AND DATA_NO = @P2", {PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO},
                              PI_HdStruct.CNTER, "(生産データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])", PO_ErrMsg)
                If ret <> 0 Then
                    rtn = ret
                    Exit Try
                End If
            End If

            ' Company code and data number identify the header and, on delete, all of its lines.
            Dim hdKeys As Object() = {PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO}
            Select Case PI_Syori
                Case enmKouSiji.Add
                    ' The four extra columns take their values in the same order: TRK_YMD receives
                    ' the maintenance date, CNTER starts at 0, then the company code and data
                    ' number.
                    ret = RunWrite(m_Com01, InsertSql("D61_PRD_HD", C_HD_COLS.Concat({"TRK_YMD", "CNTER", "KAISYA_CD", "DATA_NO"}).ToArray),
                                   Vals(HdValues(PI_HdStruct, PI_MntYmd), PI_MntYmd, 0, PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO), "生産データヘッダ", PI_HdStruct.DATA_NO, 0, PO_ErrMsg)
                Case enmKouSiji.Upd
                    ' Writes every column in C_HD_COLS and increments CNTER so that later updates
                    ' based on the old counter are rejected. The key values follow the column
                    ' values.
                    ret = RunWrite(m_Com01, UpdateSql("D61_PRD_HD", C_HD_COLS, "CNTER = CNTER + 1", {"KAISYA_CD", "DATA_NO"}),
                                   Vals(HdValues(PI_HdStruct, PI_MntYmd), hdKeys), "生産データヘッダ", PI_HdStruct.DATA_NO, 0, PO_ErrMsg)
                Case Else
                    ' The header is removed first, and the lines only if that succeeds. The
                    ' per-line instructions in Bd are ignored on delete.
                    ret = RunWrite(m_Com01, "DELETE FROM D61_PRD_HD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", hdKeys, "生産データヘッダ", PI_HdStruct.DATA_NO, 0, PO_ErrMsg)
                    If ret = 0 Then ret = RunWrite(m_Com01, "DELETE FROM D62_PRD_BD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", hdKeys, "生産データボディ", PI_HdStruct.DATA_NO, 0, PO_ErrMsg, False)
            End Select
            If ret <> 0 Then
                rtn = ret
                Exit Try
            End If

            ' Line processing is skipped for a delete because all of its lines were already
            ' removed above.
            If PI_Syori <> enmKouSiji.Del Then
                For Each b As gtypPrdBd In PI_HdStruct.Bd
                    Dim keys As Object() = {PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, b.MEI_SEQ}
                    '追加する伝票では削除指示以外の明細はすべて追加する
                    Dim siji As enmKouSiji = b.KousinSiji
                    ' For a new voucher, Del becomes Skip and every other instruction, including
                    ' Skip and Upd, becomes Add. For example, lines marked Upd, Skip and Del
                    ' insert two lines.
                    If PI_Syori = enmKouSiji.Add Then siji = If(siji = enmKouSiji.Del, enmKouSiji.Skip, enmKouSiji.Add)
                    Select Case siji
                        Case enmKouSiji.Add
                            ret = RunWrite(m_Com01, InsertSql("D62_PRD_BD", C_BD_COLS.Concat({"TRK_YMD", "CNTER", "KAISYA_CD", "DATA_NO", "MEI_SEQ"}).ToArray),
                                           Vals(BdValues(b, PI_MntYmd), PI_MntYmd, 0, PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, b.MEI_SEQ), "生産データボディ", PI_HdStruct.DATA_NO, b.MEI_SEQ, PO_ErrMsg)
                        Case enmKouSiji.Upd
                            ret = RunWrite(m_Com01, UpdateSql("D62_PRD_BD", C_BD_COLS, "CNTER = CNTER + 1", {"KAISYA_CD", "DATA_NO", "MEI_SEQ"}),
                                           Vals(BdValues(b, PI_MntYmd), keys), "生産データボディ", PI_HdStruct.DATA_NO, b.MEI_SEQ, PO_ErrMsg)
                        Case enmKouSiji.Del
                            ret = RunWrite(m_Com01, "DELETE FROM D62_PRD_BD WHERE KAISYA_CD = @P1 AND DATA_NO = @P2 AND MEI_SEQ = @P3", keys,
                                           "生産データボディ", PI_HdStruct.DATA_NO, b.MEI_SEQ, PO_ErrMsg)
                        ' Skip writes nothing; the line stays in the table as it is.
                        Case Else
                            ret = 0
                    End Select
                    If ret <> 0 Then
                        rtn = ret
                        Exit Try
                    End If
                Next
            End If

            ' Commit happens only after the header and every line have succeeded. Clearing the
            ' flag stops the Finally block from rolling back.
            If PI_CanCommit Then
                m_Com01.Commit()
                blnTran = False
            End If

            '採番数が５万を切る時に警告メッセージを表示する
            If PI_Syori = enmKouSiji.Add AndAlso maxNo <> 0 AndAlso maxNo - dataNo < 50000 Then
                ' Runs after commit and does not change the result. Example: an upper limit of
                ' 999999 with data number 960000 leaves 39999, and the message shows "39,999".
                PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf & "伝票分類＝生産のデータNoが、" & vbCrLf &
                               "あと " & Format(maxNo - dataNo, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf &
                               vbCrLf & "システム担当者に連絡して下さい。"
            End If
            rtn = 0

        Catch ex As Exception
            ' The result stays at its -255 initial value unless a lock or write had already stored
            ' its own code.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & C_CLASS_NAME & vbCrLf & "WriteOne"
        Finally
            ' Reached on every Exit Try and every exception while the transaction opened here is
            ' still active.
            If blnTran Then m_Com01.RollBack()
        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Builds the header values in C_HD_COLS order. h is ByRef, so the recalculated KIN and TANKA
    ''' are also written into the caller's structure.
    ''' </summary>
    Private Shared Function HdValues(ByRef h As gtypPrdHd, ByVal PI_MntYmd As String) As Object()
        '払出金額は削除指示の行を除く明細の合計、完成品単価は金額÷数量
        Dim kin As Decimal = 0
        ' Lines marked Skip are still counted because, on an update, they remain stored and belong
        ' to the voucher. On a new voucher they are inserted.
        For Each b As gtypPrdBd In h.Bd
            ' Example: lines of 1000 (Add), 500 (Skip) and 300 (Del) give 1500.
            If b.KousinSiji <> enmKouSiji.Del Then kin += b.KIN
        Next
        h.KIN = kin
        ' A zero quantity gives a unit price of 0 instead of dividing by zero. Example: a total of
        ' 1500 over a quantity of 4 gives 375 before rounding to gKetaTANKA_SYOSU_CALC decimal
        ' places.
        h.TANKA = If(h.SUR = 0, 0D, COM07_RoundDecimal(kin / h.SUR, gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, False))
        ' The HIN_CD column receives the same finished-item code as KANSEIHIN_CD. JYU_NO is empty
        ' without a linked order, otherwise it is trimmed and left-padded with spaces to 9
        ' characters, so "123" becomes six spaces then 123. MNT_YMD and CHG_YMD both take the
        ' maintenance date.
        Return {h.DEN_NO, NzStr(h.DEN_YMD), CInt(h.PRD_STATE), NzStr(h.YOTEI_YMD), NzStr(h.START_YMD), NzStr(h.END_YMD), NzStr(h.NOUKI_YMD),
                NzStr(h.KANSEIHIN_CD), NzStr(h.KANSEIHIN_CD), NzStr(h.SOUKO_CD), h.SUR, h.KIN, h.TANKA, NzStr(h.TAN_CD), NzStr(h.BUKA_CD),
                NzStr(h.JIGYOU_CD), NzStr(h.MEMO), h.CHECK_FL, h.DENH_FL, h.JDATA_NO, h.JMEI_SEQ, If(h.JDATA_NO = 0, "", NzStr(h.JYU_NO).Trim.PadLeft(9)),
                PI_MntYmd, PI_MntYmd, gstrInpMan}
    End Function

    ''' <summary>
    ''' Builds the line values in C_BD_COLS order. As with the header, both the maintenance date and
    ''' the change date take PI_MntYmd, and the input user comes from gstrInpMan.
    ''' </summary>
    Private Shared Function BdValues(ByRef b As gtypPrdBd, ByVal PI_MntYmd As String) As Object()
        Return {b.LINE_NO, NzStr(b.DENKU_CD), NzStr(b.SOUKO_CD), NzStr(b.HIN_CD), NzStr(b.HIN_NM1), NzStr(b.KIKAKU), NzStr(b.HIN_SYU_CD),
                b.KOUSEI_SUR, b.SUR, NzStr(b.TANI_NM), b.TANKA, b.KIN, NzStr(b.BIKOU), b.CHECK_MK, b.JDATA_NO, b.JMEI_SEQ, NzStr(b.SIRSK_CD),
                PI_MntYmd, PI_MntYmd, gstrInpMan}
    End Function

#End Region

End Class
