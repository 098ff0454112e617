' Writes shipment-inspection header rows (DM11_SYU_HD) and body rows (DM12_SYU_BD) by building SQL
' text and running it through m_Com01. Each method then maps the returned Com01Err status to an
' integer result and a Japanese message in PO_ErrMsg. Every method presets its result to -255 and
' returns 0 only on success, so any early Exit Function or caught exception leaves -255, or a more
' specific negative code in Lock_DM11_SYU_HD. The header's CNTER column is the shared concurrency
' token: Lock_DM11_SYU_HD reads it under an update lock and compares it with a value the caller
' supplies, and both update methods raise CNTER by one on each write.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Text

Imports MiteRio.Com01Def

Partial Public Class CLS_D11_Uri

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     出荷検品データボディ追加</summary>
    ''' <param name="PI_KaisyaCd">   (INP)会社コード</param>
    ''' <param name="PI_DataNo">   (INP)データNo</param>
    ''' <param name="PI_BdStruct">   (INP)出荷検品データボディ情報</param>
    ''' <param name="PI_MntYmd">   (INP)メンテ日付</param>
    ''' <param name="PO_ErrMsg"> (OUT)エラーメッセージ</param>
    ''' <returns>
    '''     =0 : 成功<br/>
    '''     =0以外 : エラー</returns>
    ''' --------------------------------------------------------------------------------
    Public Function Insert_DM12_SYU_BD(ByVal PI_KaisyaCd As String,
                                       ByVal PI_DataNo As Integer,
                                       ByRef PI_BdStruct As CLS_D11_Uri.gtypUriBd,
                                       ByVal PI_MntYmd As String,
                                       ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As String
        Dim iRet As Com01Err

        ' Preset failure code: every Exit Function below returns this -255 unless a branch
        ' overwrites it, so callers only need to test the result for non-zero.
        Insert_DM12_SYU_BD = -255

        Try

            ' Cleared first so that a call returning 0 always hands back an empty message through
            ' the ByRef argument.
            PO_ErrMsg = ""

            '------------------------------------------------------------------------------
            '   出荷検品データボディ登録
            '------------------------------------------------------------------------------
            strSQL = ""
            ' The column list and the VALUES list each hold 21 entries in the same order, so a new
            ' column must be added at the same position in both lists.
            strSQL += "INSERT INTO DM12_SYU_BD ("
            strSQL += " KAISYA_CD, "
            strSQL += " DATA_NO, "
            strSQL += " MEI_SEQ, "
            strSQL += " LINE_NO, "
            strSQL += " SOUKO_CD, "
            strSQL += " SOUKO_RM, "
            strSQL += " HIN_CD, "
            strSQL += " HIN_NM1, "
            strSQL += " KIKAKU, "
            strSQL += " IRI_SUR, "
            strSQL += " CASE_SUR, "
            strSQL += " SUR, "
            strSQL += " TANI_NM, "
            strSQL += " BIKOU, "
            strSQL += " HIN_SYU_SUMI_SUR, "
            strSQL += " HIN_SYU_FL, "
            strSQL += " TRK_YMD, "
            strSQL += " MNT_YMD, "
            strSQL += " CHG_YMD, "
            strSQL += " INPMAN, "
            strSQL += " CNTER "
            strSQL += ") VALUES ("
            ' Text values are wrapped in single quotes after passing through Com06.Com06_ForSql,
            ' while numeric fields such as DATA_NO, MEI_SEQ, LINE_NO and the quantities are
            ' concatenated bare using VB's default number-to-string conversion.
            strSQL += " '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "', "
            strSQL += " " & PI_DataNo & ", "
            strSQL += " " & PI_BdStruct.MEI_SEQ & ", "
            strSQL += " " & PI_BdStruct.LINE_NO & ", "
            strSQL += " '" & Com06.Com06_ForSql(PI_BdStruct.SOUKO_CD, False) & "', "
            strSQL += " '" & Com06.Com06_ForSql(PI_BdStruct.SOUKO_RM, False) & "', "
            strSQL += " '" & Com06.Com06_ForSql(PI_BdStruct.HIN_CD, False) & "', "
            strSQL += " '" & Com06.Com06_ForSql(PI_BdStruct.HIN_NM1, False) & "', "
            strSQL += " '" & Com06.Com06_ForSql(PI_BdStruct.KIKAKU, False) & "', "
            strSQL += " " & PI_BdStruct.IRI_SUR & ", "
            strSQL += " " & PI_BdStruct.CASE_SUR & ", "
            strSQL += " " & PI_BdStruct.SUR & ", "
            strSQL += " '" & Com06.Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', "
            strSQL += " '" & Com06.Com06_ForSql(PI_BdStruct.BIKOU, False) & "', "
            ' A new body line starts with HIN_SYU_SUMI_SUR and HIN_SYU_FL both at 0, whatever the
            ' struct holds.
            strSQL += " 0, "
            strSQL += " 0, "
            ' The same PI_MntYmd fills TRK_YMD, MNT_YMD and CHG_YMD, so a freshly inserted row
            ' carries identical registration, maintenance and change dates.
            strSQL += " '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', "
            strSQL += " '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', "
            strSQL += " '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', "
            strSQL += " '" & Com06.Com06_ForSql(PI_BdStruct.INPMAN, False) & "', "
            ' The body counter starts at 0, and each Update_DM12_SYU_BD call raises it by one.
            strSQL += " " & 0 & " "
            strSQL += ") "

            ' The Com01Err status returned by RunSql drives the branches below, and each failure
            ' message names DATA_NO and MEI_SEQ so the failing body line can be located.
            iRet = m_Com01.RunSql(strSQL)

            Select Case iRet

                ' A duplicate key also returns -255, so callers can tell it apart from the other
                ' failures only by the message text.
                Case Com01Err.PrKeyErr  '主キー重複エラー
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" &
                                vbCrLf & "(出荷検品データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"

                    Exit Function

                Case Com01Err.LockErr   'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" &
                                vbCrLf & "(出荷検品データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"

                    Exit Function

                ' Ok falls through to Return 0, and any status other than PrKeyErr, LockErr or Ok
                ' goes to Case Else.
                Case Com01Err.Ok '正常終了

                Case Else

                    PO_ErrMsg = "出荷検品データボディの追加に失敗しました。" &
                                vbCrLf & "(出荷検品データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"

                    Exit Function

            End Select

            Return (0)

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is the method now executing, so the message ends with
            ' the reflected type name and this method's name, and the result stays -255.
            Dim _sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _sf.GetMethod.ReflectedType.ToString & vbCrLf & _sf.GetMethod.Name
            Exit Function
        End Try

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     出荷検品データヘッダロック</summary>
    ''' <param name="PI_KaisyaCd">   (INP)会社コード</param>
    ''' <param name="PI_DataNo">   (INP)データNo</param>
    ''' <param name="PO_ErrMsg"> (OUT)エラーメッセージ</param>
    ''' <returns>
    '''     =0 : 成功<br/>
    '''     =0以外 : エラー</returns>
    ''' --------------------------------------------------------------------------------
    Public Function Lock_DM11_SYU_HD(ByVal PI_KaisyaCd As String,
                                     ByVal PI_DataNo As Integer,
                                     ByRef PO_ErrMsg As String,
                                     Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Dim strSQL As String
        Dim _rsSet As DataSet = Nothing
        Dim iRet As Com01Err

        ' Result codes are 0 for success, -100 when CNTER no longer matches PI_OldCnter, -150 when
        ' the status is Inv, and -255 for a lock error, any other status or an exception.
        Lock_DM11_SYU_HD = -255

        Try

            PO_ErrMsg = ""

            '------------------------------------------------------------------------------
            '   出荷検品データヘッダ存在チェック、カウンタチェック
            '------------------------------------------------------------------------------

            '出荷検品データヘッダ存在チェック
            strSQL = ""
            ' UPDLOCK is a SQL Server table hint that reads the row with an update lock, so a
            ' competing session asking for the same lock on this header must wait or fail; how
            ' long the lock is held depends on the transaction open on m_Com01's connection.
            strSQL += "SELECT CNTER FROM DM11_SYU_HD WITH (UPDLOCK) "
            strSQL += "WHERE "
            strSQL += " DATA_NO = " & PI_DataNo & " AND "
            strSQL += " KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' "

            ' A fresh DataSet is created on each call, and the Finally block below disposes it on
            ' every exit path.
            _rsSet = New DataSet

            ' ExecuteAdapter fills _rsSet, and the Ok branch reads CNTER from the first row of its
            ' first table.
            iRet = m_Com01.ExecuteAdapter(strSQL, _rsSet, "")

            Select Case iRet

                Case Com01Err.LockErr   'ロックエラー

                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" &
                                vbCrLf & "(出荷検品データヘッダ　データNo[" & PI_DataNo & "])"

                    Exit Function

                ' When PI_OldCnter is left at its default of -1, the counter check is skipped and
                ' only the lock is tested. Otherwise the stored CNTER must equal the value the
                ' caller passes in. For example, a caller that read 5 while another terminal's
                ' Update_DM11_SYU_HD has since raised it to 6 gets 6 <> 5 and -100.
                Case Com01Err.Ok

                    '------------------------------------------------------------------------------
                    '   他端末からの更新をチェック
                    '------------------------------------------------------------------------------
                    If PI_OldCnter = -1 OrElse CInt(_rsSet.Tables(0).Rows(0)("CNTER")) = PI_OldCnter Then

                    Else

                        ' -100 lets the caller tell a concurrent update apart from the generic
                        ' -255 without parsing the message.
                        Lock_DM11_SYU_HD = -100

                        PO_ErrMsg = "対象の出荷検品データに対して他端末もしくは自端末から更新処理が行われています。" &
                                                     vbCrLf & "(出荷検品データヘッダ　データNo[" & PI_DataNo & "])"

                        Exit Function

                    End If

                ' Inv is handled as the header row having been deleted and is reported with its
                ' own code, -150.
                Case Com01Err.Inv

                    Lock_DM11_SYU_HD = -150

                    PO_ErrMsg = "対象の出荷検品データは他端末もしくは自端末により削除されています。" &
                                vbCrLf & "(出荷検品データヘッダ　データNo[" & PI_DataNo & "])"

                    Exit Function

                ' Any other status keeps the preset -255.
                Case Else

                    PO_ErrMsg = "対象の出荷検品データのロックに失敗しました。" &
                                vbCrLf & "(出荷検品データヘッダ　データNo[" & PI_DataNo & "])"

                    Exit Function

            End Select

            Return (0)

        Catch ex As Exception

            ' The exception path also returns -255, and the DataSet is still disposed in Finally.
            Dim _sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _sf.GetMethod.ReflectedType.ToString & vbCrLf & _sf.GetMethod.Name
            Exit Function
        Finally
            ' Disposal errors are swallowed so that they cannot replace the return code or
            ' PO_ErrMsg already set. Finally runs on the Exit Function branches as well as on the
            ' exception path.
            Try
                If _rsSet IsNot Nothing Then
                    _rsSet.Dispose()
                    _rsSet = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     出荷検品データヘッダ更新</summary>
    ''' <param name="PI_HdStruct">   (INP)出荷検品データヘッダ情報</param>
    ''' <param name="PI_MntYmd">   (INP)メンテ日付</param>
    ''' <param name="PO_ErrMsg"> (OUT)エラーメッセージ</param>
    ''' <returns>
    '''     =0 : 成功<br/>
    '''     =0以外 : エラー</returns>
    ''' --------------------------------------------------------------------------------
    Public Function Update_DM11_SYU_HD(ByRef PI_HdStruct As CLS_D11_Uri.gtypUriHd,
                                       ByVal PI_MntYmd As String,
                                       ByRef PO_ErrMsg As String) As Integer

        Dim iUpdCnt As Integer
        ' The StringBuilder collects the statement, and AppendLine separates the clauses with line
        ' breaks, which SQL treats as whitespace.
        Dim _cStr As New System.Text.StringBuilder
        Dim iRet As Com01Err
        Dim iSyuMeiCnt As Integer, iRowCnt As Integer

        ' The same -255 preset applies, and only the final Return gives 0.
        Update_DM11_SYU_HD = -255

        Try

            PO_ErrMsg = ""

            '------------------------------------------------------------------------------
            '   出荷検品データヘッダ更新
            '------------------------------------------------------------------------------
            _cStr.Length = 0
            ' Header columns are overwritten wholesale from PI_HdStruct, while KAISYA_CD and
            ' DATA_NO serve only to locate the row in the WHERE clause.
            _cStr.AppendLine("UPDATE DM11_SYU_HD SET ")
            _cStr.AppendLine(" DEN_YMD = '" & Com06.Com06_ForSql(PI_HdStruct.DEN_YMD, False) & "', ")
            _cStr.AppendLine(" HAIT_YMD = '" & Com06.Com06_ForSql(PI_HdStruct.HAIT_YMD, False) & "', ")
            ' DEN_NO and SYU_FL are numeric and go in unquoted, unlike the text columns around
            ' them.
            _cStr.AppendLine(" DEN_NO = " & PI_HdStruct.DEN_NO & ", ")
            _cStr.AppendLine(" TOKSK_CD = '" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_CD, False) & "', ")
            _cStr.AppendLine(" TOKSK_NM1 = '" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_NM1, False) & "', ")
            _cStr.AppendLine(" TOKSK_NM2 = '" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_NM2, False) & "', ")
            _cStr.AppendLine(" TOKSK_TNO = '" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_TNO, False) & "', ")
            _cStr.AppendLine(" NOUNYU_CD = '" & Com06.Com06_ForSql(PI_HdStruct.NOUNYU_CD, False) & "', ")
            _cStr.AppendLine(" NOUNYU_NM1 = '" & Com06.Com06_ForSql(PI_HdStruct.NOUNYU_NM1, False) & "', ")
            _cStr.AppendLine(" NOUNYU_NM2 = '" & Com06.Com06_ForSql(PI_HdStruct.NOUNYU_NM2, False) & "', ")
            _cStr.AppendLine(" POST_NO = '" & Com06.Com06_ForSql(PI_HdStruct.POST_NO, False) & "', ")
            _cStr.AppendLine(" ADR1 = '" & Com06.Com06_ForSql(PI_HdStruct.ADR1, False) & "', ")
            _cStr.AppendLine(" ADR2 = '" & Com06.Com06_ForSql(PI_HdStruct.ADR2, False) & "', ")
            _cStr.AppendLine(" ADR3 = '" & Com06.Com06_ForSql(PI_HdStruct.ADR3, False) & "', ")
            _cStr.AppendLine(" ADR4 = '" & Com06.Com06_ForSql(PI_HdStruct.ADR4, False) & "', ")
            _cStr.AppendLine(" TELNO = '" & Com06.Com06_ForSql(PI_HdStruct.TELNO, False) & "', ")
            _cStr.AppendLine(" FAXNO = '" & Com06.Com06_ForSql(PI_HdStruct.FAXNO, False) & "', ")
            _cStr.AppendLine(" NOUNYU_GOTANTOU = '" & Com06.Com06_ForSql(PI_HdStruct.NOUNYU_GOTANTOU, False) & "', ")
            _cStr.AppendLine(" MEMO = '" & Com06.Com06_ForSql(PI_HdStruct.MEMO, False) & "', ")
            _cStr.AppendLine(" SYU_FL = " & PI_HdStruct.SYU_FL & ", ")
            ' SYU_MEI_SUR is recomputed from the body lines rather than copied from the struct. A
            ' line counts only when its SOUKO_CD is non-blank after Trim and its SUR is above 0.
            ' For example, lines ('A', SUR 3), (' ', SUR 5) and ('B', SUR 0) give 1, and an empty
            ' Bd gives 0.
            iSyuMeiCnt = 0
            For iRowCnt = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(iRowCnt).SOUKO_CD.Trim() <> "" And PI_HdStruct.Bd(iRowCnt).SUR > 0 Then
                    iSyuMeiCnt += 1
                End If
            Next
            _cStr.AppendLine(" SYU_MEI_SUR = " & iSyuMeiCnt & ", ")
            ' Unlike SYU_MEI_SUR, SYU_SUMI_MEI_SUR is copied from the struct as given and is not
            ' recounted here.
            _cStr.AppendLine(" SYU_SUMI_MEI_SUR = " & PI_HdStruct.SYU_SUMI_MEI_SUR & ", ")
            _cStr.AppendLine(" MNT_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            _cStr.AppendLine(" CHG_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            _cStr.AppendLine(" INPMAN = '" & Com06.Com06_ForSql(PI_HdStruct.INPMAN, False) & "', ")
            ' Raising CNTER lets a later Lock_DM11_SYU_HD call that passes an older PI_OldCnter
            ' detect this write and return -100.
            _cStr.AppendLine(" CNTER = (CNTER + 1) ")
            _cStr.AppendLine("WHERE ")
            _cStr.AppendLine(" DATA_NO = " & PI_HdStruct.DATA_NO & " AND ")
            _cStr.AppendLine(" KAISYA_CD = '" & Com06.Com06_ForSql(PI_HdStruct.KAISYA_CD, False) & "' ")

            ' This RunSql overload takes iUpdCnt, which the Ok branch checks as the number of rows
            ' updated.
            iRet = m_Com01.RunSql(_cStr.ToString, iUpdCnt)

            Select Case iRet

                Case Com01Err.LockErr   'ロックエラー

                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" &
                                vbCrLf & "(出荷検品データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"

                    Exit Function

                Case Com01Err.Ok '正常終了

                    ' Ok with zero rows means no header matched DATA_NO and KAISYA_CD, and this
                    ' still counts as a failure with -255.
                    If iUpdCnt = 0 Then

                        '更新データが存在しない場合
                        PO_ErrMsg = "更新データがありませんでした。" &
                                    vbCrLf & "(出荷検品データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"

                        Exit Function

                    End If

                Case Else

                    PO_ErrMsg = "出荷検品データヘッダの更新に失敗しました。" &
                                vbCrLf & "(出荷検品データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"

                    Exit Function

            End Select

            Return (0)

        Catch ex As Exception

            Dim _sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _sf.GetMethod.ReflectedType.ToString & vbCrLf & _sf.GetMethod.Name
            Exit Function
        End Try

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     出荷検品データボディ更新</summary>
    ''' <param name="PI_KaisyaCd">   (INP)会社コード</param>
    ''' <param name="PI_DataNo">   (INP)データNo</param>
    ''' <param name="PI_BdStruct">   (INP)出荷検品データボディ情報</param>
    ''' <param name="PI_MntYmd">   (INP)メンテ日付</param>
    ''' <param name="PO_ErrMsg"> (OUT)エラーメッセージ</param>
    ''' <returns>
    '''     =0 : 成功<br/>
    '''     =0以外 : エラー</returns>
    ''' --------------------------------------------------------------------------------
    Public Function Update_DM12_SYU_BD(ByVal PI_KaisyaCd As String,
                                       ByVal PI_DataNo As Integer,
                                       ByRef PI_BdStruct As CLS_D11_Uri.gtypUriBd,
                                       ByVal PI_MntYmd As String,
                                       ByRef PO_ErrMsg As String) As Integer

        Dim iUpdCnt As Integer
        Dim strSQL As String
        Dim iRet As Com01Err

        ' The same -255 preset applies here, with 0 given only by the final Return.
        Update_DM12_SYU_BD = -255

        Try

            PO_ErrMsg = ""

            '------------------------------------------------------------------------------
            '   出荷検品データボディ更新
            '------------------------------------------------------------------------------
            strSQL = ""
            ' MEI_SEQ is not in the SET list, because together with DATA_NO and KAISYA_CD it
            ' selects the row, so a line keeps its sequence while LINE_NO and the other fields may
            ' change.
            strSQL += "UPDATE DM12_SYU_BD SET "
            strSQL += " LINE_NO = " & PI_BdStruct.LINE_NO & ", "
            strSQL += " SOUKO_CD = '" & Com06.Com06_ForSql(PI_BdStruct.SOUKO_CD, False) & "', "
            strSQL += " SOUKO_RM = '" & Com06.Com06_ForSql(PI_BdStruct.SOUKO_RM, False) & "', "
            strSQL += " HIN_CD = '" & Com06.Com06_ForSql(PI_BdStruct.HIN_CD, False) & "', "
            strSQL += " HIN_NM1 = '" & Com06.Com06_ForSql(PI_BdStruct.HIN_NM1, False) & "', "
            strSQL += " KIKAKU = '" & Com06.Com06_ForSql(PI_BdStruct.KIKAKU, False) & "', "
            strSQL += " IRI_SUR = " & PI_BdStruct.IRI_SUR & ", "
            strSQL += " CASE_SUR = " & PI_BdStruct.CASE_SUR & ", "
            ' SUR written here feeds the header's SYU_MEI_SUR only when Update_DM11_SYU_HD later
            ' recounts the struct's lines.
            strSQL += " SUR = " & PI_BdStruct.SUR & ", "
            strSQL += " TANI_NM = '" & Com06.Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', "
            strSQL += " BIKOU = '" & Com06.Com06_ForSql(PI_BdStruct.BIKOU, False) & "', "
            strSQL += " MNT_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', "
            strSQL += " CHG_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', "
            strSQL += " INPMAN = '" & Com06.Com06_ForSql(PI_BdStruct.INPMAN, False) & "', "
            ' The body CNTER is raised on its own, and no older body counter is compared before
            ' writing.
            strSQL += " CNTER = (CNTER + 1) "
            strSQL += "WHERE "
            strSQL += " DATA_NO = " & PI_DataNo & " AND "
            strSQL += " MEI_SEQ = " & PI_BdStruct.MEI_SEQ & " AND "
            strSQL += " KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' "

            ' iUpdCnt is checked after the call to distinguish a missing line from a real update.
            iRet = m_Com01.RunSql(strSQL, iUpdCnt)

            Select Case iRet

                Case Com01Err.LockErr  'ロックエラー

                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" &
                                vbCrLf & "(出荷検品データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"

                    Exit Function

                Case Com01Err.Ok     '正常終了

                    ' Zero rows updated means no body line matched DATA_NO, MEI_SEQ and KAISYA_CD,
                    ' and the result stays -255.
                    If iUpdCnt = 0 Then

                        '更新データが存在しない場合
                        PO_ErrMsg = "更新データがありませんでした。" &
                                    vbCrLf & "(出荷検品データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"

                        Exit Function

                    End If

                ' A non-lock failure keeps -255, and the message names the same DATA_NO and
                ' MEI_SEQ as the other branches.
                Case Else '異常終了

                    PO_ErrMsg = "出荷検品データボディの更新に失敗しました。" &
                                vbCrLf & "(出荷検品データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"

                    Exit Function

            End Select

            Return (0)

        Catch ex As Exception

            Dim _sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _sf.GetMethod.ReflectedType.ToString & vbCrLf & _sf.GetMethod.Name
            Exit Function
        End Try

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     出荷検品データヘッダ削除</summary>
    ''' <param name="PI_KaisyaCd">   (INP)会社コード</param>
    ''' <param name="PI_DataNo">   (INP)データNo</param>
    ''' <param name="PO_ErrMsg"> (OUT)エラーメッセージ</param>
    ''' <returns>
    '''     =0 : 成功<br/>
    '''     =0以外 : エラー</returns>
    ''' --------------------------------------------------------------------------------
    Public Function Delete_DM11_SYU_HD(ByVal PI_KaisyaCd As String,
                                       ByVal PI_DataNo As Integer,
                                       ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As String
        Dim iRet As Com01Err

        ' The same -255 preset applies, and only the final Return gives 0.
        Delete_DM11_SYU_HD = -255

        Try

            PO_ErrMsg = ""

            '------------------------------------------------------------------------------
            '   出荷検品データヘッダ削除
            '------------------------------------------------------------------------------
            strSQL = ""
            ' Only the header row is removed here, while body rows in DM12_SYU_BD are deleted
            ' separately through Delete_DM12_SYU_BD.
            strSQL += "DELETE FROM DM11_SYU_HD "
            strSQL += "WHERE "
            strSQL += " DATA_NO = " & PI_DataNo & " AND "
            strSQL += " KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' "


            ' No row count is requested, so deleting a header that does not exist still returns 0.
            iRet = m_Com01.RunSql(strSQL)

            Select Case iRet

                Case Com01Err.LockErr   'ロックエラー

                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" &
                                vbCrLf & "(出荷検品データヘッダ　データNo[" & PI_DataNo & "])"

                    Exit Function

                ' Ok falls through to Return 0, and every status other than LockErr and Ok goes to
                ' Case Else.
                Case Com01Err.Ok '正常終了

                Case Else

                    PO_ErrMsg = "出荷検品データヘッダの更新に失敗しました。" &
                                vbCrLf & "(出荷検品データヘッダ　データNo[" & PI_DataNo & "])"

                    Exit Function

            End Select

            Return (0)

        Catch ex As Exception

            Dim _sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _sf.GetMethod.ReflectedType.ToString & vbCrLf & _sf.GetMethod.Name
            Exit Function
        End Try

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     出荷検品データボディ削除</summary>
    ''' <param name="PI_KaisyaCd">   (INP)会社コード</param>
    ''' <param name="PI_DataNo">   (INP)データNo</param>
    ''' <param name="PO_ErrMsg"> (OUT)エラーメッセージ</param>
    ''' <returns>
    '''     =0 : 成功<br/>
    '''     =0以外 : エラー</returns>
    ''' --------------------------------------------------------------------------------
    Public Function Delete_DM12_SYU_BD(ByVal PI_KaisyaCd As String,
                                       ByVal PI_DataNo As Integer,
                                       ByRef PO_ErrMsg As String,
                                       Optional ByVal PI_MeiSeq As Integer = -1) As Integer

        Dim strSQL As String
        Dim iRet As Com01Err

        Delete_DM12_SYU_BD = -255

        Try

            PO_ErrMsg = ""

            '------------------------------------------------------------------------------
            '   出荷検品データボディ削除
            '------------------------------------------------------------------------------
            strSQL = ""
            strSQL += "DELETE FROM DM12_SYU_BD "
            strSQL += "WHERE "
            strSQL += " DATA_NO = " & PI_DataNo & " AND "
            ' A PI_MeiSeq of -1, the default, drops the MEI_SEQ condition and deletes every body
            ' line of the DATA_NO. For example, DATA_NO 42 with -1 removes all of its lines, while
            ' 42 with 3 removes only the line whose MEI_SEQ is 3.
            If PI_MeiSeq <> -1 Then
                strSQL += " MEI_SEQ = " & PI_MeiSeq & " AND "
            End If
            strSQL += " KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' "

            ' As with the header delete, zero matching rows still counts as success and returns 0.
            iRet = m_Com01.RunSql(strSQL)

            Select Case iRet

                Case Com01Err.LockErr   'ロックエラー

                    ' The message mirrors the WHERE clause: it shows the specific MEI_SEQ when one
                    ' was given, otherwise 全て for the delete of all lines.
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg += vbCrLf & "(出荷検品データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_MeiSeq & "])"
                    Else
                        PO_ErrMsg += vbCrLf & "(出荷検品データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て])"
                    End If

                    Exit Function

                Case Com01Err.Ok '正常終了

                Case Else

                    ' The other failures build the same two-part message, and the result stays
                    ' -255.
                    PO_ErrMsg = "出荷検品データボディの更新に失敗しました。"
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg += vbCrLf & "(出荷検品データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_MeiSeq & "])"
                    Else
                        PO_ErrMsg += vbCrLf & "(出荷検品データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て])"
                    End If

                    Exit Function

            End Select

            Return (0)

        Catch ex As Exception

            ' Frame 0 is this method, so the message names Delete_DM12_SYU_BD and its reflected
            ' type, and the result stays -255.
            Dim _sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _sf.GetMethod.ReflectedType.ToString & vbCrLf & _sf.GetMethod.Name
            Exit Function
        End Try

    End Function

End Class
