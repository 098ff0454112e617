' Writes the order body table D07_JYU_BD and the shipment history table D08_JYU_SYUKKA. Each
' function builds one INSERT, UPDATE or DELETE statement as text and runs it through the class
' field m_Com01.RunSql. It then turns the returned Com01Def.Com01Err status into an Integer
' result: 0 on success, -255 otherwise. On failure, PO_ErrMsg holds a Japanese message naming the
' data number and the detail keys involved. Company code, data number and, for body rows, JMEI_SEQ
' are the conditions the update and delete statements use to find rows. The shipment history
' insert takes its operator name from the shared FK01.gstrInpMan rather than from a parameter.
Option Strict On
Option Explicit On

Imports System.Text     'StringBuilderを使うときに必要

Partial Public Class CLS_D06_Jyu
    '************************************************************************************************
    '* NAME          Insert_D07_JYU_BD(       )                                                     *
    '*                                                                                              *
    '* Member of     CLS_D06_Jyu                                                                    *
    '*                                                                                              *
    '* Abstruct      受注データボディ登録処理                                                      *
    '*                                                                                              *
    '* Argument   :  ByVal PI_KaisyaCd       As String                                              *
    '*            :  ByVal PI_JDataNo        As Integer                                             *
    '*            :  ByVal PI_JyuNo          As String                                              *
    '*            :  ByRef PI_BDStruct       As gtypJyuBd                                           *
    '*            :  ByVal PI_MntYmd         As String                                              *
    '*            :  ByRef PO_ErrMsg         As String                                              *
    '*                                                                                              *
    '* Return           0 : SUCCESS                                                                 *
    '*               -255 : FAIL                                                                    *
    '*                                                                                              *
    '* Creation         2020.03.12                                                                  *
    '************************************************************************************************
    Public Function Insert_D07_JYU_BD(ByVal PI_KaisyaCd As String, _
                                      ByVal PI_JDataNo As Integer, _
                                      ByVal PI_JyuNo As String, _
                                      ByRef PI_BdStruct As gtypJyuBd, _
                                      ByVal PI_MntYmd As String, _
                                      ByRef PO_ErrMsg As String) As Integer

        ' Starting at -255 means every path that does not reach the OK case reports failure,
        ' including a thrown exception. Only that case overwrites this value with 0.
        Insert_D07_JYU_BD = -255

        Dim SRCV As Com01Def.Com01Err
        Dim SQL As New StringBuilder

        Try
            ' Clearing the message first means a successful call always returns an empty
            ' PO_ErrMsg, even if the caller passes in a variable that still holds text from an
            ' earlier failure.
            PO_ErrMsg = ""
            '受注データボディ
            SQL.Length = 0
            ' The 49 column names listed here must line up one for one with the 49 values appended
            ' after VALUES. A column added, removed or reordered in one list must be changed at
            ' the same position in the other, or values land in the wrong columns or the statement
            ' fails.
            SQL.AppendLine("INSERT INTO D07_JYU_BD (")
            SQL.AppendLine(" KAISYA_CD, ")                 '会社コード
            SQL.AppendLine(" JDATA_NO, ")                  'データＮＯ
            SQL.AppendLine(" JYU_NO, ")                    '受注№
            SQL.AppendLine(" JMEI_SEQ, ")                  '受注明細ＳＥＱ
            SQL.AppendLine(" LINE_NO, ")                   'Lineデータ№
            SQL.AppendLine(" MDATA_NO, ")                  '見積データNo
            SQL.AppendLine(" MIT_NO, ")                    '見積Ｎｏ
            SQL.AppendLine(" DENKU_CD, ")                  '伝区ｺｰﾄﾞ
            SQL.AppendLine(" SYUKKA_FL, ")                 '出荷フラグ
            SQL.AppendLine(" SOUKO_CD, ")                  '倉庫コード
            SQL.AppendLine(" HIN_CD, ")                    '品目コード
            SQL.AppendLine(" HIN_NM1, ")                   '品名
            SQL.AppendLine(" KIKAKU, ")                    '規格
            SQL.AppendLine(" HIN_SYU_CD, ")                '品種コード
            SQL.AppendLine(" KAZEI_CD, ")                  '課税区分
            SQL.AppendLine(" ZEIRIT, ")                    '税率
            SQL.AppendLine(" TANKA_FL, ")                  '単価フラグ
            SQL.AppendLine(" IRI_SUR, ")                   '入数
            SQL.AppendLine(" CASE_SUR, ")                  'ケース数
            SQL.AppendLine(" TANI_JUR, ")                  '単位数量
            SQL.AppendLine(" SUR, ")                       '数量
            SQL.AppendLine(" TANI_NM, ")                   '単位名
            SQL.AppendLine(" JUR, ")                       '重量
            SQL.AppendLine(" TANKA, ")                     '単価
            SQL.AppendLine(" KIN, ")                       '金額
            SQL.AppendLine(" ZEIOFF, ")                    '非課税額
            SQL.AppendLine(" ZEI, ")                       '消費税
            SQL.AppendLine(" IKKATUZEI, ")                 '一括税額
            SQL.AppendLine(" GENTANKA, ")                  '原単価
            SQL.AppendLine(" GENKA, ")                     '原価
            SQL.AppendLine(" GEN_ZEIOFF, ")                '原価非課税額
            SQL.AppendLine(" GEN_ZEI, ")                   '原価消費税
            SQL.AppendLine(" NOUKI_YMD, ")                 '納期
            SQL.AppendLine(" GAI_TANKA, ")                 '外貨単価
            SQL.AppendLine(" GAI_KIN, ")                   '外貨金額
            SQL.AppendLine(" BIKOU, ")                     '備考
            SQL.AppendLine(" B_MIT_NO, ")                  '貴社発注書No
            SQL.AppendLine(" B_RECORD_NO, ")               '貴社項目№(行No)
            SQL.AppendLine(" B_KIBOU_NOUKI_YMD, ")         '希望納期
            SQL.AppendLine(" B_MIT_YMD, ")                 '発注日
            SQL.AppendLine(" B_HTU_YMD, ")                 '配達希望日(配達希望時間)
            SQL.AppendLine(" B_USER_NAME, ")               '発注者
            SQL.AppendLine(" B_USER_MAIL, ")               '発注者ﾒｰﾙｱﾄﾞｽ
            SQL.AppendLine(" CHECK_MK, ")                  'ﾁｪｯｸﾏｰｸ
            SQL.AppendLine(" TRK_YMD, ")                   '登録日付
            SQL.AppendLine(" MNT_YMD, ")                   '最終更新日付
            SQL.AppendLine(" CHG_YMD, ")                   '修正日付
            SQL.AppendLine(" INPMAN, ")                    '入力者
            SQL.AppendLine(" CNTER ")                      'カウンター
            SQL.AppendLine(") VALUES (")
            ' String fields are passed through Com06.Com06_ForSql with False and then wrapped in
            ' single quotes. Numeric fields such as PI_JDataNo are concatenated unquoted, so the
            ' quoting here must match each column's kind.
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "', ")      '会社コード
            SQL.AppendLine(" " & PI_JDataNo & ", ")                                    'データＮＯ
            ' The order number is trimmed and then right-aligned to nine characters. For example,
            ' "123 " becomes six spaces followed by "123". A value already nine or more characters
            ' long is left as is by PadLeft. A Nothing value makes Trim throw, so the call ends in
            ' the Catch block and returns -255.
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_JyuNo.Trim.PadLeft(9), False) & "', ") '受注№
            ' Update_D07_JYU_BD and Delete_D07_JYU_BD later find this row by JMEI_SEQ together
            ' with JDATA_NO and KAISYA_CD, so this value must be distinct within a data number.
            SQL.AppendLine(" " & PI_BdStruct.JMEI_SEQ & ", ")                          '受注明細ＳＥＱ
            SQL.AppendLine(" " & PI_BdStruct.LINE_NO & ", ")                           'Lineデータ№
            SQL.AppendLine(" " & PI_BdStruct.MDATA_NO & ", ")                          '見積データNo
            ' MIT_NO gets the same trim-and-pad-to-nine treatment as the order number. A string of
            ' "45" is therefore stored as seven spaces followed by "45".
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.MIT_NO.Trim.PadLeft(9), False) & "', ") '見積Ｎｏ
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.DENKU_CD, False) & "', ") '伝区ｺｰﾄﾞ
            ' The flag is converted with CStr and inserted without quotes, so the column receives
            ' the flag's numeric text form.
            SQL.AppendLine(" " & CStr(PI_BdStruct.SYUKKA_FL) & ", ")                   '出荷フラグ
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.SOUKO_CD, False) & "', ") '倉庫コード
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HIN_CD, False) & "', ")   '品目コード
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HIN_NM1, False) & "', ") '品名
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.KIKAKU, False) & "', ")  '規格
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HIN_SYU_CD, False) & "', ") '品種コード
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.KAZEI_CD, False) & "', ")   '課税区分
            SQL.AppendLine(" " & PI_BdStruct.ZEIRIT & ", ")                            '税率
            SQL.AppendLine(" " & CStr(PI_BdStruct.TANKA_FL) & ", ")                    '単価フラグ
            SQL.AppendLine(" " & PI_BdStruct.IRI_SUR & ", ")                           '入数
            SQL.AppendLine(" " & PI_BdStruct.CASE_SUR & ", ")                          'ケース数
            SQL.AppendLine(" " & PI_BdStruct.TANI_JUR & ", ")                          '単位数量
            SQL.AppendLine(" " & PI_BdStruct.SUR & ", ")                               '数量
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', ") '単位名
            ' A weight up to 9999999 is written as given. Anything larger is replaced by 0: a JUR
            ' of 12345678 inserts 0, while 9999999 inserts 9999999. Update_D07_JYU_BD applies the
            ' same limit, so both paths store the same value for the same input.
            If PI_BdStruct.JUR <= 9999999 Then
                SQL.AppendLine(" " & PI_BdStruct.JUR & ", ")                           '重量
            Else
                SQL.AppendLine(" " & "0" & ", ")                                       '重量
            End If
            SQL.AppendLine(" " & PI_BdStruct.TANKA & ", ")                             '単価
            SQL.AppendLine(" " & PI_BdStruct.KIN & ", ")                               '金額
            SQL.AppendLine(" " & PI_BdStruct.ZEIOFF & ", ")                            '非課税額
            SQL.AppendLine(" " & PI_BdStruct.ZEI & ", ")                               '消費税
            SQL.AppendLine(" " & PI_BdStruct.IKKATUZEI & ", ")                         '一括税額
            SQL.AppendLine(" " & PI_BdStruct.GENTANKA & ", ")                          '原単価
            SQL.AppendLine(" " & PI_BdStruct.GENKA & ", ")                             '原価
            SQL.AppendLine(" " & PI_BdStruct.GEN_ZEIOFF & ", ")                        '原価非課税額
            SQL.AppendLine(" " & PI_BdStruct.GEN_ZEI & ", ")                           '原価消費税
            ' The delivery date is written as quoted text exactly as the structure holds it. No
            ' date parsing or formatting happens here.
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.NOUKI_YMD, False) & "', ") '納期
            SQL.AppendLine(" " & PI_BdStruct.GAI_TANKA & ", ")                         '外貨単価
            SQL.AppendLine(" " & PI_BdStruct.GAI_KIN & ", ")                           '外貨金額
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.BIKOU, False) & "', ")  '備考
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.B_MIT_NO, False) & "', ")          '貴社発注書No
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.B_RECORD_NO, False) & "', ")       '貴社項目№(行No)
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.B_KIBOU_NOUKI_YMD, False) & "', ") '希望納期
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.B_MIT_YMD, False) & "', ")         '発注日
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.B_HTU_YMD, False) & "', ")         '配達希望日(配達希望時間)
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.B_USER_NAME, False) & "', ")       '発注者
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.B_USER_MAIL, False) & "', ")       '発注者ﾒｰﾙｱﾄﾞｽ
            ' CHECK_MK is inserted unquoted, like the other numeric fields.
            SQL.AppendLine(" " & PI_BdStruct.CHECK_MK & ", ")                          'ﾁｪｯｸﾏｰｸ
            ' The same PI_MntYmd fills the registration, last-update and modification dates.
            ' Update_D07_JYU_BD later rewrites only MNT_YMD and CHG_YMD, so TRK_YMD keeps the date
            ' of this insert.
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")        '登録日付
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")        '最終更新日付
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")        '修正日付
            ' The operator comes from the structure's INPMAN field here. Insert_D08_JYU_SYUKKA
            ' instead reads the shared FK01.gstrInpMan.
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.INPMAN, False) & "', ") '入力者
            ' A new row always starts with counter 0. Each successful Update_D07_JYU_BD then adds
            ' one to it.
            SQL.AppendLine(" " & 0 & " ")                                              'カウンター
            SQL.AppendLine(") ")

            ' This uses the one-argument form of RunSql, so only the status is examined. No
            ' affected-row count is read for the insert.
            SRCV = m_Com01.RunSql(SQL.ToString)
            ' Each status maps to a result. PrKeyErr and LockErr get specific messages, OK yields
            ' 0, and any other status gets a general failure message. All non-OK branches leave
            ' the -255 result in place.
            Select Case SRCV
                Case Com01Def.Com01Err.PrKeyErr
                    ' The message appends the data number and detail SEQ so the user can tell
                    ' which body line clashed with an existing key.
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbNewLine & _
                                "(受注データボディ　データNo[" & CStr(PI_JDataNo) & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "])"
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbNewLine & _
                                "(受注データボディ　データNo[" & CStr(PI_JDataNo) & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "])"
                Case Com01Def.Com01Err.OK
                    ' This is the only place the function's result becomes 0.
                    Insert_D07_JYU_BD = 0
                Case Else
                    ' This covers every status other than PrKeyErr, LockErr and OK, with the same
                    ' data number and SEQ suffix.
                    PO_ErrMsg = "受注データボディの追加に失敗しました。" & vbNewLine & _
                                "(受注データボディ　データNo[" & CStr(PI_JDataNo) & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "])"
            End Select

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this function itself. The message therefore
            ' ends with this class's type name and this method's name beneath the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        End Try

    End Function
    '************************************************************************************************
    '* NAME          Update_D07_JYU_BD(       )                                                     *
    '*                                                                                              *
    '* Member of     CLS_D06_Jyu                                                                    *
    '*                                                                                              *
    '* Abstruct      受注データボディ更新処理                                                      *
    '*                                                                                              *
    '* Argument   :  ByVal PI_KaisyaCd       As String                                              *
    '*            :  ByVal PI_JDataNo        As Integer                                             *
    '*            :  ByVal PI_JyuNo          As String                                              *
    '*            :  ByRef PI_BDStruct       As gtypJyuBd                                           *
    '*            :  ByVal PI_MntYmd         As String                                              *
    '*            :  ByRef PO_ErrMsg         As String                                              *
    '*                                                                                              *
    '* Return           0 : SUCCESS                                                                 *
    '*               -255 : FAIL                                                                    *
    '*                                                                                              *
    '* Creation         2020.03.12                                                                  *
    '************************************************************************************************
    Public Function Update_D07_JYU_BD(ByVal PI_KaisyaCd As String, _
                                    ByVal PI_JDataNo As Integer, _
                                    ByVal PI_JyuNo As String, _
                                    ByRef PI_BdStruct As gtypJyuBd, _
                                    ByVal PI_MntYmd As String, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' As with the insert, failure is the default, and only an OK status with at least one
        ' updated row changes it to 0.
        Update_D07_JYU_BD = -255

        Try
            PO_ErrMsg = ""
            '受注データボディ
            Dim SRCV As Com01Def.Com01Err
            Dim SQL As String = ""
            ' RunSql receives this variable and it is read afterwards as the number of rows the
            ' UPDATE touched.
            Dim UPDATE_CNT As Integer

            SQL = ""
            ' The SET list covers the body columns but not KAISYA_CD, JDATA_NO, JMEI_SEQ or
            ' TRK_YMD. The first three are the WHERE conditions, and TRK_YMD keeps the value
            ' written at insert time.
            SQL += "UPDATE D07_JYU_BD SET "
            ' JYU_NO is padded to nine characters exactly as in Insert_D07_JYU_BD, so an updated
            ' row stores the number in the same form as a freshly inserted one.
            SQL += " JYU_NO = '" & Com06.Com06_ForSql(PI_JyuNo.Trim.PadLeft(9), False) & "', "      '受注№
            SQL += " LINE_NO = " & PI_BdStruct.LINE_NO & ", "                                'Lineデータ№
            SQL += " MDATA_NO = " & PI_BdStruct.MDATA_NO & ", "                              '見積データNo
            ' MIT_NO is rewritten with the same nine-character left padding used on insert.
            SQL += " MIT_NO = '" & Com06.Com06_ForSql(PI_BdStruct.MIT_NO.Trim.PadLeft(9), False) & "', " '見積Ｎｏ
            SQL += " DENKU_CD = '" & Com06.Com06_ForSql(PI_BdStruct.DENKU_CD, False) & "', " '伝区ｺｰﾄﾞ
            SQL += " SYUKKA_FL = " & CStr(PI_BdStruct.SYUKKA_FL) & ", "                      '出荷フラグ
            SQL += " SOUKO_CD = '" & Com06.Com06_ForSql(PI_BdStruct.SOUKO_CD, False) & "', " '倉庫コード
            SQL += " HIN_CD = '" & Com06.Com06_ForSql(PI_BdStruct.HIN_CD, False) & "', "     '品目コード
            SQL += " HIN_NM1 = '" & Com06.Com06_ForSql(PI_BdStruct.HIN_NM1, False) & "', "  '品名
            SQL += " KIKAKU = '" & Com06.Com06_ForSql(PI_BdStruct.KIKAKU, False) & "', "    '規格
            SQL += " HIN_SYU_CD = '" & Com06.Com06_ForSql(PI_BdStruct.HIN_SYU_CD, False) & "', " '品種コード
            SQL += " KAZEI_CD = '" & Com06.Com06_ForSql(PI_BdStruct.KAZEI_CD, False) & "', "     '課税区分
            SQL += " ZEIRIT = " & PI_BdStruct.ZEIRIT & ", "                                  '税率
            SQL += " TANKA_FL = " & CStr(PI_BdStruct.TANKA_FL) & ", "                        '単価フラグ
            SQL += " IRI_SUR = " & PI_BdStruct.IRI_SUR & ", "                                '入数
            SQL += " CASE_SUR = " & PI_BdStruct.CASE_SUR & ", "                              'ケース数
            SQL += " TANI_JUR = " & PI_BdStruct.TANI_JUR & ", "                              '単位数量
            SQL += " SUR = " & PI_BdStruct.SUR & ", "                                        '数量
            SQL += " TANI_NM = '" & Com06.Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', "  '単位名
            ' This is the same weight limit as the insert: values above 9999999 are stored as 0,
            ' so a JUR of 10000000 becomes 0.
            If PI_BdStruct.JUR <= 9999999 Then
                SQL += " JUR = " & PI_BdStruct.JUR & ", "                                    '重量
            Else
                SQL += " JUR = 0" & ", "                                                     '重量
            End If
            SQL += " TANKA = " & PI_BdStruct.TANKA & ", "                                    '単価
            SQL += " KIN = " & PI_BdStruct.KIN & ", "                                        '金額
            SQL += " ZEIOFF = " & PI_BdStruct.ZEIOFF & ", "                                  '非課税額
            SQL += " ZEI = " & PI_BdStruct.ZEI & ", "                                        '消費税
            SQL += " IKKATUZEI = " & PI_BdStruct.IKKATUZEI & ", "                            '一括税額
            SQL += " GENTANKA = " & PI_BdStruct.GENTANKA & ", "                              '原単価
            SQL += " GENKA = " & PI_BdStruct.GENKA & ", "                                    '原価
            SQL += " GEN_ZEIOFF = " & PI_BdStruct.GEN_ZEIOFF & ", "                          '原価非課税額
            SQL += " GEN_ZEI = " & PI_BdStruct.GEN_ZEI & ", "                                '原価消費税
            SQL += " NOUKI_YMD = '" & Com06.Com06_ForSql(PI_BdStruct.NOUKI_YMD, False) & "', " '納期
            SQL += " GAI_TANKA = " & PI_BdStruct.GAI_TANKA & ", "                            '外貨単価
            SQL += " GAI_KIN = " & PI_BdStruct.GAI_KIN & ", "                                '外貨金額
            SQL += " BIKOU = '" & Com06.Com06_ForSql(PI_BdStruct.BIKOU, False) & "', "       '備考
            SQL += " B_MIT_NO = '" & Com06.Com06_ForSql(PI_BdStruct.B_MIT_NO, False) & "', "                     '貴社発注書No
            SQL += " B_RECORD_NO = '" & Com06.Com06_ForSql(PI_BdStruct.B_RECORD_NO, False) & "', "               '貴社項目№(行No)
            SQL += " B_KIBOU_NOUKI_YMD = '" & Com06.Com06_ForSql(PI_BdStruct.B_KIBOU_NOUKI_YMD, False) & "', "   '希望納期
            SQL += " B_MIT_YMD = '" & Com06.Com06_ForSql(PI_BdStruct.B_MIT_YMD, False) & "', "                   '発注日
            SQL += " B_HTU_YMD = '" & Com06.Com06_ForSql(PI_BdStruct.B_HTU_YMD, False) & "', "                   '配達希望日(配達希望時間)
            SQL += " B_USER_NAME = '" & Com06.Com06_ForSql(PI_BdStruct.B_USER_NAME, False) & "', "               '発注者
            SQL += " B_USER_MAIL = '" & Com06.Com06_ForSql(PI_BdStruct.B_USER_MAIL, False) & "', "               '発注者ﾒｰﾙｱﾄﾞｽ
            SQL += " CHECK_MK = " & PI_BdStruct.CHECK_MK & ", "                              'ﾁｪｯｸﾏｰｸ
            ' Only the last-update and modification dates take PI_MntYmd here, which leaves the
            ' original registration date untouched.
            SQL += " MNT_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', "             '最終更新日付
            SQL += " CHG_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', "             '修正日付
            ' The operator is overwritten with the structure's INPMAN on every update.
            SQL += " INPMAN = '" & Com06.Com06_ForSql(PI_BdStruct.INPMAN, False) & "', "     '入力担当者
            ' The database computes the new counter from the stored value, so a row holding 3
            ' becomes 4. The value held in PI_BdStruct plays no part in this.
            SQL += " CNTER = (CNTER + 1) "                                                   'カウンター
            ' Rows are selected by data number, detail SEQ and company code only. The current
            ' CNTER value is not part of the condition, so the row is updated whatever its counter
            ' holds.
            SQL += "WHERE "
            SQL += " JDATA_NO = " & PI_JDataNo & " AND "
            SQL += " JMEI_SEQ = " & PI_BdStruct.JMEI_SEQ & " AND "
            SQL += " KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' "

            ' This two-argument form of RunSql returns the status and fills UPDATE_CNT, which
            ' decides success below.
            SRCV = m_Com01.RunSql(SQL, UPDATE_CNT)
            Select Case SRCV
                ' This Select has no PrKeyErr branch. A key error from the UPDATE falls through to
                ' Case Else with the general update-failure message.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbNewLine & _
                                "(受注データボディ　データNo[" & CStr(PI_JDataNo) & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "])"
                Case Com01Def.Com01Err.OK
                    ' A statement that ran without error but matched nothing still counts as
                    ' failure. For example, if the given JMEI_SEQ does not exist for this data
                    ' number, UPDATE_CNT is 0, the "no data to update" message is set and -255 is
                    ' returned.
                    If UPDATE_CNT <> 0 Then
                        Update_D07_JYU_BD = 0
                    Else
                        PO_ErrMsg = "更新データがありませんでした。" & vbNewLine & _
                                "(受注データボディ　データNo[" & CStr(PI_JDataNo) & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "])"
                    End If
                Case Else
                    ' This branch handles any status other than LockErr and OK, tagged with the
                    ' data number and detail SEQ.
                    PO_ErrMsg = "受注データボディの更新に失敗しました。" & vbNewLine & _
                                "(受注データボディ　データNo[" & CStr(PI_JDataNo) & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "])"

            End Select

        Catch ex As Exception
            ' As in the insert, frame 0 identifies this function, so the message names this class
            ' and Update_D07_JYU_BD.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        End Try

    End Function
    '************************************************************************************************
    '* NAME          Delete_D07_JYU_BD(       )                                                     *
    '*                                                                                              *
    '* Member of     CLS_D06_Jyu                                                                    *
    '*                                                                                              *
    '* Abstruct      受注データボディ削除処理                                                      *
    '*                                                                                              *
    '* Argument   :  ByVal PI_KaisyaCd       As String                                              *
    '*            :  ByVal PI_JDataNo        As Integer                                             *
    '*            :  ByRef PO_ErrMsg         As String                                              *
    '*            :  ByVal PI_JMeiSeq        As Integer  (-1 : 全て)                                *
    '* Return           0 : SUCCESS                                                                 *
    '*               -255 : FAIL                                                                    *
    '*                                                                                              *
    '* Creation         2020.03.12                                                                  *
    '************************************************************************************************
    Public Function Delete_D07_JYU_BD(ByVal PI_KaisyaCd As String, _
                                      ByVal PI_JDataNo As Integer, _
                                      ByRef PO_ErrMsg As String,
                                      Optional ByVal PI_JMeiSeq As Integer = -1) As Integer

        ' The result stays -255 unless RunSql reports OK.
        Delete_D07_JYU_BD = -255

        Dim SRCV As Com01Def.Com01Err
        Dim SQL As String = ""

        Try
            PO_ErrMsg = ""
            SQL = ""
            ' The statement is built up piecewise so that the JMEI_SEQ condition can be included
            ' or left out.
            SQL += "DELETE FROM D07_JYU_BD "
            SQL += "WHERE "
            SQL += " JDATA_NO = " & PI_JDataNo & " AND "
            ' -1 is the "all lines" value. With PI_JDataNo 100 and the default -1, the condition
            ' is JDATA_NO = 100 AND KAISYA_CD = '...', removing every body line of that data
            ' number. With PI_JMeiSeq 3, JMEI_SEQ = 3 is added and only that line goes.
            If PI_JMeiSeq <> -1 Then
                SQL += " JMEI_SEQ = " & PI_JMeiSeq & " AND "
            End If
            ' The company condition always comes last, so every preceding fragment can safely end
            ' with " AND " whether or not the SEQ condition was added.
            SQL += " KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' "

            ' No row count is requested, so a delete that matches no rows still returns OK and the
            ' function returns 0.
            SRCV = m_Com01.RunSql(SQL)
            Select Case SRCV
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    ' The message suffix shows the specific SEQ, or 全て when the whole data number
                    ' was targeted, matching the condition that was actually built.
                    If PI_JMeiSeq <> -1 Then
                        PO_ErrMsg += vbNewLine & "(受注データボディ　データNo[" & CStr(PI_JDataNo) & "]　明細SEQ[" & CStr(PI_JMeiSeq) & "])"
                    Else
                        PO_ErrMsg += vbNewLine & "(受注データボディ　データNo[" & CStr(PI_JDataNo) & "]　明細SEQ[全て])"
                    End If

                Case Com01Def.Com01Err.OK
                    ' Success here means only that the statement ran. It does not confirm that any
                    ' row was removed.
                    Delete_D07_JYU_BD = 0
                Case Else
                    PO_ErrMsg = "受注データボディの更新に失敗しました。"
                    ' The general failure message uses the same SEQ-or-全て suffix rule as the lock
                    ' case.
                    If PI_JMeiSeq <> -1 Then
                        PO_ErrMsg += vbNewLine & "(受注データボディ　データNo[" & CStr(PI_JDataNo) & "]　明細SEQ[" & CStr(PI_JMeiSeq) & "])"
                    Else
                        PO_ErrMsg += vbNewLine & "(受注データボディ　データNo[" & CStr(PI_JDataNo) & "]　明細SEQ[全て])"
                    End If
            End Select

        Catch ex As Exception
            ' Frame 0 identifies Delete_D07_JYU_BD in the message, following the same pattern as
            ' the other functions.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        End Try

    End Function

    '************************************************************************************************
    '* NAME          Insert_D08_JYU_SYUKKA(       )                                                 *
    '*                                                                                              *
    '* Member of     CLS_D06_Jyu                                                                    *
    '*                                                                                              *
    '* Abstruct      受注出荷履歴追加処理                                                          *
    '*                                                                                              *
    '* Argument   :  ByVal PI_KaisyaCd       As String                                              *
    '*            :  ByVal PI_JDataNo        As Integer                                             *
    '*            :  ByVal PI_JyuNo          As String                                              *
    '*            :  ByVal PI_JMeiSeq        As Integer                                             *
    '*            :  ByVal PI_SyukkaNo       As Integer                                             *
    '*            :  ByVal PI_UriDataNo      As Integer                                             *
    '*            :  ByVal PI_UriMeiSeq      As Integer                                             *
    '*            :  ByVal PI_UriSur         As Decimal                                             *
    '*            :  ByVal PI_UriJur         As Decimal                                             *
    '*            :  ByVal PI_UriKin         As Decimal                                             *
    '*            :  ByVal PI_MntYmd         As String                                              *
    '*            :  ByRef PO_ErrMsg         As String                                              *
    '*                                                                                              *
    '* Return           0 : SUCCESS                                                                 *
    '*               -255 : FAIL                                                                    *
    '*                                                                                              *
    '* Creation         2020.03.12                                                                  *
    '************************************************************************************************
    Private Function Insert_D08_JYU_SYUKKA(ByVal PI_KaisyaCd As String, _
                                           ByVal PI_JDataNo As Integer, _
                                           ByVal PI_JyuNo As String, _
                                           ByVal PI_JMeiSeq As Integer, _
                                           ByVal PI_SyukkaNo As Integer, _
                                           ByVal PI_UriDataNo As Integer, _
                                           ByVal PI_UriMeiSeq As Integer, _
                                           ByVal PI_UriSur As Decimal, _
                                           ByVal PI_UriJur As Decimal, _
                                           ByVal PI_UriKin As Decimal, _
                                           ByVal PI_MntYmd As String, _
                                           ByRef PO_ErrMsg As String) As Integer

        ' Failure is the default, and only an OK status from RunSql sets 0.
        Insert_D08_JYU_SYUKKA = -255

        Dim SRCV As Com01Def.Com01Err
        Dim SQL As String = ""

        Try
            PO_ErrMsg = ""
            '受注出荷履歴
            SQL = ""
            ' The 14 column names here must match the 14 values after VALUES in the same order.
            SQL += "INSERT INTO D08_JYU_SYUKKA ("
            SQL += " KAISYA_CD, "                 '会社コード
            SQL += " JDATA_NO, "                  'データＮＯ
            SQL += " JYU_NO, "                    '受注№
            SQL += " JMEI_SEQ, "                  '受注明細ＳＥＱ
            SQL += " SYUKKA_NO, "                 '出荷№
            SQL += " URI_DATA_NO, "               '売上データ№
            ' MEI_SEQ in this table receives PI_UriMeiSeq, while the order detail SEQ goes into
            ' JMEI_SEQ. The two parameters must not be swapped by callers.
            SQL += " MEI_SEQ, "                   '明細ＳＥＱ
            SQL += " URI_SUR, "                   '売上時数量
            SQL += " URI_JUR, "                   '売上時重量
            SQL += " URI_KIN, "                   '売上時金額
            SQL += " TRK_YMD, "                   '登録日付
            SQL += " MNT_YMD, "                   '最終更新日付
            SQL += " CHG_YMD, "                   '修正日付
            SQL += " INPMAN "                     '入力者
            SQL += ") VALUES ("
            SQL += " '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "', "           '会社コード
            SQL += " " & PI_JDataNo & ", "                                         'データＮＯ
            ' The order number is trimmed and padded to nine characters, matching how D07_JYU_BD
            ' stores JYU_NO.
            SQL += " '" & Com06.Com06_ForSql(PI_JyuNo.Trim.PadLeft(9), False) & "', " '受注№
            SQL += " " & PI_JMeiSeq & ", "                                         '受注明細ＳＥＱ
            ' The shipment number is inserted as given. Together with data number and detail SEQ,
            ' it is what the error messages below report.
            SQL += " " & PI_SyukkaNo & ", "                                          '出荷№
            SQL += " " & PI_UriDataNo & ", "                                       '売上データ№
            SQL += " " & PI_UriMeiSeq & ", "                                         '明細ＳＥＱ
            ' The three Decimal quantities are concatenated unquoted as numeric literals.
            SQL += " " & PI_UriSur & ", "                                          '売上時数量
            SQL += " " & PI_UriJur & ", "                                          '売上時重量
            SQL += " " & PI_UriKin & ", "                                          '売上時金額
            ' All three date columns receive the same PI_MntYmd, as in the body insert.
            SQL += " '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', "             '登録日付
            SQL += " '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', "             '最終更新日付
            SQL += " '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', "             '修正日付
            ' The operator name is read from the shared FK01.gstrInpMan at call time, not passed
            ' in. That value must be set before this function runs.
            SQL += " '" & Com06.Com06_ForSql(FK01.gstrInpMan, False) & "' "        '入力者
            SQL += ")"

            ' Only the status is checked. No row count is read for this insert.
            SRCV = m_Com01.RunSql(SQL)
            Select Case SRCV
                Case Com01Def.Com01Err.PrKeyErr
                    ' Key clashes report data number, order detail SEQ and shipment number, which
                    ' identify the history row that could not be added.
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbNewLine & _
                                "(受注出荷履歴　データNo[" & CStr(PI_JDataNo) & "]　受注明細SEQ[" & CStr(PI_JMeiSeq) & "]　出荷No[" & CStr(PI_SyukkaNo) & "])"
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbNewLine & _
                                "(受注出荷履歴　データNo[" & CStr(PI_JDataNo) & "]　受注明細SEQ[" & CStr(PI_JMeiSeq) & "]　出荷No[" & CStr(PI_SyukkaNo) & "])"
                Case Com01Def.Com01Err.OK
                    ' This is the only branch that marks the insert as successful.
                    Insert_D08_JYU_SYUKKA = 0
                Case Else
                    ' This covers every status other than PrKeyErr, LockErr and OK, tagged with
                    ' the same three identifiers.
                    PO_ErrMsg = "受注出荷履歴の追加に失敗しました。" & vbNewLine & _
                                "(受注出荷履歴　データNo[" & CStr(PI_JDataNo) & "]　受注明細SEQ[" & CStr(PI_JMeiSeq) & "]　出荷No[" & CStr(PI_SyukkaNo) & "])"
            End Select

        Catch ex As Exception
            ' The message names this class and Insert_D08_JYU_SYUKKA via frame 0 of a fresh stack
            ' trace.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        End Try

    End Function

    '************************************************************************************************
    '* NAME          Delete_D08_JYU_SYUKKA_All(       )                                             *
    '*                                                                                              *
    '* Member of     CLS_D06_Jyu                                                                    *
    '*                                                                                              *
    '* Abstruct      受注出荷履歴全削除処理                                                        *
    '*                                                                                              *
    '* Argument   :  ByVal PI_KaisyaCd       As String                                              *
    '*            :  ByVal PI_JDataNo        As Integer                                             *
    '*            :  ByRef PO_ErrMsg         As String                                              *
    '* Return           0 : SUCCESS                                                                 *
    '*               -255 : FAIL                                                                    *
    '*                                                                                              *
    '* Creation         2020.03.12                                                                  *
    '************************************************************************************************
    Public Function Delete_D08_JYU_SYUKKA_All(ByVal PI_KaisyaCd As String, _
                                      ByVal PI_JDataNo As Integer, _
                                      ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless RunSql reports OK.
        Delete_D08_JYU_SYUKKA_All = -255

        Dim SRCV As Com01Def.Com01Err
        Dim SQL As String = ""

        Try
            PO_ErrMsg = ""
            SQL = ""
            ' There is no SEQ filter, unlike Delete_D07_JYU_BD. Every history row for the data
            ' number within the company is removed at once.
            SQL += "DELETE FROM D08_JYU_SYUKKA "
            SQL += "WHERE "
            SQL += " JDATA_NO = " & PI_JDataNo & " AND "
            SQL += " KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' "

            ' No row count is requested, so deleting zero history rows still counts as success and
            ' returns 0.
            SRCV = m_Com01.RunSql(SQL)
            Select Case SRCV
                Case Com01Def.Com01Err.LockErr
                    ' The lock message carries only the data number, since this delete is not
                    ' limited to one detail line.
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbNewLine & _
                                "(受注出荷履歴　データNo[" & CStr(PI_JDataNo) & "])"

                Case Com01Def.Com01Err.OK
                    Delete_D08_JYU_SYUKKA_All = 0
                Case Else
                    ' This branch handles any status other than LockErr and OK, with the same
                    ' data-number suffix.
                    PO_ErrMsg = "受注出荷履歴の更新に失敗しました。" & vbNewLine & _
                                "(受注出荷履歴　データNo[" & CStr(PI_JDataNo) & "])"
            End Select

        Catch ex As Exception
            ' Frame 0 identifies Delete_D08_JYU_SYUKKA_All, so the message ends with this class
            ' and method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        End Try

    End Function


End Class
