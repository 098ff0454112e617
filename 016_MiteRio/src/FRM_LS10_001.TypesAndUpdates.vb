' Defines the record types, column indexes and database routines that this form uses to post tax
' lines for a supplier's payment closing and to record that closing. typResult carries one
' supplier row, including its lists of typZeirit tax rates, and typBdZeiLine carries the amounts
' of one tax line. MakeSirStruct_Hd fills a purchase header for CLS_D31_Sir, and MakeSirStruct_Bd
' then appends one detail line per typBdZeiLine to that header's Bd list, advancing the sequence
' and line counters the caller passes in. CalcGokeiKin sums posted purchase amounts for one
' supplier and closing date, and the update routines run SQL on LS10_SIHA, M42_SIRSK and C15_UNYO.
' Several routines read the dates in txtSimeYmd and txtKariSimeYmd. Each routine starts its result
' at -255, sets a message through PO_ErrMsg on failure, and sets 0 only when it reaches its last
' step.
Imports GrapeCity.Win.Editors

Partial Public Class FRM_LS10_001
    Inherits FRM_COM01_001

#Region "構造体"
    ''' <summary>
    ''' One supplier row of the search result. Call Initialize before use, because in a default
    ''' value of this structure the two list fields are Nothing. Copying the structure copies the
    ''' list references, so a copy and its source share the same lists.
    ''' </summary>
    Private Structure typResult
        Dim SIHSK_CD As String                          '[SIHSK_CD]  仕入先コード
        Dim SIHSK_NM1 As String                         '[SIHSK_NM1]  仕入先名①
        Dim SIHSK_NM2 As String                         '[SIHSK_NM2]  仕入先名②
        Dim SIHSK_RM As String                          '[SIHSK_RM] 仕入先略名
        Dim ST_SHZN_YMD As String                       '[ST_SHZN_YMD]  支払締切・開始相殺日
        Dim ST_SHZN_KIN As Decimal                      '[ST_SHZN_KIN] 支払締切・開始相殺残高
        Dim TIKU_CD As String                           '[TIKU_CD]  地区コード
        Dim KNG_HSU_FL As FKDef.genmKngHsuFl            '[KNG_HSU_FL]  金額端数処理区分
        Dim EIG_TNT_CD As String                        '[EIG_TNT_CD] 営業担当者コード
        Dim SIRSK_BNR_CD1 As String                     '[SIRSK_BNR_CD1]  取引銀行コード
        Dim TAX_PROC_FL As FKDef.genmTaxProcFl          '[TAX_PROC_FL] 消費税処理区分
        Dim TAX_HSU_FL As FKDef.genmTaxHsuFl            '[TAX_HSU_FL]  消費税端数処理区分
        Dim SHA_SIM_YMD As String                       '[SHA_SIM_YMD] 取引先締切日
        Dim MI_APPROVAL_CNT As Integer                  '[MI_APPROVAL_CNT] 未承認数
        Dim CNTER As Integer                            '[CNTER]  同時アクセスチェック用カウント
        Dim M29_BUKA_CD As String                       '[M29_BUKA_CD] 部課コード
        Dim M28_JIGYOU_CD As String                     '[M28_JIGYOU_CD] 事業所コード
        Dim DENPYO_CNT As Integer
        Dim SimeYmdChkArgs As FK01.gtypSimeYmdChkArgs

        ''' <summary>
        ''' 全てのメンバーを初期化します。
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            SIHSK_CD = ""
            SIHSK_NM1 = ""
            SIHSK_NM2 = ""
            SIHSK_RM = ""
            ST_SHZN_YMD = ""
            ST_SHZN_KIN = 0
            TIKU_CD = ""
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            EIG_TNT_CD = ""
            SIRSK_BNR_CD1 = ""
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            TAX_HSU_FL = FKDef.genmTaxHsuFl.Down
            SHA_SIM_YMD = ""
            MI_APPROVAL_CNT = 0
            ' CNTER starts at -1, the same value MakeSirStruct_Bd gives each new detail line.
            CNTER = -1
            M29_BUKA_CD = ""
            M28_JIGYOU_CD = ""
            DENPYO_CNT = 0
            ' The nested argument structure is reset through its own Initialize, so its members
            ' follow that structure's defaults rather than the ones set here.
            SimeYmdChkArgs.Initialize()
            ' New lists are created instead of clearing the old ones, so a copy of this structure
            ' taken before Initialize keeps its old lists and their contents.
            lstZeirit = New List(Of typZeirit)
            lstZeirit_Mae = New List(Of typZeirit)
        End Sub

        Public lstZeirit As List(Of typZeirit)
        Public lstZeirit_Mae As List(Of typZeirit)
    End Structure

    ''' <summary>
    ''' Amounts for one tax line. MakeSirStruct_Bd copies each field unchanged into one purchase
    ''' detail row, so any rounding or splitting must happen before that call.
    ''' </summary>
    Private Structure typBdZeiLine
        Dim KAZEI_CD As String '課税区分コード
        Dim ZEIRIT As Integer '税率
        Dim ZEI As Decimal '税額
        Dim IKKATUZEI As Decimal '１括税額
        Dim KAIK_IKKATUZEI As Decimal '１括税額（改正前）
        Dim MIHA_IKKATUZEI As Decimal '１括税額（未払分）
        ''' <summary>
        ''' 全てのメンバーを初期化します。
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            KAZEI_CD = ""
            ZEIRIT = 0
            ZEI = 0
            IKKATUZEI = 0
            KAIK_IKKATUZEI = 0
            MIHA_IKKATUZEI = 0
        End Sub
    End Structure

    ''' <summary>
    ''' A supplier code paired with a tax category code and a rate. typResult holds these in
    ''' lstZeirit and lstZeirit_Mae.
    ''' </summary>
    Private Structure typZeirit
        Dim SIHSK_CD As String
        Dim KAZEI_CD As String
        Dim ZEIRIT As Integer

        ''' <summary>
        ''' 全てのメンバーを初期化します。
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            SIHSK_CD = ""
            KAZEI_CD = ""
            ZEIRIT = 0
        End Sub
    End Structure
#End Region

#Region "列挙"
    ''' <summary>
    ''' 画面モード列挙
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum MyMode As Integer
        InitErr = 0
        Joken = 1
        Kekka = 2
    End Enum

    ''' <summary>
    ''' 検索結果格子列定義列挙
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum colIdx As Integer
        ''' <summary>
        ''' Starting at 0 makes each member a zero-based grid column index, so DENPYO_CNT is 3 and
        ''' SYOKEI_SIRE is 6.
        ''' </summary>
        SIHSK_CD = 0
        SIHSK_NM1
        SIHSK_NM2
        DENPYO_CNT
        SHA_SIM_YMD
        MI_APPROVAL_CNT
        SYOKEI_SIRE             '(非表示)
        ''' <summary>
        ''' ColCnt follows the last column, so it equals the column count (7). The order of the
        ''' members above must match the result grid.
        ''' </summary>
        ColCnt
        ''' <summary>
        ''' Max is 7 - 1 = 6, the last valid index, so a loop from 0 To Max visits all seven
        ''' columns.
        ''' </summary>
        Max = ColCnt - 1        '最終列
        ''' <summary>
        ''' SIRE_SYONIN is an alias and adds no column: it has the same index, 5, as
        ''' MI_APPROVAL_CNT.
        ''' </summary>
        SIRE_SYONIN = MI_APPROVAL_CNT   '仕入承認 (未承認の伝票)
    End Enum
#End Region

#Region "宣言"
    ''' <summary>
    ''' Written to TEKI_NM1 of every header that MakeSirStruct_Hd builds.
    ''' </summary>
    Private Const C_IKKATUZEI_TEKI_NM1 As String = "消費税支払時自動計算"
    ''' <summary>
    ''' Used as HIN_NM1 on every detail line that MakeSirStruct_Bd adds.
    ''' </summary>
    Private Const C_SIR_DENPYOUZEI_HINMEI As String = "消費税"

#End Region

    '2018/10/31 追加

#Region "共通関数"
    ''' <summary>
    ''' Fills PO_OneHd from one search row, ready to be added as a new purchase header. It returns 0
    ''' when every field is set, and -255 with PO_ErrMsg filled if an exception occurs. Fields are
    ''' assigned in place, so any field not set here keeps whatever the caller's structure already
    ''' held.
    ''' </summary>
    Private Function MakeSirStruct_Hd(ByVal PI_SelData As typResult, _
                                      ByVal PI_GenkakeFl As FKDef.genmGenKakeFl, _
                                      ByRef PO_OneHd As CLS_D31_Sir.gtypSirHd, _
                                      ByRef PO_ErrMsg As String) As Integer
        MakeSirStruct_Hd = -255
        Try
            PO_ErrMsg = ""
            PO_OneHd.KAISYA_CD = FK01.gstrKaiCd
            PO_OneHd.DATA_NO = 0

            ' The voucher date is the provisional closing date when one is entered, and the
            ' closing date otherwise. For example, with txtKariSimeYmd empty, DEN_YMD is
            ' txtSimeYmd.Text.
            If txtKariSimeYmd.Value.HasValue Then
                PO_OneHd.DEN_YMD = txtKariSimeYmd.Text                      '伝票日付
            Else
                PO_OneHd.DEN_YMD = txtSimeYmd.Text                          '伝票日付
            End If

            ' These two derived dates come from DEN_YMD, so DEN_YMD must be assigned before these
            ' calls.
            Call FK01.FK01_CalcKessanYmd(PO_OneHd.DEN_YMD, PO_OneHd.SETL_YMD)   '決算日
            Call FK01.FK01_CalcMonSimYmd(PO_OneHd.DEN_YMD, PO_OneHd.MON_SIMYMD) '月(単)締日
            PO_OneHd.TIKU_CD = PI_SelData.TIKU_CD                       '地区コード
            PO_OneHd.DEN_NO = 999999999                                 '伝票番号
            PO_OneHd.SIHSK_CD = PI_SelData.SIHSK_CD                     '仕入先コード
            ' The billing-side code and names are copied from the supplier fields of the same row.
            PO_OneHd.SIRSK_CD = PI_SelData.SIHSK_CD                     '請求先コード
            PO_OneHd.SIRSK_NM1 = PI_SelData.SIHSK_NM1                   '請求先名①
            PO_OneHd.SIRSK_NM2 = PI_SelData.SIHSK_NM2                   '請求先名②
            PO_OneHd.GENKAKE_FL = PI_GenkakeFl                          '原掛フラグ
            ' The tax processing kind is fixed here; the row's own TAX_PROC_FL is not used.
            PO_OneHd.TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto         '消費税処理区分
            PO_OneHd.TAN_CD = PI_SelData.EIG_TNT_CD                     '担当者コード
            PO_OneHd.BUKA_CD = PI_SelData.M29_BUKA_CD                   '部課コード
            PO_OneHd.JIGYOU_CD = PI_SelData.M28_JIGYOU_CD               '事業所コード
            ' SIME_YMD always comes from txtSimeYmd, even when DEN_YMD was taken from the
            ' provisional date.
            PO_OneHd.SIME_YMD = Com06.Com06_DDto99(txtSimeYmd.Text)     '締日
            PO_OneHd.KEIJO_FL = FKDef.genmKeijoFl.Sumi                  '計上済フラグ
            PO_OneHd.TEKI_NM1 = C_IKKATUZEI_TEKI_NM1                    '摘要名１
            PO_OneHd.CHECK_FL = 1                                       'チェックフラグ
            PO_OneHd.DEN_FL = 1                                         '伝票フラグ
            PO_OneHd.SIH_FL = 0                                         '仕訳フラグ
            PO_OneHd.INPMAN = FK01.gstrInpMan                           '入力担当者
            PO_OneHd.KousinSiji = CLS_D31_Sir.enmKouSiji.Add            '更新指示

            MakeSirStruct_Hd = 0
        Catch ex As Exception
            ' Frame 0 of a stack trace taken here is this method, so the message gets the
            ' declaring type and method name appended after the exception text.
            Dim st As New StackTrace() : Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 仕入構造体(Bd)作成
    ''' </summary>
    ''' <param name="PI_SelData">検索結果</param>
    ''' <param name="PI_GenkakeFl">原掛フラグ</param>
    ''' <param name="PI_DenkuCd">伝区コード</param>
    ''' <param name="PO_nMeiSeq">仕入明細データ明細連番</param>
    ''' <param name="PO_nLineNo">仕入明細データ行番号</param>
    ''' <param name="PO_OneHd">仕入構造体</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSirStruct_Bd(ByVal PI_SelData As typResult, _
                                      ByVal PI_GenkakeFl As FKDef.genmGenKakeFl, _
                                      ByVal PI_DenkuCd As String, _
                                      ByRef PO_nMeiSeq As Integer, _
                                      ByRef PO_nLineNo As Integer, _
                                      ByVal PI_BdZeiLine As List(Of typBdZeiLine), _
                                      ByRef PO_OneHd As CLS_D31_Sir.gtypSirHd, _
                                      ByRef PO_ErrMsg As String) As Integer
        ' Adds one tax detail line to PO_OneHd.Bd for each entry of PI_BdZeiLine and advances both
        ' counters past the numbers it used. It returns 0 on success, and -255 with PO_ErrMsg if
        ' an exception occurs, for example when the header has no Bd list to add to.
        MakeSirStruct_Bd = -255
        ' One variable is reused for every line, and Initialize at the start of each pass clears
        ' the values left by the previous line.
        Dim oneBd As New CLS_D31_Sir.gtypSirBd

        Try
            PO_ErrMsg = ""

            ' An empty list adds no lines, leaves both counters unchanged, and still returns 0.
            If PI_BdZeiLine.Count > 0 Then
                For i As Integer = 0 To PI_BdZeiLine.Count - 1
                    oneBd.Initialize()

                    ' Each line takes the current counter values and then increments them. With
                    ' PO_nMeiSeq = 3, PO_nLineNo = 10 and two entries, the lines get (3,10) and
                    ' (4,11), and the caller's counters end at 5 and 12, so a later call continues
                    ' the numbering.
                    oneBd.MEI_SEQ = PO_nMeiSeq         '明細連番
                    oneBd.LINE_NO = PO_nLineNo         '行番号
                    PO_nMeiSeq += 1
                    PO_nLineNo += 1

                    oneBd.DENKU_CD = PI_DenkuCd        '伝区コード
                    oneBd.HIN_CD = FK01.gunyZEI_CD     '品名コード
                    oneBd.HIN_NM1 = C_SIR_DENPYOUZEI_HINMEI   '品名名称

                    '2018/10/31 変更
                    oneBd.HIN_SYU_CD = m_sHinSyuCd_Zei '品種コード

                    ' Tax category, rate and all three lump-sum amounts are copied as given;
                    ' nothing is calculated here.
                    oneBd.KAZEI_CD = PI_BdZeiLine(i).KAZEI_CD          '課税区分コード
                    oneBd.ZEIRIT = PI_BdZeiLine(i).ZEIRIT              '税率
                    oneBd.ZEI = PI_BdZeiLine(i).ZEI                    '消費税
                    oneBd.IKKATUZEI = PI_BdZeiLine(i).IKKATUZEI                  '１括税額
                    oneBd.KAIK_IKKATUZEI = PI_BdZeiLine(i).KAIK_IKKATUZEI        '１括税額（改正前）
                    oneBd.MIHA_IKKATUZEI = PI_BdZeiLine(i).MIHA_IKKATUZEI        '１括税額（未払分）
                    oneBd.INPMAN = FK01.gstrInpMan                     '入力担当者
                    oneBd.CNTER = -1                                   '同時アクセスチェック用カウント
                    oneBd.KousinSiji = CLS_D31_Sir.enmKouSiji.Add      '更新指示

                    ' Lines are appended, so lines already in PO_OneHd.Bd stay in place ahead of
                    ' the new ones.
                    PO_OneHd.Bd.Add(oneBd)
                Next
            End If

            MakeSirStruct_Bd = 0
        Catch ex As Exception
            Dim st As New StackTrace() : Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function

    '仕入データより、指定された仕入先に紐づく消費税額の合計金額を取得
    Private Function CalcGokeiKin(ByVal PI_SelData As typResult, ByRef PO_GokeiKin As Decimal, ByRef PO_ErrMsg As String, Optional PI_SyokeihiOnly As Boolean = False) As Integer
        ' Sums ZEIOFF + ZEI over the detail rows of posted headers for the row's supplier and the
        ' closing date in txtSimeYmd. Only headers with GENKAKE_FL = 1 and lines below the tax
        ' line range are counted. It returns 0 with the sum, 15 when the query finds nothing
        ' (PO_GokeiKin stays 0), and -255 with PO_ErrMsg on a read failure or an exception.
        CalcGokeiKin = -255

        Dim sb As New System.Text.StringBuilder
        Dim ds As DataSet = Nothing
        Try
            PO_GokeiKin = 0
            PO_ErrMsg = ""

            sb.Length = 0
            sb.AppendLine("SELECT ")
            sb.AppendLine(" SUM(SB.ZEIOFF + SB.ZEI) AS GOKEI_KIN ")
            sb.AppendLine("FROM ")
            sb.AppendLine(" D31_SIR_HD AS SH ")
            ' The detail company code is checked in the join, and the header company code in the
            ' last condition, so both sides are limited to the current company.
            sb.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            sb.AppendLine("   SB.DATA_NO = SH.DATA_NO AND ")
            ' Every text value in this query has its single quotes doubled so that it stays inside
            ' its string literal; the other builders in this file do the same.
            sb.AppendLine("   SB.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            sb.AppendLine("WHERE ")
            sb.AppendLine(" SH.SIHSK_CD = '" & Replace(PI_SelData.SIHSK_CD, "'", "''") & "' AND ")
            sb.AppendLine(" SH.SIME_YMD = '" & Replace(Com06.Com06_DDto99(txtSimeYmd.Text), "'", "''") & "' AND ")
            sb.AppendLine(" SH.GENKAKE_FL = " & 1 & " AND ")       '原掛フラグ（現金だけの合計でマイナスとなっていれば、0にする）
            ' With PI_SyokeihiOnly set, only lines with DENKU_CD '114' are summed. Otherwise lines
            ' of every DENKU_CD count.
            If PI_SyokeihiOnly Then
                sb.AppendLine(" SB.DENKU_CD = '114' AND ")          'DENKU_CD="114"（消費税）
            End If
            sb.AppendLine(" SH.KEIJO_FL = " & 1 & " AND ")             '計上済みデータのみが対象
            ' With a provisional closing date entered, vouchers dated after it are left out.
            If txtKariSimeYmd.Value.HasValue Then
                sb.AppendLine(" SH.DEN_YMD <= '" & Replace(txtKariSimeYmd.Text, "'", "''") & "' AND ")          '伝票日付
            End If
            ' The tax lines, numbered from FK01.gunyTAX_LAST_LINE_NO on, are left out of the total.
            sb.AppendLine(" SB.LINE_NO < " & FK01.gunyTAX_LAST_LINE_NO & " AND ")
            ' Every condition above ends with AND and this one closes the WHERE clause. A new
            ' condition must go above this line or add its own AND.
            sb.AppendLine(" SH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")


            ds = New DataSet

            ' With no matching rows, SUM returns NULL, which is treated the same as Inv and gives
            ' 15. The Return still runs the Finally block, so ds is disposed on that path as well.
            Select Case FK01.gcnnMain.ExecuteAdapter(sb.ToString, ds, "")
                Case Com01Def.Com01Err.Ok
                    If IsDBNull(ds.Tables(0).Rows(0).Item("GOKEI_KIN")) Then
                        Return 15       '取得できない場合はstSimeYmdChkArgs.Msgが設定され、負の値がstSimeYmdChkArgs.Statに設定されるので、
                    End If              '今回の処理はその場合終了
                Case Com01Def.Com01Err.Inv
                    Return 15       '取得できない場合はstSimeYmdChkArgs.Msgが設定され、負の値がstSimeYmdChkArgs.Statに設定されるので、
                                    '今回の処理はその場合終了
                Case Else
                    PO_ErrMsg = "仕入データの読み込みに失敗しました。"
                    Exit Function
            End Select

            ' This is reached only when Ok returned a value that is not null, and the value is
            ' converted to Decimal on assignment.
            PO_GokeiKin = ds.Tables(0).Rows(0).Item("GOKEI_KIN")


            CalcGokeiKin = 0
        Catch ex As Exception
            Dim st As New StackTrace() : Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' Errors while disposing are swallowed so they cannot replace the result or message
            ' set in the main block.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

#Region "更新処理"
    ''' <summary>
    ''' LS10_SIHAを削除します
    ''' </summary>
    ''' <param name="PI_KaisyaCd">処理対象ID／仕入先コードが"" (全て)の場合会社コードで削除する時だけ使う</param>
    ''' <param name="PO_ErrMsg">ユーザー用エラーメッセージ</param>
    ''' <returns>更新結果</returns>
    ''' <remarks>以下の順で処理します。
    ''' 1.LS10_SIHAを更新する</remarks>
    Private Function Delete_LS10_SIHA(ByVal PI_KaisyaCd As String, ByRef PO_ErrMsg As String) As Integer
        ' Deletes every LS10_SIHA row for the given company code, not just one supplier's rows. It
        ' returns 0 when RunSql reports Ok, even if no rows were deleted. A lock gets its own
        ' message, and any other result gets a general one.
        Delete_LS10_SIHA = -255
        Try
            PO_ErrMsg = ""

            Dim strSQL As String = ""

            strSQL = ""
            strSQL = strSQL & "DELETE FROM LS10_SIHA "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            Dim enmRtn As Com01Def.Com01Err
            enmRtn = FK01.gcnnMain.RunSql(strSQL, 0)
            Select Case enmRtn
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & "(支払締切ワーク　支払先コード[全て])"
                    ' Exit Try skips the success assignment, so the function returns -255 with the
                    ' message set.
                    Exit Try
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "支払締切ワークの更新に失敗しました。" & vbCrLf & "(支払締切ワーク　支払先コード[全て])"
                    Exit Try
            End Select

            Delete_LS10_SIHA = 0
        Catch ex As Exception
            Dim st As New StackTrace() : Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' LS10_SIHAを追加します
    ''' </summary>
    ''' <param name="PI_SelData">対象明細</param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PO_ErrMsg">ユーザー用エラーメッセージ</param>
    ''' <returns>更新結果</returns>
    ''' <remarks></remarks>
    Private Function Insert_LS10_SIHA(ByRef PI_SelData As typResult, _
                                      ByVal PI_MntYmd As String, _
                                      ByRef PO_ErrMsg As String) As Integer
        ' Inserts one LS10_SIHA row for a supplier. Its opening offset date and balance go into
        ' the ST_SHZN_YMD2 and ST_SHZN_KIN2 columns, and PI_MntYmd is stored as both TRK_YMD and
        ' MNT_YMD. A duplicate key, a lock and other failures each get their own message and
        ' return -255.
        Insert_LS10_SIHA = -255
        Try
            PO_ErrMsg = ""

            Dim strSQL As String = ""
            strSQL = ""
            strSQL = strSQL & "INSERT INTO LS10_SIHA ("
            strSQL = strSQL & " KAISYA_CD, "
            strSQL = strSQL & " SIHSK_CD, "
            strSQL = strSQL & " EIG_TNT_CD, "
            strSQL = strSQL & " SIRSK_BNR_CD1, "
            strSQL = strSQL & " ST_SHZN_YMD2, "
            strSQL = strSQL & " ST_SHZN_KIN2, "
            strSQL = strSQL & " TIKU_CD, "
            strSQL = strSQL & " TRK_YMD, "
            strSQL = strSQL & " MNT_YMD, "
            strSQL = strSQL & " INPMAN "
            strSQL = strSQL & ") VALUES ("
            strSQL = strSQL & " '" & Replace(FK01.gstrKaiCd, "'", "''") & "', "
            strSQL = strSQL & " '" & Replace(PI_SelData.SIHSK_CD, "'", "''") & "', "
            strSQL = strSQL & " '" & Replace(PI_SelData.EIG_TNT_CD, "'", "''") & "', "
            strSQL = strSQL & " '" & Replace(PI_SelData.SIRSK_BNR_CD1, "'", "''") & "', "
            strSQL = strSQL & " '" & Replace(PI_SelData.ST_SHZN_YMD, "'", "''") & "', "
            ' The balance is appended as an unquoted number, unlike the text columns around it.
            strSQL = strSQL & " " & PI_SelData.ST_SHZN_KIN & ", "
            strSQL = strSQL & " '" & Replace(PI_SelData.TIKU_CD, "'", "''") & "', "
            strSQL = strSQL & " '" & Replace(PI_MntYmd, "'", "''") & "', "                          '登録日付
            strSQL = strSQL & " '" & Replace(PI_MntYmd, "'", "''") & "', "                          '処理日付としてはいってる、運用設定マスタの請求確定日
            strSQL = strSQL & " '" & Replace(FK01.gstrInpMan, "'", "''") & "' "                     '入力担当者
            strSQL = strSQL & ") "

            Dim enmRtn As Com01Def.Com01Err
            enmRtn = FK01.gcnnMain.RunSql(strSQL, 0)
            Select Case enmRtn
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & "(支払締切ワーク　支払先コード[" & PI_SelData.SIHSK_CD & "])"
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & "(支払締切ワーク　支払先コード[" & PI_SelData.SIHSK_CD & "])"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "支払締切ワークの追加に失敗しました。" & vbCrLf & "(支払締切ワーク　支払先コード[" & PI_SelData.SIHSK_CD & "])"
                    Exit Try
            End Select

            Insert_LS10_SIHA = 0
        Catch ex As Exception
            Dim st As New StackTrace() : Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' マスタ更新メイン化対応で入れ込み、FK01未使用関数を削除
    ''' UPDATE_M32()の旧バージョン
    ''' M42_SIRSKを更新し、変更したデータを戻り値で返す
    ''' </summary>
    ''' <param name="PI_SirskCd">処理対象ID／仕入先コードが"" (全て)の場合会社コードで削除する時だけ使う</param>
    ''' <param name="PI_MntYmd">更新日付</param>
    ''' <param name="PO_ErrMsg">ユーザー用エラーメッセージ</param>
    ''' <returns>更新結果</returns>
    ''' <remarks>指定された条件で読込処理を行う</remarks>
    Public Function Update_M42_SIRSK(ByVal PI_SirskCd As String, _
                                        ByVal PI_MntYmd As String, _
                                        ByRef PO_ErrMsg As String) As Integer
        ' Sets the supplier's SHA_SIM_YMD to the closing date after Com06_DDto99, sets SHA_FL to
        ' 0, stamps MNT_YMD and increments CNTER for the row matching PI_SirskCd and the company
        ' code.
        Update_M42_SIRSK = -255
        Try
            PO_ErrMsg = ""

            Dim rows As Integer = 0


            Dim strSQL As String = ""

            strSQL = ""
            strSQL = strSQL & "UPDATE M42_SIRSK "
            strSQL = strSQL & "SET "
            strSQL = strSQL & " SHA_SIM_YMD = '" & Replace(Com06.Com06_DDto99(txtSimeYmd.Text), "'", "''") & "', "  '社内請求締日
            strSQL = strSQL & " SHA_FL = " & 0 & ", "
            strSQL = strSQL & " MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "                                '仕入先マスタ　更新年月日
            strSQL = strSQL & " CNTER = CNTER + 1 "                                             '更新カウンタ
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " SIRSK_CD = '" & Replace(PI_SirskCd, "'", "''") & "' AND "                           'ID
            strSQL = strSQL & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "                          '会社コード

            Dim enmRtn As Com01Def.Com01Err
            enmRtn = FK01.gcnnMain.RunSql(strSQL, rows)
            Select Case enmRtn
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & "(仕入先マスタ　仕入先コード[" & PI_SirskCd & "])"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    ' Ok with no affected rows is a failure. For example, a supplier code missing
                    ' from M42_SIRSK returns -255 with the "no update data" message.
                    If rows = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & "(仕入先マスタ　仕入先コード[" & PI_SirskCd & "])"
                        Exit Try
                    End If
                Case Else
                    PO_ErrMsg = "仕入先マスタの更新に失敗しました。" & vbCrLf & "(仕入先マスタ　仕入先コード[" & PI_SirskCd & "])"
                    Exit Try
            End Select

            Update_M42_SIRSK = 0
        Catch ex As Exception
            Dim st As New StackTrace() : Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' マスタ更新メイン化対応で入れ込み、FK01未使用関数を削除
    ''' UPDATE_C15()の旧バージョン
    ''' C15_UNYOに請求確定日として今請求の締日をいれる。
    ''' </summary>
    ''' <param name="PI_MntYmd">更新日付</param>
    ''' <param name="PO_ErrMsg">ユーザー用エラーメッセージ</param>
    ''' <returns>更新結果</returns>
    ''' <remarks></remarks>
    Public Function Update_C15_UNYO(ByVal PI_MntYmd As String, _
                                     ByRef PO_ErrMsg As String) As Integer
        ' Writes the closing date to UNYO_VAL of the C15_UNYO setting keyed by UNYO_KEY
        ' 'SHA_SIM_YMD', the company code and the fixed PG_ID and TAN_CD values. It also stamps
        ' MNT_YMD and INPMAN and increments CNTER. Zero affected rows is a failure, as in
        ' Update_M42_SIRSK.
        Update_C15_UNYO = -255
        Try
            PO_ErrMsg = ""

            Dim rows As Integer = 0

            Dim strSQL As String = ""

            strSQL = ""
            strSQL = "UPDATE C15_UNYO SET "
            ' The text box value is stored as typed, without the Com06_DDto99 conversion that
            ' Update_M42_SIRSK applies to the same date.
            strSQL = strSQL & " UNYO_VAL = '" & Replace(txtSimeYmd.Text, "'", "''") & "', "
            strSQL = strSQL & " MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            strSQL = strSQL & " INPMAN = '" & Replace(FK01.gstrInpMan, "'", "''") & "', "
            strSQL = strSQL & " CNTER = (CNTER + 1) "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " PG_ID = '" & "" & "' AND "
            strSQL = strSQL & " TAN_CD = '" & "" & "' AND "
            strSQL = strSQL & " UNYO_KEY = '" & "SHA_SIM_YMD" & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            Dim enmRtn As Com01Def.Com01Err
            enmRtn = FK01.gcnnMain.RunSql(strSQL, rows)
            Select Case enmRtn
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & "(運用設定マスタ　プログラムID[ ] 担当者コード[ ] 運用設定キー[SHA_SIM_YMD])"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    If rows = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & "(運用設定マスタ　プログラムID[ ] 担当者コード[ ] 運用設定キー[SHA_SIM_YMD])"
                        Exit Try
                    End If
                Case Else
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。" & vbCrLf & "(運用設定マスタ　プログラムID[ ] 担当者コード[ ] 運用設定キー[SHA_SIM_YMD])"
                    Exit Try
            End Select

            Update_C15_UNYO = 0
        Catch ex As Exception
            Dim st As New StackTrace() : Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function
#End Region

#End Region

End Class
