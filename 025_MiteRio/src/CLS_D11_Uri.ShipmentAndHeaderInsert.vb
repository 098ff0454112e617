' Writes shipment link rows and sales headers to the database by building literal SQL text and
' running it through m_Com01.RunSql. The three D08_JYU_SYUKKA routines add, rewrite or remove rows
' that tie an order line and shipment number to a sales data number and line sequence.
' Insert_D11_URI_HD writes one sales header and derives its total and line count from the header's
' body line collection. Each routine clears PO_ErrMsg first, returns 0 only on success and -255
' otherwise, and fills PO_ErrMsg with a Japanese message naming the keys involved. None of the
' routines opens or commits a transaction.
Option Explicit On

Imports System.Text

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType


Partial Public Class CLS_D11_Uri

#Region "出荷登録"

#Region "登録関連処理"

    ''' <summary>
    ''' Adds one D08_JYU_SYUKKA row that links an order data number, order number, order line and
    ''' shipment number to a sales data number and line, together with the sold quantities and
    ''' amount. A duplicate key, a lock or any other RunSql result leaves the return at -255. In
    ''' those cases the message names JDataNo, JMeiSeq and SyukkaNo.
    ''' </summary>
    Private Function Insert_D08_JYU_SYUKKA(ByVal PI_KaisyaCd As String _
                                           , ByVal PI_JDataNo As Integer _
                                           , ByVal PI_JyuNo As String _
                                           , ByVal PI_JMeiSeq As Integer _
                                           , ByVal PI_SyukkaNo As Integer _
                                           , ByVal PI_UriDataNo As Integer _
                                           , ByVal PI_UriMeiSeq As Integer _
                                           , ByVal PI_UriSur As Decimal _
                                           , ByVal PI_UriJur As Decimal _
                                           , ByVal PI_UriKin As Decimal _
                                           , ByVal PI_MntYmd As String _
                                           , ByRef PO_ErrMsg As String) As Integer

        ' The failure code is set before anything else, so every path that misses the OK branch
        ' returns -255, including a thrown exception.
        Insert_D08_JYU_SYUKKA = -255
        Try

            ' Cleared up front so a caller that reuses the variable never sees a stale message
            ' after a success.
            PO_ErrMsg = ""

            Dim strSQL As String

            strSQL = ""
            strSQL = strSQL & "INSERT INTO D08_JYU_SYUKKA ("
            strSQL = strSQL & " KAISYA_CD, "
            strSQL = strSQL & " JDATA_NO, "
            strSQL = strSQL & " JYU_NO, "
            strSQL = strSQL & " JMEI_SEQ, "
            strSQL = strSQL & " SYUKKA_NO, "
            strSQL = strSQL & " URI_DATA_NO, "
            strSQL = strSQL & " MEI_SEQ, "
            strSQL = strSQL & " URI_SUR, "
            strSQL = strSQL & " URI_JUR, "
            strSQL = strSQL & " URI_KIN, "
            strSQL = strSQL & " TRK_YMD, "
            strSQL = strSQL & " MNT_YMD, "
            strSQL = strSQL & " CHG_YMD, "
            strSQL = strSQL & " INPMAN "
            strSQL = strSQL & ") VALUES ("
            ' String values pass through Com06_ForSql and are wrapped in single quotes, while
            ' integers and decimals are concatenated unquoted as their string forms. The VALUES
            ' entries must stay in the same order as the column list above.
            strSQL = strSQL & " '" & Com06_ForSql(PI_KaisyaCd, False) & "', "
            strSQL = strSQL & " " & PI_JDataNo & ", "
            ' The order number is trimmed and right-aligned to 9 characters: "123 " becomes six
            ' spaces followed by "123". A value longer than 9 characters is kept whole, because
            ' PadLeft never truncates. Insert_D11_URI_HD pads JYU_NO the same way, so both tables
            ' hold the number in one layout.
            strSQL = strSQL & " '" & Com06_ForSql(PI_JyuNo.Trim.PadLeft(9), False) & "', "
            strSQL = strSQL & " " & PI_JMeiSeq & ", "
            strSQL = strSQL & " " & PI_SyukkaNo & ", "
            strSQL = strSQL & " " & PI_UriDataNo & ", "
            strSQL = strSQL & " " & PI_UriMeiSeq & ", "
            strSQL = strSQL & " " & PI_UriSur & ", "
            strSQL = strSQL & " " & PI_UriJur & ", "
            strSQL = strSQL & " " & PI_UriKin & ", "
            ' On insert, the registration, maintenance and change dates all receive the same
            ' PI_MntYmd value.
            strSQL = strSQL & " '" & Com06_ForSql(PI_MntYmd, False) & "', "
            strSQL = strSQL & " '" & Com06_ForSql(PI_MntYmd, False) & "', "
            strSQL = strSQL & " '" & Com06_ForSql(PI_MntYmd, False) & "', "
            ' The operator is taken from the global FK01.gstrInpMan, not from a parameter.
            strSQL = strSQL & " '" & Com06_ForSql(FK01.gstrInpMan, False) & "' "
            strSQL = strSQL & ")"
            ' The RunSql result code alone picks the outcome, and only OK sets the return to 0.
            ' PrKeyErr and LockErr get their own messages, and every other code gets the generic
            ' failure text.
            Select Case m_Com01.RunSql(strSQL)
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" _
                                        & vbCrLf & "(受注出荷履歴　データNo[" & PI_JDataNo & "]　受注明細SEQ[" & PI_JMeiSeq & "]　出荷No[" & PI_SyukkaNo & "])"

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" _
                                        & vbCrLf & "(受注出荷履歴　データNo[" & PI_JDataNo & "]　受注明細SEQ[" & PI_JMeiSeq & "]　出荷No[" & PI_SyukkaNo & "])"

                Case Com01Def.Com01Err.OK
                    Insert_D08_JYU_SYUKKA = 0

                Case Else
                    PO_ErrMsg = "受注出荷履歴の追加に失敗しました。" _
                                        & vbCrLf & "(受注出荷履歴　データNo[" & PI_JDataNo & "]　受注明細SEQ[" & PI_JMeiSeq & "]　出荷No[" & PI_SyukkaNo & "])"

            End Select

        Catch ex As Exception
            ' A freshly created StackTrace has this method as frame 0. The message therefore ends
            ' with the reflected type name and this method's name after the exception text.
            Dim st As New System.Diagnostics.StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' Rewrites the quantities, amount and change stamps of the link row for one sales line. The
    ''' row is found by URI_DATA_NO, MEI_SEQ and PI_KaisyaCd.
    ''' </summary>
    Private Function Update_D08_JYU_SYUKKA(ByVal PI_KaisyaCd As String _
                                           , ByVal PI_UriDataNo As Integer _
                                           , ByVal PI_UriMeiSeq As Integer _
                                           , ByVal PI_UriSur As Decimal _
                                           , ByVal PI_UriJur As Decimal _
                                           , ByVal PI_UriKin As Decimal _
                                           , ByVal PI_MntYmd As String _
                                           , ByRef PO_ErrMsg As String) As Integer

        ' As with the insert, -255 stands unless the OK branch also sees at least one affected
        ' row.
        Update_D08_JYU_SYUKKA = -255
        Try

            PO_ErrMsg = ""

            Dim strSQL As String
            ' Passed to RunSql and read afterwards as the number of rows the UPDATE touched.
            Dim intRecCount As Integer

            strSQL = ""
            strSQL = strSQL & "UPDATE D08_JYU_SYUKKA "
            strSQL = strSQL & "SET "
            ' The quantities and amount are overwritten, not added to, so the caller must pass the
            ' new totals rather than a difference.
            strSQL = strSQL & " URI_SUR = " & PI_UriSur & ", "
            strSQL = strSQL & " URI_JUR = " & PI_UriJur & ", "
            strSQL = strSQL & " URI_KIN = " & PI_UriKin & ", "
            strSQL = strSQL & " MNT_YMD = '" & Com06_ForSql(PI_MntYmd, False) & "', "
            strSQL = strSQL & " CHG_YMD = '" & Com06_ForSql(PI_MntYmd, False) & "', "
            strSQL = strSQL & " INPMAN = '" & Com06_ForSql(FK01.gstrInpMan, False) & "', "
            ' CNTER is raised on the database side, so every successful call adds one to it,
            ' whatever values are written.
            strSQL = strSQL & " CNTER = CNTER + 1 "
            strSQL = strSQL & "WHERE "
            ' The row is matched on URI_DATA_NO, MEI_SEQ and company. The order-side columns
            ' (JDATA_NO, JYU_NO, JMEI_SEQ, SYUKKA_NO) are not in the SET list, so the link to the
            ' order line does not change.
            strSQL = strSQL & " URI_DATA_NO = " & PI_UriDataNo & " AND "
            strSQL = strSQL & " MEI_SEQ = " & PI_UriMeiSeq & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & Com06_ForSql(PI_KaisyaCd, False) & "' "
            ' There is no PrKeyErr branch here. Any result other than LockErr or OK falls to the
            ' generic failure message.
            Select Case m_Com01.RunSql(strSQL, intRecCount)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" _
                                    & vbCrLf & "(受注出荷履歴　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[" & PI_UriMeiSeq & "])"

                Case Com01Def.Com01Err.OK
                    ' A statement that runs but matches no row still counts as a failure. The
                    ' return stays -255 and the message says there was nothing to update, as
                    ' happens when the company has no row with that URI_DATA_NO and MEI_SEQ.
                    If intRecCount = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" _
                                        & vbCrLf & "(受注出荷履歴　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[" & PI_UriMeiSeq & "])"
                    Else
                        Update_D08_JYU_SYUKKA = 0
                    End If

                Case Else
                    PO_ErrMsg = "受注出荷履歴の更新に失敗しました。" _
                                    & vbCrLf & "(受注出荷履歴　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[" & PI_UriMeiSeq & "])"

            End Select


        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' Removes D08_JYU_SYUKKA rows for one sales data number. If PI_UriMeiSeq is left at its
    ''' default of -1, every line of that number is removed; otherwise only the given line is. The
    ''' return is 0 whenever RunSql reports OK, even if no row matched, because no row count is
    ''' requested.
    ''' </summary>
    Private Function Delete_D08_JYU_SYUKKA(ByVal PI_KaisyaCd As String _
                                           , ByVal PI_UriDataNo As Integer _
                                           , ByRef PO_ErrMsg As String _
                                           , Optional ByVal PI_UriMeiSeq As Integer = -1) As Integer

        Delete_D08_JYU_SYUKKA = -255
        Try

            PO_ErrMsg = ""

            Dim strSQL As String

            strSQL = ""
            strSQL = strSQL & "DELETE FROM D08_JYU_SYUKKA "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " URI_DATA_NO = " & PI_UriDataNo & " AND "
            ' -1 marks "all lines". For data number 15, the default gives WHERE URI_DATA_NO = 15
            ' AND KAISYA_CD = '…', while a sequence of 3 also inserts MEI_SEQ = 3 AND before the
            ' company condition.
            If PI_UriMeiSeq <> -1 Then
                strSQL = strSQL & " MEI_SEQ = " & PI_UriMeiSeq & " AND "
            End If
            ' The company condition comes last and has no trailing AND. The optional MEI_SEQ
            ' clause can therefore sit before it, and the WHERE text stays well formed either way.
            strSQL = strSQL & " KAISYA_CD = '" & Com06_ForSql(PI_KaisyaCd, False) & "' "
            Select Case m_Com01.RunSql(strSQL)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    ' The message shows the line sequence, or 全て when all lines of the data number
                    ' were targeted. The Case Else branch below builds its message the same way.
                    If PI_UriMeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注出荷履歴　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[" & PI_UriMeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注出荷履歴　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[全て])"
                    End If

                Case Com01Def.Com01Err.OK
                    Delete_D08_JYU_SYUKKA = 0

                Case Else
                    PO_ErrMsg = "受注出荷履歴の更新に失敗しました。"
                    If PI_UriMeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注出荷履歴　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[" & PI_UriMeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & "(受注出荷履歴　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[全て])"
                    End If

            End Select


        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function

#End Region

#End Region

#Region "売上データ追加"

#Region "登録処理"

    ''' <summary>
    ''' 売上データヘッダー追加
    ''' </summary>
    ''' <param name="PI_HdStruct">データのヘッダー構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    Public Function Insert_D11_URI_HD(ByRef PI_HdStruct As gtypUriHd _
                                      , ByVal PI_MntYmd As String _
                                       , ByRef PO_ErrMsg As String) As Integer

        ' The return stays -255 unless RunSql reports OK. Exceptions are caught below and also
        ' leave -255.
        Insert_D11_URI_HD = -255
        Dim eRet As Com01Def.Com01Err

        Dim strSQL As New System.Text.StringBuilder
        Try

            PO_ErrMsg = ""

            strSQL.Length = 0

            ' AppendLine puts a line break after each fragment, and SQL treats it as whitespace.
            ' The VALUES section must list values in exactly this column order, so a new column
            ' needs an entry in both places.
            strSQL.AppendLine("INSERT INTO D11_URI_HD (")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" DATA_NO, ")
            strSQL.AppendLine(" SETL_YMD, ")
            strSQL.AppendLine(" MON_SIMYMD, ")
            strSQL.AppendLine(" APPROVAL_FL, ")
            strSQL.AppendLine(" APPROVER_CD, ")
            strSQL.AppendLine(" APPROVAL_YMD, ")
            strSQL.AppendLine(" DEN_YMD, ")
            strSQL.AppendLine(" HAIT_YMD, ")
            strSQL.AppendLine(" TIKU_CD, ")
            strSQL.AppendLine(" DEN_NO, ")
            strSQL.AppendLine(" SEQSK_CD, ")
            strSQL.AppendLine(" TOKSK_CD, ")
            strSQL.AppendLine(" TOKSK_NM1, ")
            strSQL.AppendLine(" TOKSK_NM2, ")
            strSQL.AppendLine(" UNSOU_CD, ")
            strSQL.AppendLine(" SOUFU_CD, ")
            strSQL.AppendLine(" KOSUU, ")
            strSQL.AppendLine(" MAISUU, ")
            strSQL.AppendLine(" GOTANTOU, ")
            strSQL.AppendLine(" GENKAKE_FL, ")
            strSQL.AppendLine(" TAX_PROC_FL, ")
            strSQL.AppendLine(" JDATA_NO, ")
            strSQL.AppendLine(" JYU_NO, ")
            strSQL.AppendLine(" TOKSK_TNO, ")
            strSQL.AppendLine(" TAN_CD, ")
            strSQL.AppendLine(" BUKA_CD, ")
            strSQL.AppendLine(" JIGYOU_CD, ")
            strSQL.AppendLine(" PROJ_CD, ")
            strSQL.AppendLine(" KENMEI, ")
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
            strSQL.AppendLine(" BUSYO_CD, ")
            strSQL.AppendLine(" BUSYO_NM, ")
            strSQL.AppendLine(" SIME_YMD, ")
            strSQL.AppendLine(" KEIJO_FL, ")
            strSQL.AppendLine(" TEKI_CD, ")
            strSQL.AppendLine(" TEKI_NM1, ")
            strSQL.AppendLine(" TEKI_NM2, ")
            strSQL.AppendLine(" TUKA_CD, ")
            strSQL.AppendLine(" RATE, ")
            strSQL.AppendLine(" SHIP_VIA, ")
            strSQL.AppendLine(" VESSEL_NAME_TITLE, ")
            strSQL.AppendLine(" VESSEL_NAME, ")
            strSQL.AppendLine(" MEMO, ")
            strSQL.AppendLine(" CHECK_FL, ")
            strSQL.AppendLine(" DEN_FL, ")
            strSQL.AppendLine(" OKURI_FL, ")
            strSQL.AppendLine(" RABEL_FL, ")
            strSQL.AppendLine(" PACKLIST_FL, ")
            strSQL.AppendLine(" INVOICE_FL, ")
            strSQL.AppendLine(" SYU_LIST_FL, ")
            strSQL.AppendLine(" TENSO_FL, ")
            strSQL.AppendLine(" SEIQ_FL, ")
            strSQL.AppendLine(" IMPORT_FL, ")
            strSQL.AppendLine(" TOTAL_KIN, ")
            strSQL.AppendLine(" LINE_CNT, ")
            strSQL.AppendLine(" MNT_PG_ID, ")
            strSQL.AppendLine(" MNT_PC_NM, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" CHG_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine(") VALUES (")
            ' Code columns call Com06_ForSql with False as the second argument. Free-text columns
            ' such as names, addresses, contact and memo use the one-argument form.
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.KAISYA_CD, False) & "', ")
            strSQL.AppendLine(" " & PI_HdStruct.DATA_NO & ", ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.SETL_YMD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.MON_SIMYMD, False) & "', ")
            ' When DEN_NO equals 999999999, the approval columns ignore the struct's approval
            ' fields. The flag is set to Approval_Appr, the approver to TAN_CD and the approval
            ' date to DEN_YMD. Any other DEN_NO copies APPROVAL_FL, APPROVER_CD and APPROVAL_YMD
            ' as given.
            If PI_HdStruct.DEN_NO = 999999999 Then
                strSQL.AppendLine(" '" & Com01Def.Com01_UriApproval.Approval_Appr & "', ")
                strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TAN_CD, False) & "', ")
                strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.DEN_YMD, False) & "', ")
            Else
                strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.APPROVAL_FL, False) & "', ")
                strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.APPROVER_CD, False) & "', ")
                strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.APPROVAL_YMD, False) & "', ")
            End If
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.DEN_YMD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.HAIT_YMD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TIKU_CD, False) & "', ")
            ' DEN_NO is written unquoted as a number, so the value tested above is stored as it
            ' is.
            strSQL.AppendLine(" " & PI_HdStruct.DEN_NO & ", ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.SEQSK_CD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TOKSK_CD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TOKSK_NM1) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TOKSK_NM2) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.UNSOU_CD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.SOUFU_CD, False) & "', ")
            ' Counts, flags and numeric codes are concatenated unquoted. A non-numeric value here
            ' would break the statement text rather than being escaped.
            strSQL.AppendLine(" " & PI_HdStruct.KOSUU & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.MAISUU & ", ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.GOTANTOU) & "', ")
            strSQL.AppendLine(" " & PI_HdStruct.GENKAKE_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.TAX_PROC_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.JDATA_NO & ", ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.JYU_NO.Trim.PadLeft(9), False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TOKSK_TNO) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TAN_CD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.BUKA_CD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.JIGYOU_CD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.PROJ_CD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.KENMEI) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.NOUNYU_CD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.NOUNYU_NM1) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.NOUNYU_NM2) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.POST_NO) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.ADR1) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.ADR2) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.ADR3) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.ADR4) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TELNO) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.FAXNO) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.NOUNYU_GOTANTOU) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.BUSYO_CD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.BUSYO_NM) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.SIME_YMD, False) & "', ")
            strSQL.AppendLine(" " & PI_HdStruct.KEIJO_FL & ", ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TEKI_CD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TEKI_NM1) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TEKI_NM2) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.TUKA_CD, False) & "', ")
            strSQL.AppendLine(" " & PI_HdStruct.RATE & ", ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.SHIP_VIA) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.VESSEL_NAME_TITLE, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.VESSEL_NAME) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.MEMO) & "', ")

            ' The ten output and status flags come straight from the struct and are written in the
            ' column order above.
            strSQL.AppendLine(" " & PI_HdStruct.CHECK_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.DEN_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.OKURI_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.RABEL_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.PACKLIST_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.INVOICE_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.SYU_LIST_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.TENSO_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.SEIQ_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.IMPORT_FL & ", ")

            ' TOTAL_KIN and LINE_CNT are computed here from the body lines in PI_HdStruct.Bd, not
            ' read from header fields.
            Dim Cnt As Integer = 0
            Dim vRet_TotalKin As Decimal
            vRet_TotalKin = 0
            ' Lines whose KousinSiji is Del are skipped entirely. Lines with DelChk set count
            ' toward neither the total nor the line count. Two remaining lines, one with ZEIOFF
            ' 1000 and IKKATUZEI 100 and one with ZEIOFF 500 and IKKATUZEI 0, give a TOTAL_KIN of
            ' 1600. An empty Bd gives 0 for both values.
            For intRow = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(intRow).KousinSiji <> enmKouSiji.Del Then
                    If Not PI_HdStruct.Bd(intRow).DelChk Then
                        ''消費税
                        vRet_TotalKin = vRet_TotalKin + (PI_HdStruct.Bd(intRow).ZEIOFF + PI_HdStruct.Bd(intRow).IKKATUZEI)
                    End If
                    ''行数
                    If Not PI_HdStruct.Bd(intRow).DelChk Then
                        ' Lines with DENKU_CD "991" or "992" always count. Any other line counts
                        ' only if its LINE_NO is below FK01.gunyTAX_LAST_LINE_NO. With a threshold
                        ' of 999, ordinary lines numbered 1, 2 and 999 count as 2, and adding a
                        ' "991" line numbered 999 makes 3.
                        If PI_HdStruct.Bd(intRow).DENKU_CD = "991" Or
                           PI_HdStruct.Bd(intRow).DENKU_CD = "992" Then
                            Cnt = Cnt + 1
                        ElseIf PI_HdStruct.Bd(intRow).LINE_NO < FK01.gunyTAX_LAST_LINE_NO Then
                            Cnt = Cnt + 1
                        End If
                    End If
                End If
            Next
            ' The summed decimal and the count are concatenated into the text unquoted.
            strSQL.AppendLine(" " & vRet_TotalKin & ", ")
            strSQL.AppendLine(" " & Cnt & ", ")
            ' MNT_PG_ID is always the literal 'C22', and MNT_PC_NM comes from the global
            ' FK01.gstrTanmatuName.
            strSQL.AppendLine(" 'C22', ")
            strSQL.AppendLine(" '" & Com06_ForSql(FK01.gstrTanmatuName, False) & "', ")
            ' As in the D08 insert, the registration, maintenance and change dates all take
            ' PI_MntYmd.
            strSQL.AppendLine(" '" & Com06_ForSql(PI_MntYmd, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_MntYmd, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_MntYmd, False) & "', ")
            ' Unlike the D08 routines, the operator comes from the struct's INPMAN rather than
            ' from FK01.gstrInpMan.
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.INPMAN, False) & "', ")
            ' A new header starts with CNTER at 0.
            strSQL.AppendLine(" " & 0 & " ")
            strSQL.AppendLine(") ")
            ' The result mapping matches Insert_D08_JYU_SYUKKA: only OK returns 0. Each failure
            ' message names the header's DATA_NO.
            Select Case m_Com01.RunSql(strSQL.ToString)
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" _
                                & vbCrLf & "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" _
                                & vbCrLf & "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"

                Case Com01Def.Com01Err.OK
                    Insert_D11_URI_HD = 0


                Case Else
                    PO_ErrMsg = "売上データヘッダの追加に失敗しました。" _
                                & vbCrLf & "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"

            End Select

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function

#End Region

#End Region

End Class
