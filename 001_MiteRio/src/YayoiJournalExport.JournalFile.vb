Imports System.Globalization
Imports System.IO
Imports System.Text

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("F21.Tests")>

Partial Module YayoiJournalExport

#Region "<< 仕訳の種類 >>"
    ''' <summary>仕訳の種類。作業テーブル・伝票ヘッダ・履歴ヘッダの組と、画面で選んだ転記区分。</summary>
    Private Enum enmSiwakeSyu
        Uri
        Nyk
        Sir
        Sha
    End Enum

    ''' <summary>
    ''' SyuInfo builds a fresh value on each call, so the 転記区分 and 複数行 flags reflect the module
    ''' settings at the moment of the call.
    ''' </summary>
    Private Structure typSyuInfo
        Dim Syu As enmSiwakeSyu
        Dim Name As String                  '売上・入金・仕入・支払
        Dim WkTable As String               '弥生仕訳ワーク
        Dim HdTable As String               '伝票ヘッダ
        Dim LogTable As String              '伝票ヘッダ履歴
        Dim TenkiKbn As genmTenkiKbn        '転記区分
        Dim Fukugou As Boolean              '複数行
        Dim Keijo As Boolean                '計上区分と税のある伝票 (売上・仕入)
    End Structure

    ''' <summary>
    ''' Maps a kind to its work, header and history tables and to the settings copied from the
    ''' screen. Keijo is set only for sales and purchases; receipts and payments keep the structure
    ''' default False. Case Else covers payments.
    ''' </summary>
    Private Function SyuInfo(ByVal PI_Syu As enmSiwakeSyu) As typSyuInfo
        Dim r As New typSyuInfo
        r.Syu = PI_Syu
        Select Case PI_Syu
            Case enmSiwakeSyu.Uri
                r.Name = "売上" : r.WkTable = "WF21_SIWAKE_URI" : r.HdTable = "D11_URI_HD" : r.LogTable = "DR11_URI_HD_LOG"
                r.TenkiKbn = g_nUriTenkiKbn : r.Fukugou = g_bUriFukugou : r.Keijo = True
            Case enmSiwakeSyu.Nyk
                r.Name = "入金" : r.WkTable = "WF21_SIWAKE_NYK" : r.HdTable = "D71_NYUKN_HD" : r.LogTable = "DR71_NYUKN_HD_LOG"
                r.TenkiKbn = g_nNykTenkiKbn : r.Fukugou = ReceiptCombined
            Case enmSiwakeSyu.Sir
                r.Name = "仕入" : r.WkTable = "WF21_SIWAKE_SIR" : r.HdTable = "D31_SIR_HD" : r.LogTable = "DR31_SIR_HD_LOG"
                r.TenkiKbn = g_nSirTenkiKbn : r.Fukugou = PurchaseCombined : r.Keijo = True
            Case Else
                r.Name = "支払" : r.WkTable = "WF21_SIWAKE_SHA" : r.HdTable = "D81_SHA_HD" : r.LogTable = "DR81_SHA_HD_LOG"
                r.TenkiKbn = g_nShaTenkiKbn : r.Fukugou = PaymentCombined
        End Select
        Return r
    End Function

    ''' <summary>転記区分が「なし」でない種類 (売上・入金・仕入・支払の順)。</summary>
    Private Function TargetSyu() As List(Of typSyuInfo)
        Dim lst As New List(Of typSyuInfo)
        ' This fixed order decides the order in which work tables are built, in which lines appear
        ' in the file, and in which headers are updated.
        For Each syu As enmSiwakeSyu In New enmSiwakeSyu() {enmSiwakeSyu.Uri, enmSiwakeSyu.Nyk, enmSiwakeSyu.Sir, enmSiwakeSyu.Sha}
            Dim r As typSyuInfo = SyuInfo(syu)
            If r.TenkiKbn <> genmTenkiKbn.Nasi Then lst.Add(r)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Red lines are produced only when unposted vouchers are processed and the company setting
    ''' allows red/black posting. ReadWkData and GroupSiwake skip the red pass otherwise.
    ''' </summary>
    Private Function AkakuroTenki() As Boolean
        Return g_nOutKbn = genmOutKbn.Unposted And FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari
    End Function
#End Region

#Region "<< 弥生仕訳ファイル作成 >>"
    '機能      :弥生仕訳ファイル作成
    '
    '返り値    :0=正常終了, -100=中止, 15=出力するデータなし, それ以外=エラー
    '
    '機能説明  :作業テーブルを作り直して転記区分ごとにまとめた仕訳を、ヘッダー行に続けて PI_FilePath に書く。
    '            処理対象が未処理なら、書いた伝票を同じトランザクションで転送済にする。
    '***************************************************************************************
    Public Function MakeSiwakeFile(ByVal PI_Owner As Form, ByVal PI_FilePath As String, ByRef PO_LineCnt As Integer, ByRef PO_ErrMsg As String) As Integer
        ' -255 stays the result for every Exit Try that does not set a code of its own, so any
        ' unhandled failure path reports an error.
        MakeSiwakeFile = -255
        PO_LineCnt = 0
        PO_ErrMsg = ""

        Dim frmSyori As FRM_COM09_001 = Nothing
        ' bTrans and bWritten tell Finally whether to roll back and whether to delete the file
        ' already written.
        Dim bTrans As Boolean = False
        Dim bWritten As Boolean = False
        Dim nRet As Integer

        Try
            ' Step information is prepared first, because every progress call below reads StepNo,
            ' PbrVal and PbrMax from the m_Step_ structures.
            If SetStepInfo(PO_ErrMsg) <> RTN_OK Then Exit Try

            ' One caption per stage, in the order the stages run: build work tables, set amounts,
            ' read work tables, update the database, write the text file.
            frmSyori = New FRM_COM09_001(PI_Owner, True, "作業テーブル作成中", "金額設定中", "作業テーブル読込中", "データベース更新中", "テキストファイル出力中")
            frmSyori.ShowProgress(m_Step_MakeWk.StepNo, 0, m_Step_MakeWk.PbrMax)

            '作業テーブル作成
            If Delete_WF21_SIWAKE_XXX_All(PO_ErrMsg) <> RTN_OK Then Exit Try
            ' Work tables for all kinds are cleared above, then rebuilt only for kinds whose 転記区分
            ' is not なし. A -100 from a builder is passed on as a cancel; any other failure keeps
            ' -255.
            For Each info As typSyuInfo In TargetSyu()
                Select Case info.Syu
                    Case enmSiwakeSyu.Uri : nRet = MakeWkData_Uri(frmSyori, PO_ErrMsg)
                    Case enmSiwakeSyu.Nyk : nRet = MakeWkData_Nyk(frmSyori, PO_ErrMsg)
                    Case enmSiwakeSyu.Sir : nRet = MakeWkData_Sir(frmSyori, PO_ErrMsg)
                    Case Else : nRet = MakeWkData_Sha(frmSyori, PO_ErrMsg)
                End Select
                If nRet <> RTN_OK Then
                    If nRet = -100 Then MakeSiwakeFile = -100
                    Exit Try
                End If
                If Canceled(frmSyori, PO_ErrMsg) Then MakeSiwakeFile = -100 : Exit Try
            Next

            '作業テーブル読込 (金額の設定と転記区分ごとのまとめ)
            Dim lstLine As New List(Of gtypSiwakeRec)
            ' lstLine collects every kind's lines in TargetSyu order. Within a kind, black lines
            ' come before red ones.
            For Each info As typSyuInfo In TargetSyu()
                nRet = ReadWkData(frmSyori, info, lstLine, PO_ErrMsg)
                If nRet <> RTN_OK Then
                    If nRet = -100 Then MakeSiwakeFile = -100
                    Exit Try
                End If
            Next
            ' 15 is returned when nothing survives grouping. This happens, for example, when the
            ' work tables are empty or every grouped amount rounds to zero.
            If lstLine.Count = 0 Then
                MakeSiwakeFile = 15
                PO_ErrMsg = "出力するデータがありません"
                Exit Try
            End If

            'ローカルＤＢ更新 (ファイルを書き終えてから確定する)
            Dim strSyoriTime As String = FK01.gcnnMain.GetSvrTime(False)
            ' The transaction opens only after all reading has succeeded, so a failed or cancelled
            ' read never touches the database.
            If FK01.gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            bTrans = True
            ' Only unposted processing marks vouchers as transferred. For 処理済 the transaction
            ' holds no updates and just brackets the file write.
            If g_nOutKbn = genmOutKbn.Unposted Then
                For Each info As typSyuInfo In TargetSyu()
                    If UpdateDb(frmSyori, info, PO_ErrMsg) <> RTN_OK Then Exit Try
                Next
            End If
            ' Last point where a cancel takes effect. After this the file is written and committed
            ' without further cancel checks.
            If Canceled(frmSyori, PO_ErrMsg) Then MakeSiwakeFile = -100 : Exit Try

            'テキストファイル出力
            If WriteSiwakeTxt(frmSyori, PI_FilePath, strSyoriTime, lstLine, PO_ErrMsg) <> RTN_OK Then Exit Try
            ' From here, a failed Commit also makes Finally delete the file, so no file remains
            ' for vouchers still marked untransferred.
            bWritten = True

            If FK01.gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "転送済の更新に失敗しました。"
                Exit Try
            End If
            ' Cleared so Finally neither rolls back nor deletes the file after a successful
            ' commit.
            bTrans = False
            m_Step_UpdateDb.PbrVal = m_Step_UpdateDb.PbrVal + 100
            frmSyori.ShowProgress(m_Step_UpdateDb.StepNo, m_Step_UpdateDb.PbrVal, m_Step_UpdateDb.PbrMax)

            PO_LineCnt = lstLine.Count
            MakeSiwakeFile = RTN_OK

        Catch exp As Exception
            ' GetFrame(0) of a trace created here is this method itself, so the message names the
            ' module and MakeSiwakeFile rather than where the exception arose.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If bTrans Then
                FK01.gcnnMain.RollBack()
                '転送済にできなかったファイルは残さない
                If bWritten Then
                    Try
                        File.Delete(PI_FilePath)
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' The progress form is closed and disposed on every path, including cancel and
            ' exception.
            If frmSyori IsNot Nothing Then
                frmSyori.Close()
                frmSyori.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' DoEvents lets the progress form process a click on its cancel button. Cancellation is
    ''' therefore noticed only where this function is called, between steps or rows.
    ''' </summary>
    Private Function Canceled(ByVal PI_frmSyori As FRM_COM09_001, ByRef PO_ErrMsg As String) As Boolean
        System.Windows.Forms.Application.DoEvents()
        If PI_frmSyori.CancelClicked Then
            PO_ErrMsg = "処理を中止しました。"
            Return True
        End If
        Return False
    End Function
#End Region

#Region "<< 作業テーブル読込 >>"
    ''' <summary>作業テーブルの１行を仕訳の形にしたもの。</summary>
    Private Structure typSiwakeMei
        Dim Key As typGrpKey            '元の伝票 (転記区分でまとめる単位を選ぶ)
        Dim Gyaku As Boolean            '赤 (転記済の版の取消)
        Dim DenkuRm As String           '伝区略名
        Dim Rec As gtypSiwakeRec        '借方・貸方 (金額と税額は符号付き)
    End Structure

    '機能      :作業テーブル読込
    '
    '返り値    :0=正常終了, -100=中止, それ以外=エラー
    '
    '機能説明  :作業テーブルを読み、明細ごとに科目と金額を決め (値段の設定、売上・仕入のみ進捗に数える)、
    '            転記区分ごとにまとめた仕訳行を PO_Lines に足す。黒の仕訳、赤の仕訳の順。
    '***************************************************************************************
    Private Function ReadWkData(ByVal PI_frmSyori As FRM_COM09_001, ByVal PI_Info As typSyuInfo, ByVal PO_Lines As List(Of gtypSiwakeRec), ByRef PO_ErrMsg As String) As Integer
        ReadWkData = -255
        Dim ds As New DataSet

        Try
            PO_ErrMsg = ""

            ' The sort order decides which row first creates each group and each merged line. It
            ' therefore fixes the order of groups and lines in the file. Both Ok and Inv let
            ' reading continue.
            Select Case FK01.gcnnMain.ExecuteAdapter("SELECT * FROM " & PI_Info.WkTable & " ORDER BY DEN_YMD, DEN_NO, DATA_NO, DATA_KBN DESC, LINE_NO, MEI_SEQ", ds, "")
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                    '処理なし
                Case Else
                    PO_ErrMsg = "弥生仕訳ワーク(" & PI_Info.Name & ")の読み込みに失敗しました。"
                    Exit Try
            End Select

            Dim tbl As DataTable = ds.Tables(0)
            Dim lstMei As New List(Of typSiwakeMei)
            For i As Integer = 0 To tbl.Rows.Count - 1
                Dim mei As typSiwakeMei = Nothing
                ' SetSiwakeMei returns False for black rows of sales or purchases that are not
                ' booked, and such rows are dropped here.
                If SetSiwakeMei(PI_Info, tbl.Rows(i), mei) Then lstMei.Add(mei)
                If PI_Info.Keijo Then
                    ' Each sales or purchase kind spreads 500 progress units over its rows. For
                    ' example, with 250 rows each row adds 2, and row 125 shows base+250. The body
                    ' does not run for an empty table, so the division never sees zero rows.
                    PI_frmSyori.ShowProgress(m_Step_SetKin.StepNo, m_Step_SetKin.PbrVal + CInt((i + 1) * 500 / tbl.Rows.Count), m_Step_SetKin.PbrMax)
                    If Canceled(PI_frmSyori, PO_ErrMsg) Then ReadWkData = -100 : Exit Try
                End If
            Next
            If PI_Info.Keijo Then
                ' The base moves up by 500 so that when both sales and purchases are selected,
                ' purchases continue where sales ended.
                m_Step_SetKin.PbrVal = m_Step_SetKin.PbrVal + 500
                PI_frmSyori.ShowProgress(m_Step_SetKin.StepNo, m_Step_SetKin.PbrVal, m_Step_SetKin.PbrMax)
            End If

            ' A black pass, then a red pass. The red pass runs only under red/black posting, and
            ' each pass that runs adds 100 to the read-stage progress.
            For Each bGyaku As Boolean In New Boolean() {False, True}
                If bGyaku And Not AkakuroTenki() Then Exit For
                GroupSiwake(PI_Info, lstMei, bGyaku, PO_Lines)
                m_Step_ReadWk.PbrVal = m_Step_ReadWk.PbrVal + 100
                PI_frmSyori.ShowProgress(m_Step_ReadWk.StepNo, m_Step_ReadWk.PbrVal, m_Step_ReadWk.PbrMax)
                If Canceled(PI_frmSyori, PO_ErrMsg) Then ReadWkData = -100 : Exit Try
            Next

            ReadWkData = RTN_OK

        Catch exp As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty string for a missing column or DBNull, so one routine can read every kind's
    ''' work table. The payment work table, for example, is filled without KEIJO_FL or IKKATUZEI.
    ''' </summary>
    Private Function DbStr(ByVal PI_Row As DataRow, ByVal PI_Col As String) As String
        If Not PI_Row.Table.Columns.Contains(PI_Col) OrElse IsDBNull(PI_Row(PI_Col)) Then Return ""
        Return CStr(PI_Row(PI_Col)).Trim
    End Function

    ''' <summary>
    ''' Same rule as DbStr: a missing column or DBNull reads as 0.
    ''' </summary>
    Private Function DbDec(ByVal PI_Row As DataRow, ByVal PI_Col As String) As Decimal
        If Not PI_Row.Table.Columns.Contains(PI_Col) OrElse IsDBNull(PI_Row(PI_Col)) Then Return 0D
        Return CDec(PI_Row(PI_Col))
    End Function

    '機能      :作業テーブル１行の仕訳 (値段の設定)
    '
    '返り値    :True=仕訳にする, False=出さない (転送後に未計上にした伝票の黒)
    '
    '機能説明  :科目は弥生科目設定 (仕入の品目科目は品目マスタが優先)、補助科目は相手先・口座・品目、部門は部課。
    '            売上・仕入の金額は税込 (税抜額＋売上は一括税額・仕入は消費税) で、売上は貸方・仕入は借方に税区分と税額を付ける。
    '            消費税の伝票明細は金額そのもの (一括税額があればそれ) を税区分なしで出す。
    '            入金・支払は金額そのままで、手形番号と期日を番号・期日に書く。
    '***************************************************************************************
    Private Function SetSiwakeMei(ByVal PI_Info As typSyuInfo, ByVal PI_Row As DataRow, ByRef PO_Mei As typSiwakeMei) As Boolean
        ' DATA_KBN is read without the DBNull guard, so every work row must carry it.
        Dim nDataKbn As Integer = CInt(PI_Row("DATA_KBN"))
        ' Only black rows are filtered by KEIJO_FL; red rows are always kept, so a version already
        ' transferred can still be cancelled.
        If nDataKbn = enmDataKbn.Real And PI_Info.Keijo And DbDec(PI_Row, "KEIJO_FL") <> 1 Then Return False

        Dim bTok As Boolean = (PI_Info.Syu = enmSiwakeSyu.Uri Or PI_Info.Syu = enmSiwakeSyu.Nyk)
        With PO_Mei.Key
            .DATA_NO = CInt(PI_Row("DATA_NO"))
            .VoucherNo = CInt(DbDec(PI_Row, "DEN_NO"))
            ' The date is normalised to the slash format because GroupSiwake groups by this text
            ' and compares it to find the latest date.
            .VoucherDate = Com06.ToYMDFormat(DbStr(PI_Row, "DEN_YMD"), Com06.FORMAT_DATE_TYPE.SLASH_YMD)
            .TEKI_NM1 = DbStr(PI_Row, "TEKI_NM1")
            .TEKI_NM2 = DbStr(PI_Row, "TEKI_NM2")
            .TORISK_CD = DbStr(PI_Row, If(bTok, "TOKSK_CD", "SIRSK_CD"))
            .TAX_PROC_FL = CInt(DbDec(PI_Row, "TAX_PROC_FL"))
            .TORISK_YAYOI_HJO = DbStr(PI_Row, If(bTok, "M32_YAYOI_HJO", "M42_YAYOI_HJO"))
            .BUKA_YAYOI_BMN = DbStr(PI_Row, "M28_YAYOI_BMN")
        End With
        ' Any DATA_KBN other than Real counts as red.
        PO_Mei.Gyaku = (nDataKbn <> enmDataKbn.Real)
        PO_Mei.DenkuRm = DbStr(PI_Row, "DENKU_RM")

        Dim decGak As Decimal
        Dim decZei As Decimal = 0D
        Dim strZeiKbn As String = ""
        If PI_Info.Keijo Then
            If DbDec(PI_Row, "ZEIDEN_FL") = 1 Then
                decGak = DbDec(PI_Row, "IKKATUZEI")
                If decGak = 0D Then decGak = DbDec(PI_Row, "KIN")
            Else
                '売上の税は一括税額 (請求時外税・伝票毎外税の税は消費税行・一括税伝票が持つ)、仕入は明細の消費税
                Dim strZeiCol As String = If(PI_Info.Syu = enmSiwakeSyu.Uri, "IKKATUZEI", "ZEI")
                ' Example: sales with ZEIOFF 1000 and IKKATUZEI 100 give amount 1100 and tax 100.
                ' A rate of 10 gives 課税売上内10%, and 8.5 gives 課税売上内8.5%. With rate 0 the tax kind
                ' stays empty, but the tax amount is still carried.
                decGak = DbDec(PI_Row, "ZEIOFF") + DbDec(PI_Row, strZeiCol)
                decZei = DbDec(PI_Row, strZeiCol)
                Dim decRit As Decimal = DbDec(PI_Row, "ZEIRIT")
                If decRit <> 0D Then
                    strZeiKbn = If(PI_Info.Syu = enmSiwakeSyu.Uri, "課税売上内", "課対仕入内") & decRit.ToString("0.##", CultureInfo.InvariantCulture) & "%"
                End If
            End If
        Else
            decGak = DbDec(PI_Row, "KIN")
        End If

        ' Both sides start with the same amount. GroupSiwake sums, negates and rounds them in
        ' step, so they stay equal.
        Dim rec As New gtypSiwakeRec
        With rec
            .DATA_NO = PO_Mei.Key.DATA_NO
            .DENPYO_NO = ""
            .KESSAN = ""
            .KARI_KMK = DbStr(PI_Row, "KARI_KMK")
            .KASI_KMK = DbStr(PI_Row, "KASI_KMK")
            .KARI_HJO = ""
            .KASI_HJO = ""
            .KARI_BMN = PO_Mei.Key.BUKA_YAYOI_BMN
            .KASI_BMN = PO_Mei.Key.BUKA_YAYOI_BMN
            .KARI_ZEIKBN = ""
            .KASI_ZEIKBN = ""
            .KARI_GAK = decGak
            .KASI_GAK = decGak
            .BANGOU = ""
            .PostingDate = ""
            .SEISEIMOTO = ""
            .MEMO = ""
            .TYOUSEI = ""
            .GyakuSiwakeFlg = PO_Mei.Gyaku
            ' Which side carries the sub-account depends on the kind. Sales: the customer goes on
            ' the debit side and tax on the credit side. Receipts: the account's sub-account is
            ' debit and the customer is credit. Purchases: tax is on the debit side. Payments: the
            ' supplier is debit and the account is credit.
            Select Case PI_Info.Syu
                Case enmSiwakeSyu.Uri
                    .KARI_HJO = PO_Mei.Key.TORISK_YAYOI_HJO
                    .KASI_ZEIKBN = strZeiKbn
                    .KASI_ZEI = decZei
                Case enmSiwakeSyu.Nyk
                    .KARI_HJO = DbStr(PI_Row, "M24_YAYOI_HJO")
                    .KASI_HJO = PO_Mei.Key.TORISK_YAYOI_HJO
                Case enmSiwakeSyu.Sir
                    ' The item master's debit account overrides the 弥生科目設定 account only when set,
                    ' and its sub-account is taken only when its flag is 1. Otherwise the debit
                    ' sub-account stays empty.
                    If DbStr(PI_Row, "M52_KARI_KMK") <> "" Then
                        .KARI_KMK = DbStr(PI_Row, "M52_KARI_KMK")
                        If DbDec(PI_Row, "M52_KARI_HJO_FL") = 1 Then .KARI_HJO = DbStr(PI_Row, "M52_KARI_HJO")
                    End If
                    .KASI_HJO = PO_Mei.Key.TORISK_YAYOI_HJO
                    .KARI_ZEIKBN = strZeiKbn
                    .KARI_ZEI = decZei
                Case Else
                    .KARI_HJO = PO_Mei.Key.TORISK_YAYOI_HJO
                    .KASI_HJO = DbStr(PI_Row, "M24_YAYOI_HJO")
            End Select
            If Not PI_Info.Keijo Then
                .BANGOU = DbStr(PI_Row, "TEG_NO")
                .PostingDate = Com06.ToYMDFormat(DbStr(PI_Row, "TEG_YMD"), Com06.FORMAT_DATE_TYPE.SLASH_YMD)
            End If
        End With
        PO_Mei.Rec = rec
        Return True
    End Function

    '機能      :転記区分ごとのまとめ
    '
    '機能説明  :伝票=データNo.、日別=伝票日付、得意先(仕入先)別=相手先、合計=全部、でまとめ、まとまりの中で
    '            科目・補助・部門・税区分・摘要・番号・期日が同じ明細の金額を足す。赤は金額の符号を逆にし、
    '            足した金額が負の行は借方と貸方を入れ替える (弥生の金額は正のみ)。金額０の行は出さない。
    '            日付は伝票・日別ならその日、得意先別・合計ならまとまりの最後の伝票日付。
    '            識別フラグは複数行なら 2110(先頭)/2100/2101(最終)、１行だけなら 2111、複数行でなければ 2000。
    '***************************************************************************************
    Private Sub GroupSiwake(ByVal PI_Info As typSyuInfo, ByVal PI_Mei As List(Of typSiwakeMei), ByVal PI_Gyaku As Boolean, ByVal PO_Lines As List(Of gtypSiwakeRec))
        ' lstGrp keeps groups in first-seen order for output, since the dictionaries are only used
        ' for lookup.
        Dim lstGrp As New List(Of String)
        Dim dicLines As New Dictionary(Of String, List(Of gtypSiwakeRec))
        Dim dicYmd As New Dictionary(Of String, String)

        For Each mei As typSiwakeMei In PI_Mei
            If mei.Gyaku <> PI_Gyaku Then Continue For

            Dim strGrp As String
            Dim strSummary As String
            ' The 伝区 short name is used when present; otherwise the kind name is used, for example
            ' 売上.
            Dim strRm As String = If(mei.DenkuRm = "", PI_Info.Name, mei.DenkuRm)
            Select Case PI_Info.TenkiKbn
                Case genmTenkiKbn.Denpyo
                    ' Per voucher, the summary is the two 摘要 names when that mode is chosen and
                    ' they are not both empty. Otherwise it is the kind and voucher number, for
                    ' example 売上 No.123.
                    strGrp = CStr(mei.Key.DATA_NO)
                    If CurrentSummaryField = genmTekiyou.TekiNm AndAlso (mei.Key.TEKI_NM1 & mei.Key.TEKI_NM2) <> "" Then
                        strSummary = Trim(mei.Key.TEKI_NM1 & " " & mei.Key.TEKI_NM2)
                    Else
                        strSummary = PI_Info.Name & " No." & mei.Key.VoucherNo
                    End If
                Case genmTenkiKbn.DayGrp
                    strGrp = mei.Key.VoucherDate
                    strSummary = strRm & " " & mei.Key.VoucherDate & "分"
                Case genmTenkiKbn.ToriskGrp
                    strGrp = mei.Key.TORISK_CD
                    strSummary = strRm & " " & mei.Key.TORISK_CD
                Case Else
                    ' 合計 puts every line of this pass into one group. なし never gets here because
                    ' TargetSyu excludes it.
                    strGrp = ""
                    strSummary = strRm & " 合計"
            End Select
            If PI_Gyaku Then strSummary = "取消 " & strSummary

            ' The first row of a group sets its date. Later rows raise it only when their text
            ' date is later, so the group ends up with its latest voucher date.
            If Not dicLines.ContainsKey(strGrp) Then
                lstGrp.Add(strGrp)
                dicLines.Add(strGrp, New List(Of gtypSiwakeRec))
                dicYmd.Add(strGrp, mei.Key.VoucherDate)
            ElseIf String.CompareOrdinal(mei.Key.VoucherDate, dicYmd(strGrp)) > 0 Then
                dicYmd(strGrp) = mei.Key.VoucherDate
            End If

            Dim rec As gtypSiwakeRec = mei.Rec
            rec.Summary = strSummary
            ' The voucher number is written only for per-voucher posting; the other modes combine
            ' several vouchers.
            If PI_Info.TenkiKbn = genmTenkiKbn.Denpyo Then rec.DENPYO_NO = CStr(mei.Key.VoucherNo)
            If PI_Gyaku Then
                rec.KARI_GAK = -rec.KARI_GAK : rec.KASI_GAK = -rec.KASI_GAK
                rec.KARI_ZEI = -rec.KARI_ZEI : rec.KASI_ZEI = -rec.KASI_ZEI
            End If

            Dim lst As List(Of gtypSiwakeRec) = dicLines(strGrp)
            ' Lines merge when accounts, sub-accounts, departments, tax kinds, summary, number and
            ' due date all match. Amounts are not part of the key, so two 1,000 and 500 lines
            ' become one 1,500 line.
            Dim idx As Integer = lst.FindIndex(Function(x) LineKey(x) = LineKey(rec))
            If idx < 0 Then
                lst.Add(rec)
            Else
                Dim sum As gtypSiwakeRec = lst(idx)
                sum.KARI_GAK += rec.KARI_GAK : sum.KASI_GAK += rec.KASI_GAK
                sum.KARI_ZEI += rec.KARI_ZEI : sum.KASI_ZEI += rec.KASI_ZEI
                lst(idx) = sum
            End If
        Next

        For Each strGrp As String In lstGrp
            Dim lstOut As New List(Of gtypSiwakeRec)
            For Each rec As gtypSiwakeRec In dicLines(strGrp)
                ' Rounding happens after summing, so fractions from several rows combine first.
                ' For example, 0.4 + 0.4 = 0.8 rounds to 1, where each rounded alone would give 0.
                ' AwayFromZero turns -12.5 into -13.
                rec.KARI_GAK = Math.Round(rec.KARI_GAK, 0, MidpointRounding.AwayFromZero)
                ' The credit amount is copied from the rounded debit amount, so both sides stay
                ' identical.
                rec.KASI_GAK = rec.KARI_GAK
                rec.KARI_ZEI = Math.Round(rec.KARI_ZEI, 0, MidpointRounding.AwayFromZero)
                rec.KASI_ZEI = Math.Round(rec.KASI_ZEI, 0, MidpointRounding.AwayFromZero)
                ' A zero line is dropped, for example a +500 and a -500 line with the same key.
                If rec.KARI_GAK = 0D Then Continue For
                ' A negative line, such as a red sale with debit -1100 and credit tax -100,
                ' becomes a line whose debit is the sales account at 1100 with debit tax 100 and
                ' the tax kind moved to the debit side.
                If rec.KARI_GAK < 0D Then rec = Swapped(rec)
                rec.DENPYO_YMD = dicYmd(strGrp)
                lstOut.Add(rec)
            Next
            ' Flags are given after zero lines are removed, so first, last and single refer only
            ' to lines actually written. A group of three lines gets 2110, 2100, 2101.
            For i As Integer = 0 To lstOut.Count - 1
                Dim rec As gtypSiwakeRec = lstOut(i)
                If Not PI_Info.Fukugou Then
                    rec.SIKIBETU_FL = "2000"
                ElseIf lstOut.Count = 1 Then
                    rec.SIKIBETU_FL = "2111"
                ElseIf i = 0 Then
                    rec.SIKIBETU_FL = "2110"
                ElseIf i = lstOut.Count - 1 Then
                    rec.SIKIBETU_FL = "2101"
                Else
                    rec.SIKIBETU_FL = "2100"
                End If
                PO_Lines.Add(rec)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Tab-joined so that adjacent fields cannot run together into the same key. Amounts and taxes
    ''' are left out so that they are summed rather than split.
    ''' </summary>
    Private Function LineKey(ByVal PI_Rec As gtypSiwakeRec) As String
        With PI_Rec
            Return String.Join(vbTab, New String() {.KARI_KMK, .KARI_HJO, .KARI_BMN, .KARI_ZEIKBN, .KASI_KMK, .KASI_HJO, .KASI_BMN, .KASI_ZEIKBN, .Summary, .BANGOU, .PostingDate})
        End With
    End Function

    ''' <summary>借方と貸方を入れ替え、金額と税額を正にする。</summary>
    Private Function Swapped(ByVal PI_Rec As gtypSiwakeRec) As gtypSiwakeRec
        Dim r As gtypSiwakeRec = PI_Rec
        r.KARI_KMK = PI_Rec.KASI_KMK : r.KASI_KMK = PI_Rec.KARI_KMK
        r.KARI_HJO = PI_Rec.KASI_HJO : r.KASI_HJO = PI_Rec.KARI_HJO
        r.KARI_BMN = PI_Rec.KASI_BMN : r.KASI_BMN = PI_Rec.KARI_BMN
        r.KARI_ZEIKBN = PI_Rec.KASI_ZEIKBN : r.KASI_ZEIKBN = PI_Rec.KARI_ZEIKBN
        ' Debit and credit amounts are equal here, so negating the credit amount gives the
        ' positive debit amount. Taxes move to the other side with their sign flipped, so a credit
        ' tax of -100 becomes a debit tax of 100.
        r.KARI_GAK = -PI_Rec.KASI_GAK : r.KASI_GAK = -PI_Rec.KARI_GAK
        r.KARI_ZEI = -PI_Rec.KASI_ZEI : r.KASI_ZEI = -PI_Rec.KARI_ZEI
        Return r
    End Function
#End Region

#Region "<< ローカルＤＢ更新 >>"
    '機能      :転送済の更新 (処理対象が未処理の時だけ、呼び出し元のトランザクションの中で)
    '
    '返り値    :0=正常終了, それ以外=エラー
    '
    '機能説明  :書いた黒の伝票 (作業テーブルに取った時から更新されていないもの) を転送済にする。
    '            赤黒転記では、その版の履歴と赤にした削除済の履歴も転送済にし (次の赤の元)、
    '            転送後に未計上にした売上・仕入は赤を出したので未転送に戻す。
    '***************************************************************************************
    Private Function UpdateDb(ByVal PI_frmSyori As FRM_COM09_001, ByVal PI_Info As typSyuInfo, ByRef PO_ErrMsg As String) As Integer
        UpdateDb = -255
        PO_ErrMsg = ""

        Dim strHd As String = PI_Info.HdTable
        ' {0} is the table being updated and {1} an extra filter on the work row. Matching MNT_YMD
        ' means only the version copied into the work table is updated. A header changed since
        ' then has a different MNT_YMD and is left as it is.
        Dim strWk As String = " EXISTS (SELECT 1 FROM " & PI_Info.WkTable & " AS W WHERE W.DATA_NO = {0}.DATA_NO AND W.MNT_YMD = {0}.MNT_YMD AND {1}) "
        ' For sales and purchases, only booked black rows mark their header as transferred. CNTER
        ' is raised with each header update.
        Dim strKeijo As String = If(PI_Info.Keijo, " AND W.KEIJO_FL = 1", "")

        '伝票を転送済にする
        If Not RunUpdate("UPDATE " & strHd & " SET TENSO_FL = 1, CNTER = CNTER + 1 WHERE KAISYA_CD = @P1 AND " &
                         String.Format(strWk, strHd, "W.DATA_KBN = 0" & strKeijo), PI_Info, PO_ErrMsg, FK01.gstrKaiCd) Then Exit Function
        ' Each successful UPDATE adds 100 to the database-stage progress.
        StepUpdateDb(PI_frmSyori)

        ' History rows are marked both for the black version just written and for deleted versions
        ' written as red (@P2).
        If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
            '転記した版の履歴と、赤にした削除済の履歴を転送済にする
            If Not RunUpdate("UPDATE " & PI_Info.LogTable & " SET TENSO_FL = 1 WHERE KAISYA_CD = @P1 AND " &
                             String.Format(strWk, PI_Info.LogTable, "((W.DATA_KBN = 0" & strKeijo & ") OR W.DATA_KBN = @P2)"),
                             PI_Info, PO_ErrMsg, FK01.gstrKaiCd, CInt(enmDataKbn.Rireki_Del)) Then Exit Function
            StepUpdateDb(PI_frmSyori)

            ' This update has no KEIJO_FL filter on the work row. Only headers already at TENSO_FL
            ' 2 and no longer booked are reset.
            If PI_Info.Keijo Then
                '転送後に未計上にした伝票を未転送に戻す
                If Not RunUpdate("UPDATE " & strHd & " SET TENSO_FL = 0, CNTER = CNTER + 1 WHERE KAISYA_CD = @P1 AND TENSO_FL = 2 AND KEIJO_FL = 0 AND " &
                                 String.Format(strWk, strHd, "W.DATA_KBN = 0"), PI_Info, PO_ErrMsg, FK01.gstrKaiCd) Then Exit Function
                StepUpdateDb(PI_frmSyori)
            End If
        End If

        UpdateDb = RTN_OK
    End Function

    Private Function RunUpdate(ByVal PI_Sql As String, ByVal PI_Info As typSyuInfo, ByRef PO_ErrMsg As String, ByVal ParamArray PI_Params() As Object) As Boolean
        ' The parameters go through in order as @P1, @P2, and so on. A lock conflict gets its own
        ' message, and any other failure a generic one naming the kind.
        Select Case FK01.gcnnMain.RunSql(PI_Sql, 0, PI_Params)
            Case Com01Def.Com01Err.Ok
                Return True
            Case Com01Def.Com01Err.LockErr
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & "(" & PI_Info.Name & "データ)"
            Case Else
                PO_ErrMsg = PI_Info.Name & "データの更新に失敗しました。"
        End Select
        Return False
    End Function

    Private Sub StepUpdateDb(ByVal PI_frmSyori As FRM_COM09_001)
        m_Step_UpdateDb.PbrVal = m_Step_UpdateDb.PbrVal + 100
        PI_frmSyori.ShowProgress(m_Step_UpdateDb.StepNo, m_Step_UpdateDb.PbrVal, m_Step_UpdateDb.PbrMax)
    End Sub
#End Region

#Region "<< テキストファイル出力 >>"
    '機能      :弥生仕訳ファイルの書込み (Shift_JIS、CRLF。ヘッダー行の後に仕訳行)
    '
    '返り値    :0=正常終了, それ以外=エラー
    '***************************************************************************************
    Private Function WriteSiwakeTxt(ByVal PI_frmSyori As FRM_COM09_001, ByVal PI_FilePath As String, ByVal PI_SyoriTime As String,
                                    ByVal PI_Lines As List(Of gtypSiwakeRec), ByRef PO_ErrMsg As String) As Integer
        WriteSiwakeTxt = -255
        Dim strLine As String = ""

        Try
            PO_ErrMsg = ""
            ' Progress counts lines. It is refreshed every 100 lines and at the last one, so 250
            ' lines give updates at 100, 200 and 250.
            m_Step_WriteTxt.PbrMax = PI_Lines.Count
            PI_frmSyori.ShowProgress(m_Step_WriteTxt.StepNo, 0, m_Step_WriteTxt.PbrMax)

            ' False overwrites any existing file instead of appending to it.
            Using sw As New StreamWriter(PI_FilePath, False, Encoding.GetEncoding(932))
                sw.NewLine = vbCrLf
                ' Exit Try inside the Using still disposes the writer, and the function returns
                ' -255 with the builder's message.
                If MakeHeaderString_For_SiwakeTxt(PI_SyoriTime, strLine, PO_ErrMsg) <> RTN_OK Then Exit Try
                sw.WriteLine(strLine)
                For i As Integer = 0 To PI_Lines.Count - 1
                    ' A failure to build any line stops writing; the lines already written stay in
                    ' the file.
                    If MakeLineString_For_SiwakeTxt(PI_Lines(i), strLine, PO_ErrMsg) <> RTN_OK Then Exit Try
                    sw.WriteLine(strLine)
                    m_Step_WriteTxt.PbrVal = i + 1
                    If i Mod 100 = 99 OrElse i = PI_Lines.Count - 1 Then
                        PI_frmSyori.ShowProgress(m_Step_WriteTxt.StepNo, m_Step_WriteTxt.PbrVal, m_Step_WriteTxt.PbrMax)
                    End If
                Next
            End Using

            WriteSiwakeTxt = RTN_OK

        Catch exp As Exception
            PO_ErrMsg = "弥生仕訳ファイルの書き込みに失敗しました。" & vbCrLf & "(" & PI_FilePath & ")" & vbCrLf & exp.Message
        End Try
    End Function
#End Region

#Region "<< 弥生仕訳ワーク(支払)(赤字)に追加 >>"
    '''************************************************************************************************
    ''' <summary>
    '''     弥生仕訳ワーク(支払)(赤字)に追加: 支払履歴の一つの版 (データNo.と更新日時) の明細を、
    '''     PI_DataKbn の赤として書く。削除済の履歴 (Rireki_Del) は転送区分 2、ログ区分 4、削除時の更新日時で書く。
    ''' </summary>
    ''' <returns>0 = OK/-255 = NG</returns>
    '''************************************************************************************************
    Private Function Insert_WF21_SIWAKE_SHA_Aka(ByVal PI_DataNo As Integer,
                                                ByVal PI_MntYmd As String,
                                                ByVal PI_DataKbn As enmDataKbn,
                                                ByRef PO_ErrMsg As String,
                                                Optional ByVal PI_MntYmd_Del As String = "") As Integer
        Insert_WF21_SIWAKE_SHA_Aka = -255

        Try
            PO_ErrMsg = ""

            ' Column order in this list must match the SELECT below item for item.
            Dim sSQL As New StringBuilder
            sSQL.Append("INSERT INTO WF21_SIWAKE_SHA (")
            sSQL.Append(" DATA_KBN, DATA_NO, MEI_SEQ, LINE_NO, DEN_YMD, DEN_NO, SIRSK_CD, M42_YAYOI_HJO, M28_YAYOI_BMN, TEKI_NM1, TEKI_NM2,")
            sSQL.Append(" TENSO_FL, LOG_FL, MNT_YMD, DENKU_CD, DENKU_RM, KNG_FUGO, M24_YAYOI_HJO, TEG_NO, TEG_YMD, KIN, ZEIOFF, ZEI, MIHA_KIN,")
            sSQL.Append(" KARI_KMK, KASI_KMK ")
            sSQL.Append(") ")
            sSQL.Append("SELECT ")
            sSQL.Append(" @P1 AS DATA_KBN, SHL.DATA_NO, SBL.MEI_SEQ, SBL.LINE_NO, SHL.DEN_YMD, SHL.DEN_NO, SHL.SIRSK_CD,")
            sSQL.Append(" SR.YAYOI_HJO AS M42_YAYOI_HJO, BK.YAYOI_BMN AS M28_YAYOI_BMN, SHL.TEKI_NM1, SHL.TEKI_NM2,")
            ' For a deleted version, the transfer flag, log flag and MNT_YMD are replaced. The
            ' WHERE clause still selects rows by the version's own MNT_YMD (@P4).
            If PI_DataKbn = enmDataKbn.Rireki_Del Then
                sSQL.Append(" 2 AS TENSO_FL, 4 AS LOG_FL, CAST(@P2 AS DATETIME) AS MNT_YMD,")
            Else
                sSQL.Append(" SHL.TENSO_FL, SHL.LOG_FL, SHL.MNT_YMD,")
            End If
            sSQL.Append(" SBL.DENKU_CD, DK.DENKU_RM, DK.KNG_FUGO, ISNULL(KZ.YAYOI_HJO, '') AS M24_YAYOI_HJO, SBL.TEG_NO, SBL.TEG_YMD,")
            sSQL.Append(" SBL.KIN, SBL.ZEIOFF, SBL.ZEI, SBL.MIHA_KIN,")
            ' When the split flag is set, the debit account depends on the account kind of the
            ' row's 口座 (2 or 1), with the default account as fallback. Without an account,
            ' KOZA_SYU is NULL and the default is used.
            sSQL.Append(" CASE YSM.KARI_BUN_FL WHEN 1 THEN CASE KZ.KOZA_SYU WHEN 2 THEN YSM.KARI_BUN_KMK1 WHEN 1 THEN YSM.KARI_BUN_KMK2 ELSE YSM.KARI_KMK END ELSE YSM.KARI_KMK END AS KARI_KMK,")
            sSQL.Append(" CASE YSM.KASI_BUN_FL WHEN 1 THEN CASE KZ.KOZA_SYU WHEN 2 THEN YSM.KASI_BUN_KMK1 WHEN 1 THEN YSM.KASI_BUN_KMK2 ELSE YSM.KASI_KMK END ELSE YSM.KASI_KMK END AS KASI_KMK ")
            sSQL.Append("FROM ")
            sSQL.Append(" DR81_SHA_HD_LOG AS SHL ")
            sSQL.Append(" INNER JOIN DR82_SHA_BD_LOG AS SBL ON (SHL.KAISYA_CD = SBL.KAISYA_CD AND SHL.DATA_NO = SBL.DATA_NO AND SHL.MNT_YMD = SBL.MNT_YMD) ")
            sSQL.Append(" INNER JOIN C06_DENKU AS DK ON (SBL.KAISYA_CD = DK.KAISYA_CD AND SBL.DENKU_CD = DK.DENKU_CD) ")
            sSQL.Append(" INNER JOIN C81_YAYOI AS YSM ON (DK.KAISYA_CD = YSM.KAISYA_CD AND DK.DENKU_CD = YSM.DENKU_CD) ")
            sSQL.Append(" INNER JOIN M42_SIRSK AS SR ON (SHL.KAISYA_CD = SR.KAISYA_CD AND SHL.SIRSK_CD = SR.SIRSK_CD) ")
            sSQL.Append(" INNER JOIN M28_BUKA AS BK ON (SHL.KAISYA_CD = BK.KAISYA_CD AND SHL.BUKA_CD = BK.BUKA_CD) ")
            ' LEFT JOIN keeps rows without an account. ISNULL then gives an empty sub-account,
            ' where the INNER JOINs above drop rows with no matching 伝区, 弥生 setting, supplier or
            ' department.
            sSQL.Append(" LEFT JOIN M24_KOZA AS KZ ON (SBL.KAISYA_CD = KZ.KAISYA_CD AND SBL.KOZA_CD = KZ.KOZA_CD) ")
            sSQL.Append("WHERE ")
            ' Only 伝区 that produce journals are included, and account settings are taken for the
            ' payment 転記区分 chosen on the screen.
            sSQL.Append(" DK.SIWAKE_FL = 1 AND ")
            sSQL.Append(" SHL.DATA_NO = @P3 AND ")
            sSQL.Append(" SHL.MNT_YMD = CAST(@P4 AS DATETIME) AND ")
            sSQL.Append(" YSM.TENKI_KBN = @P5 AND ")
            sSQL.Append(" SHL.KAISYA_CD = @P6 ")

            ' PI_MntYmd_Del is passed in every call, even though @P2 appears in the SQL only for
            ' deleted versions, so parameter positions stay fixed.
            Select Case FK01.gcnnMain.RunSql(sSQL.ToString, 0, CInt(PI_DataKbn), PI_MntYmd_Del, PI_DataNo, PI_MntYmd, CInt(g_nShaTenkiKbn), FK01.gstrKaiCd)
                ' A duplicate key, a lock and any other failure each get their own message. Every
                ' non-Ok result leaves -255.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & "(弥生仕訳ワーク(支払))"
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & "(弥生仕訳ワーク(支払))"
                Case Com01Def.Com01Err.Ok
                    Insert_WF21_SIWAKE_SHA_Aka = 0
                Case Else
                    PO_ErrMsg = "弥生仕訳ワーク(支払)の追加に失敗しました。"
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function
#End Region

End Module
