' Helpers that write data for the surrounding class: they insert and delete rows in the collection
' schedule table R13_KAISYU_YOTEI, set a flag on the customer master M32_TOKSK, look up and insert
' warehouse stock rows in M53_SOUKO_HIN, and insert a shipment inspection header into DM11_SYU_HD.
' Each method builds its SQL text by concatenation: text values pass through Com06_ForSql and are
' wrapped in single quotes, and numbers are appended bare. Most statements run through
' m_Com01.RunSql; the lookup uses gcnnMain.ExecuteAdapter instead. The methods share one result
' convention: the return code starts at -255 and becomes 0 only after a Success status, and every
' other outcome fills PO_ErrMsg. Besides their arguments, they read the shared gstrInpMan and
' gstrKaiCd.
Option Explicit On

Imports FK_Common.Com01Def

Partial Public Class CLS_D11_Uri

#Region "回収予定データ"

    '------------------------------------------------------------------------------------
    '　処理概要：回収予定データ(R13_KAISYU_YOTEI)へINSERTを行う
    '------------------------------------------------------------------------------------
    '【引数】
    '　　PI_Struct  　：データレコード
    '　　PI_MntYmd    ：登録日
    '　　PO_ErrMsg　 ：エラーメッセージ
    '【戻り値】
    ' 　　0　：正常
    ' 　　0以外　：エラー
    '------------------------------------------------------------------------------------
    Private Function Insert_R13_KAISYU_YOTEI(ByRef PI_Struct As typKaisyuYotei, _
                                            ByVal PI_MntYmd As String, _
                                            ByRef PO_ErrMsg As String) As Integer
        ' RtnCode becomes 0 only at the very end of the Try block. Every Exit Try and every caught
        ' exception therefore leaves the caller with -255 and a filled PO_ErrMsg, so callers only
        ' need to test for non-zero.
        Dim RtnCode As Integer = -255
        Try
            ' The message is cleared first, so a caller that reuses one variable across several
            ' calls never sees text left over from an earlier failure.
            PO_ErrMsg = ""

            Dim rtn As Com01Def.Com01Err
            Dim strSQL As String
            strSQL = ""
            ' The column list and the VALUES list must stay in the same order, one for one. Adding
            ' a column means adding its value at the matching position, or values shift into the
            ' wrong columns.
            strSQL = strSQL & "INSERT INTO R13_KAISYU_YOTEI ("
            strSQL = strSQL & " KAISYA_CD, "
            strSQL = strSQL & " SEQSK_CD, "
            strSQL = strSQL & " DATA_NO, "
            strSQL = strSQL & " SIME_YMD, "
            strSQL = strSQL & " KAISYU_YMD, "
            strSQL = strSQL & " KAISYU_SYU_FL, "
            strSQL = strSQL & " KAISYU_KIN, "
            strSQL = strSQL & " SEIQ_ZAN, "
            strSQL = strSQL & " TRK_YMD, "
            strSQL = strSQL & " MNT_YMD, "
            strSQL = strSQL & " INPMAN "
            strSQL = strSQL & ") VALUES ("
            ' Text fields go through Com06_ForSql and are then enclosed in single quotes. The
            ' numeric fields DATA_NO, KAISYU_SYU_FL, KAISYU_KIN and SEIQ_ZAN are appended without
            ' quotes, using VB's default conversion of the number to text.
            strSQL = strSQL & " '" & Com06_ForSql(PI_Struct.KAISYA_CD, False) & "', "
            strSQL = strSQL & " '" & Com06_ForSql(PI_Struct.SEQSK_CD, False) & "', "
            strSQL = strSQL & " " & PI_Struct.DATA_NO & ", "
            ' SIME_YMD is stored exactly as held in PI_Struct. The delete methods below compare
            ' against a Com06_DDto99 form of their date arguments, so rows match those deletes
            ' only when both forms agree.
            strSQL = strSQL & " '" & Com06_ForSql(PI_Struct.SIME_YMD, False) & "', "
            strSQL = strSQL & " '" & Com06_ForSql(PI_Struct.KAISYU_YMD, False) & "', "
            strSQL = strSQL & " " & PI_Struct.KAISYU_SYU_FL & ", "
            strSQL = strSQL & " " & PI_Struct.KAISYU_KIN & ", "
            strSQL = strSQL & " " & PI_Struct.SEIQ_ZAN & ", "
            ' The same PI_MntYmd fills both TRK_YMD and MNT_YMD, so a newly inserted schedule row
            ' carries identical registration and maintenance dates.
            strSQL = strSQL & " '" & Com06_ForSql(PI_MntYmd, False) & "', "
            strSQL = strSQL & " '" & Com06_ForSql(PI_MntYmd, False) & "', "
            ' The input person comes from the shared gstrInpMan, not from PI_Struct, so it must
            ' already be set when this runs.
            strSQL = strSQL & " '" & Com06_ForSql(gstrInpMan, False) & "' "
            strSQL = strSQL & ")"

            Dim intCnt As Integer = 0
            ' The affected-row count that RunSql writes into intCnt is not examined afterwards.
            ' Only the returned status decides success or failure.
            rtn = m_Com01.RunSql(strSQL, intCnt)
            Select Case rtn
                ' A key clash gets its own message listing SEQSK_CD, DATA_NO, SIME_YMD and
                ' KAISYU_YMD, so the user can see which schedule row was already present.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf _
                    & "(回収予定データ　請求先コード[" & PI_Struct.SEQSK_CD & "]　売上データNo[" & PI_Struct.DATA_NO & "]　請求締日[" & PI_Struct.SIME_YMD & "]　回収予定日[" & PI_Struct.KAISYU_YMD & "])"
                    ' Exit Try jumps past RtnCode = 0, which is how each failure branch reports
                    ' its error.
                    Exit Try

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf _
                    & "(回収予定データ　請求先コード[" & PI_Struct.SEQSK_CD & "]　売上データNo[" & PI_Struct.DATA_NO & "]　請求締日[" & PI_Struct.SIME_YMD & "]　回収予定日[" & PI_Struct.KAISYU_YMD & "])"
                    Exit Try

                Case Com01Def.Com01Err.Success
                    '正常

                Case Else
                    ' Any status other than PrKeyErr, LockErr or Success falls here and gets a
                    ' generic failure message with the same key values.
                    PO_ErrMsg = "回収予定データの追加に失敗しました。" & vbCrLf _
                    & "(回収予定データ　請求先コード[" & PI_Struct.SEQSK_CD & "]　売上データNo[" & PI_Struct.DATA_NO & "]　請求締日[" & PI_Struct.SIME_YMD & "]　回収予定日[" & PI_Struct.KAISYU_YMD & "])"
                    Exit Try
            End Select

            RtnCode = 0

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method itself. The resulting message is
            ' the exception text followed by this class's type name and this method's name.
            Dim objStackTrace As New System.Diagnostics.StackTrace()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & objStackTrace.GetFrame(0).GetMethod.Name

        End Try
        Return RtnCode

    End Function
    '------------------------------------------------------------------------------------
    '　処理概要：回収予定データ(R13_KAISYU_YOTEI)を削除する
    '------------------------------------------------------------------------------------
    '【引数】
    '　　PI_KaisyaCd  ：会社コード
    '　　PI_SeqskCd　 ：請求先コード
    '　　PI_SimeYmd  　：請求締年月日
    '　　PO_ErrMsg    ：エラーメッセージ
    '【戻り値】
    ' 　　0　：正常
    ' 　　0以外　：エラー
    '------------------------------------------------------------------------------------
    Public Function Delete_R13_KAISYU_YOTEI(ByVal PI_KaisyaCd As String, _
                                            ByVal PI_SeqskCd As String, _
                                            ByVal PI_SimeYmd As String, _
                                            ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            Dim rtn As Com01Def.Com01Err
            Dim strSQL As String
            strSQL = ""
            ' This deletes every schedule row for one billing customer and one close date within
            ' the given company. There is no DATA_NO condition, so all sales data numbers under
            ' that close are removed together.
            strSQL = strSQL & "DELETE FROM R13_KAISYU_YOTEI "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " SEQSK_CD = '" & Com06_ForSql(PI_SeqskCd, False) & "' AND "
            ' The close date is converted by Com06_DDto99 before the comparison. Only rows whose
            ' stored SIME_YMD text equals that converted value are removed.
            strSQL = strSQL & " SIME_YMD = '" & Com06_ForSql(Com06_DDto99(PI_SimeYmd), False) & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & Com06_ForSql(PI_KaisyaCd, False) & "' "

            Dim intCnt As Integer = 0
            ' Zero matching rows and many matching rows are treated alike, because only the status
            ' is inspected and intCnt is ignored.
            rtn = m_Com01.RunSql(strSQL, intCnt)
            Select Case rtn
                ' This Select has no PrKeyErr branch, so any status other than LockErr or Success,
                ' including PrKeyErr, falls into Case Else.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf _
                    & "(回収予定データ　請求先コード[" & PI_SeqskCd & "]　請求締日[" & PI_SimeYmd & "])"
                    Exit Try

                Case Com01Def.Com01Err.Success
                    '正常

                Case Else
                    PO_ErrMsg = "回収予定データの更新に失敗しました。" & vbCrLf _
                    & "(回収予定データ　請求先コード[" & PI_SeqskCd & "]　請求締日[" & PI_SimeYmd & "])"
                    Exit Try
            End Select

            RtnCode = 0

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & objStackTrace.GetFrame(0).GetMethod.Name

        End Try
        Return RtnCode

    End Function
    '------------------------------------------------------------------------------------
    '　処理概要：回収予定データ(R13_KAISYU_YOTEI)を削除する
    '------------------------------------------------------------------------------------
    '【引数】
    '　　PI_KaisyaCd  ：会社コード
    '　　PI_DataNo    ：データNo
    '　　PO_ErrMsg    ：エラーメッセージ
    '【戻り値】
    ' 　　0　：正常
    ' 　　0以外　：エラー
    '------------------------------------------------------------------------------------
    Public Function Delete_R13_KAISYU_YOTEI(ByVal PI_KaisyaCd As String, _
                                            ByVal PI_DataNo As Integer, _
                                            ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            Dim rtn As Com01Def.Com01Err
            Dim strSQL As String
            strSQL = ""
            ' This overload selects by sales data number instead. It removes that number's
            ' schedule rows for the company whatever their customer or close date.
            strSQL = strSQL & "DELETE FROM R13_KAISYU_YOTEI "
            strSQL = strSQL & "WHERE "
            ' PI_DataNo is an Integer and is appended without quotes, as a numeric literal.
            strSQL = strSQL & " DATA_NO = " & PI_DataNo & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & Com06_ForSql(PI_KaisyaCd, False) & "' "

            Dim intCnt As Integer = 0
            rtn = m_Com01.RunSql(strSQL, intCnt)
            Select Case rtn
                Case Com01Def.Com01Err.LockErr
                    ' Because this overload has no customer or close date, its messages can
                    ' identify the rows only by DATA_NO.
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf _
                    & "(回収予定データ　売上データNo[" & PI_DataNo & "])"
                    Exit Try

                Case Com01Def.Com01Err.Success
                    '正常

                Case Else
                    PO_ErrMsg = "回収予定データの更新に失敗しました。" & vbCrLf _
                    & "(回収予定データ　売上データNo[" & PI_DataNo & "])"
                    Exit Try
            End Select

            RtnCode = 0

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & objStackTrace.GetFrame(0).GetMethod.Name

        End Try
        Return RtnCode

    End Function
    '------------------------------------------------------------------------------------
    '　処理概要：回収予定データ(R13_KAISYU_YOTEI)を範囲指定して削除する
    '------------------------------------------------------------------------------------
    '【引数】
    '　　PI_KaisyaCd  　　：会社コード
    '　　PI_SeqskCd　　　：請求先コード
    '　　PI_SimeYmd  　　：請求締年月日
    '　　PI_PreSimeYmd   ：前回締年月日
    '　　PO_ErrMsg    　　：エラーメッセージ
    '【戻り値】
    ' 　　0　：正常
    ' 　　0以外　：エラー
    '------------------------------------------------------------------------------------
    Public Function Delete_R13_KAISYU_YOTEI_SIMEHANI(ByVal PI_KaisyaCd As String, _
                                                     ByVal PI_SeqskCd As String, _
                                                     ByVal PI_SimeYmd As String, _
                                                     ByVal PI_PreSimeYmd As String, _
                                                     ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            Dim rtn As Com01Def.Com01Err
            Dim strSQL As String
            strSQL = ""
            strSQL = strSQL & "DELETE FROM R13_KAISYU_YOTEI "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " SEQSK_CD = '" & Com06_ForSql(PI_SeqskCd, False) & "' AND "
            ' This removes the rows whose close date lies after the previous close and up to the
            ' current one. With previous close P and current close C, a row at P is kept, rows
            ' between P and C are removed, and a row at C is removed. If P is not below C, no row
            ' passes both tests and nothing is deleted. Both bounds go through Com06_DDto99 and
            ' are compared as quoted text, so the ordering holds only when stored and passed
            ' values share one fixed-width digit format.
            strSQL = strSQL & " SIME_YMD > '" & Com06_ForSql(Com06_DDto99(PI_PreSimeYmd), False) & "' AND "
            strSQL = strSQL & " SIME_YMD <= '" & Com06_ForSql(Com06_DDto99(PI_SimeYmd), False) & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & Com06_ForSql(PI_KaisyaCd, False) & "' "

            Dim intCnt As Integer = 0
            rtn = m_Com01.RunSql(strSQL, intCnt)
            Select Case rtn
                Case Com01Def.Com01Err.LockErr
                    ' The messages report only the current close PI_SimeYmd, not the previous
                    ' close that bounds the range.
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf _
                    & "(回収予定データ　請求先コード[" & PI_SeqskCd & "]　請求締日[" & PI_SimeYmd & "])"
                    Exit Try

                Case Com01Def.Com01Err.Success
                    '正常

                Case Else
                    PO_ErrMsg = "回収予定データの更新に失敗しました。" & vbCrLf _
                    & "(回収予定データ　請求先コード[" & PI_SeqskCd & "]　請求締日[" & PI_SimeYmd & "])"
                    Exit Try
            End Select

            RtnCode = 0

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & objStackTrace.GetFrame(0).GetMethod.Name

        End Try
        Return RtnCode

    End Function
#End Region

#Region "得意先マスタ（請求締後変更FL更新）"

    '------------------------------------------------------------------------------------
    '　処理概要：得意先マスタの請求締後変更FLを更新する（請求締年月日のみ）
    '------------------------------------------------------------------------------------
    '【引数】
    '　　PI_SeqskCd  　：請求先コード
    '　　PI_SimeYmd    ：請求締日
    '　　PO_ErrMsg　 ：エラーメッセージ
    '【戻り値】
    ' 　　0　：正常
    ' 　　0以外　：エラー
    '------------------------------------------------------------------------------------
    Public Function Update_M32_TOKSK_SimegoOnly(ByVal PI_SeqskCd As String, _
                                                ByVal PI_SimeYmd As String, _
                                                ByVal PI_MntYmd As String, _
                                                ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            Dim rtn As Com01Def.Com01Err
            Dim strSQL As String
            strSQL = ""
            ' This only ever sets SIME_GO_HENKO_FL to 1; nothing in this method clears it again.
            strSQL = strSQL & "UPDATE M32_TOKSK SET "
            strSQL = strSQL & " SIME_GO_HENKO_FL = 1 "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " SEQSK_CD = '" & Com06_ForSql(PI_SeqskCd, False) & "' AND "
            ' SEIQ_SIM_YMD is compared with PI_SimeYmd exactly as passed, without Com06_DDto99. A
            ' master row is flagged only when its stored close date equals that text. When no row
            ' matches, the result still depends only on the RunSql status.
            strSQL = strSQL & " SEIQ_SIM_YMD = '" & Com06_ForSql(PI_SimeYmd, False) & "' AND "
            ' The company code comes from the shared gstrKaiCd, not from a parameter. PI_MntYmd is
            ' not part of this statement, so no maintenance date is changed by it.
            strSQL = strSQL & " KAISYA_CD = '" & Com06_ForSql(gstrKaiCd, False) & "' "

            Dim intCnt As Integer = 0
            rtn = m_Com01.RunSql(strSQL, intCnt)
            Select Case rtn
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf _
                    & "(得意先マスタ　請求先コード[" & PI_SeqskCd & "])"
                    Exit Try

                Case Com01Def.Com01Err.Success
                    '正常

                Case Else
                    PO_ErrMsg = "得意先マスタの更新に失敗しました。" & vbCrLf _
                    & "(得意先マスタ　請求先コード[" & PI_SeqskCd & "])"
                    Exit Try
            End Select

            RtnCode = 0

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & objStackTrace.GetFrame(0).GetMethod.Name

        End Try
        Return RtnCode

    End Function

#End Region

#Region "倉庫別商品在庫マスタ"

    '------------------------------------------------------------------------------------
    '　処理概要：倉庫別商品在庫マスタを検索する
    '------------------------------------------------------------------------------------
    '【引数】
    '　　PI_KaisyaCd  ：会社コード
    '　　PI_SoukoCd  　：倉庫コード
    '　　PI_HinCd  　　：商品コード
    '　　PO_ErrMsg　　：エラーメッセージ
    '【戻り値】
    ' 　　0　：正常
    ' 　　0以外　：エラー
    '------------------------------------------------------------------------------------
    Private Function Seek_M53_SOUKO_HIN(ByVal PI_KaisyaCd As String, _
                                        ByVal PI_SoukoCd As String, _
                                        ByVal PI_HinCd As String, _
                                        ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 when the query succeeds and 15 when ExecuteAdapter reports Inv. Any other
        ' outcome keeps -255 with a message. The fetched rows are never read, so only the return
        ' code carries the result. The company is matched on PI_KaisyaCd.
        Dim RtnCode As Integer = -255

        Dim rc As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder()
        Dim ds As DataSet = Nothing
        Try
            PO_ErrMsg = ""

            'データの取得
            strSQL.Length = 0
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" M53.HIN_CD ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" M53_SOUKO_HIN AS M53 ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" M53.SOUKO_CD = '" & Com06_ForSql(PI_SoukoCd, False) & "' AND ")   'SOUKO_CD（前ゼロ必要）
            strSQL.AppendLine(" M53.HIN_CD = '" & Com06_ForSql(PI_HinCd, False) & "' AND ")       'HIN_CD
            strSQL.AppendLine(" M53.KAISYA_CD = '" & Com06_ForSql(PI_KaisyaCd, False) & "' ")       'KAISYA_CD

            ds = New DataSet
            ' This lookup goes through gcnnMain.ExecuteAdapter, not m_Com01.RunSql, so the
            ' statuses matched below are the ones ExecuteAdapter reports.
            rc = gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
            Select Case rc
                Case Com01Def.Com01Err.Success
                    RtnCode = 0

                Case Com01Def.Com01Err.Inv
                    RtnCode = 15

                Case Else
                    PO_ErrMsg = "倉庫別商品在庫マスタの読み込みに失敗しました。"
                    Exit Try
            End Select

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & objStackTrace.GetFrame(0).GetMethod.Name

        Finally
            ' Disposal runs in Finally, so the DataSet is released after success, failure or
            ' exception alike. The inner Try swallows any error from Dispose, so it cannot replace
            ' the return code or message already set.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

        Return RtnCode

    End Function

    '------------------------------------------------------------------------------------
    '　処理概要：倉庫別商品在庫マスタへInsertする
    '------------------------------------------------------------------------------------
    '【引数】
    '　　PI_KaisyaCd  ：会社コード
    '　　PI_SoukoCd  　：倉庫コード
    '　　PI_HinCd  　　：商品コード
    '　　PI_MntYmd  　：処理日付
    '　　PI_InpMan  　：入力担当者
    '　　PO_ErrMsg　　：エラーメッセージ
    '【戻り値】
    ' 　　0　：正常
    ' 　　0以外　：エラー
    '------------------------------------------------------------------------------------
    Private Function Insert_M53_SOUKO_HIN(ByVal PI_KaisyaCd As String, _
                                          ByVal PI_SoukoCd As String, _
                                          ByVal PI_HinCd As String, _
                                          ByVal PI_MntYmd As String, _
                                          ByVal PI_InpMan As String, _
                                          ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = -255

        Dim rc As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder()
        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            ' The new warehouse stock row gets only its key columns, the two dates and the input
            ' person from the arguments. Every other numeric column, including CNTER, starts at 0,
            ' and ST_KAZN_YMD and SYR_YMD start as empty text.
            strSQL.AppendLine("INSERT INTO M53_SOUKO_HIN ( ")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" SOUKO_CD, ")
            strSQL.AppendLine(" HIN_CD, ")
            strSQL.AppendLine(" SAITEI_ZAI, ")
            strSQL.AppendLine(" TEKISEI_ZAI, ")
            strSQL.AppendLine(" SAIDAI_ZAI, ")
            strSQL.AppendLine(" ST_KAZN_YMD, ")
            strSQL.AppendLine(" ST_KAZN_SUR, ")
            strSQL.AppendLine(" ST_KAZN_JUR, ")
            strSQL.AppendLine(" ST_KAZN_KIN_NUKI, ")
            strSQL.AppendLine(" SYR_YMD, ")
            strSQL.AppendLine(" SYR_SUR, ")
            strSQL.AppendLine(" SYR_JUR, ")
            strSQL.AppendLine(" SYR_KIN_NUKI, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine(") VALUES ( ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_KaisyaCd, False) & "', ")   'KAISYA_CD
            strSQL.AppendLine(" '" & Com06_ForSql(PI_SoukoCd, False) & "', ")    'SOUKO_CD
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HinCd, False) & "', ")      'HIN_CD
            ' The literal 0 is concatenated into the text, so each of these columns receives the
            ' numeric value 0, not a quoted string.
            strSQL.AppendLine(" " & 0 & ", ")               'SAITEI_ZAI
            strSQL.AppendLine(" " & 0 & ", ")               'TEKISEI_ZAI
            strSQL.AppendLine(" " & 0 & ", ")               'SAIDAI_ZAI
            strSQL.AppendLine(" '', ")                      'ST_KAZN_YMD
            strSQL.AppendLine(" " & 0 & ", ")               'ST_KAZN_SUR
            strSQL.AppendLine(" " & 0 & ", ")               'ST_KAZN_JUR
            strSQL.AppendLine(" " & 0 & ", ")               'ST_KAZN_KIN_NUKI
            strSQL.AppendLine(" '', ")                      'SYR_YMD
            strSQL.AppendLine(" " & 0 & ", ")               'SYR_SUR
            strSQL.AppendLine(" " & 0 & ", ")               'SYR_JUR
            strSQL.AppendLine(" " & 0 & ", ")               'SYR_KIN_NUKI
            ' TRK_YMD and MNT_YMD both take PI_MntYmd, so a new row shows the same registration
            ' and maintenance date.
            strSQL.AppendLine(" '" & Com06_ForSql(PI_MntYmd, False) & "', ")     'TRK_YMD
            strSQL.AppendLine(" '" & Com06_ForSql(PI_MntYmd, False) & "', ")     'MNT_YMD
            ' Unlike Insert_R13_KAISYU_YOTEI, which reads gstrInpMan, this method takes the input
            ' person from its PI_InpMan argument.
            strSQL.AppendLine(" '" & Com06_ForSql(PI_InpMan, False) & "', ")     'INPMAN
            strSQL.AppendLine(" " & 0 & " ")                'CNTER
            strSQL.AppendLine(") ")

            Dim intCnt As Integer = 0
            rc = m_Com01.RunSql(strSQL.ToString, intCnt)
            Select Case rc
                ' PrKeyErr here means a row with the same key was already stored. The message
                ' lists the warehouse and item codes so the clash can be located.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf _
                    & "(倉庫別商品在庫マスタ　倉庫コード[" & PI_SoukoCd & "]　商品コード[" & PI_HinCd & "])"
                    Exit Try

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf _
                    & "(倉庫別商品在庫マスタ　倉庫コード[" & PI_SoukoCd & "]　商品コード[" & PI_HinCd & "])"
                    Exit Try

                Case Com01Def.Com01Err.Success
                    '正常

                Case Else
                    PO_ErrMsg = "倉庫別商品在庫マスタの追加に失敗しました。" & vbCrLf _
                    & "(倉庫別商品在庫マスタ　倉庫コード[" & PI_SoukoCd & "]　商品コード[" & PI_HinCd & "])"
                    Exit Try
            End Select

            RtnCode = 0

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & objStackTrace.GetFrame(0).GetMethod.Name

        End Try
        Return RtnCode

    End Function

#End Region

#Region "出荷検品データヘッダ"

    '------------------------------------------------------------------------------------
    '　処理概要：出荷検品データヘッダ(DM11_SYU_HD)へINSERTを行う
    '------------------------------------------------------------------------------------
    '【引数】
    '　　PI_HdStruct　  ：ヘッダレコード
    '　　PI_MntYmd    ：処理日付
    '　　PO_ErrMsg　 ：エラーメッセージ
    '【戻り値】
    ' 　　0　：正常
    ' 　　0以外　：エラー
    '------------------------------------------------------------------------------------
    Public Function Insert_DM11_SYU_HD(ByRef PI_HdStruct As gtypUriHd, _
                                       ByVal PI_MntYmd As String, _
                                       ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = -255

        Dim rc As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            ' The header is built from PI_HdStruct, while the status columns SYU_FL,
            ' SYU_SUMI_MEI_SUR, SYU_LOCK, SYU_SUR_KBN and CNTER all start at 0. TRK_YMD, MNT_YMD
            ' and CHG_YMD all take PI_MntYmd.
            strSQL.AppendLine("INSERT INTO DM11_SYU_HD (")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" DATA_NO, ")
            strSQL.AppendLine(" DEN_YMD, ")
            strSQL.AppendLine(" HAIT_YMD, ")
            strSQL.AppendLine(" DEN_NO, ")
            strSQL.AppendLine(" TOKSK_CD, ")
            strSQL.AppendLine(" TOKSK_NM1, ")
            strSQL.AppendLine(" TOKSK_NM2, ")
            strSQL.AppendLine(" TOKSK_TNO, ")
            strSQL.AppendLine(" NOUNYU_CD, ")
            strSQL.AppendLine(" NOUNYU_NM1, ")
            strSQL.AppendLine(" NOUNYU_NM2, ")
            strSQL.AppendLine(" POST_NO, ")
            strSQL.AppendLine(" ADR1, ")
            strSQL.AppendLine(" ADR2, ")
            strSQL.AppendLine(" ADR3, ")
            strSQL.AppendLine(" ADR4, ")
            strSQL.AppendLine(" TELNO, ")
            strSQL.AppendLine(" FAXNO, ")
            strSQL.AppendLine(" NOUNYU_GOTANTOU, ")
            strSQL.AppendLine(" MEMO, ")
            strSQL.AppendLine(" SYU_FL, ")
            strSQL.AppendLine(" SYU_MEI_SUR, ")
            strSQL.AppendLine(" SYU_SUMI_MEI_SUR, ")
            strSQL.AppendLine(" SYU_LOCK, ")
            strSQL.AppendLine(" SYU_SUR_KBN, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" CHG_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine(") VALUES (")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.KAISYA_CD, False) & "', ")              'KAISYA_CD
            ' DATA_NO and DEN_NO are appended without quotes, as numeric literals; every other
            ' header field is quoted text.
            strSQL.AppendLine(" " & PI_HdStruct.DATA_NO & ", ")                  'DATA_NO
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.DEN_YMD, False) & "', ")                'DEN_YMD
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.HAIT_YMD, False) & "', ")               'HAIT_YMD
            strSQL.AppendLine(" " & PI_HdStruct.DEN_NO & ", ")                   'DEN_NO
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TOKSK_CD, False) & "', ")               'TOKSK_CD
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TOKSK_NM1, False) & "', ")  'TOKSK_NM1
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TOKSK_NM2, False) & "', ")  'TOKSK_NM2
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TOKSK_TNO, False) & "', ")  'TOKSK_TNO
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.NOUNYU_CD, False) & "', ")              'NOUNYU_CD
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.NOUNYU_NM1, False) & "', ") 'NOUNYU_NM1
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.NOUNYU_NM2, False) & "', ") 'NOUNYU_NM2
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.POST_NO, False) & "', ")    'POST_NO
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.ADR1, False) & "', ")       'ADR1
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.ADR2, False) & "', ")       'ADR2
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.ADR3, False) & "', ")       'ADR3
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.ADR4, False) & "', ")       'ADR4
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TELNO, False) & "', ")      'TELNO
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.FAXNO, False) & "', ")      'FAXNO
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.NOUNYU_GOTANTOU, False) & "', ") 'NOUNYU_GOTANTOU
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.MEMO, False) & "', ")       'MEMO
            strSQL.AppendLine(" 0, ")                                            'SYU_FL
            ' SYU_MEI_SUR counts only the detail lines in Bd that have a non-blank warehouse code
            ' after trimming and a quantity above zero. Take three lines: warehouse 01 with
            ' quantity 5, a blank warehouse with quantity 3, and warehouse 02 with quantity 0.
            ' Only the first passes both tests, so 1 is stored. An empty Bd stores 0.
            Dim intSyuSur As Integer = 0
            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Each line's SOUKO_CD must not be Nothing. Calling Trim on Nothing would throw,
                ' and the Catch below would turn that into -255 with the exception text.
                If PI_HdStruct.Bd(i).SOUKO_CD.Trim <> "" And PI_HdStruct.Bd(i).SUR > 0 Then
                    intSyuSur += 1
                End If
            Next
            strSQL.AppendLine(" " & intSyuSur & ", ")                            'SYU_MEI_SUR
            strSQL.AppendLine(" 0, ")                                            'SYU_SUMI_MEI_SUR
            strSQL.AppendLine(" 0, ")                                            'SYU_LOCK
            strSQL.AppendLine(" 0, ")                                            'SYU_SUR_KBN
            strSQL.AppendLine(" '" & Com06_ForSql(PI_MntYmd, False) & "', ")                          'TRK_YMD
            strSQL.AppendLine(" '" & Com06_ForSql(PI_MntYmd, False) & "', ")                          'MNT_YMD
            strSQL.AppendLine(" '" & Com06_ForSql(PI_MntYmd, False) & "', ")                          'CHG_YMD
            ' INPMAN comes from the header structure here, not from gstrInpMan or an argument.
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.INPMAN, False) & "', ")                 'INPMAN
            strSQL.AppendLine(" " & 0 & " ")                                     'CNTER
            strSQL.AppendLine(") ")
            Dim intCnt As Integer = 0
            ' The row count in intCnt is not checked; only the RunSql status decides the result.
            rc = m_Com01.RunSql(strSQL.ToString, intCnt)
            Select Case rc
                Case Com01Def.Com01Err.PrKeyErr
                    ' The header messages identify the row by DATA_NO alone, since that is the
                    ' only key value they include besides the company.
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf _
                    & "(出荷検品データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    Exit Try

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf _
                    & "(出荷検品データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    Exit Try

                Case Com01Def.Com01Err.Success
                    '正常

                Case Else
                    PO_ErrMsg = "出荷検品データヘッダの追加に失敗しました。" & vbCrLf _
                    & "(出荷検品データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    Exit Try
            End Select

            RtnCode = 0

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & objStackTrace.GetFrame(0).GetMethod.Name

        End Try
        Return RtnCode

    End Function

#End Region

End Class
