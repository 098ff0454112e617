' Builds the lines of a Yayoi-format journal text file: a header line that records the run
' settings, and one quoted CSV line for each journal record. It also holds the application entry
' point, which lets only one copy run, initializes FK01, shows FRM_F21_001 and then finalizes. The
' header builder reads the module-level Public settings fields (output target, voucher period,
' posting mode and combined flag for each category), so these must be set before it is called.
' Both builders catch their own exceptions and return 0 on success or -255, with the reason in
' PO_ErrMsg.
Option Strict On
Option Explicit On

Imports System.Threading

Partial Module YayoiJournalExport
    ''' <summary>
    ''' Values are Real=0, Rireki_NotDel=1 and Rireki_Del=2; Syorizumi and DelRirekiMnt are aliases
    ''' of Rireki_Del, so code that compares or selects on this type cannot tell the three apart.
    ''' </summary>
    Private Enum enmDataKbn
        Real        '現場取込(東芝TEC含む)
        Rireki_NotDel '履歴未削除
        Rireki_Del  '履歴削除済
        Syorizumi = Rireki_Del      '削除済の履歴 (赤を出す。TENSO_FL 2, LOG_FL 4 と削除時の更新日時で書く)
        DelRirekiMnt = Rireki_Del
    End Enum

    ''' <summary>
    ''' 弥生形式データのヘッダー行を作成する
    ''' </summary>
    ''' <param name="PO_OneLine"></param>
    ''' <returns></returns>
    Private Function MakeHeaderString_For_SiwakeTxt(ByVal PI_SyoriTime As String, ByRef PO_OneLine As String, ByRef PO_ErrMsg As String) As Integer
        ' -255 remains the result unless every step in the Try completes, so callers should treat
        ' any nonzero value as failure.
        Dim lngReturn As Integer = -255
        Dim strKindKbn As String = ""

        Try
            PO_OneLine = ""
            PO_ErrMsg = ""

            ' Builds the space-separated settings summary written as header field 6, for example
            ' "<time> 済 <from> <to> 売上=伝票(複) 入金=なし 仕入=合計 支払=仕別".
            strKindKbn = PI_SyoriTime
            strKindKbn = strKindKbn & Space(1)

            ' Any value other than Sumi, including Unposted and an unassigned 0, is written as 未.
            If g_nOutKbn = genmOutKbn.Sumi Then
                strKindKbn = strKindKbn & "済"
            Else
                strKindKbn = strKindKbn & "未"
            End If
            strKindKbn = strKindKbn & Space(1)

            strKindKbn = strKindKbn & Com06.ToYMDFormat(VoucherDateFrom, Com06.FORMAT_DATE_TYPE.SLASH_YMD) : strKindKbn = strKindKbn & Space(1)
            strKindKbn = strKindKbn & Com06.ToYMDFormat(VoucherDateTo, Com06.FORMAT_DATE_TYPE.SLASH_YMD) : strKindKbn = strKindKbn & Space(1)

            '売上,入金,仕入,支払
            '合計,日別,得別,伝票,無し
            '複数行
            '売上:
            strKindKbn = strKindKbn & "売上=" : Dim strOpe1 As String
            ' strOpe1 is only appended for the four named modes, so Case Else writes なし without
            ' (複) even when the combined flag is set.
            If g_bUriFukugou Then strOpe1 = "(複)" Else strOpe1 = ""
            Select Case g_nUriTenkiKbn
                Case genmTenkiKbn.Denpyo
                    strKindKbn = strKindKbn & "伝票" & strOpe1
                Case genmTenkiKbn.DayGrp
                    strKindKbn = strKindKbn & "日別" & strOpe1
                Case genmTenkiKbn.ToriskGrp
                    strKindKbn = strKindKbn & "得別" & strOpe1
                Case genmTenkiKbn.Total
                    strKindKbn = strKindKbn & "合計" & strOpe1
                Case Else
                    strKindKbn = strKindKbn & "なし"
            End Select

            strKindKbn = strKindKbn & Space(1)

            '入金:
            strKindKbn = strKindKbn & "入金=" : If ReceiptCombined Then strOpe1 = "(複)" Else strOpe1 = ""
            Select Case g_nNykTenkiKbn
                Case genmTenkiKbn.Denpyo
                    strKindKbn = strKindKbn & "伝票" & strOpe1
                Case genmTenkiKbn.DayGrp
                    strKindKbn = strKindKbn & "日別" & strOpe1
                Case genmTenkiKbn.ToriskGrp
                    strKindKbn = strKindKbn & "得別" & strOpe1
                Case genmTenkiKbn.Total
                    strKindKbn = strKindKbn & "合計" & strOpe1
                Case Else
                    strKindKbn = strKindKbn & "なし"
            End Select

            strKindKbn = strKindKbn & Space(1)

            '仕入:
            strKindKbn = strKindKbn & "仕入=" : If PurchaseCombined Then strOpe1 = "(複)" Else strOpe1 = ""
            Select Case g_nSirTenkiKbn
                Case genmTenkiKbn.Denpyo
                    strKindKbn = strKindKbn & "伝票" & strOpe1
                Case genmTenkiKbn.DayGrp
                    strKindKbn = strKindKbn & "日別" & strOpe1
                Case genmTenkiKbn.ToriskGrp
                    ' The purchase and payment sections label ToriskGrp as 仕別, while sales and
                    ' receipts label it 得別.
                    strKindKbn = strKindKbn & "仕別" & strOpe1
                Case genmTenkiKbn.Total
                    strKindKbn = strKindKbn & "合計" & strOpe1
                Case Else
                    strKindKbn = strKindKbn & "なし"
            End Select

            strKindKbn = strKindKbn & Space(1)

            '支払:
            strKindKbn = strKindKbn & "支払=" : If PaymentCombined Then strOpe1 = "(複)" Else strOpe1 = ""
            Select Case g_nShaTenkiKbn
                Case genmTenkiKbn.Denpyo
                    strKindKbn = strKindKbn & "伝票" & strOpe1
                Case genmTenkiKbn.DayGrp
                    strKindKbn = strKindKbn & "日別" & strOpe1
                Case genmTenkiKbn.ToriskGrp
                    strKindKbn = strKindKbn & "仕別" & strOpe1
                Case genmTenkiKbn.Total
                    strKindKbn = strKindKbn & "合計" & strOpe1
                Case Else
                    strKindKbn = strKindKbn & "なし"
            End Select

            'ROW1:
            PO_OneLine = PO_OneLine & "#1"

            'ROW2:
            PO_OneLine = PO_OneLine & ",""1"""

            'ROW3:
            PO_OneLine = PO_OneLine & ",""ふくろう販売"""

            'ROW4:
            PO_OneLine = PO_OneLine & ",""1.01"""

            'ROW5:
            PO_OneLine = PO_OneLine & ",""" & FK01.gstrKaiMei & """"

            'ROW6:
            PO_OneLine = PO_OneLine & ",""" & strKindKbn & """"

            'ROW7:
            PO_OneLine = PO_OneLine & ",""" & Com06.ToYMDFormat(VoucherDateFrom, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & """"

            'ROW8:
            PO_OneLine = PO_OneLine & ",""" & Com06.ToYMDFormat(VoucherDateTo, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & """"

            'ROW9:
            PO_OneLine = PO_OneLine & ",""" & Com06.Com06_ToDate(PI_SyoriTime, Com06.DATESTR_TYPE.ALL).ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & """"

            'ROW10:
            PO_OneLine = PO_OneLine & ",""" & Com06.Com06_ToDate(PI_SyoriTime, Com06.DATESTR_TYPE.ALL).ToString("HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo) & """"

            'ROW11:
            PO_OneLine = PO_OneLine & ",""" & g_sComment & """"


            ' Reached after all eleven header fields are appended: the unquoted marker #1, three
            ' quoted constant literals, FK01.gstrKaiMei, the settings summary, both voucher dates,
            ' the date and time parsed from PI_SyoriTime and formatted with the invariant culture,
            ' and g_sComment.
            lngReturn = 0
        Catch ex As Exception
            ' The StackTrace is created here, so frame 0 is this function, and the message names
            ' its declaring type and method.
            Dim sm As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sm.GetMethod.ReflectedType.ToString & vbCrLf & sm.GetMethod.Name
        End Try

        ' On failure PO_OneLine keeps whatever fields were appended before the exception, so use
        ' it only when 0 is returned.
        Return lngReturn
    End Function

    ''' <summary>
    ''' PI_SiwakeRecから弥生形式データ１行分を作成する
    ''' </summary>
    ''' <param name="PI_SiwakeRec"></param>
    ''' <param name="PO_OneLine"></param>
    ''' <returns></returns>
    Private Function MakeLineString_For_SiwakeTxt(ByRef PI_SiwakeRec As gtypSiwakeRec, ByRef PO_OneLine As String, ByRef PO_ErrMsg As String) As Integer
        ' Same contract as the header builder: 0 with a complete line, or -255 with PO_ErrMsg
        ' filled.
        Dim lngReturn As Integer = -255

        Try
            ' Every value is placed between double quotes. In the summary and memo, double quotes
            ' are doubled and line breaks become spaces, so each stays within one field.
            PO_OneLine = ""
            PO_ErrMsg = ""

            'Col1：識別フラグ
            PO_OneLine = PO_OneLine & """" & PI_SiwakeRec.SIKIBETU_FL & """"

            'Col2：伝票No.

            If Len(PI_SiwakeRec.DENPYO_NO) > 6 Then
                ' Len is measured before Trim, so padding counts toward the limit: " 12345 "
                ' (length 7) trims to "12345", and taking the right 6 characters keeps all of it;
                ' "00012345" becomes "012345".
                PO_OneLine = PO_OneLine & ",""" & Microsoft.VisualBasic.Right(Trim(PI_SiwakeRec.DENPYO_NO), 6) & """"
            Else
                ' Voucher numbers of six characters or fewer, and Nothing (whose Len is 0), are
                ' written untrimmed.
                PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.DENPYO_NO & """"
            End If


            'Col3：決算
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.KESSAN & """"

            'Col4：取引日付
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.DENPYO_YMD & """"

            'Col5：（借方）勘定科目
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.KARI_KMK & """"

            'Col6：（借方）補助科目
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.KARI_HJO & """"

            'Col7：（借方）部門コード
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.KARI_BMN & """"

            'Col8：（借方）税区分
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.KARI_ZEIKBN & """"

            'Col9：（借方）金額
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.KARI_GAK & """"

            'Col10：（借方）税金額
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.KARI_ZEI & """"

            'Col11：（貸方）勘定科目
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.KASI_KMK & """"

            'Col12：（貸方）補助科目
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.KASI_HJO & """"

            'Col13：（貸方）部門コード
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.KASI_BMN & """"

            'Col14：（貸方）税区分
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.KASI_ZEIKBN & """"

            'Col15：（貸方）金額
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.KASI_GAK & """"

            'Col16：（貸方）税金額
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.KASI_ZEI & """"

            'Col17：摘要
            PO_OneLine = PO_OneLine & ",""" & ToCsvField(PI_SiwakeRec.Summary) & """"

            'Col18：管理番号
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.BANGOU & """"

            'Col19：期日
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.PostingDate & """"

            'Col20：取引タイプ
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.TORI_TYPE & """"

            'Col21：生成元
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.SEISEIMOTO & """"

            'Col22:仕訳メモ
            PO_OneLine = PO_OneLine & ",""" & ToCsvField(PI_SiwakeRec.MEMO) & """"

            'Col23:付箋1
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.FUSEN1 & """"

            'Col24:付箋2
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.FUSEN2 & """"

            'Col25：調整
            PO_OneLine = PO_OneLine & ",""" & PI_SiwakeRec.TYOUSEI & """"


            ' Reached once all 25 columns are written; Decimal and Integer members go in through
            ' plain concatenation with no format string, and DATA_NO and GyakuSiwakeFlg are not
            ' written.
            lngReturn = 0
        Catch ex As Exception
            Dim sm As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sm.GetMethod.ReflectedType.ToString & vbCrLf & sm.GetMethod.Name
        End Try

        Return lngReturn
    End Function

    ''' <summary>
    ''' 引用符で囲む項目値の二重引用符を重ね、改行を空白に置き換える
    ''' </summary>
    Private Function ToCsvField(ByVal PI_Value As String) As String
        ' Nothing becomes an empty field instead of raising an exception inside the caller's Try.
        If PI_Value Is Nothing Then Return ""
        ' CRLF is replaced before lone CR and LF, so a Windows line break becomes one space rather
        ' than two; He said "ok"<CRLF>next becomes He said ""ok"" next.
        Return PI_Value.Replace("""", """""").Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")
    End Function

    ''' <summary>
    ''' 処理対象
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum genmOutKbn
        ''' <summary>
        ''' Unposted is 0, the default value of g_nOutKbn, so the header shows 未 unless Sumi is
        ''' assigned.
        ''' </summary>
        Unposted = 0  '未処理
        Sumi    '処理済
    End Enum

    ''' <summary>
    ''' 摘要形式／分類１
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum genmTekiyou
        ''' <summary>
        ''' Values start at 1, so an unassigned CurrentSummaryField (0) matches neither member.
        ''' </summary>
        DataNo = 1
        TekiNm = 2
    End Enum

    ''' <summary>
    ''' 転記区分／項目ごと
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum genmTenkiKbn
        ''' <summary>
        ''' None and Nasi share 0, followed by Denpyo=1, DayGrp=2, ToriskGrp=3 and Total=4; the
        ''' header builder writes なし for 0 and for any value outside these.
        ''' </summary>
        None = 0    '以下の順番は弥生会計のデフォルトの順番
        Nasi = None
        Denpyo
        DayGrp
        ToriskGrp
        Total
    End Enum

    ''' <summary>
    ''' 仕訳情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypSiwakeByKessan
        Dim KessanYmd As String                 '決算年月度(YYYYMM)
        Dim Siwake() As gtypSiwakeRec           '仕訳
        Dim FullPath As String                  '仕訳ファイルのフルパス
    End Structure

    ''' <summary>
    ''' 仕訳情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypSiwakeRec
        '----- ユーザーデータ -----
        Dim SIKIBETU_FL As String   '（設定なし）識別フラグ
        ''' <summary>
        ''' DATA_NO is not written by MakeLineString_For_SiwakeTxt.
        ''' </summary>
        Dim DATA_NO As Integer      '(DATA_NO)
        Dim DENPYO_NO As String     '(DEN_NO)
        '----- 固定項目 -----
        Dim KESSAN As String        '決算(0:通常仕訳 1:決算仕訳 2:開始仕訳) "0"
        Dim DENPYO_YMD As String    '取引日付(DEN_YMD)
        Dim KARI_KMK As String      '（借方）勘定科目(KRK_KMK_CD)/<得意先間...>/<仕入先間...>
        Dim KARI_HJO As String      '（借方）補助科目(KRK_HJO_CD)/<得意先間...>/<仕入先間...>
        Dim KARI_BMN As String      '（借方）部門コード/(BUKA_YAYOI_BMN)
        Dim KARI_ZEIKBN As String   '（借方）税区分コード(KOBA_CD)
        ''' <summary>
        ''' Amounts are Decimal and are written to the line without number formatting.
        ''' </summary>
        Dim KARI_GAK As Decimal     '（借方）金額(KRK_GAK)
        Dim KARI_ZEI As Decimal     '（借方）税額("0")
        Dim KASI_KMK As String      '（貸方）勘定科目(KSK_KMK_CD)/<得意先間...>/<仕入先間...>
        Dim KASI_HJO As String      '（貸方）補助科目(KSK_HJO_CD)/<得意先間...>/<仕入先間...>
        Dim KASI_BMN As String      '（貸方）部門コード/("0")
        Dim KASI_ZEIKBN As String   '（貸方）税区分コード(KOBA_CD)
        Dim KASI_GAK As Decimal     '（貸方）金額(KSK_GAK)
        Dim KASI_ZEI As Decimal     '（貸方）税額("0")
        Dim Summary As String       '摘要(TEKI_NM)
        Dim BANGOU As String        '管理番号(GYO_NO)
        Dim PostingDate As String   '期日("")
        Dim TORI_TYPE As Integer    '取引タイプ(0:手入力 1:現金取引 2:口座引落)0
        Dim SEISEIMOTO As String    '生成元("")
        Dim MEMO As String          '仕訳メモ(MEMO)
        Dim FUSEN1 As Integer       '付箋1(0)
        Dim FUSEN2 As Integer       '付箋2(0)
        Dim TYOUSEI As String       '調整("")

        ''' <summary>
        ''' Not written to the output line.
        ''' </summary>
        Dim GyakuSiwakeFlg As Boolean
    End Structure
    Private Structure typGrpKey
        Dim DATA_NO As Integer
        Dim VoucherNo As Integer
        Dim VoucherDate As String
        Dim TEKI_NM1 As String
        Dim TEKI_NM2 As String
        Dim TORISK_CD As String
        Dim TAX_PROC_FL As FKDef.genmTaxProcFl
        Dim TORISK_YAYOI_HJO As String
        Dim BUKA_YAYOI_BMN As String
    End Structure

    ''' <summary>
    ''' ステップ情報保持
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typStepInfo
        Dim StepNo As Integer           '伝票なら伝票番号、得意先なら得意先コード等、グルーピングした単位で使用
        Dim PbrVal As Integer           '伝票なら伝票枚数、得意先なら件数等、グルーピングした単位で使用
        Dim PbrMax As Integer           'ステップごとの合計値等、グルーピングした単位で使用
    End Structure

    '出力対象 FRM_F21_001
    Public g_nOutKbn As genmOutKbn          '処理対象
    ''' <summary>
    ''' Both period strings go through Com06.ToYMDFormat with SLASH_YMD, once in the settings
    ''' summary and again as header fields 7 and 8.
    ''' </summary>
    Public VoucherDateFrom As String        '伝票期間(開始)
    Public VoucherDateTo As String          '伝票期間(終了)
    '転記区分
    Public g_nUriTenkiKbn As genmTenkiKbn   '売上
    Public g_nNykTenkiKbn As genmTenkiKbn   '入金
    Public g_nSirTenkiKbn As genmTenkiKbn   '仕入
    Public g_nShaTenkiKbn As genmTenkiKbn   '支払
    ''' <summary>
    ''' In the code shown, the four combined flags only add (複) to the header summary.
    ''' </summary>
    Public g_bUriFukugou As Boolean         '売上複数
    Public ReceiptCombined As Boolean       '入金複数
    Public PurchaseCombined As Boolean      '仕入複数
    Public PaymentCombined As Boolean       '支払複数

End Module

Module MDL_Main
    ''' <summary>
    ''' Used as the caption of every message box Main shows.
    ''' </summary>
    Public Const C_MSGBOX_TITLE As String = "弥生仕訳作成"
    Public Const C_PG_ID As String = "F21"

    ''' <summary>
    ''' Kept in a module-level field, so the mutex stays reachable and its named handle stays open
    ''' while Application.Run blocks.
    ''' </summary>
    Private m_mutex As Mutex

    Public CurrentSummaryField As YayoiJournalExport.genmTekiyou
    Public VoucherBannerName As String = ""
    ''' <summary>
    ''' Written unescaped as the last header field.
    ''' </summary>
    Public g_sComment As String = ""

    ''' <summary>
    ''' Windows Forms requires a single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        Dim sErrMsg As String = ""
        Dim sMutexName As String
        Dim bMutexOwned As Boolean = False

        Try
            bMutexOwned = False
            ' Backslashes are removed because a named kernel object treats them as a namespace
            ' separator; the name combines the install folder and exe name, so copies in different
            ' folders can run side by side, but one copy cannot run twice.
            sMutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New Mutex(False, sMutexName)
            ' A timeout of 0 returns at once; False means another process already holds the mutex.
            If Not m_mutex.WaitOne(0, False) Then
                bMutexOwned = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' No message loop is running yet, so this just returns to Main, and Finally skips
                ' the release because bMutexOwned is False.
                Application.Exit()
            Else
                bMutexOwned = True
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                FK01.gstrPgID = C_PG_ID
                ' Return still runs Finally, which shows any message FK01_Initialize left in
                ' sErrMsg and releases the mutex; FK01_Finalize is not called on this path.
                If FK01.FK01_Initialize(True, sErrMsg) <> 0 Then
                    Return
                End If
                FK01.FK01_WriteOpeLog("起動", "")

                Dim frm As New FRM_F21_001()
                ' DialogResult is read right after construction, so only a value set during
                ' construction can make it Abort; such a form is disposed without being shown.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                Else
                    frm.Dispose()
                End If

                ' Runs only on the normal path, after the form's message loop ends.
                FK01.FK01_Finalize()
            End If
        Catch ex As Exception
            Dim sm As StackFrame = (New StackTrace()).GetFrame(0)
            ' Unlike the builders, this message uses the method's full signature instead of the
            ' type and name.
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sm.GetMethod.ToString
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' ReleaseMutex throws when the calling thread does not own the mutex, so the flag
            ' confines the release to the branch where WaitOne succeeded.
            If bMutexOwned Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
End Module
