' Keeps the sales ledger tables R11_URINYUKN, R12_SEIQ, R14_URINYUKNMAE and R31_SOUKO_HIN in step
' with one sales data number, using the sales header D11_URI_HD and body D12_URI_BD. The Insert
' functions build an INSERT ... SELECT that groups body rows, multiplies the summed amounts or
' quantities by sign factors from C06_DENKU, and writes one ledger row per group. The Delete
' functions remove rows for the same DATA_NO and KAISYA_CD. Every function runs its statement
' through m_Com01.RunSql and returns 0 only when RunSql reports NoErr, otherwise -255 with
' PO_ErrMsg filled.
Option Strict On

Imports System.Text

Partial Public Class CLS_D11_Uri

#Region "●売上データ更新処理（R11,R12,R14,R31)"
    '------------------------------------------------------------------
    '機能：得意先売上入金累計の削除
    '（条件：「一括税計上」の場合は値引行と一括税行、通常時は値引行のみ）
    '
    '引数：PI_KaisyaCd  =会社コード
    '　　：PI_DataNo  =売上データＮｏ
    '　　：PI_IsIkkatuZei  =True(一括税計上時)、False(一括税計上時以外)
    '　　：PO_ErrMsg  =失敗時のメッセージ
    '
    '戻値：０=正常、１以外=失敗
    '------------------------------------------------------------------
    Private Function Delete_R11_URINYUKN(PI_KaisyaCd As String, PI_DataNo As Integer _
                                 , PI_IsIkkatuZei As Boolean _
                                 , ByRef PO_ErrMsg As String) As Integer

        ' Starts as failure; only the NoErr branch sets 0, so a lock, any other RunSql result or
        ' an exception all return -255.
        Dim iRtn As Integer = -255
        Dim Ret As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            Dim sbSql As String = ""
            sbSql += "DELETE FROM R11_URINYUKN "
            sbSql += "WHERE "
            ' DATA_NO is inserted as a bare integer literal and KAISYA_CD closes the WHERE clause,
            ' so only rows of one sales data number within one company can be removed.
            sbSql += " DATA_NO = " & PI_DataNo & " AND "

            ' With PI_IsIkkatuZei True only rows with DEN_BNR_CD '9' and DENKU_CD '991' match.
            ' Otherwise a row matches when DEN_BNR_CD is '5' or DENKU_CD is 961, 971 or 981. Those
            ' three codes give DEN_BNR_CD '9' under the LEFT(DENKU_CD, 1) rule the Insert
            ' functions use, which is why they are matched by DENKU_CD instead.
            If (PI_IsIkkatuZei) Then
                '一括税計上の場合
                sbSql += " DEN_BNR_CD = '9' AND "
                sbSql += " DENKU_CD = '991' AND "
            Else
                '一括税計上ではない場合
                sbSql += " ((DEN_BNR_CD = '5') OR "
                sbSql += "  (DENKU_CD IN ('961', '971', '981'))) AND "
            End If
            ' Doubling single quotes keeps the company code inside its SQL literal; A'B becomes
            ' 'A''B'.
            sbSql += " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' The RunSql result is mapped below; only NoErr counts as success, and every other
            ' value falls to an error message.
            Ret = m_Com01.RunSql(sbSql, 0)
            Select Case (Ret)
                Case Com01Def.Com01Err.NoErr
                    iRtn = 0
                ' The lock message says the data is being processed on another terminal or this
                ' one, and adds the table name and the data number.
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg += vbCrLf & "(得意先売上入金累計　売上データNo[" & PI_DataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "得意先売上入金累計の更新に失敗しました。"
                    PO_ErrMsg += vbCrLf & "(得意先売上入金累計　売上データNo[" & PI_DataNo & "])"
                    Exit Try
            End Select

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this function's own frame, so the message ends with
            ' the declaring type and the name Delete_R11_URINYUKN.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            'メソッド名を取得する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name

        End Try

        Return iRtn
    End Function

    '------------------------------------------------------------------
    '機能：得意先請求累計の追加
    '
    '引数：PI_KaisyaCd  =会社コード
    '　　：PI_DataNo  =売上データＮｏ
    '　　：PI_MntYmd  =更新年月日
    '　　：PO_ErrMsg  =失敗時のメッセージ
    '
    '戻値：０=正常、１以外=失敗
    '------------------------------------------------------------------
    Private Function Insert_R12_SEIQ(PI_KaisyaCd As String, PI_DataNo As Integer _
                                     , PI_MntYmd As String _
                                     , ByRef PO_ErrMsg As String) As Integer

        ' Same return convention as Delete_R11_URINYUKN: -255 unless RunSql reports NoErr.
        Dim iRtn As Integer = -255
        Dim Ret As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            Dim sbSql As String = ""
            sbSql += "INSERT INTO R12_SEIQ ("
            sbSql += " KAISYA_CD, "
            sbSql += " SEQSK_CD, "
            sbSql += " TOKSK_CD, "
            sbSql += " SEIQ_YMD, "
            sbSql += " JIGYOU_CD, "
            sbSql += " DEN_BNR_CD, "
            sbSql += " DATA_NO, "
            sbSql += " DENKU_CD, "
            sbSql += " KAZEI_CD, "
            sbSql += " ZEIRIT, "
            sbSql += " ZEIOFF, "
            sbSql += " ZEI, "
            sbSql += " IKKATUZEI, "
            sbSql += " KEIJO_FL, "
            sbSql += " TRK_YMD, "
            sbSql += " MNT_YMD, "
            sbSql += " INPMAN "
            sbSql += ") "
            ' The inserted rows come straight from the SELECT. If no body row matches, no row is
            ' inserted.
            sbSql += "SELECT "
            sbSql += " UH.KAISYA_CD, "
            sbSql += " UH.SEQSK_CD, "
            sbSql += " UH.TOKSK_CD, "
            ' The header closing date SIME_YMD is stored as the ledger's SEIQ_YMD.
            sbSql += " UH.SIME_YMD AS SEIQ_YMD, "
            sbSql += " UH.JIGYOU_CD, "
            ' DEN_BNR_CD is the first character of the body's DENKU_CD, so DENKU_CD '101' is
            ' stored with DEN_BNR_CD '1' and '991' with '9'; the Delete functions filter on these
            ' values.
            sbSql += " LEFT(UB.DENKU_CD, 1) AS DEN_BNR_CD, "
            sbSql += " UH.DATA_NO, "
            sbSql += " UB.DENKU_CD, "
            sbSql += " UB.KAZEI_CD, "
            sbSql += " UB.ZEIRIT, "
            ' Amounts are summed per group and then signed by URIK_FUGO. For example, two rows
            ' with DENKU_CD '101', the same KAZEI_CD and ZEIRIT, ZEIOFF 1000 and 500, and
            ' URIK_FUGO -1 give one row with ZEIOFF -1500.
            sbSql += " (SUM(UB.ZEIOFF) * DK.URIK_FUGO) AS ZEIOFF, "
            sbSql += " (SUM(UB.ZEI) * DK.URIK_FUGO) AS ZEI, "
            sbSql += " (SUM(UB.IKKATUZEI) * DK.URIK_FUGO) AS IKKATUZEI, "
            sbSql += " UH.KEIJO_FL, "
            ' TRK_YMD and MNT_YMD both take PI_MntYmd; INPMAN comes from gstrInpMan, quoted the
            ' same way.
            sbSql += " '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, "
            sbSql += " '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, "
            sbSql += " '" & Replace(gstrInpMan, "'", "''") & "' AS INPMAN "
            sbSql += "FROM "
            sbSql += " D11_URI_HD AS UH "
            sbSql += " INNER JOIN D12_URI_BD AS UB ON "
            sbSql += "  (UH.KAISYA_CD = UB.KAISYA_CD AND "
            sbSql += "   UH.DATA_NO = UB.DATA_NO) "
            sbSql += " INNER JOIN C06_DENKU AS DK ON "
            sbSql += "  (UB.KAISYA_CD = DK.KAISYA_CD AND "
            sbSql += "   UB.DENKU_CD = DK.DENKU_CD) "
            sbSql += "WHERE "
            ' Codes whose URIK_FUGO is 0 are excluded, so they never produce a row here.
            sbSql += " DK.URIK_FUGO <> 0 AND "
            sbSql += " UH.DATA_NO = " & PI_DataNo & " AND "
            sbSql += " UH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "
            ' Yields one row per DENKU_CD, KAZEI_CD and ZEIRIT. URIK_FUGO is grouped so it can
            ' multiply the SUMs, and the header columns are constant within a single DATA_NO.
            sbSql += "GROUP BY "
            sbSql += " UH.KAISYA_CD, "
            sbSql += " UH.SEQSK_CD, "
            sbSql += " UH.TOKSK_CD, "
            sbSql += " UH.SIME_YMD, "
            sbSql += " UH.JIGYOU_CD, "
            sbSql += " UH.DATA_NO, "
            sbSql += " UB.DENKU_CD, "
            sbSql += " UB.KAZEI_CD, "
            sbSql += " UB.ZEIRIT, "
            sbSql += " DK.URIK_FUGO, "
            sbSql += " UH.KEIJO_FL "

            Ret = m_Com01.RunSql(sbSql, 0)
            Select Case (Ret)
                Case Com01Def.Com01Err.NoErr
                    iRtn = 0
                ' The duplicate-key message is set when the target already holds a row with the
                ' same primary key as an inserted row.
                Case Com01Def.Com01Err.PrKeyErr
                    '主キー重複
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg += vbCrLf & "(得意先請求累計　売上データNo[" & PI_DataNo & "])"
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg += vbCrLf & "(得意先請求累計　売上データNo[" & PI_DataNo & "])"
                Case Else
                    PO_ErrMsg = "得意先請求累計の追加に失敗しました。"
                    PO_ErrMsg += vbCrLf & "(得意先請求累計　売上データNo[" & PI_DataNo & "])"
                    Exit Try
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            'メソッド名を取得する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name

        End Try

        Return iRtn
    End Function
    '------------------------------------------------------------------
    '機能：得意先請求累計の削除
    '（条件：「一括税計上」の場合は値引行と一括税行、通常時は値引行のみ）
    '
    '引数：PI_KaisyaCd  =会社コード
    '　　：PI_DataNo  =売上データＮｏ
    '　　：PI_IsIkkatuZei  =True(一括税計上時)、False(一括税計上時以外)
    '　　：PO_ErrMsg  =失敗時のメッセージ
    '
    '戻値：０=正常、１以外=失敗
    '------------------------------------------------------------------
    Private Function Delete_R12_SEIQ(PI_KaisyaCd As String, PI_DataNo As Integer _
                             , PI_IsIkkatuZei As Boolean _
                             , ByRef PO_ErrMsg As String) As Integer

        ' Same filter and return convention as Delete_R11_URINYUKN, applied to R12_SEIQ.
        Dim iRtn As Integer = -255
        Dim Ret As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            Dim sbSql As String = ""
            sbSql += "DELETE FROM R12_SEIQ "
            sbSql += "WHERE "
            sbSql += " DATA_NO = " & PI_DataNo & " AND "

            ' Either '9'/'991' rows alone, or rows with DEN_BNR_CD '5' or DENKU_CD 961, 971 or
            ' 981, for this DATA_NO.
            If (PI_IsIkkatuZei) Then
                '一括税計上の場合
                sbSql += " DEN_BNR_CD = '9' AND "
                sbSql += " DENKU_CD = '991' AND "
            Else
                '一括税計上ではない場合
                sbSql += " ((DEN_BNR_CD = '5') OR "
                sbSql += "  (DENKU_CD IN ('961', '971', '981'))) AND "
            End If
            sbSql += " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            Ret = m_Com01.RunSql(sbSql, 0)
            Select Case (Ret)
                Case Com01Def.Com01Err.NoErr
                    iRtn = 0
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg += vbCrLf & "(得意先請求累計　売上データNo[" & PI_DataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "得意先請求累計の更新に失敗しました。"
                    PO_ErrMsg += vbCrLf & "(得意先請求累計　売上データNo[" & PI_DataNo & "])"
                    Exit Try
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            'メソッド名を取得する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name

        End Try

        Return iRtn
    End Function

    '------------------------------------------------------------------
    '機能：得意先売上入金前受累計の追加
    '
    '引数：PI_KaisyaCd  =会社コード
    '　　：PI_DataNo  =売上データＮｏ
    '　　：PI_MntYmd  =更新年月日
    '　　：PO_ErrMsg  =失敗時のメッセージ
    '
    '戻値：０=正常、１以外=失敗
    '------------------------------------------------------------------
    Private Function Insert_R14_URINYUKNMAE(PI_KaisyaCd As String, PI_DataNo As Integer _
                , PI_MntYmd As String _
                , ByRef PO_ErrMsg As String) As Integer

        ' Same INSERT ... SELECT pattern as Insert_R12_SEIQ, but signed by MUKE_FUGO and carrying
        ' the header's settlement, monthly closing and slip dates.
        Dim iRtn As Integer = -255
        Dim Ret As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            Dim sbSql As String = ""
            sbSql += "INSERT INTO R14_URINYUKNMAE ("
            sbSql += " KAISYA_CD, "
            sbSql += " SEQSK_CD, "
            sbSql += " TOKSK_CD, "
            sbSql += " SETL_YMD, "
            sbSql += " MON_SIMYMD, "
            sbSql += " DEN_YMD, "
            sbSql += " JIGYOU_CD, "
            sbSql += " DEN_BNR_CD, "
            sbSql += " DATA_NO, "
            sbSql += " DENKU_CD, "
            sbSql += " KAZEI_CD, "
            sbSql += " ZEIRIT, "
            sbSql += " ZEIOFF, "
            sbSql += " ZEI, "
            sbSql += " IKKATUZEI, "
            sbSql += " KEIJO_FL, "
            sbSql += " TRK_YMD, "
            sbSql += " MNT_YMD, "
            sbSql += " INPMAN "
            sbSql += ") "
            sbSql += "SELECT "
            sbSql += " UH.KAISYA_CD, "
            sbSql += " UH.SEQSK_CD, "
            sbSql += " UH.TOKSK_CD, "
            ' SETL_YMD, MON_SIMYMD and DEN_YMD are copied from the header and listed in GROUP BY,
            ' so each stays the header's value.
            sbSql += " UH.SETL_YMD, "
            sbSql += " UH.MON_SIMYMD, "
            sbSql += " UH.DEN_YMD, "
            sbSql += " UH.JIGYOU_CD, "
            sbSql += " LEFT(UB.DENKU_CD, 1) AS DEN_BNR_CD, "
            sbSql += " UH.DATA_NO, "
            sbSql += " UB.DENKU_CD, "
            sbSql += " UB.KAZEI_CD, "
            sbSql += " UB.ZEIRIT, "
            ' Each sum is multiplied by MUKE_FUGO. With MUKE_FUGO 1 the summed body ZEIOFF 1500 is
            ' stored as 1500; with -1 it is stored as -1500.
            sbSql += " (SUM(UB.ZEIOFF) * DK.MUKE_FUGO) AS ZEIOFF, "
            sbSql += " (SUM(UB.ZEI) * DK.MUKE_FUGO) AS ZEI, "
            sbSql += " (SUM(UB.IKKATUZEI) * DK.MUKE_FUGO) AS IKKATUZEI, "
            sbSql += " UH.KEIJO_FL, "
            sbSql += " '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, "
            sbSql += " '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, "
            sbSql += " '" & Replace(gstrInpMan, "'", "''") & "' AS INPMAN "
            sbSql += "FROM "
            sbSql += " D11_URI_HD AS UH "
            sbSql += " INNER JOIN D12_URI_BD AS UB ON "
            sbSql += "  (UH.KAISYA_CD = UB.KAISYA_CD AND "
            sbSql += "   UH.DATA_NO = UB.DATA_NO) "
            sbSql += " INNER JOIN C06_DENKU AS DK ON "
            sbSql += "  (UB.KAISYA_CD = DK.KAISYA_CD AND "
            sbSql += "   UB.DENKU_CD = DK.DENKU_CD) "
            sbSql += "WHERE "
            ' Codes with MUKE_FUGO 0 are left out of this ledger.
            sbSql += " DK.MUKE_FUGO <> 0 AND "
            sbSql += " UH.DATA_NO = " & PI_DataNo & " AND "
            sbSql += " UH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "
            sbSql += "GROUP BY "
            sbSql += " UH.KAISYA_CD, "
            sbSql += " UH.SEQSK_CD, "
            sbSql += " UH.TOKSK_CD, "
            sbSql += " UH.SETL_YMD, "
            sbSql += " UH.MON_SIMYMD, "
            sbSql += " UH.DEN_YMD, "
            sbSql += " UH.JIGYOU_CD, "
            sbSql += " UH.DATA_NO, "
            sbSql += " UB.DENKU_CD, "
            sbSql += " UB.KAZEI_CD, "
            sbSql += " UB.ZEIRIT, "
            sbSql += " DK.MUKE_FUGO, "
            sbSql += " UH.KEIJO_FL "

            Ret = m_Com01.RunSql(sbSql, 0)
            Select Case (Ret)
                Case Com01Def.Com01Err.NoErr
                    iRtn = 0
                Case Com01Def.Com01Err.PrKeyErr
                    '主キー重複
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg += vbCrLf & "(得意先売上入金前受累計　売上データNo[" & PI_DataNo & "])"
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg += vbCrLf & "(得意先売上入金前受累計　売上データNo[" & PI_DataNo & "])"
                Case Else
                    PO_ErrMsg = "得意先売上入金前受累計の追加に失敗しました。"
                    PO_ErrMsg += vbCrLf & "(得意先売上入金前受累計　売上データNo[" & PI_DataNo & "])"
                    Exit Try
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            'メソッド名を取得する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name

        End Try

        Return iRtn
    End Function

    '------------------------------------------------------------------
    '機能：得意先売上入金前受累計の削除
    '（条件：「一括税計上」の場合は値引行と一括税行、通常時は値引行のみ）
    '
    '引数：PI_KaisyaCd  =会社コード
    '　　：PI_DataNo  =売上データＮｏ
    '　　：PI_IsIkkatuZei  =True(一括税計上時)、False(一括税計上時以外)
    '　　：PO_ErrMsg  =失敗時のメッセージ
    '
    '戻値：０=正常、１以外=失敗
    '------------------------------------------------------------------
    Private Function Delete_R14_URINYUKNMAE(PI_KaisyaCd As String, PI_DataNo As Integer _
                                 , PI_IsIkkatuZei As Boolean _
                                 , ByRef PO_ErrMsg As String) As Integer

        Dim iRtn As Integer = -255
        Dim Ret As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            Dim sbSql As String = ""
            sbSql += "DELETE FROM R14_URINYUKNMAE "
            sbSql += "WHERE "
            sbSql += " DATA_NO = " & PI_DataNo & " AND "

            If (PI_IsIkkatuZei) Then
                '一括税計上の場合
                sbSql += " DEN_BNR_CD = '9' AND "
                ' This table's branch matches DENKU_CD '992', whereas the R11 and R12 deletes
                ' match '991'.
                sbSql += " DENKU_CD = '992' AND "
            Else
                '一括税計上ではない場合
                sbSql += " ((DEN_BNR_CD = '5') OR "
                sbSql += "  (DENKU_CD IN ('961', '971', '981'))) AND "
            End If
            sbSql += " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            Ret = m_Com01.RunSql(sbSql, 0)
            Select Case (Ret)
                Case Com01Def.Com01Err.NoErr
                    iRtn = 0
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg += vbCrLf & "(得意先売上入金前受累計　売上データNo[" & PI_DataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "得意先売上入金前受累計の更新に失敗しました。"
                    PO_ErrMsg += vbCrLf & "(得意先売上入金前受累計　売上データNo[" & PI_DataNo & "])"
                    Exit Try
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            'メソッド名を取得する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name

        End Try

        Return iRtn
    End Function
    '------------------------------------------------------------------
    '機能：倉庫商品累計の追加
    '
    '引数：PI_KaisyaCd     =会社コード
    '　　：PI_DataNo       =売上データＮｏ
    '　　：PI_TanCd        =担当者コード
    '　　：PI_Zeioff       =売上データ．税抜金額
    '　　：PI_MntYmd       =更新年月日
    '　　：PI_HdStruct     =売上データ（ヘッダー）情報
    '　　：PO_ErrMsg       =失敗時のメッセージ
    '
    '戻値：０=正常、１以外=失敗
    '------------------------------------------------------------------
    Private Function Insert_R31_SOUKO_HIN(PI_KaisyaCd As String, PI_DataNo As Integer _
                                          , PI_TanCd As String, ByRef PI_Zeioff As Decimal _
                                          , PI_MntYmd As String _
                                          , PI_HdStruct As gtypUriHd _
                                          , ByRef PO_ErrMsg As String) As Integer

        ' Same return convention as the other Insert functions; also -255 when the staff master
        ' read fails.
        Dim iRtn As Integer = -255
        Dim Ret As Com01Def.Com01Err
        ' Both values are filled by Read_M29_TANTO and used only in the quantity condition below.
        Dim TantoGenkaCalc As Integer = 0
        Dim TantoJutyu As Decimal = 0

        Dim sbSql As New StringBuilder

        Try
            '●担当者マスタ参照
            If Read_M29_TANTO(PI_TanCd, TantoGenkaCalc, TantoJutyu, PO_ErrMsg) < 0 Then Exit Try

            ' The message is cleared only after the master read succeeds, so text that read left
            ' behind does not survive into a successful return.
            PO_ErrMsg = ""

            ' Resets the builder before the statement is assembled.
            sbSql.Length = 0
            sbSql.AppendLine("INSERT INTO R31_SOUKO_HIN (")
            sbSql.AppendLine(" KAISYA_CD, ")
            sbSql.AppendLine(" SOUKO_CD, ")
            sbSql.AppendLine(" HIN_CD, ")
            sbSql.AppendLine(" DEN_YMD, ")
            sbSql.AppendLine(" INOUT_YMD, ")
            sbSql.AppendLine(" DEN_BNR_CD, ")
            sbSql.AppendLine(" DATA_NO, ")
            sbSql.AppendLine(" DENKU_CD, ")
            sbSql.AppendLine(" SUR, ")
            sbSql.AppendLine(" JUR, ")
            sbSql.AppendLine(" ZEIOFF, ")
            sbSql.AppendLine(" TRK_YMD, ")
            sbSql.AppendLine(" MNT_YMD, ")
            sbSql.AppendLine(" INPMAN ")
            sbSql.AppendLine(") ")
            sbSql.AppendLine("SELECT ")
            sbSql.AppendLine(" D11.KAISYA_CD, ")
            sbSql.AppendLine(" D12.SOUKO_CD, ")
            sbSql.AppendLine(" D12.HIN_CD, ")
            sbSql.AppendLine(" D11.DEN_YMD, ")
            ' INOUT_YMD is HAIT_YMD when it is not blank after RTRIM, else DEN_YMD; a header with
            ' HAIT_YMD of only spaces therefore uses DEN_YMD.
            sbSql.AppendLine(" (CASE RTRIM(D11.HAIT_YMD) ")
            sbSql.AppendLine("   WHEN '' THEN D11.DEN_YMD ")
            sbSql.AppendLine("   ELSE D11.HAIT_YMD ")
            sbSql.AppendLine("  END) AS INOUT_YMD, ")
            sbSql.AppendLine(" LEFT(D12.DENKU_CD, 1) AS DEN_BNR_CD, ")
            sbSql.AppendLine(" D11.DATA_NO, ")
            sbSql.AppendLine(" D12.DENKU_CD, ")

            ' And binds tighter than OrElse, so this reads: the URI_APPROVAL_DENPYO setting is
            ' SiyoOn, or (TantoGenkaCalc = 1 and PI_Zeioff <= TantoJutyu), or the header is
            ' EndApprove. When none of them holds, SUR and JUR are written as 0.
            If ((gunyURI_APPROVAL_DENPYO = FKDef.genmSiyoKbn.SiyoOn) _
                OrElse (TantoGenkaCalc = 1) And (PI_Zeioff <= TantoJutyu) _
                OrElse (PI_HdStruct.APPROVAL_FL = FKDef.genmApprovalFl.EndApprove)) Then
                '■納品数を対象にする場合
                If (PI_HdStruct.APPROVAL_FL = FKDef.genmApprovalFl.GeraApprove) Then
                    '■仮承認の場合
                    sbSql.AppendLine(" (0) AS SUR, ")
                    sbSql.AppendLine(" (0) AS JUR, ")
                Else
                    ' Quantities are summed per group and multiplied by both sign factors. For
                    ' example, SUR 5 and 3 in one group with SUR_FUGO -1 and ZAIK_FUGO 1 give SUR
                    ' -8.
                    sbSql.AppendLine(" (SUM(D12.SUR) * C06.SUR_FUGO * C06.ZAIK_FUGO) AS SUR, ")
                    '予約納品数は使用しない
                    sbSql.AppendLine(" (SUM(D12.JUR) * C06.SUR_FUGO * C06.ZAIK_FUGO) AS JUR, ")
                End If
            Else
                '■受注数を対象にする場合
                sbSql.AppendLine(" (0) AS SUR, ")
                sbSql.AppendLine(" (0) AS JUR, ")
            End If

            ' ZEIOFF is built from RECALC_GENKA of the derived body set, not from the stored body
            ' amount, and is signed by the same two factors as the quantities.
            sbSql.AppendLine(" (CASE D11.TAX_PROC_FL ")
            ' When TAX_PROC_FL is 2, each row's recalculated cost is divided by (1 + ZEIRIT / 100)
            ' before summing, so rows with different tax rates can share one group.
            sbSql.AppendLine("   WHEN 2 THEN (SUM(D12.RECALC_GENKA / (1 + (D12.ZEIRIT / 100))) * C06.SUR_FUGO * C06.ZAIK_FUGO) ")
            sbSql.AppendLine("   ELSE (SUM(D12.RECALC_GENKA) * C06.SUR_FUGO * C06.ZAIK_FUGO) ")
            sbSql.AppendLine("  END) AS ZEIOFF, ")
            sbSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            sbSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            sbSql.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "' AS INPMAN ")
            sbSql.AppendLine("FROM ")
            sbSql.AppendLine(" D11_URI_HD AS D11 ")



            '******************************************************************
            '  売上ボディを得意先担当者マスタの条件で再計算
            '******************************************************************
            sbSql.AppendLine(" INNER JOIN ( ")
            sbSql.AppendLine("")

            '----------------------------------------------
            '  売上ボディを追加データで再計算-Start
            '----------------------------------------------
            sbSql.AppendLine("/* ↓ 端数処理前の原価を再計算した売上ボディの結果セット ↓ */ ")
            '----------↑省略不可-------------------------

            sbSql.AppendLine("SELECT")
            ' The derived table passes the body's keys, quantities and rate through unchanged and
            ' adds the one computed column, RECALC_GENKA.
            sbSql.AppendLine(" D12.KAISYA_CD, D12.DATA_NO, D12.SOUKO_CD, D12.HIN_CD, D12.DENKU_CD, ")
            sbSql.AppendLine(" D12.SUR, D12.JUR, D12.ZEIRIT, ")
            '売上金額
            sbSql.AppendLine(" (CASE ")
            ' RECALC_GENKA is SUR * GENTANKA when both are non-zero, otherwise the stored GENKA.
            ' For example, SUR 3 and GENTANKA 200 give 600; SUR 0 keeps GENKA as it is.
            sbSql.AppendLine("   WHEN ((D12.SUR = 0) OR (D12.GENTANKA = 0)) THEN D12.GENKA ")
            sbSql.AppendLine("   ELSE (D12.SUR * D12.GENTANKA) ")
            sbSql.AppendLine("  END) AS RECALC_GENKA ")
            sbSql.AppendLine("FROM ")
            sbSql.AppendLine(" D12_URI_BD AS D12 ")
            sbSql.AppendLine("WHERE ")
            ' The derived table is restricted to this DATA_NO and company up front, so only this
            ' document's body rows are recalculated.
            sbSql.AppendLine(" D12.DATA_NO = " & PI_DataNo & " AND ")
            sbSql.AppendLine(" D12.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            '----------------------------------------------
            '  売上ボディを追加データで再計算-End
            '----------------------------------------------
            sbSql.AppendLine("/* ↑ 端数処理前の原価を再計算した売上ボディの結果セット ↑ */ ")
            '----------↑省略不可-------------------------
            sbSql.AppendLine("")
            ' The derived table reuses the alias D12, so every later D12 reference, including the
            ' joins, filters and grouping, reads the recalculated rows.
            sbSql.AppendLine(" ) AS D12 ON ")
            sbSql.AppendLine("  (D11.KAISYA_CD = D12.KAISYA_CD AND ")
            sbSql.AppendLine("   D11.DATA_NO = D12.DATA_NO) ")

            '******************************************************************
            '  売上ボディを得意先担当者マスタの条件で再計算
            '******************************************************************


            sbSql.AppendLine(" INNER JOIN C06_DENKU AS C06 ON ")
            sbSql.AppendLine("  (D12.KAISYA_CD = C06.KAISYA_CD AND ")
            sbSql.AppendLine("   D12.DENKU_CD = C06.DENKU_CD) ")
            sbSql.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
            sbSql.AppendLine("  (D12.KAISYA_CD = M52.KAISYA_CD AND ")
            sbSql.AppendLine("   D12.HIN_CD = M52.HIN_CD) ")
            sbSql.AppendLine("WHERE ")
            sbSql.AppendLine(" D11.DATA_NO = " & PI_DataNo & " AND ")
            ' Body rows with a blank warehouse or item code, a zero SUR_FUGO or ZAIK_FUGO, or an
            ' item whose ZAIKO_YOUHI is not the Does value are excluded from the warehouse-item
            ' ledger.
            sbSql.AppendLine(" RTRIM(D12.SOUKO_CD) <> '' AND ")
            sbSql.AppendLine(" RTRIM(D12.HIN_CD) <> '' AND ")
            sbSql.AppendLine(" C06.SUR_FUGO <> 0 AND ")
            sbSql.AppendLine(" C06.ZAIK_FUGO <> 0 AND ")
            ' The enum value is concatenated into the SQL as its numeric value.
            sbSql.AppendLine(" M52.ZAIKO_YOUHI = " & genmZaikoYouhi.Does & " AND ")
            sbSql.AppendLine(" D11.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            ' One row per warehouse, item and DENKU_CD. HAIT_YMD and TAX_PROC_FL are grouped
            ' because the CASE expressions use them outside an aggregate; ZEIRIT appears only
            ' inside SUM and needs no grouping.
            sbSql.AppendLine("GROUP BY ")
            sbSql.AppendLine(" D11.KAISYA_CD, ")
            sbSql.AppendLine(" D12.SOUKO_CD, ")
            sbSql.AppendLine(" D12.HIN_CD, ")
            sbSql.AppendLine(" D11.DEN_YMD, ")
            sbSql.AppendLine(" D11.HAIT_YMD, ")
            sbSql.AppendLine(" D11.DATA_NO, ")
            sbSql.AppendLine(" D12.DENKU_CD, ")
            sbSql.AppendLine(" D11.TAX_PROC_FL, ")
            sbSql.AppendLine(" C06.SUR_FUGO, C06.ZAIK_FUGO ")

            Ret = m_Com01.RunSql(sbSql.ToString, 0)
            Select Case (Ret)
                Case Com01Def.Com01Err.NoErr
                    iRtn = 0
                Case Com01Def.Com01Err.PrKeyErr
                    '主キー重複
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg += vbCrLf & "(倉庫商品累計　売上データNo[" & PI_DataNo & "])"
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg += vbCrLf & "(倉庫商品累計　売上データNo[" & PI_DataNo & "])"
                Case Else
                    PO_ErrMsg = "倉庫商品累計の追加に失敗しました。"
                    PO_ErrMsg += vbCrLf & "(倉庫商品累計　売上データNo[" & PI_DataNo & "])"
                    Exit Try
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            'メソッド名を取得する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name

        End Try

        Return iRtn
    End Function

    ''' <summary>
    ''' Removes the R31_SOUKO_HIN rows for one sales data number, limited to DEN_BNR_CD '5'. Returns
    ''' 0 on NoErr and -255 with a message otherwise.
    ''' </summary>
    Private Function Delete_R31_SOUKO_HIN(PI_KaisyaCd As String, PI_DataNo As Integer _
                                        , ByRef PO_ErrMsg As String) As Integer

        Dim iRtn As Integer = -255
        Dim Ret As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            Dim sbSql As String = ""
            sbSql += "DELETE FROM R31_SOUKO_HIN "
            sbSql += "WHERE "
            ' Unlike the other Delete functions, this one has no tax-mode branch; rows with any
            ' other DEN_BNR_CD for this DATA_NO are kept.
            sbSql += " DEN_BNR_CD = '5' AND "
            sbSql += " DATA_NO = " & PI_DataNo & " AND "
            sbSql += " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            Ret = m_Com01.RunSql(sbSql, 0)
            Select Case (Ret)
                Case Com01Def.Com01Err.NoErr
                    iRtn = 0
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg += vbCrLf & "(倉庫商品累計　売上データNo[" & PI_DataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "倉庫商品累計の更新に失敗しました。"
                    PO_ErrMsg += vbCrLf & "(倉庫商品累計　売上データNo[" & PI_DataNo & "])"
                    Exit Try
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            'メソッド名を取得する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name

        End Try

        ' -255 here means either the lock or the general-failure message, or the exception text,
        ' is in PO_ErrMsg.
        Return iRtn

    End Function
#End Region

End Class
