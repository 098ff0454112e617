' Inserts and deletes order stock-allocation rows, copies order header and detail rows into their
' history tables, and checks whether an item exists in the warehouse item master. Every method
' follows the same pattern. It presets its return to C_ERR and clears PO_ErrMsg, then builds SQL
' text in a StringBuilder and runs it through m_Com01.RunSql, or gcnnMain.ExecuteAdapter for the
' lookup. It then turns the driver result into a message, and it reaches C_NORMAL only on success.
' The history inserts use INSERT … SELECT against the live D06_JYU_HD and D07_JYU_BD rows, so
' those rows must still exist when the history methods run. The shared globals gstrInpMan and
' gstrTanmatuName supply the operator and terminal values written into the rows.
Option Explicit On

Imports FKCOM
Imports FKCOM.Util
Imports FKCOM.ClsDb
Imports FKCOM.[Structure]

Partial Public Class CLS_D06_Jyu

#Region "受注在庫割当データへの更新処理"

    ''' <summary>
    ''' 受注在庫割当データへの追加処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PI_JyuNo"></param>
    ''' <param name="PI_JMeiSeq"></param>
    ''' <param name="PI_Struct"></param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns> 0 = 正常終了 = (-255) = 異常終了 = 0以外 = SQLエラー
    ''' </returns>
    ''' <remarks></remarks>
    Public Function Insert_D09_JYU_ZAIKO(PI_KaisyaCd As String, PI_JDataNo As Integer, PI_JyuNo As String _
                                         , PI_JMeiSeq As Integer _
                                         , ByRef PI_Struct As gtypJyuZaiko _
                                         , PI_MntYmd As String _
                                         , ByRef PO_ErrMsg As String) As Integer

        ' Assigning to the function name presets the return value. Every Exit Try path, including
        ' the Catch block, leaves the function with C_ERR, and only the success path further down
        ' overwrites it with C_NORMAL.
        Insert_D09_JYU_ZAIKO = C_ERR
        Dim sqlErr As Com01Def.Com01Err

        Dim SQL As New System.Text.StringBuilder()

        Try
            PO_ErrMsg = ""

            '------------------------------------------
            ' INSERT文編集
            '------------------------------------------
            SQL.Length = 0
            SQL.AppendLine("INSERT INTO D09_JYU_ZAIKO (")
            SQL.AppendLine(" KAISYA_CD, ")
            SQL.AppendLine(" JDATA_NO, ")
            SQL.AppendLine(" JYU_NO, ")
            SQL.AppendLine(" JMEI_SEQ, ")
            SQL.AppendLine(" RENBAN, ")
            SQL.AppendLine(" PDATA_NO, ")
            SQL.AppendLine(" SDATA_NO, ")
            SQL.AppendLine(" SMEI_SEQ, ")
            SQL.AppendLine(" WARI_SUR, ")
            SQL.AppendLine(" TANKA, ")
            SQL.AppendLine(" KIN, ")
            SQL.AppendLine(" TRK_YMD, ")
            SQL.AppendLine(" MNT_YMD, ")
            SQL.AppendLine(" CHG_YMD, ")
            SQL.AppendLine(" INPMAN, ")
            SQL.AppendLine(" CNTER ")
            SQL.AppendLine(") VALUES (")
            ' Each single quote in the text value is doubled so the value stays inside its SQL
            ' string literal; for example, AB'C is written as 'AB''C'. Numeric values such as
            ' PI_JDataNo are appended without quotes through VB's default conversion to string.
            SQL.AppendLine(" '" & Replace(PI_KaisyaCd, "'", "''") & "', ")              '会社コード
            SQL.AppendLine(" " & PI_JDataNo & ", ")                 '受注データNo
            ' The order number is trimmed and then left-padded with spaces to nine characters
            ' before it is passed to Com06_ForSql; for example, " 123 " becomes six spaces
            ' followed by 123. PadLeft never shortens its input, so a value already ten characters
            ' long is kept whole.
            SQL.AppendLine(" '" & Com06_ForSql(PI_JyuNo.Trim.PadLeft(9), False) & "', ")                 '受注番号
            SQL.AppendLine(" " & PI_JMeiSeq & ", ")                 ' 明細SEQ
            ' The remaining key and amount columns come from PI_Struct. It is passed ByRef, but
            ' this method only reads its fields and never assigns to them.
            SQL.AppendLine(" " & PI_Struct.RENBAN & ", ")           ' 明細別連番
            SQL.AppendLine(" " & PI_Struct.PDATA_NO & ", ")         ' 発注データ№
            SQL.AppendLine(" " & PI_Struct.SDATA_NO & ", ")         ' 出荷データ№
            SQL.AppendLine(" " & PI_Struct.SMEI_SEQ & ", ")         ' 出荷データ明細SEQ
            SQL.AppendLine(" " & PI_Struct.WARI_SUR & ", ")         ' 割当数量
            SQL.AppendLine(" " & PI_Struct.TANKA & ", ")            ' 単価
            SQL.AppendLine(" " & PI_Struct.KIN & ", ")              ' 金額
            ' The same PI_MntYmd value fills TRK_YMD, MNT_YMD and CHG_YMD, so a newly inserted
            ' allocation row carries identical registration, maintenance and change stamps.
            SQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                '登録年月日
            SQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                '更新年月日
            SQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                '変更日時
            SQL.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "', ")               '作成者
            ' A new row always starts with its CNTER counter set to 0.
            SQL.AppendLine(" " & 0 & " ")                           'カウンタ
            SQL.AppendLine(") ")

            '------------------------------------------
            ' INSERT文実行
            '------------------------------------------
            sqlErr = m_Com01.RunSql(SQL.ToString, 0)

            ' Only NoErr falls through to the C_NORMAL assignment. Each other outcome sets a
            ' message that names the data number, detail SEQ and RENBAN, then leaves through Exit
            ' Try with C_ERR still set. The PrKeyErr branch means a row with the same key already
            ' exists.
            Select Case sqlErr
                Case Com01Def.Com01Err.NoErr
                    '正常終了

                Case Com01Def.Com01Err.PrKeyErr
                    ' 主キー重複

                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf _
                                & "(受注在庫割当データ" & "　" _
                                & "データNo[" & PI_JDataNo & "]" & "　" _
                                & "明細SEQ[" & PI_JMeiSeq & "]" & "　" _
                                & "明細別連番[" & PI_Struct.RENBAN & "])"
                    Exit Try

                ' A lock failure gets its own wording so that the caller can tell contention by
                ' another terminal apart from a duplicate key or a general failure.
                Case Com01Def.Com01Err.LockErr
                    ' ロックエラー

                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf _
                                & "(受注在庫割当データ" & "　" _
                                & "データNo[" & PI_JDataNo & "]" & "　" _
                                & "明細SEQ[" & PI_JMeiSeq & "]" & "　" _
                                & "明細別連番[" & PI_Struct.RENBAN & "])"
                    Exit Try

                ' Any other RunSql result, including codes without their own branch, is reported
                ' as a generic insert failure.
                Case Else
                    ' エラー発生

                    PO_ErrMsg = "受注在庫割当データの追加に失敗しました。" & vbCrLf _
                                & "(受注在庫割当データ" & "　" _
                                & "データNo[" & PI_JDataNo & "]" & "　" _
                                & "明細SEQ[" & PI_JMeiSeq & "]" & "　" _
                                & "明細別連番[" & PI_Struct.RENBAN & "])"
                    Exit Try

            End Select

            ' This line is reached only when RunSql returned NoErr.
            Insert_D09_JYU_ZAIKO = C_NORMAL

        Catch ex As Exception
            ' GetFrame(0) is the frame of this method, so the message adds the declaring type and
            ' the method name after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
            ' After the exception is caught, the function returns C_ERR from its preset, and the
            ' caller learns the details only through PO_ErrMsg.
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' 受注在庫割当データへの削除処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PI_JMeiSeq"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns> 0 = 正常終了 = 0以外 = SQLエラー
    ''' </returns>
    ''' <remarks></remarks>
    Public Function Delete_D09_JYU_ZAIKO(PI_KaisyaCd As String, PI_JDataNo As Integer _
                                         , ByRef PO_ErrMsg As String, Optional PI_JMeiSeq As Integer = -1) As Integer

        ' The return starts as C_ERR and only becomes C_NORMAL after a NoErr delete.
        Delete_D09_JYU_ZAIKO = C_ERR
        Dim sqlErr As Com01Def.Com01Err

        Dim SQL As New System.Text.StringBuilder()

        Try
            PO_ErrMsg = ""

            '------------------------------------------
            ' DELETE文編集
            '------------------------------------------
            SQL.Length = 0
            SQL.AppendLine("DELETE FROM D09_JYU_ZAIKO ")
            SQL.AppendLine("WHERE ")
            ' Each optional condition ends with " AND ", so the unconditional KAISYA_CD clause
            ' must stay last to close the WHERE clause correctly.
            SQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
            ' The default -1 means that no detail SEQ was given. In that case the clause is
            ' omitted and every allocation row for this data number and company is deleted. Any
            ' other value, including 0, limits the delete to that single detail.
            If PI_JMeiSeq <> -1 Then
                '指定した明細要素を削除(通常)
                SQL.AppendLine(" JMEI_SEQ = " & PI_JMeiSeq & " AND ")
            End If
            ' The company code is always part of the filter, so rows with the same data number
            ' under another company are left untouched.
            SQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            '------------------------------------------
            ' DELETE文実行
            '------------------------------------------
            sqlErr = m_Com01.RunSql(SQL.ToString, 0)

            ' There is no PrKeyErr branch here, so a duplicate-key result from the delete is
            ' reported through Case Else as a generic update failure.
            Select Case sqlErr
                Case Com01Def.Com01Err.NoErr
                    '正常終了

                Case Com01Def.Com01Err.LockErr
                    ' ロックエラー

                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    ' When PI_JMeiSeq is -1 the message names the detail SEQ as all, matching the
                    ' broader delete performed in that case.
                    If PI_JMeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注在庫割当データ　受注データNo[" & PI_JDataNo & "]　受注明細SEQ[" & PI_JMeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注在庫割当データ　受注データNo[" & PI_JDataNo & "]　受注明細SEQ[全て])"
                    End If
                    Exit Try

                Case Else
                    ' エラー発生

                    PO_ErrMsg = "受注在庫割当データの更新に失敗しました。"
                    If PI_JMeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注在庫割当データ　受注データNo[" & PI_JDataNo & "]　受注明細SEQ[" & PI_JMeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注在庫割当データ　受注データNo[" & PI_JDataNo & "]　受注明細SEQ[全て])"
                    End If
                    Exit Try

            End Select

            ' Success is returned only after NoErr, and the method does not check how many rows
            ' were deleted.
            Delete_D09_JYU_ZAIKO = C_NORMAL

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
            Exit Try
        End Try

    End Function

#End Region

#Region "受注履歴データへの追加処理"

    ''' <summary>
    ''' Insert_DR06_JYU_HD_LOG
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PI_LogKbn"></param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns> 0 = 正常終了 = (-255) = 異常終了 = 0以外 = SQLエラー
    ''' </returns>
    ''' <remarks></remarks>
    Public Function Insert_DR06_JYU_HD_LOG(PI_KaisyaCd As String, PI_JDataNo As Integer,
                           PI_LogKbn As FKDef.genmLogKbn,
                           PI_MntYmd As String,
                           ByRef PO_ErrMsg As String) As Integer

        ' The same C_ERR preset and Exit Try pattern as the other methods applies here.
        Insert_DR06_JYU_HD_LOG = C_ERR
        Dim sqlErr As Com01Def.Com01Err

        Dim SQL As New System.Text.StringBuilder()

        Try
            PO_ErrMsg = ""

            '------------------------------------------
            ' INSERT文編集
            '------------------------------------------
            SQL.Length = 0
            ' The INSERT column list and the SELECT list below are matched by position, not by
            ' name. Adding, removing or reordering a column means changing both lists at the same
            ' place.
            SQL.AppendLine("INSERT INTO DR06_JYU_HD_LOG (")
            SQL.AppendLine(" KAISYA_CD, ")
            SQL.AppendLine(" JDATA_NO, ")
            SQL.AppendLine(" JYU_NO, ")
            SQL.AppendLine(" MDATA_NO, ")
            SQL.AppendLine(" MIT_NO, ")
            SQL.AppendLine(" APPROVAL_FL, ")
            SQL.AppendLine(" APPROVER_CD, ")
            SQL.AppendLine(" APPROVAL_YMD, ")
            SQL.AppendLine(" SETL_YMD, ")
            SQL.AppendLine(" DEN_YMD, ")
            SQL.AppendLine(" NOUKI_YMD, ")
            SQL.AppendLine(" TIKU_CD, ")
            SQL.AppendLine(" TOKSK_TNO, ")
            SQL.AppendLine(" TOKSK_CD, ")
            SQL.AppendLine(" TOKSK_NM1, ")
            SQL.AppendLine(" TOKSK_NM2, ")
            SQL.AppendLine(" GOTANTOU, ")
            SQL.AppendLine(" GENKAKE_FL, ")
            SQL.AppendLine(" TAX_PROC_FL, ")
            SQL.AppendLine(" TAN_CD, ")
            SQL.AppendLine(" BUKA_CD, ")
            SQL.AppendLine(" JIGYOU_CD, ")
            SQL.AppendLine(" PROJ_CD, ")
            SQL.AppendLine(" KENMEI, ")
            SQL.AppendLine(" NOUNYU_CD, ")
            SQL.AppendLine(" NOUNYU_NM1, ")
            SQL.AppendLine(" NOUNYU_NM2, ")
            SQL.AppendLine(" POST_NO, ")
            SQL.AppendLine(" ADR1, ")
            SQL.AppendLine(" ADR2, ")
            SQL.AppendLine(" ADR3, ")
            SQL.AppendLine(" ADR4, ")
            SQL.AppendLine(" TELNO, ")
            SQL.AppendLine(" FAXNO, ")
            SQL.AppendLine(" NOUNYU_GOTANTOU, ")
            SQL.AppendLine(" BUSYO_CD, ")
            SQL.AppendLine(" BUSYO_NM, ")
            SQL.AppendLine(" TEKI_CD, ")
            SQL.AppendLine(" TEKI_NM1, ")
            SQL.AppendLine(" TEKI_NM2, ")
            SQL.AppendLine(" TUKA_CD, ")
            SQL.AppendLine(" RATE, ")
            SQL.AppendLine(" SHIP_VIA, ")
            SQL.AppendLine(" VESSEL_NAME_TITLE, ")
            SQL.AppendLine(" VESSEL_NAME, ")
            SQL.AppendLine(" MEMO, ")
            SQL.AppendLine(" CHECK_FL, ")
            SQL.AppendLine(" DENHA_FL, ")
            SQL.AppendLine(" ORD_CONF_FL, ")
            SQL.AppendLine(" PROF_INV_FL, ")
            SQL.AppendLine(" IMPORT_FL, ")
            SQL.AppendLine(" TOTAL_KIN, ")
            SQL.AppendLine(" LINE_CNT, ")
            SQL.AppendLine(" MNT_PG_ID, ")
            SQL.AppendLine(" MNT_PC_NM, ")
            SQL.AppendLine(" LOG_FL, ")
            SQL.AppendLine(" TRK_YMD, ")
            SQL.AppendLine(" MNT_YMD, ")
            SQL.AppendLine(" CHG_YMD, ")
            SQL.AppendLine(" INPMAN, ")
            SQL.AppendLine(" CNTER ")
            SQL.AppendLine(") ")

            ' The history row is copied from the current D06_JYU_HD row in the same statement. For
            ' a delete log, this method must therefore run before the header row itself is
            ' removed, or nothing will be copied.
            SQL.AppendLine("SELECT ")
            SQL.AppendLine(" JH.KAISYA_CD, ")            '会社コード
            SQL.AppendLine(" JH.JDATA_NO, ")             '受注データNo
            SQL.AppendLine(" JH.JYU_NO, ")               '伝票番号
            SQL.AppendLine(" JH.MDATA_NO, ")             '見積データNo
            SQL.AppendLine(" JH.MIT_NO, ")               '見積番号
            SQL.AppendLine(" JH.APPROVAL_FL, ")          '承認済フラグ
            SQL.AppendLine(" JH.APPROVER_CD, ")          '承認者コード
            SQL.AppendLine(" JH.APPROVAL_YMD, ")         '承認日
            SQL.AppendLine(" JH.SETL_YMD, ")             '決済日
            SQL.AppendLine(" JH.DEN_YMD, ")              '伝票発行日
            SQL.AppendLine(" JH.NOUKI_YMD, ")            '納期
            SQL.AppendLine(" JH.TIKU_CD, ")              '地区コード
            SQL.AppendLine(" JH.TOKSK_TNO, ")            '得意先担当者
            SQL.AppendLine(" JH.TOKSK_CD, ")             '得意先コード
            SQL.AppendLine(" JH.TOKSK_NM1, ")            '得意先名1
            SQL.AppendLine(" JH.TOKSK_NM2, ")            '得意先名2
            SQL.AppendLine(" JH.GOTANTOU, ")             '御担当
            SQL.AppendLine(" JH.GENKAKE_FL, ")           '原価掛率参照許可フラグ
            SQL.AppendLine(" JH.TAX_PROC_FL, ")          '外税基準税抜計算フラグ
            SQL.AppendLine(" JH.TAN_CD, ")               '担当者コード
            SQL.AppendLine(" JH.BUKA_CD, ")              '部課コード
            SQL.AppendLine(" JH.JIGYOU_CD, ")            '事業コード
            SQL.AppendLine(" JH.PROJ_CD, ")              'プロジェクトコード
            SQL.AppendLine(" JH.KENMEI, ")               '件名
            SQL.AppendLine(" JH.NOUNYU_CD, ")            '納入先コード
            SQL.AppendLine(" JH.NOUNYU_NM1, ")           '納入先名1
            SQL.AppendLine(" JH.NOUNYU_NM2, ")           '納入先名2
            SQL.AppendLine(" JH.POST_NO, ")              '郵便番号
            SQL.AppendLine(" JH.ADR1, ")                 '住所1
            SQL.AppendLine(" JH.ADR2, ")                 '住所2
            SQL.AppendLine(" JH.ADR3, ")                 '住所3
            SQL.AppendLine(" JH.ADR4, ")                 '住所4
            SQL.AppendLine(" JH.TELNO, ")                '電話番号
            SQL.AppendLine(" JH.FAXNO, ")                'FAX番号
            SQL.AppendLine(" JH.NOUNYU_GOTANTOU, ")      '納入先御担当
            SQL.AppendLine(" JH.BUSYO_CD, ")             '部署コード
            SQL.AppendLine(" JH.BUSYO_NM, ")             '部署名
            SQL.AppendLine(" JH.TEKI_CD, ")              '摘要コード
            SQL.AppendLine(" JH.TEKI_NM1, ")             '摘要名1
            SQL.AppendLine(" JH.TEKI_NM2, ")             '摘要名2
            SQL.AppendLine(" JH.TUKA_CD, ")              '通貨コード
            SQL.AppendLine(" JH.RATE, ")                 'レート
            SQL.AppendLine(" JH.SHIP_VIA, ")             '配送方法など
            SQL.AppendLine(" JH.VESSEL_NAME_TITLE, ")    '船名見出し
            SQL.AppendLine(" JH.VESSEL_NAME, ")          '船名
            SQL.AppendLine(" JH.MEMO, ")                 'メモ
            SQL.AppendLine(" JH.CHECK_FL, ")             'チェック済フラグ
            SQL.AppendLine(" JH.DENHA_FL, ")             '伝票発行済フラグ
            SQL.AppendLine(" JH.ORD_CONF_FL, ")          '注文請書発行済フラグ
            SQL.AppendLine(" JH.PROF_INV_FL, ")          'プロフォーマインボイス発行済フラグ
            SQL.AppendLine(" JH.IMPORT_FL, ")            '取込済フラグ
            SQL.AppendLine(" JH.TOTAL_KIN, ")            'トータル金額
            SQL.AppendLine(" JH.LINE_CNT, ")             '行数
            ' MNT_PG_ID is always written as the fixed literal 'C22', whatever program calls the
            ' method.
            SQL.AppendLine(" 'C22', ")                   'プログラムIｄ
            ' The terminal name comes from the global gstrTanmatuName, with quotes doubled in the
            ' same way as the other text values.
            SQL.AppendLine(" '" & Replace(gstrTanmatuName, "'", "''") & "', ")   '端末名
            ' Concatenating a VB enum with & yields its underlying numeric value as text, so
            ' LOG_FL stores that number in quotes rather than the member name.
            SQL.AppendLine(" '" & PI_LogKbn & "', ")             'ログフラグ（登録/更新/削除）
            ' TRK_YMD is copied from the source row, so the history keeps the original
            ' registration date. MNT_YMD and CHG_YMD both take PI_MntYmd.
            SQL.AppendLine(" JH.TRK_YMD, ")              '登録年月日
            SQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")             '更新年月日
            SQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")             '変更日時
            '     delの時は作成者更新者をログインIDでアップデート
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                ' For a Delete log, INPMAN is set to the current login from gstrInpMan instead of
                ' being copied from the source row.
                SQL.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "', ")            '作成者（ログインID）
            Else
                ' For every log kind other than Delete, the original INPMAN value is kept.
                SQL.AppendLine(" JH.INPMAN, ")               '作成者
            End If
            ' CNTER is copied as it is, so the history row records the counter value that the
            ' header had at logging time.
            SQL.AppendLine(" JH.CNTER ")                 'カウンタ

            SQL.AppendLine("FROM ")
            SQL.AppendLine(" D06_JYU_HD AS JH ")
            SQL.AppendLine("WHERE ")
            ' Data number and company together select the header row to copy. If no row matches,
            ' the SELECT returns nothing and no history row is inserted.
            SQL.AppendLine(" JH.JDATA_NO = " & PI_JDataNo & " AND ")
            SQL.AppendLine(" JH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            '------------------------------------------
            ' INSERT文実行
            '------------------------------------------
            sqlErr = m_Com01.RunSql(SQL.ToString, 0)

            ' The branches mirror the allocation insert, but the messages identify the row by data
            ' number and PI_MntYmd rather than by detail SEQ.
            Select Case sqlErr
                Case Com01Def.Com01Err.NoErr
                    '正常終了

                Case Com01Def.Com01Err.PrKeyErr
                    ' 主キー重複

                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf _
                                & "(受注履歴データヘッダ" & "　" _
                                & "データNo[" & PI_JDataNo & "]" & "　" _
                                & "更新日時[" & PI_MntYmd & "])"
                    Exit Try

                Case Com01Def.Com01Err.LockErr
                    ' ロックエラー

                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf _
                                & "(受注履歴データヘッダ" & "　" _
                                & "データNo[" & PI_JDataNo & "]" & "　" _
                                & "更新日時[" & PI_MntYmd & "])"
                    Exit Try

                Case Else
                    ' エラー発生

                    PO_ErrMsg = "受注履歴データヘッダの追加に失敗しました。" & vbCrLf _
                                & "(受注履歴データヘッダ" & "　" _
                                & "データNo[" & PI_JDataNo & "]" & "　" _
                                & "更新日時[" & PI_MntYmd & "])"
                    Exit Try

            End Select

            ' This line is reached only after NoErr.
            Insert_DR06_JYU_HD_LOG = C_NORMAL

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' Insert_DR07_JYU_BD_LOGの説明
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PI_LogKbn"></param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns> 0 = 正常終了 = (-255) = 異常終了 = 0以外 = SQLエラー
    ''' </returns>
    ''' <remarks></remarks>
    Public Function Insert_DR07_JYU_BD_LOG_All(PI_KaisyaCd As String, PI_JDataNo As Integer,
                           PI_LogKbn As FKDef.genmLogKbn,
                           PI_MntYmd As String,
                           ByRef PO_ErrMsg As String) As Integer

        ' Unlike the allocation delete, this method has no detail SEQ parameter and always copies
        ' every detail row of the order.
        Insert_DR07_JYU_BD_LOG_All = C_ERR
        Dim sqlErr As Com01Def.Com01Err

        Dim SQL As New System.Text.StringBuilder()

        Try
            PO_ErrMsg = ""

            '------------------------------------------
            ' INSERT文編集
            '------------------------------------------
            SQL.Length = 0
            ' As in the header log, the INSERT column list here must match the SELECT list below
            ' one to one and in the same order.
            SQL.AppendLine("INSERT INTO DR07_JYU_BD_LOG (")
            SQL.AppendLine(" KAISYA_CD, ")
            SQL.AppendLine(" JDATA_NO, ")
            SQL.AppendLine(" JYU_NO, ")
            SQL.AppendLine(" JMEI_SEQ, ")
            SQL.AppendLine(" LINE_NO, ")
            SQL.AppendLine(" MDATA_NO, ")
            SQL.AppendLine(" MIT_NO, ")
            SQL.AppendLine(" DENKU_CD, ")
            SQL.AppendLine(" SYUKKA_FL, ")
            SQL.AppendLine(" SOUKO_CD, ")
            SQL.AppendLine(" HIN_CD, ")
            SQL.AppendLine(" HIN_NM1, ")
            SQL.AppendLine(" KIKAKU, ")
            SQL.AppendLine(" HIN_SYU_CD, ")
            SQL.AppendLine(" KAZEI_CD, ")
            SQL.AppendLine(" ZEIRIT, ")
            SQL.AppendLine(" TANKA_FL, ")
            SQL.AppendLine(" IRI_SUR, ")
            SQL.AppendLine(" CASE_SUR, ")
            SQL.AppendLine(" TANI_JUR, ")
            SQL.AppendLine(" SUR, ")
            SQL.AppendLine(" TANI_NM, ")
            SQL.AppendLine(" JUR, ")
            SQL.AppendLine(" TANKA, ")
            SQL.AppendLine(" KIN, ")
            SQL.AppendLine(" ZEIOFF, ")
            SQL.AppendLine(" ZEI, ")
            SQL.AppendLine(" IKKATUZEI, ")
            SQL.AppendLine(" GENTANKA, ")
            SQL.AppendLine(" GENKA, ")
            SQL.AppendLine(" GEN_ZEIOFF, ")
            SQL.AppendLine(" GEN_ZEI, ")
            SQL.AppendLine(" NOUKI_YMD, ")
            SQL.AppendLine(" GAI_TANKA, ")
            SQL.AppendLine(" GAI_KIN, ")
            SQL.AppendLine(" BIKOU, ")
            SQL.AppendLine(" B_MIT_NO, ")
            SQL.AppendLine(" B_RECORD_NO, ")
            SQL.AppendLine(" B_KIBOU_NOUKI_YMD, ")
            SQL.AppendLine(" B_MIT_YMD, ")
            SQL.AppendLine(" B_HTU_YMD, ")
            SQL.AppendLine(" B_USER_NAME, ")
            SQL.AppendLine(" B_USER_MAIL, ")
            SQL.AppendLine(" CHECK_MK, ")
            SQL.AppendLine(" TRK_YMD, ")
            SQL.AppendLine(" MNT_YMD, ")
            SQL.AppendLine(" CHG_YMD, ")
            SQL.AppendLine(" INPMAN, ")
            SQL.AppendLine(" CNTER ")
            SQL.AppendLine(") ")

            ' All D07_JYU_BD rows for the order are copied in a single statement. This is why the
            ' error messages below name the detail SEQ as all.
            SQL.AppendLine("SELECT ")
            SQL.AppendLine(" JB.KAISYA_CD, ")            '会社コード
            SQL.AppendLine(" JB.JDATA_NO, ")             '受注データNo
            SQL.AppendLine(" JB.JYU_NO, ")               '伝票番号
            SQL.AppendLine(" JB.JMEI_SEQ, ")             '受注明細SEQ
            SQL.AppendLine(" JB.LINE_NO, ")              '行番号
            SQL.AppendLine(" JB.MDATA_NO, ")             '見積データNo
            SQL.AppendLine(" JB.MIT_NO, ")               '見積番号
            SQL.AppendLine(" JB.DENKU_CD, ")             '伝区コード
            SQL.AppendLine(" JB.SYUKKA_FL, ")            '出荷しますフラグ
            SQL.AppendLine(" JB.SOUKO_CD, ")             '倉庫コード
            SQL.AppendLine(" JB.HIN_CD, ")               '品名コード
            SQL.AppendLine(" JB.HIN_NM1, ")              '品名
            SQL.AppendLine(" JB.KIKAKU, ")               '規格
            SQL.AppendLine(" JB.HIN_SYU_CD, ")           '品種コード
            SQL.AppendLine(" JB.KAZEI_CD, ")             '課税区分
            SQL.AppendLine(" JB.ZEIRIT, ")               '税率
            SQL.AppendLine(" JB.TANKA_FL, ")             '単価グレードフラグ
            SQL.AppendLine(" JB.IRI_SUR, ")              '入数
            SQL.AppendLine(" JB.CASE_SUR, ")             'ケース数
            SQL.AppendLine(" JB.TANI_JUR, ")             'ケース入り数
            SQL.AppendLine(" JB.SUR, ")                  '数量
            SQL.AppendLine(" JB.TANI_NM, ")              '単位名
            SQL.AppendLine(" JB.JUR, ")                  '重量
            SQL.AppendLine(" JB.TANKA, ")                '単価
            SQL.AppendLine(" JB.KIN, ")                  '金額
            SQL.AppendLine(" JB.ZEIOFF, ")               '税抜額
            SQL.AppendLine(" JB.ZEI, ")                  '消費税額
            SQL.AppendLine(" JB.IKKATUZEI, ")            '一括税フラグ
            SQL.AppendLine(" JB.GENTANKA, ")             '原単価
            SQL.AppendLine(" JB.GENKA, ")                '原価
            SQL.AppendLine(" JB.GEN_ZEIOFF, ")           '原税抜額
            SQL.AppendLine(" JB.GEN_ZEI, ")              '原消費税額
            SQL.AppendLine(" JB.NOUKI_YMD, ")            '納期
            SQL.AppendLine(" JB.GAI_TANKA, ")            '外貨単価
            SQL.AppendLine(" JB.GAI_KIN, ")              '外貨金額
            SQL.AppendLine(" JB.BIKOU, ")                '備考
            SQL.AppendLine(" JB.B_MIT_NO, ")             'BMS見積番号
            SQL.AppendLine(" JB.B_RECORD_NO, ")          'BMSレコード番号
            SQL.AppendLine(" JB.B_KIBOU_NOUKI_YMD, ")    'BMS希望納期
            SQL.AppendLine(" JB.B_MIT_YMD, ")            'BMS見積日付
            SQL.AppendLine(" JB.B_HTU_YMD, ")            'BMS発注日付
            SQL.AppendLine(" JB.B_USER_NAME, ")          'BMSユーザー氏名
            SQL.AppendLine(" JB.B_USER_MAIL, ")          'BMSユーザーID（メールアドレス）
            SQL.AppendLine(" JB.CHECK_MK, ")             'チェックマーク
            SQL.AppendLine(" JB.TRK_YMD, ")              '登録年月日
            ' The registration date is copied from the detail row, while the maintenance and
            ' change stamps take PI_MntYmd, the same as in the header log.
            SQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")             '更新年月日
            SQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")             '変更日時
            '     delの時は作成者更新者をログインIDでアップデート
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                ' The INPMAN rule matches the header log: a Delete log records the current login,
                ' and any other log kind keeps the detail row's original INPMAN.
                SQL.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "', ")            '作成者（ログインID）
            Else
                SQL.AppendLine(" JB.INPMAN, ")               '作成者
            End If
            SQL.AppendLine(" JB.CNTER ")                 'カウンタ

            SQL.AppendLine("FROM ")
            SQL.AppendLine(" D07_JYU_BD AS JB ")
            SQL.AppendLine("WHERE ")
            ' The filter uses only the data number and the company, so a header with no detail
            ' rows inserts nothing.
            SQL.AppendLine(" JB.JDATA_NO = " & PI_JDataNo & " AND ")
            SQL.AppendLine(" JB.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            '------------------------------------------
            ' INSERT文実行
            '------------------------------------------
            sqlErr = m_Com01.RunSql(SQL.ToString, 0)

            ' A single duplicate-key or lock result fails the whole multi-row INSERT … SELECT, and
            ' the message cannot name which detail row caused it.
            Select Case sqlErr
                Case Com01Def.Com01Err.NoErr
                    '正常終了

                Case Com01Def.Com01Err.PrKeyErr
                    ' 主キー重複

                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf _
                                & "(受注履歴データボディ" & "　" _
                                & "データNo[" & PI_JDataNo & "]" & "　" _
                                & "明細SEQ[全て]" & "　" _
                                & "更新日時[" & PI_MntYmd & "])"
                    Exit Try

                Case Com01Def.Com01Err.LockErr
                    ' ロックエラー

                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf _
                                & "(受注履歴データボディ" & "　" _
                                & "データNo[" & PI_JDataNo & "]" & "　" _
                                & "明細SEQ[全て]" & "　" _
                                & "更新日時[" & PI_MntYmd & "])"
                    Exit Try

                Case Else
                    ' エラー発生

                    PO_ErrMsg = "受注履歴データボディの追加に失敗しました。" & vbCrLf _
                                & "(受注履歴データボディ" & "　" _
                                & "データNo[" & PI_JDataNo & "]" & "　" _
                                & "明細SEQ[全て]" & "　" _
                                & "更新日時[" & PI_MntYmd & "])"
                    Exit Try

            End Select

            ' This line is reached only after NoErr.
            Insert_DR07_JYU_BD_LOG_All = C_NORMAL

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
            Exit Try
        End Try

    End Function

#End Region

    ''' <summary>
    ''' 倉庫別商品在庫マスタから対象レコードを取得する関数
    ''' </summary>
    ''' <param name="PI_SoukoCd">倉庫コード</param>
    ''' <param name="PI_HinCd">品名コード</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>[C_NORMAL]= 正常　[15]= 該当データなし　[C_ERR, その他] = SQLエラー</returns>
    Private Function Seek_M53_SOUKO_HIN(PI_KaisyaCd As String,
                                        PI_SoukoCd As String,
                                        PI_HinCd As String,
                                        ByRef PO_ErrMsg As String) As Integer

        ' The method returns C_NORMAL for a found row, 15 when nothing matches, and C_ERR on a
        ' read failure or exception.
        Seek_M53_SOUKO_HIN = C_ERR
        Dim sqlErr As Com01Def.Com01Err
        Dim SQL As New System.Text.StringBuilder()
        ' ds starts as Nothing so that the Finally block can tell whether a DataSet was ever
        ' created before it disposes of it.
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            '------------------------------------------
            ' SELECT文編集
            '------------------------------------------
            SQL.Length = 0
            SQL.AppendLine("SELECT ")
            SQL.AppendLine(" M53.HIN_CD ")
            SQL.AppendLine("FROM ")
            SQL.AppendLine(" M53_SOUKO_HIN AS M53 ")
            SQL.AppendLine("WHERE ")
            ' Warehouse code, item code and company code together form the lookup. Only HIN_CD is
            ' selected, because the method reports whether a row exists, not its contents.
            SQL.AppendLine(" M53.SOUKO_CD = '" & Replace(PI_SoukoCd, "'", "''") & "' AND ")
            SQL.AppendLine(" M53.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND ")
            '会社コードは関連データに際する検索キー
            SQL.AppendLine(" M53.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            '------------------------------------------
            ' SELECT文の実行
            '------------------------------------------
            ds = New DataSet
            ' ExecuteAdapter fills ds and returns a Com01Err code. Inv is treated as no matching
            ' row, and any other non-NoErr result is treated as a read failure.
            sqlErr = gcnnMain.ExecuteAdapter(SQL.ToString, ds, "")

            Select Case sqlErr
                Case Com01Def.Com01Err.NoErr
                    '読込成功

                Case Com01Def.Com01Err.Inv
                    '該当データなし
                    Return 15

                ' A read failure sets the message and leaves through Exit Try, so the function
                ' returns its preset C_ERR.
                Case Else
                    PO_ErrMsg = "倉庫別商品在庫マスタの読み込みに失敗しました。"
                    Exit Try
            End Select

            ' The Return statements here and for code 15 still run the Finally block below before
            ' the method exits.
            Return C_NORMAL

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
            Exit Try

        Finally
            ' The DataSet is disposed on every exit path, including the early returns. Any
            ' exception raised while disposing is swallowed so that it cannot replace the result
            ' or the message already set.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

End Class
