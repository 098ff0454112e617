' Saves an edited sales slip, meaning its header and body lines, back to the database, inside one
' transaction when the caller allows it. UpdateOneDenpyo handles ordinary slips in a fixed order.
' It validates the slip date and collects the linked order headers, then locks and updates order
' headers, the customer and the sales header. Next it clears the derived summary rows and applies
' each body line's add, update or delete instruction, with its order and shipment side effects.
' Last it rebuilds the summaries, history logs and mobile shipment rows. UpdateOneDenpyo_IkkatuZei
' follows the same lock, clear, update and rebuild order for the slip whose DEN_NO is 999999999,
' without the order, shipment, warehouse and mobile steps. Each function rejects slips meant for
' the other and reports failure through its return code and PO_ErrMsg.
Option Explicit On

Imports FarPoint.Excel
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports EDIUtil

Imports FarPoint.Win
Imports FarPoint.CalcEngine
Imports FarPoint.Win.Spread.Model

Imports System.Data.SqlClient

Imports System.Console
Imports Microsoft.VisualBasic


'****************************************************************************************************************
'　処理概要：売上実績データ共通クラス
'****************************************************************************************************************

Partial Public Class CLS_D11_Uri

    '■□■ DB更新（売上）　1伝票更新処理 ■□■

    ' ******************************************************************************
    '　機能：売上実績１伝票更新処理
    '  引数：PI_HdStruct     : （Input）ヘッダークラス
    '      ：PO_ErrMsg       : （Output）エラー時エラーメッセージ
    '  戻値：0=正常、0以外=エラー
    ' ******************************************************************************
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypUriHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String,
                                    Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True) As Integer

        ' Returns C_OK on success. On failure the result stays -255 unless a lock step copied its
        ' own code into IntResult, and PO_ErrMsg carries the reason. When PI_CanCommit is True
        ' this call owns the transaction and rolls it back on any failure. When it is False, the
        ' caller's transaction is used and nothing is committed or rolled back here.
        Dim IntRet As Integer
        ' -255 is the failure code every early Exit Try returns unless a lock result replaces it.
        Dim IntResult As Integer = -255
        ' Set only after BeginTrans succeeds and cleared right after Commit, so Finally rolls back
        ' exactly the work this call started and never committed.
        Dim IsTransBegin As Boolean = False
        ' Filled by MakeJyuUpdList with the order headers (JDATA_NO and their counters) tied to
        ' this slip. Each one is locked and updated before any sales table is touched.
        Dim JyuUpdList As List(Of typJyuUpd) = New List(Of typJyuUpd)
        Dim i As Integer
        ' Highest existing shipment number for an order line, read again for each added line. The
        ' new shipment row takes this value plus one.
        Dim TempSyukkaNo As Integer

        Try

            '戻り値
            PO_ErrMsg = ""

            '請求時一括消費税の伝票をここでは更新できない
            If PI_HdStruct.DEN_NO = 999999999 Then
                ' The message names UpdateOneDenpyo_IkkatuZei, which handles this slip. The call
                ' returns -255 before any transaction is opened.
                PO_ErrMsg = "請求時一括消費税伝票" & _
                            "の更新処理をこの関数で行うことはできません。" & Chr(13) & Chr(10) & _
                            "UpdateOneDenpyo_IkkatuZei関数の方を利用してください。" & Chr(13) & Chr(10) & _
                            "（PI_HdStruct.DATA_NO = " & CStr(PI_HdStruct.DATA_NO) & _
                            "、PI_HdStruct.DEN_NO = '" & CStr(PI_HdStruct.DEN_NO) & "'）" & Chr(13) & Chr(10) & _
                            Chr(13) & Chr(10) & _
                            "<CLS_D11_Uri.UpdateOneDenpyo関数>"
                Exit Try
            End If

            '************************************************
            '   入力規制を超える年月日をチェック
            '************************************************
            If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then

                ' Reached when DEN_YMD sorts before the lower limit. The limits are compared as
                ' strings, so the order is right only when both sides share one fixed-width,
                ' year-first digit layout. A blank limit skips the check.
                PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                            ")以降の日付のみ指定可能です。"
                Exit Try
            End If
            ' The upper check mirrors the lower one: a DEN_YMD equal to the limit passes, and only
            ' a later one fails.
            If Trim(gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD Then

                PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                            ")以下の日付のみ指定可能です。"
                Exit Try
            End If

            '************************************************
            '   注文・出荷データ作成 伝票情報構築
            '************************************************

            IntRet = MakeJyuUpdList(enmKouSiji.Upd, PI_HdStruct, JyuUpdList, PO_ErrMsg)
            ' MakeJyuUpdList runs before any transaction or lock. A failure here leaves the
            ' database untouched by this call. Only its lock error code is passed through; any
            ' other failure returns -255.
            If IntRet <> C_OK Then
                If IntRet = C_ERR_DB_LOCK_ERR Then
                    IntResult = C_ERR_DB_LOCK_ERR
                End If
                Exit Try
            End If

            ' The transaction opens after the list is built but before the first lock, so every
            ' lock and write below belongs to one unit that Finally can roll back.
            If PI_CanCommit = True Then
                If m_Com01.BeginTrans() <> FKCom01.C_OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                IsTransBegin = True
            End If

            '************************************************
            '   DB排他制御ロックをかける
            '************************************************

            '--------------------------------------------------
            'DB排他制御(D06_JYU_HDのロックをかける.)
            '--------------------------------------------------
            For i = 0 To JyuUpdList.Count - 1
                ' Each order header is locked with the counter stored in the list. A return of
                ' -150 skips the update of that header and moves on. The same code from the
                ' customer, sales header or DM13 lock instead ends the call with -150 as the
                ' result.
                IntRet = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, JyuUpdList(i).JDATA_NO, PO_ErrMsg, JyuUpdList(i).CNTER)

                If IntRet <> -150 Then
                    If IntRet = C_ERR_DB_LOCK_ERR Then
                        IntResult = IntRet
                        Exit Try
                    ElseIf IntRet <> C_OK Then
                        Exit Try
                    End If

                    '************************************************
                    '   D06_JYU_HD更新
                    '************************************************
                    IntRet = Update_D06_JYU_HD(PI_HdStruct.KAISYA_CD, JyuUpdList(i).JDATA_NO, PO_ErrMsg)
                    ' An order header is updated only after its own lock succeeded, one header at
                    ' a time.
                    If IntRet <> C_OK Then
                        Exit Try
                    End If
                End If
            Next

            '-------------------------------------------------------
            '   2019/04/01 軽減税率対応 得意先マスタロック関数変更
            '-------------------------------------------------------
            If PI_HdStruct.KEIJO_FL = genmKeijoFl.Sumi Then
                '計上済の場合は、自締日のロック
                IntRet = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.CNTER_Tok, PI_HdStruct.SIME_YMD)
            Else
                '仮計上の場合は、自締日のロックは行わない
                IntRet = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.CNTER_Tok, "")
            End If
            ' A lock error or -150 is returned as the result, so the caller can tell these cases
            ' from the generic -255 failure.
            If IntRet = C_ERR_DB_LOCK_ERR Then
                IntResult = C_ERR_DB_LOCK_ERR
                Exit Try
            ElseIf IntRet = -150 Then
                IntResult = IntRet
                Exit Try
            ElseIf IntRet <> C_OK Then
                Exit Try
            End If

            ' The sales header is locked last, after the order headers and the customer, using the
            ' counter the caller read. The same three-way handling of the result applies.
            IntRet = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            If IntRet = C_ERR_DB_LOCK_ERR Then
                IntResult = C_ERR_DB_LOCK_ERR
                Exit Try
            ElseIf IntRet = -150 Then
                IntResult = IntRet
                Exit Try
            ElseIf IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   M32_TOKSK更新
            '************************************************
            '注意！ 自締日は、ロックをかけた更新であるが、得意先の締日等は、
            '       売上実績マスターのカウンタで更新する
            IntRet = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.TOKSK_CD, PI_HdStruct.SIME_YMD, PI_MntYmd, PO_ErrMsg)
            ' Runs only after both the customer and sales header locks succeeded. It passes the
            ' slip's SIME_YMD and PI_MntYmd to the customer update.
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   D11_URI_HD更新
            '************************************************
            IntRet = Update_D11_URI_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            ' The header row is written before any body line, so the body and summary steps below
            ' run against the new header values.
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   R11_URINYUKN削除後再作成
            '************************************************
            IntRet = Delete_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            ' R11, R12, R14 and R31 are all cleared for this DATA_NO before the body lines change,
            ' and rebuilt after the loop so they match the final lines. The False argument here is
            ' True in the lump-sum variant.
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   R12_SEIQ削除後再作成
            '************************************************
            IntRet = Delete_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   R14_URINYUKNMAE削除後再作成
            '************************************************
            IntRet = Delete_R14_URINYUKNMAE(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   R31_SOUKO_HIN削除後再作成
            '************************************************
            IntRet = Delete_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   R13_KAISYU_YOTEI削除後再作成
            '************************************************
            If PI_HdStruct.AutoMake_KaisyuYoteiData <> enmAutoMakeKaisyuYotei.NotMake Then
                ' Rows are deleted for any setting other than NotMake, but rebuilt further down
                ' only for ReMake. Any other value therefore leaves this slip with no R13 rows.
                IntRet = Delete_R13_KAISYU_YOTEI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
                If IntRet <> C_OK Then
                    Exit Try
                End If
            End If

            ' Each body line carries its own instruction in KousinSiji. A line with a value other
            ' than Add, Upd or Del is left untouched, though it still counts toward the R31 total.
            For i = 0 To PI_HdStruct.Bd.Count - 1

                Select Case PI_HdStruct.Bd(i).KousinSiji

                    ' Add path: insert the line. If it comes from an order line, record a new
                    ' shipment against that order line. Then make sure the warehouse and item
                    ' master row exists.
                    Case enmKouSiji.Add

                        '************************************************
                        '   D12_URI_BD登録
                        '************************************************
                        IntRet = Insert_D12_URI_BD(PI_HdStruct.KAISYA_CD, _
                                                   PI_HdStruct.DATA_NO, _
                                                   PI_HdStruct.Bd(i), _
                                                   PI_MntYmd, _
                                                   PO_ErrMsg)
                        If IntRet <> C_OK Then
                            Exit Try
                        End If

                        ' A JMEI_SEQ above zero marks a line linked to an order line. With zero or
                        ' less, no order or shipment rows are touched.
                        If PI_HdStruct.Bd(i).JMEI_SEQ > 0 Then
                            '************************************************
                            '   D07_JYU_BD更新
                            '************************************************
                            '出荷数の最大回数を取得
                            IntRet = GetSyukkaNoMax(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(i).JDATA_NO, PI_HdStruct.Bd(i).JMEI_SEQ, TempSyukkaNo, 0, PO_ErrMsg)
                            ' The maximum is read even when PI_AutoUpdate_JyuSyukkaFl is False,
                            ' because the shipment row below is inserted in both cases.
                            If IntRet <> C_OK Then
                                Exit Try
                            End If
                            ' With the flag False, the order line's shipment status is left as it
                            ' is and only the shipment record is added.
                            If PI_AutoUpdate_JyuSyukkaFl Then
                                IntRet = Update_D07_JYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(i).JDATA_NO, PI_HdStruct.Bd(i).JMEI_SEQ, PI_HdStruct.Bd(i).SYUKKA_FL, PI_MntYmd, PO_ErrMsg)
                                If IntRet <> C_OK Then
                                    Exit Try
                                End If
                            End If
                            ' The new shipment is numbered one past the current maximum. With
                            ' shipments 1 and 2 already on the order line, TempSyukkaNo is 2 and
                            ' this row gets 3. The row also records this slip's DATA_NO and
                            ' MEI_SEQ with the line's SUR, JUR and KIN.
                            IntRet = Insert_D08_JYU_SYUKKA(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(i).JDATA_NO, PI_HdStruct.Bd(i).JYU_NO, PI_HdStruct.Bd(i).JMEI_SEQ, _
                                                        (TempSyukkaNo + 1), PI_HdStruct.DATA_NO, PI_HdStruct.Bd(i).MEI_SEQ, PI_HdStruct.Bd(i).SUR, PI_HdStruct.Bd(i).JUR, _
                                                        PI_HdStruct.Bd(i).KIN, PI_MntYmd, PO_ErrMsg)
                            If IntRet <> C_OK Then
                                Exit Try
                            End If
                        End If

                        '---------------------------------
                        '   出荷に計上する商品マスター
                        '---------------------------------
                        If PI_HdStruct.Bd(i).SOUKO_CD.Trim <> "" AndAlso PI_HdStruct.Bd(i).HIN_CD.Trim <> "" Then

                            ' Both codes must be non-blank to get here. C_OK from the seek means
                            ' the master row already exists. Only a return of 15 leads to
                            ' inserting it; any other result aborts the update.
                            IntRet = Seek_M53_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(i).SOUKO_CD, PI_HdStruct.Bd(i).HIN_CD, PO_ErrMsg)
                            If IntRet <> C_OK Then

                                If IntRet <> 15 Then
                                    Exit Try

                                ElseIf IntRet = 15 Then
                                    IntRet = Insert_M53_SOUKO_HIN(PI_HdStruct.KAISYA_CD, _
                                                                  PI_HdStruct.Bd(i).SOUKO_CD, _
                                                                  PI_HdStruct.Bd(i).HIN_CD, _
                                                                  PI_MntYmd, _
                                                                  PI_HdStruct.Bd(i).INPMAN, _
                                                                  PO_ErrMsg)
                                    If IntRet <> C_OK Then
                                        Exit Try
                                    End If
                                End If
                            End If
                        End If

                    ' Update path: update the line in place, then refresh the linked shipment row.
                    ' That row is found by this slip's DATA_NO and MEI_SEQ, not by the order keys.
                    Case enmKouSiji.Upd
                        '************************************************
                        '   D12_URI_BD更新
                        '************************************************
                        IntRet = Update_D12_URI_BD(PI_HdStruct.KAISYA_CD, _
                                                   PI_HdStruct.DATA_NO, _
                                                   PI_HdStruct.Bd(i), _
                                                   PI_MntYmd, _
                                                   PO_ErrMsg)
                        If IntRet <> C_OK Then
                            Exit Try
                        End If

                        If PI_HdStruct.Bd(i).JMEI_SEQ > 0 Then
                            '************************************************
                            '   D07_JYU_BD更新
                            '************************************************
                            '＊＊注意！
                            '    D07_JYU_BDは請求時に出荷更新された場合、同一伝票内に
                            '    同一データが複数存在する場合があるため、出荷数等の更新は行わない
                            '    （請求更新、削除時も同様）
                            '************************************************
                            '   D08_JYU_SYUKKA更新
                            '************************************************
                            If PI_AutoUpdate_JyuSyukkaFl Then
                                ' The status passed is the one already held in the line's
                                ' SYUKKA_FL; this path recalculates nothing.
                                IntRet = Update_D07_JYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(i).JDATA_NO, PI_HdStruct.Bd(i).JMEI_SEQ, PI_HdStruct.Bd(i).SYUKKA_FL, PI_MntYmd, PO_ErrMsg)
                                If IntRet <> C_OK Then
                                    Exit Try
                                End If
                            End If
                            ' The shipment row is refreshed even when PI_AutoUpdate_JyuSyukkaFl is
                            ' False.
                            IntRet = Update_D08_JYU_SYUKKA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_HdStruct.Bd(i).MEI_SEQ, PI_HdStruct.Bd(i).SUR, PI_HdStruct.Bd(i).JUR, _
                                                        PI_HdStruct.Bd(i).KIN, PI_MntYmd, PO_ErrMsg)
                            If IntRet <> C_OK Then
                                Exit Try
                            End If
                        End If

                        '---------------------------------
                        '   出荷に計上する商品マスター
                        '---------------------------------
                        If PI_HdStruct.Bd(i).SOUKO_CD.Trim <> "" AndAlso PI_HdStruct.Bd(i).HIN_CD.Trim <> "" Then

                            ' Same master-row check as the add path, so a line whose warehouse or
                            ' item changed gets its master row created when needed.
                            IntRet = Seek_M53_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(i).SOUKO_CD, PI_HdStruct.Bd(i).HIN_CD, PO_ErrMsg)
                            If IntRet <> C_OK Then

                                If IntRet <> 15 Then
                                    Exit Try

                                ElseIf IntRet = 15 Then
                                    IntRet = Insert_M53_SOUKO_HIN(PI_HdStruct.KAISYA_CD, _
                                                                  PI_HdStruct.Bd(i).SOUKO_CD, _
                                                                  PI_HdStruct.Bd(i).HIN_CD, _
                                                                  PI_MntYmd, _
                                                                  PI_HdStruct.Bd(i).INPMAN, _
                                                                  PO_ErrMsg)
                                    If IntRet <> C_OK Then
                                        Exit Try
                                    End If
                                End If
                            End If
                        End If

                    ' Delete path: remove the line and, when it is linked to an order line,
                    ' recompute that line's status from the other shipments and delete this slip's
                    ' shipment row. Then remove the D16 rows for this MEI_SEQ.
                    Case enmKouSiji.Del

                        '************************************************
                        '  D12_URI_BD削除
                        '************************************************
                        IntRet = Delete_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.Bd(i).MEI_SEQ)
                        If IntRet <> C_OK Then
                            Exit Try
                        End If

                        If PI_HdStruct.Bd(i).JMEI_SEQ > 0 Then
                            '************************************************
                            '  D07_JYU_BD更新
                            '************************************************
                            '＊＊注意！
                            '    D07_JYU_BDは請求時に出荷更新された場合、同一伝票内に
                            '    同一データが複数存在する場合があるため、出荷数等の更新は行わない
                            '    （請求更新、削除時も同様）
                            '************************************************
                            '  D08_JYU_SYUKKA削除
                            '************************************************
                            If PI_AutoUpdate_JyuSyukkaFl Then
                                ' The status is rebuilt from shipments other than this slip, so
                                ' SyukkaCnt_Other and SyukkaSur_Other must already hold those
                                ' figures. Take JyuSur 10 with one other shipment: an other
                                ' quantity of 4 gives Itibu, and 10 or more gives All. With an
                                ' other count of 0 the result is Mi, whatever the quantity.
                                Dim SyukkaFl As genmSyukkaFl
                                With PI_HdStruct.Bd(i)
                                    If .SyukkaCnt_Other > 0 Then
                                        If .SyukkaSur_Other >= .JyuSur Then
                                            SyukkaFl = genmSyukkaFl.All
                                        Else
                                            SyukkaFl = genmSyukkaFl.Itibu
                                        End If
                                    Else
                                        SyukkaFl = genmSyukkaFl.Mi
                                    End If
                                End With

                                IntRet = Update_D07_JYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(i).JDATA_NO, PI_HdStruct.Bd(i).JMEI_SEQ, SyukkaFl, PI_MntYmd, PO_ErrMsg)
                                If IntRet <> C_OK Then
                                    Exit Try
                                End If
                            End If
                            ' Runs regardless of the flag, so the shipment row is removed even
                            ' when the order line's status is left unchanged.
                            IntRet = Delete_D08_JYU_SYUKKA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.Bd(i).MEI_SEQ)
                            If IntRet <> C_OK Then
                                Exit Try
                            End If
                        End If

                        '************************************************
                        '   D16_URI_KESI削除
                        '************************************************
                        IntRet = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.Bd(i).MEI_SEQ)
                        ' Removes only the rows for this line's MEI_SEQ. The slip-wide D16 delete
                        ' further down runs only for slips whose KEIJO_FL is not Sumi.
                        If IntRet <> C_OK Then
                            Exit Try
                        End If

                End Select
            Next

            '************************************************
            '   R11_URINYUKN再作成
            '************************************************

            IntRet = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            ' Rebuilt only after every body change, so R11, R12 and R14 match the lines as saved.
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   R12_SEIQ再作成
            '************************************************
            IntRet = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   R14_URINYUKNMAE再作成
            '************************************************
            IntRet = Insert_R14_URINYUKNMAE(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   R31_SOUKO_HIN再作成
            '************************************************
            Dim goukei As Decimal = 0
            ' The warehouse summary gets the total of ZEIOFF over every entry in Bd not marked for
            ' deletion. For lines of 1000 and 250 it receives 1250.
            For i = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(i).KousinSiji <> enmKouSiji.Del Then
                    goukei += PI_HdStruct.Bd(i).ZEIOFF
                End If
            Next
            ' Along with the total, the call receives the header's TAN_CD and the whole header.
            ' The lump-sum variant neither clears nor rebuilds R31.
            IntRet = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_HdStruct.TAN_CD, goukei, PI_MntYmd, PI_HdStruct, PO_ErrMsg)
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   D16_URI_KESI更新
            '************************************************
            '計上したものはこの内容は不要
            If PI_HdStruct.KEIJO_FL <> genmKeijoFl.Sumi Then
                '明細行を指定しない場合は請求残のみ作成する
                IntRet = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
                ' With no MEI_SEQ given, the delete covers this DATA_NO as a whole. Slips marked
                ' Sumi skip it and keep every D16 row not removed line by line above.
                If IntRet <> C_OK Then
                    Exit Try
                End If
            End If

            ' The rebuild takes the header's SEQSK_CD, SIME_YMD, precomputed
            ' GokeiKin_for_KaisyuYoteiData and KaisyuMstRec. It runs after the R13 rows were
            ' cleared near the top of the call.
            If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then
                '************************************************
                '   R13_KAISYU_YOTEI再作成
                '************************************************
                IntRet = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD,
                                                   PI_HdStruct.SEQSK_CD,
                                                   PI_HdStruct.SIME_YMD,
                                                   PI_HdStruct.GokeiKin_for_KaisyuYoteiData,
                                                   PI_HdStruct.KaisyuMstRec,
                                                   PI_MntYmd,
                                                   False,
                                                   PO_ErrMsg,
                                                   PI_HdStruct.DATA_NO)
                If IntRet <> C_OK Then
                    Exit Try
                End If
            End If

            '************************************************
            '   DR11_URI_HD_LOG作成(更新）
            '************************************************
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then

                ' History logging depends on the global gunyRIREKI_KBN. The header and then all
                ' lines are logged with the Update kind after every write above.
                IntRet = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If IntRet <> C_OK Then
                    Exit Try
                End If

                '************************************************
                '   DR12_URI_BD_LOG作成(更新）
                '************************************************
                IntRet = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If IntRet <> C_OK Then
                    Exit Try
                End If
            End If

            ' DM13 is touched only when the global mobile shipment option is Ari.
            If gunyMOBILE_SYUKKA_OPTION = genmMobileSyukkaOption.Ari Then
                '************************************************
                '   DM13_SYUKKA更新
                '************************************************
                If PI_HdStruct.SYU_EXIST = 9 Then
                    '複数商品出荷で自動連番とした商品がある場合(MAX_MEI_SEQ = 9)
                    IntRet = Insert_DM13_SYUKKA(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
                    If IntRet <> C_OK Then
                        Exit Try
                    End If
                Else
                    ' For other slips, the existing DM13 rows are locked first, with the same
                    ' handling of a lock error or -150 as the header locks, and only then updated.
                    IntRet = Lock_DM13_SYUKKA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
                    If IntRet = C_ERR_DB_LOCK_ERR Then
                        IntResult = C_ERR_DB_LOCK_ERR
                        Exit Try
                    ElseIf IntRet = -150 Then
                        IntResult = IntRet
                        Exit Try
                    ElseIf IntRet <> C_OK Then
                        Exit Try
                    End If
                    IntRet = Update_DM13_SYUKKA(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
                    If IntRet <> C_OK Then
                        Exit Try
                    End If
                End If
            End If

            ' Commit happens only after every step returned C_OK. Clearing IsTransBegin stops
            ' Finally from rolling back the committed work.
            If PI_CanCommit Then
                m_Com01.Commit()
                IsTransBegin = False
            End If

            ' Reached only when every step above succeeded, including the optional ones that ran.
            IntResult = C_OK

        Catch ex As Exception
            ' Frame 0 is this method, so the message becomes the exception text followed by the
            ' class and method name. IntResult stays -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        Finally
            ' Covers every failure path, both Exit Try and exceptions, whenever this call opened a
            ' transaction it did not commit.
            If PI_CanCommit Then
                If IsTransBegin Then
                    m_Com01.RollBack()
                    IsTransBegin = False
                End If
            End If
        End Try

        ' Assigning to the function name sets the return value: C_OK, a lock code, -150 or -255.
        UpdateOneDenpyo = IntResult

    End Function

    ' ******************************************************************************
    '　機能：請求時一括消費税伝票更新処理
    '  引数：PI_HdStruct         : （Input）ヘッダークラス
    '      ：PO_ErrMsg           : （Output）エラー時エラーメッセージ
    '  戻値：0=正常、0以外=エラー
    ' ******************************************************************************
    Public Function UpdateOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypUriHd,
                                              ByVal PI_MntYmd As String,
                                              ByVal PI_CanCommit As Boolean,
                                              ByRef PO_ErrMsg As String,
                                              Optional ByVal PI_NeedTokskLock As Boolean = True) As Integer

        ' Same contract as UpdateOneDenpyo: -255 by default, lock codes passed through, and the
        ' transaction owned only when PI_CanCommit is True. PI_NeedTokskLock is forwarded to the
        ' customer lock in place of the fixed True used for ordinary slips.
        Dim IntRet As Integer
        Dim IntResult As Integer = -255
        Dim IsTransBegin As Boolean = False

        Try

            '戻り値
            PO_ErrMsg = ""

            '請求時一括消費税の伝票でない場合はエラー
            If PI_HdStruct.DEN_NO <> 999999999 Then
                ' Rejects any slip whose DEN_NO is not 999999999, mirroring the check in
                ' UpdateOneDenpyo, so each slip can pass through only one of the two functions.
                PO_ErrMsg = "通常伝票" & _
                            "の更新処理をこの関数で行うことはできません。" & Chr(13) & Chr(10) & _
                            "UpdateOneDenpyo関数の方を利用してください。" & Chr(13) & Chr(10) & _
                            "（PI_HdStruct.DATA_NO = " & CStr(PI_HdStruct.DATA_NO) & _
                            "、PI_HdStruct.DEN_NO = '" & CStr(PI_HdStruct.DEN_NO) & "'）" & Chr(13) & Chr(10) & _
                            Chr(13) & Chr(10) & _
                            "<CLS_D11_Uri.UpdateOneDenpyo_IkkatuZei関数>"
                Exit Try
            End If

            '請求時一括消費税の伝票だが明細がない場合はエラー
            If PI_HdStruct.Bd.Count < 1 Then
                ' A lump-sum slip with no body lines is refused before any transaction starts.
                PO_ErrMsg = "ボディのリストの件数が不正です。" & Chr(13) & Chr(10) & _
                            "（PI_HdStruct.Bd.Count = " & CStr(PI_HdStruct.Bd.Count) & _
                            "'）" & Chr(13) & Chr(10) & _
                            Chr(13) & Chr(10) & _
                            "<CLS_D11_Uri.UpdateOneDenpyo_IkkatuZei関数>"
                Exit Try
            End If

            '************************************************
            '   入力規制を超える年月日をチェック
            '************************************************
            If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then

                ' The date limits are applied exactly as for ordinary slips: string comparison,
                ' and a blank limit is skipped.
                PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                            ")以降の日付のみ指定可能です。"
                Exit Try
            End If
            If Trim(gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD Then

                PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                            ")以下の日付のみ指定可能です。"
                Exit Try
            End If

            ' No order-header list is built on this path, so the transaction starts right after
            ' validation.
            If PI_CanCommit = True Then
                If m_Com01.BeginTrans() <> FKCom01.C_OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                IsTransBegin = True
            End If

            '************************************************
            '   DB排他制御ロックをかける
            '************************************************

            '-------------------------------------------------------
            '   2019/04/01 軽減税率対応 得意先マスタロック関数変更
            '-------------------------------------------------------
            If PI_HdStruct.KEIJO_FL = genmKeijoFl.Sumi Then
                '計上済の場合は、自締日のロック
                IntRet = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, PI_NeedTokskLock, PO_ErrMsg, PI_HdStruct.CNTER_Tok, PI_HdStruct.SIME_YMD)
            Else
                '仮計上の場合は、自締日のロックは行わない
                IntRet = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, PI_NeedTokskLock, PO_ErrMsg, PI_HdStruct.CNTER_Tok, "")
            End If
            ' Locks go customer first, then sales header, the ordinary order without the order
            ' headers. A lock error or -150 is returned as the result.
            If IntRet = C_ERR_DB_LOCK_ERR Then
                IntResult = C_ERR_DB_LOCK_ERR
                Exit Try
            ElseIf IntRet = -150 Then
                IntResult = IntRet
                Exit Try
            ElseIf IntRet <> C_OK Then
                Exit Try
            End If

            ' The customer row is only locked on this path. No Update_M32_TOKSK_SimegoOnly call
            ' follows.
            IntRet = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            If IntRet = C_ERR_DB_LOCK_ERR Then
                IntResult = C_ERR_DB_LOCK_ERR
                Exit Try
            ElseIf IntRet = -150 Then
                IntResult = IntRet
                Exit Try
            ElseIf IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   D11_URI_HD更新
            '************************************************
            IntRet = Update_D11_URI_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   R11_URINYUKN削除後再作成
            '************************************************
            IntRet = Delete_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   R12_SEIQ削除後再作成
            '************************************************
            IntRet = Delete_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   R14_URINYUKNMAE削除後再作成
            '************************************************
            IntRet = Delete_R14_URINYUKNMAE(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   R13_KAISYU_YOTEI削除後再作成
            '************************************************
            If PI_HdStruct.AutoMake_KaisyuYoteiData <> enmAutoMakeKaisyuYotei.NotMake Then
                ' As in the ordinary path, any setting except NotMake deletes the rows, and only
                ' ReMake rebuilds them further down.
                IntRet = Delete_R13_KAISYU_YOTEI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
                If IntRet <> C_OK Then
                    Exit Try
                End If
            End If

            '************************************************
            '   D12_URI_BD更新
            '************************************************
            If PI_HdStruct.Bd.Count > 0 Then
                Dim i As Integer
                ' Every body line is updated in place without looking at KousinSiji. No line is
                ' added or removed, and no order, shipment, warehouse or D16 rows are touched.
                For i = 0 To PI_HdStruct.Bd.Count - 1
                    IntRet = Update_D12_URI_BD(PI_HdStruct.KAISYA_CD, _
                                               PI_HdStruct.DATA_NO, _
                                               PI_HdStruct.Bd(i), _
                                               PI_MntYmd, _
                                               PO_ErrMsg)
                    If IntRet <> C_OK Then
                        Exit Try
                    End If
                Next
            End If

            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   R11_URINYUKN再作成
            '************************************************
            IntRet = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   R12_SEIQ再作成
            '************************************************
            IntRet = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If IntRet <> C_OK Then
                Exit Try
            End If

            '************************************************
            '   R14_URINYUKNMAE再作成
            '************************************************
            IntRet = Insert_R14_URINYUKNMAE(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If IntRet <> C_OK Then
                Exit Try
            End If

            ' The same rebuild arguments as the ordinary path, run after the R13 rows were cleared
            ' above.
            If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then
                '************************************************
                '   R13_KAISYU_YOTEI再作成
                '************************************************
                IntRet = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD,
                                                   PI_HdStruct.SEQSK_CD,
                                                   PI_HdStruct.SIME_YMD,
                                                   PI_HdStruct.GokeiKin_for_KaisyuYoteiData,
                                                   PI_HdStruct.KaisyuMstRec,
                                                   PI_MntYmd,
                                                   False,
                                                   PO_ErrMsg,
                                                   PI_HdStruct.DATA_NO)
                If IntRet <> C_OK Then
                    Exit Try
                End If
            End If

            '************************************************
            '   DR11_URI_HD_LOG作成(更新）
            '************************************************
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then

                ' Same history logging as the ordinary path. No DM13 step follows for this slip.
                IntRet = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If IntRet <> C_OK Then
                    Exit Try
                End If

                '************************************************
                '   DR12_URI_BD_LOG作成(更新）
                '************************************************
                IntRet = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If IntRet <> C_OK Then
                    Exit Try
                End If
            End If

            ' Commit only after all steps succeeded. Clearing the flag keeps Finally from rolling
            ' back.
            If PI_CanCommit Then
                m_Com01.Commit()
                IsTransBegin = False
            End If

            IntResult = C_OK

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with this class and method name. The
            ' result stays -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        Finally
            ' Rolls back any transaction this call opened but did not commit, on both Exit Try and
            ' exception paths.
            If PI_CanCommit Then
                If IsTransBegin Then
                    m_Com01.RollBack()
                    IsTransBegin = False
                End If
            End If
        End Try

        UpdateOneDenpyo_IkkatuZei = IntResult

    End Function


End Class
