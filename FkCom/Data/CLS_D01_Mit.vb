Imports System.Text

''' <summary>
''' 見積データ D01_MIT_HD (ヘッダ) / D02_MIT_BD (明細) の読込と更新。
''' 読込の戻値 0:正常  15:該当なし  -255:エラー。
''' 更新の戻値 Com01Err.Nml:正常  Haita:他で更新・削除済み、または処理中  Jyu:主キー重複  Err:エラー。
''' </summary>
Public Class CLS_D01_Mit
    ''' <summary>
    ''' Appended, with the method name, to exception messages and used in the constructor's error
    ''' text.
    ''' </summary>
    Private Const C_CLASS_NAME As String = "CLS_D01_Mit"

    ''' <summary>
    ''' Shared by every read and write and by BeginTrans, Commit and RollBack, so all statements of
    ''' one update run on the same Com01 instance.
    ''' </summary>
    Private m_Com01 As Com01

    ''' <summary>
    ''' Search conditions read by GetDenpyoLst. GetOneDenpyo overwrites them with Initialize and its
    ''' own data number, so conditions set beforehand are lost after calling it.
    ''' </summary>
    Public m_Joken As gtypSearch

    ''' <summary>更新指示</summary>
    Public Enum enmKouSiji As Integer
        ''' <summary>
        ''' Per-row instruction for UpdateOneDenpyo: Del deletes the body row, Add inserts it, Upd
        ''' rewrites it, and Skip (the value Initialize gives, and so every row as read) leaves it
        ''' untouched.
        ''' </summary>
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum

    ''' <summary>検索条件 (OrderBy は MH. で始まる並び順の列)</summary>
    Public Structure gtypSearch
        ''' <summary>
        ''' A zero number or an empty string means that bound is not applied; every bound that is
        ''' set is inclusive.
        ''' </summary>
        Public DataNo_Fr As Integer
        Public DataNo_To As Integer
        Public MitNo_Fr As String
        Public MitNo_To As String
        Public TokskCd As String
        Public DenYmd_Fr As String
        Public DenYmd_To As String
        ''' <summary>
        ''' OrderBy is placed verbatim after ORDER BY; because the query joins other tables, columns
        ''' should be qualified with MH., and an empty value sorts by MH.MDATA_NO.
        ''' </summary>
        Public OrderBy As String

        ''' <summary>
        ''' Gives the string fields empty strings so the Trim calls in GetDenpyoLst never meet
        ''' Nothing.
        ''' </summary>
        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            MitNo_Fr = ""
            MitNo_To = ""
            TokskCd = ""
            DenYmd_Fr = ""
            DenYmd_To = ""
            OrderBy = ""
        End Sub
    End Structure

    ''' <summary>見積ボディ</summary>
    Public Structure gtypMitBd
        ''' <summary>
        ''' MMEI_SEQ, together with the header's KAISYA_CD and MDATA_NO, is the key used to insert,
        ''' update and delete the row; LINE_NO is the first sort key when reading.
        ''' </summary>
        Public MMEI_SEQ As Integer
        Public LINE_NO As Integer
        Public DENKU_CD As String
        Public SOUKO_CD As String
        Public HIN_CD As String
        Public HIN_NM1 As String
        Public KIKAKU As String
        Public HIN_SYU_CD As String
        Public KAZEI_CD As String
        Public ZEIRIT As Integer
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
        Public GENTANKA As Decimal
        Public GENKA As Decimal
        Public GEN_ZEIOFF As Decimal
        Public GEN_ZEI As Decimal
        Public GAI_TANKA As Decimal
        Public GAI_KIN As Decimal
        Public SIRSK_CD As String
        Public BIKOU As String
        Public JYU_SUMI_FL As FKDef.genmJyuSumiFl
        Public CHECK_MK As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' Read from the row, and Initialize sets -1; UpdateOneDenpyo does not pass it, so body
        ''' rows are matched on their key alone.
        ''' </summary>
        Public CNTER As Integer
        Public KousinSiji As enmKouSiji
        ''' <summary>
        ''' DENKU_RM through KAZEI_RM are names filled from the joins in ReadBd; they are not in
        ''' C_BD_COLS and are never written back.
        ''' </summary>
        Public DENKU_RM As String
        Public SOUKO_RM As String
        Public Sou_JIGYOU_CD As String
        Public HIN_SYU_RM As String
        Public KAZEI_RM As String

        Public Sub Initialize()
            MMEI_SEQ = 0 : LINE_NO = 0 : DENKU_CD = "" : SOUKO_CD = "" : HIN_CD = "" : HIN_NM1 = "" : KIKAKU = ""
            HIN_SYU_CD = "" : KAZEI_CD = "" : ZEIRIT = 0 : TANKA_FL = FKDef.genmTankaFl.parSur
            IRI_SUR = 0 : CASE_SUR = 0 : TANI_JUR = 0 : SUR = 0 : TANI_NM = "" : JUR = 0 : TANKA = 0 : KIN = 0
            ZEIOFF = 0 : ZEI = 0 : IKKATUZEI = 0 : GENTANKA = 0 : GENKA = 0 : GEN_ZEIOFF = 0 : GEN_ZEI = 0 : GAI_TANKA = 0 : GAI_KIN = 0
            SIRSK_CD = "" : BIKOU = "" : JYU_SUMI_FL = FKDef.genmJyuSumiFl.Mi : CHECK_MK = 0
            TRK_YMD = "" : MNT_YMD = "" : CHG_YMD = "" : INPMAN = "" : CNTER = -1 : KousinSiji = enmKouSiji.Skip
            DENKU_RM = "" : SOUKO_RM = "" : Sou_JIGYOU_CD = "" : HIN_SYU_RM = "" : KAZEI_RM = ""
        End Sub
    End Structure

    ''' <summary>見積ヘッダ</summary>
    Public Structure gtypMitHd
        ''' <summary>
        ''' KAISYA_CD and MDATA_NO identify the header and are the keys for every body row written
        ''' under it.
        ''' </summary>
        Public KAISYA_CD As String
        Public MDATA_NO As Integer
        Public MIT_NO As String
        Public MIT_STATE As FKDef.genmMitState
        Public APPROVAL_FL As FKDef.genmApprovalFl
        Public APPROVER_CD As String
        Public APPROVAL_YMD As String
        Public DEN_YMD As String
        Public YUKO_YMD As String
        Public TOKSK_CD As String
        Public TOKSK_NM1 As String
        Public TOKSK_NM2 As String
        Public KENMEI As String
        Public NOUNYU_NM1 As String
        Public NOUNYU_NM2 As String
        Public GENKAKE_FL As FKDef.genmGenKakeFl
        Public TAX_PROC_FL As FKDef.genmTaxProcFl
        Public TAN_CD As String
        Public BUKA_CD As String
        Public JIGYOU_CD As String
        Public TUKA_CD As String
        Public RATE As Decimal
        Public MEMO As String
        Public JYU_RELAY_FL As FKDef.genmJyuRelayFl
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' Passed to LockRow as the counter the row is expected to hold; the header UPDATE raises
        ''' the stored value by one but does not change this field, so a struct that has been used
        ''' for one successful update still carries the old counter.
        ''' </summary>
        Public CNTER As Integer
        ''' <summary>
        ''' TOKSK_RM, TAN_RM and APPROVER_NM come from the LEFT JOINs and are read-only here.
        ''' </summary>
        Public TOKSK_RM As String
        Public TAN_RM As String
        Public APPROVER_NM As String
        ''' <summary>
        ''' Body rows, filled by ReadBd unless only headers were requested. A plain copy of this
        ''' structure shares the same list object, which is why Clone exists.
        ''' </summary>
        Public Bd As List(Of gtypMitBd)
        Public KousinSiji As enmKouSiji

        ''' <summary>
        ''' Defaults for a new header, among them currency JPY at rate 1; Bd gets a fresh empty
        ''' list, so the structure must be initialized before rows are added.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = "" : MDATA_NO = 0 : MIT_NO = "" : MIT_STATE = FKDef.genmMitState.Mitumori
            APPROVAL_FL = FKDef.genmApprovalFl.EndApprove : APPROVER_CD = "" : APPROVAL_YMD = ""
            DEN_YMD = "" : YUKO_YMD = "" : TOKSK_CD = "" : TOKSK_NM1 = "" : TOKSK_NM2 = "" : KENMEI = ""
            NOUNYU_NM1 = "" : NOUNYU_NM2 = "" : GENKAKE_FL = FKDef.genmGenKakeFl.Kake : TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            TAN_CD = "" : BUKA_CD = "" : JIGYOU_CD = "" : TUKA_CD = "JPY" : RATE = 1 : MEMO = ""
            JYU_RELAY_FL = FKDef.genmJyuRelayFl.Nasi
            TRK_YMD = "" : MNT_YMD = "" : CHG_YMD = "" : INPMAN = "" : CNTER = -1
            TOKSK_RM = "" : TAN_RM = "" : APPROVER_NM = ""
            Bd = New List(Of gtypMitBd)
            KousinSiji = enmKouSiji.Skip
        End Sub

        ''' <summary>
        ''' Copying Me copies every value field, then Bd is replaced by a new list holding copies of
        ''' the body structures, so editing the clone's rows leaves the original untouched; a
        ''' Nothing Bd becomes an empty list.
        ''' </summary>
        Public Function Clone() As gtypMitHd
            Dim c As gtypMitHd = Me
            c.Bd = New List(Of gtypMitBd)(If(Bd, New List(Of gtypMitBd)))
            Return c
        End Function
    End Structure

    ' 書込む列 (構造体の値は HdValues / BdValues が同じ順に並べる)
    Private Shared ReadOnly C_HD_COLS As String() = {"MIT_NO", "MIT_STATE", "APPROVAL_FL", "APPROVER_CD", "APPROVAL_YMD", "DEN_YMD", "YUKO_YMD",
        "TOKSK_CD", "TOKSK_NM1", "TOKSK_NM2", "KENMEI", "NOUNYU_NM1", "NOUNYU_NM2", "GENKAKE_FL", "TAX_PROC_FL", "TAN_CD", "BUKA_CD", "JIGYOU_CD",
        "TUKA_CD", "RATE", "MEMO", "MNT_YMD", "CHG_YMD", "INPMAN"}
    ''' <summary>
    ''' Both arrays have positional twins: C_HD_COLS has 24 names matching HdValues and C_BD_COLS
    ''' has 34 matching BdValues, so adding or moving a column means changing both in step. Keys,
    ''' CNTER and TRK_YMD are not listed; CNTER changes only through the increment expression and
    ''' TRK_YMD only on body insert.
    ''' </summary>
    Private Shared ReadOnly C_BD_COLS As String() = {"LINE_NO", "DENKU_CD", "SOUKO_CD", "HIN_CD", "HIN_NM1", "KIKAKU", "HIN_SYU_CD", "KAZEI_CD", "ZEIRIT",
        "TANKA_FL", "IRI_SUR", "CASE_SUR", "TANI_JUR", "SUR", "TANI_NM", "JUR", "TANKA", "KIN", "ZEIOFF", "ZEI", "IKKATUZEI", "GENTANKA", "GENKA",
        "GEN_ZEIOFF", "GEN_ZEI", "GAI_TANKA", "GAI_KIN", "SIRSK_CD", "BIKOU", "JYU_SUMI_FL", "CHECK_MK", "MNT_YMD", "CHG_YMD", "INPMAN"}

    ''' <summary>
    ''' Throws at once when PI_Com01 is Nothing, so every later method can use m_Com01 without
    ''' checking.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        m_Joken.Initialize()
    End Sub

#Region "読込"
    ''' <summary>見積データ(１伝票分)を読み込む</summary>
    ''' <returns>0:正常, 15:該当なし, -255:エラー</returns>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypMitHd, ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        ' Reuses GetDenpyoLst with equal from and to bounds. A PI_DataNo of 0 applies no number
        ' filter, so every header of the company is read and the one with the lowest MDATA_NO is
        ' returned. PO_Struct is left unchanged unless the result is 0.
        Dim lst As New List(Of gtypMitHd)
        m_Joken.Initialize()
        m_Joken.DataNo_Fr = PI_DataNo
        m_Joken.DataNo_To = PI_DataNo
        GetOneDenpyo = GetDenpyoLst(lst, PO_ErrMsg, PI_GetHdOnly)
        If GetOneDenpyo = 0 Then PO_Struct = lst(0)
    End Function

    ''' <summary>見積データ(複数)を m_Joken の条件で読み込む</summary>
    ''' <returns>0:正常, 15:該当なし, -255:エラー</returns>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypMitHd), ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        Dim ds As DataSet = Nothing
        ' The company code gstrKaiCd is the first value and binds to @P1; each Prm call receives
        ' the same list for the conditions that are set.
        Dim vals As New List(Of Object) From {gstrKaiCd}
        ' Starts as -255 so every Exit Try and every exception ends in the error code unless a
        ' later line sets 15 or 0.
        GetDenpyoLst = -255
        Try
            PO_ErrMsg = ""
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "見積データを設定するリストがNothingです"
                Exit Try
            End If
            ' The list is cleared first, so on 15 it comes back empty; if a later body read fails,
            ' the headers added before the failure stay in it even though -255 is returned.
            PO_DataList.Clear()

            Dim sql As New StringBuilder
            ' LEFT JOINs keep headers whose customer or staff codes have no master row, and ISNULL
            ' turns the missing names into empty strings. M29_TANTO is joined twice, once for the
            ' person in charge and once for the approver.
            sql.Append("SELECT MH.*, ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, ISNULL(TN.TAN_RM, '') AS TAN_RM, ISNULL(TN2.TAN_NM, '') AS APPROVER_NM ")
            sql.Append("FROM D01_MIT_HD AS MH ")
            sql.Append("LEFT JOIN M32_TOKSK AS TK ON TK.KAISYA_CD = MH.KAISYA_CD AND TK.TOKSK_CD = MH.TOKSK_CD ")
            sql.Append("LEFT JOIN M29_TANTO AS TN ON TN.KAISYA_CD = MH.KAISYA_CD AND TN.TAN_CD = MH.TAN_CD ")
            sql.Append("LEFT JOIN M29_TANTO AS TN2 ON TN2.KAISYA_CD = MH.KAISYA_CD AND TN2.TAN_CD = MH.APPROVER_CD ")
            sql.Append("WHERE MH.KAISYA_CD = @P1 ")
            With m_Joken
                If .DataNo_Fr <> 0 Then sql.Append(Prm(vals, " AND MH.MDATA_NO >= ", .DataNo_Fr))
                If .DataNo_To <> 0 Then sql.Append(Prm(vals, " AND MH.MDATA_NO <= ", .DataNo_To))
                ' Bounds are trimmed and left-padded to 9 characters, as HdValues stores MIT_NO,
                ' so string comparison follows number order: "123" becomes six spaces plus "123"
                ' and sorts before "1000" padded the same way.
                If .MitNo_Fr <> "" Then sql.Append(Prm(vals, " AND MH.MIT_NO >= ", .MitNo_Fr.Trim.PadLeft(9)))
                If .MitNo_To <> "" Then sql.Append(Prm(vals, " AND MH.MIT_NO <= ", .MitNo_To.Trim.PadLeft(9)))
                If .TokskCd <> "" Then sql.Append(Prm(vals, " AND MH.TOKSK_CD = ", .TokskCd))
                If .DenYmd_Fr <> "" Then sql.Append(Prm(vals, " AND MH.DEN_YMD >= ", .DenYmd_Fr))
                If .DenYmd_To <> "" Then sql.Append(Prm(vals, " AND MH.DEN_YMD <= ", .DenYmd_To))
                sql.Append(" ORDER BY " & If(.OrderBy = "", "MH.MDATA_NO", .OrderBy))
            End With

            ' Inv from SqlRead means no rows and gives 15 with an empty message; any other non-Ok
            ' result is an error.
            Select Case SqlRead(m_Com01, sql.ToString, ds, vals.ToArray)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    GetDenpyoLst = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "見積データの読み込みに失敗しました。"
                    Exit Try
            End Select

            For Each dr As DataRow In ds.Tables(0).Rows
                Dim hd As gtypMitHd = SetToStructHd(dr)
                If Not PI_GetHdOnly Then
                    ' This costs one extra query per header; the first body read that fails stops
                    ' the loop with -255, and that header is not added.
                    If ReadBd(hd, PO_ErrMsg) <> 0 Then Exit Try
                End If
                PO_DataList.Add(hd)
            Next
            GetDenpyoLst = 0

        Catch ex As Exception
            ' The return value stays -255; the message gets the class and method names.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & C_CLASS_NAME & vbCrLf & "GetDenpyoLst"
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Initialize runs first so fields not read here get their defaults. Codes are trimmed, which
    ''' also removes the left padding MIT_NO gets when written, while names, memo and remarks are
    ''' kept as stored. Integer flags are cast to their enums without a range check.
    ''' </summary>
    Private Shared Function SetToStructHd(ByVal dr As DataRow) As gtypMitHd
        Dim h As New gtypMitHd
        h.Initialize()
        h.KAISYA_CD = DrStr(dr, "KAISYA_CD").Trim
        h.MDATA_NO = DrInt(dr, "MDATA_NO")
        h.MIT_NO = DrStr(dr, "MIT_NO").Trim
        h.MIT_STATE = CType(DrInt(dr, "MIT_STATE"), FKDef.genmMitState)
        h.APPROVAL_FL = CType(DrInt(dr, "APPROVAL_FL"), FKDef.genmApprovalFl)
        h.APPROVER_CD = DrStr(dr, "APPROVER_CD").Trim
        h.APPROVAL_YMD = DrStr(dr, "APPROVAL_YMD").Trim
        h.DEN_YMD = DrStr(dr, "DEN_YMD").Trim
        h.YUKO_YMD = DrStr(dr, "YUKO_YMD").Trim
        h.TOKSK_CD = DrStr(dr, "TOKSK_CD").Trim
        h.TOKSK_NM1 = DrStr(dr, "TOKSK_NM1")
        h.TOKSK_NM2 = DrStr(dr, "TOKSK_NM2")
        h.KENMEI = DrStr(dr, "KENMEI")
        h.NOUNYU_NM1 = DrStr(dr, "NOUNYU_NM1")
        h.NOUNYU_NM2 = DrStr(dr, "NOUNYU_NM2")
        h.GENKAKE_FL = CType(DrInt(dr, "GENKAKE_FL"), FKDef.genmGenKakeFl)
        h.TAX_PROC_FL = CType(DrInt(dr, "TAX_PROC_FL"), FKDef.genmTaxProcFl)
        h.TAN_CD = DrStr(dr, "TAN_CD").Trim
        h.BUKA_CD = DrStr(dr, "BUKA_CD").Trim
        h.JIGYOU_CD = DrStr(dr, "JIGYOU_CD").Trim
        h.TUKA_CD = DrStr(dr, "TUKA_CD").Trim
        h.RATE = DrDec(dr, "RATE")
        h.MEMO = DrStr(dr, "MEMO")
        ' JYU_RELAY_FL is read but is not in C_HD_COLS, so UpdateOneDenpyo never writes it.
        h.JYU_RELAY_FL = CType(DrInt(dr, "JYU_RELAY_FL"), FKDef.genmJyuRelayFl)
        h.TRK_YMD = DrYmd(dr, "TRK_YMD")
        h.MNT_YMD = DrYmd(dr, "MNT_YMD")
        h.CHG_YMD = DrYmd(dr, "CHG_YMD")
        h.INPMAN = DrStr(dr, "INPMAN").Trim
        h.CNTER = DrInt(dr, "CNTER")
        h.TOKSK_RM = DrStr(dr, "TOKSK_RM").Trim
        h.TAN_RM = DrStr(dr, "TAN_RM").Trim
        h.APPROVER_NM = DrStr(dr, "APPROVER_NM").Trim
        Return h
    End Function

    ' 明細を読む (伝区・倉庫・品種・課税の名称)
    Private Function ReadBd(ByRef PIO_Hd As gtypMitHd, ByRef PO_ErrMsg As String) As Integer
        ' Appends to PIO_Hd.Bd rather than replacing it. There is no Catch: exceptions rise to
        ' GetDenpyoLst's handler, while Finally still disposes the DataSet.
        Dim ds As DataSet = Nothing
        Try
            ' Bodies are sorted by LINE_NO and then MMEI_SEQ. The tax join matches on KAZEI alone,
            ' without the company code, unlike the other masters.
            Select Case SqlRead(m_Com01, "SELECT MB.*, ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, " &
                                "ISNULL(SK.JIGYOU_CD, '') AS Sou_JIGYOU_CD, ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ISNULL(KH.KAZEI_RM, '') AS KAZEI_RM " &
                                "FROM D02_MIT_BD AS MB " &
                                "LEFT JOIN C06_DENKU AS DK ON DK.KAISYA_CD = MB.KAISYA_CD AND DK.DENKU_CD = MB.DENKU_CD " &
                                "LEFT JOIN M50_SOUKO AS SK ON SK.KAISYA_CD = MB.KAISYA_CD AND SK.SOUKO_CD = MB.SOUKO_CD " &
                                "LEFT JOIN M62_HIN_SYU AS HS ON HS.KAISYA_CD = MB.KAISYA_CD AND HS.HIN_SYU_CD = MB.HIN_SYU_CD " &
                                "LEFT JOIN M01_KAZEI_HD AS KH ON KH.KAZEI = MB.KAZEI_CD " &
                                "WHERE MB.KAISYA_CD = @P1 AND MB.MDATA_NO = @P2 ORDER BY MB.LINE_NO, MB.MMEI_SEQ", ds, PIO_Hd.KAISYA_CD, PIO_Hd.MDATA_NO)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    ' Having no body rows is not an error: the header is kept with an empty Bd.
                    Return 0
                Case Else
                    PO_ErrMsg = "見積データ明細の読み込みに失敗しました。(データNo[" & PIO_Hd.MDATA_NO & "])"
                    Return -255
            End Select
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim b As New gtypMitBd
                b.Initialize()
                b.MMEI_SEQ = DrInt(dr, "MMEI_SEQ")
                b.LINE_NO = DrInt(dr, "LINE_NO")
                b.DENKU_CD = DrStr(dr, "DENKU_CD").Trim
                b.SOUKO_CD = DrStr(dr, "SOUKO_CD").Trim
                b.HIN_CD = DrStr(dr, "HIN_CD").Trim
                b.HIN_NM1 = DrStr(dr, "HIN_NM1")
                b.KIKAKU = DrStr(dr, "KIKAKU")
                b.HIN_SYU_CD = DrStr(dr, "HIN_SYU_CD").Trim
                b.KAZEI_CD = DrStr(dr, "KAZEI_CD").Trim
                b.ZEIRIT = DrInt(dr, "ZEIRIT")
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
                b.GENTANKA = DrDec(dr, "GENTANKA")
                b.GENKA = DrDec(dr, "GENKA")
                b.GEN_ZEIOFF = DrDec(dr, "GEN_ZEIOFF")
                b.GEN_ZEI = DrDec(dr, "GEN_ZEI")
                b.GAI_TANKA = DrDec(dr, "GAI_TANKA")
                b.GAI_KIN = DrDec(dr, "GAI_KIN")
                b.SIRSK_CD = DrStr(dr, "SIRSK_CD").Trim
                b.BIKOU = DrStr(dr, "BIKOU")
                b.JYU_SUMI_FL = CType(DrInt(dr, "JYU_SUMI_FL"), FKDef.genmJyuSumiFl)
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
                b.KAZEI_RM = DrStr(dr, "KAZEI_RM").Trim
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
    ''' 見積伝票更新処理（１伝票）: ヘッダをカウンタで排他して書き換え、明細を更新指示ごとに追加・更新・削除する。
    ''' </summary>
    ''' <param name="PI_MntYmd">更新日時</param>
    ''' <param name="PI_CanCommit">True: この関数でトランザクションを開始・確定する</param>
    ''' <returns>Nml:正常, Haita:他で更新・削除済み・処理中, Jyu:主キー重複, Err:エラー</returns>
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypMitHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String) As Integer
        ' Starts as Err so an exception, or any early exit that sets no other code, returns Err.
        UpdateOneDenpyo = Com01Def.Com01Err.Err
        Dim blnTran As Boolean = False
        Dim ret As Integer
        Try
            PO_ErrMsg = ""
            ' With PI_CanCommit False the caller owns the transaction: this function neither
            ' begins, commits nor rolls back, so on failure the caller must roll back the header
            ' and body writes already done.
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If

            ' Any non-zero result from LockRow, which receives the struct's CNTER, ends the update
            ' as Haita with LockRow's message.
            ret = LockRow(m_Com01, "D01_MIT_HD", "KAISYA_CD = @P1 AND MDATA_NO = @P2", {PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO},
                          PI_HdStruct.CNTER, "(見積データヘッダ　データNo[" & PI_HdStruct.MDATA_NO & "])", PO_ErrMsg)
            If ret <> 0 Then
                UpdateOneDenpyo = Com01Def.Com01Err.Haita
                Exit Try
            End If

            ' The header is always rewritten, even when no body row changes, and its counter is
            ' raised by one; NeedRow True turns zero affected rows into Haita. Seq 0 keeps the
            ' body sequence out of the message.
            ret = RunWrite(UpdateSql("D01_MIT_HD", C_HD_COLS, "CNTER = CNTER + 1", {"KAISYA_CD", "MDATA_NO"}),
                           Vals(HdValues(PI_HdStruct, PI_MntYmd), PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO),
                           True, "見積データヘッダ", PI_HdStruct.MDATA_NO, 0, PO_ErrMsg)
            If ret <> Com01Def.Com01Err.Ok Then
                UpdateOneDenpyo = ret
                Exit Try
            End If

            ' Rows run in list order and the first failure stops the loop; when this function owns
            ' the transaction, Finally then rolls back the header and the earlier rows too.
            For Each b As gtypMitBd In PI_HdStruct.Bd
                Dim keys As Object() = {PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, b.MMEI_SEQ}
                Select Case b.KousinSiji
                    Case enmKouSiji.Add
                        ' The insert adds TRK_YMD set to PI_MntYmd, CNTER 0 and the three keys,
                        ' giving 39 columns matched by 39 values. MMEI_SEQ is supplied by the
                        ' caller, and a duplicate comes back from RunWrite as Jyu.
                        ret = RunWrite(InsertSql("D02_MIT_BD", C_BD_COLS.Concat({"TRK_YMD", "CNTER", "KAISYA_CD", "MDATA_NO", "MMEI_SEQ"}).ToArray),
                                       Vals(BdValues(b, PI_MntYmd), PI_MntYmd, 0, PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, b.MMEI_SEQ),
                                       False, "見積データボディ", PI_HdStruct.MDATA_NO, b.MMEI_SEQ, PO_ErrMsg)
                    Case enmKouSiji.Upd
                        ' Updates need the row to exist: if it was deleted elsewhere, the result
                        ' is Haita.
                        ret = RunWrite(UpdateSql("D02_MIT_BD", C_BD_COLS, "CNTER = CNTER + 1", {"KAISYA_CD", "MDATA_NO", "MMEI_SEQ"}),
                                       Vals(BdValues(b, PI_MntYmd), keys), True, "見積データボディ", PI_HdStruct.MDATA_NO, b.MMEI_SEQ, PO_ErrMsg)
                    Case enmKouSiji.Del
                        ' NeedRow is False here, so deleting a row that is already gone still
                        ' counts as Ok.
                        ret = RunWrite("DELETE FROM D02_MIT_BD WHERE KAISYA_CD = @P1 AND MDATA_NO = @P2 AND MMEI_SEQ = @P3", keys,
                                       False, "見積データボディ", PI_HdStruct.MDATA_NO, b.MMEI_SEQ, PO_ErrMsg)
                    Case Else
                        ret = Com01Def.Com01Err.Ok
                End Select
                If ret <> Com01Def.Com01Err.Ok Then
                    UpdateOneDenpyo = ret
                    Exit Try
                End If
            Next

            If PI_CanCommit Then
                ' blnTran is cleared only after Commit returns; if Commit throws, the Finally
                ' block still rolls back.
                m_Com01.Commit()
                blnTran = False
            End If
            ' Success is reported as Nml, while RunWrite and the checks above use Ok.
            UpdateOneDenpyo = Com01Def.Com01Err.Nml

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & C_CLASS_NAME & vbCrLf & "UpdateOneDenpyo"
        Finally
            ' Rolls back only a transaction this call started and has not committed, which covers
            ' every Exit Try and every exception.
            If blnTran Then m_Com01.RollBack()
        End Try
    End Function

    Private Shared Function HdValues(ByRef h As gtypMitHd, ByVal PI_MntYmd As String) As Object()
        ' Values must stay in C_HD_COLS order. MIT_NO is trimmed and left-padded to 9, matching
        ' the search bounds; MNT_YMD and CHG_YMD both get PI_MntYmd, and INPMAN comes from
        ' gstrInpMan, not from the struct.
        Return {NzStr(h.MIT_NO).Trim.PadLeft(9), CInt(h.MIT_STATE), CInt(h.APPROVAL_FL), NzStr(h.APPROVER_CD), NzStr(h.APPROVAL_YMD), NzStr(h.DEN_YMD), NzStr(h.YUKO_YMD),
                NzStr(h.TOKSK_CD), NzStr(h.TOKSK_NM1), NzStr(h.TOKSK_NM2), NzStr(h.KENMEI), NzStr(h.NOUNYU_NM1), NzStr(h.NOUNYU_NM2),
                CInt(h.GENKAKE_FL), CInt(h.TAX_PROC_FL), NzStr(h.TAN_CD), NzStr(h.BUKA_CD), NzStr(h.JIGYOU_CD), NzStr(h.TUKA_CD), h.RATE,
                NzStr(h.MEMO), PI_MntYmd, PI_MntYmd, gstrInpMan}
    End Function

    Private Shared Function BdValues(ByRef b As gtypMitBd, ByVal PI_MntYmd As String) As Object()
        ' Values keep the same order as C_BD_COLS; the last three follow the header rule for
        ' MNT_YMD, CHG_YMD and INPMAN.
        Return {b.LINE_NO, NzStr(b.DENKU_CD), NzStr(b.SOUKO_CD), NzStr(b.HIN_CD), NzStr(b.HIN_NM1), NzStr(b.KIKAKU), NzStr(b.HIN_SYU_CD),
                NzStr(b.KAZEI_CD), b.ZEIRIT, CInt(b.TANKA_FL), b.IRI_SUR, b.CASE_SUR, b.TANI_JUR, b.SUR, NzStr(b.TANI_NM), b.JUR, b.TANKA, b.KIN,
                b.ZEIOFF, b.ZEI, b.IKKATUZEI, b.GENTANKA, b.GENKA, b.GEN_ZEIOFF, b.GEN_ZEI, b.GAI_TANKA, b.GAI_KIN, NzStr(b.SIRSK_CD), NzStr(b.BIKOU), CInt(b.JYU_SUMI_FL),
                b.CHECK_MK, PI_MntYmd, PI_MntYmd, gstrInpMan}
    End Function

    ' 書込みを実行する。PI_NeedRow: 0件なら他で削除済み (Haita)。戻値 Ok / Haita / Jyu / Err
    Private Function RunWrite(ByVal PI_Sql As String, ByVal PI_Vals As Object(), ByVal PI_NeedRow As Boolean, ByVal PI_Name As String,
                              ByVal PI_DataNo As Integer, ByVal PI_Seq As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim cnt As Integer
        Dim where As String = "(" & PI_Name & "　データNo[" & PI_DataNo & "]" & If(PI_Seq <> 0, "　明細SEQ[" & PI_Seq & "]", "") & ")"
        Select Case SqlRun(m_Com01, PI_Sql, cnt, PI_Vals)
            Case Com01Def.Com01Err.Ok
                ' Ok with zero rows becomes Haita only when PI_NeedRow is set; deletes and inserts
                ' pass False.
                If PI_NeedRow AndAlso cnt = 0 Then
                    PO_ErrMsg = "他端末もしくは自端末により削除されています。" & vbCrLf & where
                    Return Com01Def.Com01Err.Haita
                End If
                Return Com01Def.Com01Err.Ok
            ' A lock error and a vanished row both map to Haita, a primary-key error maps to Jyu,
            ' and anything else maps to Err.
            Case Com01Def.Com01Err.LockErr
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & where
                Return Com01Def.Com01Err.Haita
            Case Com01Def.Com01Err.PrKeyErr
                PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & where
                Return Com01Def.Com01Err.Jyu
            Case Else
                PO_ErrMsg = PI_Name & "の更新に失敗しました。" & vbCrLf & where
                Return Com01Def.Com01Err.Err
        End Select
    End Function
#End Region

End Class
