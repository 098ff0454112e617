' Writes sales header rows (D11_URI_HD) and sales detail rows (D12_URI_BD) by building literal SQL
' text and passing it to m_Com01.RunSql, which returns a Com01Err status and, through a ByRef
' argument, the affected row count. Every method follows the same shape: the return value is
' preset to -255, PO_ErrMsg is cleared, the statement runs, and the status is mapped to a Japanese
' message before a GoTo to Err_Exit, so only a fully passed Select reaches the assignment of 0.
' The header update also derives TOTAL_KIN and LINE_CNT from the detail list carried in the header
' structure. For that reason, the caller's Bd collection must already reflect the final state of
' the lines, including which ones are deleted.
Imports System.Text
Partial Public Class CLS_D11_Uri

    '=========================================================================================
    '   売上データ（ヘッダ）の更新を行う
    '   
    '   [Arguments]
    '       PI_HdStruct : 構造体
    '       PI_MntYmd   : 日付
    '       PO_ErrMsg   : エラーメッセージ
    '
    '   [Return Value]
    '       0         : 正常終了
    '       0以外     : エラー
    '=========================================================================================
    Public Function Update_D11_URI_HD(ByRef PI_HdStruct As gtypUriHd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "Update_D11_URI_HD"

        ' Preset failure code: every GoTo Err_Exit and the Catch block leave the function with
        ' -255, so callers test for a nonzero result rather than for a specific error value.
        Update_D11_URI_HD = -255

        Try

            ' Cleared first so that a zero return always comes with an empty message, and any
            ' failure path overwrites it with text naming the header DATA_NO.
            PO_ErrMsg = ""

            Dim enRtn As Com01Def.Com01Err
            Dim intRows As Integer
            Dim strSql As New StringBuilder

            strSql.Length = 0
            ' Text columns are wrapped in single quotes after passing through Com06_ForSql, while
            ' numeric and flag columns such as DEN_NO, KOSUU and the *_FL values are appended
            ' unquoted. Changing a column's type means moving it between these two forms.
            strSql.AppendLine("UPDATE D11_URI_HD SET ")
            strSql.AppendLine(" SETL_YMD = '" & Com06_ForSql(PI_HdStruct.SETL_YMD, False) & "', ")
            strSql.AppendLine(" MON_SIMYMD = '" & Com06_ForSql(PI_HdStruct.MON_SIMYMD, False) & "', ")
            strSql.AppendLine(" APPROVAL_FL= '" & Com06_ForSql(CStr(PI_HdStruct.APPROVAL_FL), False) & "', ")
            strSql.AppendLine(" APPROVER_CD= '" & Com06_ForSql(PI_HdStruct.APPROVER_CD, False) & "', ")
            strSql.AppendLine(" APPROVAL_YMD= '" & Com06_ForSql(PI_HdStruct.APPROVAL_YMD, False) & "', ")
            strSql.AppendLine(" DEN_YMD = '" & Com06_ForSql(PI_HdStruct.DEN_YMD, False) & "', ")
            strSql.AppendLine(" HAIT_YMD = '" & Com06_ForSql(PI_HdStruct.HAIT_YMD, False) & "', ")
            strSql.AppendLine(" TIKU_CD = '" & Com06_ForSql(PI_HdStruct.TIKU_CD, False) & "', ")
            strSql.AppendLine(" DEN_NO = " & PI_HdStruct.DEN_NO & ", ")
            strSql.AppendLine(" SEQSK_CD = '" & Com06_ForSql(PI_HdStruct.SEQSK_CD, False) & "', ")
            strSql.AppendLine(" TOKSK_CD = '" & Com06_ForSql(PI_HdStruct.TOKSK_CD, False) & "', ")
            strSql.AppendLine(" TOKSK_NM1 = '" & Com06_ForSql(PI_HdStruct.TOKSK_NM1, False) & "', ")
            strSql.AppendLine(" TOKSK_NM2 = '" & Com06_ForSql(PI_HdStruct.TOKSK_NM2, False) & "', ")
            strSql.AppendLine(" UNSOU_CD = '" & Com06_ForSql(PI_HdStruct.UNSOU_CD, False) & "', ")
            strSql.AppendLine(" SOUFU_CD = '" & Com06_ForSql(PI_HdStruct.SOUFU_CD, False) & "', ")
            strSql.AppendLine(" KOSUU = " & PI_HdStruct.KOSUU & ", ")
            strSql.AppendLine(" MAISUU = " & PI_HdStruct.MAISUU & ", ")
            strSql.AppendLine(" GOTANTOU = '" & Com06_ForSql(PI_HdStruct.GOTANTOU, False) & "', ")
            strSql.AppendLine(" GENKAKE_FL = " & CStr(PI_HdStruct.GENKAKE_FL) & ", ")
            strSql.AppendLine(" TAX_PROC_FL = " & CStr(PI_HdStruct.TAX_PROC_FL) & ", ")
            strSql.AppendLine(" JDATA_NO = " & PI_HdStruct.JDATA_NO & ", ")
            ' JYU_NO is trimmed and then right-aligned to a width of 9 with leading spaces, so "
            ' 123 " is stored as six spaces followed by 123. A value already 9 or more characters
            ' long is left unchanged by PadLeft. The detail insert and update apply the same
            ' formatting, so header and detail values compare equal.
            strSql.AppendLine(" JYU_NO = '" & Com06_ForSql(PI_HdStruct.JYU_NO.Trim.PadLeft(9), False) & "', ")
            strSql.AppendLine(" TOKSK_TNO = '" & Com06_ForSql(PI_HdStruct.TOKSK_TNO, False) & "', ")
            strSql.AppendLine(" TAN_CD = '" & Com06_ForSql(PI_HdStruct.TAN_CD, False) & "', ")
            strSql.AppendLine(" BUKA_CD = '" & Com06_ForSql(PI_HdStruct.BUKA_CD, False) & "', ")
            strSql.AppendLine(" JIGYOU_CD = '" & Com06_ForSql(PI_HdStruct.JIGYOU_CD, False) & "', ")
            strSql.AppendLine(" PROJ_CD = '" & Com06_ForSql(PI_HdStruct.PROJ_CD, False) & "', ")
            strSql.AppendLine(" KENMEI = '" & Com06_ForSql(PI_HdStruct.KENMEI, False) & "', ")
            strSql.AppendLine(" NOUNYU_CD = '" & Com06_ForSql(PI_HdStruct.NOUNYU_CD, False) & "', ")
            strSql.AppendLine(" NOUNYU_NM1 = '" & Com06_ForSql(PI_HdStruct.NOUNYU_NM1, False) & "', ")
            strSql.AppendLine(" NOUNYU_NM2 = '" & Com06_ForSql(PI_HdStruct.NOUNYU_NM2, False) & "', ")
            strSql.AppendLine(" POST_NO = '" & Com06_ForSql(PI_HdStruct.POST_NO, False) & "', ")
            strSql.AppendLine(" ADR1 = '" & Com06_ForSql(PI_HdStruct.ADR1, False) & "', ")
            strSql.AppendLine(" ADR2 = '" & Com06_ForSql(PI_HdStruct.ADR2, False) & "', ")
            strSql.AppendLine(" ADR3 = '" & Com06_ForSql(PI_HdStruct.ADR3, False) & "', ")
            strSql.AppendLine(" ADR4 = '" & Com06_ForSql(PI_HdStruct.ADR4, False) & "', ")
            strSql.AppendLine(" TELNO = '" & Com06_ForSql(PI_HdStruct.TELNO, False) & "', ")
            strSql.AppendLine(" FAXNO = '" & Com06_ForSql(PI_HdStruct.FAXNO, False) & "', ")
            strSql.AppendLine(" NOUNYU_GOTANTOU = '" & Com06_ForSql(PI_HdStruct.NOUNYU_GOTANTOU, False) & "', ")
            strSql.AppendLine(" BUSYO_CD = '" & Com06_ForSql(PI_HdStruct.BUSYO_CD, False) & "', ")
            strSql.AppendLine(" BUSYO_NM = '" & Com06_ForSql(PI_HdStruct.BUSYO_NM, False) & "', ")
            strSql.AppendLine(" SIME_YMD = '" & Com06_ForSql(PI_HdStruct.SIME_YMD, False) & "', ")
            strSql.AppendLine(" KEIJO_FL = " & CStr(PI_HdStruct.KEIJO_FL) & ", ")
            strSql.AppendLine(" TEKI_CD = '" & Com06_ForSql(PI_HdStruct.TEKI_CD, False) & "', ")
            strSql.AppendLine(" TEKI_NM1 = '" & Com06_ForSql(PI_HdStruct.TEKI_NM1, False) & "', ")
            strSql.AppendLine(" TEKI_NM2 = '" & Com06_ForSql(PI_HdStruct.TEKI_NM2, False) & "', ")
            strSql.AppendLine(" TUKA_CD = '" & Com06_ForSql(PI_HdStruct.TUKA_CD, False) & "', ")
            strSql.AppendLine(" RATE = " & PI_HdStruct.RATE & ", ")
            strSql.AppendLine(" SHIP_VIA = '" & Com06_ForSql(PI_HdStruct.SHIP_VIA, False) & "', ")
            strSql.AppendLine(" VESSEL_NAME_TITLE = '" & Com06_ForSql(PI_HdStruct.VESSEL_NAME_TITLE, False) & "', ")
            strSql.AppendLine(" VESSEL_NAME = '" & Com06_ForSql(PI_HdStruct.VESSEL_NAME, False) & "', ")
            strSql.AppendLine(" MEMO = '" & Com06_ForSql(PI_HdStruct.MEMO, False) & "', ")
            strSql.AppendLine(" CHECK_FL = " & PI_HdStruct.CHECK_FL & ", ")
            strSql.AppendLine(" DEN_FL = " & PI_HdStruct.DEN_FL & ", ")
            strSql.AppendLine(" OKURI_FL = " & PI_HdStruct.OKURI_FL & ", ")
            strSql.AppendLine(" RABEL_FL = " & PI_HdStruct.RABEL_FL & ", ")
            strSql.AppendLine(" PACKLIST_FL = " & PI_HdStruct.PACKLIST_FL & ", ")
            strSql.AppendLine(" INVOICE_FL = " & PI_HdStruct.INVOICE_FL & ", ")
            strSql.AppendLine(" SYU_LIST_FL = " & PI_HdStruct.SYU_LIST_FL & ", ")
            strSql.AppendLine(" TENSO_FL = " & CStr(PI_HdStruct.TENSO_FL) & ", ")
            strSql.AppendLine(" SEIQ_FL = " & PI_HdStruct.SEIQ_FL & ", ")

            ' These two aggregates are recomputed from the in-memory detail list on every header
            ' update rather than read back from D12_URI_BD. The column values are therefore only
            ' as correct as PI_HdStruct.Bd.
            Dim intTaxLineCnt As Integer = 0
            Dim decTotalKin As Decimal = 0
            ' A line contributes only when its KousinSiji is not Del and DelChk is False. For
            ' example, with lines {Del}, {991, LINE_NO past the limit}, {normal, LINE_NO below the
            ' limit}, the total is ZEIOFF+IKKATUZEI of the last two and the count is 2.
            For ii_Bd As Integer = 0 To PI_HdStruct.Bd.Count - 1
                '明細に削除指示が出てる場合は対象外
                If PI_HdStruct.Bd(ii_Bd).KousinSiji <> enmKouSiji.Del Then
                    '明細で削除チェックされてない場合
                    If PI_HdStruct.Bd(ii_Bd).DelChk = False Then
                        ' The amount adds the pre-tax amount and the lump tax per line. A line
                        ' with ZEIOFF 1000 and IKKATUZEI 100 adds 1100 to TOTAL_KIN.
                        decTotalKin += PI_HdStruct.Bd(ii_Bd).ZEIOFF + PI_HdStruct.Bd(ii_Bd).IKKATUZEI
                    End If
                    '明細で削除チェックされてない場合
                    If PI_HdStruct.Bd(ii_Bd).DelChk = False Then

                        '手数料か雑の場合
                        If PI_HdStruct.Bd(ii_Bd).DENKU_CD = "991" _
                            Or PI_HdStruct.Bd(ii_Bd).DENKU_CD = "992" Then
                            intTaxLineCnt += 1
                        Else
                            '余白行以下の場合はカウントしない
                            If PI_HdStruct.Bd(ii_Bd).LINE_NO < gunyTAX_LAST_LINE_NO Then
                                intTaxLineCnt += 1
                            End If
                        End If
                    End If
                End If
            Next

            strSql.AppendLine(" TOTAL_KIN = " & decTotalKin & ", ")
            strSql.AppendLine(" LINE_CNT = " & intTaxLineCnt & ", ")
            ' The maintenance program id is fixed text here, while the terminal name comes from
            ' the shared FK01.gstrTanmatuName and the date from the caller. MNT_YMD and CHG_YMD
            ' both receive PI_MntYmd.
            strSql.AppendLine(" MNT_PG_ID = 'C22', ")
            strSql.AppendLine(" MNT_PC_NM = '" & Com06_ForSql(FK01.gstrTanmatuName, False) & "', ")
            strSql.AppendLine(" MNT_YMD = '" & Com06_ForSql(PI_MntYmd, False) & "', ")
            strSql.AppendLine(" CHG_YMD = '" & Com06_ForSql(PI_MntYmd, False) & "', ")
            strSql.AppendLine(" INPMAN = '" & Com06_ForSql(PI_HdStruct.INPMAN, False) & "', ")
            ' The counter is incremented inside the statement itself, so each successful update
            ' raises CNTER by one relative to whatever the row currently holds.
            strSql.AppendLine(" CNTER = (CNTER + 1) ")
            strSql.AppendLine("WHERE ")
            ' The row is located by DATA_NO and KAISYA_CD only. Fields in the SET list such as
            ' DEN_NO can therefore be changed, but the key columns cannot.
            strSql.AppendLine(" DATA_NO = " & PI_HdStruct.DATA_NO & " AND ")
            strSql.AppendLine(" KAISYA_CD = '" & Com06_ForSql(PI_HdStruct.KAISYA_CD, False) & "' ")

            ' RunSql fills intRows through its ByRef argument. That count is only meaningful when
            ' the status is None.
            enRtn = m_Com01.RunSql(strSql.ToString, intRows)
            Select Case enRtn
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    GoTo Err_Exit
                Case Com01Def.Com01Err.None
                    ' A successful statement that matched no row is still a failure here: the
                    ' header is expected to exist, so the caller gets -255 with an "no data to
                    ' update" message.
                    If intRows = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                                    "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                        GoTo Err_Exit
                    End If
                ' Any status other than LockErr or None, including PrKeyErr, falls into this
                ' generic update-failure message.
                Case Else
                    PO_ErrMsg = "売上データヘッダの更新に失敗しました。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_HdStruct.DATA_NO & "])"
                    GoTo Err_Exit
            End Select

            Update_D11_URI_HD = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself. The message therefore ends with
            ' the declaring class and method name after the exception text, and the return value
            ' stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

' Reached both by the GoTo statements inside Try and by falling out of Try or Catch. Exit Function
' returns whatever value was last assigned: 0 on success, -255 otherwise.
Err_Exit:
        Exit Function

    End Function

    '=========================================================================================
    '   売上データ（ヘッダ）の削除を行う
    '   
    '   [Arguments]
    '       PI_KaisyaCd : 会社コード
    '       PI_DataNo   : データ№
    '       PO_ErrMsg   : エラーメッセージ
    '
    '   [Return Value]
    '       0         : 正常終了
    '       0以外     : エラー
    '=========================================================================================
    Public Function Delete_D11_URI_HD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "Delete_D11_URI_HD"

        ' Same failure preset as the update: only a None or handled status reaches the assignment
        ' of 0.
        Delete_D11_URI_HD = -255

        Try

            PO_ErrMsg = ""

            Dim enRtn As Com01Def.Com01Err
            Dim intRows As Integer
            Dim strSql As String = ""

            ' Only the D11_URI_HD row for this company and data number is removed; this method
            ' issues no statement against D12_URI_BD.
            strSql = strSql & "DELETE FROM D11_URI_HD "
            strSql = strSql & "WHERE "
            strSql = strSql & " DATA_NO = " & PI_DataNo & " AND "
            strSql = strSql & " KAISYA_CD = '" & Com06_ForSql(PI_KaisyaCd, False) & "' "

            enRtn = m_Com01.RunSql(strSql, intRows)
            Select Case enRtn
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                    GoTo Err_Exit
                ' Unlike the updates, the row count is not checked, so deleting a header that is
                ' already gone returns 0.
                Case Com01Def.Com01Err.None
                    '処理なし
                Case Else
                    ' A primary-key or any other non-lock status is reported with the header
                    ' update-failure wording, even though the statement is a delete.
                    PO_ErrMsg = "売上データヘッダの更新に失敗しました。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                    GoTo Err_Exit
            End Select

            Delete_D11_URI_HD = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

Err_Exit:
        Exit Function

    End Function

    '=========================================================================================
    '   売上データ（ボディ）の登録を行う
    '   
    '   [Arguments]
    '       PI_KaisyaCd : 会社コード
    '       PI_DataNo   : データNo
    '       PI_BdStruct : 構造体
    '       PI_MntYmd   : 日付
    '       PO_ErrMsg   : エラーメッセージ
    '
    '   [Return Value]
    '       0         : 正常終了
    '       0以外     : エラー
    '=========================================================================================
    Public Function Insert_D12_URI_BD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                                      ByRef PI_BdStruct As gtypUriBd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "Insert_D12_URI_BD"

        ' Preset failure code; the insert reports success only when RunSql returns None, and the
        ' row count is not inspected.
        Insert_D12_URI_BD = -255

        Try

            PO_ErrMsg = ""

            Dim enRtn As Com01Def.Com01Err
            Dim intRows As Integer
            Dim strSql As String = ""

            ' The column list and the VALUES list below must stay in the same order and have the
            ' same length. Adding a column means inserting both a name here and a value at the
            ' matching position.
            strSql = strSql & "INSERT INTO D12_URI_BD ("
            strSql = strSql & " KAISYA_CD, "
            strSql = strSql & " DATA_NO, "
            strSql = strSql & " MEI_SEQ, "
            strSql = strSql & " LINE_NO, "
            strSql = strSql & " DENKU_CD, "
            strSql = strSql & " JDATA_NO, "
            strSql = strSql & " JYU_NO, "
            strSql = strSql & " JMEI_SEQ, "
            strSql = strSql & " SOUKO_CD, "
            strSql = strSql & " HIN_CD, "
            strSql = strSql & " HIN_NM1, "
            strSql = strSql & " KIKAKU, "
            strSql = strSql & " HIN_SYU_CD, "
            strSql = strSql & " KAZEI_CD, "
            strSql = strSql & " ZEIRIT, "
            strSql = strSql & " TANKA_FL, "
            strSql = strSql & " IRI_SUR, "
            strSql = strSql & " CASE_SUR, "
            strSql = strSql & " TANI_JUR, "
            strSql = strSql & " SUR, "
            strSql = strSql & " TANI_NM, "
            strSql = strSql & " JUR, "
            strSql = strSql & " TANKA, "
            strSql = strSql & " KIN, "
            strSql = strSql & " ZEIOFF, "
            strSql = strSql & " ZEI, "
            strSql = strSql & " IKKATUZEI, "
            strSql = strSql & " GENTANKA, "
            strSql = strSql & " GENKA, "
            strSql = strSql & " GEN_ZEIOFF, "
            strSql = strSql & " GEN_ZEI, "
            strSql = strSql & " GAI_TANKA, "
            strSql = strSql & " GAI_KIN, "
            strSql = strSql & " BIKOU, "
            strSql = strSql & " CHECK_MK, "
            strSql = strSql & " TRK_YMD, "
            strSql = strSql & " MNT_YMD, "
            strSql = strSql & " CHG_YMD, "
            strSql = strSql & " INPMAN, "
            strSql = strSql & " CNTER "
            strSql = strSql & ") VALUES ("
            ' KAISYA_CD and DATA_NO come from the arguments rather than from the body structure,
            ' so the caller decides which header the line belongs to.
            strSql = strSql & " '" & Com06_ForSql(PI_KaisyaCd, False) & "', "
            strSql = strSql & " " & PI_DataNo & ", "
            strSql = strSql & " " & PI_BdStruct.MEI_SEQ & ", "
            strSql = strSql & " " & PI_BdStruct.LINE_NO & ", "
            strSql = strSql & " '" & Com06_ForSql(PI_BdStruct.DENKU_CD, False) & "', "
            strSql = strSql & " " & PI_BdStruct.JDATA_NO & ", "
            ' Same trim and left-pad to width 9 as the header's JYU_NO, keeping the two tables'
            ' values in the same format.
            strSql = strSql & " '" & Com06_ForSql(PI_BdStruct.JYU_NO.Trim.PadLeft(9), False) & "', "
            strSql = strSql & " " & PI_BdStruct.JMEI_SEQ & ", "
            strSql = strSql & " '" & Com06_ForSql(PI_BdStruct.SOUKO_CD, False) & "', "
            strSql = strSql & " '" & Com06_ForSql(PI_BdStruct.HIN_CD, False) & "', "
            strSql = strSql & " '" & Com06_ForSql(PI_BdStruct.HIN_NM1, False) & "', "
            strSql = strSql & " '" & Com06_ForSql(PI_BdStruct.KIKAKU, False) & "', "
            strSql = strSql & " '" & Com06_ForSql(PI_BdStruct.HIN_SYU_CD, False) & "', "
            strSql = strSql & " '" & Com06_ForSql(PI_BdStruct.KAZEI_CD, False) & "', "
            strSql = strSql & " " & PI_BdStruct.ZEIRIT & ", "
            strSql = strSql & " " & CStr(PI_BdStruct.TANKA_FL) & ", "
            strSql = strSql & " " & PI_BdStruct.IRI_SUR & ", "
            strSql = strSql & " " & PI_BdStruct.CASE_SUR & ", "
            strSql = strSql & " " & PI_BdStruct.TANI_JUR & ", "
            strSql = strSql & " " & PI_BdStruct.SUR & ", "
            strSql = strSql & " '" & Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', "
            ' Quantities above 9999999 are not written as given. For example, 12000000 is stored
            ' as 0, while 9999999 is stored unchanged. The update method applies the same cap.
            If PI_BdStruct.JUR <= 9999999 Then
                strSql = strSql & " " & PI_BdStruct.JUR & ", "
            Else
                strSql = strSql & " 0, "
            End If
            strSql = strSql & " " & PI_BdStruct.TANKA & ", "
            strSql = strSql & " " & PI_BdStruct.KIN & ", "
            strSql = strSql & " " & PI_BdStruct.ZEIOFF & ", "
            strSql = strSql & " " & PI_BdStruct.ZEI & ", "
            strSql = strSql & " " & PI_BdStruct.IKKATUZEI & ", "
            strSql = strSql & " " & PI_BdStruct.GENTANKA & ", "
            strSql = strSql & " " & PI_BdStruct.GENKA & ", "
            strSql = strSql & " " & PI_BdStruct.GEN_ZEIOFF & ", "
            strSql = strSql & " " & PI_BdStruct.GEN_ZEI & ", "
            strSql = strSql & " " & PI_BdStruct.GAI_TANKA & ", "
            strSql = strSql & " " & PI_BdStruct.GAI_KIN & ", "
            strSql = strSql & " '" & Com06_ForSql(PI_BdStruct.BIKOU, False) & "', "
            strSql = strSql & " " & PI_BdStruct.CHECK_MK & ", "
            ' The same date fills TRK_YMD, MNT_YMD and CHG_YMD on a new line. Later updates change
            ' only MNT_YMD and CHG_YMD, so TRK_YMD keeps the insert date.
            strSql = strSql & " '" & Com06_ForSql(PI_MntYmd, False) & "', "
            strSql = strSql & " '" & Com06_ForSql(PI_MntYmd, False) & "', "
            strSql = strSql & " '" & Com06_ForSql(PI_MntYmd, False) & "', "
            strSql = strSql & " '" & Com06_ForSql(PI_BdStruct.INPMAN, False) & "', "
            ' A new line starts with CNTER 0, which Update_D12_URI_BD then increments by one on
            ' each successful update.
            strSql = strSql & " " & 0 & " "
            strSql = strSql & ") "

            enRtn = m_Com01.RunSql(strSql, intRows)
            Select Case enRtn
                ' A primary-key error means a row with the same key was already present when the
                ' statement ran. The message names both DATA_NO and MEI_SEQ so the duplicate line
                ' can be found.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                    GoTo Err_Exit
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                    GoTo Err_Exit
                Case Com01Def.Com01Err.None
                    '処理なし
                Case Else
                    PO_ErrMsg = "売上データボディの追加に失敗しました。" & vbCrLf & _
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                    GoTo Err_Exit
            End Select

            Insert_D12_URI_BD = 0

        Catch ex As Exception
            ' Same frame-0 lookup as the header methods: the class and method name are appended
            ' after the exception message, and the return value remains -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

Err_Exit:
        Exit Function

    End Function

    '=========================================================================================
    '   売上データ（ボディ）の更新を行う
    '   
    '   [Arguments]
    '       PI_KaisyaCd : 会社コード
    '       PI_DataNo   : データNo
    '       PI_BdStruct : 構造体
    '       PI_MntYmd   : 日付
    '       PO_ErrMsg   : エラーメッセージ
    '
    '   [Return Value]
    '       0         : 正常終了
    '       0以外     : エラー
    '=========================================================================================
    Public Function Update_D12_URI_BD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, _
                                      ByRef PI_BdStruct As gtypUriBd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "Update_D12_URI_BD"

        ' Preset failure code; success requires a None status and at least one matched row.
        Update_D12_URI_BD = -255

        Try

            PO_ErrMsg = ""

            Dim enRtn As Com01Def.Com01Err
            Dim intRows As Integer
            Dim strSql As String = ""

            strSql = strSql & "UPDATE D12_URI_BD SET "

            ' LINE_NO can be rewritten here because it is not part of the WHERE clause. MEI_SEQ,
            ' which is in the WHERE clause, identifies the line and is never changed by this
            ' statement.
            strSql = strSql & " LINE_NO = " & PI_BdStruct.LINE_NO & ", "
            strSql = strSql & " DENKU_CD = '" & Com06_ForSql(PI_BdStruct.DENKU_CD, False) & "', "
            strSql = strSql & " JDATA_NO = " & PI_BdStruct.JDATA_NO & ", "
            ' Trim and left-pad to width 9, matching the header and the insert so the values stay
            ' comparable across the two tables.
            strSql = strSql & " JYU_NO = '" & Com06_ForSql(PI_BdStruct.JYU_NO.Trim.PadLeft(9), False) & "', "
            strSql = strSql & " JMEI_SEQ = " & PI_BdStruct.JMEI_SEQ & ", "
            strSql = strSql & " SOUKO_CD = '" & Com06_ForSql(PI_BdStruct.SOUKO_CD, False) & "', "
            strSql = strSql & " HIN_CD = '" & Com06_ForSql(PI_BdStruct.HIN_CD, False) & "', "
            strSql = strSql & " HIN_NM1 = '" & Com06_ForSql(PI_BdStruct.HIN_NM1, False) & "', "
            strSql = strSql & " KIKAKU = '" & Com06_ForSql(PI_BdStruct.KIKAKU, False) & "', "
            strSql = strSql & " HIN_SYU_CD = '" & Com06_ForSql(PI_BdStruct.HIN_SYU_CD, False) & "', "
            strSql = strSql & " KAZEI_CD = '" & Com06_ForSql(PI_BdStruct.KAZEI_CD, False) & "', "
            strSql = strSql & " ZEIRIT = " & PI_BdStruct.ZEIRIT & ", "
            strSql = strSql & " TANKA_FL = " & CStr(PI_BdStruct.TANKA_FL) & ", "
            strSql = strSql & " IRI_SUR = " & PI_BdStruct.IRI_SUR & ", "
            strSql = strSql & " CASE_SUR = " & PI_BdStruct.CASE_SUR & ", "
            strSql = strSql & " TANI_JUR = " & PI_BdStruct.TANI_JUR & ", "
            strSql = strSql & " SUR = " & PI_BdStruct.SUR & ", "
            strSql = strSql & " TANI_NM = '" & Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', "
            ' Same cap as the insert: a JUR above 9999999 is written as 0.
            If PI_BdStruct.JUR <= 9999999 Then
                strSql = strSql & " JUR = " & PI_BdStruct.JUR & ", "
            Else
                strSql = strSql & " JUR = 0, "
            End If
            strSql = strSql & " TANKA = " & PI_BdStruct.TANKA & ", "
            strSql = strSql & " KIN = " & PI_BdStruct.KIN & ", "
            strSql = strSql & " ZEIOFF = " & PI_BdStruct.ZEIOFF & ", "
            strSql = strSql & " ZEI = " & PI_BdStruct.ZEI & ", "
            strSql = strSql & " IKKATUZEI = " & PI_BdStruct.IKKATUZEI & ", "
            strSql = strSql & " GENTANKA = " & PI_BdStruct.GENTANKA & ", "
            strSql = strSql & " GENKA = " & PI_BdStruct.GENKA & ", "
            strSql = strSql & " GEN_ZEIOFF = " & PI_BdStruct.GEN_ZEIOFF & ", "
            strSql = strSql & " GEN_ZEI = " & PI_BdStruct.GEN_ZEI & ", "
            strSql = strSql & " GAI_TANKA = " & PI_BdStruct.GAI_TANKA & ", "
            strSql = strSql & " GAI_KIN = " & PI_BdStruct.GAI_KIN & ", "
            strSql = strSql & " BIKOU = '" & Com06_ForSql(PI_BdStruct.BIKOU, False) & "', "
            strSql = strSql & " CHECK_MK = " & PI_BdStruct.CHECK_MK & ", "
            ' TRK_YMD is deliberately absent from the SET list, so the original registration date
            ' survives updates.
            strSql = strSql & " MNT_YMD = '" & Com06_ForSql(PI_MntYmd, False) & "', "
            strSql = strSql & " CHG_YMD = '" & Com06_ForSql(PI_MntYmd, False) & "', "
            strSql = strSql & " INPMAN = '" & Com06_ForSql(PI_BdStruct.INPMAN, False) & "', "
            ' Incremented by one in SQL on each successful update, continuing from the 0 written
            ' by the insert.
            strSql = strSql & " CNTER = (CNTER + 1) "
            strSql = strSql & "WHERE "
            strSql = strSql & " DATA_NO = " & PI_DataNo & " AND "
            ' The line is matched by DATA_NO, MEI_SEQ and KAISYA_CD. A MEI_SEQ that was never
            ' inserted matches nothing and ends up in the zero-row branch below.
            strSql = strSql & " MEI_SEQ = " & PI_BdStruct.MEI_SEQ & " AND "
            strSql = strSql & " KAISYA_CD = '" & Com06_ForSql(PI_KaisyaCd, False) & "' "

            enRtn = m_Com01.RunSql(strSql, intRows)
            Select Case enRtn
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                    GoTo Err_Exit
                Case Com01Def.Com01Err.None
                    ' Zero matched rows are treated as an error here, just as in the header
                    ' update, so updating a line that is not in the table returns -255.
                    If intRows = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                                    "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                        GoTo Err_Exit
                    End If
                Case Else
                    PO_ErrMsg = "売上データボディの更新に失敗しました。" & vbCrLf & _
                                "(売上データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                    GoTo Err_Exit
            End Select

            Update_D12_URI_BD = 0

        Catch ex As Exception
            ' The exception text is combined with the class and method name from frame 0; the
            ' return value is left at its preset -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

Err_Exit:
        Exit Function

    End Function

End Class
