' Builds INSERT, UPDATE and DELETE statements for the D06_JYU_HD table as literal SQL text and
' runs each one through m_Com01.RunSql. Field values come from a gtypJyuHd structure, and each
' text value passes through Com06.Com06_ForSql before being wrapped in quotes. Insert and update
' both work out TOTAL_KIN and LINE_CNT from the header's Bd row collection, using the same loop in
' each method, instead of reading them from the structure. All three functions return -255 unless
' they run to the end, return 0 on success, and put a Japanese message in PO_ErrMsg for lock, key,
' no-hit, other and exception failures. Rows are identified by JDATA_NO together with KAISYA_CD,
' and CNTER starts at 0 on insert and goes up by one on each update.
Option Explicit On

Imports System.Text

Partial Public Class CLS_D06_Jyu
    ''' <summary>
    ''' D06_受注データヘッダへの挿入
    ''' </summary>
    ''' <param name="PI_HdStruct">ヘッダー情報</param>
    ''' <param name="PI_MntYmd">処理年月日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    Public Function Insert_D06_JYU_HD(ByRef PI_HdStruct As gtypJyuHd _
                                    , ByVal PI_MntYmd As String _
                                    , ByRef PO_ErrMsg As String) As Integer

        ' Failure is the default: every Exit Function below and the Catch block leave -255 in
        ' place, and only the last line of the Try block sets 0. Callers should test for 0 rather
        ' than for a negative value, because PO_ErrMsg is the only thing that tells the failure
        ' kinds apart.
        Insert_D06_JYU_HD = -255

        Dim nRet As Com01Def.Com01Err
        Dim sb As New StringBuilder()

        ' Any exception inside the Try, including a NullReferenceException from calling .Trim on a
        ' JYU_NO or MIT_NO that is Nothing, is caught below and turned into a -255 result with a
        ' message.
        Try
            PO_ErrMsg = ""

            '＊＊＊INSERT文作成＊＊＊
            With sb
                .Length = 0
                ' The column list holds 60 names, and the VALUES part built from both the
                ' structure and the computed totals holds 60 entries in the same order. A column
                ' added, removed or reordered here must be changed in both lists at the same
                ' place, or the values will land in the wrong columns or the statement will fail.
                .AppendLine("INSERT INTO D06_JYU_HD (")
                .AppendLine(" KAISYA_CD, ")                     '会社コード
                .AppendLine(" JDATA_NO, ")                      '受注データNo
                .AppendLine(" JYU_NO, ")                        '受注№
                .AppendLine(" MDATA_NO, ")                      '見積データNo
                .AppendLine(" MIT_NO, ")                        '見積№
                .AppendLine(" APPROVAL_FL, ")                   '承認フラグ
                .AppendLine(" APPROVER_CD, ")                   '承認者コード
                .AppendLine(" APPROVAL_YMD, ")                  '承認日付
                .AppendLine(" SETL_YMD, ")                      '売上年月日
                .AppendLine(" DEN_YMD, ")                       '伝票年月日
                .AppendLine(" NOUKI_YMD, ")                     '納期年月日
                .AppendLine(" TIKU_CD, ")                       '地区コード
                .AppendLine(" TOKSK_TNO, ")                     '得意先_担当者名
                .AppendLine(" TOKSK_CD, ")                      '得意先コード
                .AppendLine(" TOKSK_NM1, ")                     '得意先名１
                .AppendLine(" TOKSK_NM2, ")                     '得意先名２
                .AppendLine(" GOTANTOU, ")                      '御担当者
                .AppendLine(" GENKAKE_FL, ")                    '原価管理区分
                .AppendLine(" TAX_PROC_FL, ")                   '消費税処理区分
                .AppendLine(" TAN_CD, ")                        '担当者コード
                .AppendLine(" BUKA_CD, ")                       '部課コード
                .AppendLine(" JIGYOU_CD, ")                     '事業所コード
                .AppendLine(" PROJ_CD, ")                       '案件コード
                .AppendLine(" KENMEI, ")                        '件名
                .AppendLine(" NOUNYU_CD, ")                     '納入先コード
                .AppendLine(" NOUNYU_NM1, ")                    '納入先名１
                .AppendLine(" NOUNYU_NM2, ")                    '納入先名２
                .AppendLine(" POST_NO, ")                       '郵便番号
                .AppendLine(" ADR1, ")                          '住所１
                .AppendLine(" ADR2, ")                          '住所２
                .AppendLine(" ADR3, ")                          '住所３
                .AppendLine(" ADR4, ")                          '住所４
                .AppendLine(" TELNO, ")                         '電話番号
                .AppendLine(" FAXNO, ")                         'FAX番号
                .AppendLine(" NOUNYU_GOTANTOU, ")               '納入先御担当
                .AppendLine(" BUSYO_CD, ")                      '部署コード
                .AppendLine(" BUSYO_NM, ")                      '部署名
                .AppendLine(" TEKI_CD, ")                       '摘要コード
                .AppendLine(" TEKI_NM1, ")                      '摘要名１
                .AppendLine(" TEKI_NM2, ")                      '摘要名２
                .AppendLine(" TUKA_CD, ")                       '通貨コード
                .AppendLine(" RATE, ")                          'レート
                .AppendLine(" SHIP_VIA, ")                      '船名便名
                .AppendLine(" VESSEL_NAME_TITLE, ")             '船名Title
                .AppendLine(" VESSEL_NAME, ")                   '船名
                .AppendLine(" MEMO, ")                          'メモ
                .AppendLine(" CHECK_FL, ")                      '注文請書
                .AppendLine(" DENHA_FL, ")                      '電波申請
                .AppendLine(" ORD_CONF_FL, ")                   'オーダーコンファメーション
                .AppendLine(" PROF_INV_FL, ")                   'プロフォームインボイス
                .AppendLine(" IMPORT_FL, ")                     'インポートフラグ
                .AppendLine(" TOTAL_KIN, ")                     '合計金額
                .AppendLine(" LINE_CNT, ")                      '行数
                .AppendLine(" MNT_PG_ID, ")                     '更新PGID
                .AppendLine(" MNT_PC_NM, ")                     '更新PC名
                .AppendLine(" TRK_YMD, ")                       '登録年月日
                .AppendLine(" MNT_YMD, ")                       '処理年月日
                .AppendLine(" CHG_YMD, ")                       '変更年月日
                .AppendLine(" INPMAN, ")                        '入力者
                .AppendLine(" CNTER ")                          'カウンター
                .AppendLine(") VALUES (")
                ' KAISYA_CD and JDATA_NO form the key that Update_D06_JYU_HD and Delete_D06_JYU_HD
                ' use in their WHERE clauses, so whatever is inserted here is what those methods
                ' must later be given.
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.KAISYA_CD, False) & "', ")                      '会社コード
                .AppendLine(" " & PI_HdStruct.JDATA_NO & ", ")                                                     '受注データNo
                ' The order number is trimmed and then left-padded with spaces to 9 characters, so
                ' "123 " is stored as six spaces followed by "123". A value already longer than 9
                ' characters after trimming is stored at its full length. MIT_NO on the next line
                ' but one is treated the same way, and Update_D06_JYU_HD repeats both rules so the
                ' stored form stays consistent.
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.JYU_NO.Trim.PadLeft(9), False) & "', ")        '受注№
                .AppendLine(" " & PI_HdStruct.MDATA_NO & ", ")                                                     '見積データNo
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.MIT_NO.Trim.PadLeft(9), False) & "', ")        '見積№
                ' APPROVAL_FL is converted with CInt but still written inside quotes, so it
                ' reaches the database as a string literal such as '1'. GENKAKE_FL and TAX_PROC_FL
                ' further down are also converted with CInt but are written without quotes.
                .AppendLine(" '" & CInt(PI_HdStruct.APPROVAL_FL) & "', ")                                          '承認フラグ
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.APPROVER_CD, False) & "', ")                    '承認者コード
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.APPROVAL_YMD, False) & "', ")                   '承認日付
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.SETL_YMD, False) & "', ")                       '売上年月日
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.DEN_YMD, False) & "', ")                        '伝票年月日
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.NOUKI_YMD, False) & "', ")                      '納期年月日
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.TIKU_CD, False) & "', ")                        '地区コード
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_TNO, False) & "', ")                      '得意先_担当者名
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_CD, False) & "', ")                       '得意先コード
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_NM1, False) & "', ")                      '得意先名１
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_NM2, False) & "', ")                      '得意先名２
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.GOTANTOU, False) & "', ")                       '御担当者
                .AppendLine(" " & CInt(PI_HdStruct.GENKAKE_FL) & ", ")                                             '原価管理区分
                .AppendLine(" " & CInt(PI_HdStruct.TAX_PROC_FL) & ", ")                                            '消費税処理区分
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.TAN_CD, False) & "', ")                         '担当者コード
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.BUKA_CD, False) & "', ")                        '部課コード
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.JIGYOU_CD, False) & "', ")                      '事業所コード
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.PROJ_CD, False) & "', ")                        '案件コード
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.KENMEI, False) & "', ")                         '件名
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.NOUNYU_CD, False) & "', ")                      '納入先コード
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.NOUNYU_NM1, False) & "', ")                     '納入先名１
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.NOUNYU_NM2, False) & "', ")                     '納入先名２
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.POST_NO, False) & "', ")                        '郵便番号
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.ADR1, False) & "', ")                           '住所１
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.ADR2, False) & "', ")                           '住所２
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.ADR3, False) & "', ")                           '住所３
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.ADR4, False) & "', ")                           '住所４
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.TELNO, False) & "', ")                          '電話番号
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.FAXNO, False) & "', ")                          'FAX番号
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.NOUNYU_GOTANTOU, False) & "', ")                '納入先御担当
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.BUSYO_CD, False) & "', ")                       '部署コード
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.BUSYO_NM, False) & "', ")                       '部署名
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.TEKI_CD, False) & "', ")                        '摘要コード
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.TEKI_NM1, False) & "', ")                       '摘要名１
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.TEKI_NM2, False) & "', ")                       '摘要名２
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.TUKA_CD, False) & "', ")                        '通貨コード
                ' RATE, JDATA_NO, MDATA_NO and the five flags that follow are added to the SQL by
                ' plain string concatenation, with no quoting and no Com06_ForSql call, so their
                ' default string form is exactly what the database receives.
                .AppendLine(" " & PI_HdStruct.RATE & ", ")                                                         'レート
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.SHIP_VIA, False) & "', ")                       '船名便名
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.VESSEL_NAME_TITLE, False) & "', ")              '船名Title
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.VESSEL_NAME, False) & "', ")                    '船名
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.MEMO, False) & "', ")                           'メモ
                .AppendLine(" " & PI_HdStruct.CHECK_FL & ", ")                                                     '注文請書
                .AppendLine(" " & PI_HdStruct.DENHA_FL & ", ")                                                     '電波申請
                .AppendLine(" " & PI_HdStruct.ORD_CONF_FL & ", ")                                                  'オーダーコンファメーション
                .AppendLine(" " & PI_HdStruct.PROF_INV_FL & ", ")                                                  'プロフォームインボイス
                .AppendLine(" " & PI_HdStruct.IMPORT_FL & ", ")                                                    'インポートフラグ
                'ヘッダ部に移動当に追加した項目
                Dim wTOTAL_KIN As Decimal = 0       '合計金額
                ' TOTAL_KIN and LINE_CNT are worked out from the detail rows in PI_HdStruct.Bd at
                ' the moment the header is saved, so any total the caller set on the structure
                ' itself is not used here.
                Dim wLINE_CNT As Integer = 0        '行数
                With PI_HdStruct
                    ' An empty Bd gives a total of 0 and a line count of 0. This loop must stay
                    ' identical to the one in Update_D06_JYU_HD, or inserting and then updating
                    ' the same order will store different totals.
                    For i As Integer = 0 To .Bd.Count - 1
                        ' A row is counted only when KousinSiji is not enmKouSiji.Del and DelChk
                        ' is False. Either marker alone is enough to leave the row out of both the
                        ' amount and the line count.
                        If .Bd(i).KousinSiji <> enmKouSiji.Del Then
                            '(2)合計金額-------------------------------------------------
                            'レコードの内容を変数に格納
                            If .Bd(i).DelChk = False Then
                                ' Each live row adds ZEIOFF plus IKKATUZEI to the total. For
                                ' example, rows with (1000, 0) and (500, 50) give 1000 + 550 =
                                ' 1550.
                                wTOTAL_KIN += .Bd(i).ZEIOFF + .Bd(i).IKKATUZEI '前画面．消費税行+一括税
                            End If

                            '(3)行数-----------------------------------------------------
                            'レコードの内容をチェック
                            If .Bd(i).DelChk = False Then
                                ' Rows whose DENKU_CD is "991" or "992" are always counted,
                                ' whatever their LINE_NO. All other rows count only when LINE_NO
                                ' is below gunyTAX_LAST_LINE_NO, so a row whose LINE_NO equals
                                ' that value adds nothing. VB's Or evaluates both comparisons
                                ' here, which does no harm with plain string tests.
                                If .Bd(i).DENKU_CD = "991" Or .Bd(i).DENKU_CD = "992" Then
                                    wLINE_CNT += 1
                                Else
                                    If .Bd(i).LINE_NO < gunyTAX_LAST_LINE_NO Then
                                        wLINE_CNT += 1
                                    End If
                                End If
                            End If
                        End If
                    Next
                End With
                ' These two computed values fill the TOTAL_KIN and LINE_CNT positions in the
                ' column list. The next values are the program id, the terminal name from
                ' gstrTanmatuName, and the date stamps.
                .AppendLine(" " & wTOTAL_KIN & ", ")            '合計金額
                .AppendLine(" " & wLINE_CNT & ", ")             '行数
                .AppendLine(" 'C22', ")                         '更新PGID
                .AppendLine(" '" & Com06.Com06_ForSql(gstrTanmatuName, False) & "', ")     '更新PC名
                ' PI_MntYmd is written to TRK_YMD, MNT_YMD and CHG_YMD alike, so a newly inserted
                ' row has all three dates equal. After that, only Update_D06_JYU_HD changes
                ' MNT_YMD and CHG_YMD.
                .AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")           '登録年月日
                .AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")           '処理年月日
                .AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")           '変更年月日
                .AppendLine(" '" & Com06.Com06_ForSql(PI_HdStruct.INPMAN, False) & "', ")  '入力者
                ' CNTER starts at 0 here and is incremented by each Update_D06_JYU_HD call, so its
                ' value equals the number of successful updates since the insert.
                .AppendLine(" " & 0 & " ")                      'カウンター
                .AppendLine(") ")
            End With

            'SQL文実行
            nRet = m_Com01.RunSql(sb.ToString)

            ' Only Com01Err.OK lets the method reach the success line. PrKeyErr, LockErr and every
            ' other result code set a message that includes JDATA_NO and leave -255.
            Select Case nRet
                ' A primary-key error means another insert with the same key got there first, from
                ' this terminal or another one. Only Insert_D06_JYU_HD gives it its own message;
                ' the other two methods send it to their generic branch.
                Case Com01Def.Com01Err.PrKeyErr     '主キーエラー
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" _
                        & vbCrLf & "(受注データヘッダ　" _
                        & "データNo[" & PI_HdStruct.JDATA_NO & "]" _
                        & ")"
                    Exit Function

                Case Com01Def.Com01Err.LockErr      'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" _
                        & vbCrLf & "(受注データヘッダ　" _
                        & "データNo[" & PI_HdStruct.JDATA_NO & "]" _
                        & ")"
                    Exit Function

                Case Com01Def.Com01Err.OK           '処理成功
                    'ok!

                Case Else                           'その他エラー
                    PO_ErrMsg = "受注データヘッダの追加に失敗しました。" _
                        & vbCrLf & "(受注データヘッダ　" _
                        & "データNo[" & PI_HdStruct.JDATA_NO & "]" _
                        & ")"
                    Exit Function

            End Select

            '正常終了
            Insert_D06_JYU_HD = 0

        Catch ex As Exception
            'エラー
            Dim objSTrace As New StackTrace()
            ' GetFrame(0) of a StackTrace built here is the current method, so the message names
            ' this class and this function next to the exception text.
            Dim objSFrame As StackFrame = objSTrace.GetFrame(0)
            PO_ErrMsg = ex.Message _
                & vbCrLf _
                & vbCrLf & objSFrame.GetMethod().ReflectedType.ToString _
                & vbCrLf & objSFrame.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' D06_受注データヘッダ　更新
    ''' </summary>
    ''' <param name="PI_HdStruct">ヘッダー情報</param>
    ''' <param name="PI_MntYmd">処理年月日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    Public Function Update_D06_JYU_HD(ByRef PI_HdStruct As gtypJyuHd, ByVal PI_MntYmd As String _
                                    , ByRef PO_ErrMsg As String) As Integer

        ' Uses the same -255 default and 0-on-success contract as the insert, but it also treats a
        ' statement that changed no row as a failure.
        Update_D06_JYU_HD = -255

        Dim sb As New StringBuilder()
        Dim nRet As Com01Def.Com01Err
        Dim nCnt As Integer

        Try
            PO_ErrMsg = ""

            '＊＊＊UPDATE文作成＊＊＊
            With sb
                .Length = 0
                ' The SET list leaves out KAISYA_CD and JDATA_NO because they form the WHERE key.
                ' TRK_YMD and IMPORT_FL are also not in it, so those columns keep the values they
                ' were inserted with.
                .AppendLine("UPDATE D06_JYU_HD SET ")
                ' This applies the same trim-and-pad-to-9 rule as the insert, so an updated order
                ' number is stored in the same form as a newly inserted one.
                .AppendLine(" JYU_NO = '" & Com06.Com06_ForSql(PI_HdStruct.JYU_NO.Trim.PadLeft(9), False) & "', ")        '受注№
                .AppendLine(" MDATA_NO = " & PI_HdStruct.MDATA_NO & ", ")                                                  '見積データNo
                .AppendLine(" MIT_NO = '" & Com06.Com06_ForSql(PI_HdStruct.MIT_NO.Trim.PadLeft(9), False) & "', ")        '見積№
                ' APPROVAL_FL is quoted after CInt, as in the insert, while GENKAKE_FL and
                ' TAX_PROC_FL below are written unquoted. Keep the two methods matching if the
                ' column types change.
                .AppendLine(" APPROVAL_FL= '" & CInt(PI_HdStruct.APPROVAL_FL) & "', ")                                     '承認フラグ
                .AppendLine(" APPROVER_CD= '" & Com06.Com06_ForSql(PI_HdStruct.APPROVER_CD, False) & "', ")               '承認者コード
                .AppendLine(" APPROVAL_YMD= '" & Com06.Com06_ForSql(PI_HdStruct.APPROVAL_YMD, False) & "', ")             '承認年月日
                .AppendLine(" SETL_YMD = '" & Com06.Com06_ForSql(PI_HdStruct.SETL_YMD, False) & "', ")                    '売上年月日
                .AppendLine(" DEN_YMD = '" & Com06.Com06_ForSql(PI_HdStruct.DEN_YMD, False) & "', ")                      '伝票年月日
                .AppendLine(" NOUKI_YMD = '" & Com06.Com06_ForSql(PI_HdStruct.NOUKI_YMD, False) & "', ")                  '納期年月日
                .AppendLine(" TIKU_CD = '" & Com06.Com06_ForSql(PI_HdStruct.TIKU_CD, False) & "', ")                      '地区コード
                .AppendLine(" TOKSK_TNO = '" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_TNO, False) & "', ")                  '得意先_担当者名
                .AppendLine(" TOKSK_CD = '" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_CD, False) & "', ")                    '得意先コード
                .AppendLine(" TOKSK_NM1 = '" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_NM1, False) & "', ")                  '得意先名１
                .AppendLine(" TOKSK_NM2 = '" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_NM2, False) & "', ")                  '得意先名２
                .AppendLine(" GOTANTOU = '" & Com06.Com06_ForSql(PI_HdStruct.GOTANTOU, False) & "', ")                    '御担当者
                .AppendLine(" GENKAKE_FL = " & CInt(PI_HdStruct.GENKAKE_FL) & ", ")                                        '原価管理区分
                .AppendLine(" TAX_PROC_FL = " & CInt(PI_HdStruct.TAX_PROC_FL) & ", ")                                      '消費税処理区分
                .AppendLine(" TAN_CD = '" & Com06.Com06_ForSql(PI_HdStruct.TAN_CD, False) & "', ")                        '担当者コード
                .AppendLine(" BUKA_CD = '" & Com06.Com06_ForSql(PI_HdStruct.BUKA_CD, False) & "', ")                      '部課コード
                .AppendLine(" JIGYOU_CD = '" & Com06.Com06_ForSql(PI_HdStruct.JIGYOU_CD, False) & "', ")                  '事業所コード
                .AppendLine(" PROJ_CD = '" & Com06.Com06_ForSql(PI_HdStruct.PROJ_CD, False) & "', ")                      '案件コード
                .AppendLine(" KENMEI = '" & Com06.Com06_ForSql(PI_HdStruct.KENMEI, False) & "', ")                        '件名
                .AppendLine(" NOUNYU_CD = '" & Com06.Com06_ForSql(PI_HdStruct.NOUNYU_CD, False) & "', ")                  '納入先コード
                .AppendLine(" NOUNYU_NM1 = '" & Com06.Com06_ForSql(PI_HdStruct.NOUNYU_NM1, False) & "', ")                '納入先名１
                .AppendLine(" NOUNYU_NM2 = '" & Com06.Com06_ForSql(PI_HdStruct.NOUNYU_NM2, False) & "', ")                '納入先名２
                .AppendLine(" POST_NO = '" & Com06.Com06_ForSql(PI_HdStruct.POST_NO, False) & "', ")                      '郵便番号
                .AppendLine(" ADR1 = '" & Com06.Com06_ForSql(PI_HdStruct.ADR1, False) & "', ")                            '住所１
                .AppendLine(" ADR2 = '" & Com06.Com06_ForSql(PI_HdStruct.ADR2, False) & "', ")                            '住所２
                .AppendLine(" ADR3 = '" & Com06.Com06_ForSql(PI_HdStruct.ADR3, False) & "', ")                            '住所３
                .AppendLine(" ADR4 = '" & Com06.Com06_ForSql(PI_HdStruct.ADR4, False) & "', ")                            '住所４
                .AppendLine(" TELNO = '" & Com06.Com06_ForSql(PI_HdStruct.TELNO, False) & "', ")                          '電話番号
                .AppendLine(" FAXNO = '" & Com06.Com06_ForSql(PI_HdStruct.FAXNO, False) & "', ")                          'FAX番号
                .AppendLine(" NOUNYU_GOTANTOU = '" & Com06.Com06_ForSql(PI_HdStruct.NOUNYU_GOTANTOU, False) & "', ")      '納入先御担当
                .AppendLine(" BUSYO_CD = '" & Com06.Com06_ForSql(PI_HdStruct.BUSYO_CD, False) & "', ")                    '部署コード
                .AppendLine(" BUSYO_NM = '" & Com06.Com06_ForSql(PI_HdStruct.BUSYO_NM, False) & "', ")                    '部署名
                .AppendLine(" TEKI_CD = '" & Com06.Com06_ForSql(PI_HdStruct.TEKI_CD, False) & "', ")                      '摘要コード
                .AppendLine(" TEKI_NM1 = '" & Com06.Com06_ForSql(PI_HdStruct.TEKI_NM1, False) & "', ")                    '摘要名１
                .AppendLine(" TEKI_NM2 = '" & Com06.Com06_ForSql(PI_HdStruct.TEKI_NM2, False) & "', ")                    '摘要名２
                .AppendLine(" TUKA_CD = '" & Com06.Com06_ForSql(PI_HdStruct.TUKA_CD, False) & "', ")                      '通貨コード
                ' RATE and the flag values below are concatenated without quotes or Com06_ForSql,
                ' the same way as in the insert.
                .AppendLine(" RATE = " & PI_HdStruct.RATE & ", ")                                                          'レート
                .AppendLine(" SHIP_VIA = '" & Com06.Com06_ForSql(PI_HdStruct.SHIP_VIA, False) & "', ")                    '船名便名
                .AppendLine(" VESSEL_NAME_TITLE = '" & Com06.Com06_ForSql(PI_HdStruct.VESSEL_NAME_TITLE, False) & "', ")  '船名Title
                .AppendLine(" VESSEL_NAME = '" & Com06.Com06_ForSql(PI_HdStruct.VESSEL_NAME, False) & "', ")              '船名
                .AppendLine(" MEMO = '" & Com06.Com06_ForSql(PI_HdStruct.MEMO, False) & "', ")                            'メモ
                .AppendLine(" CHECK_FL = " & PI_HdStruct.CHECK_FL & ", ")                                                  'チェック
                .AppendLine(" DENHA_FL = " & PI_HdStruct.DENHA_FL & ", ")                                                  '電波申請
                .AppendLine(" ORD_CONF_FL = " & PI_HdStruct.ORD_CONF_FL & ", ")                                            'オーダーコンファメーション
                .AppendLine(" PROF_INV_FL = " & PI_HdStruct.PROF_INV_FL & ", ")                                            'プロフォームインボイス
                'ヘッダ部に移動当に追加した項目
                Dim wTOTAL_KIN As Decimal = 0       '合計金額
                ' This recomputes TOTAL_KIN and LINE_CNT from Bd with the same filters as the
                ' insert: rows marked enmKouSiji.Del or with DelChk True are skipped, 991 and 992
                ' rows always count, and other rows count only below gunyTAX_LAST_LINE_NO.
                Dim wLINE_CNT As Integer = 0        '行数
                With PI_HdStruct
                    For i As Integer = 0 To .Bd.Count - 1
                        If .Bd(i).KousinSiji <> enmKouSiji.Del Then
                            '(2)合計金額-------------------------------------------------
                            'レコードの内容を変数に格納
                            If .Bd(i).DelChk = False Then
                                wTOTAL_KIN += .Bd(i).ZEIOFF + .Bd(i).IKKATUZEI
                            End If

                            '(3)行数-----------------------------------------------------
                            'レコードの内容をチェック
                            If .Bd(i).DelChk = False Then
                                If .Bd(i).DENKU_CD = "991" Or .Bd(i).DENKU_CD = "992" Then
                                    wLINE_CNT += 1
                                Else
                                    If .Bd(i).LINE_NO < gunyTAX_LAST_LINE_NO Then
                                        wLINE_CNT += 1
                                    End If
                                End If
                            End If
                        End If
                    Next
                End With
                ' The stored totals are replaced on every update, so a header saved after a detail
                ' row was deleted shows the reduced amount and line count.
                .AppendLine(" TOTAL_KIN = " & wTOTAL_KIN & ", ")                                                     '合計金額
                .AppendLine(" LINE_CNT = " & wLINE_CNT & ", ")                                                     '行数

                ' The program id is written as the fixed value C22, the same as in the insert.
                .AppendLine(" MNT_PG_ID = '" & "C22" & "', ")
                .AppendLine(" MNT_PC_NM = '" & Com06.Com06_ForSql(gstrTanmatuName, False) & "', ")

                ' Only MNT_YMD and CHG_YMD move to PI_MntYmd here; TRK_YMD keeps the insert date.
                .AppendLine(" MNT_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
                .AppendLine(" CHG_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
                .AppendLine(" INPMAN = '" & Com06.Com06_ForSql(PI_HdStruct.INPMAN, False) & "', ")
                ' The database increments CNTER itself from its current value, so the value held
                ' by the caller does not matter. Each successful update adds exactly 1.
                .AppendLine(" CNTER = (CNTER + 1) ")
                .AppendLine("WHERE ")

                '(1)WHERE区編集
                .AppendLine(" JDATA_NO = " & PI_HdStruct.JDATA_NO & " AND ")
                ' Both JDATA_NO and KAISYA_CD must match. If the structure's key does not match
                ' any existing row, the statement succeeds but changes nothing, which the nCnt
                ' check below reports as an error.
                .AppendLine(" KAISYA_CD = '" & Com06.Com06_ForSql(PI_HdStruct.KAISYA_CD, False) & "' ")

            End With

            'SQL文実行
            nRet = m_Com01.RunSql(sb.ToString, nCnt)
            ' nCnt is filled by RunSql and is read only in the OK branch. A lock error or any
            ' other result code sets a message and returns -255 without looking at it.
            Select Case nRet
                Case Com01Def.Com01Err.LockErr      'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" _
                        & vbCrLf & "(受注データヘッダ　" _
                        & "データNo[" & PI_HdStruct.JDATA_NO & "]" _
                        & ")"
                    Exit Function

                Case Com01Def.Com01Err.OK
                    'ok!
                    If nCnt = 0 Then    'HITなし
                        ' A successful statement that hit no row, for example because the header
                        ' was deleted from another terminal, is reported as "no data to update"
                        ' and still returns -255.
                        PO_ErrMsg = "更新データがありませんでした。" _
                            & vbCrLf & "(受注データヘッダ　" _
                            & "データNo[" & PI_HdStruct.JDATA_NO & "]" _
                            & ")"
                        Exit Function
                    End If

                ' Every result other than LockErr and OK, including a primary-key error, falls
                ' here.
                Case Else           'その他エラー
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" _
                        & vbCrLf & "(受注データヘッダ　" _
                        & "データNo[" & PI_HdStruct.JDATA_NO & "]" _
                        & ")"
                    Exit Function
            End Select

            '正常終了
            Update_D06_JYU_HD = 0

        Catch ex As Exception
            'エラー
            Dim objSTrace As New StackTrace()
            ' GetFrame(0) resolves to this method, so the message identifies Update_D06_JYU_HD and
            ' its class.
            Dim objSFrame As StackFrame = objSTrace.GetFrame(0)
            PO_ErrMsg = ex.Message _
                & vbCrLf _
                & vbCrLf & objSFrame.GetMethod().ReflectedType.ToString _
                & vbCrLf & objSFrame.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' D06_受注データヘッダの削除
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_JDataNo">受注データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    Public Function Delete_D06_JYU_HD(ByVal PI_KaisyaCd As String _
                                    , ByVal PI_JDataNo As Integer _
                                    , ByRef PO_ErrMsg As String) As Integer

        ' Deletes the header chosen by company code and order data number, using the same -255
        ' default and 0-on-success contract as the insert and update.
        Delete_D06_JYU_HD = -255

        Dim sb As New StringBuilder()
        Dim nRet As Com01Def.Com01Err
        Dim nCnt As Integer

        Try
            PO_ErrMsg = ""

            '＊＊＊DELETE文作成＊＊＊
            With sb
                .Length = 0
                ' Only the header table is touched here; this statement removes nothing from any
                ' detail table.
                .AppendLine("DELETE FROM D06_JYU_HD ")
                .AppendLine("WHERE ")
                ' PI_JDataNo is an Integer and is written unquoted. The company code is passed
                ' through Com06_ForSql and quoted, matching the key form used by the insert.
                .AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
                .AppendLine(" KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' ")
            End With

            'SQL文実行
            nRet = m_Com01.RunSql(sb.ToString, nCnt)
            ' Unlike the update, this method does not check nCnt, so a delete that matches no row
            ' still returns 0 once RunSql reports OK.
            Select Case nRet
                Case Com01Def.Com01Err.LockErr      'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" _
                        & vbCrLf & "(受注データヘッダ　" _
                        & "データNo[" & PI_JDataNo & "]" _
                        & ")"
                    Exit Function

                ' OK is the only result that reaches the success line. LockErr and every other
                ' code set PO_ErrMsg with the data number and return -255.
                Case Com01Def.Com01Err.OK           '処理成功
                    'ok!

                Case Else       'その他エラー
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" _
                        & vbCrLf & "(受注データヘッダ　" _
                        & "データNo[" & PI_JDataNo & "]" _
                        & ")"
                    Exit Function
            End Select

            '正常終了
            Delete_D06_JYU_HD = 0

        Catch ex As Exception
            'エラー
            Dim objSTrace As New StackTrace()
            ' GetFrame(0) again names this method and its class in the message, after the
            ' exception text.
            Dim objSFrame As StackFrame = objSTrace.GetFrame(0)
            PO_ErrMsg = ex.Message _
                & vbCrLf _
                & vbCrLf & objSFrame.GetMethod().ReflectedType.ToString _
                & vbCrLf & objSFrame.GetMethod().Name
        End Try

    End Function

End Class
